Imports System.Reflection
Imports DocKIT
Imports Xunit

''' <summary>
''' 001's scheduling jobs, behind the licence check, through its own forms: an import saved as a task
''' from frmCheckIn and frmSchSetting, a Conditional Import from frmCondImportSet, and the Schedule
''' Manager (frmScheduleMain). Tasks go to Scheduler.src and the task scheduler stand-in (Tasks.xml);
''' the destination is the SharePoint stand-in server of the test command (DOCKIT_SP_PORT).
''' </summary>
Public Class SchedulingTests
    Implements IDisposable

    ''' <summary>
    ''' The URL is the loopback host with the port from DOCKIT_SP_PORT and a trailing slash; the
    ''' import test assigns it to the URL globals before saving its task.
    ''' </summary>
    Private Shared ReadOnly SiteUrl As String = "http://127.0.0.1:" & Environment.GetEnvironmentVariable("DOCKIT_SP_PORT") & "/"
    ''' <summary>
    ''' Each instance gets a scratch source folder, and the constructor writes a.txt into it, so
    ''' every task saved here has one file to import.
    ''' </summary>
    Private ReadOnly Root As String = IO.Path.Combine(IO.Path.GetTempPath(), "DocKITSched" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' The tag makes each task name differ from names that other runs left in the scheduler
    ''' database.
    ''' </summary>
    Private ReadOnly Tag As String = Guid.NewGuid.ToString("N").Substring(0, 8)
    ''' <summary>
    ''' The tests add their task names here; Dispose clears a task's data only when DeleteTask
    ''' returns True for it.
    ''' </summary>
    Private ReadOnly Made As New List(Of String)

    Public Sub New()
        IO.Directory.CreateDirectory(Root)
        IO.File.WriteAllText(IO.Path.Combine(Root, "a.txt"), "a")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each t As String In Made
            If DeleteTask(t) Then ClearTaskData(t, True)
        Next
        IO.Directory.Delete(Root, True)
    End Sub

    ''' <summary>
    ''' Answers the dialogs the program opens: each step runs once on the first visible form of its
    ''' name found in a copy of Application.OpenForms.
    ''' </summary>
    Private Class Driver
        Implements IDisposable
        ''' <summary>
        ''' A Windows Forms timer ticks on the UI thread, so steps run only while a message loop is
        ''' pumping, as it is inside ShowDialog or inside the dialogs that DoTask opens; the forms
        ''' are checked every 150 ms.
        ''' </summary>
        Private WithEvents Tmr As New Timer With {.Interval = 150}
        ''' <summary>
        ''' Form.OnActivated is not public, so it is fetched once through reflection and shared by
        ''' all drivers.
        ''' </summary>
        Private Shared ReadOnly ActivatedMethod As MethodInfo = GetType(Form).GetMethod("OnActivated", BindingFlags.NonPublic Or BindingFlags.Instance)
        ''' <summary>
        ''' Each queued step pairs a form name with an action and is removed when it runs, so a step
        ''' answers exactly one showing of its form.
        ''' </summary>
        Private ReadOnly Steps As New List(Of KeyValuePair(Of String, Action(Of Object)))
        Public Sub New()
            Tmr.Start()
        End Sub
        ''' <summary>
        ''' Answer returns the driver itself, so answers can be chained in one Using statement;
        ''' order matters only among steps for the same form name, which run in the order they were
        ''' added.
        ''' </summary>
        Public Function Answer(ByVal AForm As String, ByVal AAct As Action(Of Object)) As Driver
            Steps.Add(New KeyValuePair(Of String, Action(Of Object))(AForm, AAct))
            Return Me
        End Function
        Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Tmr.Tick
            ' OpenForms is copied first because a step may open or close forms, and changing that
            ' collection while it is being enumerated throws.
            Dim forms As New List(Of Form)
            For Each f As Form In Application.OpenForms
                forms.Add(f)
            Next
            For Each f As Form In forms
                ' A step matches a form's Name or its type name, MessageBoxForm for example;
                ' FindIndex takes the first match, and a form that is not yet visible is passed
                ' over, so its step waits for a later tick.
                Dim i As Integer = Steps.FindIndex(Function(s) s.Key = f.Name Or s.Key = f.GetType.Name)
                If i >= 0 AndAlso f.Visible Then
                Dim act As Action(Of Object) = Steps(i).Value
                ' The step is removed before it runs, so a later tick cannot pick it again while
                ' its action is still in progress.
                Steps.RemoveAt(i)
                ' Run outside the tick: Mono fires no tick while one is running, and the
                ' step may open the next dialog.
                f.BeginInvoke(Sub()
                    ' What a window manager does on show: xvfb has none.
                    ActivatedMethod.Invoke(f, New Object() {EventArgs.Empty})
                    act(f)
                    End Sub)
                ' At most one step runs per tick; the next form is looked for on a later tick.
                Exit For
                End If
            Next
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            Tmr.Dispose()
            ' A step still queued means its dialog never appeared, and the test fails here when
            ' the Using block ends.
            Assert.Empty(Steps)
        End Sub
    End Class

    Private Shared Sub DoTask(ByVal AFrm As FrmMain, ByVal ATask As String)
        ' DoTask is a private instance method of FrmMain and is called with a menu task name such
        ' as Import or Schedule Manager; Invoke wraps anything it throws in a
        ' TargetInvocationException.
        GetType(FrmMain).GetMethod("DoTask", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(AFrm, New Object() {ATask})
    End Sub

    Private Shared Function Rows(ByVal ASql As String) As Integer
        ' The rows are counted by walking the recordset to EOF, so the result is zero when nothing
        ' matches.
        Dim cn As Object = OpenConnection(ThisApp.SchedulerDBPath, "", False)
        Dim rs As Object = OpenRecordSet(ASql, cn, 0, 2, False)
        Dim n As Integer = 0
        Do While Not rs.EOF
            n += 1
            rs.MoveNext()
        Loop
        rs.Close()
        cn.Close()
        Return n
    End Function

    Private Shared Function Scheduler() As Object
        ' This is a late-bound COM object; the handle string is set before the object is returned,
        ' so every caller gets it ready for Job lookups.
        Dim s As Object = CreateObject("VSSSCHEDULEMGR.JobScheduler")
        s.ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"
        Return s
    End Function

    <Fact>
    Public Sub ScheduledImportSavesTaskAndItsRowsAndTheManagerListsIt()
        ' StartBehindLicence returns the main form that DoTask is then invoked on.
        Dim frm As FrmMain = StartBehindLicence()
        Dim task As String = "Imp" & Tag
        Made.Add(task)
        ' The URL globals and item lists are set directly, and the lists are cleared first, so the
        ' only item is the one that maps Root to Shared Documents.
        GStrUrl = SiteUrl : GlobalUrl = SiteUrl
        GobjItems.Clear() : GobjNewLibraries.Clear()
        GobjItems.Add(Root, "Shared Documents", "Shared Documents")
        Dim listed As New List(Of String)
        ' Three dialogs follow in turn: frmCheckIn is set to schedule without permissions,
        ' frmSchSetting names the task as Daily every 2 days, and frmScheduleMain has its task
        ' names read from row 1 onward, since row 0 is the header, before it is closed.
        Using New Driver().Answer("frmCheckIn", Sub(o)
                    Dim f As frmCheckIn = o
                    f.optSchedule.Checked = True
                    f.optNoPer.Checked = True
                    f.cmdOk.PerformClick()
                    End Sub).Answer("frmSchSetting", Sub(o)
                        Dim f As frmSchSetting = o
                        f.TxtTaskName.Text = task
                        f.CboScheduleTask.SelectedItem = "Daily"
                        f.UdDay.Value = 2
                        GStrPassword = "pw"
                        f.CmdSaveSchedule.PerformClick()
                    End Sub).Answer("frmScheduleMain", Sub(o)
                        Dim f As frmScheduleMain = o
                        For r As Integer = 1 To f.flxTasks.Rows - 1
                        listed.Add(f.flxTasks.TextMatrix(r, 0))
                        Next
                        f.Close()
                    End Sub)
            DoTask(frm, "Import")
        End Using
        Assert.Contains(task, listed)
        Dim job As Object = Scheduler().Job(task)
        ' The job receives the task name wrapped in double quotes, the argument the scheduler
        ' program is started with.
        Assert.Equal(DblQuotes(task), job.Parameters)
        ' Daily is saved as ScheduleType 0, with the day count taken from UdDay, here 2.
        Assert.Equal(0, job.Schedule(1).ScheduleType)
        Assert.Equal(2, job.Schedule(1).DaysInterval)
        ' There must be one main row with the site URL that is marked as a plain schedule, not a
        ' conditional one, and one import row for Root.
        Assert.Equal(1, Rows("Select * from tblSchMain where Sch_TaskName=" & Quotes(task) & " and Sch_SiteUrl=" & Quotes(SiteUrl) & " and Sch_IsCondSchedule=False"))
        Assert.Equal(1, Rows("Select * from tblSchImportDetails where Sch_TaskName=" & Quotes(task) & " and I_Path=" & Quotes(Root)))
    End Sub

    ''' <summary>In frmConnect (folder mode), expands the farm down to the site's "Shared Documents" and accepts it.</summary>
    Private Shared Sub PickSharedDocuments(ByVal AFrm As frmConnect)
        ' The search is breadth-first from the root nodes, so the Shared Documents node nearest
        ' the top wins; nodes at levels 0, 1 and 2 are expanded, which lets their children, down
        ' to level 3, be queued and checked.
        Dim todo As New Queue(Of TreeNode)
        For Each n As TreeNode In AFrm.tvTarget.Nodes
            todo.Enqueue(n)
        Next
        Do While todo.Count > 0
            Dim n As TreeNode = todo.Dequeue()
            If n.Text = "Shared Documents" Then
                AFrm.tvTarget.SelectedNode = n
                AFrm.cmdOk.PerformClick()
                ' If no node matches, the loop runs out and the dialog is left open without being
                ' accepted.
                Exit Sub
            End If
            If n.Level < 3 Then
                n.Expand()
                For Each c As TreeNode In n.Nodes
                todo.Enqueue(c)
                Next
            End If
        Loop
    End Sub

    <Fact>
    Public Sub ConditionalImportSavesTaskWithItsConditions()
        Dim frm As FrmMain = StartBehindLicence()
        Dim task As String = "Cond" & Tag
        Made.Add(task)
        Dim listed As New List(Of String)
        ' A zone ahead of UTC, where half past midnight is the day before in UTC.
        Environment.SetEnvironmentVariable("TZ", "Asia/Tokyo")
        ' ClearCachedData makes TimeZoneInfo.Local read TZ again; without it the zone cached
        ' earlier would still be used.
        TimeZoneInfo.ClearCachedData()
        Try
        ' The form receives the source folder, its destination through frmConnect, two rules
        ' joined by OR (created since, modified this week) and a weekly schedule on _chkday_3, all
        ' before Apply.
        Using New Driver().Answer("frmCondImportSet", Sub(o)
                        Dim f As frmCondImportSet = o
                        f.txtTaskName.Text = task
                        f.txtSourceDirect.Text = Root
                        f.cmdAddDirect.PerformClick()
                        f.cmdDest.PerformClick()
                        f.tabSchSet.SelectedTab = f.tabRule
                        f.chkCreationDate.Checked = True
                        f.chkCreaSince.Checked = True
                        ' At UTC+9, 00:30 on the chosen day is 15:30 of the day before in UTC, so
                        ' a date saved through UTC would land one day early; the condition-row
                        ' check below expects the day as picked.
                        f.dtpSince.Value = New Date(2020, 1, 2, 0, 30, 0)
                        f.chkLMD.Checked = True
                        f.chkModWeek.Checked = True
                        ' optOR is stored as IsAnd=False in the condition row.
                        f.optOR.Checked = True
                        f.tabSchSet.SelectedTab = f.tabSchedule
                        f.cboScheduleTask.SelectedItem = "Weekly"
                        ' _chkday_3 comes out as WEDNESDAY in the job's list of days.
                        f._chkday_3.Checked = True
                        GStrPassword = "pw"
                        f.tabSchSet.SelectedTab = f.tabSummary
                        f.cmdApply.PerformClick()
                        End Sub).Answer("frmConnect", Sub(o) PickSharedDocuments(o)).Answer("frmScheduleMain", Sub(o)
                                        Dim f As frmScheduleMain = o
                                        For r As Integer = 1 To f.flxTasks.Rows - 1
                                            listed.Add(f.flxTasks.TextMatrix(r, 0))
                                        Next
                                        f.Close()
                                        End Sub)
            DoTask(frm, "Conditional Import")
        End Using
        Finally
            ' TZ is restored in the Finally block, so a failed step cannot leave the process in
            ' this zone for later tests.
            Environment.SetEnvironmentVariable("TZ", Nothing)
            TimeZoneInfo.ClearCachedData()
        End Try
        Assert.Contains(task, listed)
        Assert.Contains("WEDNESDAY", Scheduler().Job(task).Schedule(1).Days)
        ' Both flags must be True: the task is conditional, and its conditions were applied.
        Assert.Equal(1, Rows("Select * from tblSchMain where Sch_TaskName=" & Quotes(task) & " and Sch_IsCondSchedule=True and Sch_IsCondApplied=True"))
        Assert.Equal(1, Rows("Select * from tblSchImportDetails where Sch_TaskName=" & Quotes(task) & " and I_Path=" & Quotes(Root) & " and I_LibName='Shared Documents'"))
        ' CreatedDateSince must be the day that was picked, not the day before.
        Assert.Equal(1, Rows("Select * from tblSchCondSet where Sch_TaskName=" & Quotes(task) & " and CreatedDateRule=True and ModifiedDateLastWeek=True and IsAnd=False and CreatedDateSince=#1/2/2020#"))
    End Sub

    ''' <summary>
    ''' Saves a Conditional Import task through 001's own forms and save code (FrmMain's Conditional
    ''' Import, frmCondImportSet's Apply): source the typed folder, destination "Shared Documents" of
    ''' the stand-in site picked in frmConnect, import settings with the external metadata file
    ''' (frmCheckIn, frmMetaData, frmMapDataTypes: types as proposed), the date rule "created on or
    ''' after 1 Jan 2020", no other rule, don't overwrite, daily at the current time, run as the
    ''' current user. Needs the SharePoint stand-in server (DOCKIT_SP_PORT). Returns the task name.
    ''' </summary>
    Public Shared Function SaveTaskThroughDocKIT(ByVal taskName As String, ByVal sourceFolder As String, ByVal metadataCsv As String) As String
        ' The method is Shared so that other test classes can save a task the same way;
        ' SchedulerTests calls it before running the task.
        Dim frm As FrmMain = StartBehindLicence()
        ' Seven steps are queued, and all of them must run or the driver's Dispose fails the call:
        ' frmCondImportSet is filled in and applied, and its cmdDest and cmdImpSet clicks open
        ' frmConnect and frmCheckIn.
        Using New Driver().Answer("frmCondImportSet", Sub(o)
                        Dim f As frmCondImportSet = o
                        f.txtTaskName.Text = taskName
                        f.txtSourceDirect.Text = sourceFolder
                        f.cmdAddDirect.PerformClick()
                        f.cmdDest.PerformClick()
                        ' chkImport is checked before the cmdImpSet click that opens frmCheckIn.
                        f.chkImport.Checked = True
                        f.cmdImpSet.PerformClick()
                        f.tabSchSet.SelectedTab = f.tabRule
                        f.chkCreationDate.Checked = True
                        f.chkCreaSince.Checked = True
                        ' The time is noon on the since-day; only its date is checked later, when
                        ' the task is loaded back into the form.
                        f.dtpSince.Value = New Date(2020, 1, 1, 12, 0, 0)
                        f.tabSchSet.SelectedTab = f.tabSchedule
                        f.cboScheduleTask.SelectedItem = "Daily"
                        GStrPassword = "pw"
                        f.cmdApply.PerformClick()
                        End Sub).Answer("frmConnect", Sub(o) PickSharedDocuments(o)).Answer("frmCheckIn", Sub(o)
                                        Dim f As frmCheckIn = o
                                        f.optNoPer.Checked = True
                                        f.ImportMetadataOption.PerformClick()
                                        ' cmdMetadata is found by name through a recursive search
                                        ' of the nested controls, and its click opens frmMetaData.
                                        CType(f.Controls.Find("cmdMetadata", True)(0), Button).PerformClick()
                                        f.cmdOk.PerformClick()
                                        End Sub).Answer("frmMetaData", Sub(o)
                                                Dim f As frmMetaData = o
                                                f.txtFile.Text = metadataCsv
                                                ' What its Browse leaves after a CSV file is picked.
                                                f.cmdExtract.Enabled = True
                                                ' Extract reads the columns from the file named in
                                                ' txtFile, and then CmdClose returns to frmCheckIn,
                                                ' which the previous step accepts.
                                                f.cmdExtract.PerformClick()
                                                f.CmdClose.PerformClick()
                                                End Sub).Answer("frmMapDataTypes", Sub(o) CType(o, frmMapDataTypes).cmdOk.PerformClick()).Answer("MessageBoxForm", Sub(o) o.DialogResult = DialogResult.OK).Answer("frmScheduleMain", Sub(o) o.Close())
            ' The Using block ends only after DoTask returns, and its Dispose then checks that
            ' every step ran.
            DoTask(frm, "Conditional Import")
        End Using
        Return taskName
    End Function

    ''' <summary>A metadata file for the files of Root (one column, Dept); returns its path.</summary>
    Private Function MetadataCsv() As String
        ' This overwrites any earlier meta.csv in Root with a single data row: a.txt with Dept
        ' Sales.
        Dim csv As String = IO.Path.Combine(Root, "meta.csv")
        IO.File.WriteAllText(csv, "Path,Dept" & vbCrLf & IO.Path.Combine(Root, "a.txt") & ",Sales" & vbCrLf)
        Return csv
    End Function

    Private Shared Sub SelectTask(ByVal AFrm As frmScheduleMain, ByVal ATask As String)
        ' Every data row from row 1 on is checked, and the last one whose first column equals
        ' ATask is selected; if none matches, the current row stays as it was.
        For r As Integer = 1 To AFrm.flxTasks.Rows - 1
            If AFrm.flxTasks.TextMatrix(r, 0) = ATask Then AFrm.flxTasks.Row = r
        Next
    End Sub

    <Fact>
    Public Sub ScheduleManagerListsEditsTogglesAndShowsStatusAndHistory()
        Dim task As String = "Mgr" & Tag
        Made.Add(task)
        Dim csv As String = IO.Path.Combine(Root, "meta.csv"), a As String = IO.Path.Combine(Root, "a.txt")
        ' The file has two metadata columns, Dept and Team, for the single file a.txt.
        IO.File.WriteAllText(csv, "Path,Dept,Team" & vbCrLf & a & ",Sales,Red" & vbCrLf)
        SaveTaskThroughDocKIT(task, Root, csv)
        ' After the save with Dept and Team, the task has two tblSchMetaData rows.
        Assert.Equal(2, Rows("Select * from tblSchMetaData where Sch_TaskName=" & Quotes(task)))
        ' The metadata file loses a column before the task is edited.
        IO.File.WriteAllText(csv, "Path,Dept" & vbCrLf & a & ",Sales" & vbCrLf)
        ' A run of the scheduler program with the task's own command: the licence refuses and the run says so.
        Dim job As Object = Scheduler().Job(task)
        ' The backslashes in ApplicationName are turned into slashes for mono, and the task's
        ' Parameters follow it. The wait is capped at 60 seconds and its outcome is not asserted;
        ' the history check below shows what the run wrote.
        Using p As Process = Process.Start(New ProcessStartInfo("mono", """" & Replace(job.ApplicationName, "\", "/") & """ " & job.Parameters) With {.UseShellExecute = False})
            p.WaitForExit(60000)
        End Using
        Dim states As New List(Of String)
        ' status and history are both Strings; all four values are filled in by the dialog
        ' answers.
        Dim loaded As Date, status, history As String, metadata As New List(Of String)
        Using New Driver().Answer("frmScheduleMain", Sub(o)
                        Dim f As frmScheduleMain = o
                        ' SelectTask is called again after each cmdEnable click, so each read
                        ' comes from the row that holds the task at that moment.
                        SelectTask(f, task)
                        ' The first read joins columns 1 and 2, Conditional and Enabled; after one
                        ' toggle it is column 2, Disabled, with the job's Flags, DISABLE_JOB;
                        ' after the second toggle it is Enabled again.
                        states.Add(f.flxTasks.TextMatrix(f.flxTasks.Row, 1) & " " & f.flxTasks.TextMatrix(f.flxTasks.Row, 2))
                        f.cmdEnable.PerformClick()
                        SelectTask(f, task)
                        states.Add(f.flxTasks.TextMatrix(f.flxTasks.Row, 2) & " " & Scheduler().Job(task).Flags)
                        f.cmdEnable.PerformClick()
                        SelectTask(f, task)
                        states.Add(f.flxTasks.TextMatrix(f.flxTasks.Row, 2))
                        ' cmdStatus, cmdHistory and cmdEditTask each open a form that its matching
                        ' answer below reads and closes, and only then is frmScheduleMain itself
                        ' closed.
                        f.cmdStatus.PerformClick()
                        f.cmdHistory.PerformClick()
                        f.cmdEditTask.PerformClick()
                        f.Close()
                        End Sub).Answer("frmSchStatus", Sub(o)
                                Dim f As frmSchStatus = o
                                ' The caption is the task name, and the label reads
                                ' Initializing... for a task whose only run was refused by the
                                ' licence.
                                status = f.Text & ": " & f.lblStatus.Text
                                f.Close()
                            End Sub).Answer("frmScheduleHistory", Sub(o)
                                        Dim f As frmScheduleHistory = o
                                        ' The history combines the selected task name with columns
                                        ' 3 and 4 of the first data row: the status and the error
                                        ' text of the refused run.
                                        history = f.CmbTasks.SelectedItem & ": " & f.flxJobDetails.TextMatrix(1, 3) & ", " & f.flxJobDetails.TextMatrix(1, 4)
                                        f.Close()
                                    End Sub).Answer("frmCondImportSet", Sub(o)
                                            Dim f As frmCondImportSet = o
                                            ' Only the date part of dtpSince is kept, to compare
                                            ' it with the since-day saved earlier.
                                            loaded = f.dtpSince.Value.Date
                                            Dim cn As Object = OpenConnection(ThisApp.DBPath, "", False)
                                            ' META_DATA in ThisApp.DBPath is read while the edit
                                            ' form is open; the first record's fields, with DBNull
                                            ' turned into an empty string, make up the list
                                            ' compared below.
                                            Dim rs As Object = OpenRecordSet("Select * from META_DATA", cn, 0, 2, False)
                                            For i As Integer = 0 To rs.Fields.Count - 1
                                                metadata.Add(If(IsDBNull(rs.Fields(i).Value), "", CStr(rs.Fields(i).Value)))
                                            Next
                                            rs.Close()
                                            cn.Close()
                                            f.tabSchSet.SelectedTab = f.tabRule
                                            ' A rule for files modified last month is added before
                                            ' Apply, so the saved condition row holds both rules.
                                            f.chkLMD.Checked = True
                                            f.chkModMonth.Checked = True
                                            f.cmdApply.PerformClick()
                                            End Sub)
            DoTask(StartBehindLicence(), "Schedule Manager")
        End Using
        Assert.Equal(New List(Of String) From {"Conditional Enabled", "Disabled DISABLE_JOB", "Enabled"}, states)
        Assert.Equal(task & ": Initializing...", status)
        Assert.Equal(task & ": Incomplete, Evaluation period expired.", history)
        Assert.Equal(New Date(2020, 1, 1), loaded)
        ' Reloaded from the file: the path and Dept; Team, no longer in the file, is left empty.
        Assert.Equal(New List(Of String) From {a, "Sales", ""}, metadata)
        Assert.Equal(1, Rows("Select * from tblSchCondSet where Sch_TaskName=" & Quotes(task) & " and CreatedDateRule=True and ModifiedDateLastMonth=True"))
    End Sub

    <Fact>
    Public Sub ATaskNameThatExistsIsRefused()
        Dim task As String = "Dup" & Tag
        Made.Add(task)
        SaveTaskThroughDocKIT(task, Root, MetadataCsv())
        Dim msg As String = ""
        ' A new settings form, started with an empty name and a fresh frmCheckIn, is given the
        ' name that is already saved and the Once schedule.
        Dim f As New frmSchSetting
        f.Init("", New frmCheckIn)
        f.TxtTaskName.Text = task
        f.CboScheduleTask.SelectedItem = "Once"
        ' The message box opens while the save click is still running, and its own message loop
        ' keeps the timer ticking, so the next step answers it before o.Close runs.
        Using New Driver().Answer("frmSchSetting", Sub(o)
                        CType(o, frmSchSetting).CmdSaveSchedule.PerformClick()
                        o.Close()
                        End Sub).Answer("MessageBoxForm", Sub(o)
                                ' Mono's message box keeps its text here.
                                msg = o.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
                                o.DialogResult = DialogResult.OK
                            End Sub)
            ' A modal form that is closed with no result set returns Cancel from ShowDialog.
            Assert.Equal(DialogResult.Cancel, f.ShowDialog())
        End Using
        Assert.Equal("The Task with name " & DblQuotes(task) & " already exists.", msg)
        ' The existing job keeps ScheduleType 0 from its Daily save instead of taking Once, and
        ' tblSchMain still has a single row for it.
        Assert.Equal(0, Scheduler().Job(task).Schedule(1).ScheduleType)
        Assert.Equal(1, Rows("Select * from tblSchMain where Sch_TaskName=" & Quotes(task)))
    End Sub

    <Fact>
    Public Sub ScheduleSavedFromTheSettingsFormLoadsBack()
        Dim task As String = "Trip" & Tag
        Made.Add(task)
        SaveTaskThroughDocKIT(task, Root, MetadataCsv())
        Dim f As New frmSchSetting
        ' Init with a saved name returns True and loads that task into the form.
        Assert.True(f.Init(task))
        Using New Driver().Answer("frmSchSetting", Sub(o)
                        ' The step uses the f captured outside, the same form as o: weekly every 2
                        ' weeks on _chkday_2 and _chkday_5, starting at 07:30, disabled, with the
                        ' advanced settings opened before the save.
                        f.CboScheduleTask.SelectedItem = "Weekly"
                        f.UDWeek.Value = 2
                        For Each c As CheckBox In New CheckBox() {f._chkday_0, f._chkday_1, f._chkday_2, f._chkday_3, f._chkday_4, f._chkday_5, f._chkday_6}
                        c.Checked = (c Is f._chkday_2 Or c Is f._chkday_5)
                        Next
                        ' Today plus 7.5 hours is 07:30, the HH:mm value checked after the reload.
                        f.DtpStartTime.Value = Today.AddHours(7.5)
                        f.ChkEnabled.Checked = False
                        f.CmdAdvanced.PerformClick()
                        f.CmdSaveSchedule.PerformClick()
                        End Sub).Answer("frmAdvanced", Sub(o)
                                Dim a As frmAdvanced = o
                                a.ChkRepeatTask.Checked = True
                                ' The task repeats every 15 of the first cboEvery unit for 2 hours
                                ' 0 minutes; the reload gives a count of 15, a duration of 120 (2
                                ' × 60 + 0) and a flag of 1.
                                a.UpDownEvery.Value = 15
                                a.cboEvery.SelectedIndex = 0
                                a.UpDownHour.Value = 2
                                a.UpDownMinute.Value = 0
                                a.chkTask.Checked = True
                                a.cmdOk.PerformClick()
                            End Sub)
            Assert.Equal(DialogResult.OK, f.ShowDialog())
        End Using
        ' The repeat globals are reset before the second form loads, so the values asserted below
        ' must come from g.Init and not from the first form.
        GBRepeat = False : GLRepeatCnt = 0 : GLRepeatDur = 0 : GIRepeatFlag = 0
        Dim g As New frmSchSetting
        Assert.True(g.Init(task))
        Assert.Equal("Weekly", g.CboScheduleTask.Text)
        Assert.Equal(2, CInt(g.UDWeek.Value))
        ' The check boxes run in index order from _chkday_0 to _chkday_6, and only 2 and 5 are
        ' checked.
        Assert.Equal(New Boolean() {False, False, True, False, False, True, False}, New Boolean() {g._chkday_0.Checked, g._chkday_1.Checked, g._chkday_2.Checked, g._chkday_3.Checked, g._chkday_4.Checked, g._chkday_5.Checked, g._chkday_6.Checked})
        Assert.Equal("07:30", g.DtpStartTime.Value.ToString("HH:mm"))
        Assert.False(g.ChkEnabled.Checked)
        Assert.True(GBRepeat)
        Assert.Equal(New Object() {15, 120, 1}, New Object() {CInt(GLRepeatCnt), CInt(GLRepeatDur), CInt(GIRepeatFlag)})
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheTasksRowsAndLogFolders()
        Dim task As String = "Del" & Tag
        Made.Add(task)
        SaveTaskThroughDocKIT(task, Root, MetadataCsv())
        ' A finished run's history row as the import library writes it, its activity log in the run's folder.
        Dim logDir As String = ThisApp.Path & "Schedule\" & task & "_1"
        IO.Directory.CreateDirectory(logDir)
        IO.File.WriteAllText(logDir & "\ActivityLog.htm", "log")
        Dim cn As Object = OpenConnection(ThisApp.SchedulerDBPath, "", False)
        ' Where 1=2 opens an empty recordset on the table, used only to add one new row to it.
        Dim rs As Object = OpenRecordSet("Select * from tblSchRepDetails Where 1=2", cn, 0, 2, False)
        rs.AddNew()
        rs("Sch_TaskName").Value = task
        rs("SR_StartDate").Value = Now
        rs("SR_EndDate").Value = Now
        rs("SR_Status").Value = "Complete"
        rs("SR_ActLogFileName").Value = logDir & "\ActivityLog.htm"
        rs("SR_ErrorLogFileName").Value = ""
        rs.Update()
        rs.Close()
        cn.Close()
        Dim question As String = ""
        ' Delete is clicked on the task's row, and the confirmation box is answered Yes after its
        ' caption is kept.
        Using New Driver().Answer("frmScheduleMain", Sub(o)
                        SelectTask(o, task)
                        CType(o, frmScheduleMain).cmdDelete.PerformClick()
                        o.Close()
                        End Sub).Answer("MessageBoxForm", Sub(o)
                                question = o.Text
                                o.DialogResult = DialogResult.Yes
                                End Sub)
            DoTask(StartBehindLicence(), "Schedule Manager")
        End Using
        Assert.False(TaskExists(task, Scheduler()))
        ' None of these eight tables keyed by Sch_TaskName may hold a row for the task, including
        ' the history row added above.
        For Each t As String In New String() {"tblSchMain", "tblSchCondSet", "tblSchImportDetails", "tblSchMetaData", "tblSchDistLibDet", "tblSchRepDetails", "tblSchCharMap", "tblSchFileProp"}
            Assert.Equal(0, Rows("Select * from " & t & " where Sch_TaskName=" & Quotes(task)))
        Next
        ' The run folder named in the history row must be gone as well.
        Assert.False(IO.Directory.Exists(logDir))
    End Sub

End Class
