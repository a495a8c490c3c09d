Partial Class frmPassword
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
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
	Private WithEvents CmdCancel As System.Windows.Forms.Button
	Private WithEvents CmdOK As System.Windows.Forms.Button
	Private WithEvents TxtPassword As System.Windows.Forms.TextBox
	Private WithEvents TxtCfmPassword As System.Windows.Forms.TextBox
	Private WithEvents LblPassword As System.Windows.Forms.Label
	Private WithEvents LblConfPassword As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.CmdCancel = New System.Windows.Forms.Button
		Me.CmdOK = New System.Windows.Forms.Button
		Me.TxtPassword = New System.Windows.Forms.TextBox
		Me.TxtCfmPassword = New System.Windows.Forms.TextBox
		Me.LblPassword = New System.Windows.Forms.Label
		Me.LblConfPassword = New System.Windows.Forms.Label
		Me.SuspendLayout()
		Me.CmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.CmdCancel.Location = New System.Drawing.Point(256, 72)
		Me.CmdCancel.Name = "CmdCancel"
		Me.CmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdCancel.Size = New System.Drawing.Size(73, 25)
		Me.CmdCancel.TabIndex = 5
		Me.CmdCancel.Text = "Cancel"
		Me.CmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdOK.Location = New System.Drawing.Point(168, 72)
		Me.CmdOK.Name = "CmdOK"
		Me.CmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdOK.Size = New System.Drawing.Size(81, 25)
		Me.CmdOK.TabIndex = 4
		Me.CmdOK.Text = "OK"
		Me.TxtPassword.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtPassword.Location = New System.Drawing.Point(118, 14)
		Me.TxtPassword.MaxLength = 0
		Me.TxtPassword.Name = "TxtPassword"
		Me.TxtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.TxtPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtPassword.Size = New System.Drawing.Size(206, 20)
		Me.TxtPassword.TabIndex = 1
		Me.TxtPassword.Text = ""
		Me.TxtCfmPassword.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtCfmPassword.Location = New System.Drawing.Point(118, 38)
		Me.TxtCfmPassword.MaxLength = 0
		Me.TxtCfmPassword.Name = "TxtCfmPassword"
		Me.TxtCfmPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.TxtCfmPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtCfmPassword.Size = New System.Drawing.Size(206, 20)
		Me.TxtCfmPassword.TabIndex = 3
		Me.TxtCfmPassword.Text = ""
		Me.LblPassword.AutoSize = True
		Me.LblPassword.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblPassword.Location = New System.Drawing.Point(15, 18)
		Me.LblPassword.Name = "LblPassword"
		Me.LblPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblPassword.Size = New System.Drawing.Size(63, 16)
		Me.LblPassword.TabIndex = 0
		Me.LblPassword.Text = "Password : "
		Me.LblConfPassword.AutoSize = True
		Me.LblConfPassword.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblConfPassword.Location = New System.Drawing.Point(15, 42)
		Me.LblConfPassword.Name = "LblConfPassword"
		Me.LblConfPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblConfPassword.Size = New System.Drawing.Size(106, 16)
		Me.LblConfPassword.TabIndex = 2
		Me.LblConfPassword.Text = "Con&firm Password : "
		Me.AcceptButton = Me.CmdOK
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.CmdCancel
		Me.ClientSize = New System.Drawing.Size(338, 106)
		Me.Controls.Add(CmdCancel)
		Me.Controls.Add(CmdOK)
		Me.Controls.Add(TxtPassword)
		Me.Controls.Add(TxtCfmPassword)
		Me.Controls.Add(LblPassword)
		Me.Controls.Add(LblConfPassword)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmPassword"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Set Password"
		Me.ResumeLayout(False)
	End Sub
#End Region 
End Class
