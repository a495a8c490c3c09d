Partial Class frmMngPermission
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMngPermission))
        Me.Lview = New System.Windows.Forms.ListView()
        Me.img = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdAdduser = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.LblLocation = New System.Windows.Forms.Label()
        Me.cmdNewsitegrp = New System.Windows.Forms.Button()
        Me.PanCaption = New System.Windows.Forms.Panel()
        Me.PanBtns = New System.Windows.Forms.Panel()
        Me.PanCaption.SuspendLayout()
        Me.PanBtns.SuspendLayout()
        Me.SuspendLayout()
        '
        'Lview
        '
        Me.Lview.AllowColumnReorder = True
        Me.Lview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Lview.GridLines = True
        Me.Lview.LargeImageList = Me.img
        Me.Lview.Location = New System.Drawing.Point(0, 26)
        Me.Lview.Name = "Lview"
        Me.Lview.Size = New System.Drawing.Size(676, 313)
        Me.Lview.SmallImageList = Me.img
        Me.Lview.TabIndex = 0
        Me.Lview.View = System.Windows.Forms.View.Details
        '
        'img
        '
        Me.img.ImageSize = New System.Drawing.Size(16, 16)
        Me.img.ImageStream = CType(resources.GetObject("img.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.img.TransparentColor = System.Drawing.Color.Transparent
        '
        'cmdAdduser
        '
        Me.cmdAdduser.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAdduser.Location = New System.Drawing.Point(462, 4)
        Me.cmdAdduser.Name = "cmdAdduser"
        Me.cmdAdduser.Size = New System.Drawing.Size(106, 24)
        Me.cmdAdduser.TabIndex = 2
        Me.cmdAdduser.Text = "Add &User..."
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(588, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(86, 24)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "&Close"
        '
        'LblLocation
        '
        Me.LblLocation.AutoSize = True
        Me.LblLocation.Location = New System.Drawing.Point(2, 2)
        Me.LblLocation.Name = "LblLocation"
        Me.LblLocation.Size = New System.Drawing.Size(38, 16)
        Me.LblLocation.TabIndex = 4
        Me.LblLocation.Text = "Label2"
        '
        'cmdNewsitegrp
        '
        Me.cmdNewsitegrp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNewsitegrp.Location = New System.Drawing.Point(356, 4)
        Me.cmdNewsitegrp.Name = "cmdNewsitegrp"
        Me.cmdNewsitegrp.Size = New System.Drawing.Size(106, 24)
        Me.cmdNewsitegrp.TabIndex = 8
        Me.cmdNewsitegrp.Text = "Add &Site Group..."
        '
        'PanCaption
        '
        Me.PanCaption.Controls.Add(Me.LblLocation)
        Me.PanCaption.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanCaption.Location = New System.Drawing.Point(0, 0)
        Me.PanCaption.Name = "PanCaption"
        Me.PanCaption.Size = New System.Drawing.Size(676, 26)
        Me.PanCaption.TabIndex = 9
        '
        'PanBtns
        '
        Me.PanBtns.Controls.Add(Me.cmdNewsitegrp)
        Me.PanBtns.Controls.Add(Me.cmdAdduser)
        Me.PanBtns.Controls.Add(Me.cmdCancel)
        Me.PanBtns.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanBtns.Location = New System.Drawing.Point(0, 339)
        Me.PanBtns.Name = "PanBtns"
        Me.PanBtns.Size = New System.Drawing.Size(676, 30)
        Me.PanBtns.TabIndex = 10
        '
        'frmMngPermission
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(676, 369)
        Me.Controls.Add(Me.Lview)
        Me.Controls.Add(Me.PanBtns)
        Me.Controls.Add(Me.PanCaption)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMngPermission"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Manage Site Permissions"
        Me.PanCaption.ResumeLayout(False)
        Me.PanBtns.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Lview As System.Windows.Forms.ListView
    Friend WithEvents cmdAdduser As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdNewsitegrp As System.Windows.Forms.Button
    Friend WithEvents LblLocation As System.Windows.Forms.Label
    Friend WithEvents PanCaption As System.Windows.Forms.Panel
    Friend WithEvents PanBtns As System.Windows.Forms.Panel
    Friend WithEvents img As System.Windows.Forms.ImageList
End Class
