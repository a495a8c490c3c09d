' Keeps scheduled jobs and the scheduler database in step, and fills a folder tree with entries
' from the file system or network. EnableTasks reads the task table once and hands each enabled
' task's name to EnableTask. EnableTask removes the DISABLE_JOB flag from that job through a COM
' scheduler object. UpdateVersion upgrades the scheduler database schema and stamps the current
' version on it. AssignTree expands a tree node by removing a placeholder child, choosing a loader
' from the node's Tag, and refilling the list view only when the node is the selected one.
Option Strict Off
Option Explicit On
Imports DocKit.GlobalVars
Imports ADODB.ParameterDirectionEnum
Imports ADODB.CursorTypeEnum
Imports ADODB.LockTypeEnum
Imports DocKIT.FileIO.FileSystem
Partial Friend Module Functions

    Private Sub EnableTasks(ByVal AStrMDBName As String)

        On Error GoTo LocalErr

        Dim LConn As Object
        Dim LRst As Object
        LRst = CreateObject("ADODB.Recordset")

        LConn = OpenConnection(AStrMDBName, "", False)

        ' A forward-only cursor is enough because the rows are read in one pass and never
        ' revisited.
        LRst = OpenRecordSet("Select * from tblSchMain", LConn, adOpenForwardOnly, adLockPessimistic, False)
        Do While Not LRst.EOF
            ' Rows whose Sch_IsEnabled is false are skipped, so those jobs keep whatever flags the
            ' scheduler already has.
            If LRst("Sch_IsEnabled").Value Then EnableTask(LRst("Sch_TaskName").Value)
            LRst.MoveNext()
        Loop
        LRst.close()
        LConn.close()
        LRst = Nothing
        LConn = Nothing

        Exit Sub
LocalErr:
        ' Whatever was opened is closed with errors ignored, so a failed open does not raise a
        ' second error here.
        Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, AStrMDBName)
        On Error Resume Next
        If Not LRst Is Nothing Then LRst.close()
        If Not LConn Is Nothing Then LConn.close()

    End Sub

    Public Sub EnableTask(ByVal AStrTaskName As String)

        On Error GoTo LocalErr

        Const SD_S As String = "DISABLE_JOB"
        Dim objScheduler As Object
        Dim objTask As Object

        objScheduler = CreateObject("VSSSCHEDULEMGR.JobScheduler")
        objScheduler.ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"
        objTask = objScheduler.EditTask(AStrTaskName)

        Dim c As Object, F As Object

        ' GetFlags fills F with the job's flags joined by " | ".
        objTask.GetFlags(F, c)

        ' Only a job that carries the flag is saved. For example, "DISABLE_JOB" becomes "",
        ' "DISABLE_JOB | B" becomes "B", and "A | DISABLE_JOB | B" takes the last branch and
        ' becomes "A | B".
        If InStr(F, SD_S) Then
            If F = SD_S Then
                F = ""
            ElseIf F.ToString.StartsWith(SD_S) Then
                F = F.ToString.Replace(SD_S & " | ", "")
            Else
                F = F.ToString.Replace(" | " & SD_S, "")
            End If

            objTask.SetFlags(F, 1)
            objScheduler.SaveTask()
        End If

' Normal completion also falls through to this label, so the error number tells the two paths
' apart.
LocalErr:
        If Err.Number <> 0 Then Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, AStrTaskName)
        objTask = Nothing
    End Sub

    Private Sub UpdateVersion(ByVal AStrSrcVersion As String)

        ' Each failing statement, such as adding a column that already exists, is skipped, so the
        ' whole upgrade can run again on a database that is already upgraded.
        On Error Resume Next

        Dim LConn As Object
        LConn = OpenConnection(ThisApp.SchedulerDBPath, "", False)
        If LConn Is Nothing Then Exit Sub

        Select Case AStrSrcVersion
            ' Only these source versions get the date-format column, and it is set to an empty
            ' string on existing rows.
            Case "07.03.00", "07.03.01", "07.03.02"
                RunQuery(LConn, "Alter Table tblSchMain Add MStrDateFormat Text(30)")
                RunQuery(LConn, "Update tblSchMain Set MStrDateFormat=''")
        End Select
        ' These steps run for every source version.
        RunQuery(LConn, "Alter table tblSchRepDetails Alter Column SR_ActLogFileName Memo")
        RunQuery(LConn, "Alter table tblSchRepDetails Alter Column SR_ErrorLogFileName Memo")
        RunQuery(LConn, "Update tblSchVersion Set Sch_Version=" & Quotes(ThisApp.DBVersion))
        ' Runs only when the columns were just added and sets these three flags on all rows.
        If RunQuery(LConn, "Alter table tblSchMain Add IsCreateRootFolder YesNo, IsIncludeSubFolders YesNo, IsIgnoreStructure YesNo") Then RunQuery(LConn, "Update tblSchMain Set IsCreateRootFolder=True, IsIncludeSubFolders = True, IsIgnoreStructure = False")
        RunQuery(LConn, "Create table tblSchSubFolders (Sch_TaskName Text(255), Sch_Path Text(255), Sch_SNo Number, Sch_SubDir Text(255))")

        LConn.Close()
        LConn = Nothing


    End Sub

    Public Sub AssignTree(ByVal oParent As TreeNode, Optional ByVal LvSource As ListView = Nothing)

        On Error GoTo LocalErr
        Dim oFil As FileIcons, tHideFiles As Boolean

        oFil = New FileIcons
        tHideFiles = False
        ' A single child with image 12 is treated as a placeholder and is removed. tHideFiles also
        ' records that BeginUpdate was called, so EndUpdate is paired with it on both exit paths.
        If oParent.GetNodeCount(False) = 1 Then
            If oParent.Nodes.Item(0).ImageIndex = 12 Then
                oParent.TreeView.BeginUpdate()
                oParent.Nodes.Item(0).Remove()
                tHideFiles = True
            End If
        End If

        If Not IsNothing(LvSource) Then
            ' A node that is expanded but not selected must not overwrite the list, so the list
            ' view is dropped and the loaders get Nothing.
            If oParent Is oParent.TreeView.SelectedNode Then
                LvSource.BeginUpdate()
                LvSource.Items.Clear()
            Else
                LvSource = Nothing
            End If
        End If

        Dim tfullpath As String
        tfullpath = oParent.FullPath
        ' For example, "My Computer\C:\Docs" becomes "C:\Docs", and "My Computer\/:\tmp" (the
        ' root mount "/" shown as "/:") becomes "\tmp".
        tfullpath = Replace(Replace(tfullpath, "My Computer\", ""), "/:", "")

        Select Case oParent.Tag
            Case "E", "Domains", "Server"
                EnumerateNet(oParent, tHideFiles, LvSource)
            Case "M"
                EnumerateDrives(oParent, tHideFiles, LvSource)
            Case "Drives"
                ' When a drive is not ready, the user gets a message and the list is cleared
                ' instead of loaded.
                If objFso.GetDrive(oParent.Text).IsReady Then
                    If Not IsNothing(LvSource) Then SetColHead(4, LvSource, False, True)
                    oFil.LoadFilesAndFolders(tfullpath & "\", LvSource, tHideFiles, oParent, False)
                Else
                    ShowMsg("Drive " & oParent.Text & " is not ready.", ThisApp.ShortName, MessageBoxIcon.Information)
                    If Not IsNothing(LvSource) Then LvSource.Clear()
                End If
            Case Else
                If oParent.Tag.ToString.StartsWith("ShFol") Then
                    ' For example, "X\Srv\Share\Dir" becomes "Srv\Share\Dir", then "\" is put
                    ' before "\Share\Dir" to give "\\Share\Dir".
                    tfullpath = Mid(tfullpath, InStr(tfullpath, "\") + 1)
                    tfullpath = "\" & Mid(tfullpath, InStr(tfullpath, "\"))
                End If

                If Not IsNothing(LvSource) Then SetColHead(4, LvSource, False, True)
                oFil.LoadFilesAndFolders(tfullpath & "\", LvSource, tHideFiles, oParent, False)
        End Select

        If tHideFiles Then oParent.TreeView.EndUpdate()
        If Not IsNothing(LvSource) Then LvSource.EndUpdate()
        ' The status bar is reset only on success, because the error path skips it.
        frmMan.ResetStatusBar()
        Exit Sub
LocalErr:
        Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        On Error Resume Next
        If tHideFiles Then oParent.TreeView.EndUpdate()
        If Not IsNothing(LvSource) Then LvSource.EndUpdate()
    End Sub

End Module
