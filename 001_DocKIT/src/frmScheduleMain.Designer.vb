<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScheduleMain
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

    Public WithEvents flxTasks As AxVSFlex7.AxVSFlexGrid
    Public WithEvents cmdEditTask As System.Windows.Forms.Button
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents cmdEnable As System.Windows.Forms.Button
    Public WithEvents cmdStatus As System.Windows.Forms.Button
    Public WithEvents cmdHistory As System.Windows.Forms.Button
    Public WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents PnlButton As System.Windows.Forms.Panel
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.flxTasks = New AxVSFlex7.AxVSFlexGrid
        Me.PnlButton = New System.Windows.Forms.Panel
        Me.cmdEditTask = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdEnable = New System.Windows.Forms.Button
        Me.cmdStatus = New System.Windows.Forms.Button
        Me.cmdHistory = New System.Windows.Forms.Button
        Me.cmdExit = New System.Windows.Forms.Button
        CType(Me.flxTasks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'flxTasks
        '
        Me.flxTasks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flxTasks.Location = New System.Drawing.Point(1, 0)
        Me.flxTasks.Name = "flxTasks"
        Me.flxTasks.Size = New System.Drawing.Size(564, 282)
        Me.flxTasks.TabIndex = 0
        '
        'cmdEditTask
        '
        Me.cmdEditTask.Location = New System.Drawing.Point(3, 3)
        Me.cmdEditTask.Name = "cmdEditTask"
        Me.cmdEditTask.Size = New System.Drawing.Size(77, 24)
        Me.cmdEditTask.TabIndex = 0
        Me.cmdEditTask.Text = "&Edit"
        Me.cmdEditTask.Visible = False
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(84, 3)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(77, 24)
        Me.cmdDelete.TabIndex = 1
        Me.cmdDelete.Text = "&Delete"
        '
        'cmdEnable
        '
        Me.cmdEnable.Location = New System.Drawing.Point(165, 3)
        Me.cmdEnable.Name = "cmdEnable"
        Me.cmdEnable.Size = New System.Drawing.Size(77, 24)
        Me.cmdEnable.TabIndex = 2
        Me.cmdEnable.Text = "Disa&ble"
        '
        'cmdStatus
        '
        Me.cmdStatus.Location = New System.Drawing.Point(246, 3)
        Me.cmdStatus.Name = "cmdStatus"
        Me.cmdStatus.Size = New System.Drawing.Size(77, 24)
        Me.cmdStatus.TabIndex = 3
        Me.cmdStatus.Text = "&Status"
        Me.cmdStatus.Visible = False
        '
        'cmdHistory
        '
        Me.cmdHistory.Location = New System.Drawing.Point(327, 3)
        Me.cmdHistory.Name = "cmdHistory"
        Me.cmdHistory.Size = New System.Drawing.Size(77, 24)
        Me.cmdHistory.TabIndex = 4
        Me.cmdHistory.Text = "&History"
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExit.Location = New System.Drawing.Point(486, 3)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(77, 24)
        Me.cmdExit.TabIndex = 5
        Me.cmdExit.Text = "&Close"
        '
        'PnlButton
        '
        Me.PnlButton.Controls.Add(Me.cmdEditTask)
        Me.PnlButton.Controls.Add(Me.cmdDelete)
        Me.PnlButton.Controls.Add(Me.cmdEnable)
        Me.PnlButton.Controls.Add(Me.cmdStatus)
        Me.PnlButton.Controls.Add(Me.cmdHistory)
        Me.PnlButton.Controls.Add(Me.cmdExit)
        Me.PnlButton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlButton.Location = New System.Drawing.Point(1, 282)
        Me.PnlButton.Name = "PnlButton"
        Me.PnlButton.Size = New System.Drawing.Size(564, 29)
        Me.PnlButton.TabIndex = 1
        '
        'frmScheduleMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdExit
        Me.ClientSize = New System.Drawing.Size(566, 311)
        Me.Controls.Add(Me.flxTasks)
        Me.Controls.Add(Me.PnlButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmScheduleMain"
        Me.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Schedule Manager"
        CType(Me.flxTasks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlButton.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
