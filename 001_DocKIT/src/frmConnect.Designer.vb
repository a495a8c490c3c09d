Partial Class frmConnect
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
    Friend WithEvents tvTarget As System.Windows.Forms.TreeView
    Friend WithEvents tltpNode As System.Windows.Forms.ToolTip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents cmdCreate As System.Windows.Forms.Button
    Public WithEvents cmdOk As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents PanView As System.Windows.Forms.Panel
    Friend WithEvents OptByTitle As System.Windows.Forms.RadioButton
    Friend WithEvents LblView As System.Windows.Forms.Label
    Friend WithEvents OptByName As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.tvTarget = New System.Windows.Forms.TreeView
        Me.tltpNode = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOk = New System.Windows.Forms.Button
        Me.cmdCreate = New System.Windows.Forms.Button
        Me.PanView = New System.Windows.Forms.Panel
        Me.LblView = New System.Windows.Forms.Label
        Me.OptByName = New System.Windows.Forms.RadioButton
        Me.OptByTitle = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.PanView.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvTarget
        '
        Me.tvTarget.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvTarget.HideSelection = False
        Me.tvTarget.ImageIndex = -1
        Me.tvTarget.Location = New System.Drawing.Point(0, 42)
        Me.tvTarget.Name = "tvTarget"
        Me.tvTarget.PathSeparator = "/"
        Me.tvTarget.SelectedImageIndex = -1
        Me.tvTarget.Size = New System.Drawing.Size(372, 322)
        Me.tvTarget.Sorted = True
        Me.tvTarget.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdCancel)
        Me.Panel1.Controls.Add(Me.cmdOk)
        Me.Panel1.Controls.Add(Me.cmdCreate)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 364)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(372, 30)
        Me.Panel1.TabIndex = 1
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(294, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(76, 24)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOk.Location = New System.Drawing.Point(216, 4)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOk.Size = New System.Drawing.Size(76, 24)
        Me.cmdOk.TabIndex = 1
        Me.cmdOk.Text = "&OK"
        Me.cmdOk.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdCreate
        '
        Me.cmdCreate.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
        Me.cmdCreate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCreate.Location = New System.Drawing.Point(2, 4)
        Me.cmdCreate.Name = "cmdCreate"
        Me.cmdCreate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCreate.Size = New System.Drawing.Size(76, 24)
        Me.cmdCreate.TabIndex = 0
        Me.cmdCreate.Text = "Create &Site"
        Me.cmdCreate.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PanView
        '
        Me.PanView.Controls.Add(Me.Label1)
        Me.PanView.Controls.Add(Me.LblView)
        Me.PanView.Controls.Add(Me.OptByName)
        Me.PanView.Controls.Add(Me.OptByTitle)
        Me.PanView.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanView.Location = New System.Drawing.Point(0, 1)
        Me.PanView.Name = "PanView"
        Me.PanView.Size = New System.Drawing.Size(372, 41)
        Me.PanView.TabIndex = 2
        '
        'LblView
        '
        Me.LblView.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LblView.Location = New System.Drawing.Point(2, 6)
        Me.LblView.Name = "LblView"
        Me.LblView.Size = New System.Drawing.Size(112, 14)
        Me.LblView.TabIndex = 3
        Me.LblView.Text = "Show Sites/Areas by: "
        '
        'OptByName
        '
        Me.OptByName.Location = New System.Drawing.Point(196, 6)
        Me.OptByName.Name = "OptByName"
        Me.OptByName.Size = New System.Drawing.Size(54, 16)
        Me.OptByName.TabIndex = 2
        Me.OptByName.Text = "&Name"
        '
        'OptByTitle
        '
        Me.OptByTitle.Checked = True
        Me.OptByTitle.Location = New System.Drawing.Point(128, 6)
        Me.OptByTitle.Name = "OptByTitle"
        Me.OptByTitle.Size = New System.Drawing.Size(46, 16)
        Me.OptByTitle.TabIndex = 1
        Me.OptByTitle.TabStop = True
        Me.OptByTitle.Text = "&Title"
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(0, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(372, 17)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = " Move the mouse over the tree node to see URL, Title and Name in a tool tip."
        '
        'frmConnect
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(372, 394)
        Me.ControlBox = False
        Me.Controls.Add(Me.tvTarget)
        Me.Controls.Add(Me.PanView)
        Me.Controls.Add(Me.Panel1)
        Me.DockPadding.Top = 1
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(380, 400)
        Me.Name = "frmConnect"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Connect to SharePoint"
        Me.Panel1.ResumeLayout(False)
        Me.PanView.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
