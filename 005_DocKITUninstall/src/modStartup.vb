' Runs the uninstall step when the program is started with the single argument /Uninstall and a
' Scheduler.src database sits beside the executable. Main derives the application folder,
' CheckTasks reads tblSchMain and either deletes the listed tasks and the subdirectories or
' disables each task and copies the database to DocKIT_Backup, and ClearFiles then deletes the
' data and scheduler databases. The module-level path fields are set by Main before any other
' routine runs, and GBlnBackupPending stops Main from deleting the files when a started backup did
' not finish.
Option Strict Off
Option Explicit On

Module modStartup

    ''' <summary>
    ''' Application folder ending in a path separator, so names like "Log" are appended directly;
    ''' both paths are set once by Main and read by the other routines.
    ''' </summary>
    Dim GStrAPPPath, GStrSchedulePath As String
    ''' <summary>
    ''' True from the start of the backup branch until the backup copy succeeds; an error in between
    ''' leaves it True and Main then keeps the databases.
    ''' </summary>
    Dim GBlnBackupPending As Boolean

    <STAThread()> _
    Public Sub Main()

        Dim StrArg() As String

        On Error GoTo labMainErr

        StrArg = System.Environment.GetCommandLineArgs()
        ' Requires exactly one argument after the executable path: "Setup.exe /Uninstall" gives a
        ' two-element array with UBound 1, and anything else exits silently.
        If UBound(StrArg) <> 1 Then Exit Sub
        If StrArg(1) <> "/Uninstall" Then Exit Sub

        ' Keeps everything up to and including the last path separator, e.g. "C:\App\Setup.exe"
        ' gives "C:\App\".
        GStrAPPPath = Mid(StrArg(0), 1, InStrRev(StrArg(0), System.IO.Path.DirectorySeparatorChar))
        GStrSchedulePath = GStrAPPPath + "Scheduler.src"

        ' Without a scheduler database there is nothing to uninstall, so ClearFiles is skipped as
        ' well.
        If System.IO.File.Exists(GStrSchedulePath) = False Then Exit Sub

        CheckTasks()

        ' Runs after CheckTasks even when CheckTasks reported an error and returned, unless the
        ' backup was started but not completed.
        If GBlnBackupPending Then Exit Sub
        ClearFiles()

labMainErr:

    End Sub

    Public Sub CheckTasks()

        Dim LObjFrmUninstall As frmUninstall
        Dim LIntTotalCount As Integer
        Dim LObjMainCon, LObjMainRs As Object

        On Error GoTo checktaskErr
        LIntTotalCount = 0

        LObjMainCon = CreateObject("ADODB.Connection")
        LObjMainRs = CreateObject("ADODB.Recordset")

        LObjMainCon.Open("Provider=Microsoft.Jet.OLEDb.4.0;Data Source=" + GStrSchedulePath)
        ' Cursor type 0 is forward-only and lock type 3 optimistic; this first pass only counts
        ' rows for the progress bar maximum.
        LObjMainRs.open("Select * from tblSchMain", LObjMainCon, 0, 3)

        If LObjMainRs.Eof Then
            LObjMainRs.close()
            LObjMainCon.close()
            LObjMainRs = Nothing
            LObjMainCon = Nothing

            ' No tasks are scheduled, so subdirectories are removed without showing the form and
            ' Main then deletes the files.
            ClearDirectories()
            Exit Sub
        End If

        LObjFrmUninstall = New frmUninstall
        LObjFrmUninstall.Show()

        Do While Not LObjMainRs.Eof
            LIntTotalCount += 1
            LObjMainRs.MoveNext()
        Loop
        LObjMainRs.Close()

        ' Reopened with cursor type 2 (dynamic) so the backup branch can requery and update it.
        LObjMainRs.open("Select * from tblSchMain", LObjMainCon, 2, 3)

        LObjFrmUninstall.PbTask.Maximum = LIntTotalCount

        If MessageBox.Show("Do you want to backup import task settings?" + vbNewLine + vbNewLine + _
                                    "Click 'Yes' to create a backup of import task settings and disable " + _
                                    "windows scheduled tasks created using DocKIT. The backup may be restored " + _
                                    "while reinstalling the application in the same path." + vbNewLine + vbNewLine + _
                                    "Click 'No' to delete all windows scheduled tasks created using DocKIT and " + _
                                    "remove all application files.", "DocKIT - Schedule Settings Backup", MessageBoxButtons.YesNo, _
                                    MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then

            LObjFrmUninstall.LblTask.Text = "Removing task. This may take few seconds, Please wait..."
            LObjFrmUninstall.Refresh()

            ' Subdirectories go before the task loop; RemoveTask swallows its own errors, so one
            ' failing task does not stop the rest.
            ClearDirectories()

            While Not LObjMainRs.Eof
                RemoveTask(LObjMainRs("Sch_TaskName").Value)
                LObjMainRs.MoveNext()
                LObjFrmUninstall.PbTask.Increment(1)
            End While

            LObjMainRs.close()
            LObjMainCon.close()

            LObjMainRs = Nothing
            LObjMainCon = Nothing

            LObjFrmUninstall.Close()
            LObjFrmUninstall = Nothing
            Exit Sub

        Else
            GBlnBackupPending = True
            LObjFrmUninstall.LblTask.Text = "Creating backup. This may take few minutes, please wait..."
            LObjFrmUninstall.Refresh()

            ' Only the Log folder is removed here; other subdirectories stay.
            If System.IO.Directory.Exists(GStrAPPPath + "Log") = True Then
                System.IO.Directory.Delete(GStrAPPPath + "Log", True)
            End If

            LObjMainRs.Requery()

            Do While Not LObjMainRs.Eof
                ' DisableTask returns True when the task already carried DISABLE_JOB, storing
                ' False; when it adds the flag or fails it returns False, storing True, so a task
                ' that was active before uninstall is saved as enabled.
                LObjMainRs("Sch_IsEnabled").Value = Not DisableTask(LObjMainRs("Sch_TaskName").Value)
                LObjMainRs.Update()
                LObjMainRs.MoveNext()
                LObjFrmUninstall.PbTask.Increment(1)
            Loop

            LObjMainRs.close()
            LObjMainCon.close()

            LObjMainRs = Nothing
            LObjMainCon = Nothing

            System.IO.Directory.CreateDirectory(GStrAPPPath + "DocKIT_Backup")

            If System.IO.File.Exists(GStrAPPPath + "DocKIT_Backup\Scheduler.bak") = True Then
                System.IO.File.Delete(GStrAPPPath + "DocKIT_Backup\Scheduler.bak")
            End If

            ' GBlnBackupPending is cleared only after this copy succeeds, so any earlier error
            ' leaves the files in place when control returns to Main.
            System.IO.File.Copy(GStrSchedulePath, GStrAPPPath + "DocKIT_Backup\Scheduler.bak", True)
            GBlnBackupPending = False

            LObjFrmUninstall.Close()
            LObjFrmUninstall = Nothing
        End If


        Exit Sub

' Shows the error and closes whatever is still open (State 0 means closed); the error is not
' raised again, so Main goes on to its GBlnBackupPending check.
checktaskErr:
        MsgBox(Err.Description())
        If Not LObjFrmUninstall Is Nothing Then LObjFrmUninstall.Close()
        If Not LObjMainRs Is Nothing AndAlso LObjMainRs.State <> 0 Then LObjMainRs.Close()
        If Not LObjMainCon Is Nothing AndAlso LObjMainCon.State <> 0 Then LObjMainCon.Close()
    End Sub
    ''' <summary>
    ''' Deletes every subdirectory of the application folder with its contents; the first failure
    ''' jumps to the label and leaves the remaining folders.
    ''' </summary>
    Public Sub ClearDirectories()

        On Error GoTo labClearDirectoriesErr

        Dim LStrDirectories() As String
        Dim LStrDirectory As String

        LStrDirectories = System.IO.Directory.GetDirectories(GStrAPPPath)

        For Each LStrDirectory In LStrDirectories
            System.IO.Directory.Delete(LStrDirectory, True)
        Next

labClearDirectoriesErr:

    End Sub
    ''' <summary>
    ''' Creates a scheduler object per call and deletes the named task; any error is ignored and the
    ''' object is released on both paths.
    ''' </summary>
    Public Sub RemoveTask(ByVal AStrTaskName As String)

        Dim LObjSchScheduler As Object

        On Error GoTo labRemoveTaskErr

        LObjSchScheduler = CreateObject("VSSSCHEDULEMGR.JobScheduler")

        LObjSchScheduler.ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"

        LObjSchScheduler.DeleteTask(AStrTaskName)

labRemoveTaskErr:

        LObjSchScheduler = Nothing

    End Sub
    ''' <summary>
    ''' Adds DISABLE_JOB to the task's flags unless already present, then saves the task; returns
    ''' True when the flag was already there. Example: flags "FLAG_A" become "FLAG_A | DISABLE_JOB",
    ''' and empty flags become "DISABLE_JOB". Any error returns False.
    ''' </summary>
    Public Function DisableTask(ByVal AStrTaskName As String) As Boolean


        Dim LObjSchScheduler, LObjSchTask As Object
        Dim LObjTaskFlags, LObjExistingTaskFlags As Object
        Dim LBlnTaskDisabled As Boolean

        Dim LStrDisableText As String = "DISABLE_JOB"

        On Error GoTo labDisableTaskErr
        LBlnTaskDisabled = True

        LObjSchScheduler = CreateObject("VSSSCHEDULEMGR.JobScheduler")

        LObjSchScheduler.ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"
        LObjSchScheduler.ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"

        LObjSchTask = LObjSchScheduler.EditTask(AStrTaskName)

        LObjSchTask.GetFlags(LObjTaskFlags, LObjExistingTaskFlags)

        ' InStr returns 0 when the text is absent, so any position found means the task was
        ' already disabled.
        LBlnTaskDisabled = Not (InStr(LObjTaskFlags, LStrDisableText) = 0)

        If Not LBlnTaskDisabled Then
            If Trim(LObjTaskFlags) <> "" Then
                LObjTaskFlags = LObjTaskFlags & " | "
            End If

            LObjTaskFlags = LObjTaskFlags & LStrDisableText

        End If

        ' Flags are written back and saved even when unchanged.
        LObjSchTask.SetFlags(LObjTaskFlags, 1)
        LObjSchScheduler.SaveTask()

        ' Returning here skips the label, so the object release below runs only after an error.
        Return LBlnTaskDisabled

labDisableTaskErr:

        LObjSchTask = Nothing
        LObjSchScheduler = Nothing

    End Function

    ''' <summary>
    ''' Resume Next lets the second delete run when the first fails.
    ''' </summary>
    Private Sub ClearFiles()

        On Error Resume Next

        System.IO.File.Delete(GStrAPPPath + "DocKIT_Data.mdb")
        System.IO.File.Delete(GStrSchedulePath)

    End Sub

End Module
