<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMetadataFilter
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdAnd As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents pnlCond As System.Windows.Forms.Panel
    Friend WithEvents cmdOr As System.Windows.Forms.Button
    Friend WithEvents cmdUndo As System.Windows.Forms.Button
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents lstCond As System.Windows.Forms.ListBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdOpen As System.Windows.Forms.Button
    Friend WithEvents cmbOperator As System.Windows.Forms.ComboBox
    Friend WithEvents cmdCloseClear As System.Windows.Forms.Button
    Friend WithEvents cmdopenClear As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMetadataFilter))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cmdOk = New System.Windows.Forms.Button
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.pnlCond = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.lstCond = New System.Windows.Forms.ListBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.cmdCloseClear = New System.Windows.Forms.Button
        Me.ImgBtns = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdClear = New System.Windows.Forms.Button
        Me.cmdUndo = New System.Windows.Forms.Button
        Me.cmdopenClear = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdOr = New System.Windows.Forms.Button
        Me.cmdAnd = New System.Windows.Forms.Button
        Me.cmdOpen = New System.Windows.Forms.Button
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.cmbValue = New System.Windows.Forms.ComboBox
        Me.cmbColumn = New System.Windows.Forms.ComboBox
        Me.cmbOperator = New System.Windows.Forms.ComboBox
        Me.cmdVerify = New System.Windows.Forms.Button
        Me.cmdExisting = New System.Windows.Forms.Button
        Me.LstCondBack = New System.Windows.Forms.ListBox
        Me.OptImport = New System.Windows.Forms.RadioButton
        Me.OptIgnore = New System.Windows.Forms.RadioButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlCond.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Location = New System.Drawing.Point(0, 276)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(452, 3)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdOk.Location = New System.Drawing.Point(322, 3)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(64, 24)
        Me.cmdOk.TabIndex = 2
        Me.cmdOk.Text = "&OK"
        '
        'CmdCancel
        '
        Me.CmdCancel.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Location = New System.Drawing.Point(386, 3)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(64, 24)
        Me.CmdCancel.TabIndex = 3
        Me.CmdCancel.Text = "&Cancel"
        '
        'pnlCond
        '
        Me.pnlCond.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCond.Controls.Add(Me.Panel5)
        Me.pnlCond.Controls.Add(Me.Panel4)
        Me.pnlCond.Controls.Add(Me.Panel3)
        Me.pnlCond.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCond.Location = New System.Drawing.Point(0, 68)
        Me.pnlCond.Name = "pnlCond"
        Me.pnlCond.Size = New System.Drawing.Size(452, 208)
        Me.pnlCond.TabIndex = 1
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.lstCond)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.DockPadding.All = 2
        Me.Panel5.Location = New System.Drawing.Point(0, 58)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(450, 148)
        Me.Panel5.TabIndex = 2
        '
        'lstCond
        '
        Me.lstCond.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstCond.IntegralHeight = False
        Me.lstCond.Location = New System.Drawing.Point(2, 2)
        Me.lstCond.Name = "lstCond"
        Me.lstCond.Size = New System.Drawing.Size(446, 144)
        Me.lstCond.TabIndex = 0
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.cmdCloseClear)
        Me.Panel4.Controls.Add(Me.cmdClear)
        Me.Panel4.Controls.Add(Me.cmdUndo)
        Me.Panel4.Controls.Add(Me.cmdopenClear)
        Me.Panel4.Controls.Add(Me.cmdClose)
        Me.Panel4.Controls.Add(Me.cmdOr)
        Me.Panel4.Controls.Add(Me.cmdAnd)
        Me.Panel4.Controls.Add(Me.cmdOpen)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 26)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(450, 32)
        Me.Panel4.TabIndex = 1
        '
        'cmdCloseClear
        '
        Me.cmdCloseClear.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdCloseClear.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.cmdCloseClear.ImageIndex = 3
        Me.cmdCloseClear.ImageList = Me.ImgBtns
        Me.cmdCloseClear.Location = New System.Drawing.Point(366, 4)
        Me.cmdCloseClear.Name = "cmdCloseClear"
        Me.cmdCloseClear.Size = New System.Drawing.Size(24, 24)
        Me.cmdCloseClear.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.cmdCloseClear, "Remove close bracket")
        '
        'ImgBtns
        '
        Me.ImgBtns.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImgBtns.ImageStream = CType(resources.GetObject("ImgBtns.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgBtns.TransparentColor = System.Drawing.Color.Silver
        '
        'cmdClear
        '
        Me.cmdClear.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdClear.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.cmdClear.ImageIndex = 5
        Me.cmdClear.ImageList = Me.ImgBtns
        Me.cmdClear.Location = New System.Drawing.Point(422, 4)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(24, 24)
        Me.cmdClear.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.cmdClear, "Clear all")
        '
        'cmdUndo
        '
        Me.cmdUndo.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdUndo.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.cmdUndo.ImageIndex = 4
        Me.cmdUndo.ImageList = Me.ImgBtns
        Me.cmdUndo.Location = New System.Drawing.Point(394, 4)
        Me.cmdUndo.Name = "cmdUndo"
        Me.cmdUndo.Size = New System.Drawing.Size(24, 24)
        Me.cmdUndo.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.cmdUndo, "Remove selected item")
        '
        'cmdopenClear
        '
        Me.cmdopenClear.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdopenClear.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.cmdopenClear.ImageIndex = 1
        Me.cmdopenClear.ImageList = Me.ImgBtns
        Me.cmdopenClear.Location = New System.Drawing.Point(342, 4)
        Me.cmdopenClear.Name = "cmdopenClear"
        Me.cmdopenClear.Size = New System.Drawing.Size(24, 24)
        Me.cmdopenClear.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.cmdopenClear, "Remove open bracket")
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdClose.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.cmdClose.ImageIndex = 2
        Me.cmdClose.ImageList = Me.ImgBtns
        Me.cmdClose.Location = New System.Drawing.Point(314, 4)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(24, 24)
        Me.cmdClose.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.cmdClose, "Insert close bracket")
        '
        'cmdOr
        '
        Me.cmdOr.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdOr.Location = New System.Drawing.Point(234, 4)
        Me.cmdOr.Name = "cmdOr"
        Me.cmdOr.Size = New System.Drawing.Size(52, 24)
        Me.cmdOr.TabIndex = 1
        Me.cmdOr.Text = "O&R"
        '
        'cmdAnd
        '
        Me.cmdAnd.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdAnd.Location = New System.Drawing.Point(182, 4)
        Me.cmdAnd.Name = "cmdAnd"
        Me.cmdAnd.Size = New System.Drawing.Size(52, 24)
        Me.cmdAnd.TabIndex = 0
        Me.cmdAnd.Text = "&ADD"
        '
        'cmdOpen
        '
        Me.cmdOpen.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdOpen.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.cmdOpen.ImageIndex = 0
        Me.cmdOpen.ImageList = Me.ImgBtns
        Me.cmdOpen.Location = New System.Drawing.Point(290, 4)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Size = New System.Drawing.Size(24, 24)
        Me.cmdOpen.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.cmdOpen, "Insert open bracket")
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.cmbValue)
        Me.Panel3.Controls.Add(Me.cmbColumn)
        Me.Panel3.Controls.Add(Me.cmbOperator)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(450, 26)
        Me.Panel3.TabIndex = 0
        '
        'cmbValue
        '
        Me.cmbValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbValue.Location = New System.Drawing.Point(236, 2)
        Me.cmbValue.Name = "cmbValue"
        Me.cmbValue.Size = New System.Drawing.Size(210, 21)
        Me.cmbValue.TabIndex = 2
        '
        'cmbColumn
        '
        Me.cmbColumn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbColumn.Location = New System.Drawing.Point(2, 2)
        Me.cmbColumn.Name = "cmbColumn"
        Me.cmbColumn.Size = New System.Drawing.Size(145, 21)
        Me.cmbColumn.TabIndex = 0
        '
        'cmbOperator
        '
        Me.cmbOperator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOperator.Items.AddRange(New Object() {"=", ">", "<", ">=", "<="})
        Me.cmbOperator.Location = New System.Drawing.Point(148, 2)
        Me.cmbOperator.Name = "cmbOperator"
        Me.cmbOperator.Size = New System.Drawing.Size(86, 21)
        Me.cmbOperator.TabIndex = 1
        '
        'cmdVerify
        '
        Me.cmdVerify.Location = New System.Drawing.Point(100, 3)
        Me.cmdVerify.Name = "cmdVerify"
        Me.cmdVerify.Size = New System.Drawing.Size(64, 24)
        Me.cmdVerify.TabIndex = 1
        Me.cmdVerify.Text = "&Verify"
        '
        'cmdExisting
        '
        Me.cmdExisting.Location = New System.Drawing.Point(2, 3)
        Me.cmdExisting.Name = "cmdExisting"
        Me.cmdExisting.Size = New System.Drawing.Size(98, 24)
        Me.cmdExisting.TabIndex = 0
        Me.cmdExisting.Text = "&Show Metadata"
        '
        'LstCondBack
        '
        Me.LstCondBack.Location = New System.Drawing.Point(13, 88)
        Me.LstCondBack.Name = "LstCondBack"
        Me.LstCondBack.Size = New System.Drawing.Size(489, 108)
        Me.LstCondBack.TabIndex = 2
        Me.LstCondBack.Visible = False
        '
        'OptImport
        '
        Me.OptImport.Checked = True
        Me.OptImport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OptImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptImport.Location = New System.Drawing.Point(6, 4)
        Me.OptImport.Name = "OptImport"
        Me.OptImport.Size = New System.Drawing.Size(56, 17)
        Me.OptImport.TabIndex = 0
        Me.OptImport.TabStop = True
        Me.OptImport.Text = "Import"
        '
        'OptIgnore
        '
        Me.OptIgnore.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OptIgnore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptIgnore.Location = New System.Drawing.Point(78, 4)
        Me.OptIgnore.Name = "OptIgnore"
        Me.OptIgnore.Size = New System.Drawing.Size(86, 16)
        Me.OptIgnore.TabIndex = 1
        Me.OptIgnore.Text = "Do not import"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.OptImport)
        Me.Panel1.Controls.Add(Me.OptIgnore)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 42)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(452, 26)
        Me.Panel1.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(170, 5)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(218, 14)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "documents that satisfy the following conditions"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cmdExisting)
        Me.Panel2.Controls.Add(Me.cmdVerify)
        Me.Panel2.Controls.Add(Me.CmdCancel)
        Me.Panel2.Controls.Add(Me.cmdOk)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 279)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(452, 28)
        Me.Panel2.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(452, 42)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Specify the conditions based on which the files should be imported. Click 'Show Me" & _
            "tadata' to view the metadata file contents. Click 'Verify' to view the list of e" & _
            "ntries after the metadata conditions have been applied." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'frmMetadataFilter
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(452, 307)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlCond)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.LstCondBack)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMetadataFilter"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Metadata Filter"
        Me.pnlCond.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents cmbValue As System.Windows.Forms.ComboBox
    Friend WithEvents cmdVerify As System.Windows.Forms.Button
    Friend WithEvents cmbColumn As System.Windows.Forms.ComboBox
    Friend WithEvents cmdExisting As System.Windows.Forms.Button
    Friend WithEvents LstCondBack As System.Windows.Forms.ListBox
    Friend WithEvents OptImport As System.Windows.Forms.RadioButton
    Friend WithEvents OptIgnore As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
    Friend WithEvents ImgBtns As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
