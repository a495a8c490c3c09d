Partial Public Class frmAdvanced
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	
	
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOk As System.Windows.Forms.Button
	Public WithEvents chkTask As System.Windows.Forms.CheckBox
	Public WithEvents ChkRepeatTask As System.Windows.Forms.CheckBox
	Public WithEvents cboEvery As System.Windows.Forms.ComboBox
	Public WithEvents LblUntil As System.Windows.Forms.Label
	Public WithEvents LblEvery As System.Windows.Forms.Label
	Public WithEvents LblHours As System.Windows.Forms.Label
	Public WithEvents LblMinutes As System.Windows.Forms.Label
	Public WithEvents ChkEndDate As System.Windows.Forms.CheckBox
	Friend WithEvents DtpStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents UpDownEvery As System.Windows.Forms.NumericUpDown
    Friend WithEvents UpDownHour As System.Windows.Forms.NumericUpDown
    Friend WithEvents UpDownMinute As System.Windows.Forms.NumericUpDown
    Friend WithEvents LblDuration As System.Windows.Forms.Label
    Public WithEvents FraRepeatTask As System.Windows.Forms.GroupBox
	Public WithEvents LblStartDate As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOk = New System.Windows.Forms.Button
        Me.FraRepeatTask = New System.Windows.Forms.GroupBox
        Me.LblDuration = New System.Windows.Forms.Label
        Me.UpDownMinute = New System.Windows.Forms.NumericUpDown
        Me.UpDownHour = New System.Windows.Forms.NumericUpDown
        Me.UpDownEvery = New System.Windows.Forms.NumericUpDown
        Me.chkTask = New System.Windows.Forms.CheckBox
        Me.cboEvery = New System.Windows.Forms.ComboBox
        Me.LblUntil = New System.Windows.Forms.Label
        Me.LblEvery = New System.Windows.Forms.Label
        Me.LblHours = New System.Windows.Forms.Label
        Me.LblMinutes = New System.Windows.Forms.Label
        Me.ChkRepeatTask = New System.Windows.Forms.CheckBox
        Me.ChkEndDate = New System.Windows.Forms.CheckBox
        Me.LblStartDate = New System.Windows.Forms.Label
        Me.DtpStartDate = New System.Windows.Forms.DateTimePicker
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker
        Me.FraRepeatTask.SuspendLayout()
        CType(Me.UpDownMinute, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownHour, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownEvery, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(254, 190)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(73, 24)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "&Cancel"
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOk.Location = New System.Drawing.Point(177, 190)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOk.Size = New System.Drawing.Size(73, 24)
        Me.cmdOk.TabIndex = 6
        Me.cmdOk.Text = "&OK"
        '
        'FraRepeatTask
        '
        Me.FraRepeatTask.Controls.Add(Me.LblDuration)
        Me.FraRepeatTask.Controls.Add(Me.UpDownMinute)
        Me.FraRepeatTask.Controls.Add(Me.UpDownHour)
        Me.FraRepeatTask.Controls.Add(Me.UpDownEvery)
        Me.FraRepeatTask.Controls.Add(Me.chkTask)
        Me.FraRepeatTask.Controls.Add(Me.cboEvery)
        Me.FraRepeatTask.Controls.Add(Me.LblUntil)
        Me.FraRepeatTask.Controls.Add(Me.LblEvery)
        Me.FraRepeatTask.Controls.Add(Me.LblHours)
        Me.FraRepeatTask.Controls.Add(Me.LblMinutes)
        Me.FraRepeatTask.Location = New System.Drawing.Point(6, 60)
        Me.FraRepeatTask.Name = "FraRepeatTask"
        Me.FraRepeatTask.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraRepeatTask.Size = New System.Drawing.Size(322, 122)
        Me.FraRepeatTask.TabIndex = 5
        Me.FraRepeatTask.TabStop = False
        '
        'LblDuration
        '
        Me.LblDuration.AutoSize = True
        Me.LblDuration.Location = New System.Drawing.Point(57, 64)
        Me.LblDuration.Name = "LblDuration"
        Me.LblDuration.Size = New System.Drawing.Size(47, 16)
        Me.LblDuration.TabIndex = 4
        Me.LblDuration.Text = "&Duration"
        '
        'UpDownMinute
        '
        Me.UpDownMinute.Location = New System.Drawing.Point(212, 62)
        Me.UpDownMinute.Name = "UpDownMinute"
        Me.UpDownMinute.Size = New System.Drawing.Size(48, 20)
        Me.UpDownMinute.TabIndex = 7
        '
        'UpDownHour
        '
        Me.UpDownHour.Location = New System.Drawing.Point(108, 62)
        Me.UpDownHour.Name = "UpDownHour"
        Me.UpDownHour.Size = New System.Drawing.Size(48, 20)
        Me.UpDownHour.TabIndex = 5
        '
        'UpDownEvery
        '
        Me.UpDownEvery.Location = New System.Drawing.Point(56, 25)
        Me.UpDownEvery.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpDownEvery.Name = "UpDownEvery"
        Me.UpDownEvery.Size = New System.Drawing.Size(48, 20)
        Me.UpDownEvery.TabIndex = 1
        Me.UpDownEvery.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkTask
        '
        Me.chkTask.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkTask.Location = New System.Drawing.Point(54, 94)
        Me.chkTask.Name = "chkTask"
        Me.chkTask.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkTask.Size = New System.Drawing.Size(250, 17)
        Me.chkTask.TabIndex = 9
        Me.chkTask.Text = "If the task is &still running, stop it at this time."
        '
        'cboEvery
        '
        Me.cboEvery.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboEvery.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEvery.Items.AddRange(New Object() {"Minutes", "Hours"})
        Me.cboEvery.Location = New System.Drawing.Point(108, 24)
        Me.cboEvery.Name = "cboEvery"
        Me.cboEvery.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboEvery.Size = New System.Drawing.Size(97, 21)
        Me.cboEvery.TabIndex = 2
        '
        'LblUntil
        '
        Me.LblUntil.AutoSize = True
        Me.LblUntil.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblUntil.Location = New System.Drawing.Point(14, 64)
        Me.LblUntil.Name = "LblUntil"
        Me.LblUntil.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblUntil.Size = New System.Drawing.Size(36, 16)
        Me.LblUntil.TabIndex = 3
        Me.LblUntil.Text = "&Until : "
        '
        'LblEvery
        '
        Me.LblEvery.AutoSize = True
        Me.LblEvery.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblEvery.Location = New System.Drawing.Point(14, 27)
        Me.LblEvery.Name = "LblEvery"
        Me.LblEvery.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblEvery.Size = New System.Drawing.Size(42, 16)
        Me.LblEvery.TabIndex = 0
        Me.LblEvery.Text = "E&very : "
        '
        'LblHours
        '
        Me.LblHours.AutoSize = True
        Me.LblHours.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblHours.Location = New System.Drawing.Point(157, 64)
        Me.LblHours.Name = "LblHours"
        Me.LblHours.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblHours.Size = New System.Drawing.Size(42, 16)
        Me.LblHours.TabIndex = 6
        Me.LblHours.Text = "H&our(s)"
        '
        'LblMinutes
        '
        Me.LblMinutes.AutoSize = True
        Me.LblMinutes.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblMinutes.Location = New System.Drawing.Point(263, 64)
        Me.LblMinutes.Name = "LblMinutes"
        Me.LblMinutes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblMinutes.Size = New System.Drawing.Size(51, 16)
        Me.LblMinutes.TabIndex = 8
        Me.LblMinutes.Text = "M&inute(s)"
        '
        'ChkRepeatTask
        '
        Me.ChkRepeatTask.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkRepeatTask.Location = New System.Drawing.Point(12, 58)
        Me.ChkRepeatTask.Name = "ChkRepeatTask"
        Me.ChkRepeatTask.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkRepeatTask.Size = New System.Drawing.Size(87, 17)
        Me.ChkRepeatTask.TabIndex = 4
        Me.ChkRepeatTask.Text = "Re&peat task"
        '
        'ChkEndDate
        '
        Me.ChkEndDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkEndDate.Location = New System.Drawing.Point(14, 32)
        Me.ChkEndDate.Name = "ChkEndDate"
        Me.ChkEndDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkEndDate.Size = New System.Drawing.Size(74, 17)
        Me.ChkEndDate.TabIndex = 2
        Me.ChkEndDate.Text = "&End Date"
        '
        'LblStartDate
        '
        Me.LblStartDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblStartDate.Location = New System.Drawing.Point(28, 8)
        Me.LblStartDate.Name = "LblStartDate"
        Me.LblStartDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblStartDate.Size = New System.Drawing.Size(66, 17)
        Me.LblStartDate.TabIndex = 0
        Me.LblStartDate.Text = "St&art Date"
        '
        'DtpStartDate
        '
        Me.DtpStartDate.Location = New System.Drawing.Point(92, 8)
        Me.DtpStartDate.Name = "DtpStartDate"
        Me.DtpStartDate.Size = New System.Drawing.Size(234, 20)
        Me.DtpStartDate.TabIndex = 1
        '
        'dtpEndDate
        '
        Me.dtpEndDate.Enabled = False
        Me.dtpEndDate.Location = New System.Drawing.Point(92, 32)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.Size = New System.Drawing.Size(234, 20)
        Me.dtpEndDate.TabIndex = 3
        '
        'frmAdvanced
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(332, 217)
        Me.Controls.Add(Me.DtpStartDate)
        Me.Controls.Add(Me.ChkRepeatTask)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.FraRepeatTask)
        Me.Controls.Add(Me.ChkEndDate)
        Me.Controls.Add(Me.LblStartDate)
        Me.Controls.Add(Me.dtpEndDate)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAdvanced"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Advanced Schedule Options"
        Me.FraRepeatTask.ResumeLayout(False)
        CType(Me.UpDownMinute, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownHour, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownEvery, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
