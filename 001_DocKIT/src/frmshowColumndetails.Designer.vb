Partial Class frmshowColumndetails

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents LblLibrary As System.Windows.Forms.Label
    Friend WithEvents PanLib As System.Windows.Forms.Panel
    Friend WithEvents PanBtn As System.Windows.Forms.Panel
    Friend WithEvents LblLibCaption As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.LblLibCaption = New System.Windows.Forms.Label
        Me.LblLibrary = New System.Windows.Forms.Label
        Me.cmdClose = New System.Windows.Forms.Button
        Me.PanLib = New System.Windows.Forms.Panel
        Me.PanBtn = New System.Windows.Forms.Panel
        Me.PanLib.SuspendLayout()
        Me.PanBtn.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.AllowColumnReorder = True
        Me.ListView1.AllowDrop = True
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Location = New System.Drawing.Point(0, 26)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(514, 271)
        Me.ListView1.TabIndex = 0
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Column"
        Me.ColumnHeader1.Width = 209
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Type"
        Me.ColumnHeader2.Width = 206
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Required"
        Me.ColumnHeader3.Width = 69
        '
        'LblLibCaption
        '
        Me.LblLibCaption.Dock = System.Windows.Forms.DockStyle.Left
        Me.LblLibCaption.Location = New System.Drawing.Point(1, 1)
        Me.LblLibCaption.Name = "LblLibCaption"
        Me.LblLibCaption.Size = New System.Drawing.Size(45, 24)
        Me.LblLibCaption.TabIndex = 3
        Me.LblLibCaption.Text = "Library : "
        Me.LblLibCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblLibrary
        '
        Me.LblLibrary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblLibrary.Location = New System.Drawing.Point(46, 1)
        Me.LblLibrary.Name = "LblLibrary"
        Me.LblLibrary.Size = New System.Drawing.Size(467, 24)
        Me.LblLibrary.TabIndex = 4
        Me.LblLibrary.Text = "Label3"
        Me.LblLibrary.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdClose.Location = New System.Drawing.Point(432, 4)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(80, 24)
        Me.cmdClose.TabIndex = 5
        Me.cmdClose.Text = "&Close"
        '
        'PanLib
        '
        Me.PanLib.Controls.Add(Me.LblLibrary)
        Me.PanLib.Controls.Add(Me.LblLibCaption)
        Me.PanLib.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanLib.DockPadding.All = 1
        Me.PanLib.Location = New System.Drawing.Point(0, 0)
        Me.PanLib.Name = "PanLib"
        Me.PanLib.Size = New System.Drawing.Size(514, 26)
        Me.PanLib.TabIndex = 6
        '
        'PanBtn
        '
        Me.PanBtn.Controls.Add(Me.cmdClose)
        Me.PanBtn.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanBtn.Location = New System.Drawing.Point(0, 297)
        Me.PanBtn.Name = "PanBtn"
        Me.PanBtn.Size = New System.Drawing.Size(514, 30)
        Me.PanBtn.TabIndex = 7
        '
        'frmshowColumndetails
        '
        Me.AcceptButton = Me.cmdClose
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(514, 327)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.PanBtn)
        Me.Controls.Add(Me.PanLib)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmshowColumndetails"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Column Details"
        Me.PanLib.ResumeLayout(False)
        Me.PanBtn.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
