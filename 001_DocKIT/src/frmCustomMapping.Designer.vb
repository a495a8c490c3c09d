<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCustomMapping
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lvUsers As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvSiteGroup As System.Windows.Forms.ListView
    Public WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents lblHelp As System.Windows.Forms.Label
    Friend WithEvents PnlSrc As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PnlAddButton As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Public WithEvents cmdEdit As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Public WithEvents VsPermGrid As AxVSFlex7.AxVSFlexGrid
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCustomMapping))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdEdit = New System.Windows.Forms.Button
        Me.lblHelp = New System.Windows.Forms.Label
        Me.lvUsers = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.lvSiteGroup = New System.Windows.Forms.ListView
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.PnlSrc = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PnlAddButton = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOk = New System.Windows.Forms.Button
        Me.VsPermGrid = New AxVSFlex7.AxVSFlexGrid
        Me.PnlSrc.SuspendLayout()
        Me.PnlAddButton.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.VsPermGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdEdit
        '
        Me.cmdEdit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEdit.Location = New System.Drawing.Point(462, 5)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEdit.Size = New System.Drawing.Size(48, 23)
        Me.cmdEdit.TabIndex = 39
        Me.cmdEdit.Text = "&Edit"
        Me.ToolTip1.SetToolTip(Me.cmdEdit, "Edit the selected row.")
        '
        'lblHelp
        '
        Me.lblHelp.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHelp.Location = New System.Drawing.Point(0, 0)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.Size = New System.Drawing.Size(514, 60)
        Me.lblHelp.TabIndex = 24
        Me.lblHelp.Text = "A unique set of Users/Groups appearing in the source folders/documents is provide" & _
            "d below. You can assign each user/group to the respective site groups / library " & _
            "rights in the list below."
        '
        'lvUsers
        '
        Me.lvUsers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvUsers.Dock = System.Windows.Forms.DockStyle.Left
        Me.lvUsers.HideSelection = False
        Me.lvUsers.Location = New System.Drawing.Point(2, 0)
        Me.lvUsers.Name = "lvUsers"
        Me.lvUsers.Size = New System.Drawing.Size(244, 204)
        Me.lvUsers.TabIndex = 26
        Me.lvUsers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Users/Groups"
        Me.ColumnHeader1.Width = 238
        '
        'lvSiteGroup
        '
        Me.lvSiteGroup.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.lvSiteGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvSiteGroup.HideSelection = False
        Me.lvSiteGroup.Location = New System.Drawing.Point(250, 0)
        Me.lvSiteGroup.Name = "lvSiteGroup"
        Me.lvSiteGroup.Size = New System.Drawing.Size(262, 204)
        Me.lvSiteGroup.TabIndex = 31
        Me.lvSiteGroup.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Site Groups"
        Me.ColumnHeader2.Width = 238
        '
        'cmdAdd
        '
        Me.cmdAdd.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAdd.Location = New System.Drawing.Point(464, 4)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAdd.Size = New System.Drawing.Size(48, 23)
        Me.cmdAdd.TabIndex = 40
        Me.cmdAdd.Text = "&Add"
        '
        'PnlSrc
        '
        Me.PnlSrc.Controls.Add(Me.lvSiteGroup)
        Me.PnlSrc.Controls.Add(Me.Panel1)
        Me.PnlSrc.Controls.Add(Me.lvUsers)
        Me.PnlSrc.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlSrc.DockPadding.Left = 2
        Me.PnlSrc.DockPadding.Right = 2
        Me.PnlSrc.Location = New System.Drawing.Point(0, 60)
        Me.PnlSrc.Name = "PnlSrc"
        Me.PnlSrc.Size = New System.Drawing.Size(514, 204)
        Me.PnlSrc.TabIndex = 41
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(246, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(4, 204)
        Me.Panel1.TabIndex = 32
        '
        'PnlAddButton
        '
        Me.PnlAddButton.Controls.Add(Me.cmdAdd)
        Me.PnlAddButton.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlAddButton.Location = New System.Drawing.Point(0, 264)
        Me.PnlAddButton.Name = "PnlAddButton"
        Me.PnlAddButton.Size = New System.Drawing.Size(514, 32)
        Me.PnlAddButton.TabIndex = 42
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cmdEdit)
        Me.Panel2.Controls.Add(Me.cmdCancel)
        Me.Panel2.Controls.Add(Me.cmdOk)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 452)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(514, 59)
        Me.Panel2.TabIndex = 43
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(435, 34)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 11
        Me.cmdCancel.Text = "&Cancel"
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(359, 34)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.TabIndex = 10
        Me.cmdOk.Text = "&OK"
        '
        'VsPermGrid
        '
        Me.VsPermGrid.DataSource = Nothing
        Me.VsPermGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VsPermGrid.Location = New System.Drawing.Point(0, 296)
        Me.VsPermGrid.Name = "VsPermGrid"
        Me.VsPermGrid.OcxState = CType(resources.GetObject("VsPermGrid.OcxState"), System.Windows.Forms.AxHost.State)
        Me.VsPermGrid.Size = New System.Drawing.Size(514, 156)
        Me.VsPermGrid.TabIndex = 44
        '
        'frmCustomMapping
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(514, 511)
        Me.ControlBox = False
        Me.Controls.Add(Me.VsPermGrid)
        Me.Controls.Add(Me.PnlAddButton)
        Me.Controls.Add(Me.PnlSrc)
        Me.Controls.Add(Me.lblHelp)
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCustomMapping"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Custom Mapping"
        Me.PnlSrc.ResumeLayout(False)
        Me.PnlAddButton.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.VsPermGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
