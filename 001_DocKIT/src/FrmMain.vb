' Main window of a tool that copies local and network files and folders into SharePoint document
' and picture libraries. The left side (tvSource, lvwSrc) browses the machine and network. The
' right side (tvDestination, lvwDest) shows the connected site. Both trees load lazily: each
' unloaded node holds a single "Loading..." child with image 12, and that child is replaced when
' the node expands. Most toolbar buttons, menu items and Alt-key shortcuts go through DoTask,
' which records the destination node and disables the toolbars while the task runs. Adding items
' creates tree and list entries and records them in the shared collections GobjItems and
' GobjNewLibraries. Import later resolves library names, collects options and passes everything to
' usrImportLib.
Imports DocKIT.ModEnumerate
Imports DocKIT.Functions
Imports System.ComponentModel
Imports Microsoft.SharePoint
Imports Microsoft.SharePoint.Portal
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports System.Security.Principal
Imports System.Security
Imports DocKITImportLib
Imports System.Reflection
Imports DataDefinitions
Public Class FrmMain

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

  End Sub

  ''' <summary>
  ''' Destination node that Add, Remove, column and permission actions work on. DoTask copies the
  ''' current selection into it, and a right click on tvDestination sets it to the clicked node, so
  ''' it can differ from SelectedNode until DoAddSelectedItems realigns them.
  ''' </summary>
  Public DestNode As TreeNode
  Private blnTreeCnt As Boolean
  ''' <summary>
  ''' Records whether the last mouse press on lvwSrc used the right button, so lvwSrc_DoubleClick
  ''' ignores a right-button double click.
  ''' </summary>
  Private SrcRightClick As Boolean
  ''' <summary>
  ''' Set on every mouse release over lvwDest, and read by lvwDest_DoubleClick to ignore
  ''' right-button double clicks.
  ''' </summary>
  Private DestRightClick As Boolean

  ''' <summary>
  ''' Guards the Activated handler so its status-bar setup runs on the first activation only.
  ''' </summary>
  Private blnIsActivated As Boolean = False
  ''' <summary>
  ''' Raised while code changes lvwSrc or its selection in bulk, so lvwSrc_SelectedIndexChanged
  ''' skips CheckAddable once per item and the check runs once at the end instead.
  ''' </summary>
  Private blnSuppressSelectionChange As Boolean = False

  ''' <summary>
  ''' Runs the evaluation check before anything else, so an expired copy can end the application
  ''' before the trees are built. It then fills the source tree and leaves the destination controls
  ''' disabled until Connect enables them.
  ''' </summary>
  Private Sub FrmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    On Error GoTo PROC_ERR

    ' With double buffering and all painting done in WM_PAINT, the form is drawn off-screen first,
    ' which reduces flicker while it resizes and repaints.
    SetStyle(ControlStyles.DoubleBuffer Or _
             ControlStyles.UserPaint Or _
             ControlStyles.AllPaintingInWmPaint, True)

    ShowAboutDialog()
    RefreshTV()

    colIconInfo.Add(1, ".exe")
    colIconInfo.Add(2, ".ico")

    tvDestination.Enabled = False
    lvwDest.Enabled = False

PROC_EXIT:
    Cursor.Current = Cursors.Default
    Exit Sub

PROC_ERR:
    Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
    GoTo PROC_EXIT
  End Sub

  ''' <summary>
  ''' Shows the about box in evaluation mode for expired, evaluation and full-feature types, and
  ''' ends the application when the evaluation has expired, so the user sees the details before the
  ''' program closes.
  ''' </summary>
  Private Sub ShowAboutDialog()
    Try
      Refresh()
      If ThisApp.IsEvalPeriodExpired Or ThisApp.EvalType = FENNODEXEvalType.FENNODEXEvalExpired Or ThisApp.EvalType = FENNODEXEvalType.FENNODEXEvalTypeEval Or ThisApp.EvalType = FENNODEXEvalType.FENNODEXEvalTypeFullFeature Then
        With New frmAbout(True)
          .LoadEvalDetails()
          .ShowDialog()
          .Dispose()
        End With
        Refresh()
      End If
      ' Checked again after the dialog closes, so the application ends even if the user simply
      ' dismissed the about box.
      If ThisApp.IsEvalPeriodExpired Or ThisApp.EvalType = FENNODEXEvalType.FENNODEXEvalExpired Then
        Application.Exit()
      End If
    Catch ex As Exception
      Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
    End Try
  End Sub

  ''' <summary>
  ''' The progress bar is moved onto the status bar and positioned on the first activation only,
  ''' after the form is on screen; later activations exit at once.
  ''' </summary>
  Private Sub FrmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
    On Error GoTo PROC_ERR
    If blnIsActivated Then Exit Sub

    blnIsActivated = True
    pgb.Parent = Me.Status
    SetProgressBar()
    Refresh()
PROC_EXIT:
    Exit Sub

PROC_ERR:
    Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
    GoTo PROC_EXIT
  End Sub


  Private Sub FrmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    On Error GoTo PROC_ERR
    ' Layout is skipped while minimized; it is recalculated when the window is restored.
    If WindowState = (FormWindowState.Minimized) Then Exit Sub

    pnlDate.Text = " " & Format(Date.Today, "dd-MM-yyyy").ToString() & " "
    ' The source pane takes half of the height left after both toolbars, the status bar and a
    ' 60-pixel margin. For example, a height of 800 with toolbars of 40 and 30 and a status bar of
    ' 22 gives (800-40-30-22-60)/2 = 324.
    panSource.Height = CInt((Me.Height - Me.PanTopToolBar.Height - Me.PanMiddleToolBar.Height - Me.Status.Height - 60) / 2)
    SetProgressBar()
PROC_EXIT:
    Exit Sub

PROC_ERR:
    Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
    GoTo PROC_EXIT
  End Sub


  Private Sub FrmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
    ' Only Alt combinations are handled; every shortcut maps to the same task name that the
    ' toolbars pass to DoTask.
    If Not e.Alt Then Exit Sub
    ' Check if alt is also pressed and if
    ' help is requested
    Select Case e.KeyValue
      ' Alt with key value 115 is caught here and does nothing, so it never reaches the cases
      ' below.
      Case 115
      Case Keys.R
        DoTask("TRefresh")
      Case Keys.S
        DoTask("Schedule Manager")
      Case Keys.C
        DoTask("Conditional Import")
      Case Keys.N
        DoTask("Connect")
      Case Keys.E
        ' Destination-side shortcuts act only while the matching middle-toolbar button is enabled,
        ' so the keys follow the same state rules as the buttons.
        If Me.TlbrMiddleRefresh.Enabled Then DoTask("MRefresh")
      Case Keys.A
        If Me.TlbrMiddleAdd.Enabled Then DoTask("Add")
      Case Keys.M
        If Me.TlbrMiddleRemove.Enabled Then DoTask("Remove")
      Case Keys.T
        If Me.TlbrMiddleCreate.Enabled Then
          DoTask("Create")
          ' DoCreate only sets which drop-down items are visible; the toolbar is then focused and
          ' the same letter is sent as a keystroke so the toolbar handles it.
          Me.TlbrMiddle.Focus()
          SendKeys.Send("T")
        End If
      Case Keys.G
        If Me.TlbrMiddleManage.Enabled Then
          DoTask("Manage")
          Me.TlbrMiddle.Focus()
          SendKeys.Send("G")
        End If
      Case Keys.I
        If Me.TlbrMiddleImport.Enabled Then DoTask("Import")
    End Select
  End Sub

  ''' <summary>
  ''' Asks for confirmation only when files, folders or new libraries are still queued for import;
  ''' answering No cancels the close. The progress bar is then moved back onto the form, reversing
  ''' the move made on activation.
  ''' </summary>
  Private Sub FrmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
    On Error GoTo PROC_ERR
    If GobjItems.Count > 0 Or GobjNewLibraries.Count > 0 Then
      If Ask("Do you want to close the application?") = DialogResult.No Then
        e.Cancel = True
        Exit Sub
      End If
    End If
    pgb.Parent = Me

PROC_EXIT:
    Exit Sub

PROC_ERR:
    GoTo PROC_EXIT
  End Sub


  Private Sub MnuFileRefreshSource_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuFileRefreshSource.Click
    DoTask("TRefresh")
  End Sub

  Private Sub MnuFileRefreshDestination_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuFileRefreshDestination.Click
    DoTask("MRefresh")
  End Sub

  Private Sub MnuFileExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuFileExit.Click
    Me.Close()
  End Sub


  Private Sub MnuHelpHelpTopics_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuHelpHelpTopics.Click
    DoTask("Help")
  End Sub

  Private Sub MnuHelpAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuHelpAbout.Click
    ' The about box opened from the Help menu is created without the evaluation flag that
    ' ShowAboutDialog passes.
    With New frmAbout()
      .LoadEvalDetails()
      .ShowDialog()
      .Dispose()
    End With
    System.GC.Collect()
  End Sub


  ''' <summary>
  ''' The tree context menu and the toolbar drop-down share these handlers. The argument is the tag
  ''' text that marks the destination category node to reload afterwards.
  ''' </summary>
  Private Sub MnuPopupCreateDoclibOnClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPopupCreateDocLIB.Click, MnuTlbrPopupCreateDocLIB.Click
    DoCreateLib("DocLib")
  End Sub

  Private Sub MnuPopupCreatePiclibOnClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPopupCreatePicLIB.Click, MnuTlbrPopupCreatePicLIB.Click
    DoCreateLib("PicLib")
  End Sub

  Private Sub MnuPopupMnuPopupManageListPermOnClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPopupManageListPerm.Click, MnuTlbrPopupManageLibPerm.Click
    DoListPerm("DocLib")
  End Sub

  Private Sub MnuPopupMngSitePermisionsOnClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPopupManageSitePerm.Click, MnuTlbrPopupManageSitePerm.Click
    ' In area mode the permission dialog is prepared for an area, otherwise for a site. DoListPerm
    ' checks rights only for the "Site" and "DocLib" types.
    DoListPerm(IIf(GBln_IsArea, "Area", "Site"))
  End Sub

  Private Sub MnuPopupColdetailsOnClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPopupViewColumns.Click, MnuTlbrPopupViewColumns.Click
    DoShowColumns()
  End Sub

  Private Sub MnuPopupAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPopupAdd.Click
    DoAddSelectedItems()
  End Sub

  '  ####################################################################################
  '                                      SOURCE
  '  ####################################################################################

  Private Sub tvSource_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tvSource.Enter
    ' Clearing the list selection makes a later Add take the selected tree node
    ' (DoAddSelectedItemsFromTV) rather than list items. Remove is disabled because it applies
    ' only to queued destination items.
    Me.lvwSrc.SelectedItems.Clear()
    Me.TlbrMiddleRemove.Enabled = False
  End Sub


  Private Sub tvSource_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvSource.AfterSelect

    ' While My Computer's only child is still the image-12 "Loading..." placeholder, selecting it
    ' does nothing here; the expand handler loads it.
    If e.Node Is tvSource.Nodes(0) Then
      If e.Node.GetNodeCount(False) = 1 Then
        If e.Node.Nodes(0).ImageIndex = 12 Then Exit Sub
      End If
    End If

    Cursor.Current = Cursors.WaitCursor
    ' AssignTree refills lvwSrc. Suppressing selection events avoids running CheckAddable for
    ' every item it touches, so it runs once below.
    Me.blnSuppressSelectionChange = True
    AssignTree(e.Node, Me.lvwSrc)
    Me.blnSuppressSelectionChange = False
    Cursor.Current = Cursors.Default

    CheckAddable()

  End Sub


  Private Sub tvSource_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvSource.AfterExpand
    ' DoEvents lets the expanded node repaint before the possibly slow AssignTree call.
    System.Windows.Forms.Application.DoEvents()
    Cursor.Current = Cursors.WaitCursor
    AssignTree(e.Node, Me.lvwSrc)
    Cursor.Current = Cursors.Default
  End Sub

  Private Sub tvSource_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvSource.MouseDown
    ' The context menu is cleared on every press, so it appears only when the checks below
    ' succeed.
    Me.tvSource.ContextMenu = Nothing

    If e.Button = Windows.Forms.MouseButtons.Right Then
      Dim CurNode As TreeNode = tvSource.GetNodeAt(e.X, e.Y)
      If IsNothing(CurNode) Then Exit Sub
      If Not CurNode.Bounds.Contains(e.X, e.Y) Then Exit Sub
      ' Add works on the selected source node, so right-clicking any other node shows no menu.
      If Not CurNode.IsSelected Then Exit Sub

      Me.CheckRightClickPaste()
      'SETS THE MENU TO BE VIEWED
      Me.MnuPopupCreateDocLIB.Visible = False
      Me.MnuPopupCreatePicLIB.Visible = False
      Me.MnuPopupManageSitePerm.Visible = False
      Me.MnuPopupManageListPerm.Visible = False
      Me.MnuPopupViewColumns.Visible = False

      ' CheckRightClickPaste shows the Add item only when the current source and destination allow
      ' adding, so without it no menu is attached.
      If MnuPopupAdd.Visible Then Me.tvSource.ContextMenu = Me.MnuPopupMenu
    End If
  End Sub

  Private Sub lvwSrc_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwSrc.Enter
    Me.TlbrMiddleRemove.Enabled = False
  End Sub

  Private Sub lvwSrc_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwSrc.ColumnClick
    SortList(lvwSrc, e.Column)
  End Sub

  Private Sub lvwSrc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwSrc.SelectedIndexChanged
    If Me.blnSuppressSelectionChange Then Exit Sub
    CheckAddable()
  End Sub


  Private Sub lvwSrc_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwSrc.MouseDown
    ' Recorded on every press, not only on right clicks, so a later left double click clears the
    ' flag.
    SrcRightClick = (e.Button = Windows.Forms.MouseButtons.Right)

    Me.MnuPopupCreateDocLIB.Visible = False
    Me.MnuPopupCreatePicLIB.Visible = False
    Me.MnuPopupManageSitePerm.Visible = False
    Me.MnuPopupManageListPerm.Visible = False
    Me.MnuPopupViewColumns.Visible = False

    ' When lvwSrc already carries the popup, it is kept and the handler exits before clearing it.
    If Me.lvwSrc.ContextMenu Is MnuPopupMenu Then Exit Sub
    lvwSrc.ContextMenu = Nothing

    ' A right click with no selected item shows no menu.
    If lvwSrc.SelectedItems.Count <= 0 Then Exit Sub
    If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub

    CheckRightClickPaste()
    If MnuPopupAdd.Visible Then Me.lvwSrc.ContextMenu = MnuPopupMenu
  End Sub

  ''' <summary>
  ''' A double click on a folder finds the child of the selected source node with the same text and
  ''' selects it. AfterSelect then reloads lvwSrc with that folder's contents. Items with no
  ''' matching child, such as files, do nothing.
  ''' </summary>
  Private Sub lvwSrc_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwSrc.DoubleClick
    Dim AStrFocusedItemText As String
    If SrcRightClick Then Exit Sub
    If IsNothing(lvwSrc.FocusedItem) Then Exit Sub

    Dim CurNode As TreeNode
    AStrFocusedItemText = lvwSrc.FocusedItem.Text

    For Each CurNode In tvSource.SelectedNode.Nodes
      If CurNode.Text = AStrFocusedItemText Then
        tvSource.Focus()
        tvSource.SelectedNode = CurNode
        lvwSrc.Focus()
        Exit Sub
      End If
    Next
  End Sub

  Private Sub lvwSrc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvwSrc.KeyDown
    ' Ctrl+A selects every item with change events suppressed, then runs the selection handler
    ' once so CheckAddable sees the final selection.
    If e.Control And e.KeyCode = Keys.A Then
      Me.blnSuppressSelectionChange = True
      Cursor.Current = Cursors.WaitCursor

      Dim curLi As ListViewItem
      For Each curLi In Me.lvwSrc.Items
        curLi.Selected = True
      Next

      Cursor.Current = Cursors.Default
      Me.blnSuppressSelectionChange = False
      ' The handler ignores its event argument, so Nothing is passed.
      lvwSrc_SelectedIndexChanged(sender, Nothing)
      Exit Sub
    End If

    ' Enter opens a folder only when a single item is selected.
    If Me.lvwSrc.SelectedItems.Count > 1 Then Exit Sub

    If e.KeyCode <> Keys.Enter Then Exit Sub
    If IsNothing(lvwSrc.FocusedItem) Then Exit Sub

    Dim CurNode As TreeNode
    Dim AStrFocusedItemText As String
    AStrFocusedItemText = lvwSrc.FocusedItem.Text
    For Each CurNode In tvSource.SelectedNode.Nodes
      If CurNode.Text = AStrFocusedItemText Then
        tvSource.Focus()
        tvSource.SelectedNode = CurNode
        lvwSrc.Focus()
        Exit Sub
      End If
    Next
  End Sub


  '  ####################################################################################
  '                                      DESTINATION
  '  ####################################################################################

  Private Sub tvDestination_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tvDestination.GotFocus
    ' Remove applies only to items chosen in lvwDest, so it is disabled when the destination tree
    ' gets focus.
    Me.TlbrMiddleRemove.Enabled = False
  End Sub

  Private Sub tvDestination_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvDestination.AfterExpand
    ' Lets the expanded node repaint before PopulateTree replaces its placeholder with the site's
    ' libraries or folders.
    System.Windows.Forms.Application.DoEvents()
    Cursor.Current = Cursors.WaitCursor
    PopulateTree(e.Node, Me.lvwDest)
    Cursor.Current = Cursors.Default
  End Sub


  Private Sub tvDestination_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvDestination.AfterSelect
    If e.Node Is tvSource.Nodes(0) Then
      If e.Node.GetNodeCount(False) = 1 Then
        If e.Node.Nodes(0).ImageIndex = 12 Then Exit Sub
      End If
    End If

    Cursor.Current = Cursors.WaitCursor
    ' The destination list is refilled for the new node, and DestNode follows the selection so
    ' that Add and Remove target it.
    PopulateTree(e.Node, Me.lvwDest)
    Cursor.Current = Cursors.Default

    DestNode = e.Node
    CheckAddable()
  End Sub

  ''' <summary>
  ''' A right click moves DestNode to the clicked node and builds the menu from its tag. "Top" is
  ''' the site root and "DocLib"/"PicLib" are category nodes; these offer library creation and site
  ''' permissions. "DoLib"/"PiLib" are existing library nodes, which offer column details and,
  ''' outside area mode, list permissions.
  ''' </summary>
  Private Sub tvDestination_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvDestination.MouseDown
    Me.tvDestination.ContextMenu = Nothing
    ' An empty tree, before any connection, gets no menu.
    If tvDestination.GetNodeCount(True) = 0 Then Exit Sub
    If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub

    DestNode = tvDestination.GetNodeAt(e.X, e.Y)
    If DestNode Is Nothing Then Exit Sub
    ' Clicks beside a node's text area are ignored, as in the source tree.
    If Not DestNode.Bounds.Contains(e.X, e.Y) Then Exit Sub

    Dim CurNode As TreeNode = DestNode
    Me.MnuPopupCreateDocLIB.Visible = (CurNode.Tag = "Top") Or (CurNode.Tag = "DocLib") Or (CurNode.Tag = "PicLib")
    Me.MnuPopupCreatePicLIB.Visible = (CurNode.Tag = "Top") Or (CurNode.Tag = "DocLib") Or (CurNode.Tag = "PicLib")
    Me.MnuPopupManageSitePerm.Visible = (CurNode.Tag = "Top") Or (CurNode.Tag = "DocLib") Or (CurNode.Tag = "PicLib")
    Me.MnuPopupManageListPerm.Visible = ((CurNode.Tag = "DoLib") Or (CurNode.Tag = "PiLib")) And Not GBln_IsArea
    Me.MnuPopupViewColumns.Visible = (CurNode.Tag = "DoLib") Or (CurNode.Tag = "PiLib")


    ' Decides whether Add is visible, using the DestNode just set.
    CheckRightClickPaste()
    CurNode = Nothing

    Me.tvDestination.ContextMenu = Me.MnuPopupMenu
  End Sub


  ''' <summary>
  ''' Collapsing throws away a node's loaded children and puts back a single placeholder, so the
  ''' next expand reloads fresh data from the site through PopulateTree. The root is left intact.
  ''' </summary>
  Private Sub tvDestination_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvDestination.BeforeCollapse
    Dim LoadText As String
    If IsNothing(e.Node.Parent) Then Exit Sub
    e.Node.Nodes.Clear()
    Select Case e.Node.Tag
      ' The placeholder text follows the node type: the root lists libraries, category nodes list
      ' document or picture libraries, and anything else lists folders and files.
      Case "Top" : LoadText = "libraries "
      Case "DocLib" : LoadText = "document libraries"
      Case "PicLib" : LoadText = "picture libraries"
      Case Else : LoadText = "folders and files"
    End Select
    e.Node.Nodes.Add(New TreeNode("Loading " & LoadText & "...", 12, 12))
  End Sub

  Private Sub lvwDest_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwDest.ColumnClick
    SortList(lvwDest, e.Column)
  End Sub

  Private Sub lvwDest_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwDest.MouseUp

    ' Remove is enabled only when the focused item's tag starts with "Dir" or "Files". Those are
    ' the prefixes AddFolder and AddFile give to queued items, so items already on the site cannot
    ' be removed. The numeric line labels in this method are what Err.Erl reports to Log_Error.
    On Error GoTo PROC_ERR
1:  Me.DestRightClick = (e.Button = Windows.Forms.MouseButtons.Right)

2:  Me.lvwDest.ContextMenu = Nothing
3:  Me.TlbrMiddleRemove.Enabled = False

4:  If IsNothing(Me.lvwDest.SelectedItems) Then
5:    Me.TlbrMiddleRemove.Enabled = False
6:    Exit Sub

    ElseIf Me.lvwDest.SelectedItems.Count = 0 Then
9:    Me.TlbrMiddleRemove.Enabled = False
10:   Exit Sub

    ElseIf IsNothing(lvwDest.FocusedItem) Then
13:   Me.TlbrMiddleRemove.Enabled = False
14:   Exit Sub

    End If

16: Me.TlbrMiddleRemove.Enabled = lvwDest.FocusedItem.Tag.startswith("Dir") _
                                  Or lvwDest.FocusedItem.Tag.startswith("Files")
    Exit Sub

PROC_ERR:
    Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
  End Sub

  ''' <summary>
  ''' Mirrors source-side navigation: a double click selects the child of the current destination
  ''' node whose text matches the focused item.
  ''' </summary>
  Private Sub lvwDest_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwDest.DoubleClick
    Dim AStrFocusedItem As String
    Dim ACurNode As TreeNode

    If DestRightClick Then Exit Sub
    If IsNothing(lvwDest.FocusedItem) Then Exit Sub

    AStrFocusedItem = lvwDest.FocusedItem.Text

    For Each ACurNode In tvDestination.SelectedNode.Nodes
      If ACurNode.Text = AStrFocusedItem Then
        tvDestination.Focus()
        tvDestination.SelectedNode = ACurNode
        lvwDest.Focus()
        Exit Sub
      End If
    Next
  End Sub

  ''' <summary>
  ''' Enter opens the focused item the same way as a double click on it.
  ''' </summary>
  Private Sub lvwDest_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvwDest.KeyDown
    Dim AStrFocusedItem As String
    Dim ACurNode As TreeNode

    If e.KeyCode <> Keys.Enter Then Exit Sub
    If IsNothing(lvwDest.FocusedItem) Then Exit Sub

    AStrFocusedItem = lvwDest.FocusedItem.Text

    For Each ACurNode In tvDestination.SelectedNode.Nodes
      If ACurNode.Text = AStrFocusedItem Then
        tvDestination.Focus()
        tvDestination.SelectedNode = ACurNode
        lvwDest.Focus()
        Exit Sub
      End If
    Next
  End Sub

  '  ####################################################################################
  '                               TOP MENU COMMANDS
  '  ####################################################################################
  Private Sub TlbrTop_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles TlbrTop.ButtonClick
    ' The top and middle toolbars both have a Refresh button, so their captions are mapped to
    ' "TRefresh" and "MRefresh". Other captions are passed with "&" removed; for example, a
    ' caption "Imp&ort" becomes "Import".
    DoTask(IIf(e.Button.Text = "&Refresh", "TRefresh", Replace(e.Button.Text, "&", "")))
  End Sub


  '  ####################################################################################
  '                              MIDDLE MENU COMMANDS
  '  ####################################################################################
  Private Sub TlbrMiddle_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles TlbrMiddle.ButtonClick
    Cursor.Current = Cursors.WaitCursor
    ' The wait cursor covers the whole task because most middle-toolbar tasks contact the site.
    DoTask(IIf(e.Button.Text = "R&efresh", "MRefresh", Replace(e.Button.Text, "&", "")))
    Cursor.Current = Cursors.Default
  End Sub

  Private Sub TlbrMiddle_ButtonDropDown(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles TlbrMiddle.ButtonDropDown
    ' Opening a drop-down runs Create or Manage, which only set which items that drop-down shows.
    DoTask(Replace(e.Button.Text, "&", ""))
  End Sub


  '  ####################################################################################
  '                               TOP MENU COMMANDS
  '  ####################################################################################

  Private Sub TopMenuRefresh()
    ' Rebuilds the source tree from its two roots and clears the status text and progress bar.
    RefreshTV()
    ResetStatusBar()
  End Sub

  ''' <summary>
  ''' Opens the schedule manager with its edit and status buttons shown; the conditional-import path
  ''' opens the same form without setting them.
  ''' </summary>
  Private Sub ScheduleManager()

    On Error GoTo PROC_ERR
    Dim ASchedule As New frmScheduleMain
    With ASchedule
      .cmdEditTask.Visible = True
      .cmdStatus.Visible = True
      .ShowDialog()
    End With

PROC_EXIT:
    Exit Sub

PROC_ERR:
    Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
    GoTo PROC_EXIT
  End Sub

  ''' <summary>
  ''' Clears the connection and every import setting, lets the user define a conditional import
  ''' task, and opens the schedule manager only when that dialog returns OK.
  ''' </summary>
  Private Sub ConditionalSchedule()
    Dim BlnCondScheduled As Boolean

    On Error GoTo PROC_ERR
    ' Confirmation is asked only when connected (the server box is non-empty), because only then
    ' is there state to lose.
    If Not txtServerName.Text = "" Then
      If Functions.Ask("This action will clear all the current settings details. Do you wish to continue?", "Conditional Schedule") = DialogResult.No Then Exit Sub
    End If

    ' Returns the destination side to its disconnected state, so a later Add or Import needs a new
    ' Connect.
    Me.MnuFileRefreshDestination.Enabled = False
    Me.txtServerName.Text = ""
    Me.tvDestination.Nodes.Clear()
    Me.lvwDest.Clear()
    Me.TlbrMiddleCreate.Enabled = False
    Me.TlbrMiddleManage.Enabled = False
    Me.TlbrMiddleAdd.Enabled = False
    Me.TlbrMiddleRefresh.Enabled = False
    Me.TlbrMiddleRemove.Enabled = False
    Me.TlbrMiddleImport.Enabled = False
    Me.tvDestination.Enabled = False
    Me.lvwDest.Enabled = False

    ' Globals are cleared before the dialog so it starts empty, and cleared again afterwards so
    ' the task's settings do not carry over into the interactive session.
    ReInitializeVariables()
    ClearMetaData()
    clrVariables()
    Functions.GStr_CreatedDate = ""
    Functions.GStr_ModifiedDate = ""
    Functions.Bln_ListPermSaved = False
    Functions.Bln_SitePermSaved = False
    Functions.GStrMetaDataFileName = ""
    Functions.GStrDateFormat = ""

    With frmCondImportSet.DefInstance
      .Init("")
      .txtTaskName.ReadOnly = False
      BlnCondScheduled = (.ShowDialog = DialogResult.OK)
      .Dispose()
    End With
    ' Clearing the default instance makes the next call build a fresh form instead of reusing the
    ' disposed one.
    frmCondImportSet.DefInstance = Nothing
    ReInitializeVariables()
    clrVariables()
    ClearMetaData()

    If BlnCondScheduled Then
      With New frmScheduleMain
        .ShowDialog()
      End With
    End If


PROC_EXIT:
    Exit Sub

PROC_ERR:
    Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
    GoTo PROC_EXIT
  End Sub

  ''' <summary>
  ''' Opens the help file from the application folder, or shows a message when the file is missing
  ''' or opening it fails.
  ''' </summary>
  Private Sub ShowHelp()
    On Error GoTo PROC_ERR
    If File.Exists(ThisApp.Path & "dockitv7.chm") Then
      OpenDocument(ThisApp.Path & "dockitv7.chm")
    Else
      ShowMsg("Unable to load help file.", ThisApp.ShortName, MessageBoxIcon.Information)
    End If

PROC_EXIT:
    Exit Sub

PROC_ERR:
    Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
    ShowMsg("Unable to load help file.", ThisApp.ShortName, MessageBoxIcon.Information)
    GoTo PROC_EXIT
  End Sub

  '  ####################################################################################
  '                               BOTTOM MENU COMMANDS
  '  ####################################################################################

  Private Sub BottomMenuRefresh()
    ' Reconnects to the same URL, after asking when files or libraries are already queued, because
    ' Connect empties those queues. With no server name nothing happens.
    On Error GoTo PROC_ERR

    If Not txtServerName.Text.Trim = "" Then
      If GobjItems.Count > 0 Or GobjNewLibraries.Count > 0 Then
        If Functions.Ask("This operation will clear all copied items. Do you wish to continue?", "Refresh") = DialogResult.No Then Exit Sub
      End If
      Functions.SetStatus("Refreshing the connection...")
      Me.tvDestination.Nodes.Clear()
      Connect(True)
      ResetStatusBar()
    End If

PROC_EXIT:
    Exit Sub

PROC_ERR:
    Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
    GoTo PROC_EXIT
  End Sub

  ''' <summary>
  ''' Builds the destination tree for the site in txtServerName. With BlnRefresh False it first
  ''' shows the connect dialog and an animation; with True it reuses the current URL. Either way it
  ''' resets every import queue, metadata and permission setting, so anything queued earlier is
  ''' lost.
  ''' </summary>
  Public Sub Connect(ByVal BlnRefresh As Boolean)
    Dim AFrmAnimation As frmAnimation
    On Error GoTo PROC_ERR


    If Not BlnRefresh Then
      Functions.SetStatus("Loading...")
      With New frmConnect
        .Text = "Connect to SharePoint Site" & IIf(blnIsSPS, "/Area", "")
        ' Cancelling the connect dialog leaves the current tree and queues untouched, because all
        ' resets come after this point.
        If .ShowDialog = DialogResult.Cancel Then
          .Dispose()
          System.GC.Collect()
          Exit Sub
        End If
      End With
      System.GC.Collect()
      AFrmAnimation = New frmAnimation
      With AFrmAnimation
        .aniProgress.Open(ThisApp.Path & "FindingSp.avi")
        .Show()
        Application.DoEvents()
        ' Menu captions and the list-permission item follow area mode, which the connect dialog
        ' has just established.
        Me.MnuPopupManageSitePerm.Text = "Manage " & IIf(GBln_IsArea, "Area", "Site") & " Permissions"
        Me.MnuTlbrPopupManageSitePerm.Text = "Manage " & IIf(GBln_IsArea, "Area", "Site") & " Permissions"
        Me.MnuTlbrPopupManageLibPerm.Enabled = Not GBln_IsArea
      End With
    End If

    Cursor.Current = Cursors.WaitCursor
    ' The URL is stored in both globals that later site calls and the import library read.
    GStrUrl = txtServerName.Text
    GlobalUrl = GStrUrl
    blnTreeCnt = True
    Me.tvDestination.BeginUpdate()
    Me.lvwDest.BeginUpdate()
    Me.tvDestination.Nodes.Clear()
    Me.lvwDest.Clear()
    ' Permission flags, security data, metadata settings and the three import queues are all
    ' reset, so a new connection starts with nothing queued.
    Gbln_AddPer = False
    Gbln_AddSitePer = False
    If GBln_IsArea Then
      InitializeAreaPer()
    Else
      InitializeSiteRole()
    End If
    SetColHead(2, lvwDest, False, False)
    CreateDatabaseForSecurityInfo()
    Reset_CollectionValues()
    ReIntializeMetaType()
    Bln_ListPermSaved = False
    Bln_SitePermSaved = False
    GStrMetaDataFileName = ""
    GStrWorkSheetName = ""
    GobjItems.Clear()
    GobjNewLibraries.Clear()
    GobjDistinctLibraries.Clear()
    ' The site is opened here only to read its 24-hour time setting, and it is closed again before
    ' the tree is filled.
    Dim objSite As SPSite = New SPSite(GStrUrl)
    Dim objWeb As SPWeb = objSite.OpenWeb()
    GBlnIsTimein24Hrs = objWeb.RegionalSettings.Time24
    ' The root node is tagged "Top", which the menus, CheckAddable and BeforeCollapse use to
    ' recognise the site root.
    Dim Root As TreeNode = Me.tvDestination.Nodes.Add(Me.txtServerName.Tag)
    Root.ImageIndex = IIf(ImageIndex = 9, 5, ImageIndex)
    Root.SelectedImageIndex = Root.ImageIndex
    Root.Tag = "Top"
    objWeb.Close()
    objWeb = Nothing
    objSite.Dispose()
    Me.tvDestination.SelectedNode = Root
    ' Fills the root's library categories, then expands the root so the first level is visible.
    AddDocAndPictLib(Root, Me.lvwDest, True)
    Root.Expand()
    Root = Nothing
    Me.TlbrTop.Enabled = True
    Me.TlbrMiddle.Enabled = True
    Me.MnuFileRefreshDestination.Enabled = True
    Me.TlbrMiddleRefresh.Enabled = True
    ' Add stays disabled until CheckAddable finds a valid source and destination pair.
    Me.TlbrMiddleAdd.Enabled = False
    Me.TlbrMiddleCreate.Enabled = True
    Me.TlbrMiddleManage.Enabled = True
    Me.TlbrMiddleRemove.Enabled = False
    Me.TlbrMiddleAdd.Enabled = False
    Me.TlbrMiddleImport.Enabled = False
    Me.tvDestination.Enabled = True
    Me.lvwDest.Enabled = True
    Me.tvDestination.EndUpdate()
    Me.lvwDest.EndUpdate()


    ' The animation exists only for a fresh connection, so only that path closes it.
    If Not BlnRefresh Then
      With AFrmAnimation
        .Close()
        .Dispose()
      End With
      AFrmAnimation = Nothing
    End If

    System.GC.Collect()

PROC_EXIT:
    Cursor.Current = Cursors.Default
    Exit Sub

PROC_ERR:
    ' Resume Next logs the error and continues with the next statement, so the controls are still
    ' enabled, EndUpdate is still called and the animation is still closed after a failure.
    Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, BlnRefresh.ToString)
    Resume Next
  End Sub

  ''' <summary>
  ''' Sets the Create drop-down to show only the two library-creation items.
  ''' </summary>
  Private Sub DoCreate()
    MnuTlbrPopupManageSitePerm.Visible = False
    MnuTlbrPopupManageLibPerm.Visible = False
    MnuTlbrPopupCreateDocLIB.Visible = True
    MnuTlbrPopupCreatePicLIB.Visible = True
    MnuTlbrPopupViewColumns.Visible = False
  End Sub

  ''' <summary>
  ''' Sets the Manage drop-down. Library permissions and column details are enabled only when the
  ''' selected node is an existing library ("DoLib" or "PiLib"), and in area mode the
  ''' library-permission item is hidden.
  ''' </summary>
  Private Sub DoManage()
    MnuTlbrPopupManageSitePerm.Visible = True
    MnuTlbrPopupManageLibPerm.Visible = Not GBln_IsArea
    MnuTlbrPopupCreateDocLIB.Visible = False
    MnuTlbrPopupCreatePicLIB.Visible = False
    MnuTlbrPopupViewColumns.Visible = True
    If Not GBln_IsArea Then
      MnuTlbrPopupManageLibPerm.Enabled = tvDestination.SelectedNode.Tag = "DoLib" Or tvDestination.SelectedNode.Tag = "PiLib"
      MnuTlbrPopupViewColumns.Enabled = MnuTlbrPopupManageLibPerm.Enabled
    Else
      MnuTlbrPopupViewColumns.Enabled = tvDestination.SelectedNode.Tag = "DoLib" Or tvDestination.SelectedNode.Tag = "PiLib"
    End If

  End Sub

  ''' <summary>
  ''' Removes the focused queued item from lvwDest and from the matching queue. New libraries queued
  ''' under a category node are removed by name from GobjNewLibraries. Anything else is removed from
  ''' GobjItems by source path and resolved library path. Folder items also lose their tree node.
  ''' </summary>
  Private Sub RemoveItems()
    On Error GoTo PROC_ERR

    Dim AShortTag As Short
    Dim ALibraryName As String
    Dim ALibraryInternalName As String
    Dim APathName As String
    Dim ADestPath As String
    Dim ATag As String
    Dim AItem As ListViewItem


    Me.TlbrMiddleRemove.Enabled = False
    If lvwDest.FocusedItem Is Nothing Then Exit Sub
    AItem = Me.lvwDest.FocusedItem
    ' Only queued items (tags "Dir..." or "Files...") can be removed; existing site content is
    ' left alone.
    If (Not AItem.Tag.ToString.StartsWith("Dir")) And (Not AItem.Tag.ToString.StartsWith("Files")) Then Exit Sub

    If DestNode.Tag.Trim = "DocLib" Or DestNode.Tag.Trim = "PicLib" Then
      GobjNewLibraries.Remove(lvwDest.FocusedItem.Text)
    Else
      APathName = ""
      ADestPath = ""
      GetPath(Me.DestNode, APathName, ADestPath, GStrUrl)
      Cursor.Current = Cursors.WaitCursor

      ' ********************** Determine library name *********************************
      Dim ACurNode As TreeNode
      Dim AStrLibraryName As String
      Dim AStrLibraryInternalName As String
      Dim AStrDestPath As String
      Dim APrevNodeType As String
      Dim AStrDirPath As String

      Dim ASiteObj As SPWeb = New SPSite(GStrUrl).OpenWeb()

      ' SubItems(4) holds the source path for items that AddFolder and AddFile place below
      ' category level, which is the key GobjItems uses.
      AStrDirPath = Me.lvwDest.FocusedItem.SubItems(4).Text

      If Me.DestNode.Tag = "DoLib" Or Me.DestNode.Tag = "PiLib" Then
        AStrLibraryName = Me.DestNode.Text
        AStrLibraryInternalName = GetLibInternalName(AStrLibraryName, ASiteObj)
      Else
        ACurNode = Me.DestNode

        ' Climbs the tree until the library is found. A parent tagged "DocLib"/"PicLib" means the
        ' current node is a new library queued from a folder and named by its text. A parent
        ' tagged "DoLib"/"PiLib" is an existing library, and its internal name is looked up on the
        ' site.
        While (True)
          Select Case ACurNode.Parent.Tag
            Case "DocLib", "PicLib"
              AStrLibraryName = ACurNode.Text
              AStrLibraryInternalName = ACurNode.Text
              Exit While
            Case "DoLib", "PiLib"
              AStrLibraryName = ACurNode.Parent.Text
              AStrLibraryInternalName = GetLibInternalName(AStrLibraryName, ASiteObj)
              Exit While
          End Select
          ACurNode = ACurNode.Parent
        End While

        ' The part of FullPath after "/" plus the library name is the folder path inside the
        ' library. For example, with library "Docs" and FullPath ending in "/Docs/Reports/2004",
        ' Mid returns "/Reports/2004", which is added to the internal name. That gives the same
        ' destination string DoAddSelectedItems stored when the item was queued.
        AStrDestPath = Mid(Me.DestNode.FullPath, InStr(Me.DestNode.FullPath, "/" & AStrLibraryName) + 1 + Len(AStrLibraryName))
        If Not AStrDestPath = "" Then
          AStrLibraryInternalName = AStrLibraryInternalName & IIf(AStrDestPath.StartsWith("/"), "", "/") & AStrDestPath
        End If

      End If
      ASiteObj.Close()
      ASiteObj = Nothing
      ' *******************************************************************************
      GobjItems.Remove(AStrDirPath, AStrLibraryInternalName, AStrLibraryName)
    End If

    ATag = ""
    ATag = AItem.Tag.ToString
    AShortTag = AItem.ImageIndex

    AItem.Remove()
    Me.lvwDest.Refresh()
    ' Only folders have a tree node under DestNode; files exist only in the list.
    If ATag.StartsWith("Dir") Then RemoveDelTvNode(ATag, AShortTag)

PROC_EXIT:
    Cursor.Current = Cursors.Default
    Exit Sub

PROC_ERR:
    Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
    GoTo PROC_EXIT
  End Sub

  ''' <summary>
  ''' Shows the column details of the library named by DestNode, or a message when no list with that
  ''' name is found. The column form opens only when CanRetrieveColumns allows it.
  ''' </summary>
  Private Sub DoShowColumns()
    On Error GoTo PROC_ERR


2:  Dim ACurList As SPList = GetListByName(Me.DestNode.Text)
3:  If IsNothing(ACurList) Then
4:    ShowMsg("Unable to collect columns in " & Quotes(DestNode.Text) & ". Ensure that the library exists.", "View Columns", MessageBoxIcon.Information)
5:    Exit Sub
    End If

7:  If CanRetrieveColumns(ACurList) Then
8:    With New frmshowColumndetails
10:     .Prepare(ACurList)
11:     .ShowDialog()
      End With
    End If

13: ACurList = Nothing
    System.GC.Collect()

PROC_EXIT:
    Exit Sub

PROC_ERR:
    Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, DestNode.Text)
    GoTo PROC_EXIT
  End Sub

  ''' <summary>
  ''' Checks that the user holds ManageLists on the site, then asks for the new library's name.
  ''' After that it reloads the matching category node under the root by putting back its
  ''' placeholder and collapsing and re-expanding it.
  ''' </summary>
  Private Sub DoCreateLib(ByVal LibType As String)

    On Error GoTo PROC_ERR
    Dim ACurNode As TreeNode

    ' Establish if the user has permission to create a doc library
    Dim ASiteObj As SPWeb = New SPSite(GStrUrl).OpenWeb
    ' The site is opened only to read the current user's permissions and is closed on both paths
    ' before any dialog is shown.
    Dim ASitePerm As SPPermissionCollection = ASiteObj.Permissions

    ' Creating a library requires the ManageLists right on the site.
    If Not ASitePerm.DoesUserHavePermissions(SPRights.ManageLists) Then
      ShowMsg("Permission denied to create " & IIf(LibType = "DocLib", "document", "picture") & " library", "Create Library", MessageBoxIcon.Exclamation)
      ASitePerm = Nothing
      ASiteObj.Close()
      ASiteObj = Nothing
      Exit Sub
    End If

    ASitePerm = Nothing
    ASiteObj.Close()
    ASiteObj = Nothing

    ' ************** Get new library name ****************************************
    With New frmCreateLib
      .Prepare(LibType)
      If .ShowDialog = DialogResult.Cancel Then
        System.GC.Collect()
        Exit Sub
      End If
    End With


    ' Finds the root child whose tag equals LibType ("DocLib" or "PicLib"), the category the new
    ' library belongs to.
    For Each ACurNode In Me.tvDestination.Nodes.Item(0).Nodes
      If ACurNode.Tag.trim = LibType Then Exit For
    Next

    If IsNothing(ACurNode) Then
      System.GC.Collect()
      Exit Sub
    End If

    ' Clearing the children and adding a placeholder, then collapsing and expanding, makes
    ' AfterExpand run PopulateTree again so the new library appears.
    ACurNode.Nodes.Clear()
    ACurNode.Nodes.Add(New TreeNode("Loading " & IIf(LibType = "DocLib", "document", "picture") & " libraries...", 12, 12))
    If ACurNode.IsExpanded Then ACurNode.Collapse()

    Application.DoEvents()
    ACurNode.Expand()

    System.GC.Collect()

PROC_EXIT:
    Exit Sub

PROC_ERR:
    Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
    GoTo PROC_EXIT
  End Sub

  ''' <summary>
  ''' Opens the permission dialog for a library ("DocLib"), a site ("Site") or an area ("Area").
  ''' Library management needs ManageListPermissions and a list that exists under DestNode's name.
  ''' Site management needs ManageRoles. The area type gets no rights check here.
  ''' </summary>
  Private Sub DoListPerm(ByVal AStr_Type As String)

    On Error GoTo PROC_ERR
    Dim ASite As SPSite = New SPSite(GStrUrl)
    Dim ASiteObj As SPWeb = ASite.OpenWeb
    Dim ASitePerm As SPPermissionCollection
    ASitePerm = ASiteObj.Permissions
    ' The web is closed as soon as its permission collection is read; the collection is still used
    ' for the checks below.
    ASiteObj.Close()
    ASiteObj = Nothing

    Select Case AStr_Type
      Case "DocLib"
        If Not ASitePerm.DoesUserHavePermissions(SPRights.ManageListPermissions) Then
          ShowMsg("Permission denied to manage list permission", "Manage Permissions", MessageBoxIcon.Exclamation)
          System.GC.Collect()
          GoTo PROC_EXIT
        End If

        Dim ACurList As SPList = GetListByName(DestNode.Text)
        If IsNothing(ACurList) Then
          ShowMsg("Unable to connect " & Quotes(DestNode.Text) & ". Ensure that the library exists.", "Manage Permissions", MessageBoxIcon.Information)
          GoTo PROC_EXIT
        End If

      Case "Site"
        If Not ASitePerm.DoesUserHavePermissions(SPRights.ManageRoles) Then
          ShowMsg("Permission denied to manage site permissions", "Manage Permissions", MessageBoxIcon.Exclamation)
          System.GC.Collect()
          GoTo PROC_EXIT
        End If

    End Select


    With New frmMngPermission()
      .Prepare(AStr_Type)
      .ShowDialog()
    End With

    System.GC.Collect()
PROC_EXIT:
    ' Every exit path comes through here, so the site object is disposed whether the dialog ran, a
    ' check failed or an error occurred.
    If Not ASite Is Nothing Then ASite.Dispose()
    Exit Sub

PROC_ERR:
    Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
    GoTo PROC_EXIT
  End Sub

  ''' <summary>
  ''' Enables the check-in form's permission options according to the user's rights, resolves the
  ''' library details for everything queued, and then runs the import.
  ''' </summary>
  Private Sub Import()
    On Error GoTo PROC_ERR
    Dim ACheckinObj As New frmCheckIn
    Dim ASiteObj As SPWeb = New SPSite(GStrUrl).OpenWeb
    Dim ASitePerm As SPPermissionCollection = ASiteObj.Permissions
    ASiteObj.Close()
    ASiteObj = Nothing

    ' Site-permission options need ManageRoles and library-permission options need
    ' ManageListPermissions, the same rights DoListPerm checks.
    ACheckinObj.optSitLib.Enabled = ASitePerm.DoesUserHavePermissions(SPRights.ManageRoles)
    ACheckinObj.optLib.Enabled = ASitePerm.DoesUserHavePermissions(SPRights.ManageListPermissions)

    Functions.SetStatus("Retrieving library details... ")
    GetDistinctLibraryDetails()
    Functions.SetStatus(" ")
    DoImport(ACheckinObj)

PROC_EXIT:
    If Not ACheckinObj Is Nothing Then ACheckinObj.Dispose()
    Exit Sub

PROC_ERR:
    Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
    GoTo PROC_EXIT
  End Sub


  ''' <summary>
  ''' Runs an import of everything in GobjItems and GobjNewLibraries. It resets the import options
  ''' to their defaults, shows the check-in dialog, and then either opens the schedule manager
  ''' (scheduled import) or configures usrImportLib and starts the import at once. Nothing runs when
  ''' both queues are empty or the dialog is cancelled.
  ''' </summary>
  Private Sub DoImport(ByVal ACheckinObj As frmCheckIn)

    Dim blnCancelled As Boolean

    On Error GoTo PROC_ERR

    If GobjItems.Count <= 0 And GobjNewLibraries.Count <= 0 Then
      ShowMsg("Add files/folders before import.", "Import", MessageBoxIcon.Information)
      Exit Sub
    End If

    Cursor.Current = Cursors.WaitCursor

    ' Security data and option globals are reset before the dialog, so options from an earlier
    ' import do not carry over. The values left after the dialog are what is passed to
    ' usrImportLib below.
    CreateDatabaseForSecurityInfo()
    Bln_ListPermSaved = False
    Bln_SitePermSaved = False
    Reset_CollectionValues()

    GStrDateFormat = ""
    GStrMetaDataFileName = ""
    GStrWorkSheetName = ""
    GStr_CreatedDate = ""
    GStr_ModifiedDate = ""
    GBln_Overwrite = False
    GBln_CreateNewVersion = False
    GBln_IfCheckedOutCheckIn = False
    GBln_IfCheckedOutBySameUserCancelCheckOut = False
    GBln_IfCheckedOutByAnotherUserCancelCheckOut = False
    ' Default folder options: create the root folder and include subfolders, keeping the source
    ' folder structure.
    GBln_CreateRootFolder = True
    GBln_IncludeSubFolders = True
    GBln_IgnoreStructure = False
    blnDoclibCustomPer = False
    blnSiteCustomPer = False

    With ACheckinObj
      .Prepare()
      ResetStatusBar()
      blnCancelled = (.ShowDialog = DialogResult.Cancel)
    End With

    Cursor.Current = Cursors.Default
    System.GC.Collect()

    If blnCancelled Then Exit Sub

    ' A scheduled import is handed to the schedule manager and not run now; the queues stay as
    ' they are.
    If GBlnIsScheduled Then
      With New frmScheduleMain
        .ShowDialog()
      End With

      Exit Sub
    End If

    Cursor.Current = Cursors.WaitCursor
    ResetStatusBar()
    Application.DoEvents()

    With usrImportLib

      ' The logo is copied into the log folder once, and later imports reuse the copy.
      If Not File.Exists(ThisApp.LogPath & "\DocKIT2003Logo.Gif") Then
        File.Copy(ThisApp.Path & "\DocKIT2003Logo.Gif", ThisApp.LogPath & "\DocKIT2003Logo.Gif")
      End If


      ' Each Set call below passes one group of settings to the import library; SetLibDet hands
      ' over the three queues, and StartImport runs the import with everything set so far.
      .InitAppInfo("DocKIT Import Status", ThisApp.ShortName & " v" & ThisApp.Version, GBlnIsFullVersion)

      .SetTaskInfo("", False, 100)

      .SetUrlInfo(GlobalUrl, GBln_IsArea, blnMeetingWs)

      .SetPathInfo(ThisApp.Path, ThisApp.Path, ThisApp.DBPath, ThisApp.LogFile, "")

1:    .SetMetaDataInfo(Not GStrMetaDataFileName = "", GStrMetaDataFileName & IIf(Not GStrMetaDataFileName = "" And Not GStrWorkSheetName = "", " (" & GStrWorkSheetName & ")", ""), Header, colColumn, ObjFileProp, "", GStrDateFormat)
2:    .SetPermissionInfo(Gbln_AddSitePer, blnSiteCustomPer, Gbln_AddPer, blnDoclibCustomPer)
3:    .SetDateInfo(GStr_CreatedDate, GStr_ModifiedDate)
4:    .SetCheckOut(Gbln_Checkout, GBln_IfCheckedOutCheckIn, GBln_IfCheckedOutBySameUserCancelCheckOut, GBln_IfCheckedOutByAnotherUserCancelCheckOut)
5:    .SetFolderOptions(GBln_CreateRootFolder, GBln_IncludeSubFolders, GBln_IgnoreStructure)
8:    .SetOtherMDataInfo(False, False, GBln_Overwrite, GBln_CreateNewVersion)
6:    .SetCharMap(GCln_CharMap)
      ' Interactive imports pass no metadata conditions, no file-type filter and no date rules.
      .SetMetadataConditions("", "")
      .SetFileTypeFilter("")
      .SetDateRules(False, False, False)
7:    .SetLibDet(GobjDistinctLibraries, GobjNewLibraries, GobjItems)
10:   .StartImport()

    End With

    Refresh()
    Application.DoEvents()
    frmMan.ResetStatusBar()
    Refresh()

    Cursor.Current = Cursors.Default
    ' After the import finishes, the user is told where the activity log is, and the log is
    ' opened.
    Functions.ShowMsg("Import process completed. Created Activity Log in " & Quotes(usrImportLib.ActLogFileName.Trim), "Import", MessageBoxIcon.Information)
    OpenDocument(usrImportLib.ActLogFileName())

    ' When GBlnIsFullVersion is False, the queues are cleared and the window closes after one
    ' import. Otherwise Connect(True) rebuilds the destination tree, which also empties the queues
    ' so the imported items are not queued again.
    If Not GBlnIsFullVersion Then
      GobjItems.Clear()
      GobjNewLibraries.Clear()
      GobjDistinctLibraries.Clear()
      Close()
    Else
      Connect(True)
      System.GC.Collect()
    End If
PROC_EXIT:
    Exit Sub

PROC_ERR:
    Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
    Cursor.Current = Cursors.Default
    GoTo PROC_EXIT
  End Sub

  Private Function RemoveAllItems(ByVal strItemName As String, ByVal blnLike As Boolean) As Object
  End Function


  ''' <summary>
  ''' Builds GobjDistinctLibraries: one entry per new library, flagged as new, plus one per library
  ''' that queued items target. Existing libraries then have their names replaced by the internal
  ''' names looked up on the site.
  ''' </summary>
  Private Sub GetDistinctLibraryDetails()
    On Error GoTo PROC_ERR
    Dim ObjSPWeb As SPWeb
    Dim ObjSPSite As SPSite
    Dim ObjFileItems As SPListItemCollection
    Dim ACurItem As DataDefinitions.Item
    Dim ACurDisLib As DistinctLibrary
    Dim ACurNewLib As NewLibrary
    Dim AStrLibInternalName As String
    Dim AStrNewInternalName As String

    GobjDistinctLibraries.Clear()

    Functions.SetStatus("Retrieving Library Details...")
    ' The maximum is (new libraries - 1) + (items - 1), and initiateProgressBar turns a negative
    ' value into 0. For example, 2 new libraries and 3 items give a maximum of 3 while 5 steps are
    ' performed.
    frmMan.initiateProgressBar(GobjNewLibraries.Count - 1 + (GobjItems.Count - 1))

    For Each ACurNewLib In GobjNewLibraries
      GobjDistinctLibraries.Add(ACurNewLib.Name, True)
      frmMan.UpdateProgressBar()
    Next

    For Each ACurItem In GobjItems
      ' A library is added only when it is not already in the list, so several items in one
      ' library give one entry.
      If Not GobjDistinctLibraries.IndexOf(ACurItem.LibraryName) <> -1 Then
        GobjDistinctLibraries.Add(ACurItem.LibraryName, False)
      End If
      frmMan.UpdateProgressBar()
    Next

    ObjSPSite = New SPSite(GStrUrl)
    ObjSPWeb = ObjSPSite.OpenWeb()

    ' New libraries keep their given names; only libraries that already exist are looked up on the
    ' site.
    For Each ACurDisLib In GobjDistinctLibraries
      If Not ACurDisLib.IsNew Then
        ACurDisLib.Name = GetLibInternalName(ACurDisLib.Name, ObjSPWeb)
      End If
    Next

    ObjSPWeb.Close()
    ObjSPWeb = Nothing

PROC_EXIT:
    ' The web is closed in the normal path and set to Nothing, so this covers the error path; the
    ' site is disposed on both.
    If Not ObjSPWeb Is Nothing Then ObjSPWeb.Close()
    If Not ObjSPSite Is Nothing Then ObjSPSite.Dispose()
    Functions.SetStatus(" ")
    frmMan.ResetStatusBar()
    Exit Sub

PROC_ERR:
    Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
    GoTo PROC_EXIT
  End Sub

  '  ####################################################################################
  '                              ADD / PASTE
  '  ####################################################################################
  Private Sub DoAddSelectedItems()
    ' Checks that a destination is selected, that it is not the site root or a folder queued for
    ' import, and that the user holds AddListItems. It then works out the target library and
    ' folder path and adds either the selected list items or, when none are selected, the selected
    ' source tree node.
    Dim ALibraryName As String
    Dim ALibraryInternalName As String
    Dim ADestPath As String

    On Error GoTo PROC_ERR
    If tvDestination.GetNodeCount(False) = 0 Then Exit Sub
    If IsNothing(DestNode) Then Exit Sub

    ' Items cannot go directly under the site root; they need a category, a library or a folder.
    If DestNode.Tag = "Top" Then
      ShowMsg("The file(s)/folder(s) cannot be pasted in this area.", _
              "Add", MessageBoxIcon.Information)
      Exit Sub
    End If

    Cursor.Current = Cursors.WaitCursor
    ' Establish if we have permission to add files
    Dim ASiteObj As SPWeb = New SPSite(GStrUrl).OpenWeb()
    Dim ASitePerm As SPPermissionCollection = ASiteObj.Permissions

    If Not ASitePerm.DoesUserHavePermissions(SPRights.AddListItems) Then
      ShowMsg("Permission denied to add new items", "Add", MessageBoxIcon.Exclamation)
      Cursor.Current = Cursors.Default
      ASitePerm = Nothing
      ASiteObj.Close()
      ASiteObj.Dispose()
      ASiteObj = Nothing
      Exit Sub
    End If

    ' Set the tvDestination selected item to the correct item
    ' ie it's possible that whilst the tvDestination hadfocus,
    ' the item selected in the listview was on a different item
    ASitePerm = Nothing
    ' DestNode may have been set by a right click without changing the selection, so the tree is
    ' moved to it before anything is added there.
    If Not (DestNode Is tvDestination.SelectedNode) Then tvDestination.SelectedNode = DestNode

    ' A folder queued in this session only exists locally, so nothing can be added inside it.
    Select Case DestNode.Tag.startswith("Dir")
      Case True
        ShowMsg("Items can not be added to a folder that is added for import.", _
                                "Add", MessageBoxIcon.Exclamation)
        Cursor.Current = Cursors.Default
        ASiteObj.Close()
        ASiteObj.Dispose()
        Exit Sub

      Case Else
        ' The node is expanded so its children are loaded before new nodes are added under it.
        If Not DestNode.IsExpanded Then DestNode.Expand()

    End Select

    ' Under a category node every added folder becomes its own new library, so no library name or
    ' path is needed yet.
    If DestNode.Tag = "DocLib" Or DestNode.Tag = "PicLib" Then
      ALibraryName = ""
      ALibraryInternalName = ""
    ElseIf DestNode.Tag = "DoLib" Or DestNode.Tag = "PiLib" Then
      ALibraryName = Me.DestNode.Text
      ALibraryInternalName = GetLibInternalName(ALibraryName, ASiteObj)
    Else

      ' ********************** Determine library name *********************************
      Dim ACurNode As TreeNode
      Dim APrevNodeType As String

      ACurNode = Me.DestNode

      ' Same climb as in RemoveItems. The library name, internal name and path built here must
      ' match RemoveItems exactly, because GobjItems entries are removed using the same values.
      While (True)
        Select Case ACurNode.Parent.Tag
          Case "DocLib", "PicLib"
            ALibraryName = ACurNode.Text
            ALibraryInternalName = ACurNode.Text
            Exit While
          Case "DoLib", "PiLib"
            ALibraryName = ACurNode.Parent.Text
            ALibraryInternalName = GetLibInternalName(ALibraryName, ASiteObj)
            Exit While
        End Select
        ACurNode = ACurNode.Parent
      End While

      ' Only the part of FullPath after the library name is kept and added to the internal name;
      ' see the worked example in RemoveItems.
      ADestPath = Mid(Me.DestNode.FullPath, InStr(Me.DestNode.FullPath, "/" & ALibraryName) + 1 + Len(ALibraryName))
      If Not ADestPath = "" Then
        ALibraryInternalName = ALibraryInternalName & IIf(ADestPath.StartsWith("/"), "", "/") & ADestPath
      End If
    End If

    ASiteObj.Close()
    ASiteObj = Nothing
    ' *******************************************************************************

    With Me.lvwDest
      Me.lvwDest.BeginUpdate()
      Me.tvDestination.BeginUpdate()
      Cursor.Current = Cursors.WaitCursor
      ' With no list selection, the selected source tree node itself is added; otherwise the
      ' selected list items are added.
      If Me.lvwSrc.SelectedItems.Count = 0 Then
        DoAddSelectedItemsFromTV(ALibraryName, ALibraryInternalName)
      Else
        DoAddSelectedItemsFromLV(ALibraryName, ALibraryInternalName)
      End If
      Me.tvDestination.EndUpdate()
      Me.lvwDest.EndUpdate()
      Cursor.Current = Cursors.Default
    End With

PROC_EXIT:
    Exit Sub

PROC_ERR:
    Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
    ' Both controls had BeginUpdate called, so an error must still end the update or they stop
    ' redrawing.
    tvDestination.EndUpdate()
    lvwDest.EndUpdate()
    GoTo PROC_EXIT
  End Sub

  ''' <summary>
  ''' Adds the selected source tree node as one folder. Under a category it becomes a new library
  ''' named after the node's text, and is refused when a library with that name exists on the site
  ''' or is already queued. Anywhere else it is refused when the same source path is already queued
  ''' for the same destination.
  ''' </summary>
  Private Sub DoAddSelectedItemsFromTV(ByVal AStrLibName As String, ByVal AStrDestPath As String)

    Dim AStrSrcLibName As String
    Dim ACurItem As DataDefinitions.Item
    Dim AStrCWithCd As String
    Dim SCateg As String
    Dim ACurNode As TreeNode
    Dim AtvSrcRoot As TreeNode
    Dim AStrOB As String

    AtvSrcRoot = tvSource.Nodes(0)

    ' Source paths come from the tree's FullPath, which uses the default "\" separator. Under "My
    ' Computer" the root text is stripped, so "My Computer\C:\Data" becomes "C:\Data" (and the root
    ' mount's "/:\tmp" becomes "\tmp"). Under the
    ' network root, the loop climbs to the second-level node, and that node's path is replaced
    ' with "\". For example, "Entire Network\DOMAIN\SERVER\Share" becomes "\\SERVER\Share".
    If (tvSource.SelectedNode.FullPath.StartsWith(AtvSrcRoot.Text)) Then
      AStrSrcLibName = Replace(Replace(tvSource.SelectedNode.FullPath, AtvSrcRoot.Text & "\", ""), "/:", "")
    Else
      ACurNode = tvSource.SelectedNode
      While (Not IsNothing(ACurNode.Parent.Parent))
        ACurNode = ACurNode.Parent
      End While
      AStrSrcLibName = Replace(tvSource.SelectedNode.FullPath, ACurNode.FullPath, "\")
    End If

    ' The node's text becomes the name of the new library.
    SCateg = tvSource.SelectedNode.Text

    If DestNode.Tag.ToString = "DocLib" Or DestNode.Tag.ToString = "PicLib" Then
      If LibExists(SCateg) Then
        ShowMsg("A library/list with name " & Quotes(SCateg) & " already exists.", "Add", MessageBoxIcon.Exclamation)
        Exit Sub
      ElseIf Not GobjNewLibraries.IndexOf(SCateg) = -1 Then
        ShowMsg(Quotes(SCateg) & " already exists in the current import list to be created as a new library.", "Add", MessageBoxIcon.Exclamation)
        Exit Sub
      End If
    Else
      ' Duplicates are found by comparing "source|destination" strings, so the same folder can
      ' still be queued for a different destination.
      AStrCWithCd = AStrSrcLibName & "|" & AStrDestPath

      For Each ACurItem In GobjItems
        AStrOB = ACurItem.Path & "|" & ACurItem.Destination
        If IsSame(AStrOB, AStrCWithCd) Then
          ShowMsg(Quotes(AStrSrcLibName) & " already added to the same destination location.", "Add", MessageBoxIcon.Exclamation)
          Exit Sub
        End If
      Next
    End If

    AddFolder(AStrSrcLibName, AStrLibName, AStrDestPath)

  End Sub

  ''' <summary>
  ''' Adds every selected source list item, advancing the progress bar once per item, and then
  ''' focuses the last added destination item. Errors are skipped item by item because of Resume
  ''' Next.
  ''' </summary>
  Private Sub DoAddSelectedItemsFromLV(ByVal AStrLibName As String, ByVal AStrDestPath As String)

    On Error Resume Next

    Dim ALvItem As ListViewItem
    Dim ALvDestItems As ListView.ListViewItemCollection
    Dim i As Integer
    Dim AIsAdded As Boolean

    Dim AIsAreWarningGiven As Boolean = False
    Dim ALastInsertedItem As ListViewItem
    Dim AIsFolder As Boolean
    Dim AIntSelectedItemCount As Integer
    Dim ASrcFullPath As String
    Dim ASrcFileFolderName As String
    Dim ACurItemFullPath As String
    Dim AStrOB As String

    AIsAreWarningGiven = False
    AIsAdded = False
    Functions.SetStatus("Adding selected items...")
    initiateProgressBar(Me.lvwSrc.SelectedItems.Count)
    ' Only items queued before this call are checked for duplicates; with none queued, the
    ' duplicate check is skipped entirely.
    AIntSelectedItemCount = GobjItems.Count

    ALvDestItems = Me.lvwDest.Items
    ' Under a category only folders can be added, each becoming a new library named after the
    ' folder. Files are rejected, with a single warning for the whole batch.
    If DestNode.Tag = "DocLib" Or DestNode.Tag = "PicLib" Then
      For Each ALvItem In Me.lvwSrc.SelectedItems
        ASrcFullPath = ALvItem.Tag
        ASrcFileFolderName = ALvItem.Text

        ' Folders are told apart from files by the type text in the third column of the source
        ' list.
        AIsFolder = ALvItem.SubItems(2).Text = "File Folder"
        If AIsFolder Then
          If LibExists(ASrcFileFolderName) Then
            ShowMsg("A library/list with name " & Quotes(ASrcFileFolderName) & " already exists.", "Add", MessageBoxIcon.Exclamation)
          ElseIf GobjNewLibraries.IndexOf(ASrcFileFolderName) <> -1 Then
            ShowMsg(Quotes(ASrcFileFolderName) & " already exists in the current import list to be created as a new library.", "Add", MessageBoxIcon.Exclamation)
          Else
            ' The library name is replaced by the folder name for each folder, so each one gets
            ' its own library.
            AStrLibName = ASrcFileFolderName
            ALastInsertedItem = AddFolder(ASrcFullPath, AStrLibName, AStrDestPath)
          End If
        Else
          If Not AIsAreWarningGiven Then
            ShowMsg("File(s) cannot be added at this level.", "Add", MessageBoxIcon.Exclamation)
            AIsAreWarningGiven = True
          End If
        End If

        Me.UpdateProgressBar()
      Next
    Else
      If AIntSelectedItemCount > 0 Then
        For Each ALvItem In Me.lvwSrc.SelectedItems
          ASrcFullPath = ALvItem.Tag
          ASrcFileFolderName = ALvItem.Text
          ' A duplicate is skipped (GoTo L1) and remembered, and one combined message is shown
          ' after the loop instead of one per item.
          For i = 0 To AIntSelectedItemCount - 1
            ACurItemFullPath = GobjItems(i).Path & "|" & GobjItems(i).Destination
            If IsSame(ACurItemFullPath, ASrcFullPath & "|" & AStrDestPath) Then
              AIsAdded = True
              GoTo L1
            End If
          Next
          If ALvItem.SubItems(2).Text = "File Folder" Then
            ALastInsertedItem = AddFolder(ASrcFullPath, AStrLibName, AStrDestPath)
          Else
            ALastInsertedItem = AddFile(ASrcFullPath, ALvItem, AStrLibName, AStrDestPath)
          End If
L1:       Me.UpdateProgressBar()
        Next

        If AIsAdded Then
          ShowMsg("One or more items were already added to the same destination location.", "Add", MessageBoxIcon.Exclamation)
        End If

      Else
        For Each ALvItem In Me.lvwSrc.SelectedItems
          ASrcFullPath = ALvItem.Tag
          ASrcFileFolderName = ALvItem.Text
          If ALvItem.SubItems(2).Text = "File Folder" Then
            ALastInsertedItem = AddFolder(ASrcFullPath, AStrLibName, AStrDestPath)
          Else
            ALastInsertedItem = AddFile(ASrcFullPath, ALvItem, AStrLibName, AStrDestPath)
          End If
          Me.UpdateProgressBar()
        Next
      End If
    End If
    ' The last added item is scrolled into view and made the only selection in lvwDest, which also
    ' prepares Remove.
    If Not IsNothing(ALastInsertedItem) Then
      ALastInsertedItem.EnsureVisible()
      Me.lvwDest.SelectedItems.Clear()
      ALastInsertedItem.Focused = True
      ALastInsertedItem.Selected = True
    End If
    ResetStatusBar()
    ALvDestItems = Nothing
  End Sub

  ''' <summary>
  ''' Queues a source folder under DestNode. It adds a tree node tagged "Dir" plus the full path,
  ''' with a placeholder child so it can be expanded, and a matching list item. The folder goes into
  ''' GobjNewLibraries as a new document or picture library when DestNode is a category node, and
  ''' into GobjItems otherwise. Returns the list item.
  ''' </summary>
  Public Function AddFolder(ByVal AStrFolderName As String, ByVal AStrLibNam As String, ByVal AStrNodePath As String) As ListViewItem
    Dim AStrFileName As String
    Dim AShiRetVal As Short
    Dim ALv As ListViewItem

    'gets the file name 
    AStrFileName = Mid(AStrFolderName, InStrRev(AStrFolderName, "\") + 1)

    ' A sole child with empty text is removed before the new node is added.
    If DestNode.GetNodeCount(False) = 1 Then
      If DestNode.Nodes(0).Text = "" Then DestNode.Nodes(0).Remove()
    End If

    With DestNode
      Dim ANode As TreeNode
      ANode = .Nodes.Add(AStrFileName)
      ANode.Tag = "Dir" & AStrFolderName

      ' The icon shows where the folder goes: 19 for a new document library, 20 for a new picture
      ' library, 15 for an ordinary folder.
      Select Case .Tag.Trim
        Case "DocLib" : ANode.ImageIndex = 19
        Case "PicLib" : ANode.ImageIndex = 20
        Case Else : ANode.ImageIndex = 15
      End Select
      ANode.SelectedImageIndex = ANode.ImageIndex
      ANode.Nodes.Add(New TreeNode("Loading folders and files...", 12, 12))
      ALv = New ListViewItem(AStrFileName, ANode.ImageIndex)

      ' Below category level the columns are name, blank, "Folder", blank and full path, the same
      ' layout AddFile uses, so RemoveItems can read the path from SubItems(4). New libraries get
      ' only name, blank and path.
      ALv.SubItems.Add("")
      If Not .Tag = "DocLib" And Not .Tag = "PicLib" Then
        ALv.SubItems.Add("Folder")
        ALv.SubItems.Add("")
      End If
      ALv.SubItems.Add(AStrFolderName)
      ALv.Tag = "Dir" & AStrFolderName
      Me.lvwDest.Items.Add(ALv)
      Me.TlbrMiddleImport.Enabled = True
      ' insert item(s) in global collection
      If Not .Tag.ToString.Trim = "DocLib" And Not .Tag.ToString.Trim = "PicLib" Then
        GobjItems.Add(AStrFolderName, AStrNodePath, AStrLibNam)
      Else
        ' The new library is keyed by the folder's short name; RemoveItems later removes it by
        ' that same list-item text.
        GobjNewLibraries.Add(AStrFileName, AStrFolderName, IIf(.Tag.trim = "DocLib", SPListTemplateType.DocumentLibrary, SPListTemplateType.PictureLibrary))
      End If
    End With

    AddFolder = ALv

  End Function

  ''' <summary>
  ''' Queues a single file for DestNode. The list item copies the size and type columns from the
  ''' source item, puts the full path in SubItems(4), and is tagged "Files" plus the path. The file
  ''' is recorded in GobjItems with the target library and path. Returns the new item.
  ''' </summary>
  Public Function AddFile(ByVal AStrFileName As String, ByVal LvItemSrc As ListViewItem, ByVal AStrLibNam As String, ByVal AStrNodePath As String) As ListViewItem
    'Adds a file
    Dim AStrFN As String
    Dim ACurLv As ListViewItem

    ' Gets the file name
    AStrFN = Mid(AStrFileName, InStrRev(AStrFileName, "\") + 1)

    ' Adds a subitems to the item
    ACurLv = New ListViewItem(AStrFN, 16)
    ACurLv.SubItems.Add(LvItemSrc.SubItems(1).Text)
    ACurLv.SubItems.Add(LvItemSrc.SubItems(2).Text)
    ACurLv.SubItems.Add("")
    ACurLv.SubItems.Add(AStrFileName)
    ACurLv.Tag = "Files" & AStrFileName

    Me.lvwDest.Items.Add(ACurLv)
    Me.TlbrMiddleImport.Enabled = True
    ' insert item(s) in global collection
    GobjItems.Add(AStrFileName, AStrNodePath, AStrLibNam)
    AddFile = ACurLv

  End Function

  '  ####################################################################################
  '                             PROCEDURE CALLS
  '  ####################################################################################
  Private Sub SetControlsEnabled(ByVal ABlnEnabled As Boolean)
    ' DoTask turns both toolbars off while a task runs and back on afterwards.
    Me.TlbrTop.Enabled = ABlnEnabled
    Me.TlbrMiddle.Enabled = ABlnEnabled
  End Sub

  ''' <summary>
  ''' Enables the Add button only when both sides allow it. The destination must be below the root.
  ''' The source node cannot be a root or a domain node; for a drive or server node a list item must
  ''' be selected; any other source node must be a share or folder (tag starting "ShFol" or "Dir").
  ''' When blnMeetingWs is set, existing library nodes cannot receive items.
  ''' </summary>
  Private Sub CheckAddable()
    TlbrMiddleAdd.Enabled = False
    If tvDestination.GetNodeCount(False) = 0 Then Exit Sub

    If IsNothing(Me.tvDestination.SelectedNode.Parent) Then Exit Sub

    Dim tn As TreeNode
    Select Case tvSource.SelectedNode.Tag
      Case "M" : Exit Sub
      Case "E" : Exit Sub
      Case "Domains" : Exit Sub
      Case "Drives", "Server"
        If Me.lvwSrc.SelectedItems.Count = 0 Then Exit Sub
      Case Else
        If Not (tvSource.SelectedNode.Tag.StartsWith("ShFol") Or _
               tvSource.SelectedNode.Tag.StartsWith("Dir")) Then
          Exit Sub
        End If
    End Select

    tn = tvDestination.SelectedNode

    TlbrMiddleAdd.Enabled = IIf(blnMeetingWs, Not (tn.Tag = "DoLib") And _
                                Not (tn.Tag = "PiLib"), True)

    tn = Nothing
  End Sub

  ''' <summary>
  ''' Same rules as CheckAddable, but it sets the visibility of the popup menu's Add item and uses
  ''' DestNode, which a right click has just set, instead of the tree's selection.
  ''' </summary>
  Private Sub CheckRightClickPaste()
    MnuPopupAdd.Visible = False
    If tvDestination.GetNodeCount(False) = 0 Then Exit Sub
    If IsNothing(DestNode.Parent) Then Exit Sub

    Select Case Me.tvSource.SelectedNode.Tag
      Case "M", "E", "Domains"
        Exit Sub
      Case "Drives", "Server"
        If Me.lvwSrc.SelectedItems.Count = 0 Then Exit Sub
      Case Else
        If Not (Me.tvSource.SelectedNode.Tag.StartsWith("ShFol") Or _
               Me.tvSource.SelectedNode.Tag.StartsWith("Dir")) Then
          Exit Sub
        End If
    End Select

    MnuPopupAdd.Visible = IIf(blnMeetingWs, _
    Not (DestNode.Tag = "DoLib") And Not (DestNode.Tag = "PiLib"), True)
  End Sub

  ''' <summary>
  ''' Central dispatcher for toolbar, menu and shortcut tasks. DestNode is reset to the current
  ''' destination selection first, and the toolbars are disabled for the task's duration. They are
  ''' re-enabled on every exit, including after a logged error. Unknown task names do nothing.
  ''' </summary>
  Private Sub DoTask(ByVal AStr_Task As String)
    On Error GoTo PROC_ERR

    DestNode = tvDestination.SelectedNode

    SetControlsEnabled(False)

    Select Case AStr_Task
      Case "TRefresh" : TopMenuRefresh()
      Case "Help" : ShowHelp()
      Case "Schedule Manager" : ScheduleManager()
      Case "Conditional Import" : ConditionalSchedule()
      Case "MRefresh" : BottomMenuRefresh()
      Case "Connect" : Connect(False)
      Case "Add" : DoAddSelectedItems()
      Case "Remove" : RemoveItems()
      Case "Import" : Import()
      Case "Create" : DoCreate()
      Case "Manage" : DoManage()
    End Select

PROC_EXIT:
    SetControlsEnabled(True)
    Exit Sub

PROC_ERR:

    Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
    GoTo PROC_EXIT
  End Sub

  ''' <summary>
  ''' Sorts a list view by the clicked column, with Date and SizeString comparisons for the date and
  ''' size columns. The list's Tag stores the last sort as the column index followed by 1
  ''' (ascending) or 2 (descending). For example, clicking column 3 twice moves Tag from "-1" to
  ''' "31" then "32", giving ascending then descending; a third click gives "31" again.
  ''' </summary>
  Private Sub SortList(ByRef Lst As ListView, ByVal col As Integer)

    On Error GoTo PROC_ERR
    'Allows Sorting by Column click
    Dim LvwSorter As ListViewItemComparer
    'The object used for comparison

1:  With Lst

2:    LvwSorter = New ListViewItemComparer(col)
      'specify the column to sort. Column 2 to begin from 0.
3:    .BeginUpdate()

4:    If .Tag Is Nothing Then .Tag = "-1"

5:    If .Tag = "-1" OrElse Val(Mid(.Tag, 1, 1)) <> col Then
6:      .Tag = col & "1"
      Else
8:      If Mid(.Tag, 2, 1) = 1 Then
9:        .Tag = Mid(.Tag, 1, 1) & "2"
10:       LvwSorter.Order = Windows.Forms.SortOrder.Descending

        Else
12:       .Tag = Mid(.Tag, 1, 1) & "1"
        End If
      End If

15:   Select Case LCase(Lst.Columns(col).Text)
        Case "modified date"
17:       LvwSorter.DataType = ListViewItemComparer.DataTypes.Date
        Case "size", "free space", "total size"
19:       LvwSorter.DataType = ListViewItemComparer.DataTypes.SizeString
      End Select

20:   .ListViewItemSorter = LvwSorter
21:   .Sort()

22:   .EndUpdate()

    End With

PROC_EXIT:
    Exit Sub
PROC_ERR:

    Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
    ' Resume Next logs the error and carries on, so EndUpdate is still reached.
    Resume Next
  End Sub

  ''' <summary>
  ''' Removes the first child of DestNode whose trimmed tag equals the removed list item's tag; only
  ''' the first match is removed.
  ''' </summary>
  Private Sub RemoveDelTvNode(ByVal strTag As String, ByVal intImageIndex As Short)

    On Error GoTo PROC_ERR_

    Dim tnfNode As TreeNode

    For Each tnfNode In DestNode.Nodes
      If IsSame(Trim(tnfNode.Tag), strTag) Then
        tnfNode.Remove()
        Exit Sub
      End If
    Next

PROC_EXIT_:
    Exit Sub
PROC_ERR_:
    Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, strTag)
    GoTo PROC_EXIT_
  End Sub

  ''' <summary>
  ''' Rebuilds the source tree with two roots, My Computer ("M") and Entire Network ("E"), each with
  ''' only a loading placeholder. It also assigns both trees their image lists.
  ''' </summary>
  Public Sub RefreshTV()
    On Error GoTo PROC_ERR
    Dim ANode As TreeNode

    Functions.SetStatus("Refreshing ...")
    Me.tvSource.Nodes.Clear()
    Me.lvwSrc.Clear()

    'Sets Image Source
    Me.tvSource.ImageList = Me.imgSource
    Me.lvwSrc.SmallImageList = Me.imgSource
    'Sets Image Dest
    Me.tvDestination.ImageList = Me.imgDestination
    Me.lvwDest.SmallImageList = Me.imgDestination

    ANode = New TreeNode("My Computer", 0, 0)
    ANode.Tag = "M"
    ANode.Nodes.Add(New TreeNode("Loading drives...", 12, 12))
    Me.tvSource.Nodes.Add(ANode)

    ANode = New TreeNode("Entire Network", 6, 6)
    ANode.Tag = "E"
    ANode.Nodes.Add(New TreeNode("Loading domains...", 12, 12))
    Me.tvSource.Nodes.Add(ANode)

    tvSource.Refresh()
    ' Selecting and expanding My Computer runs the source tree's select and expand handlers, which
    ' load the drives.
    Me.tvSource.SelectedNode = Me.tvSource.Nodes(0)
    Me.tvSource.Nodes(0).Expand()

PROC_EXIT:
    Exit Sub

PROC_ERR:

    Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
    GoTo PROC_EXIT
  End Sub


  Public Sub UpdateProgressBar()
    On Error Resume Next
    pgb.PerformStep()
  End Sub

  ''' <summary>
  ''' Resets the bar to zero with a step of one. A negative maximum becomes 0, which happens when
  ''' there is nothing to count.
  ''' </summary>
  Public Sub initiateProgressBar(ByVal MaxVal As Integer)
    On Error Resume Next
    With pgb
      .Value = 0
      .Minimum = 0
      .Maximum = IIf(MaxVal < 0, 0, MaxVal)
      .Step = 1
    End With
  End Sub

  ''' <summary>
  ''' Called after each task to clear the status text and return the progress bar to an empty 0-100
  ''' range.
  ''' </summary>
  Public Sub ResetStatusBar()
    Functions.SetStatus("")
    initiateProgressBar(100)
  End Sub

  ''' <summary>
  ''' Places the progress bar over the second status-bar panel, just right of the first panel, and
  ''' brings it to the front so the panel does not hide it.
  ''' </summary>
  Private Sub SetProgressBar()
    With Me.pgb
      .Left = Status.Panels.Item(0).Width + 2
      .Width = Status.Panels.Item(1).Width - 2
      .Top = 2
      .Height = Status.Height - 2
      .Visible = True
      .BringToFront()
    End With
  End Sub

End Class
