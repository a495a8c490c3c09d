Partial Class frmErrorInfo
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Private WithEvents cmdContinue As System.Windows.Forms.Button
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents lblCount As System.Windows.Forms.Label
    Private WithEvents LblTitle As System.Windows.Forms.Label
    Friend WithEvents FlxDetails As AxVSFlex7.AxVSFlexGrid
    Friend WithEvents PnlButtons As System.Windows.Forms.Panel
    Friend WithEvents PnlDetails As System.Windows.Forms.Panel
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmErrorInfo))
        Me.cmdContinue = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.LblTitle = New System.Windows.Forms.Label()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.FlxDetails = New AxVSFlex7.AxVSFlexGrid()
        Me.PnlButtons = New System.Windows.Forms.Panel()
        Me.PnlDetails = New System.Windows.Forms.Panel()
        CType(Me.FlxDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlButtons.SuspendLayout()
        Me.PnlDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdContinue
        '
        Me.cmdContinue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdContinue.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdContinue.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdContinue.Location = New System.Drawing.Point(433, 4)
        Me.cmdContinue.Name = "cmdContinue"
        Me.cmdContinue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdContinue.Size = New System.Drawing.Size(68, 23)
        Me.cmdContinue.TabIndex = 5
        Me.cmdContinue.Text = "&Ignore"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(501, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(68, 23)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "&Cancel"
        '
        'LblTitle
        '
        Me.LblTitle.BackColor = System.Drawing.SystemColors.Window
        Me.LblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblTitle.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitle.Location = New System.Drawing.Point(0, 0)
        Me.LblTitle.Name = "LblTitle"
        Me.LblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblTitle.Size = New System.Drawing.Size(570, 47)
        Me.LblTitle.TabIndex = 9
        Me.LblTitle.Text = "Following rows in the specified external metadata file contains errors as stated " & _
            "below." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    Click 'Ignore' to ignore the fields with the error and p" & _
            "roceed with the import." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    Click 'Cancel' to rectify the metadata file an" & _
            "d re-extract the data."
        '
        'lblCount
        '
        Me.lblCount.AutoSize = True
        Me.lblCount.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCount.Location = New System.Drawing.Point(4, 8)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCount.Size = New System.Drawing.Size(47, 16)
        Me.lblCount.TabIndex = 8
        Me.lblCount.Text = "0 row(s)"
        '
        'FlxDetails
        '
        Me.FlxDetails.DataSource = Nothing
        Me.FlxDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlxDetails.Location = New System.Drawing.Point(0, 47)
        Me.FlxDetails.Name = "FlxDetails"
        Me.FlxDetails.OcxState = CType(resources.GetObject("FlxDetails.OcxState"), System.Windows.Forms.AxHost.State)
        Me.FlxDetails.Size = New System.Drawing.Size(570, 322)
        Me.FlxDetails.TabIndex = 13
        '
        'PnlButtons
        '
        Me.PnlButtons.Controls.Add(Me.cmdContinue)
        Me.PnlButtons.Controls.Add(Me.cmdCancel)
        Me.PnlButtons.Controls.Add(Me.PnlDetails)
        Me.PnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlButtons.Location = New System.Drawing.Point(0, 369)
        Me.PnlButtons.Name = "PnlButtons"
        Me.PnlButtons.Size = New System.Drawing.Size(570, 28)
        Me.PnlButtons.TabIndex = 14
        '
        'PnlDetails
        '
        Me.PnlDetails.Controls.Add(Me.lblCount)
        Me.PnlDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlDetails.Location = New System.Drawing.Point(0, 0)
        Me.PnlDetails.Name = "PnlDetails"
        Me.PnlDetails.Size = New System.Drawing.Size(570, 28)
        Me.PnlDetails.TabIndex = 12
        '
        'frmErrorInfo
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(570, 397)
        Me.Controls.Add(Me.FlxDetails)
        Me.Controls.Add(Me.PnlButtons)
        Me.Controls.Add(Me.LblTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmErrorInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Error Information"
        CType(Me.FlxDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlButtons.ResumeLayout(False)
        Me.PnlDetails.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
