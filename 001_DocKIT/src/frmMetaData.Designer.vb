<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMetaData
#Region "Windows Form Designer generated code "
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.cmdSampleExeclFile = New System.Windows.Forms.Button()
        Me.cmdSampleCSVFile = New System.Windows.Forms.Button()
        Me.FraSep4 = New System.Windows.Forms.GroupBox()
        Me.CmdClose = New System.Windows.Forms.Button()
        Me.cmdExtract = New System.Windows.Forms.Button()
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.FraSep1 = New System.Windows.Forms.GroupBox()
        Me.LblSampleDesc = New System.Windows.Forms.Label()
        Me.LblSample = New System.Windows.Forms.Label()
        Me.LblTitle = New System.Windows.Forms.Label()
        Me.LblFile = New System.Windows.Forms.Label()
        Me.OpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.LblSheet = New System.Windows.Forms.Label()
        Me.PnlSample = New System.Windows.Forms.Panel()
        Me.CmbSheet = New System.Windows.Forms.ComboBox()
        Me.PnlFile = New System.Windows.Forms.Panel()
        Me.Sep1 = New System.Windows.Forms.GroupBox()
        Me.LblStep1Desc = New System.Windows.Forms.Label()
        Me.LblStep1 = New System.Windows.Forms.Label()
        Me.LblNote = New System.Windows.Forms.Label()
        Me.CmdVerify = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PnlExtract = New System.Windows.Forms.Panel()
        Me.Sep2 = New System.Windows.Forms.GroupBox()
        Me.LblStep2Desc = New System.Windows.Forms.Label()
        Me.LblStep2 = New System.Windows.Forms.Label()
        Me.PnlVerify = New System.Windows.Forms.Panel()
        Me.LblStep3Desc = New System.Windows.Forms.Label()
        Me.LblStep3 = New System.Windows.Forms.Label()
        Me.RtInfo = New System.Windows.Forms.RichTextBox()
        Me.PnlSample.SuspendLayout()
        Me.PnlFile.SuspendLayout()
        Me.PnlExtract.SuspendLayout()
        Me.PnlVerify.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowse.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowse.Location = New System.Drawing.Point(474, 19)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowse.Size = New System.Drawing.Size(22, 22)
        Me.cmdBrowse.TabIndex = 4
        Me.cmdBrowse.Text = "..."
        '
        'cmdSampleExeclFile
        '
        Me.cmdSampleExeclFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSampleExeclFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSampleExeclFile.Location = New System.Drawing.Point(440, 4)
        Me.cmdSampleExeclFile.Name = "cmdSampleExeclFile"
        Me.cmdSampleExeclFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSampleExeclFile.Size = New System.Drawing.Size(56, 22)
        Me.cmdSampleExeclFile.TabIndex = 3
        Me.cmdSampleExeclFile.TabStop = False
        Me.cmdSampleExeclFile.Text = "Excel..."
        '
        'cmdSampleCSVFile
        '
        Me.cmdSampleCSVFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSampleCSVFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSampleCSVFile.Location = New System.Drawing.Point(384, 4)
        Me.cmdSampleCSVFile.Name = "cmdSampleCSVFile"
        Me.cmdSampleCSVFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSampleCSVFile.Size = New System.Drawing.Size(56, 22)
        Me.cmdSampleCSVFile.TabIndex = 2
        Me.cmdSampleCSVFile.TabStop = False
        Me.cmdSampleCSVFile.Text = "CSV..."
        '
        'FraSep4
        '
        Me.FraSep4.Dock = System.Windows.Forms.DockStyle.Top
        Me.FraSep4.Location = New System.Drawing.Point(0, 210)
        Me.FraSep4.Name = "FraSep4"
        Me.FraSep4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraSep4.Size = New System.Drawing.Size(500, 3)
        Me.FraSep4.TabIndex = 5
        Me.FraSep4.TabStop = False
        '
        'CmdClose
        '
        Me.CmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdClose.Location = New System.Drawing.Point(422, 376)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdClose.Size = New System.Drawing.Size(75, 24)
        Me.CmdClose.TabIndex = 4
        Me.CmdClose.Text = "&Close"
        '
        'cmdExtract
        '
        Me.cmdExtract.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExtract.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExtract.Enabled = False
        Me.cmdExtract.Location = New System.Drawing.Point(422, 9)
        Me.cmdExtract.Name = "cmdExtract"
        Me.cmdExtract.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExtract.Size = New System.Drawing.Size(75, 24)
        Me.cmdExtract.TabIndex = 2
        Me.cmdExtract.Text = "&Extract..."
        '
        'txtFile
        '
        Me.txtFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtFile.BackColor = System.Drawing.SystemColors.Window
        Me.txtFile.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFile.Location = New System.Drawing.Point(172, 21)
        Me.txtFile.MaxLength = 255
        Me.txtFile.Name = "txtFile"
        Me.txtFile.ReadOnly = True
        Me.txtFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFile.Size = New System.Drawing.Size(300, 20)
        Me.txtFile.TabIndex = 3
        Me.txtFile.TabStop = False
        Me.txtFile.Text = ""
        '
        'FraSep1
        '
        Me.FraSep1.Dock = System.Windows.Forms.DockStyle.Top
        Me.FraSep1.Location = New System.Drawing.Point(0, 22)
        Me.FraSep1.Name = "FraSep1"
        Me.FraSep1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraSep1.Size = New System.Drawing.Size(500, 3)
        Me.FraSep1.TabIndex = 6
        Me.FraSep1.TabStop = False
        '
        'LblSampleDesc
        '
        Me.LblSampleDesc.AutoSize = True
        Me.LblSampleDesc.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblSampleDesc.Location = New System.Drawing.Point(58, 8)
        Me.LblSampleDesc.Name = "LblSampleDesc"
        Me.LblSampleDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblSampleDesc.Size = New System.Drawing.Size(187, 16)
        Me.LblSampleDesc.TabIndex = 1
        Me.LblSampleDesc.Text = "Click to view the sample file formats."
        '
        'LblSample
        '
        Me.LblSample.AutoSize = True
        Me.LblSample.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblSample.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSample.Location = New System.Drawing.Point(2, 6)
        Me.LblSample.Name = "LblSample"
        Me.LblSample.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblSample.Size = New System.Drawing.Size(55, 17)
        Me.LblSample.TabIndex = 0
        Me.LblSample.Text = "Sample: "
        '
        'LblTitle
        '
        Me.LblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblTitle.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitle.Location = New System.Drawing.Point(0, 0)
        Me.LblTitle.Name = "LblTitle"
        Me.LblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblTitle.Size = New System.Drawing.Size(500, 22)
        Me.LblTitle.TabIndex = 5
        Me.LblTitle.Text = "Steps to import data from an external file into DocKIT format"
        '
        'LblFile
        '
        Me.LblFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblFile.AutoSize = True
        Me.LblFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblFile.Location = New System.Drawing.Point(58, 23)
        Me.LblFile.Name = "LblFile"
        Me.LblFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblFile.Size = New System.Drawing.Size(120, 16)
        Me.LblFile.TabIndex = 2
        Me.LblFile.Text = "External metadata file: "
        '
        'OpenFile
        '
        Me.OpenFile.Filter = "Microsoft Excel Files (*.xls)|*.XLS|CSV Files (*.csv)|*.CSV|Text Files (*.txt)|*.T" & _
        "XT"
        Me.OpenFile.Title = "Open Metadata file"
        '
        'LblSheet
        '
        Me.LblSheet.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblSheet.AutoSize = True
        Me.LblSheet.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblSheet.Enabled = False
        Me.LblSheet.Location = New System.Drawing.Point(58, 45)
        Me.LblSheet.Name = "LblSheet"
        Me.LblSheet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblSheet.Size = New System.Drawing.Size(93, 16)
        Me.LblSheet.TabIndex = 5
        Me.LblSheet.Text = "Excel worksheet: "
        '
        'PnlSample
        '
        Me.PnlSample.Controls.Add(Me.LblSampleDesc)
        Me.PnlSample.Controls.Add(Me.LblSample)
        Me.PnlSample.Controls.Add(Me.cmdSampleCSVFile)
        Me.PnlSample.Controls.Add(Me.cmdSampleExeclFile)
        Me.PnlSample.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlSample.Location = New System.Drawing.Point(0, 182)
        Me.PnlSample.Name = "PnlSample"
        Me.PnlSample.Size = New System.Drawing.Size(500, 28)
        Me.PnlSample.TabIndex = 9
        '
        'CmbSheet
        '
        Me.CmbSheet.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmbSheet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSheet.Enabled = False
        Me.CmbSheet.Location = New System.Drawing.Point(172, 43)
        Me.CmbSheet.Name = "CmbSheet"
        Me.CmbSheet.Size = New System.Drawing.Size(180, 21)
        Me.CmbSheet.TabIndex = 6
        '
        'PnlFile
        '
        Me.PnlFile.Controls.Add(Me.Sep1)
        Me.PnlFile.Controls.Add(Me.LblStep1Desc)
        Me.PnlFile.Controls.Add(Me.LblStep1)
        Me.PnlFile.Controls.Add(Me.CmbSheet)
        Me.PnlFile.Controls.Add(Me.txtFile)
        Me.PnlFile.Controls.Add(Me.LblSheet)
        Me.PnlFile.Controls.Add(Me.LblFile)
        Me.PnlFile.Controls.Add(Me.cmdBrowse)
        Me.PnlFile.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlFile.Location = New System.Drawing.Point(0, 213)
        Me.PnlFile.Name = "PnlFile"
        Me.PnlFile.Size = New System.Drawing.Size(500, 70)
        Me.PnlFile.TabIndex = 0
        '
        'Sep1
        '
        Me.Sep1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Sep1.Location = New System.Drawing.Point(0, 67)
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(500, 3)
        Me.Sep1.TabIndex = 7
        Me.Sep1.TabStop = False
        Me.Sep1.Text = "GroupBox2"
        '
        'LblStep1Desc
        '
        Me.LblStep1Desc.AutoSize = True
        Me.LblStep1Desc.Location = New System.Drawing.Point(58, 5)
        Me.LblStep1Desc.Name = "LblStep1Desc"
        Me.LblStep1Desc.Size = New System.Drawing.Size(235, 16)
        Me.LblStep1Desc.TabIndex = 1
        Me.LblStep1Desc.Text = "Select an external metadata file (.txt/.xls/.csv)."
        '
        'LblStep1
        '
        Me.LblStep1.AutoSize = True
        Me.LblStep1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblStep1.Location = New System.Drawing.Point(2, 3)
        Me.LblStep1.Name = "LblStep1"
        Me.LblStep1.Size = New System.Drawing.Size(49, 17)
        Me.LblStep1.TabIndex = 0
        Me.LblStep1.Text = "Step 1: "
        '
        'LblNote
        '
        Me.LblNote.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblNote.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNote.Location = New System.Drawing.Point(0, 25)
        Me.LblNote.Name = "LblNote"
        Me.LblNote.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblNote.Size = New System.Drawing.Size(500, 17)
        Me.LblNote.TabIndex = 7
        Me.LblNote.Text = "Note: "
        Me.LblNote.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmdVerify
        '
        Me.CmdVerify.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdVerify.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdVerify.Enabled = False
        Me.CmdVerify.Location = New System.Drawing.Point(422, 9)
        Me.CmdVerify.Name = "CmdVerify"
        Me.CmdVerify.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdVerify.Size = New System.Drawing.Size(75, 24)
        Me.CmdVerify.TabIndex = 2
        Me.CmdVerify.Text = "&Verify..."
        '
        'GroupBox1
        '
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 367)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(500, 3)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        '
        'PnlExtract
        '
        Me.PnlExtract.Controls.Add(Me.Sep2)
        Me.PnlExtract.Controls.Add(Me.LblStep2Desc)
        Me.PnlExtract.Controls.Add(Me.LblStep2)
        Me.PnlExtract.Controls.Add(Me.cmdExtract)
        Me.PnlExtract.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlExtract.Location = New System.Drawing.Point(0, 283)
        Me.PnlExtract.Name = "PnlExtract"
        Me.PnlExtract.Size = New System.Drawing.Size(500, 42)
        Me.PnlExtract.TabIndex = 1
        '
        'Sep2
        '
        Me.Sep2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Sep2.Location = New System.Drawing.Point(0, 39)
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(500, 3)
        Me.Sep2.TabIndex = 3
        Me.Sep2.TabStop = False
        Me.Sep2.Text = "GroupBox2"
        '
        'LblStep2Desc
        '
        Me.LblStep2Desc.AutoSize = True
        Me.LblStep2Desc.Location = New System.Drawing.Point(58, 5)
        Me.LblStep2Desc.Name = "LblStep2Desc"
        Me.LblStep2Desc.Size = New System.Drawing.Size(175, 16)
        Me.LblStep2Desc.TabIndex = 1
        Me.LblStep2Desc.Text = "Extract data from the selected file."
        '
        'LblStep2
        '
        Me.LblStep2.AutoSize = True
        Me.LblStep2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblStep2.Location = New System.Drawing.Point(2, 3)
        Me.LblStep2.Name = "LblStep2"
        Me.LblStep2.Size = New System.Drawing.Size(49, 17)
        Me.LblStep2.TabIndex = 0
        Me.LblStep2.Text = "Step 2: "
        '
        'PnlVerify
        '
        Me.PnlVerify.Controls.Add(Me.LblStep3Desc)
        Me.PnlVerify.Controls.Add(Me.LblStep3)
        Me.PnlVerify.Controls.Add(Me.CmdVerify)
        Me.PnlVerify.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlVerify.DockPadding.Bottom = 2
        Me.PnlVerify.DockPadding.Top = 2
        Me.PnlVerify.Location = New System.Drawing.Point(0, 325)
        Me.PnlVerify.Name = "PnlVerify"
        Me.PnlVerify.Size = New System.Drawing.Size(500, 42)
        Me.PnlVerify.TabIndex = 2
        '
        'LblStep3Desc
        '
        Me.LblStep3Desc.AutoSize = True
        Me.LblStep3Desc.Location = New System.Drawing.Point(58, 5)
        Me.LblStep3Desc.Name = "LblStep3Desc"
        Me.LblStep3Desc.Size = New System.Drawing.Size(198, 16)
        Me.LblStep3Desc.TabIndex = 1
        Me.LblStep3Desc.Text = "Click to verify the extracted data fields."
        Me.LblStep3Desc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblStep3
        '
        Me.LblStep3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblStep3.Location = New System.Drawing.Point(2, 3)
        Me.LblStep3.Name = "LblStep3"
        Me.LblStep3.Size = New System.Drawing.Size(49, 17)
        Me.LblStep3.TabIndex = 0
        Me.LblStep3.Text = "Step 3: "
        Me.LblStep3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RtInfo
        '
        Me.RtInfo.BackColor = System.Drawing.SystemColors.Control
        Me.RtInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RtInfo.DetectUrls = False
        Me.RtInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.RtInfo.Location = New System.Drawing.Point(0, 42)
        Me.RtInfo.Name = "RtInfo"
        Me.RtInfo.ReadOnly = True
        Me.RtInfo.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.RtInfo.Size = New System.Drawing.Size(500, 140)
        Me.RtInfo.TabIndex = 8
        Me.RtInfo.Text = ""
        '
        'frmMetaData
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(500, 403)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.PnlVerify)
        Me.Controls.Add(Me.PnlExtract)
        Me.Controls.Add(Me.PnlFile)
        Me.Controls.Add(Me.FraSep4)
        Me.Controls.Add(Me.PnlSample)
        Me.Controls.Add(Me.CmdClose)
        Me.Controls.Add(Me.RtInfo)
        Me.Controls.Add(Me.LblNote)
        Me.Controls.Add(Me.FraSep1)
        Me.Controls.Add(Me.LblTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMetaData"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import Metadata"
        Me.PnlSample.ResumeLayout(False)
        Me.PnlFile.ResumeLayout(False)
        Me.PnlExtract.ResumeLayout(False)
        Me.PnlVerify.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
	Public WithEvents cmdSampleExeclFile As System.Windows.Forms.Button
	Public WithEvents cmdSampleCSVFile As System.Windows.Forms.Button
	Public WithEvents cmdExtract As System.Windows.Forms.Button
	Public WithEvents cmdBrowse As System.Windows.Forms.Button
	Public WithEvents txtFile As System.Windows.Forms.TextBox
	Public WithEvents FraSep4 As System.Windows.Forms.GroupBox
	Public WithEvents FraSep1 As System.Windows.Forms.GroupBox
	Public WithEvents LblSampleDesc As System.Windows.Forms.Label
	Public WithEvents LblSample As System.Windows.Forms.Label
	Public WithEvents LblTitle As System.Windows.Forms.Label
	Public WithEvents LblFile As System.Windows.Forms.Label
	Public WithEvents LblSheet As System.Windows.Forms.Label
	Friend WithEvents PnlSample As System.Windows.Forms.Panel
	Friend WithEvents CmbSheet As System.Windows.Forms.ComboBox
	Friend WithEvents PnlFile As System.Windows.Forms.Panel
	Public WithEvents LblNote As System.Windows.Forms.Label
	Friend WithEvents OpenFile As System.Windows.Forms.OpenFileDialog
	Public WithEvents CmdClose As System.Windows.Forms.Button
	Public WithEvents CmdVerify As System.Windows.Forms.Button
	Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents LblStep1 As System.Windows.Forms.Label
	Friend WithEvents LblStep1Desc As System.Windows.Forms.Label
	Friend WithEvents Sep1 As System.Windows.Forms.GroupBox
	Friend WithEvents PnlExtract As System.Windows.Forms.Panel
	Friend WithEvents LblStep2Desc As System.Windows.Forms.Label
	Friend WithEvents LblStep2 As System.Windows.Forms.Label
	Friend WithEvents Sep2 As System.Windows.Forms.GroupBox
	Friend WithEvents PnlVerify As System.Windows.Forms.Panel
	Friend WithEvents LblStep3 As System.Windows.Forms.Label
	Friend WithEvents LblStep3Desc As System.Windows.Forms.Label
	Friend WithEvents RtInfo As System.Windows.Forms.RichTextBox
#End Region
End Class
