''' <summary>
''' Schedule Manager: lists the scheduled import tasks of Scheduler.src (name in column 0) and
''' edits, deletes, enables or disables them and shows their status and history.
''' </summary>
Public Class frmScheduleMain

    ''' <summary>
    ''' Late-bound scheduler object, created once on load and passed to GetTaskEnabledStatus and
    ''' DisableTask. Each row's Enabled/Disabled text comes from it.
    ''' </summary>
    Private LObjScheduler As Object

    Private Sub frmScheduleMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LObjScheduler = CreateObject("VSSSCHEDULEMGR.JobScheduler")
        ' The handle is set before LoadTasks runs, because LoadTasks queries this object for every
        ' task row.
        LObjScheduler.ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"
        LoadTasks()
    End Sub

    Private Sub LoadTasks()
        ' Any error jumps to ErrHandler and leaves the grid filled only as far as it got. Erl
        ' gives the last numbered label passed, so 1 marks a failure while opening the database
        ' and 2 a failure from the query onward.
        On Error GoTo ErrHandler
        Dim LObjCn, LObjRs As Object
        Dim LStrTask As String

        With flxTasks
            ' Setting Rows to 1 drops every task row and keeps only the header. Each reload,
            ' including those after edit, delete and enable, therefore rebuilds the list from the
            ' database.
            .Rows = 1
            .Cols = 4
            .FixedCols = 0
            .SelectionMode = VSFlex7.SelModeSettings.flexSelectionByRow
            .TextMatrix(0, 0) = "Task Name"
            .TextMatrix(0, 1) = "Type"
            .TextMatrix(0, 2) = "Status"
            .TextMatrix(0, 3) = "Site"
        End With
1:      LObjCn = OpenConnection(ThisApp.SchedulerDBPath, "", False)
        ' When no connection comes back, the grid stays header-only and nothing is logged.
        If IsNothing(LObjCn) Then Exit Sub
2:      LObjRs = OpenRecordSet("Select Sch_TaskName, Sch_IsCondSchedule, Sch_SiteUrl from tblSchMain", LObjCn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, False)
        Do While Not LObjRs.EOF
            LStrTask = LObjRs("Sch_TaskName").Value
            ' Other handlers read these cells by their text: SelectedTask reads column 0,
            ' cmdEditTask_Click tests for "Conditional" in column 1, and flxTasks_RowColChange
            ' tests for "Enabled" in column 2. These strings must stay in step with those checks.
            ' A true Sch_IsCondSchedule gives Conditional, and anything else gives Scheduled.
            flxTasks.AddItem(LStrTask & vbTab & IIf(LObjRs("Sch_IsCondSchedule").Value, "Conditional", "Scheduled") & vbTab & _
                IIf(GetTaskEnabledStatus(LStrTask, LObjScheduler), "Enabled", "Disabled") & vbTab & LObjRs("Sch_SiteUrl").Value)
            LObjRs.MoveNext()
        Loop
        LObjRs.Close()
        LObjCn.Close()
        With flxTasks
            .AutoSizeMode = VSFlex7.AutoSizeSettings.flexAutoSizeColWidth
            .AutoSize(0, .Cols - 1)
            InitSort(flxTasks)
            ' Selecting row 1 gives the buttons a task to act on. With no tasks no row is set
            ' here, and the range check in SelectedTask guards that case.
            If .Rows > 1 Then .Row = 1
        End With
        Exit Sub
ErrHandler:
        Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
    End Sub

    ''' <summary>
    ''' The task on the current row, or "" when no task row is selected.
    ''' </summary>
    Private Function SelectedTask() As String
        With flxTasks
            ' Row 0 is the header, and a row index past the end is rejected. Both cases give "",
            ' so every button handler that uses this exits early.
            If .Row < 1 Or .Row > .Rows - 1 Then Return ""
            Return .TextMatrix(.Row, 0)
        End With
    End Function

    Private Sub flxTasks_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles flxTasks.ClickEvent
        ' A header click sorts by that column.
        If flxTasks.MouseRow = 0 Then DoSort(flxTasks, flxTasks.MouseCol)
    End Sub

    Private Sub cmdEditTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditTask.Click
        Dim LStrTask As String = SelectedTask()
        If LStrTask = "" Then Exit Sub
        ' The task opens in the form it was saved from.
        If flxTasks.TextMatrix(flxTasks.Row, 1) = "Conditional" Then
            With frmCondImportSet.DefInstance
                ' The dialog opens only when Init returns True. The form is disposed either way,
                ' and DefInstance is cleared so the disposed form is not reused.
                If .Init(LStrTask) Then .ShowDialog()
                .Dispose()
            End With
            frmCondImportSet.DefInstance = Nothing
        Else
            Dim LFrm As New frmSchSetting
            If LFrm.Init(LStrTask) Then LFrm.ShowDialog()
            LFrm.Dispose()
        End If
        ' The list reloads even when the dialog was not shown or was cancelled, so the grid
        ' reflects whatever the editor saved.
        LoadTasks()
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Dim LStrTask As String = SelectedTask()
        If LStrTask = "" Then Exit Sub
        ' Button2 makes the second button the default, so pressing Enter does not delete. Any
        ' answer other than No goes ahead.
        If Ask("Do you wish to delete the task " & Quotes(LStrTask) & "?", Me.Text, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
        ' Stored task data is cleared only after DeleteTask succeeds. On failure the user is told,
        ' and the list is still reloaded.
        If DeleteTask(LStrTask) Then
            ClearTaskData(LStrTask, True)
        Else
            ShowMsg("Unable to delete the task " & Quotes(LStrTask) & ".", Me.Text, MessageBoxIcon.Information)
        End If
        LoadTasks()
    End Sub

    Private Sub cmdEnable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnable.Click
        Dim LStrTask As String = SelectedTask()
        If LStrTask = "" Then Exit Sub
        ' The toggle goes by the scheduler's live status, not by the grid text, so a stale grid
        ' cannot send it the wrong way. EnableTask is called without the scheduler object, unlike
        ' DisableTask.
        If GetTaskEnabledStatus(LStrTask, LObjScheduler) Then
            DisableTask(LStrTask, LObjScheduler)
        Else
            EnableTask(LStrTask)
        End If
        LoadTasks()
    End Sub

    Private Sub flxTasks_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles flxTasks.RowColChange
        If SelectedTask() = "" Then Exit Sub
        ' The caption follows column 2 as written by the last LoadTasks. The & marks the button's
        ' access key.
        cmdEnable.Text = IIf(flxTasks.TextMatrix(flxTasks.Row, 2) = "Enabled", "Disa&ble", "Ena&ble")
    End Sub

    Private Sub cmdStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStatus.Click
        Dim LStrTask As String = SelectedTask()
        If LStrTask = "" Then Exit Sub
        Dim LFrm As New frmSchStatus
        LFrm.Prepare(LStrTask)
        LFrm.ShowDialog()
        LFrm.Dispose()
    End Sub

    Private Sub cmdHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHistory.Click
        Dim LFrm As New frmScheduleHistory
        ' The history form receives the whole grid rather than the selected task, so it opens even
        ' when no row is selected.
        LFrm.Init(flxTasks)
        LFrm.ShowDialog()
        LFrm.Dispose()
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

End Class
