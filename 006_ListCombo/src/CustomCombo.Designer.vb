Partial Public Class CustomCombo
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents txtCombo As System.Windows.Forms.TextBox
	Friend WithEvents imgUp As System.Windows.Forms.PictureBox
	Friend WithEvents imgDown As System.Windows.Forms.PictureBox
	Friend WithEvents panCombo As System.Windows.Forms.Panel
	Friend WithEvents lstDown As System.Windows.Forms.ListView
	Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader

	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(CustomCombo))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.txtCombo = New System.Windows.Forms.TextBox
		Me.imgUp = New System.Windows.Forms.PictureBox
		Me.imgDown = New System.Windows.Forms.PictureBox
		Me.panCombo = New System.Windows.Forms.Panel
		Me.lstDown = New System.Windows.Forms.ListView
		Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
		Me.panCombo.SuspendLayout()
		Me.SuspendLayout()
		'
		'txtCombo
		'
		Me.txtCombo.AcceptsReturn = True
		Me.txtCombo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtCombo.AutoSize = False
		Me.txtCombo.BackColor = System.Drawing.SystemColors.Window
		Me.txtCombo.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtCombo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtCombo.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCombo.Location = New System.Drawing.Point(0, -1)
		Me.txtCombo.MaxLength = 0
		Me.txtCombo.Name = "txtCombo"
		Me.txtCombo.ReadOnly = True
		Me.txtCombo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtCombo.Size = New System.Drawing.Size(343, 23)
		Me.txtCombo.TabIndex = 0
		Me.txtCombo.Text = ""
		'
		'imgUp
		'
		Me.imgUp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.imgUp.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgUp.Image = CType(resources.GetObject("imgUp.Image"), System.Drawing.Image)
		Me.imgUp.Location = New System.Drawing.Point(343, -2)
		Me.imgUp.Name = "imgUp"
		Me.imgUp.Size = New System.Drawing.Size(17, 26)
		Me.imgUp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.imgUp.TabIndex = 2
		Me.imgUp.TabStop = False
		'
		'imgDown
		'
		Me.imgDown.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.imgDown.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgDown.Image = CType(resources.GetObject("imgDown.Image"), System.Drawing.Image)
		Me.imgDown.Location = New System.Drawing.Point(343, -3)
		Me.imgDown.Name = "imgDown"
		Me.imgDown.Size = New System.Drawing.Size(17, 26)
		Me.imgDown.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.imgDown.TabIndex = 3
		Me.imgDown.TabStop = False
		'
		'panCombo
		'
		Me.panCombo.Controls.Add(Me.txtCombo)
		Me.panCombo.Controls.Add(Me.imgUp)
		Me.panCombo.Controls.Add(Me.imgDown)
		Me.panCombo.Dock = System.Windows.Forms.DockStyle.Top
		Me.panCombo.Location = New System.Drawing.Point(0, 0)
		Me.panCombo.Name = "panCombo"
		Me.panCombo.Size = New System.Drawing.Size(360, 23)
		Me.panCombo.TabIndex = 4
		'
		'lstDown
		'
		Me.lstDown.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lstDown.CheckBoxes = True
		Me.lstDown.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
		Me.lstDown.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
		Me.lstDown.Location = New System.Drawing.Point(0, 21)
		Me.lstDown.Name = "lstDown"
		Me.lstDown.Size = New System.Drawing.Size(357, 109)
		Me.lstDown.TabIndex = 5
		Me.lstDown.View = System.Windows.Forms.View.Details
		'
		'ColumnHeader1
		'
		Me.ColumnHeader1.Width = 351
		'
		'CustomCombo
		'
		Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
		Me.Controls.Add(Me.lstDown)
		Me.Controls.Add(Me.panCombo)
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Name = "CustomCombo"
		Me.Size = New System.Drawing.Size(360, 22)
		Me.panCombo.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
End Class
