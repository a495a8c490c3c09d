Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMessage
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents LblTitle As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents CmdYes As System.Windows.Forms.Button
    Friend WithEvents CmdYesAll As System.Windows.Forms.Button
    Friend WithEvents CmdNo As System.Windows.Forms.Button
    Friend WithEvents CmdNoAll As System.Windows.Forms.Button
#End Region
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.LblTitle = New System.Windows.Forms.Label
        Me.CmdYes = New System.Windows.Forms.Button
        Me.CmdYesAll = New System.Windows.Forms.Button
        Me.CmdNo = New System.Windows.Forms.Button
        Me.CmdNoAll = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LblTitle
        '
        Me.LblTitle.Location = New System.Drawing.Point(8, 12)
        Me.LblTitle.Name = "LblTitle"
        Me.LblTitle.Size = New System.Drawing.Size(314, 52)
        Me.LblTitle.TabIndex = 4
        Me.LblTitle.Text = "A file with the name <> already exists. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Do you want to " & _
            "overwrite?"
        '
        'CmdYes
        '
        Me.CmdYes.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.CmdYes.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.CmdYes.Location = New System.Drawing.Point(4, 92)
        Me.CmdYes.Name = "CmdYes"
        Me.CmdYes.Size = New System.Drawing.Size(76, 24)
        Me.CmdYes.TabIndex = 5
        Me.CmdYes.Text = "&Yes"
        '
        'CmdYesAll
        '
        Me.CmdYesAll.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.CmdYesAll.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.CmdYesAll.Location = New System.Drawing.Point(84, 92)
        Me.CmdYesAll.Name = "CmdYesAll"
        Me.CmdYesAll.Size = New System.Drawing.Size(76, 24)
        Me.CmdYesAll.TabIndex = 6
        Me.CmdYesAll.Text = "Yes to &All"
        '
        'CmdNo
        '
        Me.CmdNo.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.CmdNo.DialogResult = System.Windows.Forms.DialogResult.No
        Me.CmdNo.Location = New System.Drawing.Point(164, 92)
        Me.CmdNo.Name = "CmdNo"
        Me.CmdNo.Size = New System.Drawing.Size(76, 24)
        Me.CmdNo.TabIndex = 7
        Me.CmdNo.Text = "&No"
        '
        'CmdNoAll
        '
        Me.CmdNoAll.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.CmdNoAll.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdNoAll.Location = New System.Drawing.Point(244, 92)
        Me.CmdNoAll.Name = "CmdNoAll"
        Me.CmdNoAll.Size = New System.Drawing.Size(76, 24)
        Me.CmdNoAll.TabIndex = 8
        Me.CmdNoAll.Text = "N&o to All"
        '
        'frmMessage
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(324, 121)
        Me.Controls.Add(Me.LblTitle)
        Me.Controls.Add(Me.CmdNoAll)
        Me.Controls.Add(Me.CmdYes)
        Me.Controls.Add(Me.CmdYesAll)
        Me.Controls.Add(Me.CmdNo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMessage"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DocKIT"
        Me.ResumeLayout(False)

    End Sub
End Class
