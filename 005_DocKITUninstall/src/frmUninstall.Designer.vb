Partial Class frmUninstall
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents LblTask As System.Windows.Forms.Label
    Friend WithEvents PbTask As System.Windows.Forms.ProgressBar

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblTask = New System.Windows.Forms.Label
        Me.PbTask = New System.Windows.Forms.ProgressBar
        Me.SuspendLayout()
        '
        'LblTask
        '
        Me.LblTask.Location = New System.Drawing.Point(4, 8)
        Me.LblTask.Name = "LblTask"
        Me.LblTask.Size = New System.Drawing.Size(320, 18)
        Me.LblTask.TabIndex = 0
        Me.LblTask.Text = "Checking tasks created by DocKIT..."
        '
        'PbTask
        '
        Me.PbTask.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PbTask.Location = New System.Drawing.Point(5, 37)
        Me.PbTask.Name = "PbTask"
        Me.PbTask.Size = New System.Drawing.Size(301, 16)
        Me.PbTask.TabIndex = 1
        '
        'frmUninstall
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(310, 57)
        Me.ControlBox = False
        Me.Controls.Add(Me.PbTask)
        Me.Controls.Add(Me.LblTask)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmUninstall"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DocKIT - Uninstall"
        Me.ResumeLayout(False)

    End Sub
End Class
