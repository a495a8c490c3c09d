' Drives a dialog for creating or editing a named scheduled task through a late-bound scheduler
' COM object. Init must run before the form is shown: it creates the scheduler, treats an empty
' task name as create mode, applies default settings and, in edit mode, loads the stored task.
' Control changes are passed to shared helpers that rebuild the layout and the schedule
' description. On save, the task name (create mode only), the Run As user and the weekly or
' monthly settings are checked before SaveScheduleDetails writes the task. GStrPassword is shared
' state, cleared whenever the Run As text changes.
Option Strict Off
Option Explicit On

Imports DocKIT.DOCKITNETLib

Friend Class frmSchSetting
    Inherits System.Windows.Forms.Form
    Private MBlnIsCreate As Boolean
    Private MStrTaskName As String
    ''' <summary>
    ''' Late-bound scheduler object set in Init; Option Strict Off lets its members be called
    ''' without a declared type.
    ''' </summary>
    Public LObjScheduler As Object
    Private MfrmCheckin As frmCheckIn

    Private Sub frmSchSetting_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        DtpStartTime.CustomFormat = ThisApp.strTimeFormat
    End Sub

    Private Sub frmSchSetting_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Drops the form's reference to the scheduler object when the dialog closes.
        LObjScheduler = Nothing
    End Sub

    Private Sub cmdAdvanced_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdAdvanced.Click
        ' The flag tells the helper whether the selected schedule type is "Once".
        GetAdvancedTaskDetails(Me, (CboScheduleTask.SelectedItem = "Once"))
    End Sub

    Private Sub cmdMonths_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMonths.Click
        GetTaskMonths(Me)
    End Sub

    Private Sub CmdSaveSchedule_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdSaveSchedule.Click
        On Error GoTo ErrHandler
        Dim LStrError As String
        Dim i As Integer
        Dim LBlnValuesChecked As Boolean

        ' Trimmed in place so both the validation and the saved task use the cleaned name.
        TxtTaskName.Text = Trim(TxtTaskName.Text)
        If MBlnIsCreate Then
            If Not IsValidTask((TxtTaskName.Text), LObjScheduler, LStrError) Then
                ShowMsg((LStrError), Me.Text, System.Windows.Forms.MessageBoxIcon.Information)
                Exit Sub
            End If
        End If

        ' Trimming can change TxtRunas.Text, which fires TxtRunas_TextChanged and clears
        ' GStrPassword; saving and restoring it keeps a password already set for the same user.
        Dim LStrPassword As String = GStrPassword
        TxtRunas.Text = Trim(TxtRunas.Text)
        GStrPassword = LStrPassword
        If TxtRunas.Text = "" Then
            ShowMsg("User Name(Run As) should not be empty.", Me.Text, System.Windows.Forms.MessageBoxIcon.Information)
            Exit Sub
        End If

        Select Case CboScheduleTask.Text
            Case "Monthly"
                If Not ValidDayofMonth(Me) Then
                    Exit Sub
                End If
            Case "Weekly"
                ' Weekly tasks need at least one checked day; the loop stops at the first one
                ' found.
                LBlnValuesChecked = False 'check if at least one day of the week is selected
                For i = 0 To chkday.Count - 1
                    If chkday(i).Checked = True Then
                        LBlnValuesChecked = True
                        Exit For
                    End If
                Next i
                If Not LBlnValuesChecked Then

                    ShowMsg("Invalid weekly task. Ensure one or more days are checked.", Me.Text, System.Windows.Forms.MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
        End Select

        ' In create mode the check-in form's list is refreshed before the save call.
        If MBlnIsCreate Then MfrmCheckin.PopulateDetails() 'if new task then update the listbox
        If SaveScheduleDetails(Me, TxtTaskName.Text, MBlnIsCreate, False) Then
            ' OK is set only when the save reports success; otherwise the dialog stays open.
            DialogResult = System.Windows.Forms.DialogResult.OK
        End If
        Exit Sub
ErrHandler:
        ' Any runtime error is logged with the method name and error line, then reported to the
        ' user.
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        ShowMsg("Unable to save the schedule.", Me.Text, System.Windows.Forms.MessageBoxIcon.Exclamation)
    End Sub

    Private Sub cmdSetpassword_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdSetpassword.Click
        GetPasswordForTask()
    End Sub

    Private Sub CboScheduleTask_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CboScheduleTask.SelectedIndexChanged
        PrepareGUIForTaskType(Me)
    End Sub

    Private Sub TxtRunas_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRunas.TextChanged
        ' A changed user name makes any password entered earlier invalid.
        GStrPassword = ""
    End Sub

    Private Sub OptDay_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptDay.CheckedChanged
        DoOptDayChecked(Me)
    End Sub

    Private Sub OptThe_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptThe.CheckedChanged
        DoOptTheChecked(Me)
    End Sub

    Private Sub OnValueChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkday.CheckStateChanged, cboWeek.SelectedIndexChanged, cboday.SelectedIndexChanged, DtpOnce.ValueChanged, UDWeek.ValueChanged, UDMonthDay.ValueChanged, UDMin.ValueChanged, UdDay.ValueChanged, DtpStartTime.ValueChanged
        PrepareLabel(Me)
    End Sub

    Private Sub UdDay_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UDWeek.KeyUp, UDMonthDay.KeyUp, UDMin.KeyUp, UdDay.KeyUp
        ' Reading Value through late binding makes the up-down control take up the typed text, so
        ' ValueChanged and the label refresh follow each key.
        sender.Value()
    End Sub

    Public Function Init(ByVal AStrTaskName As String, Optional ByVal AfrmCheckin As frmCheckIn = Nothing) As Boolean
        On Error GoTo ErrHandler

        LObjScheduler = CreateObject("VSSSCHEDULEMGR.JobScheduler")
        LObjScheduler.ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"
        ' An empty name means a new task; any other name opens that task for editing.
        MBlnIsCreate = (AStrTaskName = "")
        MStrTaskName = AStrTaskName
        MfrmCheckin = AfrmCheckin

        SetDefaultSchedule(Me)

        If Not MBlnIsCreate Then
            TxtTaskName.Text = AStrTaskName
            ' An existing task's name is read-only.
            TxtTaskName.ReadOnly = True
            ' If the named task is not found, the default settings applied above are kept.
            If TaskExists(AStrTaskName, LObjScheduler) Then
                LoadTaskDetails(AStrTaskName, Me)
            End If
        End If

        Init = True

        Exit Function
ErrHandler:
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        ' Returns False on any error, so callers should check the result before showing the form.
        Init = False
    End Function
End Class
