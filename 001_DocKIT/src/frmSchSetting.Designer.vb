Partial Class frmSchSetting
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSchSetting))
		Me.LblSelected = New System.Windows.Forms.TextBox
		Me.CmdCancelSchedule = New System.Windows.Forms.Button
		Me.CmdSaveSchedule = New System.Windows.Forms.Button
		Me.TxtTaskName = New System.Windows.Forms.TextBox
		Me.LblTaskName = New System.Windows.Forms.Label
		Me.FraAdvanced = New System.Windows.Forms.GroupBox
		Me.CboScheduleTask = New System.Windows.Forms.ComboBox
		Me.CmdAdvanced = New System.Windows.Forms.Button
		Me.LblStartTime = New System.Windows.Forms.Label
		Me.LblScheduleTask = New System.Windows.Forms.Label
		Me.DtpStartTime = New System.Windows.Forms.DateTimePicker
		Me.FraRunAs = New System.Windows.Forms.GroupBox
		Me.TxtRunas = New System.Windows.Forms.TextBox
		Me.CmdSetpassword = New System.Windows.Forms.Button
		Me.LblRunAsSample = New System.Windows.Forms.Label
		Me.fraIdle = New System.Windows.Forms.GroupBox
		Me.UDMin = New System.Windows.Forms.NumericUpDown
		Me.LblWhenIdle = New System.Windows.Forms.Label
		Me.LblWhenIdleMin = New System.Windows.Forms.Label
		Me.fraOnce = New System.Windows.Forms.GroupBox
		Me.LblOnce = New System.Windows.Forms.Label
		Me.DtpOnce = New System.Windows.Forms.DateTimePicker
		Me.fraDaily = New System.Windows.Forms.GroupBox
		Me.UdDay = New System.Windows.Forms.NumericUpDown
		Me.LblDailyEvery = New System.Windows.Forms.Label
		Me.LblDays = New System.Windows.Forms.Label
		Me.fraWeekly = New System.Windows.Forms.GroupBox
		Me.UDWeek = New System.Windows.Forms.NumericUpDown
		Me._chkday_2 = New System.Windows.Forms.CheckBox
		Me._chkday_3 = New System.Windows.Forms.CheckBox
		Me._chkday_4 = New System.Windows.Forms.CheckBox
		Me._chkday_5 = New System.Windows.Forms.CheckBox
		Me._chkday_6 = New System.Windows.Forms.CheckBox
		Me._chkday_0 = New System.Windows.Forms.CheckBox
		Me._chkday_1 = New System.Windows.Forms.CheckBox
		Me.LblWeeklyWeeks = New System.Windows.Forms.Label
		Me.LblWeeklyEvery = New System.Windows.Forms.Label
		Me.fraMonthly = New System.Windows.Forms.GroupBox
		Me.cmdMonths = New System.Windows.Forms.Button
		Me.OptDay = New System.Windows.Forms.RadioButton
		Me.OptThe = New System.Windows.Forms.RadioButton
		Me.cboWeek = New System.Windows.Forms.ComboBox
		Me.cboday = New System.Windows.Forms.ComboBox
		Me.LblMonthlyTheOfMonth = New System.Windows.Forms.Label
		Me.LblMontlyDayOfMonth = New System.Windows.Forms.Label
		Me.UDMonthDay = New System.Windows.Forms.NumericUpDown
		Me.chkday = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.GrpSep1 = New System.Windows.Forms.GroupBox
		Me.GroupBox2 = New System.Windows.Forms.GroupBox
		Me.ChkEnabled = New System.Windows.Forms.CheckBox
		Me.FraAdvanced.SuspendLayout()
		Me.FraRunAs.SuspendLayout()
		Me.fraIdle.SuspendLayout()
		CType(Me.UDMin, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraOnce.SuspendLayout()
		Me.fraDaily.SuspendLayout()
		CType(Me.UdDay, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraWeekly.SuspendLayout()
		CType(Me.UDWeek, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraMonthly.SuspendLayout()
		CType(Me.UDMonthDay, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkday, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'LblSelected
		'
		Me.LblSelected.AcceptsReturn = True
		Me.LblSelected.AutoSize = False
		Me.LblSelected.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.LblSelected.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.LblSelected.Location = New System.Drawing.Point(0, 35)
		Me.LblSelected.MaxLength = 0
		Me.LblSelected.Multiline = True
		Me.LblSelected.Name = "LblSelected"
		Me.LblSelected.ReadOnly = True
		Me.LblSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblSelected.Size = New System.Drawing.Size(368, 56)
		Me.LblSelected.TabIndex = 2
		Me.LblSelected.TabStop = False
		Me.LblSelected.Text = ""
		'
		'CmdCancelSchedule
		'
		Me.CmdCancelSchedule.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
		Me.CmdCancelSchedule.CausesValidation = False
		Me.CmdCancelSchedule.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdCancelSchedule.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.CmdCancelSchedule.Location = New System.Drawing.Point(308, 359)
		Me.CmdCancelSchedule.Name = "CmdCancelSchedule"
		Me.CmdCancelSchedule.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdCancelSchedule.Size = New System.Drawing.Size(59, 24)
		Me.CmdCancelSchedule.TabIndex = 8
		Me.CmdCancelSchedule.Text = "&Cancel"
		'
		'CmdSaveSchedule
		'
		Me.CmdSaveSchedule.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
		Me.CmdSaveSchedule.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdSaveSchedule.Location = New System.Drawing.Point(248, 359)
		Me.CmdSaveSchedule.Name = "CmdSaveSchedule"
		Me.CmdSaveSchedule.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdSaveSchedule.Size = New System.Drawing.Size(59, 24)
		Me.CmdSaveSchedule.TabIndex = 7
		Me.CmdSaveSchedule.Text = "&Apply"
		'
		'TxtTaskName
		'
		Me.TxtTaskName.AcceptsReturn = True
		Me.TxtTaskName.AutoSize = False
		Me.TxtTaskName.Location = New System.Drawing.Point(74, 4)
		Me.TxtTaskName.MaxLength = 0
		Me.TxtTaskName.Name = "TxtTaskName"
		Me.TxtTaskName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtTaskName.Size = New System.Drawing.Size(292, 21)
		Me.TxtTaskName.TabIndex = 1
		Me.TxtTaskName.Text = ""
		'
		'LblTaskName
		'
		Me.LblTaskName.AutoSize = True
		Me.LblTaskName.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblTaskName.Location = New System.Drawing.Point(4, 6)
		Me.LblTaskName.Name = "LblTaskName"
		Me.LblTaskName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblTaskName.Size = New System.Drawing.Size(71, 16)
		Me.LblTaskName.TabIndex = 0
		Me.LblTaskName.Text = "&Task Name : "
		'
		'FraAdvanced
		'
		Me.FraAdvanced.BackColor = System.Drawing.SystemColors.Control
		Me.FraAdvanced.Controls.Add(Me.CboScheduleTask)
		Me.FraAdvanced.Controls.Add(Me.CmdAdvanced)
		Me.FraAdvanced.Controls.Add(Me.LblStartTime)
		Me.FraAdvanced.Controls.Add(Me.LblScheduleTask)
		Me.FraAdvanced.Controls.Add(Me.DtpStartTime)
		Me.FraAdvanced.Location = New System.Drawing.Point(0, 152)
		Me.FraAdvanced.Name = "FraAdvanced"
		Me.FraAdvanced.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraAdvanced.Size = New System.Drawing.Size(367, 55)
		Me.FraAdvanced.TabIndex = 3
		Me.FraAdvanced.TabStop = False
		'
		'CboScheduleTask
		'
		Me.CboScheduleTask.Cursor = System.Windows.Forms.Cursors.Default
		Me.CboScheduleTask.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CboScheduleTask.Items.AddRange(New Object() {"Daily", "Weekly", "Monthly", "Once", "At System startup", "At Logon", "When idle"})
		Me.CboScheduleTask.Location = New System.Drawing.Point(4, 27)
		Me.CboScheduleTask.Name = "CboScheduleTask"
		Me.CboScheduleTask.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CboScheduleTask.Size = New System.Drawing.Size(148, 21)
		Me.CboScheduleTask.TabIndex = 1
		'
		'CmdAdvanced
		'
		Me.CmdAdvanced.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdAdvanced.Location = New System.Drawing.Point(272, 24)
		Me.CmdAdvanced.Name = "CmdAdvanced"
		Me.CmdAdvanced.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdAdvanced.Size = New System.Drawing.Size(89, 24)
		Me.CmdAdvanced.TabIndex = 4
		Me.CmdAdvanced.Text = "Ad&vanced"
		'
		'LblStartTime
		'
		Me.LblStartTime.AutoSize = True
		Me.LblStartTime.Location = New System.Drawing.Point(161, 10)
		Me.LblStartTime.Name = "LblStartTime"
		Me.LblStartTime.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblStartTime.Size = New System.Drawing.Size(56, 16)
		Me.LblStartTime.TabIndex = 2
		Me.LblStartTime.Text = "S&tart time:"
		'
		'LblScheduleTask
		'
		Me.LblScheduleTask.AutoSize = True
		Me.LblScheduleTask.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblScheduleTask.Location = New System.Drawing.Point(4, 10)
		Me.LblScheduleTask.Name = "LblScheduleTask"
		Me.LblScheduleTask.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblScheduleTask.Size = New System.Drawing.Size(79, 16)
		Me.LblScheduleTask.TabIndex = 0
		Me.LblScheduleTask.Text = "&Schedule Task"
		'
		'DtpStartTime
		'
		Me.DtpStartTime.CustomFormat = "hh:mm tt"
		Me.DtpStartTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.DtpStartTime.Location = New System.Drawing.Point(161, 28)
		Me.DtpStartTime.Name = "DtpStartTime"
		Me.DtpStartTime.ShowUpDown = True
		Me.DtpStartTime.Size = New System.Drawing.Size(96, 20)
		Me.DtpStartTime.TabIndex = 3
		'
		'FraRunAs
		'
		Me.FraRunAs.Controls.Add(Me.TxtRunas)
		Me.FraRunAs.Controls.Add(Me.CmdSetpassword)
		Me.FraRunAs.Controls.Add(Me.LblRunAsSample)
		Me.FraRunAs.Location = New System.Drawing.Point(0, 92)
		Me.FraRunAs.Name = "FraRunAs"
		Me.FraRunAs.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraRunAs.Size = New System.Drawing.Size(368, 62)
		Me.FraRunAs.TabIndex = 2
		Me.FraRunAs.TabStop = False
		Me.FraRunAs.Text = "Run As "
		'
		'TxtRunas
		'
		Me.TxtRunas.AutoSize = False
		Me.TxtRunas.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtRunas.Location = New System.Drawing.Point(6, 16)
		Me.TxtRunas.MaxLength = 0
		Me.TxtRunas.Name = "TxtRunas"
		Me.TxtRunas.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtRunas.Size = New System.Drawing.Size(258, 21)
		Me.TxtRunas.TabIndex = 0
		Me.TxtRunas.Text = ""
		'
		'CmdSetpassword
		'
		Me.CmdSetpassword.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdSetpassword.Location = New System.Drawing.Point(272, 16)
		Me.CmdSetpassword.Name = "CmdSetpassword"
		Me.CmdSetpassword.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdSetpassword.Size = New System.Drawing.Size(90, 24)
		Me.CmdSetpassword.TabIndex = 1
		Me.CmdSetpassword.Text = "Set &Password"
		'
		'LblRunAsSample
		'
		Me.LblRunAsSample.AutoSize = True
		Me.LblRunAsSample.BackColor = System.Drawing.SystemColors.Control
		Me.LblRunAsSample.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblRunAsSample.Location = New System.Drawing.Point(9, 40)
		Me.LblRunAsSample.Name = "LblRunAsSample"
		Me.LblRunAsSample.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblRunAsSample.Size = New System.Drawing.Size(150, 16)
		Me.LblRunAsSample.TabIndex = 2
		Me.LblRunAsSample.Text = "( Domain Name\User Name )"
		'
		'fraIdle
		'
		Me.fraIdle.Controls.Add(Me.UDMin)
		Me.fraIdle.Controls.Add(Me.LblWhenIdle)
		Me.fraIdle.Controls.Add(Me.LblWhenIdleMin)
		Me.fraIdle.Location = New System.Drawing.Point(0, 214)
		Me.fraIdle.Name = "fraIdle"
		Me.fraIdle.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraIdle.Size = New System.Drawing.Size(367, 110)
		Me.fraIdle.TabIndex = 4
		Me.fraIdle.TabStop = False
		Me.fraIdle.Text = "Schedule Task When Idle"
		Me.fraIdle.Visible = False
		'
		'UDMin
		'
		Me.UDMin.Location = New System.Drawing.Point(200, 25)
		Me.UDMin.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
		Me.UDMin.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.UDMin.Name = "UDMin"
		Me.UDMin.Size = New System.Drawing.Size(64, 20)
		Me.UDMin.TabIndex = 1
		Me.UDMin.Value = New Decimal(New Integer() {1, 0, 0, 0})
		'
		'LblWhenIdle
		'
		Me.LblWhenIdle.AutoSize = True
		Me.LblWhenIdle.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblWhenIdle.Location = New System.Drawing.Point(16, 27)
		Me.LblWhenIdle.Name = "LblWhenIdle"
		Me.LblWhenIdle.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblWhenIdle.Size = New System.Drawing.Size(192, 16)
		Me.LblWhenIdle.TabIndex = 0
		Me.LblWhenIdle.Text = "&When the computer has been idle for:"
		'
		'LblWhenIdleMin
		'
		Me.LblWhenIdleMin.AutoSize = True
		Me.LblWhenIdleMin.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblWhenIdleMin.Location = New System.Drawing.Point(266, 27)
		Me.LblWhenIdleMin.Name = "LblWhenIdleMin"
		Me.LblWhenIdleMin.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblWhenIdleMin.Size = New System.Drawing.Size(51, 16)
		Me.LblWhenIdleMin.TabIndex = 2
		Me.LblWhenIdleMin.Text = "minute(s)"
		'
		'fraOnce
		'
		Me.fraOnce.Controls.Add(Me.LblOnce)
		Me.fraOnce.Controls.Add(Me.DtpOnce)
		Me.fraOnce.Location = New System.Drawing.Point(0, 214)
		Me.fraOnce.Name = "fraOnce"
		Me.fraOnce.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraOnce.Size = New System.Drawing.Size(367, 110)
		Me.fraOnce.TabIndex = 4
		Me.fraOnce.TabStop = False
		Me.fraOnce.Text = "Schedule Task Once"
		Me.fraOnce.Visible = False
		'
		'LblOnce
		'
		Me.LblOnce.AutoSize = True
		Me.LblOnce.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblOnce.Location = New System.Drawing.Point(18, 26)
		Me.LblOnce.Name = "LblOnce"
		Me.LblOnce.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblOnce.Size = New System.Drawing.Size(44, 16)
		Me.LblOnce.TabIndex = 0
		Me.LblOnce.Text = "&Run on:"
		'
		'DtpOnce
		'
		Me.DtpOnce.Location = New System.Drawing.Point(64, 24)
		Me.DtpOnce.Name = "DtpOnce"
		Me.DtpOnce.Size = New System.Drawing.Size(202, 20)
		Me.DtpOnce.TabIndex = 1
		'
		'fraDaily
		'
		Me.fraDaily.Controls.Add(Me.UdDay)
		Me.fraDaily.Controls.Add(Me.LblDailyEvery)
		Me.fraDaily.Controls.Add(Me.LblDays)
		Me.fraDaily.Location = New System.Drawing.Point(0, 214)
		Me.fraDaily.Name = "fraDaily"
		Me.fraDaily.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraDaily.Size = New System.Drawing.Size(367, 110)
		Me.fraDaily.TabIndex = 4
		Me.fraDaily.TabStop = False
		Me.fraDaily.Text = "Schedule Task Daily"
		'
		'UdDay
		'
		Me.UdDay.Location = New System.Drawing.Point(56, 28)
		Me.UdDay.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
		Me.UdDay.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.UdDay.Name = "UdDay"
		Me.UdDay.Size = New System.Drawing.Size(64, 20)
		Me.UdDay.TabIndex = 1
		Me.UdDay.Value = New Decimal(New Integer() {1, 0, 0, 0})
		'
		'LblDailyEvery
		'
		Me.LblDailyEvery.AutoSize = True
		Me.LblDailyEvery.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblDailyEvery.Location = New System.Drawing.Point(16, 30)
		Me.LblDailyEvery.Name = "LblDailyEvery"
		Me.LblDailyEvery.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblDailyEvery.Size = New System.Drawing.Size(33, 16)
		Me.LblDailyEvery.TabIndex = 0
		Me.LblDailyEvery.Text = "&Every"
		'
		'LblDays
		'
		Me.LblDays.AutoSize = True
		Me.LblDays.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblDays.Location = New System.Drawing.Point(120, 30)
		Me.LblDays.Name = "LblDays"
		Me.LblDays.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblDays.Size = New System.Drawing.Size(36, 16)
		Me.LblDays.TabIndex = 2
		Me.LblDays.Text = "day(s)"
		'
		'fraWeekly
		'
		Me.fraWeekly.Controls.Add(Me.UDWeek)
		Me.fraWeekly.Controls.Add(Me._chkday_2)
		Me.fraWeekly.Controls.Add(Me._chkday_3)
		Me.fraWeekly.Controls.Add(Me._chkday_4)
		Me.fraWeekly.Controls.Add(Me._chkday_5)
		Me.fraWeekly.Controls.Add(Me._chkday_6)
		Me.fraWeekly.Controls.Add(Me._chkday_0)
		Me.fraWeekly.Controls.Add(Me._chkday_1)
		Me.fraWeekly.Controls.Add(Me.LblWeeklyWeeks)
		Me.fraWeekly.Controls.Add(Me.LblWeeklyEvery)
		Me.fraWeekly.Location = New System.Drawing.Point(0, 214)
		Me.fraWeekly.Name = "fraWeekly"
		Me.fraWeekly.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraWeekly.Size = New System.Drawing.Size(367, 110)
		Me.fraWeekly.TabIndex = 4
		Me.fraWeekly.TabStop = False
		Me.fraWeekly.Text = "Schedule Task Weekly"
		Me.fraWeekly.Visible = False
		'
		'UDWeek
		'
		Me.UDWeek.Location = New System.Drawing.Point(53, 28)
		Me.UDWeek.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
		Me.UDWeek.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.UDWeek.Name = "UDWeek"
		Me.UDWeek.Size = New System.Drawing.Size(64, 20)
		Me.UDWeek.TabIndex = 1
		Me.UDWeek.Value = New Decimal(New Integer() {1, 0, 0, 0})
		'
		'_chkday_2
		'
		Me.chkday.SetIndex(Me._chkday_2, CType(2, Short))
		Me._chkday_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkday_2.Location = New System.Drawing.Point(209, 38)
		Me._chkday_2.Name = "_chkday_2"
		Me._chkday_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkday_2.Size = New System.Drawing.Size(51, 17)
		Me._chkday_2.TabIndex = 4
		Me._chkday_2.Text = "Tue"
		'
		'_chkday_3
		'
		Me.chkday.SetIndex(Me._chkday_3, CType(3, Short))
		Me._chkday_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkday_3.Location = New System.Drawing.Point(209, 56)
		Me._chkday_3.Name = "_chkday_3"
		Me._chkday_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkday_3.Size = New System.Drawing.Size(51, 17)
		Me._chkday_3.TabIndex = 5
		Me._chkday_3.Text = "Wed"
		'
		'_chkday_4
		'
		Me.chkday.SetIndex(Me._chkday_4, CType(4, Short))
		Me._chkday_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkday_4.Location = New System.Drawing.Point(209, 73)
		Me._chkday_4.Name = "_chkday_4"
		Me._chkday_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkday_4.Size = New System.Drawing.Size(51, 17)
		Me._chkday_4.TabIndex = 6
		Me._chkday_4.Text = "Thu"
		'
		'_chkday_5
		'
		Me.chkday.SetIndex(Me._chkday_5, CType(5, Short))
		Me._chkday_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkday_5.Location = New System.Drawing.Point(276, 22)
		Me._chkday_5.Name = "_chkday_5"
		Me._chkday_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkday_5.Size = New System.Drawing.Size(51, 17)
		Me._chkday_5.TabIndex = 7
		Me._chkday_5.Text = "Fri"
		'
		'_chkday_6
		'
		Me.chkday.SetIndex(Me._chkday_6, CType(6, Short))
		Me._chkday_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkday_6.Location = New System.Drawing.Point(276, 39)
		Me._chkday_6.Name = "_chkday_6"
		Me._chkday_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkday_6.Size = New System.Drawing.Size(49, 17)
		Me._chkday_6.TabIndex = 8
		Me._chkday_6.Text = "Sat"
		'
		'_chkday_0
		'
		Me.chkday.SetIndex(Me._chkday_0, CType(0, Short))
		Me._chkday_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkday_0.Location = New System.Drawing.Point(276, 56)
		Me._chkday_0.Name = "_chkday_0"
		Me._chkday_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkday_0.Size = New System.Drawing.Size(49, 17)
		Me._chkday_0.TabIndex = 9
		Me._chkday_0.Text = "Sun"
		'
		'_chkday_1
		'
		Me._chkday_1.Checked = True
		Me._chkday_1.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkday.SetIndex(Me._chkday_1, CType(1, Short))
		Me._chkday_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkday_1.Location = New System.Drawing.Point(209, 22)
		Me._chkday_1.Name = "_chkday_1"
		Me._chkday_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkday_1.Size = New System.Drawing.Size(51, 17)
		Me._chkday_1.TabIndex = 3
		Me._chkday_1.Text = "Mon"
		'
		'LblWeeklyWeeks
		'
		Me.LblWeeklyWeeks.AutoSize = True
		Me.LblWeeklyWeeks.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblWeeklyWeeks.Location = New System.Drawing.Point(120, 30)
		Me.LblWeeklyWeeks.Name = "LblWeeklyWeeks"
		Me.LblWeeklyWeeks.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblWeeklyWeeks.Size = New System.Drawing.Size(66, 16)
		Me.LblWeeklyWeeks.TabIndex = 2
		Me.LblWeeklyWeeks.Text = "week(s) on: "
		'
		'LblWeeklyEvery
		'
		Me.LblWeeklyEvery.AutoSize = True
		Me.LblWeeklyEvery.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblWeeklyEvery.Location = New System.Drawing.Point(16, 30)
		Me.LblWeeklyEvery.Name = "LblWeeklyEvery"
		Me.LblWeeklyEvery.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblWeeklyEvery.Size = New System.Drawing.Size(33, 16)
		Me.LblWeeklyEvery.TabIndex = 0
		Me.LblWeeklyEvery.Text = "&Every"
		'
		'fraMonthly
		'
		Me.fraMonthly.Controls.Add(Me.cmdMonths)
		Me.fraMonthly.Controls.Add(Me.OptDay)
		Me.fraMonthly.Controls.Add(Me.OptThe)
		Me.fraMonthly.Controls.Add(Me.cboWeek)
		Me.fraMonthly.Controls.Add(Me.cboday)
		Me.fraMonthly.Controls.Add(Me.LblMonthlyTheOfMonth)
		Me.fraMonthly.Controls.Add(Me.LblMontlyDayOfMonth)
		Me.fraMonthly.Controls.Add(Me.UDMonthDay)
		Me.fraMonthly.Location = New System.Drawing.Point(0, 214)
		Me.fraMonthly.Name = "fraMonthly"
		Me.fraMonthly.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraMonthly.Size = New System.Drawing.Size(367, 110)
		Me.fraMonthly.TabIndex = 4
		Me.fraMonthly.TabStop = False
		Me.fraMonthly.Text = "Schedule Task Monthly"
		Me.fraMonthly.Visible = False
		'
		'cmdMonths
		'
		Me.cmdMonths.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdMonths.Location = New System.Drawing.Point(267, 71)
		Me.cmdMonths.Name = "cmdMonths"
		Me.cmdMonths.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdMonths.Size = New System.Drawing.Size(93, 24)
		Me.cmdMonths.TabIndex = 7
		Me.cmdMonths.Text = "Select &Months"
		'
		'OptDay
		'
		Me.OptDay.Checked = True
		Me.OptDay.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptDay.Location = New System.Drawing.Point(12, 22)
		Me.OptDay.Name = "OptDay"
		Me.OptDay.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptDay.Size = New System.Drawing.Size(45, 19)
		Me.OptDay.TabIndex = 0
		Me.OptDay.TabStop = True
		Me.OptDay.Text = "Da&y"
		'
		'OptThe
		'
		Me.OptThe.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptThe.Location = New System.Drawing.Point(12, 48)
		Me.OptThe.Name = "OptThe"
		Me.OptThe.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptThe.Size = New System.Drawing.Size(45, 19)
		Me.OptThe.TabIndex = 3
		Me.OptThe.TabStop = True
		Me.OptThe.Text = "Th&e"
		'
		'cboWeek
		'
		Me.cboWeek.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboWeek.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboWeek.Items.AddRange(New Object() {"First", "Second", "Third", "Fourth", "last"})
		Me.cboWeek.Location = New System.Drawing.Point(62, 48)
		Me.cboWeek.Name = "cboWeek"
		Me.cboWeek.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboWeek.Size = New System.Drawing.Size(77, 21)
		Me.cboWeek.TabIndex = 4
		'
		'cboday
		'
		Me.cboday.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboday.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboday.Items.AddRange(New Object() {"Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday", "Sunday"})
		Me.cboday.Location = New System.Drawing.Point(146, 48)
		Me.cboday.Name = "cboday"
		Me.cboday.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboday.Size = New System.Drawing.Size(105, 21)
		Me.cboday.TabIndex = 5
		'
		'LblMonthlyTheOfMonth
		'
		Me.LblMonthlyTheOfMonth.AutoSize = True
		Me.LblMonthlyTheOfMonth.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblMonthlyTheOfMonth.Location = New System.Drawing.Point(254, 50)
		Me.LblMonthlyTheOfMonth.Name = "LblMonthlyTheOfMonth"
		Me.LblMonthlyTheOfMonth.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblMonthlyTheOfMonth.Size = New System.Drawing.Size(80, 16)
		Me.LblMonthlyTheOfMonth.TabIndex = 6
		Me.LblMonthlyTheOfMonth.Text = "of the month(s)"
		'
		'LblMontlyDayOfMonth
		'
		Me.LblMontlyDayOfMonth.AutoSize = True
		Me.LblMontlyDayOfMonth.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblMontlyDayOfMonth.Location = New System.Drawing.Point(110, 26)
		Me.LblMontlyDayOfMonth.Name = "LblMontlyDayOfMonth"
		Me.LblMontlyDayOfMonth.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblMontlyDayOfMonth.Size = New System.Drawing.Size(80, 16)
		Me.LblMontlyDayOfMonth.TabIndex = 2
		Me.LblMontlyDayOfMonth.Text = "of the month(s)"
		'
		'UDMonthDay
		'
		Me.UDMonthDay.Location = New System.Drawing.Point(64, 22)
		Me.UDMonthDay.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
		Me.UDMonthDay.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.UDMonthDay.Name = "UDMonthDay"
		Me.UDMonthDay.Size = New System.Drawing.Size(40, 20)
		Me.UDMonthDay.TabIndex = 1
		Me.UDMonthDay.Value = New Decimal(New Integer() {1, 0, 0, 0})
		'
		'GrpSep1
		'
		Me.GrpSep1.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
		Me.GrpSep1.Location = New System.Drawing.Point(0, 350)
		Me.GrpSep1.Name = "GrpSep1"
		Me.GrpSep1.Size = New System.Drawing.Size(372, 3)
		Me.GrpSep1.TabIndex = 6
		Me.GrpSep1.TabStop = False
		'
		'GroupBox2
		'
		Me.GroupBox2.Location = New System.Drawing.Point(-1, 28)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(372, 3)
		Me.GroupBox2.TabIndex = 57
		Me.GroupBox2.TabStop = False
		'
		'ChkEnabled
		'
		Me.ChkEnabled.Checked = True
		Me.ChkEnabled.CheckState = System.Windows.Forms.CheckState.Checked
		Me.ChkEnabled.Location = New System.Drawing.Point(4, 326)
		Me.ChkEnabled.Name = "ChkEnabled"
		Me.ChkEnabled.Size = New System.Drawing.Size(266, 22)
		Me.ChkEnabled.TabIndex = 5
		Me.ChkEnabled.Text = "Enabled (Scheduled task runs at specified time)"
		'
		'frmSchSetting
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.CmdCancelSchedule
		Me.ClientSize = New System.Drawing.Size(370, 387)
		Me.Controls.Add(Me.ChkEnabled)
		Me.Controls.Add(Me.GroupBox2)
		Me.Controls.Add(Me.GrpSep1)
		Me.Controls.Add(Me.LblSelected)
		Me.Controls.Add(Me.TxtTaskName)
		Me.Controls.Add(Me.LblTaskName)
		Me.Controls.Add(Me.FraRunAs)
		Me.Controls.Add(Me.FraAdvanced)
		Me.Controls.Add(Me.CmdSaveSchedule)
		Me.Controls.Add(Me.CmdCancelSchedule)
		Me.Controls.Add(Me.fraDaily)
		Me.Controls.Add(Me.fraWeekly)
		Me.Controls.Add(Me.fraMonthly)
		Me.Controls.Add(Me.fraIdle)
		Me.Controls.Add(Me.fraOnce)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(184, 250)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSchSetting"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Schedule Settings"
		Me.FraAdvanced.ResumeLayout(False)
		Me.FraRunAs.ResumeLayout(False)
		Me.fraIdle.ResumeLayout(False)
		CType(Me.UDMin, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraOnce.ResumeLayout(False)
		Me.fraDaily.ResumeLayout(False)
		CType(Me.UdDay, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraWeekly.ResumeLayout(False)
		CType(Me.UDWeek, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraMonthly.ResumeLayout(False)
		CType(Me.UDMonthDay, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkday, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
    Public WithEvents CmdCancelSchedule As System.Windows.Forms.Button
    Public WithEvents CmdSaveSchedule As System.Windows.Forms.Button
    Public WithEvents TxtTaskName As System.Windows.Forms.TextBox
    Public WithEvents FraAdvanced As System.Windows.Forms.GroupBox
    Public WithEvents TxtRunas As System.Windows.Forms.TextBox
    Public WithEvents FraRunAs As System.Windows.Forms.GroupBox
    Public WithEvents _chkday_2 As System.Windows.Forms.CheckBox
    Public WithEvents _chkday_3 As System.Windows.Forms.CheckBox
    Public WithEvents _chkday_4 As System.Windows.Forms.CheckBox
    Public WithEvents _chkday_5 As System.Windows.Forms.CheckBox
    Public WithEvents _chkday_6 As System.Windows.Forms.CheckBox
    Public WithEvents _chkday_0 As System.Windows.Forms.CheckBox
    Public WithEvents _chkday_1 As System.Windows.Forms.CheckBox
    Public WithEvents cmdMonths As System.Windows.Forms.Button
    Public WithEvents OptDay As System.Windows.Forms.RadioButton
    Public WithEvents OptThe As System.Windows.Forms.RadioButton
    Public WithEvents cboWeek As System.Windows.Forms.ComboBox
    Public WithEvents cboday As System.Windows.Forms.ComboBox
    Public WithEvents DtpOnce As System.Windows.Forms.DateTimePicker
    Public WithEvents UDWeek As System.Windows.Forms.NumericUpDown
    Public WithEvents UDMonthDay As System.Windows.Forms.NumericUpDown
    Public WithEvents UDMin As System.Windows.Forms.NumericUpDown
    Public WithEvents UdDay As System.Windows.Forms.NumericUpDown
    Public WithEvents LblTaskName As System.Windows.Forms.Label
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents LblSelected As System.Windows.Forms.TextBox
    Public WithEvents CboScheduleTask As System.Windows.Forms.ComboBox
    Public WithEvents CmdAdvanced As System.Windows.Forms.Button
    Public WithEvents LblStartTime As System.Windows.Forms.Label
    Public WithEvents LblScheduleTask As System.Windows.Forms.Label
    Public WithEvents DtpStartTime As System.Windows.Forms.DateTimePicker
    Public WithEvents CmdSetpassword As System.Windows.Forms.Button
    Public WithEvents LblRunAsSample As System.Windows.Forms.Label
    Public WithEvents LblDays As System.Windows.Forms.Label
    Public WithEvents chkday As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
    Public WithEvents ChkEnabled As System.Windows.Forms.CheckBox
    Public WithEvents fraIdle As System.Windows.Forms.GroupBox
    Public WithEvents fraOnce As System.Windows.Forms.GroupBox
    Public WithEvents fraDaily As System.Windows.Forms.GroupBox
    Public WithEvents fraWeekly As System.Windows.Forms.GroupBox
    Public WithEvents fraMonthly As System.Windows.Forms.GroupBox
    Public WithEvents LblWhenIdle As System.Windows.Forms.Label
    Public WithEvents LblWhenIdleMin As System.Windows.Forms.Label
    Public WithEvents LblOnce As System.Windows.Forms.Label
    Public WithEvents LblDailyEvery As System.Windows.Forms.Label
    Public WithEvents LblWeeklyWeeks As System.Windows.Forms.Label
    Public WithEvents LblWeeklyEvery As System.Windows.Forms.Label
    Public WithEvents LblMonthlyTheOfMonth As System.Windows.Forms.Label
    Public WithEvents LblMontlyDayOfMonth As System.Windows.Forms.Label
    Public WithEvents GrpSep1 As System.Windows.Forms.GroupBox
#End Region
End Class
