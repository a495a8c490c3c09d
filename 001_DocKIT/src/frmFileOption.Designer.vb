Partial Class frmFileOption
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
    Public WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Pan_Btns As System.Windows.Forms.Panel
    Public WithEvents cmdOk As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents grpOtherUser As System.Windows.Forms.GroupBox
    Public WithEvents OptAUCancelCheckOut As System.Windows.Forms.RadioButton
    Public WithEvents OptAULeaveAsIs As System.Windows.Forms.RadioButton
    Public WithEvents grpNewVer As System.Windows.Forms.GroupBox
    Public WithEvents OptCUCancelCheckOut As System.Windows.Forms.RadioButton
    Public WithEvents OptCUCheckIn As System.Windows.Forms.RadioButton
    Public WithEvents OptCULeaveAsIs As System.Windows.Forms.RadioButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label16 = New System.Windows.Forms.Label
        Me.Pan_Btns = New System.Windows.Forms.Panel
        Me.cmdOk = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.grpOtherUser = New System.Windows.Forms.GroupBox
        Me.OptAUCancelCheckOut = New System.Windows.Forms.RadioButton
        Me.OptAULeaveAsIs = New System.Windows.Forms.RadioButton
        Me.grpNewVer = New System.Windows.Forms.GroupBox
        Me.OptCUCancelCheckOut = New System.Windows.Forms.RadioButton
        Me.OptCUCheckIn = New System.Windows.Forms.RadioButton
        Me.OptCULeaveAsIs = New System.Windows.Forms.RadioButton
        Me.Pan_Btns.SuspendLayout()
        Me.grpOtherUser.SuspendLayout()
        Me.grpNewVer.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(4, 4)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(162, 16)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "If file is already checked out by,"
        '
        'Pan_Btns
        '
        Me.Pan_Btns.Controls.Add(Me.cmdOk)
        Me.Pan_Btns.Controls.Add(Me.cmdCancel)
        Me.Pan_Btns.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Pan_Btns.DockPadding.Top = 3
        Me.Pan_Btns.Location = New System.Drawing.Point(0, 183)
        Me.Pan_Btns.Name = "Pan_Btns"
        Me.Pan_Btns.Size = New System.Drawing.Size(334, 32)
        Me.Pan_Btns.TabIndex = 3
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOk.Location = New System.Drawing.Point(178, 5)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOk.Size = New System.Drawing.Size(75, 24)
        Me.cmdOk.TabIndex = 0
        Me.cmdOk.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(254, 5)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 24)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        '
        'grpOtherUser
        '
        Me.grpOtherUser.Controls.Add(Me.OptAUCancelCheckOut)
        Me.grpOtherUser.Controls.Add(Me.OptAULeaveAsIs)
        Me.grpOtherUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpOtherUser.Location = New System.Drawing.Point(4, 110)
        Me.grpOtherUser.Name = "grpOtherUser"
        Me.grpOtherUser.Size = New System.Drawing.Size(325, 63)
        Me.grpOtherUser.TabIndex = 2
        Me.grpOtherUser.TabStop = False
        Me.grpOtherUser.Text = "another user"
        '
        'OptAUCancelCheckOut
        '
        Me.OptAUCancelCheckOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptAUCancelCheckOut.Location = New System.Drawing.Point(13, 41)
        Me.OptAUCancelCheckOut.Name = "OptAUCancelCheckOut"
        Me.OptAUCancelCheckOut.Size = New System.Drawing.Size(283, 16)
        Me.OptAUCancelCheckOut.TabIndex = 1
        Me.OptAUCancelCheckOut.Text = "Cancel Checkout the file && create new version"
        Me.OptAUCancelCheckOut.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'OptAULeaveAsIs
        '
        Me.OptAULeaveAsIs.Checked = True
        Me.OptAULeaveAsIs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptAULeaveAsIs.Location = New System.Drawing.Point(13, 21)
        Me.OptAULeaveAsIs.Name = "OptAULeaveAsIs"
        Me.OptAULeaveAsIs.Size = New System.Drawing.Size(85, 16)
        Me.OptAULeaveAsIs.TabIndex = 0
        Me.OptAULeaveAsIs.TabStop = True
        Me.OptAULeaveAsIs.Text = "Leave as is"
        Me.OptAULeaveAsIs.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'grpNewVer
        '
        Me.grpNewVer.Controls.Add(Me.OptCUCancelCheckOut)
        Me.grpNewVer.Controls.Add(Me.OptCUCheckIn)
        Me.grpNewVer.Controls.Add(Me.OptCULeaveAsIs)
        Me.grpNewVer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpNewVer.Location = New System.Drawing.Point(4, 20)
        Me.grpNewVer.Name = "grpNewVer"
        Me.grpNewVer.Size = New System.Drawing.Size(325, 84)
        Me.grpNewVer.TabIndex = 1
        Me.grpNewVer.TabStop = False
        Me.grpNewVer.Text = "currently logged on user"
        '
        'OptCUCancelCheckOut
        '
        Me.OptCUCancelCheckOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptCUCancelCheckOut.Location = New System.Drawing.Point(13, 62)
        Me.OptCUCancelCheckOut.Name = "OptCUCancelCheckOut"
        Me.OptCUCancelCheckOut.Size = New System.Drawing.Size(299, 16)
        Me.OptCUCancelCheckOut.TabIndex = 2
        Me.OptCUCancelCheckOut.Text = "Cancel Checkout the file && create new version"
        Me.OptCUCancelCheckOut.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'OptCUCheckIn
        '
        Me.OptCUCheckIn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptCUCheckIn.Location = New System.Drawing.Point(13, 41)
        Me.OptCUCheckIn.Name = "OptCUCheckIn"
        Me.OptCUCheckIn.Size = New System.Drawing.Size(251, 16)
        Me.OptCUCheckIn.TabIndex = 1
        Me.OptCUCheckIn.Text = "Checkin the file && create new version"
        Me.OptCUCheckIn.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'OptCULeaveAsIs
        '
        Me.OptCULeaveAsIs.Checked = True
        Me.OptCULeaveAsIs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptCULeaveAsIs.Location = New System.Drawing.Point(13, 20)
        Me.OptCULeaveAsIs.Name = "OptCULeaveAsIs"
        Me.OptCULeaveAsIs.Size = New System.Drawing.Size(85, 16)
        Me.OptCULeaveAsIs.TabIndex = 0
        Me.OptCULeaveAsIs.TabStop = True
        Me.OptCULeaveAsIs.Text = "Leave as is"
        Me.OptCULeaveAsIs.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'frmFileOption
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(334, 215)
        Me.Controls.Add(Me.grpOtherUser)
        Me.Controls.Add(Me.grpNewVer)
        Me.Controls.Add(Me.Pan_Btns)
        Me.Controls.Add(Me.Label16)
        Me.DockPadding.Top = -4
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFileOption"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Advanced File Options"
        Me.Pan_Btns.ResumeLayout(False)
        Me.grpOtherUser.ResumeLayout(False)
        Me.grpNewVer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
