Partial Class frmCondImportSet
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCondImportSet))
        Me.cmdImportSettings = New System.Windows.Forms.Button
        Me.cmdOk = New System.Windows.Forms.Button
        Me.Rules = New System.Windows.Forms.TabPage
        Me.chkday = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
        Me._chkday_2 = New System.Windows.Forms.CheckBox
        Me._chkday_3 = New System.Windows.Forms.CheckBox
        Me._chkday_4 = New System.Windows.Forms.CheckBox
        Me._chkday_5 = New System.Windows.Forms.CheckBox
        Me._chkday_6 = New System.Windows.Forms.CheckBox
        Me._chkday_0 = New System.Windows.Forms.CheckBox
        Me._chkday_1 = New System.Windows.Forms.CheckBox
        Me.fraWeekly = New System.Windows.Forms.GroupBox
        Me.UDWeek = New System.Windows.Forms.NumericUpDown
        Me.LblWeeklyWeeksOn = New System.Windows.Forms.Label
        Me.LblWeeklyEvery = New System.Windows.Forms.Label
        Me.fraIdle = New System.Windows.Forms.GroupBox
        Me.UDMin = New System.Windows.Forms.NumericUpDown
        Me.LblIdle = New System.Windows.Forms.Label
        Me.LblIdleMin = New System.Windows.Forms.Label
        Me.fraOnce = New System.Windows.Forms.GroupBox
        Me.LblOnceRunOn = New System.Windows.Forms.Label
        Me.DtpOnce = New System.Windows.Forms.DateTimePicker
        Me.fraDaily = New System.Windows.Forms.GroupBox
        Me.UdDay = New System.Windows.Forms.NumericUpDown
        Me.LblDailyEvery = New System.Windows.Forms.Label
        Me.lblDays = New System.Windows.Forms.Label
        Me.fraMonthly = New System.Windows.Forms.GroupBox
        Me.cmdMonths = New System.Windows.Forms.Button
        Me.OptDay = New System.Windows.Forms.RadioButton
        Me.OptThe = New System.Windows.Forms.RadioButton
        Me.cboWeek = New System.Windows.Forms.ComboBox
        Me.cboday = New System.Windows.Forms.ComboBox
        Me.LblMonthlyTheOfMonth = New System.Windows.Forms.Label
        Me.LblMonthlyDayOfMonth = New System.Windows.Forms.Label
        Me.UDMonthDay = New System.Windows.Forms.NumericUpDown
        Me.tabTask = New System.Windows.Forms.TabPage
        Me.cmdImpSet = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lstSource = New System.Windows.Forms.ListBox
        Me.cmdSource = New System.Windows.Forms.Button
        Me.cmdRemove = New System.Windows.Forms.Button
        Me.pnlOptions = New System.Windows.Forms.Panel
        Me.OptVersion = New System.Windows.Forms.RadioButton
        Me.OptTopFiles = New System.Windows.Forms.RadioButton
        Me.OptAll = New System.Windows.Forms.RadioButton
        Me.ChkRootFolder = New System.Windows.Forms.CheckBox
        Me.chkImport = New System.Windows.Forms.CheckBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.txtTaskName = New System.Windows.Forms.TextBox
        Me.cmdDest = New System.Windows.Forms.Button
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.txtDest = New System.Windows.Forms.TextBox
        Me.tabSchedule = New System.Windows.Forms.TabPage
        Me.ChkEnabled = New System.Windows.Forms.CheckBox
        Me.lblSelected = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.cmdPassword = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtRunAs = New System.Windows.Forms.TextBox
        Me.FraAdvanced = New System.Windows.Forms.GroupBox
        Me.dtpStartTime = New System.Windows.Forms.DateTimePicker
        Me.cboScheduleTask = New System.Windows.Forms.ComboBox
        Me.cmdAdvanced = New System.Windows.Forms.Button
        Me.lblStartTime = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.tabRule = New System.Windows.Forms.TabPage
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.OptMetadataFilter = New System.Windows.Forms.RadioButton
        Me.Label24 = New System.Windows.Forms.Label
        Me.cmdMetaFilter = New System.Windows.Forms.Button
        Me.Label22 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.OptNoMetadataFilter = New System.Windows.Forms.RadioButton
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.cmdFilter = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.OptNoFileTypeFilter = New System.Windows.Forms.RadioButton
        Me.Label23 = New System.Windows.Forms.Label
        Me.OptFileTypeFilter = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.chkCreationDate = New System.Windows.Forms.CheckBox
        Me.PnlMod = New System.Windows.Forms.Panel
        Me.dtModTo = New System.Windows.Forms.DateTimePicker
        Me.dtModFrom = New System.Windows.Forms.DateTimePicker
        Me.chkModDateRange = New System.Windows.Forms.CheckBox
        Me.chkModMonth = New System.Windows.Forms.CheckBox
        Me.chkModWeek = New System.Windows.Forms.CheckBox
        Me.chkLstImp = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.optAND = New System.Windows.Forms.RadioButton
        Me.chkLMD = New System.Windows.Forms.CheckBox
        Me.optOR = New System.Windows.Forms.RadioButton
        Me.pnlCreatedDate = New System.Windows.Forms.Panel
        Me.dtpSince = New System.Windows.Forms.DateTimePicker
        Me.chkCreaDateRange = New System.Windows.Forms.CheckBox
        Me.chkCreaLstImp = New System.Windows.Forms.CheckBox
        Me.chkCreaSince = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.dtpCreaTo = New System.Windows.Forms.DateTimePicker
        Me.dtpCreaFrom = New System.Windows.Forms.DateTimePicker
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.LblRuleTitle = New System.Windows.Forms.Label
        Me.tabSummary = New System.Windows.Forms.TabPage
        Me.vsSummary = New AxVSFlex7.AxVSFlexGrid
        Me.cmdApply = New System.Windows.Forms.Button
        Me.tabSchSet = New System.Windows.Forms.TabControl
        Me.tabAction = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.LblActionTitle = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.grpOtherUser = New System.Windows.Forms.GroupBox
        Me.optOtherCancelCO = New System.Windows.Forms.RadioButton
        Me.optOtherAsIs = New System.Windows.Forms.RadioButton
        Me.grpNewVer = New System.Windows.Forms.GroupBox
        Me.optSameUserCancelCO = New System.Windows.Forms.RadioButton
        Me.optAsNewVer = New System.Windows.Forms.RadioButton
        Me.optLeaveAsIt = New System.Windows.Forms.RadioButton
        Me.lblRest = New System.Windows.Forms.Label
        Me.optNoOverwrite = New System.Windows.Forms.RadioButton
        Me.optNewVersion = New System.Windows.Forms.RadioButton
        Me.optOverWrite = New System.Windows.Forms.RadioButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.optYes = New System.Windows.Forms.RadioButton
        Me.optNo = New System.Windows.Forms.RadioButton
        Me.cmdCancelGen = New System.Windows.Forms.Button
        Me.txtSourceDirect = New System.Windows.Forms.TextBox
        Me.cmdAddDirect = New System.Windows.Forms.Button
        CType(Me.chkday, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraWeekly.SuspendLayout()
        CType(Me.UDWeek, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraIdle.SuspendLayout()
        CType(Me.UDMin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraOnce.SuspendLayout()
        Me.fraDaily.SuspendLayout()
        CType(Me.UdDay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraMonthly.SuspendLayout()
        CType(Me.UDMonthDay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabTask.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlOptions.SuspendLayout()
        Me.tabSchedule.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.FraAdvanced.SuspendLayout()
        Me.tabRule.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.PnlMod.SuspendLayout()
        Me.pnlCreatedDate.SuspendLayout()
        Me.tabSummary.SuspendLayout()
        CType(Me.vsSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSchSet.SuspendLayout()
        Me.tabAction.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.grpOtherUser.SuspendLayout()
        Me.grpNewVer.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdImportSettings
        '
        Me.cmdImportSettings.Location = New System.Drawing.Point(18, 216)
        Me.cmdImportSettings.Name = "cmdImportSettings"
        Me.cmdImportSettings.Size = New System.Drawing.Size(136, 24)
        Me.cmdImportSettings.TabIndex = 6
        Me.cmdImportSettings.Text = "Set Import settings"
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(360, 216)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(64, 24)
        Me.cmdOk.TabIndex = 8
        Me.cmdOk.Text = "&OK"
        '
        'Rules
        '
        Me.Rules.Location = New System.Drawing.Point(4, 22)
        Me.Rules.Name = "Rules"
        Me.Rules.Size = New System.Drawing.Size(435, 254)
        Me.Rules.TabIndex = 3
        Me.Rules.Text = "Rules"
        '
        '_chkday_2
        '
        Me._chkday_2.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkday.SetIndex(Me._chkday_2, CType(2, Short))
        Me._chkday_2.Location = New System.Drawing.Point(224, 51)
        Me._chkday_2.Name = "_chkday_2"
        Me._chkday_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkday_2.Size = New System.Drawing.Size(51, 17)
        Me._chkday_2.TabIndex = 4
        Me._chkday_2.TabStop = False
        Me._chkday_2.Text = "Tue"
        '
        '_chkday_3
        '
        Me._chkday_3.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkday.SetIndex(Me._chkday_3, CType(3, Short))
        Me._chkday_3.Location = New System.Drawing.Point(224, 77)
        Me._chkday_3.Name = "_chkday_3"
        Me._chkday_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkday_3.Size = New System.Drawing.Size(51, 17)
        Me._chkday_3.TabIndex = 5
        Me._chkday_3.TabStop = False
        Me._chkday_3.Text = "Wed"
        '
        '_chkday_4
        '
        Me._chkday_4.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkday.SetIndex(Me._chkday_4, CType(4, Short))
        Me._chkday_4.Location = New System.Drawing.Point(288, 25)
        Me._chkday_4.Name = "_chkday_4"
        Me._chkday_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkday_4.Size = New System.Drawing.Size(51, 17)
        Me._chkday_4.TabIndex = 6
        Me._chkday_4.TabStop = False
        Me._chkday_4.Text = "Thu"
        '
        '_chkday_5
        '
        Me._chkday_5.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkday.SetIndex(Me._chkday_5, CType(5, Short))
        Me._chkday_5.Location = New System.Drawing.Point(288, 51)
        Me._chkday_5.Name = "_chkday_5"
        Me._chkday_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkday_5.Size = New System.Drawing.Size(51, 17)
        Me._chkday_5.TabIndex = 7
        Me._chkday_5.TabStop = False
        Me._chkday_5.Text = "Fri"
        '
        '_chkday_6
        '
        Me._chkday_6.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkday.SetIndex(Me._chkday_6, CType(6, Short))
        Me._chkday_6.Location = New System.Drawing.Point(288, 77)
        Me._chkday_6.Name = "_chkday_6"
        Me._chkday_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkday_6.Size = New System.Drawing.Size(49, 17)
        Me._chkday_6.TabIndex = 8
        Me._chkday_6.TabStop = False
        Me._chkday_6.Text = "Sat"
        '
        '_chkday_0
        '
        Me._chkday_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkday.SetIndex(Me._chkday_0, CType(0, Short))
        Me._chkday_0.Location = New System.Drawing.Point(352, 25)
        Me._chkday_0.Name = "_chkday_0"
        Me._chkday_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkday_0.Size = New System.Drawing.Size(49, 17)
        Me._chkday_0.TabIndex = 9
        Me._chkday_0.TabStop = False
        Me._chkday_0.Text = "Sun"
        '
        '_chkday_1
        '
        Me._chkday_1.Checked = True
        Me._chkday_1.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkday_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkday.SetIndex(Me._chkday_1, CType(1, Short))
        Me._chkday_1.Location = New System.Drawing.Point(224, 25)
        Me._chkday_1.Name = "_chkday_1"
        Me._chkday_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkday_1.Size = New System.Drawing.Size(51, 17)
        Me._chkday_1.TabIndex = 3
        Me._chkday_1.Text = "Mon"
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
        Me.fraWeekly.Controls.Add(Me.LblWeeklyWeeksOn)
        Me.fraWeekly.Controls.Add(Me.LblWeeklyEvery)
        Me.fraWeekly.Location = New System.Drawing.Point(14, 190)
        Me.fraWeekly.Name = "fraWeekly"
        Me.fraWeekly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraWeekly.Size = New System.Drawing.Size(450, 110)
        Me.fraWeekly.TabIndex = 3
        Me.fraWeekly.TabStop = False
        Me.fraWeekly.Text = "Schedule Task Weekly"
        Me.fraWeekly.Visible = False
        '
        'UDWeek
        '
        Me.UDWeek.Location = New System.Drawing.Point(73, 23)
        Me.UDWeek.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.UDWeek.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UDWeek.Name = "UDWeek"
        Me.UDWeek.Size = New System.Drawing.Size(64, 20)
        Me.UDWeek.TabIndex = 1
        Me.UDWeek.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LblWeeklyWeeksOn
        '
        Me.LblWeeklyWeeksOn.AutoSize = True
        Me.LblWeeklyWeeksOn.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblWeeklyWeeksOn.Location = New System.Drawing.Point(140, 25)
        Me.LblWeeklyWeeksOn.Name = "LblWeeklyWeeksOn"
        Me.LblWeeklyWeeksOn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblWeeklyWeeksOn.Size = New System.Drawing.Size(66, 16)
        Me.LblWeeklyWeeksOn.TabIndex = 2
        Me.LblWeeklyWeeksOn.Text = "week(s) on: "
        '
        'LblWeeklyEvery
        '
        Me.LblWeeklyEvery.AutoSize = True
        Me.LblWeeklyEvery.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblWeeklyEvery.Location = New System.Drawing.Point(36, 25)
        Me.LblWeeklyEvery.Name = "LblWeeklyEvery"
        Me.LblWeeklyEvery.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblWeeklyEvery.Size = New System.Drawing.Size(33, 16)
        Me.LblWeeklyEvery.TabIndex = 0
        Me.LblWeeklyEvery.Text = "&Every"
        '
        'fraIdle
        '
        Me.fraIdle.Controls.Add(Me.UDMin)
        Me.fraIdle.Controls.Add(Me.LblIdle)
        Me.fraIdle.Controls.Add(Me.LblIdleMin)
        Me.fraIdle.Location = New System.Drawing.Point(14, 190)
        Me.fraIdle.Name = "fraIdle"
        Me.fraIdle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraIdle.Size = New System.Drawing.Size(450, 110)
        Me.fraIdle.TabIndex = 3
        Me.fraIdle.TabStop = False
        Me.fraIdle.Text = "Schedule Task When Idle"
        Me.fraIdle.Visible = False
        '
        'UDMin
        '
        Me.UDMin.Location = New System.Drawing.Point(198, 24)
        Me.UDMin.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.UDMin.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UDMin.Name = "UDMin"
        Me.UDMin.Size = New System.Drawing.Size(64, 20)
        Me.UDMin.TabIndex = 1
        Me.UDMin.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LblIdle
        '
        Me.LblIdle.AutoSize = True
        Me.LblIdle.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblIdle.Location = New System.Drawing.Point(14, 26)
        Me.LblIdle.Name = "LblIdle"
        Me.LblIdle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblIdle.Size = New System.Drawing.Size(192, 16)
        Me.LblIdle.TabIndex = 0
        Me.LblIdle.Text = "When the computer has been idle for:"
        '
        'LblIdleMin
        '
        Me.LblIdleMin.AutoSize = True
        Me.LblIdleMin.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblIdleMin.Location = New System.Drawing.Point(264, 26)
        Me.LblIdleMin.Name = "LblIdleMin"
        Me.LblIdleMin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblIdleMin.Size = New System.Drawing.Size(51, 16)
        Me.LblIdleMin.TabIndex = 2
        Me.LblIdleMin.Text = "minute(s)"
        '
        'fraOnce
        '
        Me.fraOnce.Controls.Add(Me.LblOnceRunOn)
        Me.fraOnce.Controls.Add(Me.DtpOnce)
        Me.fraOnce.Location = New System.Drawing.Point(14, 190)
        Me.fraOnce.Name = "fraOnce"
        Me.fraOnce.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraOnce.Size = New System.Drawing.Size(450, 110)
        Me.fraOnce.TabIndex = 3
        Me.fraOnce.TabStop = False
        Me.fraOnce.Text = "Schedule Task Once"
        Me.fraOnce.Visible = False
        '
        'LblOnceRunOn
        '
        Me.LblOnceRunOn.AutoSize = True
        Me.LblOnceRunOn.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblOnceRunOn.Location = New System.Drawing.Point(14, 24)
        Me.LblOnceRunOn.Name = "LblOnceRunOn"
        Me.LblOnceRunOn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblOnceRunOn.Size = New System.Drawing.Size(44, 16)
        Me.LblOnceRunOn.TabIndex = 0
        Me.LblOnceRunOn.Text = "&Run on:"
        '
        'DtpOnce
        '
        Me.DtpOnce.Location = New System.Drawing.Point(64, 22)
        Me.DtpOnce.Name = "DtpOnce"
        Me.DtpOnce.Size = New System.Drawing.Size(196, 20)
        Me.DtpOnce.TabIndex = 1
        '
        'fraDaily
        '
        Me.fraDaily.Controls.Add(Me.UdDay)
        Me.fraDaily.Controls.Add(Me.LblDailyEvery)
        Me.fraDaily.Controls.Add(Me.lblDays)
        Me.fraDaily.Location = New System.Drawing.Point(14, 190)
        Me.fraDaily.Name = "fraDaily"
        Me.fraDaily.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraDaily.Size = New System.Drawing.Size(450, 110)
        Me.fraDaily.TabIndex = 3
        Me.fraDaily.TabStop = False
        Me.fraDaily.Text = "Schedule Task Daily"
        '
        'UdDay
        '
        Me.UdDay.Location = New System.Drawing.Point(52, 26)
        Me.UdDay.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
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
        Me.LblDailyEvery.Location = New System.Drawing.Point(12, 28)
        Me.LblDailyEvery.Name = "LblDailyEvery"
        Me.LblDailyEvery.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblDailyEvery.Size = New System.Drawing.Size(33, 16)
        Me.LblDailyEvery.TabIndex = 0
        Me.LblDailyEvery.Text = "&Every"
        '
        'lblDays
        '
        Me.lblDays.AutoSize = True
        Me.lblDays.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDays.Location = New System.Drawing.Point(116, 28)
        Me.lblDays.Name = "lblDays"
        Me.lblDays.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDays.Size = New System.Drawing.Size(36, 16)
        Me.lblDays.TabIndex = 2
        Me.lblDays.Text = "day(s)"
        '
        'fraMonthly
        '
        Me.fraMonthly.Controls.Add(Me.cmdMonths)
        Me.fraMonthly.Controls.Add(Me.OptDay)
        Me.fraMonthly.Controls.Add(Me.OptThe)
        Me.fraMonthly.Controls.Add(Me.cboWeek)
        Me.fraMonthly.Controls.Add(Me.cboday)
        Me.fraMonthly.Controls.Add(Me.LblMonthlyTheOfMonth)
        Me.fraMonthly.Controls.Add(Me.LblMonthlyDayOfMonth)
        Me.fraMonthly.Controls.Add(Me.UDMonthDay)
        Me.fraMonthly.Location = New System.Drawing.Point(14, 190)
        Me.fraMonthly.Name = "fraMonthly"
        Me.fraMonthly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraMonthly.Size = New System.Drawing.Size(450, 110)
        Me.fraMonthly.TabIndex = 3
        Me.fraMonthly.TabStop = False
        Me.fraMonthly.Text = "Schedule Task Monthly"
        Me.fraMonthly.Visible = False
        '
        'cmdMonths
        '
        Me.cmdMonths.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMonths.Location = New System.Drawing.Point(304, 71)
        Me.cmdMonths.Name = "cmdMonths"
        Me.cmdMonths.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMonths.Size = New System.Drawing.Size(89, 23)
        Me.cmdMonths.TabIndex = 7
        Me.cmdMonths.Text = "Select &Months"
        '
        'OptDay
        '
        Me.OptDay.Checked = True
        Me.OptDay.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptDay.Location = New System.Drawing.Point(47, 22)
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
        Me.OptThe.Location = New System.Drawing.Point(47, 48)
        Me.OptThe.Name = "OptThe"
        Me.OptThe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptThe.Size = New System.Drawing.Size(45, 19)
        Me.OptThe.TabIndex = 3
        Me.OptThe.Text = "Th&e"
        '
        'cboWeek
        '
        Me.cboWeek.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboWeek.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWeek.ItemHeight = 13
        Me.cboWeek.Items.AddRange(New Object() {"First", "Second", "Third", "Fourth", "last"})
        Me.cboWeek.Location = New System.Drawing.Point(97, 48)
        Me.cboWeek.Name = "cboWeek"
        Me.cboWeek.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboWeek.Size = New System.Drawing.Size(77, 21)
        Me.cboWeek.TabIndex = 4
        '
        'cboday
        '
        Me.cboday.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboday.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboday.ItemHeight = 13
        Me.cboday.Items.AddRange(New Object() {"Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday", "Sunday"})
        Me.cboday.Location = New System.Drawing.Point(181, 48)
        Me.cboday.Name = "cboday"
        Me.cboday.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboday.Size = New System.Drawing.Size(105, 21)
        Me.cboday.TabIndex = 5
        '
        'LblMonthlyTheOfMonth
        '
        Me.LblMonthlyTheOfMonth.AutoSize = True
        Me.LblMonthlyTheOfMonth.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblMonthlyTheOfMonth.Location = New System.Drawing.Point(289, 50)
        Me.LblMonthlyTheOfMonth.Name = "LblMonthlyTheOfMonth"
        Me.LblMonthlyTheOfMonth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblMonthlyTheOfMonth.Size = New System.Drawing.Size(80, 16)
        Me.LblMonthlyTheOfMonth.TabIndex = 6
        Me.LblMonthlyTheOfMonth.Text = "of the month(s)"
        '
        'LblMonthlyDayOfMonth
        '
        Me.LblMonthlyDayOfMonth.AutoSize = True
        Me.LblMonthlyDayOfMonth.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblMonthlyDayOfMonth.Location = New System.Drawing.Point(145, 26)
        Me.LblMonthlyDayOfMonth.Name = "LblMonthlyDayOfMonth"
        Me.LblMonthlyDayOfMonth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblMonthlyDayOfMonth.Size = New System.Drawing.Size(80, 16)
        Me.LblMonthlyDayOfMonth.TabIndex = 2
        Me.LblMonthlyDayOfMonth.Text = "of the month(s)"
        '
        'UDMonthDay
        '
        Me.UDMonthDay.Location = New System.Drawing.Point(99, 21)
        Me.UDMonthDay.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
        Me.UDMonthDay.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UDMonthDay.Name = "UDMonthDay"
        Me.UDMonthDay.Size = New System.Drawing.Size(40, 20)
        Me.UDMonthDay.TabIndex = 1
        Me.UDMonthDay.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'tabTask
        '
        Me.tabTask.Controls.Add(Me.cmdImpSet)
        Me.tabTask.Controls.Add(Me.Panel2)
        Me.tabTask.Controls.Add(Me.chkImport)
        Me.tabTask.Controls.Add(Me.Label30)
        Me.tabTask.Controls.Add(Me.txtTaskName)
        Me.tabTask.Controls.Add(Me.cmdDest)
        Me.tabTask.Controls.Add(Me.Label29)
        Me.tabTask.Controls.Add(Me.Label28)
        Me.tabTask.Controls.Add(Me.txtDest)
        Me.tabTask.Location = New System.Drawing.Point(4, 22)
        Me.tabTask.Name = "tabTask"
        Me.tabTask.Size = New System.Drawing.Size(480, 331)
        Me.tabTask.TabIndex = 0
        Me.tabTask.Text = "Task"
        '
        'cmdImpSet
        '
        Me.cmdImpSet.Enabled = False
        Me.cmdImpSet.Location = New System.Drawing.Point(164, 302)
        Me.cmdImpSet.Name = "cmdImpSet"
        Me.cmdImpSet.Size = New System.Drawing.Size(110, 24)
        Me.cmdImpSet.TabIndex = 8
        Me.cmdImpSet.Text = "Import &Settings"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cmdAddDirect)
        Me.Panel2.Controls.Add(Me.txtSourceDirect)
        Me.Panel2.Controls.Add(Me.lstSource)
        Me.Panel2.Controls.Add(Me.cmdSource)
        Me.Panel2.Controls.Add(Me.cmdRemove)
        Me.Panel2.Controls.Add(Me.pnlOptions)
        Me.Panel2.Location = New System.Drawing.Point(88, 36)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(392, 232)
        Me.Panel2.TabIndex = 3
        '
        'lstSource
        '
        Me.lstSource.IntegralHeight = False
        Me.lstSource.Location = New System.Drawing.Point(0, 28)
        Me.lstSource.Name = "lstSource"
        Me.lstSource.Size = New System.Drawing.Size(292, 106)
        Me.lstSource.TabIndex = 3
        Me.lstSource.TabStop = False
        '
        'cmdSource
        '
        Me.cmdSource.Location = New System.Drawing.Point(296, 30)
        Me.cmdSource.Name = "cmdSource"
        Me.cmdSource.Size = New System.Drawing.Size(64, 24)
        Me.cmdSource.TabIndex = 2
        Me.cmdSource.Text = "Bro&wse..."
        Me.cmdSource.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdRemove
        '
        Me.cmdRemove.Enabled = False
        Me.cmdRemove.Location = New System.Drawing.Point(296, 54)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(64, 24)
        Me.cmdRemove.TabIndex = 4
        Me.cmdRemove.Text = "&Remove"
        Me.cmdRemove.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlOptions
        '
        Me.pnlOptions.Controls.Add(Me.OptVersion)
        Me.pnlOptions.Controls.Add(Me.OptTopFiles)
        Me.pnlOptions.Controls.Add(Me.OptAll)
        Me.pnlOptions.Controls.Add(Me.ChkRootFolder)
        Me.pnlOptions.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlOptions.Location = New System.Drawing.Point(0, 136)
        Me.pnlOptions.Name = "pnlOptions"
        Me.pnlOptions.Size = New System.Drawing.Size(392, 96)
        Me.pnlOptions.TabIndex = 3
        '
        'OptVersion
        '
        Me.OptVersion.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.OptVersion.Location = New System.Drawing.Point(4, 46)
        Me.OptVersion.Name = "OptVersion"
        Me.OptVersion.Size = New System.Drawing.Size(316, 28)
        Me.OptVersion.TabIndex = 2
        Me.OptVersion.Text = "Import files and ignore source folder structure " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Specify option" & _
            " for duplicate file names in Actions tab)"
        '
        'OptTopFiles
        '
        Me.OptTopFiles.Location = New System.Drawing.Point(4, 76)
        Me.OptTopFiles.Name = "OptTopFiles"
        Me.OptTopFiles.Size = New System.Drawing.Size(227, 16)
        Me.OptTopFiles.TabIndex = 3
        Me.OptTopFiles.Text = "Import files in the top level folder only"
        '
        'OptAll
        '
        Me.OptAll.Checked = True
        Me.OptAll.Location = New System.Drawing.Point(4, 28)
        Me.OptAll.Name = "OptAll"
        Me.OptAll.Size = New System.Drawing.Size(246, 16)
        Me.OptAll.TabIndex = 1
        Me.OptAll.TabStop = True
        Me.OptAll.Text = "Import files and retain source folder structure"
        '
        'ChkRootFolder
        '
        Me.ChkRootFolder.Checked = True
        Me.ChkRootFolder.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkRootFolder.Location = New System.Drawing.Point(4, 4)
        Me.ChkRootFolder.Name = "ChkRootFolder"
        Me.ChkRootFolder.Size = New System.Drawing.Size(226, 20)
        Me.ChkRootFolder.TabIndex = 0
        Me.ChkRootFolder.Text = "Create top level folders"
        '
        'chkImport
        '
        Me.chkImport.Location = New System.Drawing.Point(26, 306)
        Me.chkImport.Name = "chkImport"
        Me.chkImport.Size = New System.Drawing.Size(136, 16)
        Me.chkImport.TabIndex = 7
        Me.chkImport.Text = "Apply &Import Settings"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(24, 12)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(62, 16)
        Me.Label30.TabIndex = 0
        Me.Label30.Text = "Task Name"
        '
        'txtTaskName
        '
        Me.txtTaskName.Location = New System.Drawing.Point(88, 12)
        Me.txtTaskName.Name = "txtTaskName"
        Me.txtTaskName.Size = New System.Drawing.Size(292, 20)
        Me.txtTaskName.TabIndex = 1
        Me.txtTaskName.Text = ""
        '
        'cmdDest
        '
        Me.cmdDest.Location = New System.Drawing.Point(386, 272)
        Me.cmdDest.Name = "cmdDest"
        Me.cmdDest.Size = New System.Drawing.Size(68, 24)
        Me.cmdDest.TabIndex = 6
        Me.cmdDest.Text = "&Browse..."
        Me.cmdDest.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(24, 274)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(61, 16)
        Me.Label29.TabIndex = 4
        Me.Label29.Text = "Destination"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(24, 42)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(40, 16)
        Me.Label28.TabIndex = 2
        Me.Label28.Text = "Source"
        '
        'txtDest
        '
        Me.txtDest.BackColor = System.Drawing.SystemColors.Window
        Me.txtDest.Location = New System.Drawing.Point(88, 274)
        Me.txtDest.Name = "txtDest"
        Me.txtDest.ReadOnly = True
        Me.txtDest.Size = New System.Drawing.Size(292, 20)
        Me.txtDest.TabIndex = 5
        Me.txtDest.TabStop = False
        Me.txtDest.Text = ""
        '
        'tabSchedule
        '
        Me.tabSchedule.Controls.Add(Me.ChkEnabled)
        Me.tabSchedule.Controls.Add(Me.lblSelected)
        Me.tabSchedule.Controls.Add(Me.GroupBox2)
        Me.tabSchedule.Controls.Add(Me.FraAdvanced)
        Me.tabSchedule.Controls.Add(Me.fraDaily)
        Me.tabSchedule.Controls.Add(Me.fraWeekly)
        Me.tabSchedule.Controls.Add(Me.fraMonthly)
        Me.tabSchedule.Controls.Add(Me.fraOnce)
        Me.tabSchedule.Controls.Add(Me.fraIdle)
        Me.tabSchedule.Location = New System.Drawing.Point(4, 22)
        Me.tabSchedule.Name = "tabSchedule"
        Me.tabSchedule.Size = New System.Drawing.Size(480, 331)
        Me.tabSchedule.TabIndex = 1
        Me.tabSchedule.Text = "Schedule"
        '
        'ChkEnabled
        '
        Me.ChkEnabled.Checked = True
        Me.ChkEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkEnabled.Location = New System.Drawing.Point(14, 305)
        Me.ChkEnabled.Name = "ChkEnabled"
        Me.ChkEnabled.Size = New System.Drawing.Size(266, 22)
        Me.ChkEnabled.TabIndex = 4
        Me.ChkEnabled.Text = "Enabled (Scheduled task runs at specified time)"
        '
        'lblSelected
        '
        Me.lblSelected.AcceptsReturn = True
        Me.lblSelected.AutoSize = False
        Me.lblSelected.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSelected.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.lblSelected.Location = New System.Drawing.Point(14, 12)
        Me.lblSelected.MaxLength = 0
        Me.lblSelected.Multiline = True
        Me.lblSelected.Name = "lblSelected"
        Me.lblSelected.ReadOnly = True
        Me.lblSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSelected.Size = New System.Drawing.Size(452, 39)
        Me.lblSelected.TabIndex = 0
        Me.lblSelected.TabStop = False
        Me.lblSelected.Text = ""
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.cmdPassword)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.txtRunAs)
        Me.GroupBox2.Location = New System.Drawing.Point(14, 48)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(450, 64)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.Location = New System.Drawing.Point(47, 45)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(150, 16)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "( Domain Name\User Name )"
        '
        'cmdPassword
        '
        Me.cmdPassword.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPassword.Location = New System.Drawing.Point(352, 32)
        Me.cmdPassword.Name = "cmdPassword"
        Me.cmdPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPassword.Size = New System.Drawing.Size(89, 24)
        Me.cmdPassword.TabIndex = 3
        Me.cmdPassword.Text = "Set &Password"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Run as"
        '
        'txtRunAs
        '
        Me.txtRunAs.Location = New System.Drawing.Point(49, 21)
        Me.txtRunAs.Name = "txtRunAs"
        Me.txtRunAs.Size = New System.Drawing.Size(167, 20)
        Me.txtRunAs.TabIndex = 1
        Me.txtRunAs.Text = ""
        '
        'FraAdvanced
        '
        Me.FraAdvanced.Controls.Add(Me.dtpStartTime)
        Me.FraAdvanced.Controls.Add(Me.cboScheduleTask)
        Me.FraAdvanced.Controls.Add(Me.cmdAdvanced)
        Me.FraAdvanced.Controls.Add(Me.lblStartTime)
        Me.FraAdvanced.Controls.Add(Me.Label9)
        Me.FraAdvanced.Location = New System.Drawing.Point(14, 108)
        Me.FraAdvanced.Name = "FraAdvanced"
        Me.FraAdvanced.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraAdvanced.Size = New System.Drawing.Size(450, 80)
        Me.FraAdvanced.TabIndex = 2
        Me.FraAdvanced.TabStop = False
        '
        'dtpStartTime
        '
        Me.dtpStartTime.CustomFormat = "hh:mm tt"
        Me.dtpStartTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpStartTime.Location = New System.Drawing.Point(96, 50)
        Me.dtpStartTime.Name = "dtpStartTime"
        Me.dtpStartTime.ShowUpDown = True
        Me.dtpStartTime.Size = New System.Drawing.Size(96, 20)
        Me.dtpStartTime.TabIndex = 3
        '
        'cboScheduleTask
        '
        Me.cboScheduleTask.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboScheduleTask.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScheduleTask.ItemHeight = 13
        Me.cboScheduleTask.Items.AddRange(New Object() {"Daily", "Weekly", "Monthly", "Once", "At System startup", "At Logon", "When idle"})
        Me.cboScheduleTask.Location = New System.Drawing.Point(96, 16)
        Me.cboScheduleTask.Name = "cboScheduleTask"
        Me.cboScheduleTask.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboScheduleTask.Size = New System.Drawing.Size(120, 21)
        Me.cboScheduleTask.TabIndex = 1
        '
        'cmdAdvanced
        '
        Me.cmdAdvanced.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAdvanced.Location = New System.Drawing.Point(352, 48)
        Me.cmdAdvanced.Name = "cmdAdvanced"
        Me.cmdAdvanced.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAdvanced.Size = New System.Drawing.Size(89, 24)
        Me.cmdAdvanced.TabIndex = 4
        Me.cmdAdvanced.Text = "Ad&vanced"
        '
        'lblStartTime
        '
        Me.lblStartTime.AutoSize = True
        Me.lblStartTime.Location = New System.Drawing.Point(8, 52)
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStartTime.Size = New System.Drawing.Size(56, 16)
        Me.lblStartTime.TabIndex = 2
        Me.lblStartTime.Text = "S&tart time:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Location = New System.Drawing.Point(8, 19)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(79, 16)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "&Schedule Task"
        '
        'tabRule
        '
        Me.tabRule.Controls.Add(Me.Panel5)
        Me.tabRule.Controls.Add(Me.Panel4)
        Me.tabRule.Controls.Add(Me.Panel6)
        Me.tabRule.Controls.Add(Me.GroupBox5)
        Me.tabRule.Controls.Add(Me.LblRuleTitle)
        Me.tabRule.DockPadding.All = 1
        Me.tabRule.Location = New System.Drawing.Point(4, 22)
        Me.tabRule.Name = "tabRule"
        Me.tabRule.Size = New System.Drawing.Size(480, 331)
        Me.tabRule.TabIndex = 2
        Me.tabRule.Text = "Rules"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.OptMetadataFilter)
        Me.Panel5.Controls.Add(Me.Label24)
        Me.Panel5.Controls.Add(Me.cmdMetaFilter)
        Me.Panel5.Controls.Add(Me.Label22)
        Me.Panel5.Controls.Add(Me.GroupBox4)
        Me.Panel5.Controls.Add(Me.OptNoMetadataFilter)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(1, 240)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(478, 88)
        Me.Panel5.TabIndex = 4
        '
        'OptMetadataFilter
        '
        Me.OptMetadataFilter.Location = New System.Drawing.Point(128, 50)
        Me.OptMetadataFilter.Name = "OptMetadataFilter"
        Me.OptMetadataFilter.Size = New System.Drawing.Size(138, 20)
        Me.OptMetadataFilter.TabIndex = 4
        Me.OptMetadataFilter.Text = "Assign Metadata filter"
        '
        'Label24
        '
        Me.Label24.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(4, 4)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(90, 16)
        Me.Label24.TabIndex = 0
        Me.Label24.Text = "Metadata Filter"
        '
        'cmdMetaFilter
        '
        Me.cmdMetaFilter.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMetaFilter.Enabled = False
        Me.cmdMetaFilter.Location = New System.Drawing.Point(376, 48)
        Me.cmdMetaFilter.Name = "cmdMetaFilter"
        Me.cmdMetaFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMetaFilter.Size = New System.Drawing.Size(89, 24)
        Me.cmdMetaFilter.TabIndex = 5
        Me.cmdMetaFilter.Text = "&Filter..."
        '
        'Label22
        '
        Me.Label22.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label22.Location = New System.Drawing.Point(6, 22)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(448, 26)
        Me.Label22.TabIndex = 2
        Me.Label22.Text = "Use this filter if you want to import files based on certain metadata values (doc" & _
            "ument properties) specified in the external metadata file." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'GroupBox4
        '
        Me.GroupBox4.Location = New System.Drawing.Point(6, 10)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(464, 3)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        '
        'OptNoMetadataFilter
        '
        Me.OptNoMetadataFilter.Checked = True
        Me.OptNoMetadataFilter.Location = New System.Drawing.Point(8, 50)
        Me.OptNoMetadataFilter.Name = "OptNoMetadataFilter"
        Me.OptNoMetadataFilter.Size = New System.Drawing.Size(112, 20)
        Me.OptNoMetadataFilter.TabIndex = 3
        Me.OptNoMetadataFilter.TabStop = True
        Me.OptNoMetadataFilter.Text = "No Metadata filter"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.cmdFilter)
        Me.Panel4.Controls.Add(Me.Label10)
        Me.Panel4.Controls.Add(Me.OptNoFileTypeFilter)
        Me.Panel4.Controls.Add(Me.Label23)
        Me.Panel4.Controls.Add(Me.OptFileTypeFilter)
        Me.Panel4.Controls.Add(Me.GroupBox1)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(1, 166)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(478, 74)
        Me.Panel4.TabIndex = 3
        '
        'cmdFilter
        '
        Me.cmdFilter.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFilter.Enabled = False
        Me.cmdFilter.Location = New System.Drawing.Point(376, 42)
        Me.cmdFilter.Name = "cmdFilter"
        Me.cmdFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFilter.Size = New System.Drawing.Size(89, 24)
        Me.cmdFilter.TabIndex = 5
        Me.cmdFilter.Text = "File &Types"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(4, 20)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(436, 16)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Use this filter if you want to import files based on their file extensions (file " & _
            "formats)." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'OptNoFileTypeFilter
        '
        Me.OptNoFileTypeFilter.Checked = True
        Me.OptNoFileTypeFilter.Location = New System.Drawing.Point(8, 42)
        Me.OptNoFileTypeFilter.Name = "OptNoFileTypeFilter"
        Me.OptNoFileTypeFilter.Size = New System.Drawing.Size(116, 20)
        Me.OptNoFileTypeFilter.TabIndex = 3
        Me.OptNoFileTypeFilter.TabStop = True
        Me.OptNoFileTypeFilter.Text = "All file types"
        '
        'Label23
        '
        Me.Label23.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(2, 2)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(90, 16)
        Me.Label23.TabIndex = 0
        Me.Label23.Text = "File Type Filter"
        '
        'OptFileTypeFilter
        '
        Me.OptFileTypeFilter.Location = New System.Drawing.Point(128, 44)
        Me.OptFileTypeFilter.Name = "OptFileTypeFilter"
        Me.OptFileTypeFilter.Size = New System.Drawing.Size(160, 20)
        Me.OptFileTypeFilter.TabIndex = 4
        Me.OptFileTypeFilter.Text = "Selected file types"
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(4, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(464, 3)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.chkCreationDate)
        Me.Panel6.Controls.Add(Me.PnlMod)
        Me.Panel6.Controls.Add(Me.optAND)
        Me.Panel6.Controls.Add(Me.chkLMD)
        Me.Panel6.Controls.Add(Me.optOR)
        Me.Panel6.Controls.Add(Me.pnlCreatedDate)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(1, 23)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(478, 143)
        Me.Panel6.TabIndex = 2
        '
        'chkCreationDate
        '
        Me.chkCreationDate.Location = New System.Drawing.Point(4, 6)
        Me.chkCreationDate.Name = "chkCreationDate"
        Me.chkCreationDate.Size = New System.Drawing.Size(112, 16)
        Me.chkCreationDate.TabIndex = 1
        Me.chkCreationDate.Text = "Created date"
        '
        'PnlMod
        '
        Me.PnlMod.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PnlMod.Controls.Add(Me.dtModTo)
        Me.PnlMod.Controls.Add(Me.dtModFrom)
        Me.PnlMod.Controls.Add(Me.chkModDateRange)
        Me.PnlMod.Controls.Add(Me.chkModMonth)
        Me.PnlMod.Controls.Add(Me.chkModWeek)
        Me.PnlMod.Controls.Add(Me.chkLstImp)
        Me.PnlMod.Controls.Add(Me.Label4)
        Me.PnlMod.Enabled = False
        Me.PnlMod.Location = New System.Drawing.Point(258, 28)
        Me.PnlMod.Name = "PnlMod"
        Me.PnlMod.Size = New System.Drawing.Size(216, 108)
        Me.PnlMod.TabIndex = 8
        '
        'dtModTo
        '
        Me.dtModTo.Enabled = False
        Me.dtModTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtModTo.Location = New System.Drawing.Point(122, 82)
        Me.dtModTo.Name = "dtModTo"
        Me.dtModTo.Size = New System.Drawing.Size(88, 20)
        Me.dtModTo.TabIndex = 6
        '
        'dtModFrom
        '
        Me.dtModFrom.Enabled = False
        Me.dtModFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtModFrom.Location = New System.Drawing.Point(20, 82)
        Me.dtModFrom.Name = "dtModFrom"
        Me.dtModFrom.Size = New System.Drawing.Size(88, 20)
        Me.dtModFrom.TabIndex = 4
        '
        'chkModDateRange
        '
        Me.chkModDateRange.Location = New System.Drawing.Point(3, 62)
        Me.chkModDateRange.Name = "chkModDateRange"
        Me.chkModDateRange.Size = New System.Drawing.Size(184, 16)
        Me.chkModDateRange.TabIndex = 3
        Me.chkModDateRange.Text = "Date range"
        '
        'chkModMonth
        '
        Me.chkModMonth.Location = New System.Drawing.Point(3, 42)
        Me.chkModMonth.Name = "chkModMonth"
        Me.chkModMonth.Size = New System.Drawing.Size(184, 16)
        Me.chkModMonth.TabIndex = 2
        Me.chkModMonth.Text = "Changed within this month."
        '
        'chkModWeek
        '
        Me.chkModWeek.Location = New System.Drawing.Point(3, 22)
        Me.chkModWeek.Name = "chkModWeek"
        Me.chkModWeek.Size = New System.Drawing.Size(184, 16)
        Me.chkModWeek.TabIndex = 1
        Me.chkModWeek.Text = "Changed within this week."
        '
        'chkLstImp
        '
        Me.chkLstImp.Location = New System.Drawing.Point(3, 2)
        Me.chkLstImp.Name = "chkLstImp"
        Me.chkLstImp.Size = New System.Drawing.Size(184, 16)
        Me.chkLstImp.TabIndex = 0
        Me.chkLstImp.Text = "Changed from the last import."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Times New Roman", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(108, 78)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(15, 28)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "-"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'optAND
        '
        Me.optAND.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.optAND.Checked = True
        Me.optAND.Enabled = False
        Me.optAND.Location = New System.Drawing.Point(222, 30)
        Me.optAND.Name = "optAND"
        Me.optAND.Size = New System.Drawing.Size(32, 32)
        Me.optAND.TabIndex = 4
        Me.optAND.TabStop = True
        Me.optAND.Text = "AND"
        Me.optAND.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'chkLMD
        '
        Me.chkLMD.Location = New System.Drawing.Point(258, 6)
        Me.chkLMD.Name = "chkLMD"
        Me.chkLMD.Size = New System.Drawing.Size(104, 16)
        Me.chkLMD.TabIndex = 7
        Me.chkLMD.Text = "Modified date"
        '
        'optOR
        '
        Me.optOR.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.optOR.Enabled = False
        Me.optOR.Location = New System.Drawing.Point(224, 86)
        Me.optOR.Name = "optOR"
        Me.optOR.Size = New System.Drawing.Size(26, 32)
        Me.optOR.TabIndex = 6
        Me.optOR.Text = "OR"
        Me.optOR.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'pnlCreatedDate
        '
        Me.pnlCreatedDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCreatedDate.Controls.Add(Me.dtpSince)
        Me.pnlCreatedDate.Controls.Add(Me.chkCreaDateRange)
        Me.pnlCreatedDate.Controls.Add(Me.chkCreaLstImp)
        Me.pnlCreatedDate.Controls.Add(Me.chkCreaSince)
        Me.pnlCreatedDate.Controls.Add(Me.Label5)
        Me.pnlCreatedDate.Controls.Add(Me.dtpCreaTo)
        Me.pnlCreatedDate.Controls.Add(Me.dtpCreaFrom)
        Me.pnlCreatedDate.Enabled = False
        Me.pnlCreatedDate.Location = New System.Drawing.Point(4, 28)
        Me.pnlCreatedDate.Name = "pnlCreatedDate"
        Me.pnlCreatedDate.Size = New System.Drawing.Size(214, 108)
        Me.pnlCreatedDate.TabIndex = 2
        '
        'dtpSince
        '
        Me.dtpSince.Enabled = False
        Me.dtpSince.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpSince.Location = New System.Drawing.Point(75, 30)
        Me.dtpSince.Name = "dtpSince"
        Me.dtpSince.Size = New System.Drawing.Size(88, 20)
        Me.dtpSince.TabIndex = 2
        '
        'chkCreaDateRange
        '
        Me.chkCreaDateRange.Location = New System.Drawing.Point(2, 62)
        Me.chkCreaDateRange.Name = "chkCreaDateRange"
        Me.chkCreaDateRange.Size = New System.Drawing.Size(184, 16)
        Me.chkCreaDateRange.TabIndex = 3
        Me.chkCreaDateRange.Text = "Date range"
        '
        'chkCreaLstImp
        '
        Me.chkCreaLstImp.Location = New System.Drawing.Point(2, 2)
        Me.chkCreaLstImp.Name = "chkCreaLstImp"
        Me.chkCreaLstImp.Size = New System.Drawing.Size(184, 16)
        Me.chkCreaLstImp.TabIndex = 0
        Me.chkCreaLstImp.Text = "Changed from the last import."
        '
        'chkCreaSince
        '
        Me.chkCreaSince.Location = New System.Drawing.Point(2, 32)
        Me.chkCreaSince.Name = "chkCreaSince"
        Me.chkCreaSince.Size = New System.Drawing.Size(56, 16)
        Me.chkCreaSince.TabIndex = 1
        Me.chkCreaSince.Text = "Since"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Times New Roman", 15.75!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(106, 78)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(15, 28)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "-"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'dtpCreaTo
        '
        Me.dtpCreaTo.Enabled = False
        Me.dtpCreaTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpCreaTo.Location = New System.Drawing.Point(121, 82)
        Me.dtpCreaTo.Name = "dtpCreaTo"
        Me.dtpCreaTo.Size = New System.Drawing.Size(88, 20)
        Me.dtpCreaTo.TabIndex = 6
        '
        'dtpCreaFrom
        '
        Me.dtpCreaFrom.Enabled = False
        Me.dtpCreaFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpCreaFrom.Location = New System.Drawing.Point(19, 82)
        Me.dtpCreaFrom.Name = "dtpCreaFrom"
        Me.dtpCreaFrom.Size = New System.Drawing.Size(88, 20)
        Me.dtpCreaFrom.TabIndex = 4
        '
        'GroupBox5
        '
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.Location = New System.Drawing.Point(1, 20)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(478, 3)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        '
        'LblRuleTitle
        '
        Me.LblRuleTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblRuleTitle.Location = New System.Drawing.Point(1, 1)
        Me.LblRuleTitle.Name = "LblRuleTitle"
        Me.LblRuleTitle.Size = New System.Drawing.Size(478, 19)
        Me.LblRuleTitle.TabIndex = 0
        Me.LblRuleTitle.Text = "Import if the following rules are satisfied."
        Me.LblRuleTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabSummary
        '
        Me.tabSummary.Controls.Add(Me.vsSummary)
        Me.tabSummary.Location = New System.Drawing.Point(4, 22)
        Me.tabSummary.Name = "tabSummary"
        Me.tabSummary.Size = New System.Drawing.Size(480, 331)
        Me.tabSummary.TabIndex = 3
        Me.tabSummary.Text = "View Summary"
        '
        'vsSummary
        '
        Me.vsSummary.ContainingControl = Me
        Me.vsSummary.DataSource = Nothing
        Me.vsSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vsSummary.Location = New System.Drawing.Point(0, 0)
        Me.vsSummary.Name = "vsSummary"
        Me.vsSummary.OcxState = CType(resources.GetObject("vsSummary.OcxState"), System.Windows.Forms.AxHost.State)
        Me.vsSummary.Size = New System.Drawing.Size(480, 331)
        Me.vsSummary.TabIndex = 0
        '
        'cmdApply
        '
        Me.cmdApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdApply.Location = New System.Drawing.Point(356, 363)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(64, 24)
        Me.cmdApply.TabIndex = 1
        Me.cmdApply.Text = "&OK"
        '
        'tabSchSet
        '
        Me.tabSchSet.Controls.Add(Me.tabTask)
        Me.tabSchSet.Controls.Add(Me.tabRule)
        Me.tabSchSet.Controls.Add(Me.tabAction)
        Me.tabSchSet.Controls.Add(Me.tabSchedule)
        Me.tabSchSet.Controls.Add(Me.tabSummary)
        Me.tabSchSet.ItemSize = New System.Drawing.Size(42, 18)
        Me.tabSchSet.Location = New System.Drawing.Point(0, 3)
        Me.tabSchSet.Name = "tabSchSet"
        Me.tabSchSet.SelectedIndex = 0
        Me.tabSchSet.Size = New System.Drawing.Size(488, 357)
        Me.tabSchSet.TabIndex = 0
        '
        'tabAction
        '
        Me.tabAction.Controls.Add(Me.GroupBox3)
        Me.tabAction.Location = New System.Drawing.Point(4, 22)
        Me.tabAction.Name = "tabAction"
        Me.tabAction.Size = New System.Drawing.Size(480, 331)
        Me.tabAction.TabIndex = 4
        Me.tabAction.Text = "Actions"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.LblActionTitle)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.grpOtherUser)
        Me.GroupBox3.Controls.Add(Me.grpNewVer)
        Me.GroupBox3.Controls.Add(Me.lblRest)
        Me.GroupBox3.Controls.Add(Me.optNoOverwrite)
        Me.GroupBox3.Controls.Add(Me.optNewVersion)
        Me.GroupBox3.Controls.Add(Me.optOverWrite)
        Me.GroupBox3.Controls.Add(Me.Panel1)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(480, 331)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        '
        'LblActionTitle
        '
        Me.LblActionTitle.AutoSize = True
        Me.LblActionTitle.Location = New System.Drawing.Point(8, 14)
        Me.LblActionTitle.Name = "LblActionTitle"
        Me.LblActionTitle.Size = New System.Drawing.Size(422, 16)
        Me.LblActionTitle.TabIndex = 0
        Me.LblActionTitle.Text = "Specify the actions to be performed by DocKIT during and after the import process" & _
            ". "
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(16, 285)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(338, 16)
        Me.Label19.TabIndex = 8
        Me.Label19.Text = "2. Delete sub-folders and files from the source after import process"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(12, 34)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(357, 16)
        Me.Label16.TabIndex = 1
        Me.Label16.Text = "1. If a file with the same name already exists in the destination location"
        '
        'grpOtherUser
        '
        Me.grpOtherUser.Controls.Add(Me.optOtherCancelCO)
        Me.grpOtherUser.Controls.Add(Me.optOtherAsIs)
        Me.grpOtherUser.Enabled = False
        Me.grpOtherUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpOtherUser.Location = New System.Drawing.Point(88, 212)
        Me.grpOtherUser.Name = "grpOtherUser"
        Me.grpOtherUser.Size = New System.Drawing.Size(325, 63)
        Me.grpOtherUser.TabIndex = 7
        Me.grpOtherUser.TabStop = False
        Me.grpOtherUser.Text = "another user"
        '
        'optOtherCancelCO
        '
        Me.optOtherCancelCO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOtherCancelCO.Location = New System.Drawing.Point(13, 41)
        Me.optOtherCancelCO.Name = "optOtherCancelCO"
        Me.optOtherCancelCO.Size = New System.Drawing.Size(283, 16)
        Me.optOtherCancelCO.TabIndex = 1
        Me.optOtherCancelCO.Text = "Cancel Checkout the file && create new version"
        Me.optOtherCancelCO.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'optOtherAsIs
        '
        Me.optOtherAsIs.Checked = True
        Me.optOtherAsIs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOtherAsIs.Location = New System.Drawing.Point(13, 21)
        Me.optOtherAsIs.Name = "optOtherAsIs"
        Me.optOtherAsIs.Size = New System.Drawing.Size(85, 16)
        Me.optOtherAsIs.TabIndex = 0
        Me.optOtherAsIs.TabStop = True
        Me.optOtherAsIs.Text = "Leave as is"
        Me.optOtherAsIs.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'grpNewVer
        '
        Me.grpNewVer.Controls.Add(Me.optSameUserCancelCO)
        Me.grpNewVer.Controls.Add(Me.optAsNewVer)
        Me.grpNewVer.Controls.Add(Me.optLeaveAsIt)
        Me.grpNewVer.Enabled = False
        Me.grpNewVer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpNewVer.Location = New System.Drawing.Point(88, 130)
        Me.grpNewVer.Name = "grpNewVer"
        Me.grpNewVer.Size = New System.Drawing.Size(325, 80)
        Me.grpNewVer.TabIndex = 6
        Me.grpNewVer.TabStop = False
        Me.grpNewVer.Text = " currently logged on user"
        '
        'optSameUserCancelCO
        '
        Me.optSameUserCancelCO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSameUserCancelCO.Location = New System.Drawing.Point(13, 62)
        Me.optSameUserCancelCO.Name = "optSameUserCancelCO"
        Me.optSameUserCancelCO.Size = New System.Drawing.Size(299, 16)
        Me.optSameUserCancelCO.TabIndex = 2
        Me.optSameUserCancelCO.Text = "Cancel Checkout the file && create new version"
        Me.optSameUserCancelCO.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'optAsNewVer
        '
        Me.optAsNewVer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAsNewVer.Location = New System.Drawing.Point(13, 41)
        Me.optAsNewVer.Name = "optAsNewVer"
        Me.optAsNewVer.Size = New System.Drawing.Size(251, 16)
        Me.optAsNewVer.TabIndex = 1
        Me.optAsNewVer.Text = "Checkin the file && create new version"
        Me.optAsNewVer.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'optLeaveAsIt
        '
        Me.optLeaveAsIt.Checked = True
        Me.optLeaveAsIt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLeaveAsIt.Location = New System.Drawing.Point(13, 20)
        Me.optLeaveAsIt.Name = "optLeaveAsIt"
        Me.optLeaveAsIt.Size = New System.Drawing.Size(85, 16)
        Me.optLeaveAsIt.TabIndex = 0
        Me.optLeaveAsIt.TabStop = True
        Me.optLeaveAsIt.Text = "Leave as is"
        Me.optLeaveAsIt.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblRest
        '
        Me.lblRest.AutoSize = True
        Me.lblRest.Enabled = False
        Me.lblRest.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRest.Location = New System.Drawing.Point(48, 116)
        Me.lblRest.Name = "lblRest"
        Me.lblRest.Size = New System.Drawing.Size(169, 16)
        Me.lblRest.TabIndex = 5
        Me.lblRest.Text = "If file is already checked out by,"
        '
        'optNoOverwrite
        '
        Me.optNoOverwrite.Checked = True
        Me.optNoOverwrite.Location = New System.Drawing.Point(32, 54)
        Me.optNoOverwrite.Name = "optNoOverwrite"
        Me.optNoOverwrite.Size = New System.Drawing.Size(112, 18)
        Me.optNoOverwrite.TabIndex = 2
        Me.optNoOverwrite.TabStop = True
        Me.optNoOverwrite.Text = "Don't overwrite "
        '
        'optNewVersion
        '
        Me.optNewVersion.Location = New System.Drawing.Point(32, 94)
        Me.optNewVersion.Name = "optNewVersion"
        Me.optNewVersion.Size = New System.Drawing.Size(136, 18)
        Me.optNewVersion.TabIndex = 4
        Me.optNewVersion.Text = "Create a new version"
        '
        'optOverWrite
        '
        Me.optOverWrite.Location = New System.Drawing.Point(32, 74)
        Me.optOverWrite.Name = "optOverWrite"
        Me.optOverWrite.Size = New System.Drawing.Size(88, 18)
        Me.optOverWrite.TabIndex = 3
        Me.optOverWrite.Text = "Overwrite file"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.optYes)
        Me.Panel1.Controls.Add(Me.optNo)
        Me.Panel1.Location = New System.Drawing.Point(38, 303)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(160, 25)
        Me.Panel1.TabIndex = 9
        '
        'optYes
        '
        Me.optYes.Location = New System.Drawing.Point(4, 5)
        Me.optYes.Name = "optYes"
        Me.optYes.Size = New System.Drawing.Size(64, 18)
        Me.optYes.TabIndex = 0
        Me.optYes.Text = "Yes"
        '
        'optNo
        '
        Me.optNo.Checked = True
        Me.optNo.Location = New System.Drawing.Point(89, 5)
        Me.optNo.Name = "optNo"
        Me.optNo.Size = New System.Drawing.Size(64, 18)
        Me.optNo.TabIndex = 1
        Me.optNo.TabStop = True
        Me.optNo.Text = "No"
        '
        'cmdCancelGen
        '
        Me.cmdCancelGen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancelGen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancelGen.Location = New System.Drawing.Point(422, 363)
        Me.cmdCancelGen.Name = "cmdCancelGen"
        Me.cmdCancelGen.Size = New System.Drawing.Size(64, 24)
        Me.cmdCancelGen.TabIndex = 2
        Me.cmdCancelGen.Text = "&Cancel"
        '
        'txtSourceDirect
        '
        Me.txtSourceDirect.Location = New System.Drawing.Point(0, 4)
        Me.txtSourceDirect.Name = "txtSourceDirect"
        Me.txtSourceDirect.Size = New System.Drawing.Size(292, 20)
        Me.txtSourceDirect.TabIndex = 0
        Me.txtSourceDirect.Text = ""
        '
        'cmdAddDirect
        '
        Me.cmdAddDirect.Location = New System.Drawing.Point(296, 4)
        Me.cmdAddDirect.Name = "cmdAddDirect"
        Me.cmdAddDirect.Size = New System.Drawing.Size(64, 24)
        Me.cmdAddDirect.TabIndex = 1
        Me.cmdAddDirect.Text = "&Add"
        Me.cmdAddDirect.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmCondImportSet
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(488, 389)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdCancelGen)
        Me.Controls.Add(Me.tabSchSet)
        Me.Controls.Add(Me.cmdApply)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmCondImportSet"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Conditional Import"
        CType(Me.chkday, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraWeekly.ResumeLayout(False)
        CType(Me.UDWeek, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraIdle.ResumeLayout(False)
        CType(Me.UDMin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraOnce.ResumeLayout(False)
        Me.fraDaily.ResumeLayout(False)
        CType(Me.UdDay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraMonthly.ResumeLayout(False)
        CType(Me.UDMonthDay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabTask.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.pnlOptions.ResumeLayout(False)
        Me.tabSchedule.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.FraAdvanced.ResumeLayout(False)
        Me.tabRule.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.PnlMod.ResumeLayout(False)
        Me.pnlCreatedDate.ResumeLayout(False)
        Me.tabSummary.ResumeLayout(False)
        CType(Me.vsSummary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSchSet.ResumeLayout(False)
        Me.tabAction.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.grpOtherUser.ResumeLayout(False)
        Me.grpNewVer.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
