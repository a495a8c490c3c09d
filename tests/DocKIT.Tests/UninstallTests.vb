Imports System.Reflection
Imports DocKIT
Imports Xunit

''' <summary>
''' 005's uninstall (DocKITUninstall.exe /Uninstall) on a scratch program folder: two tasks saved through
''' 001's save code, then modStartup's CheckTasks (its question answered on screen) and ClearFiles, with
''' the folder set as Main sets it. The argument check runs the program itself.
''' </summary>
Public Class UninstallTests
    Implements IDisposable

    Private ReadOnly SiteUrl As String = "http://127.0.0.1:" & Environment.GetEnvironmentVariable("DOCKIT_SP_PORT") & "/"
    Private ReadOnly App As String = IO.Path.Combine(IO.Path.GetTempPath(), "DocKITUninst" & Guid.NewGuid.ToString("N"))
    Private ReadOnly Tag As String = Guid.NewGuid.ToString("N").Substring(0, 8)
    Private ReadOnly Uninstall As Type = Assembly.Load("DocKITUninstall").GetType("DocKITUninstall.modStartup")
    Private ReadOnly Tasks As New List(Of String)
    Private SavedApp As APPInfo

    Public Sub New()
        IO.Directory.CreateDirectory(App)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ThisApp = SavedApp
        For Each t As String In Tasks
            DeleteTask(t)
        Next
        IO.Directory.Delete(App, True)
    End Sub

    ''' <summary>
    ''' The program folder as 001 leaves it: its two databases (made by its start, in App), Log and
    ''' Schedule folders, and two saved tasks.
    ''' </summary>
    Private Sub InstallWithTwoTasks()
        StartBehindLicence()
        SavedApp = ThisApp
        ThisApp.Path = App & "\"
        ThisApp.SchedulerDBPath = ThisApp.Path & "Scheduler.src"
        ThisApp.DBPath = ThisApp.Path & "DocKIT_Data.mdb"
        CreateDBForScheduler(Nothing)
        CreateDatabaseForSecurityInfo()
        IO.Directory.CreateDirectory(IO.Path.Combine(App, "Log"))
        IO.Directory.CreateDirectory(IO.Path.Combine(App, "Schedule", "Run1"))
        Dim src As String = IO.Path.Combine(App, "Schedule", "Run1")
        For Each t As String In New String() {"First" & Tag, "Second" & Tag}
            Tasks.Add(t)
            SaveTask(t, src)
        Next
    End Sub

    ''' <summary>
    ''' Saves a task as frmCondImportSet's Apply does (into ThisApp.SchedulerDBPath and the task scheduler
    ''' stand-in): the source folder into a folder of Shared Documents, run daily as the current user.
    ''' </summary>
    Private Sub SaveTask(ByVal ATask As String, ByVal ASource As String)
        Dim dest As String = "Shared Documents/" & ATask
        ' What the main window's Conditional Schedule clears before it opens the form, then what
        ' choosing the destination leaves.
        ReInitializeVariables()
        ClearMetaData()
        clrVariables()
        GStr_CreatedDate = ""
        GStr_ModifiedDate = ""
        GCln_CharMap = New Collection
        GlobalUrl = SiteUrl
        Dim frm As New frmCondImportSet
        Try
            frm.Init()
            frm.txtTaskName.Text = ATask
            frm.txtRunAs.Text = Environment.UserName
            GStrPassword = "secret"
            frm.lstSource.Items.Add(ASource)
            frm.strFolderUrl = dest
            frm.strLibName = "Shared Documents"
            frm.MstrLibinternalName = "Shared Documents"
            frm.txtDest.Text = SiteUrl & dest
            GetType(frmCondImportSet).GetMethod("cmdApply_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, New Object() {frm, EventArgs.Empty})
        Finally
            frm.Dispose()
        End Try
    End Sub

    ''' <summary>Main's steps after its checks, with the question answered by clicking AButton.</summary>
    Private Sub RunUninstall(ByVal AButton As String)
        Uninstall.GetField("GStrAPPPath", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, App & IO.Path.DirectorySeparatorChar)
        Uninstall.GetField("GStrSchedulePath", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, App & IO.Path.DirectorySeparatorChar & "Scheduler.src")
        Using answer As Timer = AnswerWhenShown("DocKIT - Schedule Settings Backup", AButton)
            Uninstall.GetMethod("CheckTasks").Invoke(Nothing, Nothing)
        End Using
        Uninstall.GetMethod("ClearFiles", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
    End Sub

    ''' <summary>A timer that clicks AButton on the window titled ATitle when it shows.</summary>
    Friend Shared Function AnswerWhenShown(ByVal ATitle As String, ByVal AButton As String) As Timer
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                   If f.Text <> ATitle Then Continue For
                                   For Each c As Control In f.Controls
                                       If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = AButton Then
                                           t.Stop()
                                           CType(c, Button).PerformClick()
                                           Return
                                       End If
                                   Next
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    Private Function Flags(ByVal ATask As String) As String
        Dim s As Object = CreateObject("VSSSCHEDULEMGR.JobScheduler")
        Dim f As Object = Nothing, x As Object = Nothing
        s.EditTask(ATask).GetFlags(f, x)
        Return CStr(f)
    End Function

    <Fact>
    Public Sub Yes_DisablesTasksKeepsBackup_NextStartCarriesThemForwardInTheirState()
        InstallWithTwoTasks()
        ' The second task was switched off by the user before the uninstall.
        DisableTask(Tasks(1), CreateObject("VSSSCHEDULEMGR.JobScheduler"))

        RunUninstall("Yes")

        For Each t As String In Tasks
            Assert.Contains("DISABLE_JOB", Flags(t))
        Next
        Assert.True(IO.File.Exists(IO.Path.Combine(App, "DocKIT_Backup", "Scheduler.bak")))
        Assert.True(IO.Directory.Exists(IO.Path.Combine(App, "Schedule")))
        Assert.False(IO.Directory.Exists(IO.Path.Combine(App, "Log")))
        Assert.False(IO.File.Exists(ThisApp.SchedulerDBPath))
        Assert.False(IO.File.Exists(ThisApp.DBPath))

        ' 001's next start in the same folder: its database step offers the backup, answered Yes.
        Using answer As Timer = AnswerWhenShown(ThisApp.ShortName, "Yes")
            CreateDBForScheduler(New frmsplash)
        End Using

        Assert.True(IO.File.Exists(ThisApp.SchedulerDBPath))
        Assert.Equal(2, TableRows("Select * from tblSchMain").Count)
        Assert.DoesNotContain("DISABLE_JOB", Flags(Tasks(0)))
        Assert.Contains("DISABLE_JOB", Flags(Tasks(1)))
    End Sub

    Private Function TableRows(ByVal ASql As String) As List(Of String)
        Dim list As New List(Of String)
        Dim cn As Object = OpenConnection(ThisApp.SchedulerDBPath)
        Dim rs As Object = CreateObject("ADODB.Recordset")
        rs.Open(ASql, cn)
        While Not rs.EOF
            list.Add(rs(0).Value)
            rs.MoveNext()
        End While
        rs.Close()
        cn.Close()
        Return list
    End Function

    <Fact>
    Public Sub No_RemovesTasksAndFolders()
        InstallWithTwoTasks()

        RunUninstall("No")

        Dim s As Object = CreateObject("VSSSCHEDULEMGR.JobScheduler")
        For Each t As String In Tasks
            Assert.False(TaskExists(t, s))
        Next
        Assert.Empty(IO.Directory.GetDirectories(App))
        Assert.Empty(IO.Directory.GetFiles(App))
    End Sub

    <Fact>
    Public Sub OtherArguments_DoNothing_UninstallWithoutTasksClearsFolders()
        StartBehindLicence()
        SavedApp = ThisApp
        ThisApp.Path = App & "\"
        ThisApp.SchedulerDBPath = ThisApp.Path & "Scheduler.src"
        CreateDBForScheduler(Nothing)
        IO.Directory.CreateDirectory(IO.Path.Combine(App, "Log"))
        For Each f As String In IO.Directory.GetFiles(Environment.CurrentDirectory)
            If f.EndsWith(".dll") OrElse f.Contains("DocKITUninstall.exe") Then IO.File.Copy(f, IO.Path.Combine(App, IO.Path.GetFileName(f)))
        Next
        For Each args As String In New String() {"", "/uninstall", "/Uninstall extra", "/Uninstall"}
            Dim psi As New ProcessStartInfo("mono", "DocKITUninstall.exe " & args)
            psi.WorkingDirectory = App
            psi.UseShellExecute = False
            psi.EnvironmentVariables("MONO_IOMAP") = "all"
            Using p As Process = Process.Start(psi)
                Assert.True(p.WaitForExit(60000))
            End Using
            Assert.Equal(args <> "/Uninstall", IO.File.Exists(ThisApp.SchedulerDBPath))
            Assert.Equal(args <> "/Uninstall", IO.Directory.Exists(IO.Path.Combine(App, "Log")))
        Next
    End Sub

End Class
