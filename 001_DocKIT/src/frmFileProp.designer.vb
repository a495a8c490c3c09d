Partial Class frmFileProp
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Private components As System.ComponentModel.IContainer
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents CmdReset As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents LblTitle As System.Windows.Forms.Label
    Friend WithEvents PanelBtns As System.Windows.Forms.Panel
    Friend WithEvents Sep1 As System.Windows.Forms.GroupBox
    Friend WithEvents Sep2 As System.Windows.Forms.GroupBox
    Friend WithEvents CmbDTypeKeywords As System.Windows.Forms.ComboBox
    Friend WithEvents CmbDTypeCategory As System.Windows.Forms.ComboBox
    Friend WithEvents LblDTypeAuthor As System.Windows.Forms.Label
    Friend WithEvents LblDTypeTitle As System.Windows.Forms.Label
    Public WithEvents TxtComments As System.Windows.Forms.TextBox
    Public WithEvents TxtKeywords As System.Windows.Forms.TextBox
    Public WithEvents TxtCategory As System.Windows.Forms.TextBox
    Public WithEvents TxtAuthor As System.Windows.Forms.TextBox
    Public WithEvents TxtTitle As System.Windows.Forms.TextBox
    Public WithEvents ChkComments As System.Windows.Forms.CheckBox
    Public WithEvents ChkKeywords As System.Windows.Forms.CheckBox
    Public WithEvents ChkCategory As System.Windows.Forms.CheckBox
    Public WithEvents ChkAuthor As System.Windows.Forms.CheckBox
    Public WithEvents ChkTitle As System.Windows.Forms.CheckBox
    Friend WithEvents LblTDataType As System.Windows.Forms.Label
    Friend WithEvents LblTSharePointField As System.Windows.Forms.Label
    Friend WithEvents LblTFileProp As System.Windows.Forms.Label
    Friend WithEvents Sep3 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtSeparator As System.Windows.Forms.TextBox
    Friend WithEvents LblMC As System.Windows.Forms.Label
    Friend WithEvents PanelProperties As System.Windows.Forms.Panel
    Friend WithEvents PanelSeparator As System.Windows.Forms.Panel
    Friend WithEvents PanelTitle As System.Windows.Forms.Panel
    Public WithEvents CmdSelectAll As System.Windows.Forms.Button
    Public WithEvents CmdClearAll As System.Windows.Forms.Button
    Public WithEvents ChkSubject As System.Windows.Forms.CheckBox
    Public WithEvents TxtSubject As System.Windows.Forms.TextBox
    Public WithEvents ChkManager As System.Windows.Forms.CheckBox
    Public WithEvents TxtManager As System.Windows.Forms.TextBox
    Public WithEvents ChkCompany As System.Windows.Forms.CheckBox
    Public WithEvents TxtCompany As System.Windows.Forms.TextBox
    Friend WithEvents LblDTypeComments As System.Windows.Forms.Label
    Friend WithEvents LblDTypeManager As System.Windows.Forms.Label
    Friend WithEvents LblDTypeSubject As System.Windows.Forms.Label
    Friend WithEvents LblDTypeCompany As System.Windows.Forms.Label
    Public WithEvents CmdTips As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Sep4 As System.Windows.Forms.GroupBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmFileProp))
        Me.LblTitle = New System.Windows.Forms.Label
        Me.PanelBtns = New System.Windows.Forms.Panel
        Me.CmdReset = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.CmdTips = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Sep4 = New System.Windows.Forms.GroupBox
        Me.Sep1 = New System.Windows.Forms.GroupBox
        Me.Sep2 = New System.Windows.Forms.GroupBox
        Me.CmbDTypeKeywords = New System.Windows.Forms.ComboBox
        Me.CmbDTypeCategory = New System.Windows.Forms.ComboBox
        Me.LblDTypeAuthor = New System.Windows.Forms.Label
        Me.LblDTypeTitle = New System.Windows.Forms.Label
        Me.TxtComments = New System.Windows.Forms.TextBox
        Me.TxtKeywords = New System.Windows.Forms.TextBox
        Me.TxtCategory = New System.Windows.Forms.TextBox
        Me.TxtAuthor = New System.Windows.Forms.TextBox
        Me.TxtTitle = New System.Windows.Forms.TextBox
        Me.ChkComments = New System.Windows.Forms.CheckBox
        Me.ChkKeywords = New System.Windows.Forms.CheckBox
        Me.ChkCategory = New System.Windows.Forms.CheckBox
        Me.ChkAuthor = New System.Windows.Forms.CheckBox
        Me.ChkTitle = New System.Windows.Forms.CheckBox
        Me.LblTDataType = New System.Windows.Forms.Label
        Me.LblTSharePointField = New System.Windows.Forms.Label
        Me.LblTFileProp = New System.Windows.Forms.Label
        Me.Sep3 = New System.Windows.Forms.GroupBox
        Me.TxtSeparator = New System.Windows.Forms.TextBox
        Me.LblMC = New System.Windows.Forms.Label
        Me.PanelProperties = New System.Windows.Forms.Panel
        Me.LblDTypeComments = New System.Windows.Forms.Label
        Me.LblDTypeManager = New System.Windows.Forms.Label
        Me.LblDTypeSubject = New System.Windows.Forms.Label
        Me.ChkSubject = New System.Windows.Forms.CheckBox
        Me.TxtSubject = New System.Windows.Forms.TextBox
        Me.ChkManager = New System.Windows.Forms.CheckBox
        Me.TxtManager = New System.Windows.Forms.TextBox
        Me.ChkCompany = New System.Windows.Forms.CheckBox
        Me.TxtCompany = New System.Windows.Forms.TextBox
        Me.LblDTypeCompany = New System.Windows.Forms.Label
        Me.PanelTitle = New System.Windows.Forms.Panel
        Me.PanelSeparator = New System.Windows.Forms.Panel
        Me.CmdClearAll = New System.Windows.Forms.Button
        Me.CmdSelectAll = New System.Windows.Forms.Button
        Me.PanelBtns.SuspendLayout()
        Me.PanelProperties.SuspendLayout()
        Me.PanelTitle.SuspendLayout()
        Me.PanelSeparator.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblTitle
        '
        Me.LblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblTitle.Location = New System.Drawing.Point(0, 0)
        Me.LblTitle.Name = "LblTitle"
        Me.LblTitle.Size = New System.Drawing.Size(540, 80)
        Me.LblTitle.TabIndex = 0
        Me.LblTitle.Tag = ""
        Me.LblTitle.Text = "Select File Properties to update in SharePoint Library. You can edit Column Name" & _
            " in the textbox. DocKIT will update the Column entered in the textbox with the v" & _
            "alue in file system property. You can select the data type and specify the separ" & _
            "ator character (comma by default) for Category and Keywords properties below." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Note: DocKIT will create the file properties with the Column Name enter" & _
            "ed in the textbox, if not present in the destination library." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'PanelBtns
        '
        Me.PanelBtns.Controls.Add(Me.CmdReset)
        Me.PanelBtns.Controls.Add(Me.cmdOK)
        Me.PanelBtns.Controls.Add(Me.cmdCancel)
        Me.PanelBtns.Controls.Add(Me.CmdTips)
        Me.PanelBtns.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBtns.DockPadding.Right = -2
        Me.PanelBtns.Location = New System.Drawing.Point(0, 339)
        Me.PanelBtns.Name = "PanelBtns"
        Me.PanelBtns.Size = New System.Drawing.Size(540, 30)
        Me.PanelBtns.TabIndex = 4
        '
        'CmdReset
        '
        Me.CmdReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdReset.Location = New System.Drawing.Point(258, 4)
        Me.CmdReset.Name = "CmdReset"
        Me.CmdReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdReset.Size = New System.Drawing.Size(118, 24)
        Me.CmdReset.TabIndex = 0
        Me.CmdReset.Text = "&Restore defaults"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Location = New System.Drawing.Point(382, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(78, 24)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(460, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(78, 24)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "&Cancel"
        '
        'CmdTips
        '
        Me.CmdTips.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdTips.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdTips.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdTips.ImageIndex = 0
        Me.CmdTips.ImageList = Me.ImageList1
        Me.CmdTips.Location = New System.Drawing.Point(2, 3)
        Me.CmdTips.Name = "CmdTips"
        Me.CmdTips.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdTips.Size = New System.Drawing.Size(30, 27)
        Me.CmdTips.TabIndex = 41
        Me.CmdTips.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(24, 24)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'Sep4
        '
        Me.Sep4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Sep4.Location = New System.Drawing.Point(0, 336)
        Me.Sep4.Name = "Sep4"
        Me.Sep4.Size = New System.Drawing.Size(540, 3)
        Me.Sep4.TabIndex = 3
        Me.Sep4.TabStop = False
        '
        'Sep1
        '
        Me.Sep1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Sep1.Location = New System.Drawing.Point(0, 0)
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(542, 3)
        Me.Sep1.TabIndex = 0
        Me.Sep1.TabStop = False
        '
        'Sep2
        '
        Me.Sep2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Sep2.Location = New System.Drawing.Point(0, 25)
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(542, 3)
        Me.Sep2.TabIndex = 4
        Me.Sep2.TabStop = False
        '
        'CmbDTypeKeywords
        '
        Me.CmbDTypeKeywords.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbDTypeKeywords.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDTypeKeywords.DropDownWidth = 210
        Me.CmbDTypeKeywords.Enabled = False
        Me.CmbDTypeKeywords.Location = New System.Drawing.Point(348, 126)
        Me.CmbDTypeKeywords.Name = "CmbDTypeKeywords"
        Me.CmbDTypeKeywords.Size = New System.Drawing.Size(188, 21)
        Me.CmbDTypeKeywords.TabIndex = 21
        '
        'CmbDTypeCategory
        '
        Me.CmbDTypeCategory.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbDTypeCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDTypeCategory.DropDownWidth = 210
        Me.CmbDTypeCategory.Enabled = False
        Me.CmbDTypeCategory.Location = New System.Drawing.Point(348, 103)
        Me.CmbDTypeCategory.Name = "CmbDTypeCategory"
        Me.CmbDTypeCategory.Size = New System.Drawing.Size(188, 21)
        Me.CmbDTypeCategory.TabIndex = 18
        '
        'LblDTypeAuthor
        '
        Me.LblDTypeAuthor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblDTypeAuthor.BackColor = System.Drawing.SystemColors.Control
        Me.LblDTypeAuthor.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.LblDTypeAuthor.Location = New System.Drawing.Point(348, 80)
        Me.LblDTypeAuthor.Name = "LblDTypeAuthor"
        Me.LblDTypeAuthor.Size = New System.Drawing.Size(190, 21)
        Me.LblDTypeAuthor.TabIndex = 15
        Me.LblDTypeAuthor.Text = "Single line of text"
        Me.LblDTypeAuthor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblDTypeTitle
        '
        Me.LblDTypeTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblDTypeTitle.BackColor = System.Drawing.SystemColors.Control
        Me.LblDTypeTitle.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.LblDTypeTitle.Location = New System.Drawing.Point(348, 35)
        Me.LblDTypeTitle.Name = "LblDTypeTitle"
        Me.LblDTypeTitle.Size = New System.Drawing.Size(190, 21)
        Me.LblDTypeTitle.TabIndex = 9
        Me.LblDTypeTitle.Text = "Single line of text"
        Me.LblDTypeTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtComments
        '
        Me.TxtComments.AcceptsReturn = True
        Me.TxtComments.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtComments.AutoSize = False
        Me.TxtComments.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtComments.Enabled = False
        Me.TxtComments.Location = New System.Drawing.Point(136, 149)
        Me.TxtComments.MaxLength = 100
        Me.TxtComments.Name = "TxtComments"
        Me.TxtComments.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtComments.Size = New System.Drawing.Size(204, 21)
        Me.TxtComments.TabIndex = 23
        Me.TxtComments.Tag = ""
        Me.TxtComments.Text = "Comments"
        '
        'TxtKeywords
        '
        Me.TxtKeywords.AcceptsReturn = True
        Me.TxtKeywords.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtKeywords.AutoSize = False
        Me.TxtKeywords.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtKeywords.Enabled = False
        Me.TxtKeywords.Location = New System.Drawing.Point(136, 126)
        Me.TxtKeywords.MaxLength = 100
        Me.TxtKeywords.Name = "TxtKeywords"
        Me.TxtKeywords.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtKeywords.Size = New System.Drawing.Size(204, 21)
        Me.TxtKeywords.TabIndex = 20
        Me.TxtKeywords.Tag = ""
        Me.TxtKeywords.Text = "Keywords"
        '
        'TxtCategory
        '
        Me.TxtCategory.AcceptsReturn = True
        Me.TxtCategory.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtCategory.AutoSize = False
        Me.TxtCategory.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtCategory.Enabled = False
        Me.TxtCategory.Location = New System.Drawing.Point(136, 103)
        Me.TxtCategory.MaxLength = 100
        Me.TxtCategory.Name = "TxtCategory"
        Me.TxtCategory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCategory.Size = New System.Drawing.Size(204, 21)
        Me.TxtCategory.TabIndex = 17
        Me.TxtCategory.Tag = ""
        Me.TxtCategory.Text = "Category"
        '
        'TxtAuthor
        '
        Me.TxtAuthor.AcceptsReturn = True
        Me.TxtAuthor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtAuthor.AutoSize = False
        Me.TxtAuthor.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtAuthor.Enabled = False
        Me.TxtAuthor.Location = New System.Drawing.Point(136, 80)
        Me.TxtAuthor.MaxLength = 100
        Me.TxtAuthor.Name = "TxtAuthor"
        Me.TxtAuthor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtAuthor.Size = New System.Drawing.Size(204, 21)
        Me.TxtAuthor.TabIndex = 14
        Me.TxtAuthor.Tag = ""
        Me.TxtAuthor.Text = "Author"
        '
        'TxtTitle
        '
        Me.TxtTitle.AcceptsReturn = True
        Me.TxtTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtTitle.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtTitle.Enabled = False
        Me.TxtTitle.Location = New System.Drawing.Point(136, 35)
        Me.TxtTitle.MaxLength = 100
        Me.TxtTitle.Name = "TxtTitle"
        Me.TxtTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtTitle.Size = New System.Drawing.Size(204, 20)
        Me.TxtTitle.TabIndex = 8
        Me.TxtTitle.Tag = ""
        Me.TxtTitle.Text = "Title"
        '
        'ChkComments
        '
        Me.ChkComments.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkComments.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkComments.Location = New System.Drawing.Point(8, 149)
        Me.ChkComments.Name = "ChkComments"
        Me.ChkComments.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkComments.Size = New System.Drawing.Size(78, 21)
        Me.ChkComments.TabIndex = 22
        Me.ChkComments.Tag = "Comments"
        Me.ChkComments.Text = "Comments"
        '
        'ChkKeywords
        '
        Me.ChkKeywords.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkKeywords.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkKeywords.Location = New System.Drawing.Point(8, 126)
        Me.ChkKeywords.Name = "ChkKeywords"
        Me.ChkKeywords.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkKeywords.Size = New System.Drawing.Size(74, 21)
        Me.ChkKeywords.TabIndex = 19
        Me.ChkKeywords.Tag = "Keywords"
        Me.ChkKeywords.Text = "Keywords"
        '
        'ChkCategory
        '
        Me.ChkCategory.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkCategory.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkCategory.Location = New System.Drawing.Point(8, 103)
        Me.ChkCategory.Name = "ChkCategory"
        Me.ChkCategory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkCategory.Size = New System.Drawing.Size(70, 21)
        Me.ChkCategory.TabIndex = 16
        Me.ChkCategory.Tag = "Category"
        Me.ChkCategory.Text = "Category"
        '
        'ChkAuthor
        '
        Me.ChkAuthor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkAuthor.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkAuthor.Location = New System.Drawing.Point(8, 80)
        Me.ChkAuthor.Name = "ChkAuthor"
        Me.ChkAuthor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkAuthor.Size = New System.Drawing.Size(58, 21)
        Me.ChkAuthor.TabIndex = 13
        Me.ChkAuthor.Tag = "Author"
        Me.ChkAuthor.Text = "Author"
        '
        'ChkTitle
        '
        Me.ChkTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkTitle.Location = New System.Drawing.Point(8, 35)
        Me.ChkTitle.Name = "ChkTitle"
        Me.ChkTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkTitle.Size = New System.Drawing.Size(46, 21)
        Me.ChkTitle.TabIndex = 7
        Me.ChkTitle.Tag = "Title"
        Me.ChkTitle.Text = "Title"
        '
        'LblTDataType
        '
        Me.LblTDataType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblTDataType.Location = New System.Drawing.Point(348, 7)
        Me.LblTDataType.Name = "LblTDataType"
        Me.LblTDataType.Size = New System.Drawing.Size(57, 16)
        Me.LblTDataType.TabIndex = 3
        Me.LblTDataType.Text = "Data Type"
        '
        'LblTSharePointField
        '
        Me.LblTSharePointField.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblTSharePointField.Location = New System.Drawing.Point(94, 7)
        Me.LblTSharePointField.Name = "LblTSharePointField"
        Me.LblTSharePointField.Size = New System.Drawing.Size(136, 16)
        Me.LblTSharePointField.TabIndex = 2
        Me.LblTSharePointField.Text = "SharePoint Column Name"
        '
        'LblTFileProp
        '
        Me.LblTFileProp.Location = New System.Drawing.Point(8, 7)
        Me.LblTFileProp.Name = "LblTFileProp"
        Me.LblTFileProp.Size = New System.Drawing.Size(78, 16)
        Me.LblTFileProp.TabIndex = 1
        Me.LblTFileProp.Text = "File Properties"
        '
        'Sep3
        '
        Me.Sep3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Sep3.Location = New System.Drawing.Point(0, 0)
        Me.Sep3.Name = "Sep3"
        Me.Sep3.Size = New System.Drawing.Size(542, 3)
        Me.Sep3.TabIndex = 0
        Me.Sep3.TabStop = False
        '
        'TxtSeparator
        '
        Me.TxtSeparator.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtSeparator.Enabled = False
        Me.TxtSeparator.Location = New System.Drawing.Point(516, 9)
        Me.TxtSeparator.MaxLength = 1
        Me.TxtSeparator.Name = "TxtSeparator"
        Me.TxtSeparator.Size = New System.Drawing.Size(18, 20)
        Me.TxtSeparator.TabIndex = 5
        Me.TxtSeparator.Text = ","
        Me.TxtSeparator.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblMC
        '
        Me.LblMC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblMC.AutoSize = True
        Me.LblMC.Location = New System.Drawing.Point(340, 11)
        Me.LblMC.Name = "LblMC"
        Me.LblMC.Size = New System.Drawing.Size(185, 16)
        Me.LblMC.TabIndex = 4
        Me.LblMC.Text = "Separator for Choice (Checkboxes):"
        '
        'PanelProperties
        '
        Me.PanelProperties.Controls.Add(Me.LblDTypeComments)
        Me.PanelProperties.Controls.Add(Me.LblDTypeManager)
        Me.PanelProperties.Controls.Add(Me.LblDTypeSubject)
        Me.PanelProperties.Controls.Add(Me.ChkSubject)
        Me.PanelProperties.Controls.Add(Me.TxtSubject)
        Me.PanelProperties.Controls.Add(Me.ChkManager)
        Me.PanelProperties.Controls.Add(Me.TxtManager)
        Me.PanelProperties.Controls.Add(Me.ChkCompany)
        Me.PanelProperties.Controls.Add(Me.TxtCompany)
        Me.PanelProperties.Controls.Add(Me.LblDTypeCompany)
        Me.PanelProperties.Controls.Add(Me.PanelTitle)
        Me.PanelProperties.Controls.Add(Me.ChkTitle)
        Me.PanelProperties.Controls.Add(Me.TxtTitle)
        Me.PanelProperties.Controls.Add(Me.LblDTypeTitle)
        Me.PanelProperties.Controls.Add(Me.ChkAuthor)
        Me.PanelProperties.Controls.Add(Me.TxtAuthor)
        Me.PanelProperties.Controls.Add(Me.LblDTypeAuthor)
        Me.PanelProperties.Controls.Add(Me.ChkCategory)
        Me.PanelProperties.Controls.Add(Me.TxtCategory)
        Me.PanelProperties.Controls.Add(Me.CmbDTypeCategory)
        Me.PanelProperties.Controls.Add(Me.ChkKeywords)
        Me.PanelProperties.Controls.Add(Me.TxtKeywords)
        Me.PanelProperties.Controls.Add(Me.CmbDTypeKeywords)
        Me.PanelProperties.Controls.Add(Me.ChkComments)
        Me.PanelProperties.Controls.Add(Me.TxtComments)
        Me.PanelProperties.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelProperties.DockPadding.Right = -2
        Me.PanelProperties.Location = New System.Drawing.Point(0, 80)
        Me.PanelProperties.Name = "PanelProperties"
        Me.PanelProperties.Size = New System.Drawing.Size(540, 256)
        Me.PanelProperties.TabIndex = 1
        '
        'LblDTypeComments
        '
        Me.LblDTypeComments.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblDTypeComments.BackColor = System.Drawing.SystemColors.Control
        Me.LblDTypeComments.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.LblDTypeComments.Location = New System.Drawing.Point(348, 149)
        Me.LblDTypeComments.Name = "LblDTypeComments"
        Me.LblDTypeComments.Size = New System.Drawing.Size(190, 21)
        Me.LblDTypeComments.TabIndex = 24
        Me.LblDTypeComments.Text = "Multiple lines of text"
        Me.LblDTypeComments.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblDTypeManager
        '
        Me.LblDTypeManager.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblDTypeManager.BackColor = System.Drawing.SystemColors.Control
        Me.LblDTypeManager.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.LblDTypeManager.Location = New System.Drawing.Point(348, 172)
        Me.LblDTypeManager.Name = "LblDTypeManager"
        Me.LblDTypeManager.Size = New System.Drawing.Size(190, 21)
        Me.LblDTypeManager.TabIndex = 27
        Me.LblDTypeManager.Text = "Single line of text"
        Me.LblDTypeManager.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblDTypeSubject
        '
        Me.LblDTypeSubject.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblDTypeSubject.BackColor = System.Drawing.SystemColors.Control
        Me.LblDTypeSubject.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.LblDTypeSubject.Location = New System.Drawing.Point(348, 57)
        Me.LblDTypeSubject.Name = "LblDTypeSubject"
        Me.LblDTypeSubject.Size = New System.Drawing.Size(190, 21)
        Me.LblDTypeSubject.TabIndex = 12
        Me.LblDTypeSubject.Text = "Single line of text"
        Me.LblDTypeSubject.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ChkSubject
        '
        Me.ChkSubject.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkSubject.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkSubject.Location = New System.Drawing.Point(8, 57)
        Me.ChkSubject.Name = "ChkSubject"
        Me.ChkSubject.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkSubject.Size = New System.Drawing.Size(62, 21)
        Me.ChkSubject.TabIndex = 10
        Me.ChkSubject.Tag = "Subject"
        Me.ChkSubject.Text = "Subject"
        '
        'TxtSubject
        '
        Me.TxtSubject.AcceptsReturn = True
        Me.TxtSubject.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtSubject.AutoSize = False
        Me.TxtSubject.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtSubject.Enabled = False
        Me.TxtSubject.Location = New System.Drawing.Point(136, 57)
        Me.TxtSubject.MaxLength = 100
        Me.TxtSubject.Name = "TxtSubject"
        Me.TxtSubject.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtSubject.Size = New System.Drawing.Size(204, 21)
        Me.TxtSubject.TabIndex = 11
        Me.TxtSubject.Tag = ""
        Me.TxtSubject.Text = "Subject"
        '
        'ChkManager
        '
        Me.ChkManager.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkManager.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkManager.Location = New System.Drawing.Point(8, 172)
        Me.ChkManager.Name = "ChkManager"
        Me.ChkManager.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkManager.Size = New System.Drawing.Size(68, 21)
        Me.ChkManager.TabIndex = 25
        Me.ChkManager.Tag = "Manager"
        Me.ChkManager.Text = "Manager"
        '
        'TxtManager
        '
        Me.TxtManager.AcceptsReturn = True
        Me.TxtManager.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtManager.AutoSize = False
        Me.TxtManager.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtManager.Enabled = False
        Me.TxtManager.Location = New System.Drawing.Point(136, 172)
        Me.TxtManager.MaxLength = 100
        Me.TxtManager.Name = "TxtManager"
        Me.TxtManager.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtManager.Size = New System.Drawing.Size(204, 21)
        Me.TxtManager.TabIndex = 26
        Me.TxtManager.Tag = ""
        Me.TxtManager.Text = "Manager"
        '
        'ChkCompany
        '
        Me.ChkCompany.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkCompany.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkCompany.Location = New System.Drawing.Point(8, 195)
        Me.ChkCompany.Name = "ChkCompany"
        Me.ChkCompany.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkCompany.Size = New System.Drawing.Size(72, 21)
        Me.ChkCompany.TabIndex = 28
        Me.ChkCompany.Tag = "Company"
        Me.ChkCompany.Text = "Company"
        '
        'TxtCompany
        '
        Me.TxtCompany.AcceptsReturn = True
        Me.TxtCompany.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtCompany.AutoSize = False
        Me.TxtCompany.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtCompany.Enabled = False
        Me.TxtCompany.Location = New System.Drawing.Point(136, 195)
        Me.TxtCompany.MaxLength = 100
        Me.TxtCompany.Name = "TxtCompany"
        Me.TxtCompany.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCompany.Size = New System.Drawing.Size(204, 21)
        Me.TxtCompany.TabIndex = 29
        Me.TxtCompany.Tag = ""
        Me.TxtCompany.Text = "Company"
        '
        'LblDTypeCompany
        '
        Me.LblDTypeCompany.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblDTypeCompany.BackColor = System.Drawing.SystemColors.Control
        Me.LblDTypeCompany.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.LblDTypeCompany.Location = New System.Drawing.Point(348, 195)
        Me.LblDTypeCompany.Name = "LblDTypeCompany"
        Me.LblDTypeCompany.Size = New System.Drawing.Size(190, 21)
        Me.LblDTypeCompany.TabIndex = 30
        Me.LblDTypeCompany.Text = "Multiple lines of text"
        Me.LblDTypeCompany.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelTitle
        '
        Me.PanelTitle.Controls.Add(Me.LblTDataType)
        Me.PanelTitle.Controls.Add(Me.LblTSharePointField)
        Me.PanelTitle.Controls.Add(Me.LblTFileProp)
        Me.PanelTitle.Controls.Add(Me.Sep2)
        Me.PanelTitle.Controls.Add(Me.Sep1)
        Me.PanelTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTitle.Location = New System.Drawing.Point(0, 0)
        Me.PanelTitle.Name = "PanelTitle"
        Me.PanelTitle.Size = New System.Drawing.Size(542, 28)
        Me.PanelTitle.TabIndex = 0
        '
        'PanelSeparator
        '
        Me.PanelSeparator.Controls.Add(Me.CmdClearAll)
        Me.PanelSeparator.Controls.Add(Me.CmdSelectAll)
        Me.PanelSeparator.Controls.Add(Me.TxtSeparator)
        Me.PanelSeparator.Controls.Add(Me.Sep3)
        Me.PanelSeparator.Controls.Add(Me.LblMC)
        Me.PanelSeparator.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelSeparator.DockPadding.Right = -2
        Me.PanelSeparator.Location = New System.Drawing.Point(0, 300)
        Me.PanelSeparator.Name = "PanelSeparator"
        Me.PanelSeparator.Size = New System.Drawing.Size(540, 36)
        Me.PanelSeparator.TabIndex = 2
        '
        'CmdClearAll
        '
        Me.CmdClearAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdClearAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdClearAll.Location = New System.Drawing.Point(76, 8)
        Me.CmdClearAll.Name = "CmdClearAll"
        Me.CmdClearAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdClearAll.Size = New System.Drawing.Size(70, 24)
        Me.CmdClearAll.TabIndex = 3
        Me.CmdClearAll.Text = "C&lear All"
        '
        'CmdSelectAll
        '
        Me.CmdSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdSelectAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdSelectAll.Location = New System.Drawing.Point(6, 8)
        Me.CmdSelectAll.Name = "CmdSelectAll"
        Me.CmdSelectAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdSelectAll.Size = New System.Drawing.Size(70, 24)
        Me.CmdSelectAll.TabIndex = 2
        Me.CmdSelectAll.Text = "&Select All"
        '
        'frmFileProp
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(540, 369)
        Me.Controls.Add(Me.PanelSeparator)
        Me.Controls.Add(Me.PanelProperties)
        Me.Controls.Add(Me.LblTitle)
        Me.Controls.Add(Me.Sep4)
        Me.Controls.Add(Me.PanelBtns)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFileProp"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "File Properties"
        Me.PanelBtns.ResumeLayout(False)
        Me.PanelProperties.ResumeLayout(False)
        Me.PanelTitle.ResumeLayout(False)
        Me.PanelSeparator.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
