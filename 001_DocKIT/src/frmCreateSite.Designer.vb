Partial Class frmCreateSite
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdCreate As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents txtSiteTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtSitename As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents optUnique As System.Windows.Forms.RadioButton
    Friend WithEvents optParent As System.Windows.Forms.RadioButton
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmbTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents LblSiteAddress As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmdCreate = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.txtSiteTitle = New System.Windows.Forms.TextBox
        Me.txtSitename = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.optUnique = New System.Windows.Forms.RadioButton
        Me.optParent = New System.Windows.Forms.RadioButton
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.cmbTemplate = New System.Windows.Forms.ComboBox
        Me.LblSiteAddress = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Location = New System.Drawing.Point(0, 156)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(454, 4)
        Me.GroupBox4.TabIndex = 13
        Me.GroupBox4.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Title:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 86)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Web Site Address:"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.Location = New System.Drawing.Point(8, 110)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(102, 16)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Permissions:"
        '
        'cmdCreate
        '
        Me.cmdCreate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCreate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCreate.Location = New System.Drawing.Point(282, 164)
        Me.cmdCreate.Name = "cmdCreate"
        Me.cmdCreate.Size = New System.Drawing.Size(76, 24)
        Me.cmdCreate.TabIndex = 16
        Me.cmdCreate.Text = "C&reate"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(360, 164)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(76, 24)
        Me.cmdCancel.TabIndex = 17
        Me.cmdCancel.Text = "&Cancel"
        '
        'txtSiteTitle
        '
        Me.txtSiteTitle.Location = New System.Drawing.Point(106, 8)
        Me.txtSiteTitle.Name = "txtSiteTitle"
        Me.txtSiteTitle.Size = New System.Drawing.Size(224, 20)
        Me.txtSiteTitle.TabIndex = 1
        Me.txtSiteTitle.Text = ""
        '
        'txtSitename
        '
        Me.txtSitename.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSitename.Location = New System.Drawing.Point(50, 1)
        Me.txtSitename.Name = "txtSitename"
        Me.txtSitename.Size = New System.Drawing.Size(112, 13)
        Me.txtSitename.TabIndex = 1
        Me.txtSitename.Text = ""
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 16)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Description:"
        '
        'optUnique
        '
        Me.optUnique.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.optUnique.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optUnique.Location = New System.Drawing.Point(304, 110)
        Me.optUnique.Name = "optUnique"
        Me.optUnique.Size = New System.Drawing.Size(133, 16)
        Me.optUnique.TabIndex = 10
        Me.optUnique.Text = "Use unique permissions "
        '
        'optParent
        '
        Me.optParent.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.optParent.Checked = True
        Me.optParent.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optParent.Location = New System.Drawing.Point(106, 110)
        Me.optParent.Name = "optParent"
        Me.optParent.Size = New System.Drawing.Size(191, 16)
        Me.optParent.TabIndex = 9
        Me.optParent.TabStop = True
        Me.optParent.Text = "Use same permissions as parent site "
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(106, 32)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDescription.Size = New System.Drawing.Size(224, 40)
        Me.txtDescription.TabIndex = 4
        Me.txtDescription.Text = ""
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label9.Location = New System.Drawing.Point(8, 134)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(88, 16)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "Template:"
        '
        'cmbTemplate
        '
        Me.cmbTemplate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTemplate.Location = New System.Drawing.Point(106, 132)
        Me.cmbTemplate.Name = "cmbTemplate"
        Me.cmbTemplate.Size = New System.Drawing.Size(214, 21)
        Me.cmbTemplate.TabIndex = 12
        '
        'LblSiteAddress
        '
        Me.LblSiteAddress.AutoSize = True
        Me.LblSiteAddress.BackColor = System.Drawing.SystemColors.Control
        Me.LblSiteAddress.Location = New System.Drawing.Point(0, 0)
        Me.LblSiteAddress.Name = "LblSiteAddress"
        Me.LblSiteAddress.Size = New System.Drawing.Size(42, 16)
        Me.LblSiteAddress.TabIndex = 0
        Me.LblSiteAddress.Text = "http://..."
        Me.LblSiteAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.LblSiteAddress)
        Me.Panel1.Controls.Add(Me.txtSitename)
        Me.Panel1.Location = New System.Drawing.Point(106, 82)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(328, 20)
        Me.Panel1.TabIndex = 6
        '
        'frmCreateSite
        '
        Me.AcceptButton = Me.cmdCreate
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(438, 191)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cmbTemplate)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtSiteTitle)
        Me.Controls.Add(Me.optUnique)
        Me.Controls.Add(Me.optParent)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdCreate)
        Me.Controls.Add(Me.Label4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCreateSite"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Create Site"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
