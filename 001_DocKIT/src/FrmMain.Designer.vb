Partial Class FrmMain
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

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  Friend WithEvents MnuMain As System.Windows.Forms.MainMenu
  Friend WithEvents MnuFile As System.Windows.Forms.MenuItem
  Friend WithEvents MnuFileRefreshSource As System.Windows.Forms.MenuItem
  Friend WithEvents MnuFileRefreshDestination As System.Windows.Forms.MenuItem
  Friend WithEvents MnuFileSep1 As System.Windows.Forms.MenuItem
  Friend WithEvents MnuFileExit As System.Windows.Forms.MenuItem
  Friend WithEvents MnuHelp As System.Windows.Forms.MenuItem
  Friend WithEvents MnuHelpHelpTopics As System.Windows.Forms.MenuItem
  Friend WithEvents MnuHelpAbout As System.Windows.Forms.MenuItem
  Friend WithEvents MnuPopupMenu As System.Windows.Forms.ContextMenu
  Friend WithEvents MnuPopupAdd As System.Windows.Forms.MenuItem
  Friend WithEvents MnuPopupCreateDocLIB As System.Windows.Forms.MenuItem
  Friend WithEvents MnuPopupCreatePicLIB As System.Windows.Forms.MenuItem
  Friend WithEvents MnuPopupManageSitePerm As System.Windows.Forms.MenuItem
  Friend WithEvents MnuPopupViewColumns As System.Windows.Forms.MenuItem
  Friend WithEvents MnuTlbrDropdown As System.Windows.Forms.ContextMenu
  Friend WithEvents MnuTlbrPopupCreateDocLIB As System.Windows.Forms.MenuItem
  Friend WithEvents MnuTlbrPopupCreatePicLIB As System.Windows.Forms.MenuItem
  Friend WithEvents MnuTlbrPopupManageSitePerm As System.Windows.Forms.MenuItem
  Friend WithEvents MnuTlbrPopupManageLibPerm As System.Windows.Forms.MenuItem
  Friend WithEvents MnuTlbrPopupViewColumns As System.Windows.Forms.MenuItem
  Friend WithEvents imgTop As System.Windows.Forms.ImageList
  Friend WithEvents imgToolbars As System.Windows.Forms.ImageList
  Friend WithEvents imgSource As System.Windows.Forms.ImageList
  Friend WithEvents imgDestination As System.Windows.Forms.ImageList
  Friend WithEvents PanTopToolBar As System.Windows.Forms.Panel
  Friend WithEvents tvSource As System.Windows.Forms.TreeView
  Friend WithEvents TlbrTop As System.Windows.Forms.ToolBar
  Friend WithEvents TlbrTopRefresh As System.Windows.Forms.ToolBarButton
  Friend WithEvents TlbrTopSep1 As System.Windows.Forms.ToolBarButton
  Friend WithEvents TlbrTopSchedule As System.Windows.Forms.ToolBarButton
  Friend WithEvents TlbrTopSep2 As System.Windows.Forms.ToolBarButton
  Friend WithEvents TlbrTopConditionalSchedule As System.Windows.Forms.ToolBarButton
  Friend WithEvents TlbrTopSep3 As System.Windows.Forms.ToolBarButton
  Friend WithEvents TlbrTopHelp As System.Windows.Forms.ToolBarButton
  Friend WithEvents PnlMiddleToolBar As System.Windows.Forms.Panel
  Friend WithEvents TlbrMiddle As System.Windows.Forms.ToolBar
  Friend WithEvents TlbrMiddleConnect As System.Windows.Forms.ToolBarButton
  Friend WithEvents TlbrMiddleSep1 As System.Windows.Forms.ToolBarButton
  Friend WithEvents TlbrMiddleRefresh As System.Windows.Forms.ToolBarButton
  Friend WithEvents TlbrMiddleSep2 As System.Windows.Forms.ToolBarButton
  Public WithEvents pgb As System.Windows.Forms.ProgressBar
  Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
  Public WithEvents Status As System.Windows.Forms.StatusBar
  Friend WithEvents PnlDescription As System.Windows.Forms.StatusBarPanel
  Friend WithEvents pnlProgress As System.Windows.Forms.StatusBarPanel
  Friend WithEvents TlbrMiddleAdd As System.Windows.Forms.ToolBarButton
  Friend WithEvents TlbrMiddleRemove As System.Windows.Forms.ToolBarButton
  Friend WithEvents TlbrMiddleSep3 As System.Windows.Forms.ToolBarButton
  Friend WithEvents TlbrMiddleCreate As System.Windows.Forms.ToolBarButton
  Friend WithEvents TlbrMiddleManage As System.Windows.Forms.ToolBarButton
  Friend WithEvents pnlDate As System.Windows.Forms.StatusBarPanel
  Friend WithEvents txtServerName As System.Windows.Forms.TextBox
  Friend WithEvents lvwSrc As System.Windows.Forms.ListView
  Friend WithEvents lvwDest As System.Windows.Forms.ListView
  Friend WithEvents PictDesc As System.Windows.Forms.PictureBox
  Friend WithEvents TlbrMiddleSep4 As System.Windows.Forms.ToolBarButton
  Friend WithEvents PictAsc As System.Windows.Forms.PictureBox
  Friend WithEvents PanMiddleToolBar As System.Windows.Forms.Panel
  Friend WithEvents PictNone As System.Windows.Forms.PictureBox
  Friend WithEvents MnuPopupManageListPerm As System.Windows.Forms.MenuItem
  Friend WithEvents PanDestination As System.Windows.Forms.Panel
  Friend WithEvents PnlMiddleSep1 As System.Windows.Forms.Panel
  Friend WithEvents LblDestinationCaption As System.Windows.Forms.Label
  Friend WithEvents TlbrMiddleImport As System.Windows.Forms.ToolBarButton
  Friend WithEvents spDestination As System.Windows.Forms.Splitter
  Friend WithEvents tvDestination As System.Windows.Forms.TreeView
  Friend WithEvents panSource As System.Windows.Forms.Panel

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmMain))
    Me.PanDestination = New System.Windows.Forms.Panel
    Me.lvwDest = New System.Windows.Forms.ListView
    Me.spDestination = New System.Windows.Forms.Splitter
    Me.tvDestination = New System.Windows.Forms.TreeView
    Me.imgDestination = New System.Windows.Forms.ImageList(Me.components)
    Me.MnuPopupMenu = New System.Windows.Forms.ContextMenu
    Me.MnuPopupAdd = New System.Windows.Forms.MenuItem
    Me.MnuPopupCreateDocLIB = New System.Windows.Forms.MenuItem
    Me.MnuPopupCreatePicLIB = New System.Windows.Forms.MenuItem
    Me.MnuPopupManageSitePerm = New System.Windows.Forms.MenuItem
    Me.MnuPopupManageListPerm = New System.Windows.Forms.MenuItem
    Me.MnuPopupViewColumns = New System.Windows.Forms.MenuItem
    Me.PanTopToolBar = New System.Windows.Forms.Panel
    Me.TlbrTop = New System.Windows.Forms.ToolBar
    Me.TlbrTopRefresh = New System.Windows.Forms.ToolBarButton
    Me.TlbrTopSep1 = New System.Windows.Forms.ToolBarButton
    Me.TlbrTopSchedule = New System.Windows.Forms.ToolBarButton
    Me.TlbrTopSep2 = New System.Windows.Forms.ToolBarButton
    Me.TlbrTopConditionalSchedule = New System.Windows.Forms.ToolBarButton
    Me.TlbrTopSep3 = New System.Windows.Forms.ToolBarButton
    Me.TlbrTopHelp = New System.Windows.Forms.ToolBarButton
    Me.imgToolbars = New System.Windows.Forms.ImageList(Me.components)
    Me.PanMiddleToolBar = New System.Windows.Forms.Panel
    Me.txtServerName = New System.Windows.Forms.TextBox
    Me.LblDestinationCaption = New System.Windows.Forms.Label
    Me.PnlMiddleSep1 = New System.Windows.Forms.Panel
    Me.PnlMiddleToolBar = New System.Windows.Forms.Panel
    Me.TlbrMiddle = New System.Windows.Forms.ToolBar
    Me.TlbrMiddleConnect = New System.Windows.Forms.ToolBarButton
    Me.TlbrMiddleSep1 = New System.Windows.Forms.ToolBarButton
    Me.TlbrMiddleRefresh = New System.Windows.Forms.ToolBarButton
    Me.TlbrMiddleSep2 = New System.Windows.Forms.ToolBarButton
    Me.TlbrMiddleAdd = New System.Windows.Forms.ToolBarButton
    Me.TlbrMiddleRemove = New System.Windows.Forms.ToolBarButton
    Me.TlbrMiddleSep3 = New System.Windows.Forms.ToolBarButton
    Me.TlbrMiddleImport = New System.Windows.Forms.ToolBarButton
    Me.TlbrMiddleSep4 = New System.Windows.Forms.ToolBarButton
    Me.TlbrMiddleCreate = New System.Windows.Forms.ToolBarButton
    Me.MnuTlbrDropdown = New System.Windows.Forms.ContextMenu
    Me.MnuTlbrPopupCreateDocLIB = New System.Windows.Forms.MenuItem
    Me.MnuTlbrPopupCreatePicLIB = New System.Windows.Forms.MenuItem
    Me.MnuTlbrPopupManageSitePerm = New System.Windows.Forms.MenuItem
    Me.MnuTlbrPopupManageLibPerm = New System.Windows.Forms.MenuItem
    Me.MnuTlbrPopupViewColumns = New System.Windows.Forms.MenuItem
    Me.TlbrMiddleManage = New System.Windows.Forms.ToolBarButton
    Me.panSource = New System.Windows.Forms.Panel
    Me.lvwSrc = New System.Windows.Forms.ListView
    Me.Splitter1 = New System.Windows.Forms.Splitter
    Me.tvSource = New System.Windows.Forms.TreeView
    Me.imgTop = New System.Windows.Forms.ImageList(Me.components)
    Me.imgSource = New System.Windows.Forms.ImageList(Me.components)
    Me.MnuMain = New System.Windows.Forms.MainMenu
    Me.MnuFile = New System.Windows.Forms.MenuItem
    Me.MnuFileRefreshSource = New System.Windows.Forms.MenuItem
    Me.MnuFileRefreshDestination = New System.Windows.Forms.MenuItem
    Me.MnuFileSep1 = New System.Windows.Forms.MenuItem
    Me.MnuFileExit = New System.Windows.Forms.MenuItem
    Me.MnuHelp = New System.Windows.Forms.MenuItem
    Me.MnuHelpHelpTopics = New System.Windows.Forms.MenuItem
    Me.MnuHelpAbout = New System.Windows.Forms.MenuItem
    Me.Status = New System.Windows.Forms.StatusBar
    Me.PnlDescription = New System.Windows.Forms.StatusBarPanel
    Me.pnlProgress = New System.Windows.Forms.StatusBarPanel
    Me.pnlDate = New System.Windows.Forms.StatusBarPanel
    Me.pgb = New System.Windows.Forms.ProgressBar
    Me.PictNone = New System.Windows.Forms.PictureBox
    Me.PictAsc = New System.Windows.Forms.PictureBox
    Me.PictDesc = New System.Windows.Forms.PictureBox
    Me.PanDestination.SuspendLayout()
    Me.PanTopToolBar.SuspendLayout()
    Me.PanMiddleToolBar.SuspendLayout()
    Me.PnlMiddleToolBar.SuspendLayout()
    Me.panSource.SuspendLayout()
    CType(Me.PnlDescription, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.pnlProgress, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.pnlDate, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'PanDestination
    '
    Me.PanDestination.Controls.Add(Me.lvwDest)
    Me.PanDestination.Controls.Add(Me.spDestination)
    Me.PanDestination.Controls.Add(Me.tvDestination)
    Me.PanDestination.Dock = System.Windows.Forms.DockStyle.Fill
    Me.PanDestination.Location = New System.Drawing.Point(2, 204)
    Me.PanDestination.Name = "PanDestination"
    Me.PanDestination.Size = New System.Drawing.Size(652, 147)
    Me.PanDestination.TabIndex = 1
    '
    'lvwDest
    '
    Me.lvwDest.AllowColumnReorder = True
    Me.lvwDest.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lvwDest.FullRowSelect = True
    Me.lvwDest.HideSelection = False
    Me.lvwDest.Location = New System.Drawing.Point(256, 0)
    Me.lvwDest.MultiSelect = False
    Me.lvwDest.Name = "lvwDest"
    Me.lvwDest.Size = New System.Drawing.Size(396, 147)
    Me.lvwDest.TabIndex = 2
    Me.lvwDest.View = System.Windows.Forms.View.Details
    '
    'spDestination
    '
    Me.spDestination.Location = New System.Drawing.Point(254, 0)
    Me.spDestination.Name = "spDestination"
    Me.spDestination.Size = New System.Drawing.Size(2, 147)
    Me.spDestination.TabIndex = 1
    Me.spDestination.TabStop = False
    '
    'tvDestination
    '
    Me.tvDestination.Dock = System.Windows.Forms.DockStyle.Left
    Me.tvDestination.HideSelection = False
    Me.tvDestination.ImageIndex = -1
    Me.tvDestination.Location = New System.Drawing.Point(0, 0)
    Me.tvDestination.Name = "tvDestination"
    Me.tvDestination.PathSeparator = "/"
    Me.tvDestination.SelectedImageIndex = -1
    Me.tvDestination.Size = New System.Drawing.Size(254, 147)
    Me.tvDestination.TabIndex = 0
    '
    'imgDestination
    '
    Me.imgDestination.ImageSize = New System.Drawing.Size(16, 16)
    Me.imgDestination.ImageStream = CType(resources.GetObject("imgDestination.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.imgDestination.TransparentColor = System.Drawing.Color.Transparent
    '
    'MnuPopupMenu
    '
    Me.MnuPopupMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuPopupAdd, Me.MnuPopupCreateDocLIB, Me.MnuPopupCreatePicLIB, Me.MnuPopupManageSitePerm, Me.MnuPopupManageListPerm, Me.MnuPopupViewColumns})
    '
    'MnuPopupAdd
    '
    Me.MnuPopupAdd.Index = 0
    Me.MnuPopupAdd.Text = "Add"
    '
    'MnuPopupCreateDocLIB
    '
    Me.MnuPopupCreateDocLIB.Index = 1
    Me.MnuPopupCreateDocLIB.Text = "Create Document Library"
    '
    'MnuPopupCreatePicLIB
    '
    Me.MnuPopupCreatePicLIB.Index = 2
    Me.MnuPopupCreatePicLIB.Text = "Create Picture Library"
    '
    'MnuPopupManageSitePerm
    '
    Me.MnuPopupManageSitePerm.Index = 3
    Me.MnuPopupManageSitePerm.Text = "Manage Site Permissions"
    '
    'MnuPopupManageListPerm
    '
    Me.MnuPopupManageListPerm.Index = 4
    Me.MnuPopupManageListPerm.Text = "Manage List Permission"
    '
    'MnuPopupViewColumns
    '
    Me.MnuPopupViewColumns.Index = 5
    Me.MnuPopupViewColumns.Text = "View Columns"
    '
    'PanTopToolBar
    '
    Me.PanTopToolBar.Controls.Add(Me.TlbrTop)
    Me.PanTopToolBar.Dock = System.Windows.Forms.DockStyle.Top
    Me.PanTopToolBar.Location = New System.Drawing.Point(2, 2)
    Me.PanTopToolBar.Name = "PanTopToolBar"
    Me.PanTopToolBar.Size = New System.Drawing.Size(652, 26)
    Me.PanTopToolBar.TabIndex = 2
    '
    'TlbrTop
    '
    Me.TlbrTop.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
    Me.TlbrTop.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TlbrTopRefresh, Me.TlbrTopSep1, Me.TlbrTopSchedule, Me.TlbrTopSep2, Me.TlbrTopConditionalSchedule, Me.TlbrTopSep3, Me.TlbrTopHelp})
    Me.TlbrTop.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TlbrTop.DropDownArrows = True
    Me.TlbrTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.TlbrTop.ImageList = Me.imgToolbars
    Me.TlbrTop.Location = New System.Drawing.Point(0, 0)
    Me.TlbrTop.Name = "TlbrTop"
    Me.TlbrTop.ShowToolTips = True
    Me.TlbrTop.Size = New System.Drawing.Size(652, 28)
    Me.TlbrTop.TabIndex = 1
    Me.TlbrTop.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
    '
    'TlbrTopRefresh
    '
    Me.TlbrTopRefresh.ImageIndex = 2
    Me.TlbrTopRefresh.Text = "&Refresh"
    Me.TlbrTopRefresh.ToolTipText = "Refresh"
    '
    'TlbrTopSep1
    '
    Me.TlbrTopSep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
    '
    'TlbrTopSchedule
    '
    Me.TlbrTopSchedule.ImageIndex = 15
    Me.TlbrTopSchedule.Text = "&Schedule Manager"
    Me.TlbrTopSchedule.ToolTipText = "Manage scheduled task(s)"
    '
    'TlbrTopSep2
    '
    Me.TlbrTopSep2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
    '
    'TlbrTopConditionalSchedule
    '
    Me.TlbrTopConditionalSchedule.ImageIndex = 16
    Me.TlbrTopConditionalSchedule.Text = "&Conditional Import"
    Me.TlbrTopConditionalSchedule.ToolTipText = "Create rule based scheduled task"
    '
    'TlbrTopSep3
    '
    Me.TlbrTopSep3.Enabled = False
    Me.TlbrTopSep3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
    '
    'TlbrTopHelp
    '
    Me.TlbrTopHelp.ImageIndex = 9
    Me.TlbrTopHelp.Text = "Help"
    Me.TlbrTopHelp.ToolTipText = "Help"
    '
    'imgToolbars
    '
    Me.imgToolbars.ImageSize = New System.Drawing.Size(16, 16)
    Me.imgToolbars.ImageStream = CType(resources.GetObject("imgToolbars.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.imgToolbars.TransparentColor = System.Drawing.Color.Transparent
    '
    'PanMiddleToolBar
    '
    Me.PanMiddleToolBar.Controls.Add(Me.txtServerName)
    Me.PanMiddleToolBar.Controls.Add(Me.LblDestinationCaption)
    Me.PanMiddleToolBar.Controls.Add(Me.PnlMiddleSep1)
    Me.PanMiddleToolBar.Controls.Add(Me.PnlMiddleToolBar)
    Me.PanMiddleToolBar.Dock = System.Windows.Forms.DockStyle.Top
    Me.PanMiddleToolBar.DockPadding.All = 2
    Me.PanMiddleToolBar.Location = New System.Drawing.Point(2, 150)
    Me.PanMiddleToolBar.Name = "PanMiddleToolBar"
    Me.PanMiddleToolBar.Size = New System.Drawing.Size(652, 54)
    Me.PanMiddleToolBar.TabIndex = 0
    Me.PanMiddleToolBar.TabStop = True
    '
    'txtServerName
    '
    Me.txtServerName.AccessibleRole = System.Windows.Forms.AccessibleRole.StaticText
    Me.txtServerName.AutoSize = False
    Me.txtServerName.BackColor = System.Drawing.SystemColors.Window
    Me.txtServerName.Dock = System.Windows.Forms.DockStyle.Fill
    Me.txtServerName.Location = New System.Drawing.Point(96, 2)
    Me.txtServerName.Name = "txtServerName"
    Me.txtServerName.ReadOnly = True
    Me.txtServerName.Size = New System.Drawing.Size(554, 20)
    Me.txtServerName.TabIndex = 1
    Me.txtServerName.Text = ""
    '
    'LblDestinationCaption
    '
    Me.LblDestinationCaption.Dock = System.Windows.Forms.DockStyle.Left
    Me.LblDestinationCaption.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LblDestinationCaption.Location = New System.Drawing.Point(2, 2)
    Me.LblDestinationCaption.Name = "LblDestinationCaption"
    Me.LblDestinationCaption.Size = New System.Drawing.Size(94, 20)
    Me.LblDestinationCaption.TabIndex = 0
    Me.LblDestinationCaption.Text = "Destination :"
    Me.LblDestinationCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'PnlMiddleSep1
    '
    Me.PnlMiddleSep1.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.PnlMiddleSep1.Location = New System.Drawing.Point(2, 22)
    Me.PnlMiddleSep1.Name = "PnlMiddleSep1"
    Me.PnlMiddleSep1.Size = New System.Drawing.Size(648, 4)
    Me.PnlMiddleSep1.TabIndex = 2
    '
    'PnlMiddleToolBar
    '
    Me.PnlMiddleToolBar.Controls.Add(Me.TlbrMiddle)
    Me.PnlMiddleToolBar.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.PnlMiddleToolBar.Location = New System.Drawing.Point(2, 26)
    Me.PnlMiddleToolBar.Name = "PnlMiddleToolBar"
    Me.PnlMiddleToolBar.Size = New System.Drawing.Size(648, 26)
    Me.PnlMiddleToolBar.TabIndex = 3
    '
    'TlbrMiddle
    '
    Me.TlbrMiddle.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
    Me.TlbrMiddle.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TlbrMiddleConnect, Me.TlbrMiddleSep1, Me.TlbrMiddleRefresh, Me.TlbrMiddleSep2, Me.TlbrMiddleAdd, Me.TlbrMiddleRemove, Me.TlbrMiddleSep3, Me.TlbrMiddleImport, Me.TlbrMiddleSep4, Me.TlbrMiddleCreate, Me.TlbrMiddleManage})
    Me.TlbrMiddle.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TlbrMiddle.DropDownArrows = True
    Me.TlbrMiddle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.TlbrMiddle.ImageList = Me.imgToolbars
    Me.TlbrMiddle.Location = New System.Drawing.Point(0, 0)
    Me.TlbrMiddle.Name = "TlbrMiddle"
    Me.TlbrMiddle.ShowToolTips = True
    Me.TlbrMiddle.Size = New System.Drawing.Size(648, 28)
    Me.TlbrMiddle.TabIndex = 1
    Me.TlbrMiddle.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
    Me.TlbrMiddle.Wrappable = False
    '
    'TlbrMiddleConnect
    '
    Me.TlbrMiddleConnect.ImageIndex = 10
    Me.TlbrMiddleConnect.Text = "Co&nnect"
    '
    'TlbrMiddleSep1
    '
    Me.TlbrMiddleSep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
    '
    'TlbrMiddleRefresh
    '
    Me.TlbrMiddleRefresh.Enabled = False
    Me.TlbrMiddleRefresh.ImageIndex = 2
    Me.TlbrMiddleRefresh.Text = "R&efresh"
    '
    'TlbrMiddleSep2
    '
    Me.TlbrMiddleSep2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
    '
    'TlbrMiddleAdd
    '
    Me.TlbrMiddleAdd.Enabled = False
    Me.TlbrMiddleAdd.ImageIndex = 6
    Me.TlbrMiddleAdd.Text = "&Add"
    '
    'TlbrMiddleRemove
    '
    Me.TlbrMiddleRemove.Enabled = False
    Me.TlbrMiddleRemove.ImageIndex = 8
    Me.TlbrMiddleRemove.Text = "Re&move"
    '
    'TlbrMiddleSep3
    '
    Me.TlbrMiddleSep3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
    '
    'TlbrMiddleImport
    '
    Me.TlbrMiddleImport.Enabled = False
    Me.TlbrMiddleImport.ImageIndex = 5
    Me.TlbrMiddleImport.Text = "&Import"
    '
    'TlbrMiddleSep4
    '
    Me.TlbrMiddleSep4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
    '
    'TlbrMiddleCreate
    '
    Me.TlbrMiddleCreate.DropDownMenu = Me.MnuTlbrDropdown
    Me.TlbrMiddleCreate.Enabled = False
    Me.TlbrMiddleCreate.ImageIndex = 12
    Me.TlbrMiddleCreate.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
    Me.TlbrMiddleCreate.Text = "Crea&te"
    '
    'MnuTlbrDropdown
    '
    Me.MnuTlbrDropdown.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuTlbrPopupCreateDocLIB, Me.MnuTlbrPopupCreatePicLIB, Me.MnuTlbrPopupManageSitePerm, Me.MnuTlbrPopupManageLibPerm, Me.MnuTlbrPopupViewColumns})
    '
    'MnuTlbrPopupCreateDocLIB
    '
    Me.MnuTlbrPopupCreateDocLIB.Index = 0
    Me.MnuTlbrPopupCreateDocLIB.Text = "Document Library"
    '
    'MnuTlbrPopupCreatePicLIB
    '
    Me.MnuTlbrPopupCreatePicLIB.Index = 1
    Me.MnuTlbrPopupCreatePicLIB.Text = "Picture Library"
    '
    'MnuTlbrPopupManageSitePerm
    '
    Me.MnuTlbrPopupManageSitePerm.Index = 2
    Me.MnuTlbrPopupManageSitePerm.Text = "Site Permissions"
    '
    'MnuTlbrPopupManageLibPerm
    '
    Me.MnuTlbrPopupManageLibPerm.Index = 3
    Me.MnuTlbrPopupManageLibPerm.Text = "Library Permission"
    '
    'MnuTlbrPopupViewColumns
    '
    Me.MnuTlbrPopupViewColumns.Index = 4
    Me.MnuTlbrPopupViewColumns.Text = "Columns"
    '
    'TlbrMiddleManage
    '
    Me.TlbrMiddleManage.DropDownMenu = Me.MnuTlbrDropdown
    Me.TlbrMiddleManage.Enabled = False
    Me.TlbrMiddleManage.ImageIndex = 11
    Me.TlbrMiddleManage.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
    Me.TlbrMiddleManage.Text = "Mana&ge"
    '
    'panSource
    '
    Me.panSource.Controls.Add(Me.lvwSrc)
    Me.panSource.Controls.Add(Me.Splitter1)
    Me.panSource.Controls.Add(Me.tvSource)
    Me.panSource.Dock = System.Windows.Forms.DockStyle.Top
    Me.panSource.Location = New System.Drawing.Point(2, 28)
    Me.panSource.Name = "panSource"
    Me.panSource.Size = New System.Drawing.Size(652, 122)
    Me.panSource.TabIndex = 3
    '
    'lvwSrc
    '
    Me.lvwSrc.AllowColumnReorder = True
    Me.lvwSrc.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lvwSrc.HideSelection = False
    Me.lvwSrc.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.lvwSrc.Location = New System.Drawing.Point(256, 0)
    Me.lvwSrc.Name = "lvwSrc"
    Me.lvwSrc.Size = New System.Drawing.Size(396, 122)
    Me.lvwSrc.TabIndex = 2
    Me.lvwSrc.View = System.Windows.Forms.View.Details
    '
    'Splitter1
    '
    Me.Splitter1.Location = New System.Drawing.Point(254, 0)
    Me.Splitter1.Name = "Splitter1"
    Me.Splitter1.Size = New System.Drawing.Size(2, 122)
    Me.Splitter1.TabIndex = 1
    Me.Splitter1.TabStop = False
    '
    'tvSource
    '
    Me.tvSource.Dock = System.Windows.Forms.DockStyle.Left
    Me.tvSource.HideSelection = False
    Me.tvSource.ImageIndex = -1
    Me.tvSource.Location = New System.Drawing.Point(0, 0)
    Me.tvSource.Name = "tvSource"
    Me.tvSource.SelectedImageIndex = -1
    Me.tvSource.Size = New System.Drawing.Size(254, 122)
    Me.tvSource.TabIndex = 0
    '
    'imgTop
    '
    Me.imgTop.ImageSize = New System.Drawing.Size(16, 16)
    Me.imgTop.ImageStream = CType(resources.GetObject("imgTop.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.imgTop.TransparentColor = System.Drawing.Color.Transparent
    '
    'imgSource
    '
    Me.imgSource.ImageSize = New System.Drawing.Size(16, 16)
    Me.imgSource.ImageStream = CType(resources.GetObject("imgSource.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.imgSource.TransparentColor = System.Drawing.Color.Transparent
    '
    'MnuMain
    '
    Me.MnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuFile, Me.MnuHelp})
    '
    'MnuFile
    '
    Me.MnuFile.Index = 0
    Me.MnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuFileRefreshSource, Me.MnuFileRefreshDestination, Me.MnuFileSep1, Me.MnuFileExit})
    Me.MnuFile.Text = "File"
    '
    'MnuFileRefreshSource
    '
    Me.MnuFileRefreshSource.Index = 0
    Me.MnuFileRefreshSource.Text = "Re&fresh Source"
    '
    'MnuFileRefreshDestination
    '
    Me.MnuFileRefreshDestination.Enabled = False
    Me.MnuFileRefreshDestination.Index = 1
    Me.MnuFileRefreshDestination.Text = "Refresh Destination"
    '
    'MnuFileSep1
    '
    Me.MnuFileSep1.Index = 2
    Me.MnuFileSep1.Text = "-"
    '
    'MnuFileExit
    '
    Me.MnuFileExit.Index = 3
    Me.MnuFileExit.Text = "E&xit"
    '
    'MnuHelp
    '
    Me.MnuHelp.Index = 1
    Me.MnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuHelpHelpTopics, Me.MnuHelpAbout})
    Me.MnuHelp.Text = "Help"
    '
    'MnuHelpHelpTopics
    '
    Me.MnuHelpHelpTopics.Index = 0
    Me.MnuHelpHelpTopics.Shortcut = System.Windows.Forms.Shortcut.F1
    Me.MnuHelpHelpTopics.Text = "Help Topics"
    '
    'MnuHelpAbout
    '
    Me.MnuHelpAbout.Index = 1
    Me.MnuHelpAbout.Text = "About..."
    '
    'Status
    '
    Me.Status.Location = New System.Drawing.Point(2, 351)
    Me.Status.Name = "Status"
    Me.Status.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.PnlDescription, Me.pnlProgress, Me.pnlDate})
    Me.Status.ShowPanels = True
    Me.Status.Size = New System.Drawing.Size(652, 22)
    Me.Status.TabIndex = 4
    '
    'PnlDescription
    '
    Me.PnlDescription.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
    Me.PnlDescription.Width = 476
    '
    'pnlProgress
    '
    Me.pnlProgress.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.None
    Me.pnlProgress.Width = 150
    '
    'pnlDate
    '
    Me.pnlDate.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
    Me.pnlDate.Width = 10
    '
    'pgb
    '
    Me.pgb.Location = New System.Drawing.Point(484, 356)
    Me.pgb.Name = "pgb"
    Me.pgb.Size = New System.Drawing.Size(126, 16)
    Me.pgb.TabIndex = 5
    Me.pgb.Visible = False
    '
    'PictNone
    '
    Me.PictNone.Image = CType(resources.GetObject("PictNone.Image"), System.Drawing.Image)
    Me.PictNone.Location = New System.Drawing.Point(0, 0)
    Me.PictNone.Name = "PictNone"
    Me.PictNone.Size = New System.Drawing.Size(9, 14)
    Me.PictNone.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
    Me.PictNone.TabIndex = 6
    Me.PictNone.TabStop = False
    Me.PictNone.Visible = False
    '
    'PictAsc
    '
    Me.PictAsc.Image = CType(resources.GetObject("PictAsc.Image"), System.Drawing.Image)
    Me.PictAsc.Location = New System.Drawing.Point(2, 2)
    Me.PictAsc.Name = "PictAsc"
    Me.PictAsc.Size = New System.Drawing.Size(9, 14)
    Me.PictAsc.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
    Me.PictAsc.TabIndex = 7
    Me.PictAsc.TabStop = False
    Me.PictAsc.Visible = False
    '
    'PictDesc
    '
    Me.PictDesc.Image = CType(resources.GetObject("PictDesc.Image"), System.Drawing.Image)
    Me.PictDesc.Location = New System.Drawing.Point(46, 12)
    Me.PictDesc.Name = "PictDesc"
    Me.PictDesc.Size = New System.Drawing.Size(9, 14)
    Me.PictDesc.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
    Me.PictDesc.TabIndex = 8
    Me.PictDesc.TabStop = False
    Me.PictDesc.Visible = False
    '
    'FrmMain
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(656, 375)
    Me.Controls.Add(Me.pgb)
    Me.Controls.Add(Me.PictDesc)
    Me.Controls.Add(Me.PictAsc)
    Me.Controls.Add(Me.PictNone)
    Me.Controls.Add(Me.PanDestination)
    Me.Controls.Add(Me.PanMiddleToolBar)
    Me.Controls.Add(Me.Status)
    Me.Controls.Add(Me.panSource)
    Me.Controls.Add(Me.PanTopToolBar)
    Me.DockPadding.All = 2
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.KeyPreview = True
    Me.Menu = Me.MnuMain
    Me.MinimumSize = New System.Drawing.Size(664, 402)
    Me.Name = "FrmMain"
    Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
    Me.Text = "DocKIT"
    Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
    Me.PanDestination.ResumeLayout(False)
    Me.PanTopToolBar.ResumeLayout(False)
    Me.PanMiddleToolBar.ResumeLayout(False)
    Me.PnlMiddleToolBar.ResumeLayout(False)
    Me.panSource.ResumeLayout(False)
    CType(Me.PnlDescription, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.pnlProgress, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.pnlDate, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub

End Class
