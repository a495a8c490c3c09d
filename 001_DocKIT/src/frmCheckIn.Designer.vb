Partial Class frmCheckIn
	Inherits System.Windows.Forms.Form
	Public WithEvents optCheckIn As System.Windows.Forms.RadioButton
	Public WithEvents optcheckout As System.Windows.Forms.RadioButton
	Friend WithEvents optNoPer As System.Windows.Forms.RadioButton
	Friend WithEvents optSitLib As System.Windows.Forms.RadioButton
	Public WithEvents cmdOk As System.Windows.Forms.Button
	Friend WithEvents optLib As System.Windows.Forms.RadioButton
	Public WithEvents cmdPermissions As System.Windows.Forms.Button
	Public WithEvents cmdMap As System.Windows.Forms.Button
	Public WithEvents optSchedule As System.Windows.Forms.RadioButton
	Public WithEvents optImport As System.Windows.Forms.RadioButton
	Friend WithEvents Pan_Btns As System.Windows.Forms.Panel
	Public WithEvents CmdFileProperties As System.Windows.Forms.Button
	Friend WithEvents ExternalMetadataPanel As System.Windows.Forms.Panel
	Friend WithEvents PermissionsPanel As System.Windows.Forms.Panel
	Private WithEvents FilePropertiesPanel As System.Windows.Forms.Panel
	Friend WithEvents DocumentStatusPanel As System.Windows.Forms.Panel
	Friend WithEvents CharacterMappingPanel As System.Windows.Forms.Panel
	Friend WithEvents ImportOptionsPanel As System.Windows.Forms.Panel
	Friend WithEvents FileOptionPanel As System.Windows.Forms.Panel
	Friend WithEvents FolderOptionsPanel As System.Windows.Forms.Panel
    Private WithEvents cmdMetadata As System.Windows.Forms.Button
	Friend WithEvents ImportMetadataOption As System.Windows.Forms.RadioButton
	Friend WithEvents ExternalMetadataSeperatorPanel As System.Windows.Forms.Panel
	Friend WithEvents NoMetadataOption As System.Windows.Forms.RadioButton
	Friend WithEvents NoFilePropertiesOption As System.Windows.Forms.RadioButton
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents ImportFilePropertiesOption As System.Windows.Forms.RadioButton
	Friend WithEvents NoCharacterMappingOption As System.Windows.Forms.RadioButton
	Friend WithEvents ApplyCharacterMappingOption As System.Windows.Forms.RadioButton
	Friend WithEvents OverwriteFileOption As System.Windows.Forms.RadioButton
	Friend WithEvents DontOverwriteFileOption As System.Windows.Forms.RadioButton
	Friend WithEvents CreateNewVersionOption As System.Windows.Forms.RadioButton
    Public WithEvents CmdFileOption As System.Windows.Forms.Button
	Public WithEvents OptFolderOptionIgnoreStructure As System.Windows.Forms.RadioButton
	Public WithEvents OptFolderOptionTopLevel As System.Windows.Forms.RadioButton
	Friend WithEvents CreatedDateCheckBox As System.Windows.Forms.CheckBox
	Public WithEvents OptFolderOptionAll As System.Windows.Forms.RadioButton
	Friend WithEvents CreateTopLevelLabel As System.Windows.Forms.Label
	Friend WithEvents CreateTopLevelPanel As System.Windows.Forms.Panel
	Public WithEvents optDontCreateTopLevelFolders As System.Windows.Forms.RadioButton
	Public WithEvents optCreateTopLevelFolders As System.Windows.Forms.RadioButton
	Friend WithEvents CharacterMappingDescriptionLabel As System.Windows.Forms.Label
	Friend WithEvents CharacterMappingTitleLabel As System.Windows.Forms.Label
	Friend WithEvents PnlBody As System.Windows.Forms.Panel
	Friend WithEvents DateFieldsPanel As System.Windows.Forms.Panel
	Friend WithEvents ModifiedDateCheckBox As System.Windows.Forms.CheckBox
	Friend WithEvents DocumentStatusSeperatorPanel As System.Windows.Forms.Panel
	Friend WithEvents ExternalMetadataTitleLabel As System.Windows.Forms.Label
	Friend WithEvents FilePropertiesSeperatorPanel As System.Windows.Forms.Panel
	Friend WithEvents FilePropertiesDescriptionLabel As System.Windows.Forms.Label
	Friend WithEvents FilePropertiesTitleLabel As System.Windows.Forms.Label
	Friend WithEvents DateFieldsDescriptionLabel As System.Windows.Forms.Label
	Friend WithEvents DateFieldsTitleLabel As System.Windows.Forms.Label
	Friend WithEvents DateFieldsSeperatorPanel As System.Windows.Forms.Panel
	Friend WithEvents CharacterMappingSeperatorPanel As System.Windows.Forms.Panel
	Friend WithEvents PermissionsSeperatorPanel As System.Windows.Forms.Panel
	Friend WithEvents FileOptionSeperatorPanel As System.Windows.Forms.Panel
	Friend WithEvents PermissionsDescriptionLabel As System.Windows.Forms.Label
	Friend WithEvents PermissionTitleLabel As System.Windows.Forms.Label
	Friend WithEvents DocumentStatusTitleLabel As System.Windows.Forms.Label
	Friend WithEvents FileOptionDescriptionLabel As System.Windows.Forms.Label
	Friend WithEvents FileOptionsTitleLabel As System.Windows.Forms.Label
	Friend WithEvents FolderOptionsTitleLabel As System.Windows.Forms.Label
	Friend WithEvents ImportScheduleTitleLabel As System.Windows.Forms.Label
	Friend WithEvents FolderOptionsSeperatorPanel As System.Windows.Forms.Panel
#Region "Windows Form Designer generated code "
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.cmdMetadata = New System.Windows.Forms.Button
		Me.cmdPermissions = New System.Windows.Forms.Button
		Me.ImportMetadataOption = New System.Windows.Forms.RadioButton
		Me.NoMetadataOption = New System.Windows.Forms.RadioButton
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.optcheckout = New System.Windows.Forms.RadioButton
		Me.optCheckIn = New System.Windows.Forms.RadioButton
		Me.optLib = New System.Windows.Forms.RadioButton
		Me.optSitLib = New System.Windows.Forms.RadioButton
		Me.optNoPer = New System.Windows.Forms.RadioButton
		Me.cmdMap = New System.Windows.Forms.Button
		Me.optSchedule = New System.Windows.Forms.RadioButton
		Me.optImport = New System.Windows.Forms.RadioButton
		Me.ExternalMetadataPanel = New System.Windows.Forms.Panel
		Me.ExternalMetadataTitleLabel = New System.Windows.Forms.Label
		Me.ExternalMetadataSeperatorPanel = New System.Windows.Forms.Panel
		Me.PermissionsPanel = New System.Windows.Forms.Panel
		Me.PermissionsDescriptionLabel = New System.Windows.Forms.Label
		Me.PermissionTitleLabel = New System.Windows.Forms.Label
		Me.PermissionsSeperatorPanel = New System.Windows.Forms.Panel
		Me.FilePropertiesPanel = New System.Windows.Forms.Panel
		Me.FilePropertiesDescriptionLabel = New System.Windows.Forms.Label
		Me.FilePropertiesTitleLabel = New System.Windows.Forms.Label
		Me.FilePropertiesSeperatorPanel = New System.Windows.Forms.Panel
		Me.CmdFileProperties = New System.Windows.Forms.Button
		Me.NoFilePropertiesOption = New System.Windows.Forms.RadioButton
		Me.ImportFilePropertiesOption = New System.Windows.Forms.RadioButton
		Me.DocumentStatusPanel = New System.Windows.Forms.Panel
		Me.DocumentStatusTitleLabel = New System.Windows.Forms.Label
		Me.DocumentStatusSeperatorPanel = New System.Windows.Forms.Panel
		Me.CharacterMappingPanel = New System.Windows.Forms.Panel
		Me.CharacterMappingSeperatorPanel = New System.Windows.Forms.Panel
		Me.ApplyCharacterMappingOption = New System.Windows.Forms.RadioButton
		Me.NoCharacterMappingOption = New System.Windows.Forms.RadioButton
		Me.CharacterMappingDescriptionLabel = New System.Windows.Forms.Label
		Me.CharacterMappingTitleLabel = New System.Windows.Forms.Label
		Me.ImportOptionsPanel = New System.Windows.Forms.Panel
		Me.ImportScheduleTitleLabel = New System.Windows.Forms.Label
		Me.Pan_Btns = New System.Windows.Forms.Panel
		Me.cmdOk = New System.Windows.Forms.Button
		Me.FileOptionPanel = New System.Windows.Forms.Panel
		Me.FileOptionDescriptionLabel = New System.Windows.Forms.Label
		Me.FileOptionsTitleLabel = New System.Windows.Forms.Label
		Me.FileOptionSeperatorPanel = New System.Windows.Forms.Panel
		Me.CmdFileOption = New System.Windows.Forms.Button
		Me.CreateNewVersionOption = New System.Windows.Forms.RadioButton
		Me.OverwriteFileOption = New System.Windows.Forms.RadioButton
		Me.DontOverwriteFileOption = New System.Windows.Forms.RadioButton
		Me.FolderOptionsPanel = New System.Windows.Forms.Panel
		Me.FolderOptionsTitleLabel = New System.Windows.Forms.Label
		Me.FolderOptionsSeperatorPanel = New System.Windows.Forms.Panel
		Me.CreateTopLevelPanel = New System.Windows.Forms.Panel
		Me.optDontCreateTopLevelFolders = New System.Windows.Forms.RadioButton
		Me.optCreateTopLevelFolders = New System.Windows.Forms.RadioButton
		Me.CreateTopLevelLabel = New System.Windows.Forms.Label
		Me.OptFolderOptionIgnoreStructure = New System.Windows.Forms.RadioButton
		Me.OptFolderOptionTopLevel = New System.Windows.Forms.RadioButton
		Me.OptFolderOptionAll = New System.Windows.Forms.RadioButton
		Me.DateFieldsPanel = New System.Windows.Forms.Panel
		Me.DateFieldsSeperatorPanel = New System.Windows.Forms.Panel
		Me.DateFieldsDescriptionLabel = New System.Windows.Forms.Label
		Me.DateFieldsTitleLabel = New System.Windows.Forms.Label
		Me.ModifiedDateCheckBox = New System.Windows.Forms.CheckBox
		Me.CreatedDateCheckBox = New System.Windows.Forms.CheckBox
		Me.PnlBody = New System.Windows.Forms.Panel
		Me.ExternalMetadataPanel.SuspendLayout()
		Me.PermissionsPanel.SuspendLayout()
		Me.FilePropertiesPanel.SuspendLayout()
		Me.DocumentStatusPanel.SuspendLayout()
		Me.CharacterMappingPanel.SuspendLayout()
		Me.ImportOptionsPanel.SuspendLayout()
		Me.Pan_Btns.SuspendLayout()
		Me.FileOptionPanel.SuspendLayout()
		Me.FolderOptionsPanel.SuspendLayout()
		Me.CreateTopLevelPanel.SuspendLayout()
		Me.DateFieldsPanel.SuspendLayout()
		Me.PnlBody.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdMetadata
		'
		Me.cmdMetadata.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdMetadata.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdMetadata.Enabled = False
		Me.cmdMetadata.Location = New System.Drawing.Point(412, 23)
		Me.cmdMetadata.Name = "cmdMetadata"
		Me.cmdMetadata.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdMetadata.Size = New System.Drawing.Size(94, 24)
		Me.cmdMetadata.TabIndex = 3
		Me.cmdMetadata.Text = "&Import..."
		'
		'cmdPermissions
		'
		Me.cmdPermissions.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdPermissions.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPermissions.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdPermissions.Enabled = False
		Me.cmdPermissions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPermissions.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPermissions.Location = New System.Drawing.Point(412, 22)
		Me.cmdPermissions.Name = "cmdPermissions"
		Me.cmdPermissions.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdPermissions.Size = New System.Drawing.Size(94, 24)
		Me.cmdPermissions.TabIndex = 5
		Me.cmdPermissions.Text = "&Permissions..."
		'
		'ImportMetadataOption
		'
		Me.ImportMetadataOption.Location = New System.Drawing.Point(160, 26)
		Me.ImportMetadataOption.Name = "ImportMetadataOption"
		Me.ImportMetadataOption.Size = New System.Drawing.Size(158, 18)
		Me.ImportMetadataOption.TabIndex = 2
		Me.ImportMetadataOption.Text = "Import metadata from a file"
		'
		'NoMetadataOption
		'
		Me.NoMetadataOption.Checked = True
		Me.NoMetadataOption.Location = New System.Drawing.Point(12, 26)
		Me.NoMetadataOption.Name = "NoMetadataOption"
		Me.NoMetadataOption.Size = New System.Drawing.Size(94, 18)
		Me.NoMetadataOption.TabIndex = 1
		Me.NoMetadataOption.TabStop = True
		Me.NoMetadataOption.Text = "Do not import"
		'
		'cmdCancel
		'
		Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(458, 7)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(75, 24)
		Me.cmdCancel.TabIndex = 1
		Me.cmdCancel.Text = "&Cancel"
		'
		'optcheckout
		'
		Me.optcheckout.BackColor = System.Drawing.SystemColors.Control
		Me.optcheckout.Cursor = System.Windows.Forms.Cursors.Default
		Me.optcheckout.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optcheckout.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optcheckout.Location = New System.Drawing.Point(160, 26)
		Me.optcheckout.Name = "optcheckout"
		Me.optcheckout.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optcheckout.Size = New System.Drawing.Size(74, 18)
		Me.optcheckout.TabIndex = 2
		Me.optcheckout.Text = "Check-out"
		'
		'optCheckIn
		'
		Me.optCheckIn.BackColor = System.Drawing.SystemColors.Control
		Me.optCheckIn.Checked = True
		Me.optCheckIn.Cursor = System.Windows.Forms.Cursors.Default
		Me.optCheckIn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optCheckIn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optCheckIn.Location = New System.Drawing.Point(12, 26)
		Me.optCheckIn.Name = "optCheckIn"
		Me.optCheckIn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optCheckIn.Size = New System.Drawing.Size(72, 18)
		Me.optCheckIn.TabIndex = 1
		Me.optCheckIn.TabStop = True
		Me.optCheckIn.Text = "Check-in"
		'
		'optLib
		'
		Me.optLib.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optLib.Location = New System.Drawing.Point(276, 26)
		Me.optLib.Name = "optLib"
		Me.optLib.Size = New System.Drawing.Size(86, 18)
		Me.optLib.TabIndex = 4
		Me.optLib.Text = "Library only"
		'
		'optSitLib
		'
		Me.optSitLib.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optSitLib.Location = New System.Drawing.Point(160, 26)
		Me.optSitLib.Name = "optSitLib"
		Me.optSitLib.Size = New System.Drawing.Size(102, 18)
		Me.optSitLib.TabIndex = 3
		Me.optSitLib.Text = "Site and library"
		'
		'optNoPer
		'
		Me.optNoPer.Checked = True
		Me.optNoPer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optNoPer.Location = New System.Drawing.Point(12, 26)
		Me.optNoPer.Name = "optNoPer"
		Me.optNoPer.Size = New System.Drawing.Size(94, 18)
		Me.optNoPer.TabIndex = 2
		Me.optNoPer.TabStop = True
		Me.optNoPer.Text = "Do not import"
		'
		'cmdMap
		'
		Me.cmdMap.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdMap.BackColor = System.Drawing.SystemColors.Control
		Me.cmdMap.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdMap.Enabled = False
		Me.cmdMap.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdMap.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdMap.Location = New System.Drawing.Point(412, 22)
		Me.cmdMap.Name = "cmdMap"
		Me.cmdMap.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdMap.Size = New System.Drawing.Size(94, 24)
		Me.cmdMap.TabIndex = 4
		Me.cmdMap.Text = "&Replace..."
		'
		'optSchedule
		'
		Me.optSchedule.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.optSchedule.Cursor = System.Windows.Forms.Cursors.Default
		Me.optSchedule.Location = New System.Drawing.Point(140, 26)
		Me.optSchedule.Name = "optSchedule"
		Me.optSchedule.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optSchedule.Size = New System.Drawing.Size(134, 18)
		Me.optSchedule.TabIndex = 2
		Me.optSchedule.Text = "Schedule this import"
		'
		'optImport
		'
		Me.optImport.Checked = True
		Me.optImport.Cursor = System.Windows.Forms.Cursors.Default
		Me.optImport.Location = New System.Drawing.Point(12, 26)
		Me.optImport.Name = "optImport"
		Me.optImport.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optImport.Size = New System.Drawing.Size(82, 18)
		Me.optImport.TabIndex = 1
		Me.optImport.TabStop = True
		Me.optImport.Text = "Import now"
		'
		'ExternalMetadataPanel
		'
		Me.ExternalMetadataPanel.Controls.Add(Me.ExternalMetadataTitleLabel)
		Me.ExternalMetadataPanel.Controls.Add(Me.ExternalMetadataSeperatorPanel)
		Me.ExternalMetadataPanel.Controls.Add(Me.cmdMetadata)
		Me.ExternalMetadataPanel.Controls.Add(Me.ImportMetadataOption)
		Me.ExternalMetadataPanel.Controls.Add(Me.NoMetadataOption)
		Me.ExternalMetadataPanel.Dock = System.Windows.Forms.DockStyle.Top
		Me.ExternalMetadataPanel.DockPadding.Top = 2
		Me.ExternalMetadataPanel.Location = New System.Drawing.Point(1, 1)
		Me.ExternalMetadataPanel.Name = "ExternalMetadataPanel"
		Me.ExternalMetadataPanel.Size = New System.Drawing.Size(512, 52)
		Me.ExternalMetadataPanel.TabIndex = 0
		'
		'ExternalMetadataTitleLabel
		'
		Me.ExternalMetadataTitleLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.ExternalMetadataTitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ExternalMetadataTitleLabel.Location = New System.Drawing.Point(4, 4)
		Me.ExternalMetadataTitleLabel.Name = "ExternalMetadataTitleLabel"
		Me.ExternalMetadataTitleLabel.Size = New System.Drawing.Size(174, 16)
		Me.ExternalMetadataTitleLabel.TabIndex = 0
		Me.ExternalMetadataTitleLabel.Text = "External Metadata: "
		'
		'ExternalMetadataSeperatorPanel
		'
		Me.ExternalMetadataSeperatorPanel.BackColor = System.Drawing.Color.Gainsboro
		Me.ExternalMetadataSeperatorPanel.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.ExternalMetadataSeperatorPanel.Location = New System.Drawing.Point(0, 51)
		Me.ExternalMetadataSeperatorPanel.Name = "ExternalMetadataSeperatorPanel"
		Me.ExternalMetadataSeperatorPanel.Size = New System.Drawing.Size(512, 1)
		Me.ExternalMetadataSeperatorPanel.TabIndex = 4
		'
		'PermissionsPanel
		'
		Me.PermissionsPanel.Controls.Add(Me.PermissionsDescriptionLabel)
		Me.PermissionsPanel.Controls.Add(Me.PermissionTitleLabel)
		Me.PermissionsPanel.Controls.Add(Me.PermissionsSeperatorPanel)
		Me.PermissionsPanel.Controls.Add(Me.cmdPermissions)
		Me.PermissionsPanel.Controls.Add(Me.optLib)
		Me.PermissionsPanel.Controls.Add(Me.optSitLib)
		Me.PermissionsPanel.Controls.Add(Me.optNoPer)
		Me.PermissionsPanel.Dock = System.Windows.Forms.DockStyle.Top
		Me.PermissionsPanel.DockPadding.Top = 2
		Me.PermissionsPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.PermissionsPanel.Location = New System.Drawing.Point(1, 209)
		Me.PermissionsPanel.Name = "PermissionsPanel"
		Me.PermissionsPanel.Size = New System.Drawing.Size(512, 52)
		Me.PermissionsPanel.TabIndex = 4
		'
		'PermissionsDescriptionLabel
		'
		Me.PermissionsDescriptionLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.PermissionsDescriptionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.PermissionsDescriptionLabel.Location = New System.Drawing.Point(178, 4)
		Me.PermissionsDescriptionLabel.Name = "PermissionsDescriptionLabel"
		Me.PermissionsDescriptionLabel.Size = New System.Drawing.Size(278, 16)
		Me.PermissionsDescriptionLabel.TabIndex = 1
		Me.PermissionsDescriptionLabel.Text = "Import NTFS permissions to SharePoint Sites and Libraries"
		'
		'PermissionTitleLabel
		'
		Me.PermissionTitleLabel.AutoSize = True
		Me.PermissionTitleLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.PermissionTitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.PermissionTitleLabel.Location = New System.Drawing.Point(4, 4)
		Me.PermissionTitleLabel.Name = "PermissionTitleLabel"
		Me.PermissionTitleLabel.Size = New System.Drawing.Size(167, 16)
		Me.PermissionTitleLabel.TabIndex = 0
		Me.PermissionTitleLabel.Tag = " Step 4: "
		Me.PermissionTitleLabel.Text = "Site and Library Permissions:   "
		'
		'PermissionsSeperatorPanel
		'
		Me.PermissionsSeperatorPanel.BackColor = System.Drawing.Color.Gainsboro
		Me.PermissionsSeperatorPanel.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.PermissionsSeperatorPanel.Location = New System.Drawing.Point(0, 51)
		Me.PermissionsSeperatorPanel.Name = "PermissionsSeperatorPanel"
		Me.PermissionsSeperatorPanel.Size = New System.Drawing.Size(512, 1)
		Me.PermissionsSeperatorPanel.TabIndex = 6
		'
		'FilePropertiesPanel
		'
		Me.FilePropertiesPanel.Controls.Add(Me.FilePropertiesDescriptionLabel)
		Me.FilePropertiesPanel.Controls.Add(Me.FilePropertiesTitleLabel)
		Me.FilePropertiesPanel.Controls.Add(Me.FilePropertiesSeperatorPanel)
		Me.FilePropertiesPanel.Controls.Add(Me.CmdFileProperties)
		Me.FilePropertiesPanel.Controls.Add(Me.NoFilePropertiesOption)
		Me.FilePropertiesPanel.Controls.Add(Me.ImportFilePropertiesOption)
		Me.FilePropertiesPanel.Dock = System.Windows.Forms.DockStyle.Top
		Me.FilePropertiesPanel.DockPadding.Top = 2
		Me.FilePropertiesPanel.Location = New System.Drawing.Point(1, 53)
		Me.FilePropertiesPanel.Name = "FilePropertiesPanel"
		Me.FilePropertiesPanel.Size = New System.Drawing.Size(512, 52)
		Me.FilePropertiesPanel.TabIndex = 1
		'
		'FilePropertiesDescriptionLabel
		'
		Me.FilePropertiesDescriptionLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.FilePropertiesDescriptionLabel.Location = New System.Drawing.Point(100, 4)
		Me.FilePropertiesDescriptionLabel.Name = "FilePropertiesDescriptionLabel"
		Me.FilePropertiesDescriptionLabel.Size = New System.Drawing.Size(248, 16)
		Me.FilePropertiesDescriptionLabel.TabIndex = 1
		Me.FilePropertiesDescriptionLabel.Text = "Import file system properties as seen in Summary tab"
		'
		'FilePropertiesTitleLabel
		'
		Me.FilePropertiesTitleLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.FilePropertiesTitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FilePropertiesTitleLabel.Location = New System.Drawing.Point(4, 4)
		Me.FilePropertiesTitleLabel.Name = "FilePropertiesTitleLabel"
		Me.FilePropertiesTitleLabel.Size = New System.Drawing.Size(90, 16)
		Me.FilePropertiesTitleLabel.TabIndex = 0
		Me.FilePropertiesTitleLabel.Text = "File Properties: "
		'
		'FilePropertiesSeperatorPanel
		'
		Me.FilePropertiesSeperatorPanel.BackColor = System.Drawing.Color.Gainsboro
		Me.FilePropertiesSeperatorPanel.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.FilePropertiesSeperatorPanel.Location = New System.Drawing.Point(0, 51)
		Me.FilePropertiesSeperatorPanel.Name = "FilePropertiesSeperatorPanel"
		Me.FilePropertiesSeperatorPanel.Size = New System.Drawing.Size(512, 1)
		Me.FilePropertiesSeperatorPanel.TabIndex = 5
		'
		'CmdFileProperties
		'
		Me.CmdFileProperties.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.CmdFileProperties.BackColor = System.Drawing.SystemColors.Control
		Me.CmdFileProperties.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdFileProperties.Enabled = False
		Me.CmdFileProperties.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmdFileProperties.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdFileProperties.Location = New System.Drawing.Point(412, 22)
		Me.CmdFileProperties.Name = "CmdFileProperties"
		Me.CmdFileProperties.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdFileProperties.Size = New System.Drawing.Size(94, 24)
		Me.CmdFileProperties.TabIndex = 4
		Me.CmdFileProperties.Text = "&Select..."
		'
		'NoFilePropertiesOption
		'
		Me.NoFilePropertiesOption.Checked = True
		Me.NoFilePropertiesOption.Location = New System.Drawing.Point(12, 26)
		Me.NoFilePropertiesOption.Name = "NoFilePropertiesOption"
		Me.NoFilePropertiesOption.Size = New System.Drawing.Size(96, 18)
		Me.NoFilePropertiesOption.TabIndex = 2
		Me.NoFilePropertiesOption.TabStop = True
		Me.NoFilePropertiesOption.Text = "Do not import"
		'
		'ImportFilePropertiesOption
		'
		Me.ImportFilePropertiesOption.Location = New System.Drawing.Point(160, 26)
		Me.ImportFilePropertiesOption.Name = "ImportFilePropertiesOption"
		Me.ImportFilePropertiesOption.Size = New System.Drawing.Size(136, 18)
		Me.ImportFilePropertiesOption.TabIndex = 3
		Me.ImportFilePropertiesOption.Text = "Assign file properties"
		'
		'DocumentStatusPanel
		'
		Me.DocumentStatusPanel.Controls.Add(Me.DocumentStatusTitleLabel)
		Me.DocumentStatusPanel.Controls.Add(Me.DocumentStatusSeperatorPanel)
		Me.DocumentStatusPanel.Controls.Add(Me.optCheckIn)
		Me.DocumentStatusPanel.Controls.Add(Me.optcheckout)
		Me.DocumentStatusPanel.Dock = System.Windows.Forms.DockStyle.Top
		Me.DocumentStatusPanel.DockPadding.Top = 2
		Me.DocumentStatusPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.DocumentStatusPanel.Location = New System.Drawing.Point(1, 261)
		Me.DocumentStatusPanel.Name = "DocumentStatusPanel"
		Me.DocumentStatusPanel.Size = New System.Drawing.Size(512, 52)
		Me.DocumentStatusPanel.TabIndex = 5
		'
		'DocumentStatusTitleLabel
		'
		Me.DocumentStatusTitleLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.DocumentStatusTitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.DocumentStatusTitleLabel.Location = New System.Drawing.Point(4, 4)
		Me.DocumentStatusTitleLabel.Name = "DocumentStatusTitleLabel"
		Me.DocumentStatusTitleLabel.Size = New System.Drawing.Size(106, 16)
		Me.DocumentStatusTitleLabel.TabIndex = 0
		Me.DocumentStatusTitleLabel.Text = "Document Status: "
		'
		'DocumentStatusSeperatorPanel
		'
		Me.DocumentStatusSeperatorPanel.BackColor = System.Drawing.Color.Gainsboro
		Me.DocumentStatusSeperatorPanel.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.DocumentStatusSeperatorPanel.Location = New System.Drawing.Point(0, 51)
		Me.DocumentStatusSeperatorPanel.Name = "DocumentStatusSeperatorPanel"
		Me.DocumentStatusSeperatorPanel.Size = New System.Drawing.Size(512, 1)
		Me.DocumentStatusSeperatorPanel.TabIndex = 6
		'
		'CharacterMappingPanel
		'
		Me.CharacterMappingPanel.Controls.Add(Me.CharacterMappingSeperatorPanel)
		Me.CharacterMappingPanel.Controls.Add(Me.cmdMap)
		Me.CharacterMappingPanel.Controls.Add(Me.ApplyCharacterMappingOption)
		Me.CharacterMappingPanel.Controls.Add(Me.NoCharacterMappingOption)
		Me.CharacterMappingPanel.Controls.Add(Me.CharacterMappingDescriptionLabel)
		Me.CharacterMappingPanel.Controls.Add(Me.CharacterMappingTitleLabel)
		Me.CharacterMappingPanel.Dock = System.Windows.Forms.DockStyle.Top
		Me.CharacterMappingPanel.DockPadding.Top = 2
		Me.CharacterMappingPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CharacterMappingPanel.Location = New System.Drawing.Point(1, 157)
		Me.CharacterMappingPanel.Name = "CharacterMappingPanel"
		Me.CharacterMappingPanel.Size = New System.Drawing.Size(512, 52)
		Me.CharacterMappingPanel.TabIndex = 3
		'
		'CharacterMappingSeperatorPanel
		'
		Me.CharacterMappingSeperatorPanel.BackColor = System.Drawing.Color.Gainsboro
		Me.CharacterMappingSeperatorPanel.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.CharacterMappingSeperatorPanel.Location = New System.Drawing.Point(0, 51)
		Me.CharacterMappingSeperatorPanel.Name = "CharacterMappingSeperatorPanel"
		Me.CharacterMappingSeperatorPanel.Size = New System.Drawing.Size(512, 1)
		Me.CharacterMappingSeperatorPanel.TabIndex = 5
		'
		'ApplyCharacterMappingOption
		'
		Me.ApplyCharacterMappingOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ApplyCharacterMappingOption.Location = New System.Drawing.Point(160, 26)
		Me.ApplyCharacterMappingOption.Name = "ApplyCharacterMappingOption"
		Me.ApplyCharacterMappingOption.Size = New System.Drawing.Size(148, 18)
		Me.ApplyCharacterMappingOption.TabIndex = 3
		Me.ApplyCharacterMappingOption.Text = "Apply character mapping"
		'
		'NoCharacterMappingOption
		'
		Me.NoCharacterMappingOption.Checked = True
		Me.NoCharacterMappingOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.NoCharacterMappingOption.Location = New System.Drawing.Point(12, 26)
		Me.NoCharacterMappingOption.Name = "NoCharacterMappingOption"
		Me.NoCharacterMappingOption.Size = New System.Drawing.Size(88, 18)
		Me.NoCharacterMappingOption.TabIndex = 2
		Me.NoCharacterMappingOption.TabStop = True
		Me.NoCharacterMappingOption.Text = "No mapping"
		'
		'CharacterMappingDescriptionLabel
		'
		Me.CharacterMappingDescriptionLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.CharacterMappingDescriptionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CharacterMappingDescriptionLabel.Location = New System.Drawing.Point(168, 4)
		Me.CharacterMappingDescriptionLabel.Name = "CharacterMappingDescriptionLabel"
		Me.CharacterMappingDescriptionLabel.Size = New System.Drawing.Size(322, 16)
		Me.CharacterMappingDescriptionLabel.TabIndex = 1
		Me.CharacterMappingDescriptionLabel.Text = "Replace invalid characters in file/folder names with valid characters"
		'
		'CharacterMappingTitleLabel
		'
		Me.CharacterMappingTitleLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.CharacterMappingTitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CharacterMappingTitleLabel.Location = New System.Drawing.Point(4, 4)
		Me.CharacterMappingTitleLabel.Name = "CharacterMappingTitleLabel"
		Me.CharacterMappingTitleLabel.Size = New System.Drawing.Size(158, 16)
		Me.CharacterMappingTitleLabel.TabIndex = 0
		Me.CharacterMappingTitleLabel.Text = "Invalid Character Mapping: "
		'
		'ImportOptionsPanel
		'
		Me.ImportOptionsPanel.Controls.Add(Me.ImportScheduleTitleLabel)
		Me.ImportOptionsPanel.Controls.Add(Me.optImport)
		Me.ImportOptionsPanel.Controls.Add(Me.optSchedule)
		Me.ImportOptionsPanel.Dock = System.Windows.Forms.DockStyle.Top
		Me.ImportOptionsPanel.DockPadding.Top = 2
		Me.ImportOptionsPanel.Location = New System.Drawing.Point(1, 481)
		Me.ImportOptionsPanel.Name = "ImportOptionsPanel"
		Me.ImportOptionsPanel.Size = New System.Drawing.Size(512, 52)
		Me.ImportOptionsPanel.TabIndex = 8
		'
		'ImportScheduleTitleLabel
		'
		Me.ImportScheduleTitleLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.ImportScheduleTitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ImportScheduleTitleLabel.Location = New System.Drawing.Point(4, 4)
		Me.ImportScheduleTitleLabel.Name = "ImportScheduleTitleLabel"
		Me.ImportScheduleTitleLabel.Size = New System.Drawing.Size(100, 16)
		Me.ImportScheduleTitleLabel.TabIndex = 0
		Me.ImportScheduleTitleLabel.Text = "Import Schedule: "
		'
		'Pan_Btns
		'
		Me.Pan_Btns.Controls.Add(Me.cmdOk)
		Me.Pan_Btns.Controls.Add(Me.cmdCancel)
		Me.Pan_Btns.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.Pan_Btns.DockPadding.Top = 3
		Me.Pan_Btns.Location = New System.Drawing.Point(2, 321)
		Me.Pan_Btns.Name = "Pan_Btns"
		Me.Pan_Btns.Size = New System.Drawing.Size(534, 34)
		Me.Pan_Btns.TabIndex = 1
		'
		'cmdOk
		'
		Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOk.Location = New System.Drawing.Point(382, 7)
		Me.cmdOk.Name = "cmdOk"
		Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOk.Size = New System.Drawing.Size(75, 24)
		Me.cmdOk.TabIndex = 0
		Me.cmdOk.Text = "&OK"
		'
		'FileOptionPanel
		'
		Me.FileOptionPanel.AutoScrollMargin = New System.Drawing.Size(0, 10000)
		Me.FileOptionPanel.Controls.Add(Me.FileOptionDescriptionLabel)
		Me.FileOptionPanel.Controls.Add(Me.FileOptionsTitleLabel)
		Me.FileOptionPanel.Controls.Add(Me.FileOptionSeperatorPanel)
		Me.FileOptionPanel.Controls.Add(Me.CmdFileOption)
		Me.FileOptionPanel.Controls.Add(Me.CreateNewVersionOption)
		Me.FileOptionPanel.Controls.Add(Me.OverwriteFileOption)
		Me.FileOptionPanel.Controls.Add(Me.DontOverwriteFileOption)
		Me.FileOptionPanel.Dock = System.Windows.Forms.DockStyle.Top
		Me.FileOptionPanel.DockPadding.Top = 2
		Me.FileOptionPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FileOptionPanel.Location = New System.Drawing.Point(1, 429)
		Me.FileOptionPanel.Name = "FileOptionPanel"
		Me.FileOptionPanel.Size = New System.Drawing.Size(512, 52)
		Me.FileOptionPanel.TabIndex = 7
		'
		'FileOptionDescriptionLabel
		'
		Me.FileOptionDescriptionLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.FileOptionDescriptionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FileOptionDescriptionLabel.Location = New System.Drawing.Point(80, 4)
		Me.FileOptionDescriptionLabel.Name = "FileOptionDescriptionLabel"
		Me.FileOptionDescriptionLabel.Size = New System.Drawing.Size(322, 16)
		Me.FileOptionDescriptionLabel.TabIndex = 1
		Me.FileOptionDescriptionLabel.Text = "If a file with the same name already exists in the destination location"
		'
		'FileOptionsTitleLabel
		'
		Me.FileOptionsTitleLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.FileOptionsTitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FileOptionsTitleLabel.Location = New System.Drawing.Point(4, 4)
		Me.FileOptionsTitleLabel.Name = "FileOptionsTitleLabel"
		Me.FileOptionsTitleLabel.Size = New System.Drawing.Size(70, 16)
		Me.FileOptionsTitleLabel.TabIndex = 0
		Me.FileOptionsTitleLabel.Text = "File Option: "
		'
		'FileOptionSeperatorPanel
		'
		Me.FileOptionSeperatorPanel.BackColor = System.Drawing.Color.Gainsboro
		Me.FileOptionSeperatorPanel.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.FileOptionSeperatorPanel.Location = New System.Drawing.Point(0, 51)
		Me.FileOptionSeperatorPanel.Name = "FileOptionSeperatorPanel"
		Me.FileOptionSeperatorPanel.Size = New System.Drawing.Size(512, 1)
		Me.FileOptionSeperatorPanel.TabIndex = 6
		'
		'CmdFileOption
		'
		Me.CmdFileOption.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.CmdFileOption.BackColor = System.Drawing.SystemColors.Control
		Me.CmdFileOption.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdFileOption.Enabled = False
		Me.CmdFileOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmdFileOption.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdFileOption.Location = New System.Drawing.Point(412, 23)
		Me.CmdFileOption.Name = "CmdFileOption"
		Me.CmdFileOption.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdFileOption.Size = New System.Drawing.Size(94, 24)
		Me.CmdFileOption.TabIndex = 5
		Me.CmdFileOption.Text = "&Advanced..."
		'
		'CreateNewVersionOption
		'
		Me.CreateNewVersionOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CreateNewVersionOption.Location = New System.Drawing.Point(276, 26)
		Me.CreateNewVersionOption.Name = "CreateNewVersionOption"
		Me.CreateNewVersionOption.Size = New System.Drawing.Size(128, 18)
		Me.CreateNewVersionOption.TabIndex = 4
		Me.CreateNewVersionOption.Text = "Create new version"
		'
		'OverwriteFileOption
		'
		Me.OverwriteFileOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OverwriteFileOption.Location = New System.Drawing.Point(160, 26)
		Me.OverwriteFileOption.Name = "OverwriteFileOption"
		Me.OverwriteFileOption.Size = New System.Drawing.Size(76, 18)
		Me.OverwriteFileOption.TabIndex = 3
		Me.OverwriteFileOption.Text = "Overwrite"
		'
		'DontOverwriteFileOption
		'
		Me.DontOverwriteFileOption.Checked = True
		Me.DontOverwriteFileOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.DontOverwriteFileOption.Location = New System.Drawing.Point(12, 26)
		Me.DontOverwriteFileOption.Name = "DontOverwriteFileOption"
		Me.DontOverwriteFileOption.Size = New System.Drawing.Size(108, 18)
		Me.DontOverwriteFileOption.TabIndex = 2
		Me.DontOverwriteFileOption.TabStop = True
		Me.DontOverwriteFileOption.Text = "Do not overwrite"
		'
		'FolderOptionsPanel
		'
		Me.FolderOptionsPanel.Controls.Add(Me.FolderOptionsTitleLabel)
		Me.FolderOptionsPanel.Controls.Add(Me.FolderOptionsSeperatorPanel)
		Me.FolderOptionsPanel.Controls.Add(Me.CreateTopLevelPanel)
		Me.FolderOptionsPanel.Controls.Add(Me.CreateTopLevelLabel)
		Me.FolderOptionsPanel.Controls.Add(Me.OptFolderOptionIgnoreStructure)
		Me.FolderOptionsPanel.Controls.Add(Me.OptFolderOptionTopLevel)
		Me.FolderOptionsPanel.Controls.Add(Me.OptFolderOptionAll)
		Me.FolderOptionsPanel.Dock = System.Windows.Forms.DockStyle.Top
		Me.FolderOptionsPanel.DockPadding.Top = 2
		Me.FolderOptionsPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FolderOptionsPanel.Location = New System.Drawing.Point(1, 313)
		Me.FolderOptionsPanel.Name = "FolderOptionsPanel"
		Me.FolderOptionsPanel.Size = New System.Drawing.Size(512, 116)
		Me.FolderOptionsPanel.TabIndex = 6
		'
		'FolderOptionsTitleLabel
		'
		Me.FolderOptionsTitleLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.FolderOptionsTitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FolderOptionsTitleLabel.Location = New System.Drawing.Point(4, 4)
		Me.FolderOptionsTitleLabel.Name = "FolderOptionsTitleLabel"
		Me.FolderOptionsTitleLabel.Size = New System.Drawing.Size(88, 16)
		Me.FolderOptionsTitleLabel.TabIndex = 0
		Me.FolderOptionsTitleLabel.Text = "Folder options: "
		'
		'FolderOptionsSeperatorPanel
		'
		Me.FolderOptionsSeperatorPanel.BackColor = System.Drawing.Color.Gainsboro
		Me.FolderOptionsSeperatorPanel.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.FolderOptionsSeperatorPanel.Location = New System.Drawing.Point(0, 115)
		Me.FolderOptionsSeperatorPanel.Name = "FolderOptionsSeperatorPanel"
		Me.FolderOptionsSeperatorPanel.Size = New System.Drawing.Size(512, 1)
		Me.FolderOptionsSeperatorPanel.TabIndex = 6
		'
		'CreateTopLevelPanel
		'
		Me.CreateTopLevelPanel.Controls.Add(Me.optDontCreateTopLevelFolders)
		Me.CreateTopLevelPanel.Controls.Add(Me.optCreateTopLevelFolders)
		Me.CreateTopLevelPanel.Location = New System.Drawing.Point(156, 14)
		Me.CreateTopLevelPanel.Name = "CreateTopLevelPanel"
		Me.CreateTopLevelPanel.Size = New System.Drawing.Size(202, 24)
		Me.CreateTopLevelPanel.TabIndex = 2
		'
		'optDontCreateTopLevelFolders
		'
		Me.optDontCreateTopLevelFolders.Location = New System.Drawing.Point(120, 4)
		Me.optDontCreateTopLevelFolders.Name = "optDontCreateTopLevelFolders"
		Me.optDontCreateTopLevelFolders.Size = New System.Drawing.Size(42, 18)
		Me.optDontCreateTopLevelFolders.TabIndex = 1
		Me.optDontCreateTopLevelFolders.Text = "No"
		'
		'optCreateTopLevelFolders
		'
		Me.optCreateTopLevelFolders.Checked = True
		Me.optCreateTopLevelFolders.Location = New System.Drawing.Point(4, 4)
		Me.optCreateTopLevelFolders.Name = "optCreateTopLevelFolders"
		Me.optCreateTopLevelFolders.Size = New System.Drawing.Size(46, 18)
		Me.optCreateTopLevelFolders.TabIndex = 0
		Me.optCreateTopLevelFolders.TabStop = True
		Me.optCreateTopLevelFolders.Text = "Yes"
		'
		'CreateTopLevelLabel
		'
		Me.CreateTopLevelLabel.Location = New System.Drawing.Point(12, 20)
		Me.CreateTopLevelLabel.Name = "CreateTopLevelLabel"
		Me.CreateTopLevelLabel.Size = New System.Drawing.Size(124, 20)
		Me.CreateTopLevelLabel.TabIndex = 1
		Me.CreateTopLevelLabel.Text = "Create top level folders: "
		'
		'OptFolderOptionIgnoreStructure
		'
		Me.OptFolderOptionIgnoreStructure.CheckAlign = System.Drawing.ContentAlignment.TopLeft
		Me.OptFolderOptionIgnoreStructure.Location = New System.Drawing.Point(12, 68)
		Me.OptFolderOptionIgnoreStructure.Name = "OptFolderOptionIgnoreStructure"
		Me.OptFolderOptionIgnoreStructure.Size = New System.Drawing.Size(254, 18)
		Me.OptFolderOptionIgnoreStructure.TabIndex = 4
		Me.OptFolderOptionIgnoreStructure.Text = "Import files and ignore source folder structure"
		'
		'OptFolderOptionTopLevel
		'
		Me.OptFolderOptionTopLevel.Location = New System.Drawing.Point(12, 92)
		Me.OptFolderOptionTopLevel.Name = "OptFolderOptionTopLevel"
		Me.OptFolderOptionTopLevel.Size = New System.Drawing.Size(214, 18)
		Me.OptFolderOptionTopLevel.TabIndex = 5
		Me.OptFolderOptionTopLevel.Text = "Import files in the top level folder only"
		'
		'OptFolderOptionAll
		'
		Me.OptFolderOptionAll.Checked = True
		Me.OptFolderOptionAll.Location = New System.Drawing.Point(12, 44)
		Me.OptFolderOptionAll.Name = "OptFolderOptionAll"
		Me.OptFolderOptionAll.Size = New System.Drawing.Size(250, 18)
		Me.OptFolderOptionAll.TabIndex = 3
		Me.OptFolderOptionAll.TabStop = True
		Me.OptFolderOptionAll.Text = "Import files and retain source folder structure"
		'
		'DateFieldsPanel
		'
		Me.DateFieldsPanel.Controls.Add(Me.DateFieldsSeperatorPanel)
		Me.DateFieldsPanel.Controls.Add(Me.DateFieldsDescriptionLabel)
		Me.DateFieldsPanel.Controls.Add(Me.DateFieldsTitleLabel)
		Me.DateFieldsPanel.Controls.Add(Me.ModifiedDateCheckBox)
		Me.DateFieldsPanel.Controls.Add(Me.CreatedDateCheckBox)
		Me.DateFieldsPanel.Dock = System.Windows.Forms.DockStyle.Top
		Me.DateFieldsPanel.DockPadding.Top = 2
		Me.DateFieldsPanel.Location = New System.Drawing.Point(1, 105)
		Me.DateFieldsPanel.Name = "DateFieldsPanel"
		Me.DateFieldsPanel.Size = New System.Drawing.Size(512, 52)
		Me.DateFieldsPanel.TabIndex = 2
		'
		'DateFieldsSeperatorPanel
		'
		Me.DateFieldsSeperatorPanel.BackColor = System.Drawing.Color.Gainsboro
		Me.DateFieldsSeperatorPanel.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.DateFieldsSeperatorPanel.Location = New System.Drawing.Point(0, 51)
		Me.DateFieldsSeperatorPanel.Name = "DateFieldsSeperatorPanel"
		Me.DateFieldsSeperatorPanel.Size = New System.Drawing.Size(512, 1)
		Me.DateFieldsSeperatorPanel.TabIndex = 9
		'
		'DateFieldsDescriptionLabel
		'
		Me.DateFieldsDescriptionLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.DateFieldsDescriptionLabel.Location = New System.Drawing.Point(82, 4)
		Me.DateFieldsDescriptionLabel.Name = "DateFieldsDescriptionLabel"
		Me.DateFieldsDescriptionLabel.Size = New System.Drawing.Size(288, 16)
		Me.DateFieldsDescriptionLabel.TabIndex = 1
		Me.DateFieldsDescriptionLabel.Text = "Import Created and Last Modified Date fields from file system"
		'
		'DateFieldsTitleLabel
		'
		Me.DateFieldsTitleLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.DateFieldsTitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.DateFieldsTitleLabel.Location = New System.Drawing.Point(4, 4)
		Me.DateFieldsTitleLabel.Name = "DateFieldsTitleLabel"
		Me.DateFieldsTitleLabel.Size = New System.Drawing.Size(72, 16)
		Me.DateFieldsTitleLabel.TabIndex = 0
		Me.DateFieldsTitleLabel.Text = "Date Fields: "
		'
		'ModifiedDateCheckBox
		'
		Me.ModifiedDateCheckBox.Location = New System.Drawing.Point(160, 26)
		Me.ModifiedDateCheckBox.Name = "ModifiedDateCheckBox"
		Me.ModifiedDateCheckBox.Size = New System.Drawing.Size(104, 16)
		Me.ModifiedDateCheckBox.TabIndex = 3
		Me.ModifiedDateCheckBox.Text = "Modified date"
		'
		'CreatedDateCheckBox
		'
		Me.CreatedDateCheckBox.Location = New System.Drawing.Point(12, 26)
		Me.CreatedDateCheckBox.Name = "CreatedDateCheckBox"
		Me.CreatedDateCheckBox.Size = New System.Drawing.Size(94, 16)
		Me.CreatedDateCheckBox.TabIndex = 2
		Me.CreatedDateCheckBox.Text = "Created date"
		'
		'PnlBody
		'
		Me.PnlBody.AutoScroll = True
		Me.PnlBody.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.PnlBody.Controls.Add(Me.ImportOptionsPanel)
		Me.PnlBody.Controls.Add(Me.FileOptionPanel)
		Me.PnlBody.Controls.Add(Me.FolderOptionsPanel)
		Me.PnlBody.Controls.Add(Me.DocumentStatusPanel)
		Me.PnlBody.Controls.Add(Me.PermissionsPanel)
		Me.PnlBody.Controls.Add(Me.CharacterMappingPanel)
		Me.PnlBody.Controls.Add(Me.DateFieldsPanel)
		Me.PnlBody.Controls.Add(Me.FilePropertiesPanel)
		Me.PnlBody.Controls.Add(Me.ExternalMetadataPanel)
		Me.PnlBody.Dock = System.Windows.Forms.DockStyle.Fill
		Me.PnlBody.DockPadding.All = 1
		Me.PnlBody.Location = New System.Drawing.Point(2, 2)
		Me.PnlBody.Name = "PnlBody"
		Me.PnlBody.Size = New System.Drawing.Size(534, 319)
		Me.PnlBody.TabIndex = 0
		'
		'frmCheckIn
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(538, 355)
		Me.Controls.Add(Me.PnlBody)
		Me.Controls.Add(Me.Pan_Btns)
		Me.DockPadding.Left = 2
		Me.DockPadding.Right = 2
		Me.DockPadding.Top = 2
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmCheckIn"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Import settings"
		Me.ExternalMetadataPanel.ResumeLayout(False)
		Me.PermissionsPanel.ResumeLayout(False)
		Me.FilePropertiesPanel.ResumeLayout(False)
		Me.DocumentStatusPanel.ResumeLayout(False)
		Me.CharacterMappingPanel.ResumeLayout(False)
		Me.ImportOptionsPanel.ResumeLayout(False)
		Me.Pan_Btns.ResumeLayout(False)
		Me.FileOptionPanel.ResumeLayout(False)
		Me.FolderOptionsPanel.ResumeLayout(False)
		Me.CreateTopLevelPanel.ResumeLayout(False)
		Me.DateFieldsPanel.ResumeLayout(False)
		Me.PnlBody.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
