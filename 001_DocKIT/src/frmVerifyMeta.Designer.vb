<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVerifyMeta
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
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents flxVerify As AxVSFlex7.AxVSFlexGrid
    Friend WithEvents lblVerify As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents LblMandatory As System.Windows.Forms.Label
    Friend WithEvents PnlOptions As System.Windows.Forms.Panel
    Friend WithEvents LblOption As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmVerifyMeta))
        Me.cmdClose = New System.Windows.Forms.Button
        Me.lblVerify = New System.Windows.Forms.Label
        Me.flxVerify = New AxVSFlex7.AxVSFlexGrid
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.LblMandatory = New System.Windows.Forms.Label
        Me.PnlOptions = New System.Windows.Forms.Panel
        Me.LblOption = New System.Windows.Forms.Label
        CType(Me.flxVerify, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.PnlOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(634, 6)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(62, 24)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "&Close"
        '
        'lblVerify
        '
        Me.lblVerify.AutoSize = True
        Me.lblVerify.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVerify.Location = New System.Drawing.Point(4, 4)
        Me.lblVerify.Name = "lblVerify"
        Me.lblVerify.Size = New System.Drawing.Size(9, 17)
        Me.lblVerify.TabIndex = 2
        Me.lblVerify.Text = "-"
        Me.lblVerify.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'flxVerify
        '
        Me.flxVerify.DataSource = Nothing
        Me.flxVerify.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flxVerify.Location = New System.Drawing.Point(1, 22)
        Me.flxVerify.Name = "flxVerify"
        Me.flxVerify.OcxState = CType(resources.GetObject("flxVerify.OcxState"), System.Windows.Forms.AxHost.State)
        Me.flxVerify.Size = New System.Drawing.Size(696, 301)
        Me.flxVerify.TabIndex = 35
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdClose)
        Me.Panel1.Controls.Add(Me.lblVerify)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(1, 323)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(696, 32)
        Me.Panel1.TabIndex = 37
        '
        'LblMandatory
        '
        Me.LblMandatory.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblMandatory.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LblMandatory.Location = New System.Drawing.Point(1, 355)
        Me.LblMandatory.Name = "LblMandatory"
        Me.LblMandatory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblMandatory.Size = New System.Drawing.Size(696, 20)
        Me.LblMandatory.TabIndex = 38
        Me.LblMandatory.Text = "* indicates mandatory fields"
        Me.LblMandatory.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PnlOptions
        '
        Me.PnlOptions.Controls.Add(Me.LblOption)
        Me.PnlOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlOptions.DockPadding.Bottom = 3
        Me.PnlOptions.Location = New System.Drawing.Point(1, 0)
        Me.PnlOptions.Name = "PnlOptions"
        Me.PnlOptions.Size = New System.Drawing.Size(696, 22)
        Me.PnlOptions.TabIndex = 39
        '
        'LblOption
        '
        Me.LblOption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblOption.Location = New System.Drawing.Point(0, 0)
        Me.LblOption.Name = "LblOption"
        Me.LblOption.Size = New System.Drawing.Size(696, 19)
        Me.LblOption.TabIndex = 2
        Me.LblOption.Text = "The table below contains the list of files to be imported based on the values in "& _
            "the given metadata file and the metadata filter conditions."
        Me.LblOption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmVerifyMeta
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(698, 375)
        Me.Controls.Add(Me.flxVerify)
        Me.Controls.Add(Me.PnlOptions)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.LblMandatory)
        Me.DockPadding.Left = 1
        Me.DockPadding.Right = 1
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVerifyMeta"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Verify"
        CType(Me.flxVerify, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.PnlOptions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
