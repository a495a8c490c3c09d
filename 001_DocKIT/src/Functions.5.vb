Imports Microsoft.SharePoint
Imports Microsoft.SharePoint.Administration

Partial Module Functions

    'variable for saving list data like list name,path url type
    'Variable for site col data
    'variable to store file extension and associated properties

    'variable to store url selected at login time
    'flag to determine which image to show against web in treeview

    'Declare global objects to store staging data post "Resolve Paths"

    Public Sub PopulateTree(ByVal oParent As TreeNode, Optional ByVal LvSource As ListView = Nothing)
        ' Expands a tree node on demand. It dispatches on the node's Tag, adds child nodes only on
        ' first expansion, and fills the list view only when the node is the selected one. Every
        ' error is logged and execution resumes at the next statement, so the EndUpdate calls at
        ' the end still run after a failed step.
        On Error GoTo Err_Handler
        Dim icon As FileIcons
        Dim IsLeaf As Boolean
        Dim strPath As String

        icon = New FileIcons
        ' IsLeaf becomes True only when the placeholder child is removed below, which means the
        ' node's real children have not been built yet. It is passed on as the build-tree flag, so
        ' later expansions don't add duplicate child nodes.
        IsLeaf = False

        'Check if the "Please wait Node" has to be deleted from the treeview listing
        If oParent.GetNodeCount(False) = 1 Then
            ' Image 12 marks the empty placeholder that chkListitem attaches to each new folder
            ' node to show a plus sign. A lone child with that image means the node has never been
            ' populated.
            If oParent.Nodes(0).ImageIndex = 12 Then
                ' BeginUpdate is called only here, which is why the EndUpdate at the end is
                ' guarded by IsLeaf.
                oParent.TreeView.BeginUpdate()
                oParent.Nodes(0).Remove()
                IsLeaf = True
            End If
        End If

        'Delete the listitems of the listview if doesnt match with the parent node
        If Not IsNothing(LvSource) Then
            ' Setting LvSource to Nothing for a non-selected node makes the helpers below skip
            ' list view work, since chkListitem checks for Nothing before adding rows.
            If oParent Is oParent.TreeView.SelectedNode Then
                LvSource.BeginUpdate()
                LvSource.Items.Clear()
            Else
                LvSource = Nothing
            End If
        End If
        ' "Top" is the root and "DocLib"/"PicLib" are the two library category nodes.
        ' "DoLib"/"PiLib" are individual library nodes, and "Dir" tags hold a local path, as set
        ' by chkListitem.
        Select Case oParent.Tag
            Case "Top"        'populate Children for either the Doclib or Piclib
                AddDocAndPictLib(oParent, LvSource, IsLeaf)

            Case "DocLib", "PicLib"
                ' Category tags map to the tag their library children carry. For example, "DocLib"
                ' passes "DoLib", so the new nodes fall into the next case and into GetPath's
                ' library checks.
                AddLibraries(IIf(oParent.Tag = "DocLib", "DoLib", "PiLib"), oParent, LvSource, IsLeaf)
                chkListitem(oParent, LvSource, IsLeaf)

            Case "Docs", "DoLib", "PiLib", "Pics"
                frmMan.TlbrMiddle.Buttons(7).Enabled = True
                AddFolders(oParent, LvSource, IsLeaf)
                chkListitem(oParent, LvSource, IsLeaf)

            Case Else
                If Not IsNothing(LvSource) Then SetColHead(4, LvSource, False, False)

                ' Drops the three-character "Dir" prefix and ensures a trailing backslash. For
                ' example, Tag "DirC:\Data" gives "C:\Data\", while "DirD:\" stays "D:\".
                strPath = Mid(CStr(oParent.Tag), 4)
                strPath = strPath & IIf(strPath.EndsWith("\"), "", "\")
                icon.LoadFilesAndFolders(strPath, LvSource, IsLeaf, oParent, True)
                chkListitem(oParent, LvSource, IsLeaf)

        End Select

        If IsLeaf = True Then oParent.TreeView.EndUpdate()
        If Not IsNothing(LvSource) Then LvSource.EndUpdate()
        frmMan.ResetStatusBar()

        Exit Sub
Err_Handler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, _
                        Err.Number, Err.Description, "")
        Resume Next
    End Sub
    ''' <summary>
    ''' Adds the staged sources whose target matches DestNode: new libraries under a category node,
    ''' or staged items under any other node. Folders become tree nodes only when blnBuildTree is
    ''' set, and list rows only when lvwDest is not Nothing. Files only ever become list rows.
    ''' </summary>
    Private Sub chkListitem(ByVal DestNode As TreeNode, ByRef lvwDest As ListView, Optional ByVal blnBuildTree As Boolean = False)
        On Error GoTo Err_Handler
        Dim objItem As DataDefinitions.Item
        Dim objLib As DataDefinitions.NewLibrary
        Dim mItem As Object
        Dim i As Integer
        Dim strFullpath As String
        Dim strListItem As String
        Dim objListViewItem As ListViewItem
        Dim NodeChildren As TreeNode
        strFullpath = DestNode.FullPath

        Select Case DestNode.Tag
            Case "DocLib", "PicLib"
                For Each objLib In GobjNewLibraries
                    ' Only new libraries of the category's kind are shown: DocumentLibrary under
                    ' "DocLib", PictureLibrary under "PicLib".
                    If objLib.Type = IIf(DestNode.Tag.trim = "DocLib", SPListTemplateType.DocumentLibrary, SPListTemplateType.PictureLibrary) Then
                        ' A source path that is neither an existing folder nor a drive is skipped
                        ' without notice.
                        If objFso.FolderExists(objLib.Path.Trim) Or objFso.DriveExists(objLib.Path.Trim) Then
                            mItem = objFso.GetFolder(objLib.Path)
                            strListItem = objLib.Path
                            ' Keeps the text after the last backslash as the display name, so
                            ' "C:\Src\Reports" gives "Reports". A path with no backslash is kept
                            ' whole.
                            strListItem = Mid(strListItem, InStrRev(strListItem, "\") + 1)
                            i = IIf(DestNode.Tag.trim = "DocLib", 19, 20)

                            If blnBuildTree Then
                                NodeChildren = New TreeNode(strListItem, i, i)
                                ' The "Dir" prefix lets PopulateTree's default case recover the
                                ' folder path when this node is expanded.
                                NodeChildren.Tag = "Dir" & mItem.path.ToString.Trim
                                NodeChildren.Nodes.Add(New TreeNode("", 12, 12))    'dummy node to display plus expansion icon
                                DestNode.Nodes.Add(NodeChildren)
                            End If

                            If Not IsNothing(lvwDest) Then
                                ' Library rows have three columns: the name, a blank, and the
                                ' source path.
                                objListViewItem = New ListViewItem(strListItem, i)
                                objListViewItem.SubItems.Add("")
                                objListViewItem.SubItems.Add(objLib.Path)
                                objListViewItem.Tag = "Dir" & objLib.Path
                                lvwDest.Items.Add(objListViewItem)
                            End If
                        End If
                    End If
                Next
            Case Else
                ' GetPath fills both names through ByRef. Only the node path is used below, to
                ' match each staged item's Destination.
                Dim strLibnam As String = ""
                Dim strNodePath As String = ""
                Dim strItemProp As String       'variable to contain file properties as concatenated string

                'Fetch the library name or subweb name from treenode
                GetPath(DestNode, strLibnam, strNodePath, GStrUrl)

                For Each objItem In GobjItems
                    If IsSame(objItem.Destination, strNodePath) Then
                        'if item lvwItem is a Folder,get the subfolders and files
                        strListItem = objItem.Path
                        strListItem = Mid(strListItem, InStrRev(strListItem, "\") + 1)

                        ' Folder rows use image 15 and carry five columns: the name, a blank,
                        ' "Folder", a blank, and the path. File rows use image 16.
                        If objFso.FolderExists(objItem.Path) Or objFso.DriveExists(objItem.Path) Then
                            mItem = objFso.GetFolder(objItem.Path)

                            If blnBuildTree Then
                                NodeChildren = New TreeNode(strListItem, 15, 15)
                                NodeChildren.Tag = "Dir" & mItem.path.ToString.Trim
                                NodeChildren.Nodes.Add(New TreeNode("", 12, 12))    'dummy node to display plus expansion icon
                                DestNode.Nodes.Add(NodeChildren)
                            End If

                            If Not IsNothing(lvwDest) Then
                                objListViewItem = New ListViewItem(strListItem, 15)
                                objListViewItem.SubItems.Add("")
                                objListViewItem.SubItems.Add("Folder")
                                objListViewItem.SubItems.Add("")
                                objListViewItem.SubItems.Add(objItem.Path)
                                objListViewItem.Tag = "Dir" & objItem.Path.Trim
                                lvwDest.Items.Add(objListViewItem)
                            End If

                        ElseIf Not IsNothing(lvwDest) And objFso.FileExists(objItem.Path.Trim) Then
                            'if item is a File, Make a new objListItem for the file in the listview
                            mItem = objFso.GetFile(objItem.Path)
                            ' FetchSubItem returns size, type and modified date joined by commas.
                            ' These are split back into separate columns before the full path is
                            ' appended.
                            strItemProp = FetchSubItem(mItem)

                            objListViewItem = New ListViewItem(strListItem, 16)
                            Dim strArr = Split(strItemProp, ",")
                            For i = 0 To UBound(strArr)
                                objListViewItem.SubItems.Add(strArr(i).ToString)
                            Next
                            objListViewItem.SubItems.Add(objItem.Path)
                            ' The "Files" tag prefix tells file rows apart from the "Dir" folder
                            ' rows.
                            objListViewItem.Tag = "Files" & objItem.Path.Trim
                            lvwDest.Items.Add(objListViewItem)
                        End If
                    End If
                Next
        End Select

        mItem = Nothing
        objListViewItem = Nothing

        Exit Sub
Err_Handler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, _
                        Err.Number, Err.Description, "")
        Resume Next
    End Sub
    Public Sub ShowMsg(ByVal AInfo As Object, ByVal AStrTitle As String, Optional ByVal AIcon As MessageBoxIcon = MessageBoxIcon.Information)
        'This method is for showing information only with an OK button only
        MessageBox.Show(AInfo, AStrTitle, MessageBoxButtons.OK, AIcon)
    End Sub
    Public Function Ask(ByVal AInfo As Object, Optional ByVal AStrTitle As String = Nothing, Optional ByVal ADefaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1) As DialogResult
        'Message response for Yes No answers other than OK
        If IsNothing(AStrTitle) Then AStrTitle = ThisApp.ShortName
        ' The caller gets Yes or No back. ADefaultButton picks which is preselected, and Button1
        ' is Yes.
        Return MessageBox.Show(AInfo, AStrTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, ADefaultButton)
    End Function
    Public Sub OpenDocument(ByVal AStrPath As String)
        'Opens a file or URL with its program: the desktop's opener on Unix, the shell on Windows
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            ' On Unix, backslashes become forward slashes before the path goes to xdg-open through
            ' DblQuotes, so "Docs\a.txt" becomes "Docs/a.txt".
            System.Diagnostics.Process.Start("xdg-open", DblQuotes(AStrPath.Replace("\", "/")))
        Else
            System.Diagnostics.Process.Start(AStrPath)
        End If
    End Sub
    ''' <summary>
    ''' Decides whether a SharePoint list counts as the requested kind. "DoLib" asks for a document
    ''' library, and any other value asks for a picture library. In the document case, catalog lists
    ''' and base template 212 are rejected first.
    ''' </summary>
    Public Function IsDoc_PicLibrary(ByVal AStrLibType As String, ByVal List As SPList) As Boolean
        If AStrLibType = "DoLib" Then
            If List.BaseTemplate = SPListTemplateType.ListTemplateCatalog Or List.BaseTemplate = SPListTemplateType.WebPartCatalog _
                Or List.BaseTemplate = SPListTemplateType.WebTemplateCatalog Then
                Return False
            End If
            If List.BaseTemplate = 212 Then
                Return False
            End If
            ' InStr returns a position, not a Boolean, so the Or is numeric. A matching template
            ' gives -1, a type name containing "SPDocumentLibrary" gives a positive position, and
            ' any nonzero result converts to True.
            Return (List.BaseTemplate = SPListTemplateType.DocumentLibrary) = True Or InStr(List.GetType().ToString(), "SPDocumentLibrary")
        Else
            Return (List.BaseTemplate = SPListTemplateType.PictureLibrary) = True Or InStr(List.GetType().ToString(), "SPPictureLibrary")
        End If
    End Function
    ''' <summary>
    ''' Builds "size,type,date" for a file object under On Error Resume Next. When reading a
    ''' property raises error 5, that concatenation is skipped and a marker is appended instead. For
    ''' example, a failing size gives "-", and a failing type gives the size, then "UnKnown", then
    ''' the date. Only error 5 is handled this way.
    ''' </summary>
    Public Function FetchSubItem(ByVal objglobal As Object) As String
        On Error Resume Next
        Dim StrItemProp As String
        StrItemProp = usrImportLib.GetSizeWithUnits(objglobal.Size, True)
        If Err.Number = 5 Then
            StrItemProp = "-"
            Err.Clear()
        End If
        StrItemProp = StrItemProp & "," & objglobal.Type.ToString
        If Err.Number = 5 Then
            StrItemProp = StrItemProp & "," & "UnKnown"
            Err.Clear()
        End If
        StrItemProp = StrItemProp & "," & objglobal.DateLastModified.ToString
        If Err.Number = 5 Then
            StrItemProp = StrItemProp & "," & "UnKnown"
            Err.Clear()
        End If
        Return (StrItemProp)
    End Function
    ''' <summary>
    ''' Fills the grid with each distinct non-blank user name from tblsecurityinfo, plus a second
    ''' column holding a single space. It then titles column 0 "Domain Users/Groups" and column 1
    ''' with strLabel.
    ''' </summary>
    Public Sub LoadCustomGrid(ByVal strLabel As String, ByRef AGrid As AxVSFlex7.AxVSFlexGrid)
        On Error GoTo Error_Handler
        Dim objConn As Object
        Dim objRs As Object

        objConn = OpenConnection(ThisApp.DBPath, "", False)

        objRs = OpenRecordSet("Select distinct(username), ' ' as DInfo from tblsecurityinfo where trim(username)<>''", objConn, _
            CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)

        If Not IsNothing(objRs) Then
            With AGrid
                .FixedCols = 0
                .DataSource = CType(objRs, msdatasrc.DataSource)
                ' After binding, the user-name column becomes fixed. Row 0 holds the headers set
                ' below.
                .FixedCols = 1
                .TextMatrix(0, 0) = "Domain Users/Groups"
                .TextMatrix(0, 1) = strLabel
            End With

            objRs.Close()
            objRs = Nothing
        End If

        objConn.Close()
        objConn = Nothing
        Exit Sub
Error_Handler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, _
                        Err.Number, Err.Description, "")
        ' GoTo -1 clears the active error, so the On Error Resume Next below applies while the
        ' handler closes whatever was opened.
        On Error GoTo -1
        On Error Resume Next
        If Not IsNothing(objRs) Then objRs.Close()
        If Not IsNothing(objConn) Then objConn.Close()

    End Sub
    ''' <summary>
    ''' Resolves a tree node to its library display name (strLibNam) and its folder path
    ''' (strNodePath) by walking up the tree. For example, with library "Shared Documents" (DoLib)
    ''' &gt; "2020" &gt; "Q1", starting at "Q1" the loop prepends "2020" and stops at the DoLib
    ''' node. The result is the library's root folder name followed by "/2020/Q1".
    ''' </summary>
    Public Sub GetPath(ByVal DestNode As TreeNode, ByRef strLibNam As String, ByRef strNodePath As String, ByVal AStrUrl As String)
        On Error GoTo Error_Handler
        ' The site and web are opened only for GetLibInternalName, and each exit path closes the
        ' web and disposes the site.
        Dim objSite As SPSite = New SPSite(AStrUrl)
        Dim objWeb As SPWeb = objSite.OpenWeb()

1:      If DestNode.Tag = "DoLib" Or DestNode.Tag = "PiLib" Then
2:          strLibNam = DestNode.Text
3:          strNodePath = GetLibInternalName(strLibNam, objWeb)
            objWeb.Close()
            objWeb = Nothing
            objSite.Dispose()
            Exit Sub
        End If
4:      strNodePath = DestNode.Text
5:      Dim TmpNode As TreeNode = DestNode.Parent
6:      If TmpNode.Tag = "DocLib" Or TmpNode.Tag = "PicLib" Then
7:          strLibNam = DestNode.Text
            ' A node whose parent is a category node has no library above it, so its own text
            ' serves as both names. This covers the new-library folders that chkListitem adds.
            objWeb.Close()
            objWeb = Nothing
            objSite.Dispose()
            Exit Sub
        End If
8:      Do While (TmpNode.Tag <> "DoLib" And TmpNode.Tag <> "PiLib")
9:          strNodePath = TmpNode.Text & "/" & strNodePath
10:         strLibNam = TmpNode.Text    'twice assigned
            ' The walk also ends at a node directly under a category. That leaves TmpNode not a
            ' library node, so the Else branch below is taken.
            If TmpNode.Parent.Tag = "DocLib" Or TmpNode.Parent.Tag = "PicLib" Then Exit Do
11:         TmpNode = TmpNode.Parent
12:     Loop
13:     If TmpNode.Tag = "DoLib" Or TmpNode.Tag = "PiLib" Then
14:         strLibNam = TmpNode.Text
15:         strNodePath = GetLibInternalName(strLibNam, objWeb) & "/" & strNodePath
        Else
            ' Here the top folder sits right under a category, so the path stays relative to it
            ' with no internal-name prefix.
            strLibNam = TmpNode.Text
        End If

        objWeb.Close()
        objWeb = Nothing
        objSite.Dispose()
        Exit Sub
Error_Handler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, _
                        Err.Number, Err.Description, "")
        On Error GoTo -1
        On Error Resume Next
        If Not IsNothing(objWeb) Then objWeb.Close()
        If Not IsNothing(objSite) Then objSite.Dispose()
    End Sub
    ''' <summary>
    ''' Returns the shell's type description for Filename, read from szTypeName. The struct's string
    ''' fields are filled with null characters up to their fixed sizes before the call.
    ''' </summary>
    Public Function GetFileType(ByVal Filename As String) As String
        On Error GoTo Error_Handler
        Dim lRet As Integer
        Dim SHFI As New SHFILEINFO
        Dim strFileType As String
        SHFI.szDisplayName = New String(Chr(0), MAX_PATH)
        SHFI.szTypeName = New String(vbNullChar, 80)

        lRet = SHGetFileInfo(Filename, &H80, SHFI, Len(SHFI), &H4400 Or &H10)
        strFileType = SHFI.szTypeName.ToString()

        lRet = 0
        SHFI = Nothing

        Return strFileType
' Reached only on error, since the normal path returns above. For example, "report.xyz" gives "XYZ
' File", and a name with no extension gives just "File".
Error_Handler:
        ' No shell32 (Mono off Windows): the name Windows gives a type it has no entry for.
        If TypeOf Err.GetException Is DllNotFoundException Then Return Trim(UCase(Mid(System.IO.Path.GetExtension(Filename), 2)) & " File")
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, _
                        Err.Number, Err.Description, "")
        ' On other errors the result is whatever strFileType holds, which is Nothing if the shell
        ' call failed.
        Return strFileType

    End Function
    ''' <summary>
    ''' Reads, through an IIS ADSI path, the physical path of the _vti_adm directory under the IIS
    ''' site whose instance ID is SharePoint's admin port instance. It returns only the first two
    ''' characters, so "C:\Program Files\..." gives "C:".
    ''' </summary>
    Public Function GetInstallPath() As String
        On Error GoTo Err_Handler
        Dim objIIs As Object
        Dim strPath As String
        Dim objGlobalAdmin As New SPGlobalAdmin

        objIIs = GetObject("IIS://" & Environment.MachineName & "/w3svc/" & objGlobalAdmin.AdminPortIISInstanceId.ToString & "/ROOT/_vti_adm")
        strPath = objIIs.Get("Path")

        strPath = strPath.Substring(0, 2)       '10-Feb-07

        Return strPath

Err_Handler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, _
                        Err.Number, Err.Description, "")
        ' Resume Next continues after each failure. If the lookup fails, the later steps fail too
        ' and the function returns Nothing.
        Resume Next
    End Function
    ''' <summary>
    ''' Returns the root folder name of the document library with the given display name; this name
    ''' can differ from the display name. On any error, such as no library by that name, it logs the
    ''' web URL and name and returns Nothing.
    ''' </summary>
    Public Function GetLibInternalName(ByVal AStrLibDisplayName As String, ByVal ASPWeb As SPWeb) As String
        On Error GoTo Err_Handler
        Dim StrIntName As String = ""
        Dim objColl As SPListCollection = ASPWeb.GetListsOfType(SPBaseType.DocumentLibrary)
        objColl.IncludeRootFolder = True
        StrIntName = objColl.Item(AStrLibDisplayName).RootFolder.Name
        objColl = Nothing
        GC.Collect()
        Return StrIntName

Err_Handler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, _
                        Err.Number, Err.Description, ASPWeb.Url & ", " & AStrLibDisplayName)
    End Function
    ''' <summary>
    ''' Reports whether the web at GlobalUrl has a list with this display name.
    ''' </summary>
    Public Function LibExists(ByVal AStrLibDisplayName As String) As Boolean
        On Error GoTo Err_Handler
        Dim blnExists As Boolean = False
1:      Dim objSite As SPSite = New SPSite(GlobalUrl)
        Dim objWeb As SPWeb = objSite.OpenWeb()
2:      Dim objList As SPList = objWeb.Lists(AStrLibDisplayName)
        blnExists = Not IsNothing(objList)

        objWeb.Close()
        objWeb = Nothing
        objSite.Dispose()
        objList = Nothing
        Return (blnExists)

Err_Handler:
        ' Err.Erl reports the last numbered label reached, so 2 means the list lookup failed.
        ' Resuming leaves objList Nothing, and the function returns False. Any other error is
        ' logged, the site disposed, and False returned.
        If Err.Erl = 2 Then Resume Next 'Since if the Lib doesnt exists above line throws error
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, _
                        Err.Number, Err.Description, "")
        On Error GoTo -1
        On Error Resume Next
        If Not IsNothing(objSite) Then objSite.Dispose()
        Return (False)
    End Function
    ''' <summary>
    ''' Clears the staged items and new libraries that chkListitem reads, along with the SiteCol
    ''' collections and the permission flags. A following tree refresh then shows no staged sources
    ''' until they are added again.
    ''' </summary>
    Public Sub ReInitializeVariables()
        ObjFileProp = Nothing
        SiteCol.FieldKeys = New Collection
        SiteCol.FieldNames = New Collection
        SiteCol.DataTypes = New Collection
        SiteCol.Mandatory = New Collection
        Gbln_AddPer = False
        Gbln_AddSitePer = False
        ModImport.Reset_CollectionValues(False, False)
        GobjItems.Clear()
        GobjNewLibraries.Clear()
        GobjDistinctLibraries.Clear()
        ClearMetaData()
    End Sub
    Public Sub clrVariables()
        'Do global variable cleanup to avoid unexpected situations
        ModImport.Reset_CollectionValues(False, False)
        GBln_IsArea = False
        GStr_CreatedDate = ""
        GStr_ModifiedDate = ""
        GCln_CharMap = Nothing
        GCln_CharMap = New Collection
        blnMeetingWs = False
        Bln_ListPermSaved = False
        Bln_SitePermSaved = False
        blnSiteCustomPer = False
        blnDoclibCustomPer = False
        Gbln_Checkout = False
        Gbln_AddPer = False
        Gbln_AddSitePer = False
        ' LibExists opens its site at GlobalUrl, so GlobalUrl must be set again before LibExists
        ' is called.
        GlobalUrl = ""
    End Sub
    ''' <summary>
    ''' Chooses a tree image for a late-bound web object. An "STS" web gives 3 unless Configuration
    ''' is "2", in which case it gives 0 when Url is non-empty and otherwise falls through to the
    ''' later checks. "MPS" gives 2, WebTemplateId 21 gives 9, and any other web gives 4.
    ''' </summary>
    Public Function GetImageIndex(ByVal AObj_RootWeb As Object) As Integer
        'for rootweb fetch various images
        If AObj_RootWeb.WebTemplate.ToString = "STS" Then
            If AObj_RootWeb.Configuration.ToString <> "2" Then Return 3
            If AObj_RootWeb.Configuration.ToString = "2" And AObj_RootWeb.Url.ToString <> "" Then Return 0
        End If
        If AObj_RootWeb.WebTemplate.ToString = "MPS" Then Return 2
        If AObj_RootWeb.WebTemplateId = 21 Then Return 9
        Return 4
    End Function

End Module
