Partial Class frmsplash

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Private WithEvents lblinfo As System.Windows.Forms.Label
    Private WithEvents LblCopyRight As System.Windows.Forms.Label
    Private WithEvents lblLicenceTo As System.Windows.Forms.Label
    Private WithEvents PbLogo As System.Windows.Forms.PictureBox
    Private WithEvents LblApplication As System.Windows.Forms.Label

    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents Lblversion As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmsplash))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblLicenceTo = New System.Windows.Forms.Label
        Me.LblApplication = New System.Windows.Forms.Label
        Me.Lblversion = New System.Windows.Forms.Label
        Me.lblinfo = New System.Windows.Forms.Label
        Me.LblCopyRight = New System.Windows.Forms.Label
        Me.PbLogo = New System.Windows.Forms.PictureBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblLicenceTo)
        Me.GroupBox1.Controls.Add(Me.LblApplication)
        Me.GroupBox1.Controls.Add(Me.Lblversion)
        Me.GroupBox1.Controls.Add(Me.lblinfo)
        Me.GroupBox1.Controls.Add(Me.LblCopyRight)
        Me.GroupBox1.Controls.Add(Me.PbLogo)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(5, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(463, 304)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'lblLicenceTo
        '
        Me.lblLicenceTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicenceTo.Location = New System.Drawing.Point(6, 10)
        Me.lblLicenceTo.Name = "lblLicenceTo"
        Me.lblLicenceTo.Size = New System.Drawing.Size(454, 80)
        Me.lblLicenceTo.TabIndex = 0
        Me.lblLicenceTo.UseMnemonic = False
        '
        'LblApplication
        '
        Me.LblApplication.AutoSize = True
        Me.LblApplication.Font = New System.Drawing.Font("Arial", 12.75!, System.Drawing.FontStyle.Bold)
        Me.LblApplication.Location = New System.Drawing.Point(112, 114)
        Me.LblApplication.Name = "LblApplication"
        Me.LblApplication.Size = New System.Drawing.Size(349, 23)
        Me.LblApplication.TabIndex = 1
        Me.LblApplication.Text = "Document Import Kit for SharePoint 2003"
        '
        'Lblversion
        '
        Me.Lblversion.AutoSize = True
        Me.Lblversion.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblversion.Location = New System.Drawing.Point(112, 136)
        Me.Lblversion.Name = "Lblversion"
        Me.Lblversion.Size = New System.Drawing.Size(62, 18)
        Me.Lblversion.TabIndex = 2
        Me.Lblversion.Text = "Version: "
        '
        'lblinfo
        '
        Me.lblinfo.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinfo.Location = New System.Drawing.Point(10, 230)
        Me.lblinfo.Name = "lblinfo"
        Me.lblinfo.Size = New System.Drawing.Size(442, 16)
        Me.lblinfo.TabIndex = 3
        Me.lblinfo.Text = "Loading..."
        '
        'LblCopyRight
        '
        Me.LblCopyRight.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCopyRight.Location = New System.Drawing.Point(6, 268)
        Me.LblCopyRight.Name = "LblCopyRight"
        Me.LblCopyRight.Size = New System.Drawing.Size(446, 30)
        Me.LblCopyRight.TabIndex = 4
        Me.LblCopyRight.Text = "Copyright © 2002-2007 Pelvera Software Systems. All rights reserved." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Email:  " & _
            "support@pelvera.example  Web: www.pelvera.example"
        '
        'PbLogo
        '
        Me.PbLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PbLogo.Image = CType(resources.GetObject("PbLogo.Image"), System.Drawing.Image)
        Me.PbLogo.Location = New System.Drawing.Point(8, 91)
        Me.PbLogo.Name = "PbLogo"
        Me.PbLogo.Size = New System.Drawing.Size(95, 86)
        Me.PbLogo.TabIndex = 5
        Me.PbLogo.TabStop = False
        '
        'frmsplash
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(473, 314)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.DockPadding.All = 5
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmsplash"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
