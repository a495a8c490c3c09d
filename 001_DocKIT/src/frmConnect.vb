' Builds a lazily loaded tree of the local machine's SharePoint virtual servers, site collections,
' areas, sub-sites, libraries and folders, and lets the user pick one as the connection target.
' LoadDetails fills the first level once, and any node that can be opened gets a "Loading..."
' child. DoExpandNode swaps that child for real children on expand, and BeforeCollapse puts it
' back so the next expand reloads fresh data. A node's Tag records its kind: a Guid for a virtual
' server, "A" or "S" followed by a URL for areas and sites, "DoLib"/"PiLib" for libraries and
' "Docs" for folders. cmdOk_Click reads the selected tag, writes the shared connection state
' (GlobalUrl, GStr_SiteName, GBln_IsArea, frmMan.txtServerName, frmCondImportSet fields) and
' closes with OK. MBln_ConnectToFolder chooses between connecting to a site and connecting to a
' library or folder.
Imports Microsoft.SharePoint
Imports Microsoft.SharePoint.Administration

Public Class frmConnect

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' When True, expanding sites and areas also lists their libraries and folders, and OK is
    ''' disabled on site and area nodes so only a library or folder can be chosen.
    ''' </summary>
    Public MBln_ConnectToFolder As Boolean = False

    ''' <summary>
    ''' Activated fires each time the form regains focus; the node count, converted to Boolean, is
    ''' nonzero after the first load, so the tree is built only once.
    ''' </summary>
    Private Sub frmConnect_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Me.tvTarget.GetNodeCount(False) Then Exit Sub
        Me.tvTarget.ImageList = frmMan.imgDestination
        LoadDetails()
        System.GC.Collect()
    End Sub

    ''' <summary>
    ''' Both buttons are disabled first, so every early exit leaves nothing selectable: the root
    ''' machine node (no parent), untagged nodes and virtual server nodes (Guid tag) cannot be
    ''' chosen.
    ''' </summary>
    Private Sub tvTarget_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvTarget.AfterSelect
        cmdCreate.Enabled = False
        cmdOk.Enabled = False
        If IsNothing(e.Node) Then Exit Sub
        If IsNothing(e.Node.Parent) Or IsNothing(e.Node.Tag) Then Exit Sub
        If e.Node.Tag.GetType.FullName = "System.Guid" Then Exit Sub
        ' The root is tagged "Server", which also starts with "S", but it has no parent and has
        ' already been rejected above.
        If e.Node.Tag.ToString.StartsWith("A") Then
            cmdOk.Enabled = Not MBln_ConnectToFolder
        ElseIf e.Node.Tag.ToString.StartsWith("S") Then
            cmdOk.Enabled = Not MBln_ConnectToFolder
            cmdCreate.Enabled = True
        Else
            ' Library ("DoLib"/"PiLib") and folder ("Docs") nodes are only added in folder mode,
            ' so OK is enabled for them regardless of the flag.
            cmdOk.Enabled = True
        End If
    End Sub

    Private Sub tvTarget_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvTarget.AfterExpand
        DoExpandNode(e)
    End Sub

    ''' <summary>
    ''' Replacing the children with one placeholder makes the next expand run DoExpandNode again and
    ''' reload from SharePoint; the root keeps its virtual server children because it has no parent.
    ''' </summary>
    Private Sub tvTarget_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvTarget.BeforeCollapse
        If IsNothing(e.Node.Parent) Then Exit Sub
        e.Node.Nodes.Clear()
        Dim strText As String

        strText = ""

        ' Guid tags are skipped before the Select so they are never compared with the string
        ' cases; any unmatched tag gives the text "Loading ...".
        If e.Node.Tag.GetType.ToString <> "System.Guid" Then
            Select Case e.Node.Tag
                Case "Top"
                    strText = "libraries"
                Case "DocLib"
                    strText = "document libraries"
                Case "PicLib"
                    strText = "picture libraries"
            End Select
        End If
        e.Node.Nodes.Add(New System.Windows.Forms.TreeNode("Loading " & strText & "...", 12, 12))
    End Sub

    ''' <summary>
    ''' GetNodeAt returns the node for the whole row, so the Bounds test clears the tooltip when the
    ''' pointer is on the blank part of the row rather than over the node text.
    ''' </summary>
    Private Sub tvTarget_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvTarget.MouseMove
        Dim tn As fennodexTreeNode

        tn = tvTarget.GetNodeAt(e.X, e.Y)
        If IsNothing(tn) Then
            tltpNode.SetToolTip(Me.tvTarget, "")
        Else
            If tn.Bounds.Contains(e.X, e.Y) Then
                tltpNode.SetToolTip(Me.tvTarget, tn.ToolTipText)
            Else
                tltpNode.SetToolTip(Me.tvTarget, "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Has two branches: an area or site node connects to that site, and a library or folder node
    ''' resolves the library and folder path under its nearest site. Err.Erl in the handler reports
    ''' the label of the failing statement. GBln_IsArea is True only for an "A" node with a
    ''' great-grandparent, so an area directly under a virtual server (server, then virtual server,
    ''' then node) counts as not an area. For an expired-area check the code climbs to the ancestor
    ''' whose grandparent is missing, the virtual server node, and passes its Guid tag to
    ''' IsAreaExpired.
    ''' </summary>
    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        On Error GoTo LocalErr

        Dim Node As System.Windows.Forms.TreeNode
        Dim objWeb As SPWeb
        Dim objSite As SPSite
        Dim Obj As fennodexTreeNode

1:          Node = tvTarget.SelectedNode
2:          If Node Is Nothing Then Exit Sub

3:          If Node.Tag.GetType.FullName = "System.Guid" Then Exit Sub
4:          Cursor.Current = Cursors.WaitCursor
5:          GBln_IsArea = Node.Tag.ToString.StartsWith("A")
6:          If GBln_IsArea Then GBln_IsArea = (Node.Parent.Parent.Parent Is Nothing) = False

7:          GlobalUrl = GetGlobalUrl(Node)
        ' Shared by both checks that reject a site which cannot be opened or whose Configuration
        ' is -1.
        Const c_msg As String = "Unable to connect the site. Please ensure the following" & vbCrLf & vbTab & "- IIS settings." & vbCrLf & vbTab & "- DNS settings." & vbCrLf & vbTab & "- Any URL redirection specified for the virtual server." & vbCrLf & vbTab & "- Template has been assigned for the site."
8:          If Node.Tag.ToString.StartsWith("A") Or Node.Tag.ToString.StartsWith("S") Then
9:              GBln_IsArea = Node.Tag.ToString.StartsWith("A")
10:             If GBln_IsArea Then GBln_IsArea = (Node.Parent.Parent.Parent Is Nothing) = False

            Dim strName As String
11:             strName = Mid(Node.Tag.ToString, 2)
12:             GStr_SiteName = Node.Text
13:             objSite = New SPSite(strName)
            objWeb = objSite.OpenWeb
14:             If objWeb Is Nothing Then
15:                 ShowMsg(c_msg, Me.Text, MessageBoxIcon.Stop)
                ' Each exit path disposes the site it opened before returning, since the dialog
                ' may be shown again.
                objSite.Dispose()
16:                 Cursor.Current = Cursors.Default
17:                 Exit Sub
            End If
19:             If objWeb.Configuration = -1 Then
20:                 ShowMsg(c_msg, Me.Text, MessageBoxIcon.Stop)

21:                 objWeb.Close()
22:                 objWeb.Dispose()
23:                 objWeb = Nothing
                objSite.Dispose()

24:                 Cursor.Current = Cursors.Default
25:                 Exit Sub
            End If

27:             GBlnIsTimein24Hrs = objWeb.RegionalSettings.Time24
28:             If GBln_IsArea Then
29:                 Dim tn As System.Windows.Forms.TreeNode
30:                 tn = tvTarget.SelectedNode
31:                 Do While Not tn.Parent.Parent Is Nothing
32:                     tn = tn.Parent
33:                 Loop
34:                 If IsAreaExpired(objWeb, tn.Tag) Then
35:                     ShowMsg("Cannot connect to an expired area.", Me.Text, MessageBoxIcon.Stop)

36:                     objWeb.Close()
37:                     objWeb.Dispose()
38:                     objWeb = Nothing
                    objSite.Dispose()

39:                     Cursor.Current = Cursors.Default
40:                     Exit Sub
                End If
42:             End If
43:             blnMeetingWs = tvTarget.SelectedNode.ImageIndex = 2
44:             ImageIndex = tvTarget.SelectedNode.ImageIndex
45:             frmMan.txtServerName.Text = strName & IIf(strName.EndsWith("/"), "", "/")
46:             Obj = tvTarget.SelectedNode
47:             frmMan.txtServerName.Tag = Obj.Title
48:             Cursor.Current = Cursors.Default
49:             objWeb.Close()
50:             objWeb.Dispose()
51:             objWeb = Nothing
            ' Setting DialogResult closes the modal dialog and hands OK to the caller, which then
            ' reads the globals set above.
            objSite.Dispose()
52:             DialogResult = System.Windows.Forms.DialogResult.OK
53:             Exit Sub
        End If
55:         If Node.Tag.ToString.StartsWith("Docs") Or Node.Tag.ToString.StartsWith("DoLib") Or Node.Tag.ToString.StartsWith("Pics") Or Node.Tag.ToString.StartsWith("PiLib") Then
56:             Dim blnLoop As Boolean
            ' The upward walk stops at the first "A" or "S" ancestor and takes GlobalUrl (with a
            ' trailing "/") and the site name from it; GetPath then fills the library name and
            ' folder path. The internal library name is the part of the folder path before the
            ' first "/", e.g. "Shared Documents/Reports" gives "Shared Documents"; a path without
            ' "/" is used whole.
            Dim strLibName As String, strLibFolder As String
57:             blnLoop = True
58:             strLibName = ""
59:             strLibFolder = ""
            Dim objTn As System.Windows.Forms.TreeNode
60:             objTn = tvTarget.SelectedNode
61:             Do While blnLoop And Not objTn Is Nothing
62:                 If objTn.Tag.ToString.StartsWith("A") Or objTn.Tag.ToString.StartsWith("S") Then
63:                     If objTn.Tag.ToString.StartsWith("A") Then GBln_IsArea = True
64:                     blnLoop = False
65:                     GlobalUrl = Mid(objTn.Tag.ToString, 2) & "/"
66:                     GStr_SiteName = objTn.Text
67:                     GBln_IsArea = objTn.Tag.ToString.StartsWith("A")
68:                     If GBln_IsArea Then GBln_IsArea = (objTn.Parent.Parent.Parent Is Nothing) = False
69:                 End If
70:                 objTn = objTn.Parent
71:             Loop
72:             GetPath(Node, strLibName, strLibFolder, GlobalUrl)
73:             frmCondImportSet.DefInstance.strFolderUrl = strLibFolder
74:             frmCondImportSet.DefInstance.strLibName = strLibName
75:             If InStr(strLibFolder, "/") > 0 Then
76:                 frmCondImportSet.DefInstance.MstrLibinternalName = Mid$(strLibFolder, 1, InStr(strLibFolder, "/") - 1)
77:             Else
78:                 frmCondImportSet.DefInstance.MstrLibinternalName = strLibFolder
79:             End If
80:             Cursor.Current = Cursors.Default
81:             DialogResult = System.Windows.Forms.DialogResult.OK
82:         Else
83:             ShowMsg("Select a valid Library or Folder name to connect.", Me.Text, MessageBoxIcon.Information)
84:         End If
        If Not IsNothing(objWeb) Then
85:             objWeb.Close()
86:             objWeb.Dispose()
87:             objWeb = Nothing
        End If
88:         Cursor.Current = Cursors.Default
89:         Exit Sub

' A failure is logged with the statement label and method name and the cursor is restored;
' DialogResult is not set, so the dialog stays open.
LocalErr:
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' The Create button is only enabled on "S" nodes, so the selected node's tag holds a site URL.
    ''' </summary>
    Private Sub cmdCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreate.Click
        CreateSite(tvTarget.SelectedNode)
    End Sub

    ''' <summary>
    ''' CollapseAll runs BeforeCollapse on every non-root node, turning its children into
    ''' placeholders, so nodes opened afterwards reload with names or titles as the newly chosen
    ''' option dictates.
    ''' </summary>
    Private Sub ViewOptionClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptByName.Click, OptByTitle.Click
        tvTarget.CollapseAll()
        tvTarget.Nodes(0).Expand()
    End Sub

    ''' <summary>
    ''' Shows a temporary machine node with a "Searching virtual servers..." child so the user sees
    ''' progress. It then builds a second, detached machine node tagged "Server" with one child per
    ''' virtual server and swaps it in at the end. BeginUpdate holds redrawing while the real node
    ''' is filled.
    ''' </summary>
    Public Sub LoadDetails()
        On Error GoTo LocalErr
        Dim objSites As SPVirtualServerCollection
        Dim objSite As SPVirtualServer
        Dim objGA As SPGlobalAdmin
        Dim objIIS As Object
        Const c_StatusMessage As String = "Retrieving IIS Configuration..."

        Cursor.Current = Cursors.WaitCursor

        Me.LblView.Text = "Show Sites" & IIf(blnIsSPS, "/Areas", "") & " by: "
        Me.Refresh()

        Dim tnNode As fennodexTreeNode
        Dim tnVirtual As fennodexTreeNode
        ' This first node is only a visible placeholder; it is removed when the finished node
        ' replaces the tree contents.
        tnNode = New fennodexTreeNode(System.Environment.MachineName.ToString, 17, "")

        'adding server node
        tvTarget.Nodes.Add(tnNode)
        tvTarget.SelectedNode = tnNode
        'adding dummy node
        tnNode.Nodes.Add(New fennodexTreeNode("Searching virtual servers...", 12, ""))
        tnNode.Expand()
        tvTarget.Refresh()
        tvTarget.BeginUpdate()
        ' The real root is built off-tree and added only after every virtual server has been
        ' processed.
        tnNode = New fennodexTreeNode(System.Environment.MachineName.ToString, 17, "")
        tnNode.Tag = "Server"

        ' An empty result from CheckIIS means IIS is usable; otherwise its text is shown and the
        ' placeholder's searching child is cleared. SelectedNode is still the temporary node added
        ' above.
        Dim strErr As String = CheckIIS()
        If strErr <> "" Then
            ShowMsg(strErr, ThisApp.ShortName, MessageBoxIcon.Information)
            BringToFront()
            SetStatus(String.Empty)
            tvTarget.SelectedNode.Nodes.Clear()
            tvTarget.EndUpdate()
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor

        SetStatus(c_StatusMessage)
1:          objGA = New SPGlobalAdmin
2:          objSites = objGA.VirtualServers
        frmMan.initiateProgressBar(objSites.Count)

3:          For Each objSite In objSites
4:              objIIS = GetObject("IIS://localhost/w3svc/" & objSite.IISInstanceId.ToString(), Nothing)

5:              tnVirtual = New fennodexTreeNode(objSite.Description & " [ " & objSite.Port.ToString() & " ]", 18, "")

6:              If objIIS.ServerState = 4 Or objIIS.ServerState = 6 Then
7:                  tnVirtual.Text = objSite.Description & " [ " & objSite.Port.ToString() & " ] (" & IIf(objIIS.ServerState = 4, "Stopped", "Paused") & ")"
8:                  tnVirtual.ForeColor = Color.FromArgb(255, 128, 128)
9:              Else
10:                 If objSite.State <> SPVirtualServerState.None Then
11:                     tnVirtual.Text = _
                        objSite.Description & " [ " & _
                        objSite.Port.ToString() & " ] (" & _
                        GetVSStatusString(objSite.State) & _
                    ")"
12:                     tnVirtual.ForeColor = Color.FromArgb(255, 128, 128)
13:                 Else
14:                     tnVirtual.Tag = GetTag(objSite.VirtualServerId)
15:                     tnVirtual.Nodes.Add(New fennodexTreeNode("Loading...", 12, ""))
16:                 End If
17:             End If
18:             tnNode.Nodes.Add(tnVirtual)
19:             tnVirtual = Nothing
20:             frmMan.UpdateProgressBar()
21:         Next
22:         objGA.Dispose()
23:         objGA = Nothing
24:         objSites = Nothing
25:         tvTarget.Nodes.Clear()
26:         tvTarget.Nodes.Add(tnNode)
27:         tnNode.Expand()
28:         tvTarget.SelectedNode = tnNode
29:         tnNode = Nothing
30:         tnVirtual = Nothing
31:         objIIS = Nothing
32:         tvTarget.EndUpdate()
33:         frmMan.ResetStatusBar()
34:         Cursor.Current = Cursors.Default
35:         System.GC.Collect()
        ' Leaves before the handler so a successful load does not fall into the error path.
        Exit Sub

' A "Failure decoding embedded permission set object." error is treated as an unsupported platform
' and ends the whole application with End. A failure reading the virtual server collection is
' reported as missing rights; any other failure shows its description. Both paths log the error
' and close the form.
LocalErr:
        If InStr(Err.Description, "Failure decoding embedded permission set object.") > 0 Then
            ShowMsg(ThisApp.ShortName & " v" & ThisApp.Version & " run only on windows server 2003." & vbCrLf & " SharePoint Portal Server 2003/Windows SharePoint Services 2003 should be installed in windows server 2003.", ThisApp.ShortName, MessageBoxIcon.Information)
            End
        End If
        If Err.Erl = 2 Then
            ShowMsg("Unable to enumerate virtual servers. Ensure the currently logged on user has sufficient rights.", ThisApp.ShortName, MessageBoxIcon.Information)
            Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
            frmMan.ResetStatusBar()
            Me.Close()
        Else
            ShowMsg("Unable to enumerate virtual servers." & vbCrLf & Err.Description, ThisApp.ShortName, MessageBoxIcon.Information)
            Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
            frmMan.ResetStatusBar()
            Me.Close()
        End If
        If Not objGA Is Nothing Then objGA.Dispose()
    End Sub

    ''' <summary>
    ''' With blnIsSPS the tag is the portal site ID found for the virtual server; otherwise it is
    ''' the virtual server ID. DoExpandNode tests the same flag, so each expand matches how the tag
    ''' was made.
    ''' </summary>
    Private Function GetTag(ByVal AGuid As Guid) As Guid
        If Not blnIsSPS Then Return AGuid
        Return GetSiteID(AGuid)
    End Function

    ''' <summary>
    ''' FindPortalSite is late bound; when it finds nothing, or any call raises, the virtual server
    ''' ID passed in is returned, so the node still gets a Guid tag.
    ''' </summary>
    Private Function GetSiteID(ByVal AGuid As Guid) As Guid
        On Error GoTo LocalErr
        Dim objSite As Object
1:          objSite = FindPortalSite(AGuid)
2:          If Not IsNothing(objSite) Then
8:              Return objSite.ID
        End If
9:          Return AGuid

LocalErr:
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Return AGuid
    End Function

    ''' <summary>
    ''' NeedsUpgrade shows the enum name; a state not listed returns Nothing, which concatenates as
    ''' an empty string in the node text.
    ''' </summary>
    Private Function GetVSStatusString(ByVal AState As Microsoft.SharePoint.Administration.SPVirtualServerState) As String
        Select Case AState
            Case Microsoft.SharePoint.Administration.SPVirtualServerState.CreateAndExtend
                Return "Extend"
            Case Microsoft.SharePoint.Administration.SPVirtualServerState.Upgrading
                Return "Upgrade"
            Case Microsoft.SharePoint.Administration.SPVirtualServerState.Unowned
                Return "Not Administrable"
            Case Microsoft.SharePoint.Administration.SPVirtualServerState.NeedsUpgrade
                Return AState.ToString
            Case Microsoft.SharePoint.Administration.SPVirtualServerState.None
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' DoEvents lets the tree repaint the expansion before the slow SharePoint calls. The
    ''' placeholder is cleared first, so a loader that adds nothing leaves the node empty. Guid tags
    ''' load site collections; "A" loads sub-areas and "S" loads sub-sites.
    ''' </summary>
    Private Sub DoExpandNode(ByVal e As System.Windows.Forms.TreeViewEventArgs)
        Application.DoEvents()
        If e.Node.Parent Is Nothing Then Exit Sub

        Cursor.Current = Cursors.WaitCursor
        tvTarget.BeginUpdate()
        e.Node.Nodes.Clear()

        If e.Node.Tag.GetType.FullName = "System.Guid" Then
            If blnIsSPS Then
                AddSiteCollection(e.Node, OptByTitle.Checked)
            Else
                AddWSSSiteCollection(e.Node)
            End If
        Else
            If e.Node.Tag.ToString.StartsWith("A") Then
                modSPS.AddAreas(e.Node, OptByTitle.Checked)
            End If
            If e.Node.Tag.ToString.StartsWith("S") Then
                AddWebs(e.Node)
            End If
            ' In folder mode, area and site nodes also receive their libraries after their
            ' sub-areas or sub-sites. Library and folder nodes receive their subfolders.
            If MBln_ConnectToFolder AndAlso ((e.Node.Tag.ToString.StartsWith("Docs") Or e.Node.Tag.ToString.StartsWith("DoLib") Or e.Node.Tag.ToString.StartsWith("Pics") Or e.Node.Tag.ToString.StartsWith("PiLib")) Or (e.Node.Tag.ToString.StartsWith("A") Or e.Node.Tag.ToString.StartsWith("S"))) Then
                AddLibraries(e.Node)
            End If
        End If
        tvTarget.EndUpdate()
        frmMan.ResetStatusBar()
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' The virtual server is found from the Guid tag, and its Sites go to AddTopLevelObjects with
    ''' the name-or-title option. A missing server or collection leaves the node empty; errors are
    ''' shown and logged with the node's full path.
    ''' </summary>
    Private Sub AddWSSSiteCollection(ByVal ANode As System.Windows.Forms.TreeNode)
        On Error GoTo LocalErr
        Dim objVirtualServer As SPVirtualServer
        Dim colSitecollection As SPSiteCollection

        objVirtualServer = GetVirtualServer(ANode.Tag)

        If IsNothing(objVirtualServer) Then Exit Sub

        colSitecollection = objVirtualServer.Sites
        If IsNothing(colSitecollection) Then Exit Sub

        AddTopLevelObjects(ANode, colSitecollection, OptByTitle.Checked)
        Exit Sub
LocalErr:
        ShowMsg(Err.Description, ThisApp.ShortName, MessageBoxIcon.Information)
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, ANode.FullPath)
    End Sub

    ''' <summary>
    ''' Opens the site whose URL is the tag minus its "S" prefix and adds one node per valid child
    ''' web. Each node shows the title or the last URL segment and is tagged "S" plus its URL with a
    ''' placeholder child, so it can be expanded and selected like its parent.
    ''' </summary>
    Private Sub AddWebs(ByVal ANode As System.Windows.Forms.TreeNode)
        On Error GoTo LocalErr
        Dim objWeb As SPWeb, objSubWeb As SPWeb
        Dim objWebs As SPWebCollection
        Dim objSite As SPSite

        objSite = New SPSite(Mid(ANode.Tag, 2))
        objWeb = objSite.OpenWeb
1:          objWebs = objWeb.Webs
2:          Dim tn As fennodexTreeNode
        ' The child count is read before the parent web is closed; with no child webs the site is
        ' disposed and the node stays empty.
        Dim intCount As Integer = objWebs.Count
        objWeb.Close()
        objWeb.Dispose()
        objWeb = Nothing
        If intCount = 0 Then
            objSite.Dispose()
            Exit Sub
        End If
3:          For Each objSubWeb In objWebs
            ' IsValidWeb rejects a web that raises on access, has an empty template or has
            ' Configuration -1; such webs get a message and are skipped.
            If Not IsValidWeb(objSubWeb) Then
                ShowMsg("Unable to connect the site (" & objSubWeb.Url & ") . Please ensure the following" & vbCrLf & vbTab & "- IIS settings." & vbCrLf & vbTab & "- DNS settings." & vbCrLf & vbTab & "- Any URL redirection specified for the virtual server." & vbCrLf & vbTab & "- Template has been assigned for the site.", Me.Text, MessageBoxIcon.Stop)
                objSubWeb.Dispose()
                Continue For
            End If
            Dim strName As String, strTitle As String
4:              strTitle = objSubWeb.Title
5:              strName = Mid$(objSubWeb.Url, InStrRev(objSubWeb.Url, "/") + 1)
            tn = Nothing
6:              tn = New fennodexTreeNode(IIf(OptByTitle.Checked, strTitle, strName), GetImageIndex(objSubWeb), "")
            If tn Is Nothing Then
                objSubWeb.Dispose()
                Continue For
            End If
            tn.Title = strTitle
            tn.ToolTipText = "URL: " & objSubWeb.Url & vbCrLf & "Title: " & strTitle & vbCrLf & "Name: " & strName
7:              tn.Tag = "S" & objSubWeb.Url

9:              ANode.Nodes.Add(tn) ' add further elements
11:             tn.Nodes.Add(New fennodexTreeNode("Loading...", 12, ""))
            objSubWeb.Dispose()
        Next objSubWeb
        objSite.Dispose()
        Exit Sub

LocalErr:
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, ANode.FullPath)
        ' Resume Next continues after a logged failure, so one unreadable web does not stop the
        ' rest from loading.
        Resume Next
    End Sub

    ''' <summary>
    ''' Writes GlobalUrl, which cmdOk_Click also uses, as a side effect. An area or site node gets
    ''' one child per list that IsDoc_PicLibrary classifies as a document library ("DoLib", image
    ''' 10) or a picture library ("PiLib", image 11), testing document first. A library or folder
    ''' node gets its subfolders as "Docs" nodes (image 13), leaving out FORMS, _T, _W, _CATALOGS
    ''' and _PRIVATE in any letter case. Each added node has a placeholder so it can be opened
    ''' further.
    ''' </summary>
    Private Sub AddLibraries(ByVal ANode As System.Windows.Forms.TreeNode)
        On Error GoTo LocalErr

1:          GlobalUrl = GetGlobalUrl(ANode)
2:          Dim objSite As SPSite = New SPSite(GlobalUrl)
        Dim objWeb As SPWeb = objSite.OpenWeb
        Dim blnLib As Boolean, blnPicLib As Boolean
        Dim NewNode As fennodexTreeNode
        If ANode.Tag.ToString.StartsWith("A") Or ANode.Tag.ToString.StartsWith("S") Then
            ' The site is reopened with a trailing "/" on the URL, and the first site and web are
            ' released before being replaced.
            GlobalUrl = GlobalUrl & "/"
            objWeb.Close()
            objWeb.Dispose()
            objSite.Dispose()
            objSite = New SPSite(GlobalUrl)
            objWeb = objSite.OpenWeb
            Dim Lists As SPListCollection, List As SPList
4:              Lists = objWeb.Lists
            SetStatus("Loading libraries...")
5:              frmMan.initiateProgressBar(Lists.Count)
6:              For Each List In Lists
                blnPicLib = False
                blnLib = IsDoc_PicLibrary("DoLib", List)
                If Not blnLib Then blnPicLib = IsDoc_PicLibrary("PiLib", List)
7:                  If blnLib Or blnPicLib Then
                    NewNode = New fennodexTreeNode(List.Title, IIf(blnLib, 10, 11), "")
9:                      NewNode.Tag = IIf(blnLib, "DoLib", "PiLib")
                    NewNode.Nodes.Add(New fennodexTreeNode("Loading...", 12, ""))
                    ANode.Nodes.Add(NewNode)
                End If
                frmMan.UpdateProgressBar()
            Next List
            frmMan.ResetStatusBar()
            objWeb.Close()
            objWeb.Dispose()
            objWeb = Nothing
            objSite.Dispose()
            Lists = Nothing
            List = Nothing
            Exit Sub
        End If
        Dim Url As String, Path As String
        Url = ""
        Path = ""
11:         GetPath(ANode, Url, Path, GlobalUrl)
        Dim DocFolder As SPFolder, Fld As SPFolder
14:         DocFolder = objWeb.GetFolder(Path)
        SetStatus("Loading folders and files...")
        frmMan.initiateProgressBar(DocFolder.SubFolders.Count)
        If DocFolder Is Nothing Then Exit Sub
15:         For Each Fld In DocFolder.SubFolders
            If Not Fld Is Nothing Then
16:                 If (Not Fld.Name.ToUpper = "FORMS") And (Not Fld.Name.ToUpper = "_T") And (Not Fld.Name.ToString.ToUpper = "_W") And (Not Fld.Name.ToString.ToUpper = "_CATALOGS") And (Not Fld.Name.ToString.ToUpper = "_PRIVATE") Then
                    NewNode = New fennodexTreeNode(Fld.Name, 13, "")
                    NewNode.Tag = "Docs"
                    NewNode.Nodes.Add(New fennodexTreeNode("Loading...", 12, ""))
                    ANode.Nodes.Add(NewNode)
                End If
            End If
            frmMan.UpdateProgressBar()
        Next Fld
        objWeb.Close()
        objWeb.Dispose()
        objWeb = Nothing
        objSite.Dispose()
        Exit Sub
LocalErr:
        Dim ErrNo As Integer
        ErrNo = Err.Erl
        ShowMsg(Err.Description, Me.Text, MessageBoxIcon.Information)
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, ANode.FullPath)
        ' A failure while setting up the progress bar from the list count ends the load; any other
        ' failure is shown, logged and skipped with Resume Next.
        If ErrNo = 5 Then Exit Sub
        Resume Next
    End Sub

    ''' <summary>
    ''' The user must hold both CreateSSCSite and ManageSubwebs on the selected site, or a message
    ''' is shown and nothing is created. After frmCreateSite returns OK, the node's children are
    ''' reset to a placeholder and the node collapsed, so the new site appears on the next expand.
    ''' </summary>
    Private Sub CreateSite(ByRef ANode As TreeNode)
        On Error GoTo LocalErr
        If tvTarget.SelectedNode.Tag = "Server" Then Exit Sub
        Dim CS As frmCreateSite

        Dim PermObj As SPPermissionCollection
        Dim strURL As String = Mid$(tvTarget.SelectedNode.Tag, 2)
10:         Dim objSite As SPSite = New SPSite(strURL)
        Dim objWeb As SPWeb = objSite.OpenWeb
20:         PermObj = objWeb.Permissions
30:         If Not PermObj.DoesUserHavePermissions(SPRights.CreateSSCSite) = True Or Not PermObj.DoesUserHavePermissions(SPRights.ManageSubwebs) = True Then
            ShowMsg("DocKIT requires the currently logged on user has sufficiant permission to create site.", Me.Text, MessageBoxIcon.Information)
            objWeb.Close()
            objWeb.Dispose()
            objWeb = Nothing
            objSite.Dispose()
            Exit Sub
        End If

        CS = New frmCreateSite
31:         CS.SetData(strURL, tvTarget.SelectedNode.ImageIndex)
40:         If CS.ShowDialog() = DialogResult.OK Then
            tvTarget.BeginUpdate()
            ANode.Nodes.Clear()
            ANode.Nodes.Add(New fennodexTreeNode("Loading...", 12, ""))
            If ANode.IsExpanded Then ANode.Collapse()
            tvTarget.EndUpdate()
        End If
50:         CS.Dispose()
60:         CS = Nothing
        objWeb.Close()
70:         objWeb.Dispose()
80:         objWeb = Nothing
        objSite.Dispose()

        Exit Sub
LocalErr:
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        If Not objWeb Is Nothing Then
            objWeb.Close()
            objWeb.Dispose()
        End If
        If Not objSite Is Nothing Then objSite.Dispose()
    End Sub

    ''' <summary>
    ''' Returns True only when the root web at the virtual server's URL can be opened and its URL
    ''' read; any error is logged and gives False.
    ''' </summary>
    Private Function IsWebsiteInConfigDb(ByVal objVserver As SPVirtualServer) As Boolean
        On Error GoTo LocalErr
1:          Dim strURL As String
        Dim objWeb As SPWeb = (New SPSite(objVserver.Url.ToString)).OpenWeb
2:          strURL = objWeb.Url
        objWeb.Close()
3:          objWeb.Dispose()
        objWeb = Nothing
        System.GC.Collect()
        Return True
LocalErr:
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Return False
    End Function

    Private Function IsValidWeb(ByVal a_web As SPWeb) As Boolean
        ' Purpose: Open SPWeb object using this method to confirm web site still
        '          exists and is accessable to current logged-on user
        '
        ' Calling Parameters:
        '   a_web = SPWeb object to check
        '
        '  Outputs:
        '     Returns True if Web site exists and is accessable
        '     Returns False if Web site does not exist or is not accessable
        On Error GoTo LocalErr

        ' A Nothing web is rejected before any property access, so the handler is not needed for
        ' that case.
        If IsNothing(a_web) Then Return False

        ' Reading WebTemplate and Webs.Count forces a round trip; if either raises, the handler
        ' returns False.
        Dim strName As String, intWebCnt As Int16
        ' Check to see if Web site still exists and can be accessed 
1:          strName = a_web.WebTemplate
2:          intWebCnt = a_web.Webs.Count

3:          If strName = "" Then
            Return False
        End If
4:          If a_web.Configuration = -1 Then
            ' Configuration -1 is treated as unusable, the same test cmdOk_Click applies before
            ' connecting.
            Return False
        End If
        ' No error found, so return True
5:          Return True

LocalErr:
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        ' If any error occurs while accessing, this function returns false
        Return False
    End Function

    Private Function GetGlobalUrl(ByVal TN As fennodexTreeNode) As String
        Dim Node As fennodexTreeNode

        Node = TN
        Do While True
            If Node.Tag.ToString.StartsWith("A") Or Node.Tag.ToString.StartsWith("S") Then
                Return Mid$(Node.Tag.ToString, 2)
            Else
                If Node.Parent Is Nothing Then
                    Return ""
                Else
                    Node = Node.Parent
                End If
            End If
        Loop
    End Function
End Class
