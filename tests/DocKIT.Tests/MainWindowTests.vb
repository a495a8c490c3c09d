Imports DocKIT
Imports DocKIT.Functions
Imports Microsoft.SharePoint
Imports Xunit

''' <summary>
''' The main window's jobs, each from its menu, toolbar button or popup item to its result in the
''' SharePoint stand-in's store (the server the test command starts, port DOCKIT_SP_PORT).
''' </summary>
Public Class MainWindowTests
    Inherits MainWindowDriver

    ''' <summary>
    ''' Each test gets a fresh driver with its own temp folder, files and main window; False starts
    ''' no portal farm, so Url stays on the run's own server at DOCKIT_SP_PORT.
    ''' </summary>
    Public Sub New()
        MyBase.New(False)
    End Sub

    ' ---------------------------------------------------------------------------------------
    ' 1. Browse the source

    <Fact>
    Public Sub SourceListsDriveFoldersAndFilesWithTypeSizeDateSortsAndOpens()
        ' SelectSource walks My Computer, "/:" and each part of Temp's path, so the list shows the
        ' temp folder's contents: FileA with 3000 bytes, b.csv and the SubDir folder.
        SelectSource(Temp)
        Dim a As ListViewItem = Row(frm.lvwSrc, FileA)
        Assert.NotNull(a)
        Assert.Equal("Size", frm.lvwSrc.Columns(1).Text)
        Assert.Equal("File Folder", Row(frm.lvwSrc, SubDir).SubItems(2).Text)
        Assert.True(a.ImageIndex >= 0)
        ' FileA holds 3000 characters, so whatever unit the size cell uses, its text carries a 3.
        Assert.Contains("3", a.SubItems(1).Text)
        Assert.NotEqual("", a.SubItems(2).Text.Trim)
        ' The fourth cell is the file's date, and it must parse as one.
        Assert.True(IsDate(a.SubItems(3).Text))
        ' The name column's first click sorts ascending: b.csv above the dkt... file.
        frm.GetType.GetMethod("lvwSrc_ColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, New Object() {frm.lvwSrc, New ColumnClickEventArgs(0)})
        ' Order is compared by IndexOf, and Row finds entries by text, so the check holds however
        ' the other rows fall.
        Assert.True(frm.lvwSrc.Items.IndexOf(Row(frm.lvwSrc, "b.csv")) < frm.lvwSrc.Items.IndexOf(Row(frm.lvwSrc, FileA)))
        ' Size column sorted twice: descending puts the largest file (a.txt) above b.csv.
        frm.GetType.GetMethod("lvwSrc_ColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, New Object() {frm.lvwSrc, New ColumnClickEventArgs(1)})
        ' The first click on a new column sorts it ascending, as the name column's did; this
        ' repeat click reverses it.
        frm.GetType.GetMethod("lvwSrc_ColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, New Object() {frm.lvwSrc, New ColumnClickEventArgs(1)})
        Assert.True(frm.lvwSrc.Items.IndexOf(Row(frm.lvwSrc, FileA)) < frm.lvwSrc.Items.IndexOf(Row(frm.lvwSrc, "b.csv")))
        ' Double-click on a folder row opens its node and lists its files.
        frm.lvwSrc.FocusedItem = Row(frm.lvwSrc, SubDir)
        ' The handler is private, so it is invoked through reflection with an empty EventArgs; the
        ' row it opens is the one set as FocusedItem just before.
        frm.GetType.GetMethod("lvwSrc_DoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, New Object() {frm.lvwSrc, EventArgs.Empty})
        ' Opening the folder moves the tree's selection to its node, and the list then shows
        ' q1.txt, the one file written into SubDir.
        Assert.Equal(SubDir, frm.tvSource.SelectedNode.Text)
        Assert.NotNull(Row(frm.lvwSrc, "q1.txt"))
    End Sub

    <Fact>
    Public Sub EntireNetworkListsNothingWithoutOS()
        ' Child returns Nothing when no node has the text, so a missing "Entire Network" node
        ' fails at the next line rather than at an assert.
        Dim n As TreeNode = Child(frm.tvSource.Nodes, "Entire Network")
        frm.tvSource.SelectedNode = n
        n.Expand()
        Application.DoEvents()
        ' Selecting and expanding the node must add no child nodes and no rows to the file list.
        Assert.Equal(0, n.Nodes.Count)
        Assert.Equal(0, frm.lvwSrc.Items.Count)
    End Sub

    ' ---------------------------------------------------------------------------------------
    ' 2. Connect, 3. Browse the destination

    <Fact>
    Public Sub ConnectFillsDestinationWithTheSitesLibraries()
        ' Connect queues the frmConnect step and clicks the toolbar button; the dialog is modal
        ' and served from the driver's timer, so this returns only after it has closed.
        Connect()
        ' Boxes is joined so any message box raised while connecting appears in the failure text;
        ' an empty string means none was shown.
        Assert.Equal("", String.Join(vbLf, Boxes))
        ' The server name box holds the driver's Url exactly, trailing slash included.
        Assert.Equal(Url, frm.txtServerName.Text)
        Dim root As TreeNode = frm.tvDestination.Nodes(0)
        Assert.Equal("Team Web Site", root.Text)
        Dim docs As TreeNode = SelectDest("Document Libraries", "Shared Documents")
        ' The library node's Tag marks its kind; a document library node carries "DoLib".
        Assert.Equal("DoLib", docs.Tag)
        ' Refresh is enabled once a destination has been loaded.
        Assert.True(frm.TlbrMiddleRefresh.Enabled)
    End Sub

    <Fact>
    Public Sub RefreshDestinationReloadsTheStoreAndAsksBeforeDroppingTheQueue()
        Connect()
        Dim name As String = IO.Path.GetFileName(Temp)
        ' The library is added straight to the store after connecting, so the tree can show it
        ' only if refresh reloads from the store.
        OpenWeb().Lists.Add(name, "", SPListTemplateType.DocumentLibrary)
        ' One queued item makes refresh ask before it drops the queue.
        GobjItems.Add(Temp, "Shared Documents", "Shared Documents")
        ' The driver's timer reads BoxAnswer when it clicks a box's button, so it must be set
        ' before the click that raises the box.
        BoxAnswer = "No"
        frm.MnuFileRefreshDestination.PerformClick()
        ' Answering No leaves the queue with its one item.
        Assert.Equal(1, GobjItems.Count)
        BoxAnswer = "Yes"
        ' The toolbar Refresh asks the same question; answering Yes empties the queue and reloads.
        Click(frm.TlbrMiddleRefresh)
        Assert.Equal(0, GobjItems.Count)
        ' Exactly two boxes: one question per refresh and nothing else.
        Assert.Equal(2, Boxes.Count)
        ' SelectDest expands the category and finds the library added to the store, so the tree
        ' was rebuilt from it.
        Assert.NotNull(SelectDest("Document Libraries", name))
    End Sub

    ' ---------------------------------------------------------------------------------------
    ' 4. Add and Remove

    <Fact>
    Public Sub AddQueuesFilesFoldersAndNewLibrariesAndRemoveTakesThemOff()
        Connect()
        ' A file from the list, by the popup; Remove takes its row off again.
        SelectSource(Temp)
        ' Selecting the row makes Add take this file rather than the folder selected in the tree.
        Row(frm.lvwSrc, FileA).Selected = True
        ' Size and type cells are kept from before Add, to check below that queueing leaves them
        ' unchanged.
        Dim cells As String = Row(frm.lvwSrc, FileA).SubItems(1).Text & "|" & Row(frm.lvwSrc, FileA).SubItems(2).Text
        SelectDest("Document Libraries", "Shared Documents")
        frm.MnuPopupAdd.PerformClick()
        ' The queued path may carry backslashes; replacing them lets it match the forward-slash
        ' temp path.
        Assert.Equal(IO.Path.Combine(Temp, FileA), GobjItems(0).Path.Replace("\", "/"))
        ' The source row keeps its size and type cells, in its own line, and the queued row shows them too.
        Dim src As ListViewItem = Row(frm.lvwSrc, FileA)
        Assert.Equal(cells, src.SubItems(1).Text & "|" & src.SubItems(2).Text)
        ' The row and its size cell share the same Y, so the cells are drawn on the row's own
        ' line.
        Assert.Equal(src.Bounds.Y, src.SubItems(1).Bounds.Y)
        Assert.Equal(cells, Row(frm.lvwDest, FileA).SubItems(1).Text & "|" & Row(frm.lvwDest, FileA).SubItems(2).Text)
        ' Clearing first leaves FileA as the only selected row, so Remove takes off just that one.
        frm.lvwDest.SelectedItems.Clear()
        Row(frm.lvwDest, FileA).Selected = True
        Row(frm.lvwDest, FileA).Focused = True
        Click(frm.TlbrMiddleRemove)
        ' Remove empties the queue and takes the row off the destination list too.
        Assert.Equal(0, GobjItems.Count)
        Assert.Null(Row(frm.lvwDest, FileA))
        ' A folder from the tree, by the toolbar.
        SelectSource(Temp & "/" & SubDir)
        SelectDest("Document Libraries", "Shared Documents")
        Click(frm.TlbrMiddleAdd)
        ' The queue was emptied by Remove, so the folder sits at index 0.
        Assert.Equal(IO.Path.Combine(Temp, SubDir), GobjItems(0).Path.Replace("\", "/"))
        ' A folder on the category becomes a new library.
        SelectSource(Temp)
        ' The destination is the "Document Libraries" category node rather than a library below
        ' it.
        SelectDest("Document Libraries")
        Click(frm.TlbrMiddleAdd)
        ' The new library takes the source folder's name, the temp folder's own name.
        Assert.Equal(IO.Path.GetFileName(Temp), GobjNewLibraries(0).Name)
        ' None of the three adds raised a message box.
        Assert.Equal(0, Boxes.Count)
    End Sub

    <Fact>
    Public Sub AddRefusesDuplicatesAndExistingLibraryNames()
        Connect()
        ' A source folder named like the site's existing library, to clash when added on the
        ' category.
        IO.Directory.CreateDirectory(IO.Path.Combine(Temp, "Shared Documents"))
        SelectSource(Temp)
        Row(frm.lvwSrc, FileA).Selected = True
        SelectDest("Document Libraries", "Shared Documents")
        Click(frm.TlbrMiddleAdd)
        ' The second Add of the same file to the same library is refused with a box, so the queue
        ' keeps one item.
        Click(frm.TlbrMiddleAdd)
        Assert.Equal(1, GobjItems.Count)
        ' On the category: a folder named like an existing library, and a new library twice.
        SelectSource(Temp)
        Row(frm.lvwSrc, "Shared Documents").Selected = True
        SelectDest("Document Libraries")
        ' Adding the folder named "Shared Documents" on the category is refused, as a library of
        ' that name exists.
        Click(frm.TlbrMiddleAdd)
        ' SubDir has a fresh name, so its first Add on the category queues a new library and the
        ' second repeats it.
        SelectSource(Temp & "/" & SubDir)
        SelectDest("Document Libraries")
        Click(frm.TlbrMiddleAdd)
        Click(frm.TlbrMiddleAdd)
        Assert.Equal(1, GobjNewLibraries.Count)
        ' Three boxes, in the order of the refused adds: duplicate item, existing library, then
        ' duplicate new library.
        Assert.Equal(3, Boxes.Count)
        Assert.Contains("already added to the same destination", Boxes(0))
        Assert.Contains("A library/list with name 'Shared Documents' already exists", Boxes(1))
        Assert.Contains("already exists in the current import list", Boxes(2))
    End Sub

    ' ---------------------------------------------------------------------------------------
    ' 5. Import

    <Fact>
    Public Sub ImportPutsQueuedFilesFoldersAndNewLibrariesInTheStore()
        Connect()
        SelectSource(Temp)
        Row(frm.lvwSrc, FileA).Selected = True
        SelectDest("Document Libraries", "Shared Documents")
        ' The file into Shared Documents; the next two adds queue SubDir there and Temp as a new
        ' library.
        Click(frm.TlbrMiddleAdd)
        SelectSource(Temp & "/" & SubDir)
        SelectDest("Document Libraries", "Shared Documents")
        Click(frm.TlbrMiddleAdd)
        SelectSource(Temp)
        SelectDest("Document Libraries")
        Click(frm.TlbrMiddleAdd)
        ' Queued before Import so the check-in dialog shown during the import is answered with OK
        ' by the timer.
        WhenShown(Of frmCheckIn)(Sub(d) d.cmdOk.PerformClick())
        ' The asserts below rely on the import having finished when this click returns.
        Click(frm.TlbrMiddleImport)
        Dim web As SPWeb = OpenWeb()
        Assert.True(web.GetFile("Shared Documents/" & FileA).Exists)
        ' The folder is created inside the library with its file in it.
        Assert.True(web.GetFile("Shared Documents/" & SubDir & "/q1.txt").Exists)
        Dim nl As String = IO.Path.GetFileName(Temp)
        ' The new library is a document library named after Temp, holding Temp's top-level files
        ' such as b.csv.
        Assert.Equal(SPListTemplateType.DocumentLibrary, web.Lists(nl).BaseTemplate)
        Assert.True(web.GetFile(nl & "/b.csv").Exists)
        Assert.Contains("Import process completed", String.Join(vbLf, Boxes))
        ' The activity log file named by usrImportLib.ActLogFileName exists once the import is
        ' done.
        Assert.True(IO.File.Exists(usrImportLib.ActLogFileName))
        ' A full licence reconnects once the activity log is handed on: the queue is empty and the
        ' library lists the folder and file from the store.
        Assert.Equal(0, GobjItems.Count + GobjNewLibraries.Count + GobjDistinctLibraries.Count)
        ' SelectDest reads the reconnected tree, so this listing comes from the store rather than
        ' the queue.
        SelectDest("Document Libraries", "Shared Documents")
        Assert.Equal("Folder", Row(frm.lvwDest, SubDir).SubItems(2).Text)
        ' 3000 bytes show as "3 KB" in the destination's size cell.
        Assert.Equal("3 KB", Row(frm.lvwDest, FileA).SubItems(1).Text)
    End Sub

    ' ---------------------------------------------------------------------------------------
    ' 6. Create Document Library and Picture Library

    <Fact>
    Public Sub CreateLibraryMakesDocumentAndPictureLibraries()
        Connect()
        Dim name As String = IO.Path.GetFileName(Temp)
        ' The dialog's template names are kept to check that more than one is offered.
        Dim templates As New List(Of String)
        ' Queued before the click that opens the dialog; the first frmCreateLib shown takes this
        ' step.
        WhenShown(Of frmCreateLib)(Sub(d)
                                       For Each t As String In d.CmbDocumentTemplates.Items
                                           templates.Add(t)
                                       Next
                                       d.TxtName.Text = name & "D"
                                       d.CmdCreate.PerformClick()
                                   End Sub)
        ' The document library comes from the toolbar popup, with no destination node selected
        ' first.
        frm.MnuTlbrPopupCreateDocLIB.PerformClick()
        ' Steps run in the order queued, so this second one waits for the next frmCreateLib, the
        ' one opened for picture libraries.
        WhenShown(Of frmCreateLib)(Sub(d)
                                       d.TxtName.Text = name & "P"
                                       d.CmdCreate.PerformClick()
                                   End Sub)
        ' The picture library item is on the "Picture Libraries" node's popup, so that node is
        ' selected first.
        SelectDest("Picture Libraries")
        frm.MnuPopupCreatePicLIB.PerformClick()
        ' Checked after both dialogs closed, since the list was filled inside the first step.
        Assert.True(templates.Count > 1)
        Dim web As SPWeb = OpenWeb()
        Assert.Equal(SPListTemplateType.DocumentLibrary, web.Lists(name & "D").BaseTemplate)
        Assert.Equal(SPListTemplateType.PictureLibrary, web.Lists(name & "P").BaseTemplate)
        ' Nodes(0) and Nodes(1) under the site are the document and picture library categories;
        ' both new libraries show without a refresh.
        Assert.NotNull(Child(frm.tvDestination.Nodes(0).Nodes(0).Nodes, name & "D"))
        Assert.NotNull(Child(frm.tvDestination.Nodes(0).Nodes(1).Nodes, name & "P"))
    End Sub

    <Fact>
    Public Sub CreateLibraryRefusesEmptyExistingAndQueuedNames()
        Connect()
        ' A queued new library: its name is in the queue only, not yet in the store.
        GobjNewLibraries.Add("Queued", Temp, SPListTemplateType.DocumentLibrary)
        Dim count As Integer = OpenWeb().Lists.Count
        WhenShown(Of frmCreateLib)(Sub(d)
                                       ' All three names are tried in one dialog; each refusal's
                                       ' box is answered by the timer while the dialog stays open,
                                       ' and the blank " " counts as an empty name.
                                       For Each n As String In New String() {" ", "Shared Documents", "Queued"}
                                           d.TxtName.Text = n
                                           d.CmdCreate.PerformClick()
                                       Next
                                       ' Cancel closes the dialog so the menu click can return.
                                       d.CmCancel.PerformClick()
                                   End Sub)
        frm.MnuTlbrPopupCreateDocLIB.PerformClick()
        Assert.Equal(3, Boxes.Count)
        Assert.Contains("Please enter the library name", Boxes(0))
        Assert.Contains("already in use", Boxes(1))
        Assert.Contains("current import list", Boxes(2))
        ' None of the refused names created a list.
        Assert.Equal(count, OpenWeb().Lists.Count)
    End Sub

    ' ---------------------------------------------------------------------------------------
    ' 7. Create Site (from frmConnect)

    ' Opens frmConnect, runs AAct on it with the team site selected, then cancels it.
    Private Sub OnConnectSite(ByVal AAct As Action(Of frmConnect))
        ' The team site is the first node under the virtual server, as in Connect.
        OnConnect(Sub(d, vs)
                      d.tvTarget.SelectedNode = vs.Nodes(0)
                      AAct(d)
                      ' Cancel closes frmConnect without its OK, so the step ends and the toolbar
                      ' click returns.
                      d.cmdCancel.PerformClick()
                  End Sub)
    End Sub

    <Fact>
    Public Sub CreateSiteMakesDocumentWorkspaceAndMeetingWorkspaceUnderIt()
        Dim name As String = IO.Path.GetFileName(Temp)
        ' The create-site dialogs open from frmConnect, so their steps are queued inside the
        ' frmConnect step, each just before the Create click that shows it.
        OnConnectSite(Sub(c)
                          WhenShown(Of frmCreateSite)(Sub(d)
                                                          d.txtSiteTitle.Text = "Docs " & name
                                                          d.txtSitename.Text = name & "d"
                                                          d.cmbTemplate.SelectedIndex = 2
                                                          d.cmdCreate.PerformClick()
                                                      End Sub)
                          ' Create opens frmCreateSite for the selected team site, and the step
                          ' queued above fills and submits it.
                          c.cmdCreate.PerformClick()
                          ' The new workspace under the site; meeting workspaces are offered there.
                          c.tvTarget.SelectedNode.Expand()
                          For Each n As TreeNode In c.tvTarget.SelectedNode.Nodes
                              ' The new web is found by its Tag, a string ending in "/" and the
                              ' web's name.
                              If CStr(n.Tag).EndsWith("/" & name & "d") Then c.tvTarget.SelectedNode = n : Exit For
                          Next
                          ' A second step for the next frmCreateSite, which opens under the
                          ' workspace just selected.
                          WhenShown(Of frmCreateSite)(Sub(d)
                                                          d.txtSiteTitle.Text = "Meeting " & name
                                                          d.txtSitename.Text = name & "m"
                                                          d.cmbTemplate.SelectedIndex = 3
                                                          d.cmdCreate.PerformClick()
                                                      End Sub)
                          ' Create again, now under the new workspace.
                          c.cmdCreate.PerformClick()
                      End Sub)
        ' The assert message is every box text, so a failure shows what was said.
        Assert.True(2 = Boxes.FindAll(Function(b) b.Contains("Site created successfully")).Count, String.Join(vbLf, Boxes))
        ' The workspace is opened at its own url under the root site.
        Dim ws As SPWeb = New SPSite(Url & name & "d").OpenWeb()
        Assert.Equal("Docs " & name, ws.Title)
        Assert.Equal(2, ws.Configuration)
        Dim found As String = ""
        ' Each child web's url and template are joined so one Contains finds the meeting workspace
        ' by its name and its "MPS" template.
        For Each w As SPWeb In ws.Webs
            found &= w.Url & "|" & w.WebTemplate & ";"
        Next
        Assert.Contains(name & "m|MPS", found)
    End Sub

    <Fact>
    Public Sub CreateSiteRefusesEmptyBadAndExistingNames()
        Dim taken As String = IO.Path.GetFileName(Temp)
        ' A web made straight in the store, from the site's second template for 1033, so the last
        ' name tried below is taken.
        OpenWeb().Webs.Add(taken, "Taken", "", 1033, New SPSite(Url).GetWebTemplates(1033)(1), False, False)
        OnConnectSite(Sub(c)
                          WhenShown(Of frmCreateSite)(Sub(d)
                                                          d.cmbTemplate.SelectedIndex = 1
                                                          d.txtSiteTitle.Text = "T"
                                                          ' Four names in order: empty, one with "#", one
                                                          ' starting with a period, then the taken one; each
                                                          ' gives one box.
                                                          For Each n As String In New String() {"", "a#b", ".a", taken}
                                                              d.txtSitename.Text = n
                                                              d.cmdCreate.PerformClick()
                                                          Next
                                                          ' Cancel closes the create-site dialog after the
                                                          ' refusals; the frmConnect step then cancels that
                                                          ' dialog too.
                                                          d.cmdCancel.PerformClick()
                                                      End Sub)
                          c.cmdCreate.PerformClick()
                      End Sub)
        ' Four boxes, one per refused name, and no success box among them.
        Assert.Equal(4, Boxes.Count)
        Assert.Contains("Please enter the site name", Boxes(0))
        Assert.Contains("not valid", Boxes(1))
        Assert.Contains("period", Boxes(2))
        Assert.Contains("already in use", Boxes(3))
    End Sub

    ' ---------------------------------------------------------------------------------------
    ' 8. Manage permissions

    <Fact>
    Public Sub ManageSitePermissionsAddsUserSiteGroupAndCrossSiteGroup()
        Connect()
        Dim name As String = IO.Path.GetFileName(Temp)
        ' A sub-web with site groups of its own: the site's users keep only the site's groups.
        OpenWeb().Webs.Add(name & "u", "U", "", 1033, New SPSite(Url).GetWebTemplates(1033)(1), True, False)
        Dim listed As New List(Of String)
        Dim rootRoles As String = "", owner As String = ""
        ' The whole permission session runs in one step: the steps for frmCreateUsers and
        ' frmNewsitegrp are queued just before the buttons that open them, and each dialog opens
        ' and closes while this step runs.
        WhenShown(Of frmMngPermission)(Sub(d)
                                           ' The first listing, before any additions; the same
                                           ' list later gets the second listing too.
                                           For Each li As ListViewItem In d.Lview.Items
                                               listed.Add(li.Text)
                                           Next
                                           WhenShown(Of frmCreateUsers)(Sub(u)
                                                                            ' A domain-style account given the Reader role.
                                                                            u.txtUsername.Text = "DOMAIN\" & name
                                                                            Row(u.Lview, "Reader").Checked = True
                                                                            u.cmdAdduser.PerformClick()
                                                                        End Sub)
                                           d.cmdAdduser.PerformClick()
                                           WhenShown(Of frmCreateUsers)(Sub(u)
                                                                            ' A name without a domain part, given Contributor;
                                                                            ' the store then holds it as a site group.
                                                                            u.txtUsername.Text = name & "x"
                                                                            Row(u.Lview, "Contributor").Checked = True
                                                                            u.cmdAdduser.PerformClick()
                                                                        End Sub)
                                           d.cmdAdduser.PerformClick()
                                           WhenShown(Of frmNewsitegrp)(Sub(g)
                                                                           g.txtSitegroupname.Text = name & "g"
                                                                           g.Ch_vp.Checked = True
                                                                           g.cmdCreate.PerformClick()
                                                                       End Sub)
                                           d.cmdNewsitegrp.PerformClick()
                                           For Each li As ListViewItem In d.Lview.Items
                                               listed.Add(li.Text)
                                           Next
                                           ' Cells are read before Cancel, while the dialog's list
                                           ' is still there.
                                           rootRoles = Row(d.Lview, "root").SubItems(2).Text
                                           owner = Row(d.Lview, name & "x").SubItems(1).Text
                                           d.cmdCancel.PerformClick()
                                       End Sub)
        frm.MnuTlbrPopupManageSitePerm.PerformClick()
        Assert.Contains("root", listed)
        ' The domain user is listed by its bare name, without "DOMAIN\".
        Assert.Contains(name, listed)
        Assert.Contains(name & "g", listed)
        ' root's third cell reads Administrator, and the new group's second cell reads root.
        Assert.Equal("Administrator", rootRoles)
        Assert.Equal("root", owner)
        Dim web As SPWeb = OpenWeb()
        ' The Reader role holds the user under "DOMAIN\" plus its name, while its Name is the bare
        ' name.
        Assert.Equal(name, web.Roles("Reader").Users("DOMAIN\" & name).Name)
        Assert.Equal(name & "x", web.SiteGroups(name & "x").Name)
        ' The new site group appears among the web's roles.
        Assert.NotNull(web.Roles(name & "g"))
    End Sub

    <Fact>
    Public Sub ManageLibraryPermissionsAddsASiteGroupToTheLibrary()
        Connect()
        ' The library is selected first so the list permission item works on Shared Documents.
        SelectDest("Document Libraries", "Shared Documents")
        WhenShown(Of frmMngPermission)(Sub(d)
                                           WhenShown(Of frmCreateUsers)(Sub(u)
                                                                            ' "Reader" names an existing site group, added to
                                                                            ' the library with Manage Lists ticked.
                                                                            u.txtUsername.Text = "Reader"
                                                                            Row(u.Lview, "Manage Lists").Checked = True
                                                                            u.cmdAdduser.PerformClick()
                                                                        End Sub)
                                           d.cmdAdduser.PerformClick()
                                           d.cmdCancel.PerformClick()
                                       End Sub)
        frm.MnuPopupManageListPerm.PerformClick()
        Dim web As SPWeb = OpenWeb()
        ' The library's entry for the Reader role has exactly ManageLists as its mask.
        Assert.Equal(SPRights.ManageLists, web.Lists("Shared Documents").Permissions(web.Roles("Reader")).PermissionMask)
    End Sub

    <Fact>
    Public Sub NewSiteGroupRefusesEmptyBadAndExistingNames()
        Connect()
        ' Roles are counted, as new site groups show up there.
        Dim count As Integer = OpenWeb().Roles.Count
        WhenShown(Of frmMngPermission)(Sub(d)
                                           WhenShown(Of frmNewsitegrp)(Sub(g)
                                                                           g.Ch_vp.Checked = True
                                                                           ' Empty, one with ";", then "reader", which clashes
                                                                           ' with the existing Reader role although its case
                                                                           ' differs.
                                                                           For Each n As String In New String() {"", "a;b", "reader"}
                                                                               g.txtSitegroupname.Text = n
                                                                               g.cmdCreate.PerformClick()
                                                                           Next
                                                                           g.cmdCancel.PerformClick()
                                                                       End Sub)
                                           d.cmdNewsitegrp.PerformClick()
                                           d.cmdCancel.PerformClick()
                                       End Sub)
        frm.MnuTlbrPopupManageSitePerm.PerformClick()
        Assert.Equal(3, Boxes.Count)
        Assert.Contains("Please enter the name", Boxes(0))
        Assert.Contains("not valid", Boxes(1))
        Assert.Contains("already exists", Boxes(2))
        ' No role was added by any refused name.
        Assert.Equal(count, OpenWeb().Roles.Count)
    End Sub

    ' ---------------------------------------------------------------------------------------
    ' 9. View Columns

    <Fact>
    Public Sub ViewColumnsListsTheLibrarysOwnColumns()
        Dim name As String = IO.Path.GetFileName(Temp)
        ' The column is added before connecting so the library loads with it; the third argument
        ' makes it required, which the dialog shows as True.
        OpenWeb().Lists("Shared Documents").Fields.Add(name, SPFieldType.Number, True)
        Connect()
        SelectDest("Document Libraries", "Shared Documents")
        Dim cols As New List(Of String)
        WhenShown(Of frmshowColumndetails)(Sub(d)
                                               For Each li As ListViewItem In d.ListView1.Items
                                                   cols.Add(li.Text & "|" & li.SubItems(1).Text & "|" & li.SubItems(2).Text)
                                               Next
                                               d.cmdClose.PerformClick()
                                           End Sub)
        frm.MnuTlbrPopupViewColumns.PerformClick()
        ' Each row is joined as name, type and third cell, e.g. the new column as its name plus
        ' "|Number|True".
        Assert.Contains(name & "|Number|True", cols)
    End Sub

    ' ---------------------------------------------------------------------------------------
    ' 10. About, Help, Exit

    <Fact>
    Public Sub AboutShowsTheLicenceAndActivateIsRefused()
        Dim texts As New List(Of String)
        WhenShown(Of frmAbout)(Sub(d)
                                   texts.Add(d.TxtLicense.Text)
                                   ' Register's refusal replaces the licence text with an error.
                                   d.CmdRegister.PerformClick()
                                   texts.Add(d.TxtLicense.Text)
                                   d.CmdClose.PerformClick()
                               End Sub)
        ' Finally runs StartBehindLicence once more and disposes the window it returns, even if
        ' the About step fails.
        Try
            frm.MnuHelpAbout.PerformClick()
        Finally
            StartBehindLicence().Dispose()
        End Try
        ' Before Register the text shows the licence type; after it, the retrieval error.
        Assert.Contains("License Type:", texts(0))
        Assert.Contains("Unable to retrieve license information", texts(1))
    End Sub

    <Fact>
    Public Sub HelpHandsTheHelpFileToTheOpener()
        ' A failed open, or a missing help file, says "Unable to load help file."
        frm.MnuHelpHelpTopics.PerformClick()
        ' No box at all means the help file was handed on without that failure message.
        Assert.Empty(Boxes)
    End Sub

    <Fact>
    Public Sub ExitAsksOnlyWhileItemsAreQueued()
        ' One queued item makes Exit ask before closing.
        GobjItems.Add(Temp, "Shared Documents", "Shared Documents")
        BoxAnswer = "No"
        ' Answering No keeps the window open.
        frm.MnuFileExit.PerformClick()
        Assert.True(frm.Visible)
        BoxAnswer = "Yes"
        ' Answering Yes on the same question closes it.
        frm.MnuFileExit.PerformClick()
        Assert.False(frm.Visible)
        ' One box per Exit click, and the second one's text is the close question.
        Assert.Equal(2, Boxes.Count)
        Assert.Contains("Do you want to close", Boxes(1))
    End Sub

End Class
