<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptionalValues
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents optFillinyes As System.Windows.Forms.RadioButton
    Friend WithEvents optFillinno As System.Windows.Forms.RadioButton
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtChoices As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtD As System.Windows.Forms.TextBox
    Friend WithEvents optCur As System.Windows.Forms.RadioButton
    Friend WithEvents txtDef As System.Windows.Forms.TextBox
    Friend WithEvents OptC As System.Windows.Forms.RadioButton
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cmbNumDec As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtMa As System.Windows.Forms.TextBox
    Friend WithEvents txtMi As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents cmbCurrencyformat As System.Windows.Forms.ComboBox
    Friend WithEvents cmbColoumn As System.Windows.Forms.ComboBox
    Friend WithEvents cmbLists As System.Windows.Forms.ComboBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txtMin As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents chkPer As System.Windows.Forms.CheckBox
    Friend WithEvents txtDe As System.Windows.Forms.TextBox
    Friend WithEvents cmbNumdecPlaces As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtMax As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtCalval As System.Windows.Forms.TextBox
    Friend WithEvents optToday As System.Windows.Forms.RadioButton
    Friend WithEvents optTxt As System.Windows.Forms.RadioButton
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents dtPicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents Ono As System.Windows.Forms.RadioButton
    Friend WithEvents Oyes As System.Windows.Forms.RadioButton
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents cmbH As System.Windows.Forms.ComboBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents txtNumline As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents InvCmb As System.Windows.Forms.ComboBox
    Friend WithEvents txtdefault As System.Windows.Forms.TextBox
    Friend WithEvents optCv As System.Windows.Forms.RadioButton
    Friend WithEvents optText As System.Windows.Forms.RadioButton
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents txtMaxchar As System.Windows.Forms.TextBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents chkDefaultView As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents optCalc As System.Windows.Forms.RadioButton
    Friend WithEvents optNo As System.Windows.Forms.RadioButton
    Friend WithEvents optDateVal As System.Windows.Forms.RadioButton
    Friend WithEvents optDateCalc As System.Windows.Forms.RadioButton
    Friend WithEvents optdatetime As System.Windows.Forms.RadioButton
    Friend WithEvents optDate As System.Windows.Forms.RadioButton
    Friend WithEvents optChoiceCal As System.Windows.Forms.RadioButton
    Friend WithEvents optChoiceTxt As System.Windows.Forms.RadioButton
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents PanDataType As System.Windows.Forms.Panel
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LblDescription As System.Windows.Forms.Label
    Friend WithEvents PanelBtns As System.Windows.Forms.Panel
    Friend WithEvents PanMultilines As System.Windows.Forms.Panel
    Friend WithEvents PanText As System.Windows.Forms.Panel
    Friend WithEvents PanYesNo As System.Windows.Forms.Panel
    Friend WithEvents PanLookup As System.Windows.Forms.Panel
    Friend WithEvents PanNumber As System.Windows.Forms.Panel
    Friend WithEvents PanHyperLink As System.Windows.Forms.Panel
    Friend WithEvents PanCurrency As System.Windows.Forms.Panel
    Friend WithEvents PanDate As System.Windows.Forms.Panel
    Friend WithEvents PanChoicesDefault As System.Windows.Forms.Panel
    Friend WithEvents PanChoiceFillin As System.Windows.Forms.Panel
    Friend WithEvents PanDateDefaultValue As System.Windows.Forms.Panel
    Friend WithEvents PanDateFormat As System.Windows.Forms.Panel
    Friend WithEvents PanDescription As System.Windows.Forms.Panel
    Friend WithEvents PanChoice As System.Windows.Forms.Panel
    Friend WithEvents GrpSep As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.PanChoicesDefault = New System.Windows.Forms.Panel
        Me.optChoiceTxt = New System.Windows.Forms.RadioButton
        Me.optChoiceCal = New System.Windows.Forms.RadioButton
        Me.txtD = New System.Windows.Forms.TextBox
        Me.PanChoiceFillin = New System.Windows.Forms.Panel
        Me.optFillinyes = New System.Windows.Forms.RadioButton
        Me.optFillinno = New System.Windows.Forms.RadioButton
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtChoices = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.optCur = New System.Windows.Forms.RadioButton
        Me.txtDef = New System.Windows.Forms.TextBox
        Me.OptC = New System.Windows.Forms.RadioButton
        Me.Label18 = New System.Windows.Forms.Label
        Me.cmbNumDec = New System.Windows.Forms.ComboBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.txtMa = New System.Windows.Forms.TextBox
        Me.txtMi = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.cmbCurrencyformat = New System.Windows.Forms.ComboBox
        Me.cmbColoumn = New System.Windows.Forms.ComboBox
        Me.cmbLists = New System.Windows.Forms.ComboBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtMin = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.chkPer = New System.Windows.Forms.CheckBox
        Me.txtDe = New System.Windows.Forms.TextBox
        Me.optCalc = New System.Windows.Forms.RadioButton
        Me.optNo = New System.Windows.Forms.RadioButton
        Me.cmbNumdecPlaces = New System.Windows.Forms.ComboBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtMax = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.PanDateDefaultValue = New System.Windows.Forms.Panel
        Me.dtPicker = New System.Windows.Forms.DateTimePicker
        Me.optDateCalc = New System.Windows.Forms.RadioButton
        Me.optDateVal = New System.Windows.Forms.RadioButton
        Me.txtCalval = New System.Windows.Forms.TextBox
        Me.optToday = New System.Windows.Forms.RadioButton
        Me.optTxt = New System.Windows.Forms.RadioButton
        Me.PanDateFormat = New System.Windows.Forms.Panel
        Me.optdatetime = New System.Windows.Forms.RadioButton
        Me.optDate = New System.Windows.Forms.RadioButton
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.chkDefaultView = New System.Windows.Forms.CheckBox
        Me.Ono = New System.Windows.Forms.RadioButton
        Me.Oyes = New System.Windows.Forms.RadioButton
        Me.Label32 = New System.Windows.Forms.Label
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.LblDescription = New System.Windows.Forms.Label
        Me.cmbH = New System.Windows.Forms.ComboBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.txtNumline = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.InvCmb = New System.Windows.Forms.ComboBox
        Me.txtdefault = New System.Windows.Forms.TextBox
        Me.optCv = New System.Windows.Forms.RadioButton
        Me.optText = New System.Windows.Forms.RadioButton
        Me.Label43 = New System.Windows.Forms.Label
        Me.txtMaxchar = New System.Windows.Forms.TextBox
        Me.Label44 = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOk = New System.Windows.Forms.Button
        Me.Label47 = New System.Windows.Forms.Label
        Me.lblType = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.PanDataType = New System.Windows.Forms.Panel
        Me.Label50 = New System.Windows.Forms.Label
        Me.PanelBtns = New System.Windows.Forms.Panel
        Me.GrpSep = New System.Windows.Forms.GroupBox
        Me.PanDescription = New System.Windows.Forms.Panel
        Me.PanMultilines = New System.Windows.Forms.Panel
        Me.PanText = New System.Windows.Forms.Panel
        Me.PanYesNo = New System.Windows.Forms.Panel
        Me.PanLookup = New System.Windows.Forms.Panel
        Me.PanChoice = New System.Windows.Forms.Panel
        Me.PanNumber = New System.Windows.Forms.Panel
        Me.PanHyperLink = New System.Windows.Forms.Panel
        Me.PanCurrency = New System.Windows.Forms.Panel
        Me.PanDate = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.PanChoicesDefault.SuspendLayout()
        Me.PanChoiceFillin.SuspendLayout()
        Me.PanDateDefaultValue.SuspendLayout()
        Me.PanDateFormat.SuspendLayout()
        Me.PanDataType.SuspendLayout()
        Me.PanelBtns.SuspendLayout()
        Me.PanDescription.SuspendLayout()
        Me.PanMultilines.SuspendLayout()
        Me.PanText.SuspendLayout()
        Me.PanYesNo.SuspendLayout()
        Me.PanLookup.SuspendLayout()
        Me.PanChoice.SuspendLayout()
        Me.PanNumber.SuspendLayout()
        Me.PanHyperLink.SuspendLayout()
        Me.PanCurrency.SuspendLayout()
        Me.PanDate.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanChoicesDefault
        '
        Me.PanChoicesDefault.Controls.Add(Me.optChoiceTxt)
        Me.PanChoicesDefault.Controls.Add(Me.optChoiceCal)
        Me.PanChoicesDefault.Controls.Add(Me.txtD)
        Me.PanChoicesDefault.Location = New System.Drawing.Point(138, 69)
        Me.PanChoicesDefault.Name = "PanChoicesDefault"
        Me.PanChoicesDefault.Size = New System.Drawing.Size(225, 47)
        Me.PanChoicesDefault.TabIndex = 5
        '
        'optChoiceTxt
        '
        Me.optChoiceTxt.Checked = True
        Me.optChoiceTxt.Location = New System.Drawing.Point(4, 4)
        Me.optChoiceTxt.Name = "optChoiceTxt"
        Me.optChoiceTxt.Size = New System.Drawing.Size(73, 18)
        Me.optChoiceTxt.TabIndex = 0
        Me.optChoiceTxt.TabStop = True
        Me.optChoiceTxt.Text = "Text"
        '
        'optChoiceCal
        '
        Me.optChoiceCal.Location = New System.Drawing.Point(80, 4)
        Me.optChoiceCal.Name = "optChoiceCal"
        Me.optChoiceCal.Size = New System.Drawing.Size(120, 18)
        Me.optChoiceCal.TabIndex = 1
        Me.optChoiceCal.Text = "Calculated Value"
        '
        'txtD
        '
        Me.txtD.Location = New System.Drawing.Point(5, 23)
        Me.txtD.Name = "txtD"
        Me.txtD.Size = New System.Drawing.Size(194, 20)
        Me.txtD.TabIndex = 2
        Me.txtD.Text = ""
        '
        'PanChoiceFillin
        '
        Me.PanChoiceFillin.Controls.Add(Me.optFillinyes)
        Me.PanChoiceFillin.Controls.Add(Me.optFillinno)
        Me.PanChoiceFillin.Location = New System.Drawing.Point(138, 44)
        Me.PanChoiceFillin.Name = "PanChoiceFillin"
        Me.PanChoiceFillin.Size = New System.Drawing.Size(168, 25)
        Me.PanChoiceFillin.TabIndex = 3
        '
        'optFillinyes
        '
        Me.optFillinyes.Checked = True
        Me.optFillinyes.Location = New System.Drawing.Point(4, 4)
        Me.optFillinyes.Name = "optFillinyes"
        Me.optFillinyes.Size = New System.Drawing.Size(58, 18)
        Me.optFillinyes.TabIndex = 0
        Me.optFillinyes.TabStop = True
        Me.optFillinyes.Text = "Yes"
        '
        'optFillinno
        '
        Me.optFillinno.Location = New System.Drawing.Point(79, 4)
        Me.optFillinno.Name = "optFillinno"
        Me.optFillinno.Size = New System.Drawing.Size(58, 18)
        Me.optFillinno.TabIndex = 1
        Me.optFillinno.Text = "No"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(5, 71)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(80, 17)
        Me.Label13.TabIndex = 4
        Me.Label13.Text = "Default value:"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(5, 47)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(121, 17)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Allow 'Fill-in' choices:"
        '
        'txtChoices
        '
        Me.txtChoices.AcceptsReturn = True
        Me.txtChoices.Location = New System.Drawing.Point(141, 4)
        Me.txtChoices.Multiline = True
        Me.txtChoices.Name = "txtChoices"
        Me.txtChoices.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtChoices.Size = New System.Drawing.Size(198, 40)
        Me.txtChoices.TabIndex = 1
        Me.txtChoices.Text = ""
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(5, 2)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(126, 34)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Type each choice on a separate line:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(5, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Minimum Value:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(5, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(97, 17)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Maximum Value:"
        '
        'optCur
        '
        Me.optCur.Checked = True
        Me.optCur.Location = New System.Drawing.Point(141, 100)
        Me.optCur.Name = "optCur"
        Me.optCur.Size = New System.Drawing.Size(96, 16)
        Me.optCur.TabIndex = 9
        Me.optCur.TabStop = True
        Me.optCur.Text = "Currency"
        '
        'txtDef
        '
        Me.txtDef.Location = New System.Drawing.Point(141, 118)
        Me.txtDef.Name = "txtDef"
        Me.txtDef.Size = New System.Drawing.Size(194, 20)
        Me.txtDef.TabIndex = 11
        Me.txtDef.Text = ""
        '
        'OptC
        '
        Me.OptC.Location = New System.Drawing.Point(238, 100)
        Me.OptC.Name = "OptC"
        Me.OptC.Size = New System.Drawing.Size(114, 16)
        Me.OptC.TabIndex = 10
        Me.OptC.Text = "Calculated Value"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(5, 100)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(80, 17)
        Me.Label18.TabIndex = 8
        Me.Label18.Text = "Default value:"
        '
        'cmbNumDec
        '
        Me.cmbNumDec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNumDec.Items.AddRange(New Object() {"Automatic", "0", "1", "2", "3", "4", "5"})
        Me.cmbNumDec.Location = New System.Drawing.Point(141, 50)
        Me.cmbNumDec.Name = "cmbNumDec"
        Me.cmbNumDec.Size = New System.Drawing.Size(120, 21)
        Me.cmbNumDec.TabIndex = 5
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(5, 52)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(126, 17)
        Me.Label23.TabIndex = 4
        Me.Label23.Text = "No. of decimal places:"
        '
        'txtMa
        '
        Me.txtMa.Location = New System.Drawing.Point(141, 27)
        Me.txtMa.Name = "txtMa"
        Me.txtMa.Size = New System.Drawing.Size(48, 20)
        Me.txtMa.TabIndex = 3
        Me.txtMa.Text = ""
        '
        'txtMi
        '
        Me.txtMi.Location = New System.Drawing.Point(141, 4)
        Me.txtMi.Name = "txtMi"
        Me.txtMi.Size = New System.Drawing.Size(48, 20)
        Me.txtMi.TabIndex = 1
        Me.txtMi.Text = ""
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(5, 76)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(101, 17)
        Me.Label27.TabIndex = 6
        Me.Label27.Text = "Currency Format:"
        '
        'cmbCurrencyformat
        '
        Me.cmbCurrencyformat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCurrencyformat.Location = New System.Drawing.Point(141, 74)
        Me.cmbCurrencyformat.Name = "cmbCurrencyformat"
        Me.cmbCurrencyformat.Size = New System.Drawing.Size(184, 21)
        Me.cmbCurrencyformat.TabIndex = 7
        '
        'cmbColoumn
        '
        Me.cmbColoumn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbColoumn.ItemHeight = 13
        Me.cmbColoumn.Location = New System.Drawing.Point(141, 28)
        Me.cmbColoumn.Name = "cmbColoumn"
        Me.cmbColoumn.Size = New System.Drawing.Size(240, 21)
        Me.cmbColoumn.TabIndex = 3
        '
        'cmbLists
        '
        Me.cmbLists.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLists.ItemHeight = 13
        Me.cmbLists.Location = New System.Drawing.Point(141, 4)
        Me.cmbLists.Name = "cmbLists"
        Me.cmbLists.Size = New System.Drawing.Size(259, 21)
        Me.cmbLists.TabIndex = 1
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(5, 28)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(84, 17)
        Me.Label29.TabIndex = 2
        Me.Label29.Text = "In this column:"
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(5, 4)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(121, 17)
        Me.Label33.TabIndex = 0
        Me.Label33.Text = "Get information from:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(5, 70)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(82, 17)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Default Value:"
        '
        'txtMin
        '
        Me.txtMin.Location = New System.Drawing.Point(141, 2)
        Me.txtMin.Name = "txtMin"
        Me.txtMin.Size = New System.Drawing.Size(48, 20)
        Me.txtMin.TabIndex = 1
        Me.txtMin.Text = ""
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(5, 4)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(93, 17)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Minimum Value:"
        '
        'chkPer
        '
        Me.chkPer.Location = New System.Drawing.Point(9, 109)
        Me.chkPer.Name = "chkPer"
        Me.chkPer.Size = New System.Drawing.Size(128, 20)
        Me.chkPer.TabIndex = 10
        Me.chkPer.Text = "Show as Percentage"
        '
        'txtDe
        '
        Me.txtDe.Location = New System.Drawing.Point(141, 89)
        Me.txtDe.Name = "txtDe"
        Me.txtDe.Size = New System.Drawing.Size(168, 20)
        Me.txtDe.TabIndex = 9
        Me.txtDe.Text = ""
        '
        'optCalc
        '
        Me.optCalc.Location = New System.Drawing.Point(212, 70)
        Me.optCalc.Name = "optCalc"
        Me.optCalc.Size = New System.Drawing.Size(120, 16)
        Me.optCalc.TabIndex = 8
        Me.optCalc.Text = "Calculated Value"
        '
        'optNo
        '
        Me.optNo.Checked = True
        Me.optNo.Location = New System.Drawing.Point(141, 70)
        Me.optNo.Name = "optNo"
        Me.optNo.Size = New System.Drawing.Size(84, 16)
        Me.optNo.TabIndex = 7
        Me.optNo.TabStop = True
        Me.optNo.Text = "Number"
        '
        'cmbNumdecPlaces
        '
        Me.cmbNumdecPlaces.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNumdecPlaces.Items.AddRange(New Object() {"Automatic", "0", "1", "2", "3", "4", "5"})
        Me.cmbNumdecPlaces.Location = New System.Drawing.Point(141, 46)
        Me.cmbNumdecPlaces.Name = "cmbNumdecPlaces"
        Me.cmbNumdecPlaces.Size = New System.Drawing.Size(120, 21)
        Me.cmbNumdecPlaces.TabIndex = 5
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(5, 48)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(126, 17)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "No. of decimal places:"
        '
        'txtMax
        '
        Me.txtMax.Location = New System.Drawing.Point(141, 24)
        Me.txtMax.Name = "txtMax"
        Me.txtMax.Size = New System.Drawing.Size(48, 20)
        Me.txtMax.TabIndex = 3
        Me.txtMax.Text = ""
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(5, 26)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(97, 17)
        Me.Label20.TabIndex = 2
        Me.Label20.Text = "Maximum Value:"
        '
        'PanDateDefaultValue
        '
        Me.PanDateDefaultValue.Controls.Add(Me.dtPicker)
        Me.PanDateDefaultValue.Controls.Add(Me.optDateCalc)
        Me.PanDateDefaultValue.Controls.Add(Me.optDateVal)
        Me.PanDateDefaultValue.Controls.Add(Me.txtCalval)
        Me.PanDateDefaultValue.Controls.Add(Me.optToday)
        Me.PanDateDefaultValue.Controls.Add(Me.optTxt)
        Me.PanDateDefaultValue.Location = New System.Drawing.Point(140, 26)
        Me.PanDateDefaultValue.Name = "PanDateDefaultValue"
        Me.PanDateDefaultValue.Size = New System.Drawing.Size(196, 116)
        Me.PanDateDefaultValue.TabIndex = 3
        '
        'dtPicker
        '
        Me.dtPicker.CustomFormat = "MM/dd/yyyy"
        Me.dtPicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtPicker.Location = New System.Drawing.Point(19, 52)
        Me.dtPicker.Name = "dtPicker"
        Me.dtPicker.ShowUpDown = True
        Me.dtPicker.Size = New System.Drawing.Size(144, 20)
        Me.dtPicker.TabIndex = 3
        Me.dtPicker.TabStop = False
        '
        'optDateCalc
        '
        Me.optDateCalc.Location = New System.Drawing.Point(2, 76)
        Me.optDateCalc.Name = "optDateCalc"
        Me.optDateCalc.Size = New System.Drawing.Size(120, 16)
        Me.optDateCalc.TabIndex = 4
        Me.optDateCalc.Text = "Calculated value: "
        '
        'optDateVal
        '
        Me.optDateVal.Location = New System.Drawing.Point(2, 52)
        Me.optDateVal.Name = "optDateVal"
        Me.optDateVal.Size = New System.Drawing.Size(14, 20)
        Me.optDateVal.TabIndex = 2
        '
        'txtCalval
        '
        Me.txtCalval.Location = New System.Drawing.Point(19, 93)
        Me.txtCalval.Name = "txtCalval"
        Me.txtCalval.Size = New System.Drawing.Size(136, 20)
        Me.txtCalval.TabIndex = 5
        Me.txtCalval.Text = ""
        '
        'optToday
        '
        Me.optToday.Location = New System.Drawing.Point(2, 28)
        Me.optToday.Name = "optToday"
        Me.optToday.Size = New System.Drawing.Size(112, 20)
        Me.optToday.TabIndex = 1
        Me.optToday.TabStop = True
        Me.optToday.Text = "Today's Date"
        '
        'optTxt
        '
        Me.optTxt.Checked = True
        Me.optTxt.Location = New System.Drawing.Point(2, 4)
        Me.optTxt.Name = "optTxt"
        Me.optTxt.Size = New System.Drawing.Size(56, 20)
        Me.optTxt.TabIndex = 0
        Me.optTxt.TabStop = True
        Me.optTxt.Text = "None"
        '
        'PanDateFormat
        '
        Me.PanDateFormat.Controls.Add(Me.optdatetime)
        Me.PanDateFormat.Controls.Add(Me.optDate)
        Me.PanDateFormat.Location = New System.Drawing.Point(140, 2)
        Me.PanDateFormat.Name = "PanDateFormat"
        Me.PanDateFormat.Size = New System.Drawing.Size(198, 24)
        Me.PanDateFormat.TabIndex = 1
        '
        'optdatetime
        '
        Me.optdatetime.Checked = True
        Me.optdatetime.Location = New System.Drawing.Point(2, 2)
        Me.optdatetime.Name = "optdatetime"
        Me.optdatetime.Size = New System.Drawing.Size(106, 20)
        Me.optdatetime.TabIndex = 0
        Me.optdatetime.TabStop = True
        Me.optdatetime.Text = "Date && Time"
        '
        'optDate
        '
        Me.optDate.Location = New System.Drawing.Point(112, 2)
        Me.optDate.Name = "optDate"
        Me.optDate.Size = New System.Drawing.Size(82, 20)
        Me.optDate.TabIndex = 1
        Me.optDate.Text = "Date Only"
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(5, 28)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(80, 17)
        Me.Label28.TabIndex = 2
        Me.Label28.Text = "Default value:"
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(5, 3)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(108, 17)
        Me.Label30.TabIndex = 0
        Me.Label30.Text = "Date/Time Format:"
        '
        'chkDefaultView
        '
        Me.chkDefaultView.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkDefaultView.Location = New System.Drawing.Point(4, 6)
        Me.chkDefaultView.Name = "chkDefaultView"
        Me.chkDefaultView.Size = New System.Drawing.Size(144, 20)
        Me.chkDefaultView.TabIndex = 6
        Me.chkDefaultView.Text = "Add to default view"
        '
        'Ono
        '
        Me.Ono.Location = New System.Drawing.Point(205, 4)
        Me.Ono.Name = "Ono"
        Me.Ono.Size = New System.Drawing.Size(56, 16)
        Me.Ono.TabIndex = 2
        Me.Ono.Text = "No"
        '
        'Oyes
        '
        Me.Oyes.Checked = True
        Me.Oyes.Location = New System.Drawing.Point(141, 4)
        Me.Oyes.Name = "Oyes"
        Me.Oyes.Size = New System.Drawing.Size(56, 16)
        Me.Oyes.TabIndex = 1
        Me.Oyes.TabStop = True
        Me.Oyes.Text = "Yes"
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(5, 4)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(82, 14)
        Me.Label32.TabIndex = 0
        Me.Label32.Text = "Default Value:"
        '
        'txtDescription
        '
        Me.txtDescription.AcceptsReturn = True
        Me.txtDescription.Location = New System.Drawing.Point(141, 2)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtDescription.Size = New System.Drawing.Size(276, 42)
        Me.txtDescription.TabIndex = 1
        Me.txtDescription.Text = ""
        '
        'LblDescription
        '
        Me.LblDescription.BackColor = System.Drawing.SystemColors.Control
        Me.LblDescription.Location = New System.Drawing.Point(5, 4)
        Me.LblDescription.Name = "LblDescription"
        Me.LblDescription.Size = New System.Drawing.Size(70, 17)
        Me.LblDescription.TabIndex = 0
        Me.LblDescription.Text = "Description:"
        '
        'cmbH
        '
        Me.cmbH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbH.Items.AddRange(New Object() {"Hyper Link", "Picture"})
        Me.cmbH.Location = New System.Drawing.Point(141, 4)
        Me.cmbH.Name = "cmbH"
        Me.cmbH.Size = New System.Drawing.Size(112, 21)
        Me.cmbH.TabIndex = 1
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(5, 6)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(95, 14)
        Me.Label35.TabIndex = 0
        Me.Label35.Text = "Format URL as: "
        '
        'txtNumline
        '
        Me.txtNumline.Location = New System.Drawing.Point(141, 4)
        Me.txtNumline.MaxLength = 4
        Me.txtNumline.Name = "txtNumline"
        Me.txtNumline.Size = New System.Drawing.Size(46, 20)
        Me.txtNumline.TabIndex = 1
        Me.txtNumline.Text = ""
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(5, 6)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(125, 17)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "No. of lines to display:"
        '
        'InvCmb
        '
        Me.InvCmb.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InvCmb.Location = New System.Drawing.Point(167, 7)
        Me.InvCmb.Name = "InvCmb"
        Me.InvCmb.Size = New System.Drawing.Size(116, 21)
        Me.InvCmb.TabIndex = 9
        Me.InvCmb.Visible = False
        '
        'txtdefault
        '
        Me.txtdefault.Location = New System.Drawing.Point(141, 48)
        Me.txtdefault.Name = "txtdefault"
        Me.txtdefault.Size = New System.Drawing.Size(190, 20)
        Me.txtdefault.TabIndex = 5
        Me.txtdefault.Text = ""
        '
        'optCv
        '
        Me.optCv.Location = New System.Drawing.Point(204, 29)
        Me.optCv.Name = "optCv"
        Me.optCv.Size = New System.Drawing.Size(120, 16)
        Me.optCv.TabIndex = 4
        Me.optCv.Text = "Calculated Value"
        '
        'optText
        '
        Me.optText.Checked = True
        Me.optText.Location = New System.Drawing.Point(141, 29)
        Me.optText.Name = "optText"
        Me.optText.Size = New System.Drawing.Size(56, 16)
        Me.optText.TabIndex = 3
        Me.optText.TabStop = True
        Me.optText.Text = "Text"
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(5, 29)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(80, 17)
        Me.Label43.TabIndex = 2
        Me.Label43.Text = "Default value:"
        '
        'txtMaxchar
        '
        Me.txtMaxchar.Location = New System.Drawing.Point(141, 4)
        Me.txtMaxchar.MaxLength = 3
        Me.txtMaxchar.Name = "txtMaxchar"
        Me.txtMaxchar.Size = New System.Drawing.Size(40, 20)
        Me.txtMaxchar.TabIndex = 1
        Me.txtMaxchar.Text = ""
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(5, 6)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(123, 17)
        Me.Label44.TabIndex = 0
        Me.Label44.Text = "Maximum characters:"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(355, 5)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(65, 24)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "&Cancel"
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOk.Location = New System.Drawing.Point(289, 5)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOk.Size = New System.Drawing.Size(65, 24)
        Me.cmdOk.TabIndex = 7
        Me.cmdOk.Text = "&OK"
        '
        'Label47
        '
        Me.Label47.BackColor = System.Drawing.SystemColors.Window
        Me.Label47.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label47.Location = New System.Drawing.Point(0, 0)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(422, 20)
        Me.Label47.TabIndex = 0
        Me.Label47.Text = "Specify detailed optional settings for the selected column."
        '
        'lblType
        '
        Me.lblType.BackColor = System.Drawing.SystemColors.Control
        Me.lblType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblType.Location = New System.Drawing.Point(141, 2)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(278, 18)
        Me.lblType.TabIndex = 1
        Me.lblType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label49
        '
        Me.Label49.BackColor = System.Drawing.SystemColors.Window
        Me.Label49.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label49.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(0, 20)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(422, 32)
        Me.Label49.TabIndex = 1
        Me.Label49.Text = "Note: The optional values given below will be used only when creating a new field and will not alter the settings for an existing field"
        '
        'PanDataType
        '
        Me.PanDataType.Controls.Add(Me.lblType)
        Me.PanDataType.Controls.Add(Me.Label50)
        Me.PanDataType.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanDataType.DockPadding.Bottom = 2
        Me.PanDataType.DockPadding.Left = 5
        Me.PanDataType.DockPadding.Right = 3
        Me.PanDataType.DockPadding.Top = 2
        Me.PanDataType.Location = New System.Drawing.Point(0, 55)
        Me.PanDataType.Name = "PanDataType"
        Me.PanDataType.Size = New System.Drawing.Size(422, 22)
        Me.PanDataType.TabIndex = 2
        '
        'Label50
        '
        Me.Label50.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label50.Location = New System.Drawing.Point(5, 2)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(136, 18)
        Me.Label50.TabIndex = 0
        Me.Label50.Text = "Datatype: "
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelBtns
        '
        Me.PanelBtns.Controls.Add(Me.GrpSep)
        Me.PanelBtns.Controls.Add(Me.chkDefaultView)
        Me.PanelBtns.Controls.Add(Me.cmdCancel)
        Me.PanelBtns.Controls.Add(Me.cmdOk)
        Me.PanelBtns.Controls.Add(Me.InvCmb)
        Me.PanelBtns.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBtns.Location = New System.Drawing.Point(0, 276)
        Me.PanelBtns.Name = "PanelBtns"
        Me.PanelBtns.Size = New System.Drawing.Size(422, 31)
        Me.PanelBtns.TabIndex = 5
        '
        'GrpSep
        '
        Me.GrpSep.Dock = System.Windows.Forms.DockStyle.Top
        Me.GrpSep.Location = New System.Drawing.Point(0, 0)
        Me.GrpSep.Name = "GrpSep"
        Me.GrpSep.Size = New System.Drawing.Size(422, 3)
        Me.GrpSep.TabIndex = 10
        Me.GrpSep.TabStop = False
        Me.GrpSep.Text = "GroupBox1"
        '
        'PanDescription
        '
        Me.PanDescription.Controls.Add(Me.txtDescription)
        Me.PanDescription.Controls.Add(Me.LblDescription)
        Me.PanDescription.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanDescription.Location = New System.Drawing.Point(0, 77)
        Me.PanDescription.Name = "PanDescription"
        Me.PanDescription.Size = New System.Drawing.Size(422, 46)
        Me.PanDescription.TabIndex = 3
        '
        'PanMultilines
        '
        Me.PanMultilines.Controls.Add(Me.txtNumline)
        Me.PanMultilines.Controls.Add(Me.Label10)
        Me.PanMultilines.Location = New System.Drawing.Point(0, 122)
        Me.PanMultilines.Name = "PanMultilines"
        Me.PanMultilines.Size = New System.Drawing.Size(418, 28)
        Me.PanMultilines.TabIndex = 4
        Me.PanMultilines.Visible = False
        '
        'PanText
        '
        Me.PanText.Controls.Add(Me.Label43)
        Me.PanText.Controls.Add(Me.txtMaxchar)
        Me.PanText.Controls.Add(Me.Label44)
        Me.PanText.Controls.Add(Me.txtdefault)
        Me.PanText.Controls.Add(Me.optCv)
        Me.PanText.Controls.Add(Me.optText)
        Me.PanText.Location = New System.Drawing.Point(0, 122)
        Me.PanText.Name = "PanText"
        Me.PanText.Size = New System.Drawing.Size(418, 71)
        Me.PanText.TabIndex = 4
        Me.PanText.Visible = False
        '
        'PanYesNo
        '
        Me.PanYesNo.Controls.Add(Me.Ono)
        Me.PanYesNo.Controls.Add(Me.Oyes)
        Me.PanYesNo.Controls.Add(Me.Label32)
        Me.PanYesNo.Location = New System.Drawing.Point(0, 122)
        Me.PanYesNo.Name = "PanYesNo"
        Me.PanYesNo.Size = New System.Drawing.Size(418, 22)
        Me.PanYesNo.TabIndex = 4
        Me.PanYesNo.Visible = False
        '
        'PanLookup
        '
        Me.PanLookup.Controls.Add(Me.cmbColoumn)
        Me.PanLookup.Controls.Add(Me.cmbLists)
        Me.PanLookup.Controls.Add(Me.Label29)
        Me.PanLookup.Controls.Add(Me.Label33)
        Me.PanLookup.Location = New System.Drawing.Point(0, 122)
        Me.PanLookup.Name = "PanLookup"
        Me.PanLookup.Size = New System.Drawing.Size(418, 54)
        Me.PanLookup.TabIndex = 4
        Me.PanLookup.Visible = False
        '
        'PanChoice
        '
        Me.PanChoice.Controls.Add(Me.PanChoicesDefault)
        Me.PanChoice.Controls.Add(Me.PanChoiceFillin)
        Me.PanChoice.Controls.Add(Me.Label13)
        Me.PanChoice.Controls.Add(Me.Label12)
        Me.PanChoice.Controls.Add(Me.txtChoices)
        Me.PanChoice.Controls.Add(Me.Label15)
        Me.PanChoice.Location = New System.Drawing.Point(0, 122)
        Me.PanChoice.Name = "PanChoice"
        Me.PanChoice.Size = New System.Drawing.Size(418, 116)
        Me.PanChoice.TabIndex = 4
        Me.PanChoice.Visible = False
        '
        'PanNumber
        '
        Me.PanNumber.Controls.Add(Me.Label5)
        Me.PanNumber.Controls.Add(Me.txtMin)
        Me.PanNumber.Controls.Add(Me.Label19)
        Me.PanNumber.Controls.Add(Me.chkPer)
        Me.PanNumber.Controls.Add(Me.txtDe)
        Me.PanNumber.Controls.Add(Me.optCalc)
        Me.PanNumber.Controls.Add(Me.optNo)
        Me.PanNumber.Controls.Add(Me.cmbNumdecPlaces)
        Me.PanNumber.Controls.Add(Me.Label14)
        Me.PanNumber.Controls.Add(Me.txtMax)
        Me.PanNumber.Controls.Add(Me.Label20)
        Me.PanNumber.Location = New System.Drawing.Point(0, 122)
        Me.PanNumber.Name = "PanNumber"
        Me.PanNumber.Size = New System.Drawing.Size(418, 131)
        Me.PanNumber.TabIndex = 4
        Me.PanNumber.Visible = False
        '
        'PanHyperLink
        '
        Me.PanHyperLink.Controls.Add(Me.cmbH)
        Me.PanHyperLink.Controls.Add(Me.Label35)
        Me.PanHyperLink.Location = New System.Drawing.Point(0, 122)
        Me.PanHyperLink.Name = "PanHyperLink"
        Me.PanHyperLink.Size = New System.Drawing.Size(418, 28)
        Me.PanHyperLink.TabIndex = 4
        Me.PanHyperLink.Visible = False
        '
        'PanCurrency
        '
        Me.PanCurrency.Controls.Add(Me.Label1)
        Me.PanCurrency.Controls.Add(Me.Label2)
        Me.PanCurrency.Controls.Add(Me.optCur)
        Me.PanCurrency.Controls.Add(Me.txtDef)
        Me.PanCurrency.Controls.Add(Me.OptC)
        Me.PanCurrency.Controls.Add(Me.Label18)
        Me.PanCurrency.Controls.Add(Me.cmbNumDec)
        Me.PanCurrency.Controls.Add(Me.Label23)
        Me.PanCurrency.Controls.Add(Me.txtMa)
        Me.PanCurrency.Controls.Add(Me.txtMi)
        Me.PanCurrency.Controls.Add(Me.Label27)
        Me.PanCurrency.Controls.Add(Me.cmbCurrencyformat)
        Me.PanCurrency.Location = New System.Drawing.Point(0, 122)
        Me.PanCurrency.Name = "PanCurrency"
        Me.PanCurrency.Size = New System.Drawing.Size(418, 141)
        Me.PanCurrency.TabIndex = 4
        Me.PanCurrency.Visible = False
        '
        'PanDate
        '
        Me.PanDate.Controls.Add(Me.PanDateDefaultValue)
        Me.PanDate.Controls.Add(Me.PanDateFormat)
        Me.PanDate.Controls.Add(Me.Label28)
        Me.PanDate.Controls.Add(Me.Label30)
        Me.PanDate.Location = New System.Drawing.Point(0, 122)
        Me.PanDate.Name = "PanDate"
        Me.PanDate.Size = New System.Drawing.Size(418, 143)
        Me.PanDate.TabIndex = 4
        Me.PanDate.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 52)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(422, 3)
        Me.GroupBox1.TabIndex = 151
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        '
        'frmOptionalValues
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(422, 307)
        Me.ControlBox = False
        Me.Controls.Add(Me.PanLookup)
        Me.Controls.Add(Me.PanHyperLink)
        Me.Controls.Add(Me.PanYesNo)
        Me.Controls.Add(Me.PanDate)
        Me.Controls.Add(Me.PanChoice)
        Me.Controls.Add(Me.PanCurrency)
        Me.Controls.Add(Me.PanText)
        Me.Controls.Add(Me.PanelBtns)
        Me.Controls.Add(Me.PanDescription)
        Me.Controls.Add(Me.PanDataType)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label49)
        Me.Controls.Add(Me.Label47)
        Me.Controls.Add(Me.PanNumber)
        Me.Controls.Add(Me.PanMultilines)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmOptionalValues"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Additional Values"
        Me.PanChoicesDefault.ResumeLayout(False)
        Me.PanChoiceFillin.ResumeLayout(False)
        Me.PanDateDefaultValue.ResumeLayout(False)
        Me.PanDateFormat.ResumeLayout(False)
        Me.PanDataType.ResumeLayout(False)
        Me.PanelBtns.ResumeLayout(False)
        Me.PanDescription.ResumeLayout(False)
        Me.PanMultilines.ResumeLayout(False)
        Me.PanText.ResumeLayout(False)
        Me.PanYesNo.ResumeLayout(False)
        Me.PanLookup.ResumeLayout(False)
        Me.PanChoice.ResumeLayout(False)
        Me.PanNumber.ResumeLayout(False)
        Me.PanHyperLink.ResumeLayout(False)
        Me.PanCurrency.ResumeLayout(False)
        Me.PanDate.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
