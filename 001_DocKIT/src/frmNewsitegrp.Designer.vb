Partial Class frmNewsitegrp
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Ch_ccsg As System.Windows.Forms.CheckBox
    Friend WithEvents Ch_bd As System.Windows.Forms.CheckBox
    Friend WithEvents Ch_cs As System.Windows.Forms.CheckBox
    Friend WithEvents Ch_ei As System.Windows.Forms.CheckBox
    Friend WithEvents Ch_upwp As System.Windows.Forms.CheckBox
    Friend WithEvents Ch_adpwp As System.Windows.Forms.CheckBox
    Friend WithEvents Ch_ass As System.Windows.Forms.CheckBox
    Friend WithEvents Ch_Acp As System.Windows.Forms.CheckBox
    Friend WithEvents Ch_mws As System.Windows.Forms.CheckBox
    Friend WithEvents Ch_vud As System.Windows.Forms.CheckBox
    Friend WithEvents Ch_msg As System.Windows.Forms.CheckBox
    Friend WithEvents Ch_vi As System.Windows.Forms.CheckBox
    Friend WithEvents Ch_vp As System.Windows.Forms.CheckBox
    Friend WithEvents Ch_di As System.Windows.Forms.CheckBox
    Friend WithEvents Ch_ai As System.Windows.Forms.CheckBox
    Friend WithEvents ch_cco As System.Windows.Forms.CheckBox
    Friend WithEvents LblDescription As System.Windows.Forms.Label
    Friend WithEvents ch_ml As System.Windows.Forms.CheckBox
    Friend WithEvents Ch_mlp As System.Windows.Forms.CheckBox
    Friend WithEvents Ch_atb As System.Windows.Forms.CheckBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtSitegroupname = New System.Windows.Forms.TextBox
        Me.txtSitegroupDescription = New System.Windows.Forms.TextBox
        Me.frmPerm = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.ch_selAll = New System.Windows.Forms.CheckBox
        Me.Ch_upwp = New System.Windows.Forms.CheckBox
        Me.Ch_ccsg = New System.Windows.Forms.CheckBox
        Me.Ch_bd = New System.Windows.Forms.CheckBox
        Me.Ch_cs = New System.Windows.Forms.CheckBox
        Me.Ch_ei = New System.Windows.Forms.CheckBox
        Me.Ch_vp = New System.Windows.Forms.CheckBox
        Me.Ch_ass = New System.Windows.Forms.CheckBox
        Me.Ch_atb = New System.Windows.Forms.CheckBox
        Me.Ch_Acp = New System.Windows.Forms.CheckBox
        Me.Ch_mws = New System.Windows.Forms.CheckBox
        Me.Ch_vud = New System.Windows.Forms.CheckBox
        Me.Ch_msg = New System.Windows.Forms.CheckBox
        Me.Ch_vi = New System.Windows.Forms.CheckBox
        Me.Ch_di = New System.Windows.Forms.CheckBox
        Me.Ch_ai = New System.Windows.Forms.CheckBox
        Me.ch_cco = New System.Windows.Forms.CheckBox
        Me.ch_ml = New System.Windows.Forms.CheckBox
        Me.Ch_mlp = New System.Windows.Forms.CheckBox
        Me.Ch_mpv = New System.Windows.Forms.CheckBox
        Me.Ch_adpwp = New System.Windows.Forms.CheckBox
        Me.cmdCreate = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.LblSiteGroupName = New System.Windows.Forms.Label
        Me.LblDescription = New System.Windows.Forms.Label
        Me.LblSiteName = New System.Windows.Forms.Label
        Me.TxtSiteName = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'txtSitegroupname
        '
        Me.txtSitegroupname.Location = New System.Drawing.Point(106, 28)
        Me.txtSitegroupname.Name = "txtSitegroupname"
        Me.txtSitegroupname.Size = New System.Drawing.Size(272, 20)
        Me.txtSitegroupname.TabIndex = 3
        Me.txtSitegroupname.Text = ""
        '
        'txtSitegroupDescription
        '
        Me.txtSitegroupDescription.Location = New System.Drawing.Point(106, 52)
        Me.txtSitegroupDescription.Name = "txtSitegroupDescription"
        Me.txtSitegroupDescription.Size = New System.Drawing.Size(272, 20)
        Me.txtSitegroupDescription.TabIndex = 5
        Me.txtSitegroupDescription.Text = ""
        '
        'frmPerm
        '
        Me.frmPerm.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
        Me.frmPerm.BackColor = System.Drawing.SystemColors.Control
        Me.frmPerm.Location = New System.Drawing.Point(0, 279)
        Me.frmPerm.Name = "frmPerm"
        Me.frmPerm.Size = New System.Drawing.Size(502, 3)
        Me.frmPerm.TabIndex = 29
        Me.frmPerm.TabStop = False
        '
        'Label8
        '
        Me.Label8.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(316, 78)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(112, 16)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "Personal Rights:"
        '
        'Label7
        '
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(156, 78)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 16)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Site Rights:"
        '
        'Label4
        '
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(10, 78)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "List Rights:"
        '
        'ch_selAll
        '
        Me.ch_selAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ch_selAll.Location = New System.Drawing.Point(6, 292)
        Me.ch_selAll.Name = "ch_selAll"
        Me.ch_selAll.Size = New System.Drawing.Size(64, 14)
        Me.ch_selAll.TabIndex = 30
        Me.ch_selAll.Text = "Select All"
        '
        'Ch_upwp
        '
        Me.Ch_upwp.BackColor = System.Drawing.SystemColors.Control
        Me.Ch_upwp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Ch_upwp.Location = New System.Drawing.Point(316, 142)
        Me.Ch_upwp.Name = "Ch_upwp"
        Me.Ch_upwp.Size = New System.Drawing.Size(156, 14)
        Me.Ch_upwp.TabIndex = 27
        Me.Ch_upwp.Text = "Update Personal Web Parts  "
        '
        'Ch_ccsg
        '
        Me.Ch_ccsg.BackColor = System.Drawing.SystemColors.Control
        Me.Ch_ccsg.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Ch_ccsg.Location = New System.Drawing.Point(316, 162)
        Me.Ch_ccsg.Name = "Ch_ccsg"
        Me.Ch_ccsg.Size = New System.Drawing.Size(142, 14)
        Me.Ch_ccsg.TabIndex = 28
        Me.Ch_ccsg.Text = "Create Cross-Site Groups  "
        '
        'Ch_bd
        '
        Me.Ch_bd.BackColor = System.Drawing.SystemColors.Control
        Me.Ch_bd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Ch_bd.Location = New System.Drawing.Point(156, 242)
        Me.Ch_bd.Name = "Ch_bd"
        Me.Ch_bd.Size = New System.Drawing.Size(112, 14)
        Me.Ch_bd.TabIndex = 22
        Me.Ch_bd.Text = "Browse Directories  "
        '
        'Ch_cs
        '
        Me.Ch_cs.BackColor = System.Drawing.SystemColors.Control
        Me.Ch_cs.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Ch_cs.Location = New System.Drawing.Point(156, 142)
        Me.Ch_cs.Name = "Ch_cs"
        Me.Ch_cs.Size = New System.Drawing.Size(98, 14)
        Me.Ch_cs.TabIndex = 17
        Me.Ch_cs.Text = "Create Subsites  "
        '
        'Ch_ei
        '
        Me.Ch_ei.BackColor = System.Drawing.SystemColors.Control
        Me.Ch_ei.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Ch_ei.Location = New System.Drawing.Point(10, 182)
        Me.Ch_ei.Name = "Ch_ei"
        Me.Ch_ei.Size = New System.Drawing.Size(70, 14)
        Me.Ch_ei.TabIndex = 11
        Me.Ch_ei.Text = "Edit Items  "
        '
        'Ch_vp
        '
        Me.Ch_vp.BackColor = System.Drawing.SystemColors.Control
        Me.Ch_vp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Ch_vp.Location = New System.Drawing.Point(156, 260)
        Me.Ch_vp.Name = "Ch_vp"
        Me.Ch_vp.Size = New System.Drawing.Size(80, 14)
        Me.Ch_vp.TabIndex = 23
        Me.Ch_vp.Text = "View Pages  "
        '
        'Ch_ass
        '
        Me.Ch_ass.BackColor = System.Drawing.SystemColors.Control
        Me.Ch_ass.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Ch_ass.Location = New System.Drawing.Point(156, 222)
        Me.Ch_ass.Name = "Ch_ass"
        Me.Ch_ass.Size = New System.Drawing.Size(112, 14)
        Me.Ch_ass.TabIndex = 21
        Me.Ch_ass.Text = "Apply Style Sheets  "
        '
        'Ch_atb
        '
        Me.Ch_atb.BackColor = System.Drawing.SystemColors.Control
        Me.Ch_atb.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Ch_atb.Location = New System.Drawing.Point(156, 202)
        Me.Ch_atb.Name = "Ch_atb"
        Me.Ch_atb.Size = New System.Drawing.Size(150, 14)
        Me.Ch_atb.TabIndex = 20
        Me.Ch_atb.Text = "Apply Themes and Borders  "
        '
        'Ch_Acp
        '
        Me.Ch_Acp.BackColor = System.Drawing.SystemColors.Control
        Me.Ch_Acp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Ch_Acp.Location = New System.Drawing.Point(156, 182)
        Me.Ch_Acp.Name = "Ch_Acp"
        Me.Ch_Acp.Size = New System.Drawing.Size(148, 14)
        Me.Ch_Acp.TabIndex = 19
        Me.Ch_Acp.Text = "Add and Customize Pages  "
        '
        'Ch_mws
        '
        Me.Ch_mws.BackColor = System.Drawing.SystemColors.Control
        Me.Ch_mws.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Ch_mws.Location = New System.Drawing.Point(156, 162)
        Me.Ch_mws.Name = "Ch_mws"
        Me.Ch_mws.Size = New System.Drawing.Size(110, 14)
        Me.Ch_mws.TabIndex = 18
        Me.Ch_mws.Text = "Manage Web Site  "
        '
        'Ch_vud
        '
        Me.Ch_vud.BackColor = System.Drawing.SystemColors.Control
        Me.Ch_vud.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Ch_vud.Location = New System.Drawing.Point(156, 122)
        Me.Ch_vud.Name = "Ch_vud"
        Me.Ch_vud.Size = New System.Drawing.Size(106, 14)
        Me.Ch_vud.TabIndex = 16
        Me.Ch_vud.Text = "View Usage Data  "
        '
        'Ch_msg
        '
        Me.Ch_msg.BackColor = System.Drawing.SystemColors.Control
        Me.Ch_msg.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Ch_msg.Location = New System.Drawing.Point(156, 102)
        Me.Ch_msg.Name = "Ch_msg"
        Me.Ch_msg.Size = New System.Drawing.Size(120, 14)
        Me.Ch_msg.TabIndex = 15
        Me.Ch_msg.Text = "Manage Site Groups  "
        '
        'Ch_vi
        '
        Me.Ch_vi.BackColor = System.Drawing.SystemColors.Control
        Me.Ch_vi.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Ch_vi.Location = New System.Drawing.Point(10, 222)
        Me.Ch_vi.Name = "Ch_vi"
        Me.Ch_vi.Size = New System.Drawing.Size(74, 14)
        Me.Ch_vi.TabIndex = 13
        Me.Ch_vi.Text = "View Items  "
        '
        'Ch_di
        '
        Me.Ch_di.BackColor = System.Drawing.SystemColors.Control
        Me.Ch_di.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Ch_di.Location = New System.Drawing.Point(10, 202)
        Me.Ch_di.Name = "Ch_di"
        Me.Ch_di.Size = New System.Drawing.Size(82, 14)
        Me.Ch_di.TabIndex = 12
        Me.Ch_di.Text = "Delete Items  "
        '
        'Ch_ai
        '
        Me.Ch_ai.BackColor = System.Drawing.SystemColors.Control
        Me.Ch_ai.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Ch_ai.Location = New System.Drawing.Point(10, 162)
        Me.Ch_ai.Name = "Ch_ai"
        Me.Ch_ai.Size = New System.Drawing.Size(70, 14)
        Me.Ch_ai.TabIndex = 10
        Me.Ch_ai.Text = "Add Items  "
        '
        'ch_cco
        '
        Me.ch_cco.BackColor = System.Drawing.SystemColors.Control
        Me.ch_cco.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ch_cco.Location = New System.Drawing.Point(10, 142)
        Me.ch_cco.Name = "ch_cco"
        Me.ch_cco.Size = New System.Drawing.Size(110, 14)
        Me.ch_cco.TabIndex = 9
        Me.ch_cco.Text = "Cancel Check-Out  "
        '
        'ch_ml
        '
        Me.ch_ml.BackColor = System.Drawing.SystemColors.Control
        Me.ch_ml.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ch_ml.Location = New System.Drawing.Point(10, 122)
        Me.ch_ml.Name = "ch_ml"
        Me.ch_ml.Size = New System.Drawing.Size(86, 14)
        Me.ch_ml.TabIndex = 8
        Me.ch_ml.Text = "Manage Lists  "
        '
        'Ch_mlp
        '
        Me.Ch_mlp.BackColor = System.Drawing.SystemColors.Control
        Me.Ch_mlp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Ch_mlp.Location = New System.Drawing.Point(10, 102)
        Me.Ch_mlp.Name = "Ch_mlp"
        Me.Ch_mlp.Size = New System.Drawing.Size(140, 14)
        Me.Ch_mlp.TabIndex = 7
        Me.Ch_mlp.Text = "Manage List Permissions  "
        '
        'Ch_mpv
        '
        Me.Ch_mpv.BackColor = System.Drawing.SystemColors.Control
        Me.Ch_mpv.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Ch_mpv.Location = New System.Drawing.Point(316, 102)
        Me.Ch_mpv.Name = "Ch_mpv"
        Me.Ch_mpv.Size = New System.Drawing.Size(138, 14)
        Me.Ch_mpv.TabIndex = 25
        Me.Ch_mpv.Text = "Manage Personal Views  "
        '
        'Ch_adpwp
        '
        Me.Ch_adpwp.BackColor = System.Drawing.SystemColors.Control
        Me.Ch_adpwp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Ch_adpwp.Location = New System.Drawing.Point(316, 122)
        Me.Ch_adpwp.Name = "Ch_adpwp"
        Me.Ch_adpwp.Size = New System.Drawing.Size(176, 14)
        Me.Ch_adpwp.TabIndex = 26
        Me.Ch_adpwp.Text = "Add/Remove Private Web Parts  "
        '
        'cmdCreate
        '
        Me.cmdCreate.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdCreate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCreate.Location = New System.Drawing.Point(344, 286)
        Me.cmdCreate.Name = "cmdCreate"
        Me.cmdCreate.Size = New System.Drawing.Size(73, 24)
        Me.cmdCreate.TabIndex = 31
        Me.cmdCreate.Text = "C&reate"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(418, 286)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(73, 24)
        Me.cmdCancel.TabIndex = 32
        Me.cmdCancel.Text = "&Cancel"
        '
        'LblSiteGroupName
        '
        Me.LblSiteGroupName.AutoSize = True
        Me.LblSiteGroupName.Location = New System.Drawing.Point(8, 30)
        Me.LblSiteGroupName.Name = "LblSiteGroupName"
        Me.LblSiteGroupName.Size = New System.Drawing.Size(98, 16)
        Me.LblSiteGroupName.TabIndex = 2
        Me.LblSiteGroupName.Text = "Site Group Name: "
        '
        'LblDescription
        '
        Me.LblDescription.AutoSize = True
        Me.LblDescription.Location = New System.Drawing.Point(8, 54)
        Me.LblDescription.Name = "LblDescription"
        Me.LblDescription.Size = New System.Drawing.Size(64, 16)
        Me.LblDescription.TabIndex = 4
        Me.LblDescription.Text = "Description:"
        '
        'LblSiteName
        '
        Me.LblSiteName.AutoSize = True
        Me.LblSiteName.Location = New System.Drawing.Point(8, 6)
        Me.LblSiteName.Name = "LblSiteName"
        Me.LblSiteName.Size = New System.Drawing.Size(63, 16)
        Me.LblSiteName.TabIndex = 0
        Me.LblSiteName.Text = "Site Name: "
        '
        'TxtSiteName
        '
        Me.TxtSiteName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtSiteName.Location = New System.Drawing.Point(106, 7)
        Me.TxtSiteName.Name = "TxtSiteName"
        Me.TxtSiteName.ReadOnly = True
        Me.TxtSiteName.Size = New System.Drawing.Size(386, 13)
        Me.TxtSiteName.TabIndex = 1
        Me.TxtSiteName.TabStop = False
        Me.TxtSiteName.Text = ""
        '
        'frmNewsitegrp
        '
        Me.AcceptButton = Me.cmdCreate
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(494, 313)
        Me.Controls.Add(Me.TxtSiteName)
        Me.Controls.Add(Me.txtSitegroupDescription)
        Me.Controls.Add(Me.txtSitegroupname)
        Me.Controls.Add(Me.LblSiteName)
        Me.Controls.Add(Me.LblDescription)
        Me.Controls.Add(Me.LblSiteGroupName)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdCreate)
        Me.Controls.Add(Me.frmPerm)
        Me.Controls.Add(Me.ch_selAll)
        Me.Controls.Add(Me.Ch_atb)
        Me.Controls.Add(Me.Ch_Acp)
        Me.Controls.Add(Me.Ch_mws)
        Me.Controls.Add(Me.Ch_vud)
        Me.Controls.Add(Me.Ch_msg)
        Me.Controls.Add(Me.Ch_vi)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Ch_di)
        Me.Controls.Add(Me.Ch_ai)
        Me.Controls.Add(Me.ch_cco)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.ch_ml)
        Me.Controls.Add(Me.Ch_ei)
        Me.Controls.Add(Me.Ch_mlp)
        Me.Controls.Add(Me.Ch_mpv)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Ch_adpwp)
        Me.Controls.Add(Me.Ch_ass)
        Me.Controls.Add(Me.Ch_upwp)
        Me.Controls.Add(Me.Ch_ccsg)
        Me.Controls.Add(Me.Ch_vp)
        Me.Controls.Add(Me.Ch_bd)
        Me.Controls.Add(Me.Ch_cs)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNewsitegrp"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "New Site Group"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtSitegroupname As System.Windows.Forms.TextBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents txtSitegroupDescription As System.Windows.Forms.TextBox
    Friend WithEvents ch_selAll As System.Windows.Forms.CheckBox
    Friend WithEvents frmPerm As System.Windows.Forms.GroupBox
    Friend WithEvents LblSiteGroupName As System.Windows.Forms.Label
    Friend WithEvents Ch_mpv As System.Windows.Forms.CheckBox
    Friend WithEvents LblSiteName As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmdCreate As System.Windows.Forms.Button
    Friend WithEvents TxtSiteName As System.Windows.Forms.TextBox

End Class
