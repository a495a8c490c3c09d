<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFileTypes
    Inherits System.Windows.Forms.Form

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdOk = New System.Windows.Forms.Button
        Me.lvwFiles = New System.Windows.Forms.ListView
        Me.ColFileType = New System.Windows.Forms.ColumnHeader
        Me.ColDescription = New System.Windows.Forms.ColumnHeader
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.chkAll = New System.Windows.Forms.CheckBox
        Me.LblOption = New System.Windows.Forms.Label
        Me.OptImport = New System.Windows.Forms.RadioButton
        Me.OptIgnore = New System.Windows.Forms.RadioButton
        Me.LblTitle = New System.Windows.Forms.Label
        Me.LblNewFileType = New System.Windows.Forms.Label
        Me.TxtFileType = New System.Windows.Forms.TextBox
        Me.TxtFileDescription = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.CmdAdd = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GrpSep1 = New System.Windows.Forms.GroupBox
        Me.PnlOptions = New System.Windows.Forms.Panel
        Me.PnlButtons = New System.Windows.Forms.Panel
        Me.PnlSeperator = New System.Windows.Forms.Panel
        Me.GroupBox1.SuspendLayout()
        Me.PnlOptions.SuspendLayout()
        Me.PnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOk.Location = New System.Drawing.Point(274, 6)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOk.Size = New System.Drawing.Size(74, 26)
        Me.cmdOk.TabIndex = 4
        Me.cmdOk.Text = "&OK"
        '
        'lvwFiles
        '
        Me.lvwFiles.CheckBoxes = True
        Me.lvwFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColFileType, Me.ColDescription})
        Me.lvwFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwFiles.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwFiles.HideSelection = False
        Me.lvwFiles.Location = New System.Drawing.Point(1, 52)
        Me.lvwFiles.Name = "lvwFiles"
        Me.lvwFiles.Size = New System.Drawing.Size(426, 199)
        Me.lvwFiles.TabIndex = 0
        Me.lvwFiles.View = System.Windows.Forms.View.Details
        '
        'ColFileType
        '
        Me.ColFileType.Text = "File Type"
        Me.ColFileType.Width = 63
        '
        'ColDescription
        '
        Me.ColDescription.Text = "Description"
        Me.ColDescription.Width = 315
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(348, 6)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 26)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "&Cancel"
        '
        'chkAll
        '
        Me.chkAll.Location = New System.Drawing.Point(6, 8)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(112, 20)
        Me.chkAll.TabIndex = 3
        Me.chkAll.Text = "&Select All"
        '
        'LblOption
        '
        Me.LblOption.AutoSize = True
        Me.LblOption.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LblOption.Location = New System.Drawing.Point(170, 5)
        Me.LblOption.Name = "LblOption"
        Me.LblOption.Size = New System.Drawing.Size(197, 16)
        Me.LblOption.TabIndex = 8
        Me.LblOption.Text = "files that have the following extensions"
        Me.LblOption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OptImport
        '
        Me.OptImport.Checked = True
        Me.OptImport.Location = New System.Drawing.Point(4, 3)
        Me.OptImport.Name = "OptImport"
        Me.OptImport.Size = New System.Drawing.Size(56, 18)
        Me.OptImport.TabIndex = 6
        Me.OptImport.TabStop = True
        Me.OptImport.Text = "Import"
        '
        'OptIgnore
        '
        Me.OptIgnore.Location = New System.Drawing.Point(68, 3)
        Me.OptIgnore.Name = "OptIgnore"
        Me.OptIgnore.Size = New System.Drawing.Size(94, 18)
        Me.OptIgnore.TabIndex = 7
        Me.OptIgnore.Text = "Do not import"
        '
        'LblTitle
        '
        Me.LblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitle.Location = New System.Drawing.Point(1, 0)
        Me.LblTitle.Name = "LblTitle"
        Me.LblTitle.Size = New System.Drawing.Size(426, 26)
        Me.LblTitle.TabIndex = 9
        Me.LblTitle.Text = "Specify the file types based on which the files should be imported. "
        Me.LblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblNewFileType
        '
        Me.LblNewFileType.AutoSize = True
        Me.LblNewFileType.Location = New System.Drawing.Point(10, 20)
        Me.LblNewFileType.Name = "LblNewFileType"
        Me.LblNewFileType.Size = New System.Drawing.Size(57, 16)
        Me.LblNewFileType.TabIndex = 10
        Me.LblNewFileType.Text = "File Type: "
        '
        'TxtFileType
        '
        Me.TxtFileType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtFileType.Location = New System.Drawing.Point(78, 20)
        Me.TxtFileType.MaxLength = 10
        Me.TxtFileType.Name = "TxtFileType"
        Me.TxtFileType.Size = New System.Drawing.Size(62, 20)
        Me.TxtFileType.TabIndex = 11
        Me.TxtFileType.Text = ""
        '
        'TxtFileDescription
        '
        Me.TxtFileDescription.Location = New System.Drawing.Point(78, 42)
        Me.TxtFileDescription.MaxLength = 255
        Me.TxtFileDescription.Name = "TxtFileDescription"
        Me.TxtFileDescription.Size = New System.Drawing.Size(268, 20)
        Me.TxtFileDescription.TabIndex = 13
        Me.TxtFileDescription.Text = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 16)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Description: "
        '
        'CmdAdd
        '
        Me.CmdAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdAdd.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdAdd.Location = New System.Drawing.Point(348, 39)
        Me.CmdAdd.Name = "CmdAdd"
        Me.CmdAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdAdd.Size = New System.Drawing.Size(75, 25)
        Me.CmdAdd.TabIndex = 15
        Me.CmdAdd.Text = "&Add"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TxtFileType)
        Me.GroupBox1.Controls.Add(Me.CmdAdd)
        Me.GroupBox1.Controls.Add(Me.TxtFileDescription)
        Me.GroupBox1.Controls.Add(Me.LblNewFileType)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Location = New System.Drawing.Point(1, 257)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(426, 68)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "New File Type"
        '
        'GrpSep1
        '
        Me.GrpSep1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GrpSep1.Location = New System.Drawing.Point(1, 26)
        Me.GrpSep1.Name = "GrpSep1"
        Me.GrpSep1.Size = New System.Drawing.Size(426, 3)
        Me.GrpSep1.TabIndex = 17
        Me.GrpSep1.TabStop = False
        '
        'PnlOptions
        '
        Me.PnlOptions.Controls.Add(Me.LblOption)
        Me.PnlOptions.Controls.Add(Me.OptIgnore)
        Me.PnlOptions.Controls.Add(Me.OptImport)
        Me.PnlOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlOptions.Location = New System.Drawing.Point(1, 29)
        Me.PnlOptions.Name = "PnlOptions"
        Me.PnlOptions.Size = New System.Drawing.Size(426, 23)
        Me.PnlOptions.TabIndex = 18
        '
        'PnlButtons
        '
        Me.PnlButtons.Controls.Add(Me.chkAll)
        Me.PnlButtons.Controls.Add(Me.cmdOk)
        Me.PnlButtons.Controls.Add(Me.cmdCancel)
        Me.PnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlButtons.Location = New System.Drawing.Point(1, 325)
        Me.PnlButtons.Name = "PnlButtons"
        Me.PnlButtons.Size = New System.Drawing.Size(426, 34)
        Me.PnlButtons.TabIndex = 19
        '
        'PnlSeperator
        '
        Me.PnlSeperator.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlSeperator.Location = New System.Drawing.Point(1, 251)
        Me.PnlSeperator.Name = "PnlSeperator"
        Me.PnlSeperator.Size = New System.Drawing.Size(426, 6)
        Me.PnlSeperator.TabIndex = 20
        '
        'frmFileTypes
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(428, 359)
        Me.Controls.Add(Me.lvwFiles)
        Me.Controls.Add(Me.PnlSeperator)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.PnlButtons)
        Me.Controls.Add(Me.PnlOptions)
        Me.Controls.Add(Me.GrpSep1)
        Me.Controls.Add(Me.LblTitle)
        Me.DockPadding.Left = 1
        Me.DockPadding.Right = 1
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFileTypes"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select File types"
        Me.GroupBox1.ResumeLayout(False)
        Me.PnlOptions.ResumeLayout(False)
        Me.PnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents lvwFiles As System.Windows.Forms.ListView
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents chkAll As System.Windows.Forms.CheckBox
    Friend WithEvents OptImport As System.Windows.Forms.RadioButton
    Friend WithEvents OptIgnore As System.Windows.Forms.RadioButton
    Friend WithEvents LblOption As System.Windows.Forms.Label
    Friend WithEvents LblTitle As System.Windows.Forms.Label
    Friend WithEvents LblNewFileType As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ColFileType As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents GrpSep1 As System.Windows.Forms.GroupBox
    Friend WithEvents PnlOptions As System.Windows.Forms.Panel
    Friend WithEvents PnlButtons As System.Windows.Forms.Panel
    Friend WithEvents PnlSeperator As System.Windows.Forms.Panel
    Friend WithEvents TxtFileType As System.Windows.Forms.TextBox
    Friend WithEvents TxtFileDescription As System.Windows.Forms.TextBox
    Public WithEvents CmdAdd As System.Windows.Forms.Button
End Class
