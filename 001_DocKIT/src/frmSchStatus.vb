''' <summary>
''' Shows the progress of one scheduled task by reading that task's row from tblSchMain in the
''' scheduler database. Prepare stores the task name, sets the caption and does the first read; each
''' timCheck tick then repeats the read through RefreshValue. When the stored status is blank or a
''' finished message, the form shrinks to the source caption, hides the progress bar and stops the
''' timer. Closing the form also stops the timer.
''' </summary>
Public Class frmSchStatus
    Inherits System.Windows.Forms.Form
    Friend strTaskName As String = ""

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub Prepare(ByVal AstrTaskName As String)
        strTaskName = AstrTaskName
        Me.Text = AstrTaskName
        RefreshValue()
    End Sub
    Private Sub RefreshValue()
        ' Any failing statement is skipped, so a bad or missing column leaves only that label
        ' unchanged and the remaining steps still run.
        On Error Resume Next
        Dim oConn As Object
        Dim oRS As Object
        Dim strSQL As String

        oConn = OpenConnection(ThisApp.SchedulerDBPath, "", False)
        strSQL = "Select * from tblSchMain Where Sch_TaskName=" & Quotes(strTaskName)
        oRS = OpenRecordSet(strSQL, oConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, False)
        ' No row for this task: repaint and release the connection without touching the labels,
        ' and the timer keeps polling.
        If oRS.EOF Then
            Me.Refresh()
            oRS.close()
            oRS = Nothing
            oConn.close()
            oConn = Nothing
            Exit Sub
        End If
        lblStatus.Text = Trim(oRS("LblStatus").Value)
        ' These statuses mean the task is not running, so only the source caption stays on show
        ' and polling ends.
        If lblStatus.Text = "" Or lblStatus.Text = "Complete." Or _
            lblStatus.Text = "Incomplete." Or lblStatus.Text = "Import cancelled by user" Then
            ' Stretch the caption to the form's right edge and down to the progress bar so a
            ' longer final message fits.
            LblSrcCaption.Width = Me.Width - LblSrcCaption.Left
            LblSrcCaption.Height = ProgressBar1.Top - LblSrcCaption.Top
            LblSrcCaption.Text = oRS("LBlSrcCaption").Value

            LblSrc.Text = ""
            LblDestCaption.Text = ""
            LblDest.Text = ""
            ProgressBar1.Visible = False
            lblImportStatus.Text = ""
            lblPercentage.Text = ""
            Me.Refresh()
            oRS.close()
            oRS = Nothing
            oConn.close()
            oConn = Nothing
            timCheck.Enabled = False
            Exit Sub
        End If

        LblURL.Text = oRS("LblSiteName").Value

        lblTime.Text = oRS("LblTime").Value
        LblSrcCaption.Text = oRS("LBlSrcCaption").Value
        LblSrc.Text = oRS("LBlSrc").Value
        LblDestCaption.Text = oRS("LblDestCaption").Value
        LblDest.Text = oRS("LblDest").Value
        ' Maximum is updated before Value so that a value above the old maximum is accepted.
        If oRS("PMax").value <> ProgressBar1.Maximum Then ProgressBar1.Maximum = oRS("PMax").Value
        ProgressBar1.Value = oRS("PValue").Value
        lblImportStatus.Text = oRS("lblImportStatus").value
        If ProgressBar1.Maximum > 0 Then
            ' For example, Value 37 and Maximum 150 give Int(24.67), shown as "24 %"; a zero
            ' Maximum skips this to avoid dividing by zero.
            lblPercentage.Text = Int(ProgressBar1.Value * 100 / ProgressBar1.Maximum) & " %"
        End If
        lblTime.Text = oRS("lblTime").Value
        Me.Refresh()
        oRS.close()
        oRS = Nothing
        oConn.close()
        oConn = Nothing
        Exit Sub
Err_Handler:
        Call Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub

    Private Sub timCheck_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timCheck.Tick
        RefreshValue()
    End Sub

    Private Sub frmSchStatus_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        timCheck.Enabled = False
    End Sub
End Class
