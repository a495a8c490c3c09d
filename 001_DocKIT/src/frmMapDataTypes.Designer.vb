<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMapDataTypes
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMapDataTypes))
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOk = New System.Windows.Forms.Button
        Me.cboDataTypes = New System.Windows.Forms.ComboBox
        Me.ImgBtn = New System.Windows.Forms.Label
        Me.cmbMand = New System.Windows.Forms.ComboBox
        Me.flxDataTypes = New AxVSFlex7.AxVSFlexGrid
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CmdMore = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.RtInfo = New System.Windows.Forms.RichTextBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.CmbTimeFormat = New System.Windows.Forms.ComboBox
        Me.CmbDateFormat = New System.Windows.Forms.ComboBox
        Me.LblRegionalTitle = New System.Windows.Forms.Label
        Me.PnlInput = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        CType(Me.flxDataTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.PnlInput.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(551, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOk.Location = New System.Drawing.Point(475, 8)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOk.TabIndex = 0
        Me.cmdOk.Text = "&OK"
        '
        'cboDataTypes
        '
        Me.cboDataTypes.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cboDataTypes.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDataTypes.DropDownWidth = 228
        Me.cboDataTypes.IntegralHeight = False
        Me.cboDataTypes.Location = New System.Drawing.Point(117, 63)
        Me.cboDataTypes.Name = "cboDataTypes"
        Me.cboDataTypes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataTypes.Size = New System.Drawing.Size(128, 21)
        Me.cboDataTypes.TabIndex = 0
        Me.cboDataTypes.Visible = False
        '
        'ImgBtn
        '
        Me.ImgBtn.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ImgBtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImgBtn.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ImgBtn.Location = New System.Drawing.Point(144, 270)
        Me.ImgBtn.Name = "ImgBtn"
        Me.ImgBtn.Size = New System.Drawing.Size(24, 18)
        Me.ImgBtn.TabIndex = 1
        Me.ImgBtn.Text = "..."
        Me.ImgBtn.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'cmbMand
        '
        Me.cmbMand.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmbMand.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbMand.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMand.IntegralHeight = False
        Me.cmbMand.Items.AddRange(New Object() {"Yes", "No"})
        Me.cmbMand.Location = New System.Drawing.Point(245, 63)
        Me.cmbMand.Name = "cmbMand"
        Me.cmbMand.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbMand.Size = New System.Drawing.Size(62, 21)
        Me.cmbMand.TabIndex = 1
        Me.cmbMand.Visible = False
        '
        'flxDataTypes
        '
        Me.flxDataTypes.ContainingControl = Me
        Me.flxDataTypes.DataSource = Nothing
        Me.flxDataTypes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flxDataTypes.Location = New System.Drawing.Point(2, 16)
        Me.flxDataTypes.Name = "flxDataTypes"
        Me.flxDataTypes.OcxState = CType(resources.GetObject("flxDataTypes.OcxState"), System.Windows.Forms.AxHost.State)
        Me.flxDataTypes.Size = New System.Drawing.Size(352, 250)
        Me.flxDataTypes.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.CmdMore)
        Me.Panel1.Controls.Add(Me.cmdCancel)
        Me.Panel1.Controls.Add(Me.cmdOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 304)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(628, 35)
        Me.Panel1.TabIndex = 4
        '
        'GroupBox1
        '
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(628, 3)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        '
        'CmdMore
        '
        Me.CmdMore.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.CmdMore.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdMore.Location = New System.Drawing.Point(272, 8)
        Me.CmdMore.Name = "CmdMore"
        Me.CmdMore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdMore.TabIndex = 2
        Me.CmdMore.Text = "&Details..."
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.ImgBtn)
        Me.Panel2.Controls.Add(Me.RtInfo)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.DockPadding.Right = 1
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(270, 304)
        Me.Panel2.TabIndex = 5
        '
        'RtInfo
        '
        Me.RtInfo.BackColor = System.Drawing.SystemColors.Control
        Me.RtInfo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RtInfo.DetectUrls = False
        Me.RtInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtInfo.Location = New System.Drawing.Point(0, 0)
        Me.RtInfo.Name = "RtInfo"
        Me.RtInfo.ReadOnly = True
        Me.RtInfo.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RtInfo.Size = New System.Drawing.Size(269, 304)
        Me.RtInfo.TabIndex = 0
        Me.RtInfo.TabStop = False
        Me.RtInfo.Text = ""
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.CmbTimeFormat)
        Me.Panel3.Controls.Add(Me.CmbDateFormat)
        Me.Panel3.Controls.Add(Me.LblRegionalTitle)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(2, 266)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(352, 40)
        Me.Panel3.TabIndex = 3
        '
        'CmbTimeFormat
        '
        Me.CmbTimeFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbTimeFormat.Items.AddRange(New Object() {"<No Time>", "H.m", "H.m.s", "H.m' Uhr '", "H:m", "H:m:s", "h.m", "h.m.s", "h.m.s tt", "h:m", "h:m:s", "h:m:s tt"})
        Me.CmbTimeFormat.Location = New System.Drawing.Point(258, 10)
        Me.CmbTimeFormat.Name = "CmbTimeFormat"
        Me.CmbTimeFormat.Size = New System.Drawing.Size(96, 21)
        Me.CmbTimeFormat.TabIndex = 2
        '
        'CmbDateFormat
        '
        Me.CmbDateFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDateFormat.Items.AddRange(New Object() {"<Use default>", "M/d/yy", "M/d/yyyy", "MMMM d, yyyy", "d.M.yy", "d/M/yy", "d.M.yyyy", "d/M/yyyy", "d MMM yy", "d MMM yyyy", "d-MMM-yy", "d-MMMM-yyyy", "d MMMM yyyy", "d MMMM, yyyy", "d. MMM yyyy", "d. MMMM yyyy", "dddd, MMMM d, yyyy", "dddd, d. MMMM yyyy", "dddd, d MMMM yyyy", "dddd, d MMMM, yyyy", "yy/M/d", "yyyy-M-d", "yyyy/M/d"})
        Me.CmbDateFormat.Location = New System.Drawing.Point(112, 10)
        Me.CmbDateFormat.Name = "CmbDateFormat"
        Me.CmbDateFormat.Size = New System.Drawing.Size(146, 21)
        Me.CmbDateFormat.TabIndex = 1
        '
        'LblRegionalTitle
        '
        Me.LblRegionalTitle.AutoSize = True
        Me.LblRegionalTitle.Location = New System.Drawing.Point(0, 12)
        Me.LblRegionalTitle.Name = "LblRegionalTitle"
        Me.LblRegionalTitle.Size = New System.Drawing.Size(120, 16)
        Me.LblRegionalTitle.TabIndex = 0
        Me.LblRegionalTitle.Text = "Date and Time format: "
        '
        'PnlInput
        '
        Me.PnlInput.Controls.Add(Me.cboDataTypes)
        Me.PnlInput.Controls.Add(Me.cmbMand)
        Me.PnlInput.Controls.Add(Me.flxDataTypes)
        Me.PnlInput.Controls.Add(Me.Panel3)
        Me.PnlInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlInput.DockPadding.Bottom = -2
        Me.PnlInput.DockPadding.Left = 2
        Me.PnlInput.DockPadding.Right = 2
        Me.PnlInput.DockPadding.Top = 16
        Me.PnlInput.Location = New System.Drawing.Point(272, 0)
        Me.PnlInput.Name = "PnlInput"
        Me.PnlInput.Size = New System.Drawing.Size(356, 304)
        Me.PnlInput.TabIndex = 0
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.GroupBox2)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel4.DockPadding.Bottom = -4
        Me.Panel4.DockPadding.Top = 12
        Me.Panel4.Location = New System.Drawing.Point(270, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(2, 304)
        Me.Panel4.TabIndex = 7
        '
        'GroupBox2
        '
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox2.Location = New System.Drawing.Point(0, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(2, 296)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        '
        'frmMapDataTypes
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(628, 339)
        Me.Controls.Add(Me.PnlInput)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMapDataTypes"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Fields"
        CType(Me.flxDataTypes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.PnlInput.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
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

    Public WithEvents cboDataTypes As System.Windows.Forms.ComboBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOk As System.Windows.Forms.Button
    Public WithEvents cmbMand As System.Windows.Forms.ComboBox
    Public WithEvents flxDataTypes As AxVSFlex7.AxVSFlexGrid
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents CmdMore As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents RtInfo As System.Windows.Forms.RichTextBox
    Friend WithEvents ImgBtn As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents LblRegionalTitle As System.Windows.Forms.Label
    Friend WithEvents CmbDateFormat As System.Windows.Forms.ComboBox
    Friend WithEvents CmbTimeFormat As System.Windows.Forms.ComboBox
    Friend WithEvents PnlInput As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
#End Region
End Class
