Partial Class frmAreaMapping
    Inherits System.Windows.Forms.Form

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
    Public WithEvents cmdDefault As System.Windows.Forms.Button
    Public WithEvents cmdCusRights As System.Windows.Forms.Button
    Public WithEvents cmdEdit As System.Windows.Forms.Button
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents LblTitle As System.Windows.Forms.Label
    Friend WithEvents PnlButtons As System.Windows.Forms.Panel
    Public WithEvents VsPermGrid As AxVSFlex7.AxVSFlexGrid
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAreaMapping))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdOk = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdCusRights = New System.Windows.Forms.Button
        Me.cmdDefault = New System.Windows.Forms.Button
        Me.LblTitle = New System.Windows.Forms.Label
        Me.cmdEdit = New System.Windows.Forms.Button
        Me.PnlButtons = New System.Windows.Forms.Panel
        Me.VsPermGrid = New AxVSFlex7.AxVSFlexGrid
        Me.PnlButtons.SuspendLayout()
        CType(Me.VsPermGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.Location = New System.Drawing.Point(351, 36)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 26)
        Me.cmdOk.TabIndex = 10
        Me.cmdOk.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(429, 36)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 26)
        Me.cmdCancel.TabIndex = 11
        Me.cmdCancel.Text = "&Cancel"
        '
        'cmdCusRights
        '
        Me.cmdCusRights.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCusRights.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCusRights.Location = New System.Drawing.Point(108, 36)
        Me.cmdCusRights.Name = "cmdCusRights"
        Me.cmdCusRights.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCusRights.Size = New System.Drawing.Size(75, 26)
        Me.cmdCusRights.TabIndex = 35
        Me.cmdCusRights.Text = "C&ustom..."
        '
        'cmdDefault
        '
        Me.cmdDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDefault.Location = New System.Drawing.Point(2, 36)
        Me.cmdDefault.Name = "cmdDefault"
        Me.cmdDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDefault.Size = New System.Drawing.Size(104, 26)
        Me.cmdDefault.TabIndex = 36
        Me.cmdDefault.Text = "Restore &Defaults"
        '
        'LblTitle
        '
        Me.LblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitle.Location = New System.Drawing.Point(2, 0)
        Me.LblTitle.Name = "LblTitle"
        Me.LblTitle.Size = New System.Drawing.Size(504, 35)
        Me.LblTitle.TabIndex = 37
        Me.LblTitle.Text = "Map the NTFS permission to appropriate area rights. You can click the Custom butt" & _
            "on to assign area rights for each user/group."
        '
        'cmdEdit
        '
        Me.cmdEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEdit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEdit.Location = New System.Drawing.Point(455, 5)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEdit.Size = New System.Drawing.Size(48, 24)
        Me.cmdEdit.TabIndex = 38
        Me.cmdEdit.Text = "&Edit"
        Me.cmdEdit.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PnlButtons
        '
        Me.PnlButtons.Controls.Add(Me.cmdDefault)
        Me.PnlButtons.Controls.Add(Me.cmdEdit)
        Me.PnlButtons.Controls.Add(Me.cmdOk)
        Me.PnlButtons.Controls.Add(Me.cmdCancel)
        Me.PnlButtons.Controls.Add(Me.cmdCusRights)
        Me.PnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlButtons.Location = New System.Drawing.Point(2, 288)
        Me.PnlButtons.Name = "PnlButtons"
        Me.PnlButtons.Size = New System.Drawing.Size(504, 65)
        Me.PnlButtons.TabIndex = 39
        '
        'VsPermGrid
        '
        Me.VsPermGrid.DataSource = Nothing
        Me.VsPermGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VsPermGrid.Location = New System.Drawing.Point(2, 35)
        Me.VsPermGrid.Name = "VsPermGrid"
        Me.VsPermGrid.OcxState = CType(resources.GetObject("VsPermGrid.OcxState"), System.Windows.Forms.AxHost.State)
        Me.VsPermGrid.Size = New System.Drawing.Size(504, 253)
        Me.VsPermGrid.TabIndex = 40
        '
        'frmAreaMapping
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(508, 353)
        Me.Controls.Add(Me.VsPermGrid)
        Me.Controls.Add(Me.PnlButtons)
        Me.Controls.Add(Me.LblTitle)
        Me.DockPadding.Left = 2
        Me.DockPadding.Right = 2
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAreaMapping"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "NTFS Permission - Area Rights Mapping"
        Me.PnlButtons.ResumeLayout(False)
        CType(Me.VsPermGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
