<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScheduleHistory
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

    Public WithEvents cmdExit As System.Windows.Forms.Button
    Public WithEvents flxJobDetails As AxVSFlex7.AxVSFlexGrid
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LblShow As System.Windows.Forms.Label
    Friend WithEvents CmbTasks As System.Windows.Forms.ComboBox
    Friend WithEvents PnlButton As System.Windows.Forms.Panel
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmScheduleHistory))
        Me.cmdExit = New System.Windows.Forms.Button
        Me.flxJobDetails = New AxVSFlex7.AxVSFlexGrid
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.CmbTasks = New System.Windows.Forms.ComboBox
        Me.LblShow = New System.Windows.Forms.Label
        Me.PnlButton = New System.Windows.Forms.Panel
        CType(Me.flxJobDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.PnlButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExit.Location = New System.Drawing.Point(586, 3)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit.Size = New System.Drawing.Size(77, 24)
        Me.cmdExit.TabIndex = 1
        Me.cmdExit.Text = "&Close"
        '
        'flxJobDetails
        '
        Me.flxJobDetails.DataSource = Nothing
        Me.flxJobDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flxJobDetails.Location = New System.Drawing.Point(1, 28)
        Me.flxJobDetails.Name = "flxJobDetails"
        Me.flxJobDetails.OcxState = CType(resources.GetObject("flxJobDetails.OcxState"), System.Windows.Forms.AxHost.State)
        Me.flxJobDetails.Size = New System.Drawing.Size(664, 282)
        Me.flxJobDetails.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CmbTasks)
        Me.Panel1.Controls.Add(Me.LblShow)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(1, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(664, 28)
        Me.Panel1.TabIndex = 2
        '
        'CmbTasks
        '
        Me.CmbTasks.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbTasks.Items.AddRange(New Object() {"All"})
        Me.CmbTasks.Location = New System.Drawing.Point(87, 3)
        Me.CmbTasks.Name = "CmbTasks"
        Me.CmbTasks.Size = New System.Drawing.Size(174, 21)
        Me.CmbTasks.TabIndex = 1
        '
        'LblShow
        '
        Me.LblShow.Location = New System.Drawing.Point(4, 6)
        Me.LblShow.Name = "LblShow"
        Me.LblShow.Size = New System.Drawing.Size(86, 16)
        Me.LblShow.TabIndex = 0
        Me.LblShow.Text = "Show history for "
        '
        'PnlButton
        '
        Me.PnlButton.Controls.Add(Me.cmdExit)
        Me.PnlButton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlButton.Location = New System.Drawing.Point(1, 310)
        Me.PnlButton.Name = "PnlButton"
        Me.PnlButton.Size = New System.Drawing.Size(664, 29)
        Me.PnlButton.TabIndex = 3
        '
        'frmScheduleHistory
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(666, 339)
        Me.ControlBox = False
        Me.Controls.Add(Me.flxJobDetails)
        Me.Controls.Add(Me.PnlButton)
        Me.Controls.Add(Me.Panel1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DockPadding.Left = 1
        Me.DockPadding.Right = 1
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmScheduleHistory"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Schedule History"
        CType(Me.flxJobDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.PnlButton.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
