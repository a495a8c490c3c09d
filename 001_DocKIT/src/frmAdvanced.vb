' Lets the user edit a task's start and end dates and its repetition settings, which are kept in
' shared G-prefixed globals rather than in the form. Init copies those globals into the controls
' and should run before the form is shown. CmdOk_Click checks the entries and writes them back to
' the globals, then closes the dialog with OK. The repetition interval and duration are both held
' as whole minutes, and the form converts them to and from its hour and minute controls.
Imports Microsoft.Win32
Imports System.Reflection
Imports System.Management
Imports System.Environment


Partial Public Class frmAdvanced
    Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()
		
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

    Private Sub CmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click

        On Error Resume Next

        ' The date order is checked only when an end date is in use, because an unchecked end date
        ' is ignored.
        If ChkEndDate.Checked And dtpEndDate.Value < DtpStartDate.Value Then
            Call ShowMsg("The end date must be later than the start date.", Text, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If ChkRepeatTask.Checked Then
            If UpDownEvery.Value < 1 Then
                Call ShowMsg("The repetition interval cannot be less than 1.", Text, MessageBoxIcon.Exclamation)
                Exit Sub
            ElseIf (UpDownHour.Value * 60 + UpDownMinute.Value) <= (UpDownEvery.Value * IIf(cboEvery.SelectedIndex = 1, 60, 1)) Then
                Call ShowMsg("The duration must be greater than the repetition interval.", Text, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        ' The globals are written only after every check has passed, so a rejected entry leaves
        ' them unchanged and the dialog stays open.
        GDtStartDate = DtpStartDate.Value
        GBEndDate = ChkEndDate.Checked
        If ChkEndDate.Checked Then GDtEndDate = dtpEndDate.Value
        GBRepeat = ChkRepeatTask.Checked

        If (ChkRepeatTask.Checked) Then
            GLRepeatCnt = UpDownEvery.Value * IIf(cboEvery.SelectedIndex = 1, 60, 1)
            GLRepeatDur = UpDownHour.Value * 60 + UpDownMinute.Value
        End If

        GIRepeatFlag = IIf(chkTask.Checked, 1, 0)
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub ChkEndDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkEndDate.Click
        dtpEndDate.Enabled = ChkEndDate.Checked
    End Sub

    Private Sub ChkRepeatTask_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkRepeatTask.CheckedChanged
        FraRepeatTask.Enabled = ChkRepeatTask.Checked
    End Sub

    Private Sub UpDown_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles UpDownMinute.KeyPress, UpDownHour.KeyPress, UpDownEvery.KeyPress
        ' Stops a minus sign being typed, so these fields can't be given negative values from the
        ' keyboard.
        If e.KeyChar = "-" Then e.Handled = True
    End Sub

    Public Sub Init()

        On Error GoTo LocalHandler

        DtpStartDate.Value = GDtStartDate
        ChkEndDate.Checked = GBEndDate
        chkTask.Checked = GIRepeatFlag = 1

        If GBEndDate Then
            dtpEndDate.Value = GDtEndDate
        End If
        dtpEndDate.Enabled = GBEndDate

        ChkRepeatTask.Checked = GBRepeat
        FraRepeatTask.Enabled = GBRepeat

        If GBRepeat Then
            ' A whole number of hours is shown in hours: 120 appears as 2 hours, while 90 stays as
            ' 90 minutes.
            If GLRepeatCnt Mod 60 = 0 Then
                UpDownEvery.Text = GLRepeatCnt / 60
                cboEvery.SelectedIndex = 1
            Else
                UpDownEvery.Text = GLRepeatCnt
                cboEvery.SelectedIndex = 0
            End If

            ' Integer division splits the minutes, so 90 becomes 1 hour and 30 minutes.
            UpDownHour.Text = GLRepeatDur \ 60
            UpDownMinute.Text = GLRepeatDur Mod 60
        Else
            ' Defaults shown when the task has no repetition yet.
            UpDownEvery.Text = "10"
            cboEvery.SelectedIndex = 0
            UpDownHour.Text = "1"
            UpDownMinute.Text = "0"
        End If

        Exit Sub

LocalHandler:

        ' The error is logged and not raised again, so the controls set before the failure keep
        ' their new values.
        Call Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")

    End Sub

End Class
