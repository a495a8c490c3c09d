Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMonths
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
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents cmdOk As System.Windows.Forms.Button
	Friend WithEvents _chkmonths_11 As System.Windows.Forms.CheckBox
	Friend WithEvents _chkmonths_10 As System.Windows.Forms.CheckBox
	Friend WithEvents _chkmonths_9 As System.Windows.Forms.CheckBox
	Friend WithEvents _chkmonths_8 As System.Windows.Forms.CheckBox
	Friend WithEvents _chkmonths_7 As System.Windows.Forms.CheckBox
	Friend WithEvents _chkmonths_6 As System.Windows.Forms.CheckBox
	Friend WithEvents _chkmonths_5 As System.Windows.Forms.CheckBox
	Friend WithEvents _chkmonths_4 As System.Windows.Forms.CheckBox
	Friend WithEvents _chkmonths_3 As System.Windows.Forms.CheckBox
	Friend WithEvents _chkmonths_2 As System.Windows.Forms.CheckBox
	Friend WithEvents _chkmonths_1 As System.Windows.Forms.CheckBox
	Friend WithEvents _chkmonths_0 As System.Windows.Forms.CheckBox
	Friend WithEvents chkmonths As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
	Friend WithEvents LblTitle As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOk = New System.Windows.Forms.Button
        Me._chkmonths_11 = New System.Windows.Forms.CheckBox
        Me._chkmonths_10 = New System.Windows.Forms.CheckBox
        Me._chkmonths_9 = New System.Windows.Forms.CheckBox
        Me._chkmonths_8 = New System.Windows.Forms.CheckBox
        Me._chkmonths_7 = New System.Windows.Forms.CheckBox
        Me._chkmonths_6 = New System.Windows.Forms.CheckBox
        Me._chkmonths_5 = New System.Windows.Forms.CheckBox
        Me._chkmonths_4 = New System.Windows.Forms.CheckBox
        Me._chkmonths_3 = New System.Windows.Forms.CheckBox
        Me._chkmonths_2 = New System.Windows.Forms.CheckBox
        Me._chkmonths_1 = New System.Windows.Forms.CheckBox
        Me._chkmonths_0 = New System.Windows.Forms.CheckBox
        Me.LblTitle = New System.Windows.Forms.Label
        Me.chkmonths = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
        CType(Me.chkmonths, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(144, 240)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(73, 25)
        Me.cmdCancel.TabIndex = 14
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdOk
        '
        Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOk.Location = New System.Drawing.Point(56, 240)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOk.Size = New System.Drawing.Size(73, 25)
        Me.cmdOk.TabIndex = 13
        Me.cmdOk.Text = "OK"
        '
        '_chkmonths_11
        '
        Me._chkmonths_11.Checked = True
        Me._chkmonths_11.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkmonths_11.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkmonths.SetIndex(Me._chkmonths_11, CType(11, Short))
        Me._chkmonths_11.Location = New System.Drawing.Point(184, 208)
        Me._chkmonths_11.Name = "_chkmonths_11"
        Me._chkmonths_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkmonths_11.Size = New System.Drawing.Size(82, 17)
        Me._chkmonths_11.TabIndex = 12
        Me._chkmonths_11.Text = "&December"
        '
        '_chkmonths_10
        '
        Me._chkmonths_10.Checked = True
        Me._chkmonths_10.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkmonths_10.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkmonths.SetIndex(Me._chkmonths_10, CType(10, Short))
        Me._chkmonths_10.Location = New System.Drawing.Point(184, 176)
        Me._chkmonths_10.Name = "_chkmonths_10"
        Me._chkmonths_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkmonths_10.Size = New System.Drawing.Size(82, 17)
        Me._chkmonths_10.TabIndex = 11
        Me._chkmonths_10.Text = "&November"
        '
        '_chkmonths_9
        '
        Me._chkmonths_9.Checked = True
        Me._chkmonths_9.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkmonths_9.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkmonths.SetIndex(Me._chkmonths_9, CType(9, Short))
        Me._chkmonths_9.Location = New System.Drawing.Point(184, 144)
        Me._chkmonths_9.Name = "_chkmonths_9"
        Me._chkmonths_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkmonths_9.Size = New System.Drawing.Size(74, 17)
        Me._chkmonths_9.TabIndex = 10
        Me._chkmonths_9.Text = "&October"
        '
        '_chkmonths_8
        '
        Me._chkmonths_8.Checked = True
        Me._chkmonths_8.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkmonths_8.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkmonths.SetIndex(Me._chkmonths_8, CType(8, Short))
        Me._chkmonths_8.Location = New System.Drawing.Point(184, 112)
        Me._chkmonths_8.Name = "_chkmonths_8"
        Me._chkmonths_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkmonths_8.Size = New System.Drawing.Size(84, 17)
        Me._chkmonths_8.TabIndex = 9
        Me._chkmonths_8.Text = "&September"
        '
        '_chkmonths_7
        '
        Me._chkmonths_7.Checked = True
        Me._chkmonths_7.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkmonths_7.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkmonths.SetIndex(Me._chkmonths_7, CType(7, Short))
        Me._chkmonths_7.Location = New System.Drawing.Point(184, 80)
        Me._chkmonths_7.Name = "_chkmonths_7"
        Me._chkmonths_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkmonths_7.Size = New System.Drawing.Size(58, 17)
        Me._chkmonths_7.TabIndex = 8
        Me._chkmonths_7.Text = "Au&gust"
        '
        '_chkmonths_6
        '
        Me._chkmonths_6.Checked = True
        Me._chkmonths_6.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkmonths_6.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkmonths.SetIndex(Me._chkmonths_6, CType(6, Short))
        Me._chkmonths_6.Location = New System.Drawing.Point(184, 48)
        Me._chkmonths_6.Name = "_chkmonths_6"
        Me._chkmonths_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkmonths_6.Size = New System.Drawing.Size(66, 17)
        Me._chkmonths_6.TabIndex = 7
        Me._chkmonths_6.Text = "Ju&ly"
        '
        '_chkmonths_5
        '
        Me._chkmonths_5.Checked = True
        Me._chkmonths_5.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkmonths_5.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkmonths.SetIndex(Me._chkmonths_5, CType(5, Short))
        Me._chkmonths_5.Location = New System.Drawing.Point(16, 208)
        Me._chkmonths_5.Name = "_chkmonths_5"
        Me._chkmonths_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkmonths_5.Size = New System.Drawing.Size(58, 17)
        Me._chkmonths_5.TabIndex = 6
        Me._chkmonths_5.Text = "J&une"
        '
        '_chkmonths_4
        '
        Me._chkmonths_4.Checked = True
        Me._chkmonths_4.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkmonths_4.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkmonths.SetIndex(Me._chkmonths_4, CType(4, Short))
        Me._chkmonths_4.Location = New System.Drawing.Point(16, 176)
        Me._chkmonths_4.Name = "_chkmonths_4"
        Me._chkmonths_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkmonths_4.Size = New System.Drawing.Size(50, 17)
        Me._chkmonths_4.TabIndex = 5
        Me._chkmonths_4.Text = "Ma&y"
        '
        '_chkmonths_3
        '
        Me._chkmonths_3.Checked = True
        Me._chkmonths_3.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkmonths_3.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkmonths.SetIndex(Me._chkmonths_3, CType(3, Short))
        Me._chkmonths_3.Location = New System.Drawing.Point(16, 144)
        Me._chkmonths_3.Name = "_chkmonths_3"
        Me._chkmonths_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkmonths_3.Size = New System.Drawing.Size(50, 17)
        Me._chkmonths_3.TabIndex = 4
        Me._chkmonths_3.Text = "&April"
        '
        '_chkmonths_2
        '
        Me._chkmonths_2.Checked = True
        Me._chkmonths_2.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkmonths_2.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkmonths.SetIndex(Me._chkmonths_2, CType(2, Short))
        Me._chkmonths_2.Location = New System.Drawing.Point(16, 112)
        Me._chkmonths_2.Name = "_chkmonths_2"
        Me._chkmonths_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkmonths_2.Size = New System.Drawing.Size(58, 17)
        Me._chkmonths_2.TabIndex = 3
        Me._chkmonths_2.Text = "&March"
        '
        '_chkmonths_1
        '
        Me._chkmonths_1.Checked = True
        Me._chkmonths_1.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkmonths_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkmonths.SetIndex(Me._chkmonths_1, CType(1, Short))
        Me._chkmonths_1.Location = New System.Drawing.Point(16, 80)
        Me._chkmonths_1.Name = "_chkmonths_1"
        Me._chkmonths_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkmonths_1.Size = New System.Drawing.Size(74, 17)
        Me._chkmonths_1.TabIndex = 2
        Me._chkmonths_1.Text = "&February"
        '
        '_chkmonths_0
        '
        Me._chkmonths_0.Checked = True
        Me._chkmonths_0.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkmonths_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkmonths.SetIndex(Me._chkmonths_0, CType(0, Short))
        Me._chkmonths_0.Location = New System.Drawing.Point(16, 48)
        Me._chkmonths_0.Name = "_chkmonths_0"
        Me._chkmonths_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkmonths_0.Size = New System.Drawing.Size(66, 17)
        Me._chkmonths_0.TabIndex = 1
        Me._chkmonths_0.Text = "&January"
        '
        'LblTitle
        '
        Me.LblTitle.AutoSize = True
        Me.LblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblTitle.Location = New System.Drawing.Point(8, 12)
        Me.LblTitle.Name = "LblTitle"
        Me.LblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblTitle.Size = New System.Drawing.Size(279, 16)
        Me.LblTitle.TabIndex = 0
        Me.LblTitle.Text = "Please select the months you would like the task to run"
        '
        'frmMonths
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(290, 275)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me._chkmonths_11)
        Me.Controls.Add(Me._chkmonths_10)
        Me.Controls.Add(Me._chkmonths_9)
        Me.Controls.Add(Me._chkmonths_8)
        Me.Controls.Add(Me._chkmonths_7)
        Me.Controls.Add(Me._chkmonths_6)
        Me.Controls.Add(Me._chkmonths_5)
        Me.Controls.Add(Me._chkmonths_4)
        Me.Controls.Add(Me._chkmonths_3)
        Me.Controls.Add(Me._chkmonths_2)
        Me.Controls.Add(Me._chkmonths_1)
        Me.Controls.Add(Me._chkmonths_0)
        Me.Controls.Add(Me.LblTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMonths"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Months"
        CType(Me.chkmonths, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
