Partial Class frmmapping
#Region "Windows Form Designer generated code "
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmmapping))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdClose = New System.Windows.forms.Button()
        Me.cmdSave = New System.Windows.forms.Button()
        Me.cbRoles = New System.Windows.forms.ComboBox()
        Me.cmdSiteCusPer = New System.Windows.forms.Button()
        Me.cmdLibCusRights = New System.Windows.forms.Button()
        Me.cmdSiteRestore = New System.Windows.forms.Button()
        Me.cmdLibDefault = New System.Windows.forms.Button()
        Me.LblSiteTitle = New System.Windows.forms.Label()
        Me.LblListTitle = New System.Windows.forms.Label()
        Me.Label5 = New System.Windows.forms.Label()
        Me.CC = New ListCombo.CustomCombo()
        Me.VsPermGrid = New AxVSFlex7.AxVSFlexGrid()
        Me.PnlSiteButtons = New System.Windows.forms.Panel()
        Me.PnlLibButtons = New System.Windows.forms.Panel()
        Me.vsRights = New AxVSFlex7.AxVSFlexGrid()
        Me.Panel1 = New System.Windows.forms.Panel()
        Me.GroupBox1 = New System.Windows.forms.GroupBox()
        CType(Me.VsPermGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlSiteButtons.SuspendLayout()
        Me.PnlLibButtons.SuspendLayout()
        CType(Me.vsRights, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(422, 9)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(75, 24)
        Me.cmdClose.TabIndex = 3
        Me.cmdClose.Text = "&Cancel"
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Location = New System.Drawing.Point(346, 9)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(75, 24)
        Me.cmdSave.TabIndex = 2
        Me.cmdSave.Text = "&OK"
        '
        'cbRoles
        '
        Me.cbRoles.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbRoles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbRoles.ItemHeight = 13
        Me.cbRoles.Location = New System.Drawing.Point(202, 58)
        Me.cbRoles.Name = "cbRoles"
        Me.cbRoles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbRoles.Size = New System.Drawing.Size(280, 21)
        Me.cbRoles.TabIndex = 1
        Me.cbRoles.Visible = False
        '
        'cmdSiteCusPer
        '
        Me.cmdSiteCusPer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSiteCusPer.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSiteCusPer.Location = New System.Drawing.Point(422, 4)
        Me.cmdSiteCusPer.Name = "cmdSiteCusPer"
        Me.cmdSiteCusPer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSiteCusPer.TabIndex = 1
        Me.cmdSiteCusPer.Text = "C&ustom..."
        '
        'cmdLibCusRights
        '
        Me.cmdLibCusRights.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLibCusRights.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLibCusRights.Location = New System.Drawing.Point(422, 4)
        Me.cmdLibCusRights.Name = "cmdLibCusRights"
        Me.cmdLibCusRights.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLibCusRights.TabIndex = 1
        Me.cmdLibCusRights.Text = "Cu&stom..."
        '
        'cmdSiteRestore
        '
        Me.cmdSiteRestore.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSiteRestore.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSiteRestore.Location = New System.Drawing.Point(320, 4)
        Me.cmdSiteRestore.Name = "cmdSiteRestore"
        Me.cmdSiteRestore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSiteRestore.Size = New System.Drawing.Size(102, 23)
        Me.cmdSiteRestore.TabIndex = 0
        Me.cmdSiteRestore.Text = "&Restore Defaults"
        '
        'cmdLibDefault
        '
        Me.cmdLibDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLibDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLibDefault.Location = New System.Drawing.Point(320, 4)
        Me.cmdLibDefault.Name = "cmdLibDefault"
        Me.cmdLibDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLibDefault.Size = New System.Drawing.Size(102, 23)
        Me.cmdLibDefault.TabIndex = 0
        Me.cmdLibDefault.Text = "Restore &Defaults"
        '
        'LblSiteTitle
        '
        Me.LblSiteTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblSiteTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSiteTitle.Location = New System.Drawing.Point(0, 0)
        Me.LblSiteTitle.Name = "LblSiteTitle"
        Me.LblSiteTitle.Size = New System.Drawing.Size(500, 35)
        Me.LblSiteTitle.TabIndex = 0
        Me.LblSiteTitle.Text = "Map the NTFS permission to appropriate site groups. You can click the Custom butt" & _
        "on to assign each user/group to multiple site groups."
        '
        'LblListTitle
        '
        Me.LblListTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblListTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblListTitle.Location = New System.Drawing.Point(0, 222)
        Me.LblListTitle.Name = "LblListTitle"
        Me.LblListTitle.Size = New System.Drawing.Size(500, 36)
        Me.LblListTitle.TabIndex = 4
        Me.LblListTitle.Text = "Map the NTFS permission to library rights. You can click the Custom button to ass" & _
        "ign the library rights to each user and group."
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(2, 3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(320, 28)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Note: The library rights assigned here will be applied to all libraries in the cu" & _
        "rrent import session."
        '
        'CC
        '
        Me.CC.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.CC.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CC.Location = New System.Drawing.Point(202, 283)
        Me.CC.Name = "CC"
        Me.CC.Size = New System.Drawing.Size(280, 23)
        Me.CC.TabIndex = 5
        Me.CC.Visible = False
        '
        'VsPermGrid
        '
        Me.VsPermGrid.DataSource = Nothing
        Me.VsPermGrid.Dock = System.Windows.Forms.DockStyle.Top
        Me.VsPermGrid.Location = New System.Drawing.Point(0, 35)
        Me.VsPermGrid.Name = "VsPermGrid"
        Me.VsPermGrid.OcxState = CType(resources.GetObject("VsPermGrid.OcxState"), System.Windows.Forms.AxHost.State)
        Me.VsPermGrid.Size = New System.Drawing.Size(500, 155)
        Me.VsPermGrid.TabIndex = 2
        '
        'PnlSiteButtons
        '
        Me.PnlSiteButtons.Controls.Add(Me.cmdSiteCusPer)
        Me.PnlSiteButtons.Controls.Add(Me.cmdSiteRestore)
        Me.PnlSiteButtons.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlSiteButtons.Location = New System.Drawing.Point(0, 190)
        Me.PnlSiteButtons.Name = "PnlSiteButtons"
        Me.PnlSiteButtons.Size = New System.Drawing.Size(500, 32)
        Me.PnlSiteButtons.TabIndex = 3
        '
        'PnlLibButtons
        '
        Me.PnlLibButtons.Controls.Add(Me.cmdLibCusRights)
        Me.PnlLibButtons.Controls.Add(Me.cmdLibDefault)
        Me.PnlLibButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlLibButtons.Location = New System.Drawing.Point(0, 420)
        Me.PnlLibButtons.Name = "PnlLibButtons"
        Me.PnlLibButtons.Size = New System.Drawing.Size(500, 32)
        Me.PnlLibButtons.TabIndex = 7
        '
        'vsRights
        '
        Me.vsRights.DataSource = Nothing
        Me.vsRights.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vsRights.Location = New System.Drawing.Point(0, 258)
        Me.vsRights.Name = "vsRights"
        Me.vsRights.OcxState = CType(resources.GetObject("vsRights.OcxState"), System.Windows.Forms.AxHost.State)
        Me.vsRights.Size = New System.Drawing.Size(500, 162)
        Me.vsRights.TabIndex = 6
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.cmdClose)
        Me.Panel1.Controls.Add(Me.cmdSave)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 452)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(500, 35)
        Me.Panel1.TabIndex = 8
        '
        'GroupBox1
        '
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(500, 3)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'frmmapping
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(500, 487)
        Me.Controls.Add(Me.CC)
        Me.Controls.Add(Me.vsRights)
        Me.Controls.Add(Me.PnlLibButtons)
        Me.Controls.Add(Me.LblListTitle)
        Me.Controls.Add(Me.PnlSiteButtons)
        Me.Controls.Add(Me.cbRoles)
        Me.Controls.Add(Me.VsPermGrid)
        Me.Controls.Add(Me.LblSiteTitle)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmmapping"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Security Mapping"
        CType(Me.VsPermGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlSiteButtons.ResumeLayout(False)
        Me.PnlLibButtons.ResumeLayout(False)
        CType(Me.vsRights, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Public WithEvents cbRoles As System.Windows.Forms.ComboBox
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents cmdSiteRestore As System.Windows.Forms.Button
    Public WithEvents cmdLibDefault As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents cmdSiteCusPer As System.Windows.Forms.Button
    Public WithEvents cmdLibCusRights As System.Windows.Forms.Button
    Friend WithEvents CC As ListCombo.CustomCombo
    Public WithEvents VsPermGrid As AxVSFlex7.AxVSFlexGrid
    Public WithEvents vsRights As AxVSFlex7.AxVSFlexGrid
    Friend WithEvents LblSiteTitle As System.Windows.Forms.Label
    Friend WithEvents LblListTitle As System.Windows.Forms.Label
    Friend WithEvents PnlSiteButtons As System.Windows.Forms.Panel
    Friend WithEvents PnlLibButtons As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
#End Region
End Class
