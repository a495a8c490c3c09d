<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCreateLib
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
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

    Friend WithEvents LblTmpLate As System.Windows.Forms.Label
    Friend WithEvents LblSite As System.Windows.Forms.Label
    Friend WithEvents TxtSrcName As System.Windows.Forms.TextBox
    Friend WithEvents CmbDocumentTemplates As System.Windows.Forms.ComboBox
    Friend WithEvents CmbDocumentTemplateObjs As System.Windows.Forms.ComboBox
    Friend WithEvents CmdCreate As System.Windows.Forms.Button
    Friend WithEvents CmCancel As System.Windows.Forms.Button
    Friend WithEvents TxtName As System.Windows.Forms.TextBox
    Friend WithEvents TxtDescription As System.Windows.Forms.TextBox
    Friend WithEvents LblVersion As System.Windows.Forms.Label
    Friend WithEvents LblName As System.Windows.Forms.Label
    Friend WithEvents LblDescription As System.Windows.Forms.Label
    Friend WithEvents OptVersionNo As System.Windows.Forms.RadioButton
    Friend WithEvents OptVersionYes As System.Windows.Forms.RadioButton
    Friend WithEvents GrpSep2 As System.Windows.Forms.GroupBox
    Friend WithEvents GrpSep1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents OptNoQL As System.Windows.Forms.RadioButton
    Friend WithEvents OptAddQL As System.Windows.Forms.RadioButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CmdCreate = New System.Windows.Forms.Button()
        Me.CmCancel = New System.Windows.Forms.Button()
        Me.TxtName = New System.Windows.Forms.TextBox()
        Me.TxtDescription = New System.Windows.Forms.TextBox()
        Me.LblTmpLate = New System.Windows.Forms.Label()
        Me.LblVersion = New System.Windows.Forms.Label()
        Me.CmbDocumentTemplates = New System.Windows.Forms.ComboBox()
        Me.LblName = New System.Windows.Forms.Label()
        Me.LblDescription = New System.Windows.Forms.Label()
        Me.OptVersionNo = New System.Windows.Forms.RadioButton()
        Me.OptVersionYes = New System.Windows.Forms.RadioButton()
        Me.LblSite = New System.Windows.Forms.Label()
        Me.GrpSep2 = New System.Windows.Forms.GroupBox()
        Me.GrpSep1 = New System.Windows.Forms.GroupBox()
        Me.TxtSrcName = New System.Windows.Forms.TextBox()
        Me.CmbDocumentTemplateObjs = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.OptNoQL = New System.Windows.Forms.RadioButton()
        Me.OptAddQL = New System.Windows.Forms.RadioButton()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdCreate
        '
        Me.CmdCreate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdCreate.Location = New System.Drawing.Point(173, 189)
        Me.CmdCreate.Name = "CmdCreate"
        Me.CmdCreate.TabIndex = 15
        Me.CmdCreate.Text = "C&reate"
        '
        'CmCancel
        '
        Me.CmCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmCancel.Location = New System.Drawing.Point(249, 189)
        Me.CmCancel.Name = "CmCancel"
        Me.CmCancel.TabIndex = 16
        Me.CmCancel.Text = "&Cancel"
        '
        'TxtName
        '
        Me.TxtName.Location = New System.Drawing.Point(124, 32)
        Me.TxtName.Name = "TxtName"
        Me.TxtName.Size = New System.Drawing.Size(200, 20)
        Me.TxtName.TabIndex = 4
        Me.TxtName.Text = ""
        '
        'TxtDescription
        '
        Me.TxtDescription.Location = New System.Drawing.Point(124, 56)
        Me.TxtDescription.Multiline = True
        Me.TxtDescription.Name = "TxtDescription"
        Me.TxtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxtDescription.Size = New System.Drawing.Size(200, 48)
        Me.TxtDescription.TabIndex = 6
        Me.TxtDescription.Text = ""
        '
        'LblTmpLate
        '
        Me.LblTmpLate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblTmpLate.AutoSize = True
        Me.LblTmpLate.Location = New System.Drawing.Point(4, 156)
        Me.LblTmpLate.Name = "LblTmpLate"
        Me.LblTmpLate.Size = New System.Drawing.Size(109, 16)
        Me.LblTmpLate.TabIndex = 11
        Me.LblTmpLate.Text = "Document Template:"
        '
        'LblVersion
        '
        Me.LblVersion.AutoSize = True
        Me.LblVersion.Location = New System.Drawing.Point(4, 108)
        Me.LblVersion.Name = "LblVersion"
        Me.LblVersion.Size = New System.Drawing.Size(106, 16)
        Me.LblVersion.TabIndex = 7
        Me.LblVersion.Text = "Document Versions:"
        '
        'CmbDocumentTemplates
        '
        Me.CmbDocumentTemplates.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmbDocumentTemplates.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDocumentTemplates.ItemHeight = 13
        Me.CmbDocumentTemplates.Location = New System.Drawing.Point(124, 154)
        Me.CmbDocumentTemplates.Name = "CmbDocumentTemplates"
        Me.CmbDocumentTemplates.Size = New System.Drawing.Size(200, 21)
        Me.CmbDocumentTemplates.TabIndex = 12
        '
        'LblName
        '
        Me.LblName.AutoSize = True
        Me.LblName.Location = New System.Drawing.Point(4, 38)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(38, 16)
        Me.LblName.TabIndex = 3
        Me.LblName.Text = "Name:"
        '
        'LblDescription
        '
        Me.LblDescription.AutoSize = True
        Me.LblDescription.Location = New System.Drawing.Point(4, 56)
        Me.LblDescription.Name = "LblDescription"
        Me.LblDescription.Size = New System.Drawing.Size(64, 16)
        Me.LblDescription.TabIndex = 5
        Me.LblDescription.Text = "Description:"
        '
        'OptVersionNo
        '
        Me.OptVersionNo.Checked = True
        Me.OptVersionNo.Location = New System.Drawing.Point(184, 108)
        Me.OptVersionNo.Name = "OptVersionNo"
        Me.OptVersionNo.Size = New System.Drawing.Size(48, 16)
        Me.OptVersionNo.TabIndex = 9
        Me.OptVersionNo.TabStop = True
        Me.OptVersionNo.Text = "No"
        '
        'OptVersionYes
        '
        Me.OptVersionYes.Location = New System.Drawing.Point(124, 108)
        Me.OptVersionYes.Name = "OptVersionYes"
        Me.OptVersionYes.Size = New System.Drawing.Size(54, 16)
        Me.OptVersionYes.TabIndex = 8
        Me.OptVersionYes.Text = "Yes"
        '
        'LblSite
        '
        Me.LblSite.AutoSize = True
        Me.LblSite.Location = New System.Drawing.Point(4, 4)
        Me.LblSite.Name = "LblSite"
        Me.LblSite.Size = New System.Drawing.Size(67, 16)
        Me.LblSite.TabIndex = 0
        Me.LblSite.Text = "Area Name: "
        '
        'GrpSep2
        '
        Me.GrpSep2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GrpSep2.Location = New System.Drawing.Point(0, 180)
        Me.GrpSep2.Name = "GrpSep2"
        Me.GrpSep2.Size = New System.Drawing.Size(356, 3)
        Me.GrpSep2.TabIndex = 13
        Me.GrpSep2.TabStop = False
        '
        'GrpSep1
        '
        Me.GrpSep1.Location = New System.Drawing.Point(-7, 22)
        Me.GrpSep1.Name = "GrpSep1"
        Me.GrpSep1.Size = New System.Drawing.Size(368, 3)
        Me.GrpSep1.TabIndex = 2
        Me.GrpSep1.TabStop = False
        '
        'TxtSrcName
        '
        Me.TxtSrcName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtSrcName.Location = New System.Drawing.Point(66, 4)
        Me.TxtSrcName.Name = "TxtSrcName"
        Me.TxtSrcName.ReadOnly = True
        Me.TxtSrcName.Size = New System.Drawing.Size(256, 13)
        Me.TxtSrcName.TabIndex = 1
        Me.TxtSrcName.TabStop = False
        Me.TxtSrcName.Text = "Area/Site name"
        '
        'CmbDocumentTemplateObjs
        '
        Me.CmbDocumentTemplateObjs.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmbDocumentTemplateObjs.DropDownWidth = 400
        Me.CmbDocumentTemplateObjs.ItemHeight = 13
        Me.CmbDocumentTemplateObjs.Location = New System.Drawing.Point(6, 190)
        Me.CmbDocumentTemplateObjs.Name = "CmbDocumentTemplateObjs"
        Me.CmbDocumentTemplateObjs.Size = New System.Drawing.Size(49, 21)
        Me.CmbDocumentTemplateObjs.TabIndex = 14
        Me.CmbDocumentTemplateObjs.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.OptNoQL)
        Me.Panel1.Controls.Add(Me.OptAddQL)
        Me.Panel1.Location = New System.Drawing.Point(0, 126)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(326, 28)
        Me.Panel1.TabIndex = 10
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(115, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Add to Quick Launch: "
        '
        'OptNoQL
        '
        Me.OptNoQL.Location = New System.Drawing.Point(185, 7)
        Me.OptNoQL.Name = "OptNoQL"
        Me.OptNoQL.Size = New System.Drawing.Size(48, 16)
        Me.OptNoQL.TabIndex = 2
        Me.OptNoQL.Text = "No"
        '
        'OptAddQL
        '
        Me.OptAddQL.Checked = True
        Me.OptAddQL.Location = New System.Drawing.Point(125, 7)
        Me.OptAddQL.Name = "OptAddQL"
        Me.OptAddQL.Size = New System.Drawing.Size(48, 16)
        Me.OptAddQL.TabIndex = 1
        Me.OptAddQL.TabStop = True
        Me.OptAddQL.Text = "Yes"
        '
        'frmCreateLib
        '
        Me.AcceptButton = Me.CmdCreate
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.CmCancel
        Me.ClientSize = New System.Drawing.Size(326, 215)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.CmbDocumentTemplates)
        Me.Controls.Add(Me.TxtName)
        Me.Controls.Add(Me.TxtDescription)
        Me.Controls.Add(Me.TxtSrcName)
        Me.Controls.Add(Me.LblDescription)
        Me.Controls.Add(Me.LblName)
        Me.Controls.Add(Me.LblTmpLate)
        Me.Controls.Add(Me.LblVersion)
        Me.Controls.Add(Me.LblSite)
        Me.Controls.Add(Me.OptVersionNo)
        Me.Controls.Add(Me.OptVersionYes)
        Me.Controls.Add(Me.CmbDocumentTemplateObjs)
        Me.Controls.Add(Me.GrpSep1)
        Me.Controls.Add(Me.GrpSep2)
        Me.Controls.Add(Me.CmCancel)
        Me.Controls.Add(Me.CmdCreate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCreateLib"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "New Document Library"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
