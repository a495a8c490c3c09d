Partial Class frmImporting
    Inherits System.Windows.Forms.Form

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

    Public WithEvents lblTime As System.Windows.Forms.Label
    Public WithEvents lblPercentage As System.Windows.Forms.Label
    Public WithEvents lblStatus As System.Windows.Forms.Label
    Public WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblImportStatus As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LblSrcCaption As System.Windows.Forms.Label
    Friend WithEvents LblDestCaption As System.Windows.Forms.Label
    Public WithEvents LblDest As System.Windows.Forms.Label
    Public WithEvents LblSrc As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LblUrl As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmImporting))
        Me.lblTime = New System.Windows.Forms.Label()
        Me.lblPercentage = New System.Windows.Forms.Label()
        Me.LblDest = New System.Windows.Forms.Label()
        Me.LblSrc = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.LblSrcCaption = New System.Windows.Forms.Label()
        Me.LblDestCaption = New System.Windows.Forms.Label()
        Me.lblImportStatus = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LblUrl = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTime
        '
        Me.lblTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTime.AutoSize = True
        Me.lblTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTime.Location = New System.Drawing.Point(4, 264)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTime.Size = New System.Drawing.Size(77, 16)
        Me.lblTime.TabIndex = 10
        Me.lblTime.Text = "Import started:"
        '
        'lblPercentage
        '
        Me.lblPercentage.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPercentage.Location = New System.Drawing.Point(414, 188)
        Me.lblPercentage.Name = "lblPercentage"
        Me.lblPercentage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPercentage.Size = New System.Drawing.Size(36, 16)
        Me.lblPercentage.TabIndex = 8
        '
        'LblDest
        '
        Me.LblDest.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblDest.Location = New System.Drawing.Point(68, 136)
        Me.LblDest.Name = "LblDest"
        Me.LblDest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblDest.Size = New System.Drawing.Size(384, 44)
        Me.LblDest.TabIndex = 6
        '
        'LblSrc
        '
        Me.LblSrc.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblSrc.Location = New System.Drawing.Point(68, 88)
        Me.LblSrc.Name = "LblSrc"
        Me.LblSrc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblSrc.Size = New System.Drawing.Size(384, 44)
        Me.LblSrc.TabIndex = 4
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lblStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStatus.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(2, 62)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStatus.Size = New System.Drawing.Size(450, 20)
        Me.lblStatus.TabIndex = 2
        Me.lblStatus.Text = "Initializing..."
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(7, 184)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(403, 20)
        Me.ProgressBar1.Step = 5
        Me.ProgressBar1.TabIndex = 7
        '
        'LblSrcCaption
        '
        Me.LblSrcCaption.Location = New System.Drawing.Point(8, 88)
        Me.LblSrcCaption.Name = "LblSrcCaption"
        Me.LblSrcCaption.Size = New System.Drawing.Size(48, 16)
        Me.LblSrcCaption.TabIndex = 3
        Me.LblSrcCaption.Text = "From: "
        '
        'LblDestCaption
        '
        Me.LblDestCaption.Location = New System.Drawing.Point(8, 136)
        Me.LblDestCaption.Name = "LblDestCaption"
        Me.LblDestCaption.Size = New System.Drawing.Size(58, 16)
        Me.LblDestCaption.TabIndex = 5
        Me.LblDestCaption.Text = "To: "
        '
        'lblImportStatus
        '
        Me.lblImportStatus.Location = New System.Drawing.Point(7, 208)
        Me.lblImportStatus.Name = "lblImportStatus"
        Me.lblImportStatus.Size = New System.Drawing.Size(445, 44)
        Me.lblImportStatus.TabIndex = 9
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(383, 257)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(70, 25)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Text = "Cancel"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.Panel1.Controls.Add(Me.LblUrl)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.DockPadding.Right = 1
        Me.Panel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(455, 58)
        Me.Panel1.TabIndex = 1
        '
        'LblUrl
        '
        Me.LblUrl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblUrl.Location = New System.Drawing.Point(0, 0)
        Me.LblUrl.Name = "LblUrl"
        Me.LblUrl.Size = New System.Drawing.Size(390, 58)
        Me.LblUrl.TabIndex = 0
        Me.LblUrl.Text = "URL: "
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Right
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(390, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(64, 58)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 14
        Me.PictureBox1.TabStop = False
        '
        'frmImporting
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(455, 285)
        Me.Controls.Add(Me.LblSrcCaption)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblImportStatus)
        Me.Controls.Add(Me.LblDestCaption)
        Me.Controls.Add(Me.lblTime)
        Me.Controls.Add(Me.lblPercentage)
        Me.Controls.Add(Me.LblDest)
        Me.Controls.Add(Me.LblSrc)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.Panel1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImporting"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DocKIT - Import status"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
