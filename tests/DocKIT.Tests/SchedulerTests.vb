Imports System.Reflection
Imports DocKIT
Imports Microsoft.SharePoint
Imports Xunit

''' <summary>
''' 003's scheduled run (DocKITScheduler.exe "&lt;task&gt;"): a task saved through 001's Conditional Import
''' (SchedulingTests.SaveTaskThroughDocKIT: created since 1 Jan 2020, metadata column Dept), then run through modMain from behind its licence check (its Private Shared state set as Main
''' sets it), against the SharePoint stand-in server (DOCKIT_SP_PORT). The command-line rules run the
''' program itself, in a scratch copy of the program folder.
''' </summary>
Public Class SchedulerTests
    Implements IDisposable

    ''' <summary>
    ''' The host and port come from DOCKIT_SP_PORT, and the trailing slash lets site-relative paths
    ''' be appended directly.
    ''' </summary>
    Private ReadOnly SiteUrl As String = "http://127.0.0.1:" & Environment.GetEnvironmentVariable("DOCKIT_SP_PORT") & "/"
    ''' <summary>
    ''' Each test instance gets a fresh scratch folder under the temp path, and Dispose deletes it
    ''' with everything in it.
    ''' </summary>
    Private ReadOnly Root As String = IO.Path.Combine(IO.Path.GetTempPath(), "DocKITSched" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' Eight hex characters of a new GUID are appended to task and folder names, so this run's
    ''' tasks differ from any that other runs left in the shared scheduler database.
    ''' </summary>
    Private ReadOnly Tag As String = Guid.NewGuid.ToString("N").Substring(0, 8)
    ''' <summary>
    ''' modMain's state fields are non-public, so the type is reached through reflection by its
    ''' assembly name and type name.
    ''' </summary>
    Private ReadOnly ModMain As Type = Assembly.Load("DocKITScheduler").GetType("DocKITScheduler.modMain")
    ''' <summary>
    ''' Each task name is added here before the test saves it, so Dispose still cleans it up if the
    ''' test fails afterwards.
    ''' </summary>
    Private ReadOnly Tasks As New List(Of String)
    ''' <summary>
    ''' RunFolder stays empty until RunBehindLicence sets it.
    ''' </summary>
    Private RunFolder As String = ""

    Public Sub New()
        IO.Directory.CreateDirectory(Root)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each t As String In Tasks
            ClearTaskData(t, True)
            DeleteTask(t)
        Next
        ' Tests that never run behind the licence leave RunFolder empty, and then only Root is
        ' deleted.
        If RunFolder <> "" AndAlso IO.Directory.Exists(RunFolder) Then IO.Directory.Delete(RunFolder, True)
        IO.Directory.Delete(Root, True)
    End Sub

    Private Sub SetState(ByVal AName As String, ByVal AValue As Object)
        ' If the name is misspelt or the field is not static, GetField returns Nothing and
        ' SetValue then throws a NullReferenceException, so a renamed field in modMain fails here.
        ModMain.GetField(AName, BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, AValue)
    End Sub

    ''' <summary>Main's steps after CheckEval for a full licence: the run folder with the logo, then Process().</summary>
    Private Sub RunBehindLicence(ByVal ATask As String)
        Dim app As String = Environment.CurrentDirectory & "\"
        ' Now.ToString may contain slashes, spaces and colons, which are swapped out to make a
        ' valid folder name; a time shown as 3:04:05 PM, for example, ends the name in 3-04-05_PM.
        ' Two runs of one task within the same second get the same folder.
        RunFolder = app & "Schedule\" & ATask & "_" & Now.ToString.Replace("/", "-").Replace(" ", "_").Replace(":", "-")
        IO.Directory.CreateDirectory(RunFolder)
        ' File.Copy without overwrite throws if the logo is missing from the current directory or
        ' is already in the run folder.
        IO.File.Copy(app & "DocKIT2003Logo.Gif", RunFolder & "\DocKIT2003Logo.Gif")
        ' These fields are set in place of Main's own setup; strAppPath keeps its trailing
        ' backslash, and StrLogPath sends the logs into RunFolder, where the tests read them.
        SetState("strAppPath", app)
        SetState("Str_TaskName", ATask)
        SetState("Bln_IsFullVersion", True)
        SetState("StrLogPath", RunFolder)
        FreshLists(ModMain)
        ' Process is public and shared, so GetMethod finds it without binding flags and Invoke
        ' needs no target and no arguments; the call returns only when the run is over, so the
        ' asserts that follow see its results.
        ModMain.GetMethod("Process").Invoke(Nothing, Nothing)
    End Sub

    ''' <summary>A new scheduler process starts with empty lists; a run before this one in the test process left its own.</summary>
    Friend Shared Sub FreshLists(ByVal AModMain As Type)
        ' Each named field must be a non-public static whose type has a parameterless constructor,
        ' because Activator builds a new, empty instance of exactly that type and replaces
        ' whatever an earlier run left in it.
        For Each name As String In New String() {"Obj_Header", "CharMap", "GObjItems", "GobjNewLibraries", "GobjDistinctLibraries"}
            Dim fi As FieldInfo = AModMain.GetField(name, BindingFlags.NonPublic Or BindingFlags.Static)
            fi.SetValue(Nothing, Activator.CreateInstance(fi.FieldType))
        Next
    End Sub

    Private Function Rows(ByVal ASql As String) As List(Of Dictionary(Of String, Object))
        ' The query runs through late-bound ADO; each record becomes a dictionary from field name
        ' to raw value, DBNull included, in the order the recordset yields them, and a query that
        ' matches nothing gives an empty list.
        Dim list As New List(Of Dictionary(Of String, Object))
        Dim cn As Object = OpenConnection(ThisApp.SchedulerDBPath)
        Dim rs As Object = CreateObject("ADODB.Recordset")
        rs.Open(ASql, cn)
        While Not rs.EOF
            Dim row As New Dictionary(Of String, Object)
            For i As Integer = 0 To rs.Fields.Count - 1
                row(rs.Fields(i).Name) = rs.Fields(i).Value
            Next
            list.Add(row)
            rs.MoveNext()
        End While
        rs.Close()
        cn.Close()
        Return list
    End Function

    <Fact>
    Public Sub SavedTask_RunBehindLicence_ImportsWithMetadataAndDateRuleAndRecordsHistory()
        StartBehindLicence()
        Dim task As String = "Nightly" & Tag
        Dim src As String = IO.Path.Combine(Root, "src" & Tag)
        IO.Directory.CreateDirectory(src)
        ' a.txt keeps the current time, while old.txt has both its creation and its last-write
        ' time set before the saved rule's since-date, so only a.txt passes the condition.
        Dim a As String = IO.Path.Combine(src, "a.txt")
        Dim old As String = IO.Path.Combine(src, "old.txt")
        IO.File.WriteAllText(a, "alpha")
        IO.File.WriteAllText(old, "stale")
        IO.File.SetCreationTime(old, New Date(2001, 1, 1))
        IO.File.SetLastWriteTime(old, New Date(2001, 1, 1))
        Dim csv As String = IO.Path.Combine(Root, "meta.csv")
        ' The header is Path,Dept, with one line per file: a.txt gets Sales and old.txt gets
        ' Audit.
        IO.File.WriteAllText(csv, "Path,Dept" & vbCrLf & a & ",Sales" & vbCrLf & old & ",Audit" & vbCrLf)
        Tasks.Add(task)
        SchedulingTests.SaveTaskThroughDocKIT(task, src, csv)
        ' The import is expected in a folder named after the source folder, src plus Tag, under
        ' Shared Documents.
        Dim dest As String = "Shared Documents/src" & Tag
        ' Exactly one condition row shows that the save finished before the run starts.
        Assert.Single(Rows("Select * from tblSchCondSet Where Sch_TaskName='" & task & "'"))

        RunBehindLicence(task)

        Dim w As SPWeb = New SPSite(SiteUrl).OpenWeb()
        Dim stored As SPFile = w.GetFile(dest & "/a.txt")
        Assert.True(stored.Exists)
        Assert.Equal("Sales", stored.Item("Dept"))
        ' old.txt fails the date rule, so it is not imported, and the activity log names the unmet
        ' condition.
        Assert.False(w.GetFile(dest & "/old.txt").Exists)
        Dim actLog As String = IO.Directory.GetFiles(RunFolder, "ActivityLog_*.html").Single()
        Assert.Contains("Does not satisfy specified condition", IO.File.ReadAllText(actLog))
        Assert.Contains("<IMPORT START>", IO.File.ReadAllText(RunFolder & "\DocKITErrorLog.txt"))
        Dim main As Dictionary(Of String, Object) = Rows("Select * from tblSchMain Where Sch_TaskName='" & task & "'").Single()
        ' The status strings keep their trailing period.
        Assert.Equal("Complete.", main("LblStatus"))
        ' The main row records the run folder that RunBehindLicence chose.
        Assert.Equal(RunFolder, main("Sch_FolderName"))
        Dim hist As Dictionary(Of String, Object) = Rows("Select * from tblSchRepDetails Where Sch_TaskName='" & task & "'").Single()
        Assert.Equal("Complete.", hist("SR_Status"))
        ' The history row must point to an activity log file that exists.
        Assert.True(IO.File.Exists(hist("SR_ActLogFileName")))
    End Sub

    <Fact>
    Public Sub TaskNotSaved_BehindLicence_IsReportedAndNothingRecorded()
        StartBehindLicence()
        Dim task As String = "Missing" & Tag

        RunBehindLicence(task)

        ' With no saved task, Process stops early: the error log gives the reason, no history row
        ' is added and no activity log is written.
        Assert.Contains("Schedule exited due to No records corresponding this schedule.", IO.File.ReadAllText(RunFolder & "\DocKITErrorLog.txt"))
        Assert.Empty(Rows("Select * from tblSchRepDetails Where Sch_TaskName='" & task & "'"))
        Assert.Empty(IO.Directory.GetFiles(RunFolder, "ActivityLog_*.html"))
    End Sub

    ''' <summary>Runs the program in a copy of the program folder; returns that folder.</summary>
    Private Function RunProgram(ByVal AArgs As String, ByVal ABlnWithDb As Boolean) As String
        ' Every run gets a fresh folder containing only the dlls, the exe, the gif images and,
        ' when ABlnWithDb is set, Scheduler.src; the Log folder is made first because the
        ' program's error log is read from there.
        Dim app As String = IO.Path.Combine(Root, "app" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(app, "Log"))
        For Each f As String In IO.Directory.GetFiles(Environment.CurrentDirectory)
            ' f.Contains accepts any file whose name includes DocKITScheduler.exe, a config file
            ' beside it for example.
            If f.EndsWith(".dll") OrElse f.Contains("DocKITScheduler.exe") OrElse f.EndsWith(".Gif") OrElse (ABlnWithDb And f.EndsWith("Scheduler.src")) Then IO.File.Copy(f, IO.Path.Combine(app, IO.Path.GetFileName(f)))
        Next
        Dim psi As New ProcessStartInfo("mono", "DocKITScheduler.exe " & AArgs)
        psi.WorkingDirectory = app
        psi.UseShellExecute = False
        ' MONO_IOMAP=all lets Mono resolve the program's Windows-style paths, with their
        ' backslashes and any letter case, on this file system.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            ' The wait is capped at two minutes, so a run that is still going fails the test
            ' instead of hanging it.
            Assert.True(p.WaitForExit(120000))
        End Using
        Return app
    End Function

    <Fact>
    Public Sub CommandLine_EmptyNameOrNoDatabaseStops_UnknownTaskGetsExpiredRow()
        StartBehindLicence()
        ' The argument is two spaces inside quotes, a blank task name.
        Dim app As String = RunProgram("""  """, True)
        Dim before As Byte() = IO.File.ReadAllBytes(ThisApp.SchedulerDBPath)
        ' The copied database, read after the run, must match the original byte for byte, so a
        ' blank name writes nothing to it.
        Assert.Equal(before, IO.File.ReadAllBytes(IO.Path.Combine(app, "Scheduler.src")))
        Assert.False(IO.Directory.Exists(IO.Path.Combine(app, "Schedule")))
        Assert.Contains("Schedule exited due to Schedule name is empty.", IO.File.ReadAllText(IO.Path.Combine(app, "Log", "DocKITErrorLog.txt")))

        ' With ABlnWithDb False no database is copied, and the run must not create one either.
        app = RunProgram("""Any task""", False)
        Assert.False(IO.File.Exists(IO.Path.Combine(app, "Scheduler.src")))
        Assert.False(IO.Directory.Exists(IO.Path.Combine(app, "Schedule")))
        Assert.Contains("Schedule exited due to Schedule Database doesn't exists.", IO.File.ReadAllText(IO.Path.Combine(app, "Log", "DocKITErrorLog.txt")))

        ' The licence stand-in refuses: a task name that was never saved gets the history row and nothing more.
        Dim task As String = "Unknown" & Tag
        ' The task name was never saved, and this time the database is present: the run must write
        ' one Incomplete history row whose error-log column holds the expiry message in place of a
        ' file name.
        app = RunProgram("""" & task & """", True)
        Dim cn As Object = OpenConnection(IO.Path.Combine(app, "Scheduler.src"))
        Dim rs As Object = CreateObject("ADODB.Recordset")
        rs.Open("Select * from tblSchRepDetails Where Sch_TaskName='" & task & "'", cn)
        Assert.False(rs.EOF)
        Assert.Equal("Incomplete", rs("SR_Status").Value)
        Assert.Equal("Evaluation period expired.", rs("SR_ErrorLogFileName").Value)
        rs.Close()
        cn.Close()
        Assert.False(IO.Directory.Exists(IO.Path.Combine(app, "Schedule")))
        Assert.Contains("Schedule exited as evaluation period expired.", IO.File.ReadAllText(IO.Path.Combine(app, "Log", "DocKITErrorLog.txt")))
    End Sub

End Class
