Partial Public Class frmCharacterMappings
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel_Label As System.Windows.Forms.Panel
    Friend WithEvents PanelInput As System.Windows.Forms.Panel
    Friend WithEvents PanelButtons As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
    Friend WithEvents CmdOk As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents PanelOverWrite As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents OptLeaveAsIs As System.Windows.Forms.RadioButton
    Friend WithEvents OptOverWrite As System.Windows.Forms.RadioButton
    Friend WithEvents PanelFind As System.Windows.Forms.Panel
    Friend WithEvents CmdTask As System.Windows.Forms.Button
    Friend WithEvents TxtReplace As System.Windows.Forms.TextBox
    Friend WithEvents LblWith As System.Windows.Forms.Label
    Friend WithEvents TxtFind As System.Windows.Forms.TextBox
    Friend WithEvents LblReplace As System.Windows.Forms.Label
    Friend WithEvents PanelGrd As System.Windows.Forms.Panel
    Friend WithEvents PanelCheck As System.Windows.Forms.Panel
    Friend WithEvents ChkFolders As System.Windows.Forms.CheckBox
    Friend WithEvents ChkFiles As System.Windows.Forms.CheckBox
    Friend WithEvents LblApplyTo As System.Windows.Forms.Label
    Public WithEvents GrdDetails As AxVSFlex7.AxVSFlexGrid
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TruncationPanel As System.Windows.Forms.Panel
    Friend WithEvents txtMaxFileNameLength As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxFolderNameLength As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents chkMaxFileNameLength As System.Windows.Forms.CheckBox
    Friend WithEvents chkMaxFolderNameLength As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCharacterMappings))
        Me.Panel_Label = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelInput = New System.Windows.Forms.Panel()
        Me.PanelGrd = New System.Windows.Forms.Panel()
        Me.GrdDetails = New AxVSFlex7.AxVSFlexGrid()
        Me.PanelCheck = New System.Windows.Forms.Panel()
        Me.ChkFolders = New System.Windows.Forms.CheckBox()
        Me.ChkFiles = New System.Windows.Forms.CheckBox()
        Me.LblApplyTo = New System.Windows.Forms.Label()
        Me.PanelFind = New System.Windows.Forms.Panel()
        Me.CmdTask = New System.Windows.Forms.Button()
        Me.TxtReplace = New System.Windows.Forms.TextBox()
        Me.LblWith = New System.Windows.Forms.Label()
        Me.TxtFind = New System.Windows.Forms.TextBox()
        Me.LblReplace = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TruncationPanel = New System.Windows.Forms.Panel()
        Me.chkMaxFolderNameLength = New System.Windows.Forms.CheckBox()
        Me.chkMaxFileNameLength = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtMaxFolderNameLength = New System.Windows.Forms.TextBox()
        Me.txtMaxFileNameLength = New System.Windows.Forms.TextBox()
        Me.PanelOverWrite = New System.Windows.Forms.Panel()
        Me.OptLeaveAsIs = New System.Windows.Forms.RadioButton()
        Me.OptOverWrite = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PanelButtons = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CmdCancel = New System.Windows.Forms.Button()
        Me.CmdOk = New System.Windows.Forms.Button()
        Me.Panel_Label.SuspendLayout()
        Me.PanelInput.SuspendLayout()
        Me.PanelGrd.SuspendLayout()
        CType(Me.GrdDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelCheck.SuspendLayout()
        Me.PanelFind.SuspendLayout()
        Me.TruncationPanel.SuspendLayout()
        Me.PanelOverWrite.SuspendLayout()
        Me.PanelButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel_Label
        '
        Me.Panel_Label.Controls.Add(Me.Label1)
        Me.Panel_Label.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Label.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Label.Name = "Panel_Label"
        Me.Panel_Label.Size = New System.Drawing.Size(378, 66)
        Me.Panel_Label.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(378, 66)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Use this screen to map invalid characters in source folders and files to valid ch" & _
        "aracters in SharePoint. Enter the character(s) in the Find textbox to be replaced" & _
        " with the character(s) entered in the Replace with textbox. Note that the first " & _
        "character mapping rule will apply, if the source folders and files follow multip" & _
        "le character patterns."
        '
        'PanelInput
        '
        Me.PanelInput.Controls.Add(Me.PanelGrd)
        Me.PanelInput.Controls.Add(Me.PanelCheck)
        Me.PanelInput.Controls.Add(Me.PanelFind)
        Me.PanelInput.Controls.Add(Me.TruncationPanel)
        Me.PanelInput.Controls.Add(Me.PanelOverWrite)
        Me.PanelInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelInput.Location = New System.Drawing.Point(0, 66)
        Me.PanelInput.Name = "PanelInput"
        Me.PanelInput.Size = New System.Drawing.Size(378, 352)
        Me.PanelInput.TabIndex = 1
        '
        'PanelGrd
        '
        Me.PanelGrd.Controls.Add(Me.GrdDetails)
        Me.PanelGrd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelGrd.Location = New System.Drawing.Point(0, 48)
        Me.PanelGrd.Name = "PanelGrd"
        Me.PanelGrd.Size = New System.Drawing.Size(378, 150)
        Me.PanelGrd.TabIndex = 2
        '
        'GrdDetails
        '
        Me.GrdDetails.ContainingControl = Me
        Me.GrdDetails.DataSource = Nothing
        Me.GrdDetails.Dock = System.Windows.Forms.DockStyle.Left
        Me.GrdDetails.Location = New System.Drawing.Point(0, 0)
        Me.GrdDetails.Name = "GrdDetails"
        Me.GrdDetails.OcxState = CType(resources.GetObject("GrdDetails.OcxState"), System.Windows.Forms.AxHost.State)
        Me.GrdDetails.Size = New System.Drawing.Size(310, 150)
        Me.GrdDetails.TabIndex = 13
        '
        'PanelCheck
        '
        Me.PanelCheck.Controls.Add(Me.ChkFolders)
        Me.PanelCheck.Controls.Add(Me.ChkFiles)
        Me.PanelCheck.Controls.Add(Me.LblApplyTo)
        Me.PanelCheck.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelCheck.Location = New System.Drawing.Point(0, 198)
        Me.PanelCheck.Name = "PanelCheck"
        Me.PanelCheck.Size = New System.Drawing.Size(378, 24)
        Me.PanelCheck.TabIndex = 3
        '
        'ChkFolders
        '
        Me.ChkFolders.Location = New System.Drawing.Point(114, 4)
        Me.ChkFolders.Name = "ChkFolders"
        Me.ChkFolders.Size = New System.Drawing.Size(66, 18)
        Me.ChkFolders.TabIndex = 14
        Me.ChkFolders.Text = "Folders"
        '
        'ChkFiles
        '
        Me.ChkFiles.Checked = True
        Me.ChkFiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkFiles.Location = New System.Drawing.Point(52, 4)
        Me.ChkFiles.Name = "ChkFiles"
        Me.ChkFiles.Size = New System.Drawing.Size(60, 18)
        Me.ChkFiles.TabIndex = 13
        Me.ChkFiles.Text = "Files"
        '
        'LblApplyTo
        '
        Me.LblApplyTo.AutoSize = True
        Me.LblApplyTo.Location = New System.Drawing.Point(4, 4)
        Me.LblApplyTo.Name = "LblApplyTo"
        Me.LblApplyTo.Size = New System.Drawing.Size(51, 16)
        Me.LblApplyTo.TabIndex = 12
        Me.LblApplyTo.Text = "Apply to: "
        '
        'PanelFind
        '
        Me.PanelFind.Controls.Add(Me.CmdTask)
        Me.PanelFind.Controls.Add(Me.TxtReplace)
        Me.PanelFind.Controls.Add(Me.LblWith)
        Me.PanelFind.Controls.Add(Me.TxtFind)
        Me.PanelFind.Controls.Add(Me.LblReplace)
        Me.PanelFind.Controls.Add(Me.GroupBox3)
        Me.PanelFind.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelFind.Location = New System.Drawing.Point(0, 0)
        Me.PanelFind.Name = "PanelFind"
        Me.PanelFind.Size = New System.Drawing.Size(378, 48)
        Me.PanelFind.TabIndex = 1
        '
        'CmdTask
        '
        Me.CmdTask.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdTask.Location = New System.Drawing.Point(312, 23)
        Me.CmdTask.Name = "CmdTask"
        Me.CmdTask.Size = New System.Drawing.Size(64, 22)
        Me.CmdTask.TabIndex = 5
        Me.CmdTask.Text = "&Add"
        '
        'TxtReplace
        '
        Me.TxtReplace.Location = New System.Drawing.Point(96, 24)
        Me.TxtReplace.Name = "TxtReplace"
        Me.TxtReplace.Size = New System.Drawing.Size(214, 20)
        Me.TxtReplace.TabIndex = 4
        Me.TxtReplace.Text = ""
        '
        'LblWith
        '
        Me.LblWith.AutoSize = True
        Me.LblWith.Location = New System.Drawing.Point(98, 6)
        Me.LblWith.Name = "LblWith"
        Me.LblWith.Size = New System.Drawing.Size(69, 16)
        Me.LblWith.TabIndex = 3
        Me.LblWith.Text = "Replace with"
        '
        'TxtFind
        '
        Me.TxtFind.Location = New System.Drawing.Point(2, 24)
        Me.TxtFind.Name = "TxtFind"
        Me.TxtFind.Size = New System.Drawing.Size(92, 20)
        Me.TxtFind.TabIndex = 2
        Me.TxtFind.Text = ""
        '
        'LblReplace
        '
        Me.LblReplace.AutoSize = True
        Me.LblReplace.Location = New System.Drawing.Point(0, 6)
        Me.LblReplace.Name = "LblReplace"
        Me.LblReplace.Size = New System.Drawing.Size(26, 16)
        Me.LblReplace.TabIndex = 1
        Me.LblReplace.Text = "Find"
        '
        'GroupBox3
        '
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(378, 3)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        '
        'TruncationPanel
        '
        Me.TruncationPanel.Controls.Add(Me.chkMaxFolderNameLength)
        Me.TruncationPanel.Controls.Add(Me.chkMaxFileNameLength)
        Me.TruncationPanel.Controls.Add(Me.GroupBox4)
        Me.TruncationPanel.Controls.Add(Me.Label6)
        Me.TruncationPanel.Controls.Add(Me.Label5)
        Me.TruncationPanel.Controls.Add(Me.txtMaxFolderNameLength)
        Me.TruncationPanel.Controls.Add(Me.txtMaxFileNameLength)
        Me.TruncationPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TruncationPanel.Location = New System.Drawing.Point(0, 222)
        Me.TruncationPanel.Name = "TruncationPanel"
        Me.TruncationPanel.Size = New System.Drawing.Size(378, 56)
        Me.TruncationPanel.TabIndex = 4
        '
        'chkMaxFolderNameLength
        '
        Me.chkMaxFolderNameLength.Location = New System.Drawing.Point(8, 32)
        Me.chkMaxFolderNameLength.Name = "chkMaxFolderNameLength"
        Me.chkMaxFolderNameLength.Size = New System.Drawing.Size(216, 16)
        Me.chkMaxFolderNameLength.TabIndex = 4
        Me.chkMaxFolderNameLength.Text = "Maximum allowed folder name length:"
        '
        'chkMaxFileNameLength
        '
        Me.chkMaxFileNameLength.Location = New System.Drawing.Point(8, 8)
        Me.chkMaxFileNameLength.Name = "chkMaxFileNameLength"
        Me.chkMaxFileNameLength.Size = New System.Drawing.Size(216, 16)
        Me.chkMaxFileNameLength.TabIndex = 1
        Me.chkMaxFileNameLength.Text = "Maximum allowed file name length:"
        '
        'GroupBox4
        '
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(378, 3)
        Me.GroupBox4.TabIndex = 18
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "GroupBox4"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(272, 36)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(68, 16)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "characters."
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(272, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(68, 16)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "characters."
        '
        'txtMaxFolderNameLength
        '
        Me.txtMaxFolderNameLength.Enabled = False
        Me.txtMaxFolderNameLength.Location = New System.Drawing.Point(228, 32)
        Me.txtMaxFolderNameLength.Name = "txtMaxFolderNameLength"
        Me.txtMaxFolderNameLength.Size = New System.Drawing.Size(40, 20)
        Me.txtMaxFolderNameLength.TabIndex = 5
        Me.txtMaxFolderNameLength.Text = "128"
        '
        'txtMaxFileNameLength
        '
        Me.txtMaxFileNameLength.Enabled = False
        Me.txtMaxFileNameLength.Location = New System.Drawing.Point(228, 8)
        Me.txtMaxFileNameLength.Name = "txtMaxFileNameLength"
        Me.txtMaxFileNameLength.Size = New System.Drawing.Size(40, 20)
        Me.txtMaxFileNameLength.TabIndex = 2
        Me.txtMaxFileNameLength.Text = "128"
        '
        'PanelOverWrite
        '
        Me.PanelOverWrite.Controls.Add(Me.OptLeaveAsIs)
        Me.PanelOverWrite.Controls.Add(Me.OptOverWrite)
        Me.PanelOverWrite.Controls.Add(Me.Label2)
        Me.PanelOverWrite.Controls.Add(Me.GroupBox1)
        Me.PanelOverWrite.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelOverWrite.DockPadding.Left = 2
        Me.PanelOverWrite.DockPadding.Right = 2
        Me.PanelOverWrite.Location = New System.Drawing.Point(0, 278)
        Me.PanelOverWrite.Name = "PanelOverWrite"
        Me.PanelOverWrite.Size = New System.Drawing.Size(378, 74)
        Me.PanelOverWrite.TabIndex = 5
        '
        'OptLeaveAsIs
        '
        Me.OptLeaveAsIs.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OptLeaveAsIs.Location = New System.Drawing.Point(8, 56)
        Me.OptLeaveAsIs.Name = "OptLeaveAsIs"
        Me.OptLeaveAsIs.Size = New System.Drawing.Size(192, 16)
        Me.OptLeaveAsIs.TabIndex = 19
        Me.OptLeaveAsIs.Text = "Do not import the file - leave as is"
        '
        'OptOverWrite
        '
        Me.OptOverWrite.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OptOverWrite.Checked = True
        Me.OptOverWrite.Location = New System.Drawing.Point(8, 36)
        Me.OptOverWrite.Name = "OptOverWrite"
        Me.OptOverWrite.Size = New System.Drawing.Size(176, 16)
        Me.OptOverWrite.TabIndex = 18
        Me.OptOverWrite.TabStop = True
        Me.OptOverWrite.Text = "Overwrite the existing file"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(4, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(370, 28)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "After renaming a file using the above character mapping rules, if a file with the" & _
        " same name already exists, "
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(2, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(376, 3)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        '
        'PanelButtons
        '
        Me.PanelButtons.Controls.Add(Me.GroupBox2)
        Me.PanelButtons.Controls.Add(Me.CmdCancel)
        Me.PanelButtons.Controls.Add(Me.CmdOk)
        Me.PanelButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelButtons.Location = New System.Drawing.Point(0, 418)
        Me.PanelButtons.Name = "PanelButtons"
        Me.PanelButtons.Size = New System.Drawing.Size(378, 32)
        Me.PanelButtons.TabIndex = 2
        '
        'GroupBox2
        '
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(378, 2)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "GroupBox2"
        '
        'CmdCancel
        '
        Me.CmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Location = New System.Drawing.Point(310, 6)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(66, 24)
        Me.CmdCancel.TabIndex = 1
        Me.CmdCancel.Text = "&Cancel"
        '
        'CmdOk
        '
        Me.CmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdOk.Location = New System.Drawing.Point(243, 6)
        Me.CmdOk.Name = "CmdOk"
        Me.CmdOk.Size = New System.Drawing.Size(66, 24)
        Me.CmdOk.TabIndex = 0
        Me.CmdOk.Text = "&OK"
        '
        'frmCharacterMappings
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(378, 450)
        Me.Controls.Add(Me.PanelInput)
        Me.Controls.Add(Me.Panel_Label)
        Me.Controls.Add(Me.PanelButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCharacterMappings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Invalid Character Mapping"
        Me.Panel_Label.ResumeLayout(False)
        Me.PanelInput.ResumeLayout(False)
        Me.PanelGrd.ResumeLayout(False)
        CType(Me.GrdDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelCheck.ResumeLayout(False)
        Me.PanelFind.ResumeLayout(False)
        Me.TruncationPanel.ResumeLayout(False)
        Me.PanelOverWrite.ResumeLayout(False)
        Me.PanelButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
