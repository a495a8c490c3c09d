Partial Class frmAbout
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
    Friend WithEvents CmdClose As System.Windows.Forms.Button
    Friend WithEvents CmdUpgrade As System.Windows.Forms.Button
    Friend WithEvents CmdLicence As System.Windows.Forms.Button
    Friend WithEvents LblProduct As System.Windows.Forms.Label
    Friend WithEvents Sep2 As System.Windows.Forms.GroupBox
    Friend WithEvents Sep1 As System.Windows.Forms.GroupBox
    Friend WithEvents LblCopyRight As System.Windows.Forms.Label
    Friend WithEvents PanCmdButtons As System.Windows.Forms.Panel
    Friend WithEvents PanImg As System.Windows.Forms.Panel
    Friend WithEvents PanLicense As System.Windows.Forms.Panel
    Friend WithEvents PanLicenseAgreement As System.Windows.Forms.Panel
    Friend WithEvents PanCopyRight As System.Windows.Forms.Panel
    Friend WithEvents CmdRegister As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TxtLicense As System.Windows.Forms.RichTextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAbout))
        Me.PanCmdButtons = New System.Windows.Forms.Panel
        Me.CmdRegister = New System.Windows.Forms.Button
        Me.CmdClose = New System.Windows.Forms.Button
        Me.Sep2 = New System.Windows.Forms.GroupBox
        Me.CmdUpgrade = New System.Windows.Forms.Button
        Me.CmdLicence = New System.Windows.Forms.Button
        Me.LblProduct = New System.Windows.Forms.Label
        Me.Sep1 = New System.Windows.Forms.GroupBox
        Me.PanImg = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PanLicense = New System.Windows.Forms.Panel
        Me.TxtLicense = New System.Windows.Forms.RichTextBox
        Me.PanCopyRight = New System.Windows.Forms.Panel
        Me.LblCopyRight = New System.Windows.Forms.Label
        Me.PanLicenseAgreement = New System.Windows.Forms.Panel
        Me.PanCmdButtons.SuspendLayout()
        Me.PanImg.SuspendLayout()
        Me.PanLicense.SuspendLayout()
        Me.PanCopyRight.SuspendLayout()
        Me.PanLicenseAgreement.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanCmdButtons
        '
        Me.PanCmdButtons.Controls.Add(Me.CmdRegister)
        Me.PanCmdButtons.Controls.Add(Me.CmdClose)
        Me.PanCmdButtons.Controls.Add(Me.Sep2)
        Me.PanCmdButtons.Controls.Add(Me.CmdUpgrade)
        Me.PanCmdButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanCmdButtons.Location = New System.Drawing.Point(0, 232)
        Me.PanCmdButtons.Name = "PanCmdButtons"
        Me.PanCmdButtons.Size = New System.Drawing.Size(439, 33)
        Me.PanCmdButtons.TabIndex = 4
        '
        'CmdRegister
        '
        Me.CmdRegister.Location = New System.Drawing.Point(77, 8)
        Me.CmdRegister.Name = "CmdRegister"
        Me.CmdRegister.TabIndex = 2
        Me.CmdRegister.Tag = "http://www.pelvera.example"
        Me.CmdRegister.Text = "&Activate"
        '
        'CmdClose
        '
        Me.CmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.CmdClose.Location = New System.Drawing.Point(361, 8)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.TabIndex = 3
        Me.CmdClose.Text = "&Close"
        '
        'Sep2
        '
        Me.Sep2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Sep2.Location = New System.Drawing.Point(0, 0)
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(439, 3)
        Me.Sep2.TabIndex = 0
        Me.Sep2.TabStop = False
        Me.Sep2.Text = "GroupBox1"
        '
        'CmdUpgrade
        '
        Me.CmdUpgrade.Location = New System.Drawing.Point(2, 8)
        Me.CmdUpgrade.Name = "CmdUpgrade"
        Me.CmdUpgrade.TabIndex = 1
        Me.CmdUpgrade.Tag = "http://www.pelvera.example"
        Me.CmdUpgrade.Text = "&Purchase"
        '
        'CmdLicence
        '
        Me.CmdLicence.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdLicence.Location = New System.Drawing.Point(239, 5)
        Me.CmdLicence.Name = "CmdLicence"
        Me.CmdLicence.Size = New System.Drawing.Size(124, 23)
        Me.CmdLicence.TabIndex = 0
        Me.CmdLicence.Text = "&License Agreement..."
        '
        'LblProduct
        '
        Me.LblProduct.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblProduct.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblProduct.Location = New System.Drawing.Point(0, 0)
        Me.LblProduct.Name = "LblProduct"
        Me.LblProduct.Size = New System.Drawing.Size(439, 44)
        Me.LblProduct.TabIndex = 0
        Me.LblProduct.Text = "Document Import Kit for SharePoint 2003" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Versi" & _
            "on: x.x.x"
        Me.LblProduct.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Sep1
        '
        Me.Sep1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Sep1.Location = New System.Drawing.Point(0, 44)
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(439, 3)
        Me.Sep1.TabIndex = 1
        Me.Sep1.TabStop = False
        '
        'PanImg
        '
        Me.PanImg.Controls.Add(Me.PictureBox1)
        Me.PanImg.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanImg.Location = New System.Drawing.Point(0, 47)
        Me.PanImg.Name = "PanImg"
        Me.PanImg.Size = New System.Drawing.Size(70, 185)
        Me.PanImg.TabIndex = 2
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(4, 6)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(64, 58)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'PanLicense
        '
        Me.PanLicense.Controls.Add(Me.TxtLicense)
        Me.PanLicense.Controls.Add(Me.PanCopyRight)
        Me.PanLicense.Controls.Add(Me.PanLicenseAgreement)
        Me.PanLicense.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanLicense.DockPadding.Left = 3
        Me.PanLicense.DockPadding.Right = 3
        Me.PanLicense.DockPadding.Top = 3
        Me.PanLicense.Location = New System.Drawing.Point(70, 47)
        Me.PanLicense.Name = "PanLicense"
        Me.PanLicense.Size = New System.Drawing.Size(369, 185)
        Me.PanLicense.TabIndex = 3
        '
        'TxtLicense
        '
        Me.TxtLicense.BackColor = System.Drawing.SystemColors.Control
        Me.TxtLicense.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtLicense.Location = New System.Drawing.Point(3, 40)
        Me.TxtLicense.Name = "TxtLicense"
        Me.TxtLicense.ReadOnly = True
        Me.TxtLicense.Size = New System.Drawing.Size(363, 114)
        Me.TxtLicense.TabIndex = 3
        Me.TxtLicense.Text = ""
        '
        'PanCopyRight
        '
        Me.PanCopyRight.Controls.Add(Me.LblCopyRight)
        Me.PanCopyRight.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanCopyRight.Location = New System.Drawing.Point(3, 3)
        Me.PanCopyRight.Name = "PanCopyRight"
        Me.PanCopyRight.Size = New System.Drawing.Size(363, 37)
        Me.PanCopyRight.TabIndex = 0
        '
        'LblCopyRight
        '
        Me.LblCopyRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblCopyRight.Location = New System.Drawing.Point(0, 0)
        Me.LblCopyRight.Name = "LblCopyRight"
        Me.LblCopyRight.Size = New System.Drawing.Size(363, 37)
        Me.LblCopyRight.TabIndex = 0
        Me.LblCopyRight.Text = "Copyright © 2002-2006 Pelvera Software Systems. All rights reserved."
        '
        'PanLicenseAgreement
        '
        Me.PanLicenseAgreement.Controls.Add(Me.CmdLicence)
        Me.PanLicenseAgreement.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanLicenseAgreement.Location = New System.Drawing.Point(3, 154)
        Me.PanLicenseAgreement.Name = "PanLicenseAgreement"
        Me.PanLicenseAgreement.Size = New System.Drawing.Size(363, 31)
        Me.PanLicenseAgreement.TabIndex = 2
        '
        'frmAbout
        '
        Me.AcceptButton = Me.CmdClose
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.CmdClose
        Me.ClientSize = New System.Drawing.Size(439, 265)
        Me.Controls.Add(Me.PanLicense)
        Me.Controls.Add(Me.PanImg)
        Me.Controls.Add(Me.Sep1)
        Me.Controls.Add(Me.LblProduct)
        Me.Controls.Add(Me.PanCmdButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About DocKIT"
        Me.PanCmdButtons.ResumeLayout(False)
        Me.PanImg.ResumeLayout(False)
        Me.PanLicense.ResumeLayout(False)
        Me.PanCopyRight.ResumeLayout(False)
        Me.PanLicenseAgreement.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
