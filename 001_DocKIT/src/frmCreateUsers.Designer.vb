Partial Class frmCreateUsers
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdAdduser As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents Lview As System.Windows.Forms.ListView
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LblLocation As System.Windows.Forms.Label
    Friend WithEvents LblSample As System.Windows.Forms.Label
    Friend WithEvents LblListCaption As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtUsername = New System.Windows.Forms.TextBox
        Me.LblListCaption = New System.Windows.Forms.Label
        Me.Lview = New System.Windows.Forms.ListView
        Me.cmdAdduser = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.LblSample = New System.Windows.Forms.Label
        Me.LblLocation = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "&User Name:"
        '
        'txtUsername
        '
        Me.txtUsername.Location = New System.Drawing.Point(86, 38)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(224, 20)
        Me.txtUsername.TabIndex = 2
        Me.txtUsername.Text = ""
        '
        'LblListCaption
        '
        Me.LblListCaption.AutoSize = True
        Me.LblListCaption.Location = New System.Drawing.Point(8, 108)
        Me.LblListCaption.Name = "LblListCaption"
        Me.LblListCaption.Size = New System.Drawing.Size(67, 16)
        Me.LblListCaption.TabIndex = 6
        Me.LblListCaption.Text = "&Site Groups:"
        '
        'Lview
        '
        Me.Lview.CheckBoxes = True
        Me.Lview.GridLines = True
        Me.Lview.Location = New System.Drawing.Point(86, 108)
        Me.Lview.MultiSelect = False
        Me.Lview.Name = "Lview"
        Me.Lview.Size = New System.Drawing.Size(410, 192)
        Me.Lview.TabIndex = 7
        Me.Lview.View = System.Windows.Forms.View.Details
        '
        'cmdAdduser
        '
        Me.cmdAdduser.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAdduser.Location = New System.Drawing.Point(349, 314)
        Me.cmdAdduser.Name = "cmdAdduser"
        Me.cmdAdduser.TabIndex = 9
        Me.cmdAdduser.Text = "&Add User"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(425, 314)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 10
        Me.cmdCancel.Text = "&Cancel"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(86, 82)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(224, 20)
        Me.txtEmail.TabIndex = 5
        Me.txtEmail.Text = ""
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "&E-Mail:"
        '
        'LblSample
        '
        Me.LblSample.AutoSize = True
        Me.LblSample.Location = New System.Drawing.Point(85, 62)
        Me.LblSample.Name = "LblSample"
        Me.LblSample.Size = New System.Drawing.Size(285, 16)
        Me.LblSample.TabIndex = 3
        Me.LblSample.Text = "For Example: DOMAIN\name or cross-site group names"
        '
        'LblLocation
        '
        Me.LblLocation.AutoSize = True
        Me.LblLocation.Location = New System.Drawing.Point(8, 8)
        Me.LblLocation.Name = "LblLocation"
        Me.LblLocation.Size = New System.Drawing.Size(38, 16)
        Me.LblLocation.TabIndex = 0
        Me.LblLocation.Text = "Label8"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 306)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(532, 3)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        '
        'frmCreateUsers
        '
        Me.AcceptButton = Me.cmdAdduser
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(502, 339)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LblLocation)
        Me.Controls.Add(Me.LblSample)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LblListCaption)
        Me.Controls.Add(Me.txtUsername)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdAdduser)
        Me.Controls.Add(Me.Lview)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCreateUsers"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add User"
        Me.ResumeLayout(False)

    End Sub

End Class
