Imports Microsoft.SharePoint

''' <summary>
''' Every routine here fills a WinForms tree node and/or list view from a SharePoint site at
''' GStrUrl. Each item it adds is drawn in MColExisting and tagged with a type word or, for files, a
''' URL.
''' </summary>
Module ModEnumerate

    ''' <summary>
    ''' Passed as the first argument to Log_Error by each error handler in the module.
    ''' </summary>
    Private Name As String = "ModEnumerate"
    ''' <summary>
    ''' The grey ControlDark colour set as ForeColor on every list item this module adds.
    ''' </summary>
    Dim MColExisting As Color = Drawing.Color.FromKnownColor(KnownColor.ControlDark)

    ''' <summary>
    ''' Headers are rebuilt only when the wanted layout differs from the current one. Counts other
    ''' than 2 to 5 leave the columns as they are, but the sorter is still cleared. The count is
    ''' ByVal, so raising it for a target list does not affect the caller.
    ''' </summary>
    Sub SetColHead(ByVal intColumnHeaderCount As Integer, ByVal LvSource As System.Windows.Forms.ListView, ByVal bIsDrive As Boolean, ByVal ABlnIsSource As Boolean)
        ' This drops any sorter set up for the previous column layout before the columns may be
        ' rebuilt.
        LvSource.ListViewItemSorter = Nothing
        ' A target list gets one extra column for "Source Location". With a width of 520 and a
        ' count of 2, that makes 3 columns of (520 - 20) / 3, rounded to 167 each.
        intColumnHeaderCount = intColumnHeaderCount + IIf(ABlnIsSource = True, 0, 1)
        ' The Double quotient is rounded to the nearest whole number on assignment, with ties
        ' going to the even number. For example, a width of 425 with a count of 2 gives 202.5,
        ' which becomes 202.
        Dim intWidth As Integer = (LvSource.Width - 20) / intColumnHeaderCount
        Select Case intColumnHeaderCount
            Case 2, 3
                ' For 2 or 3 columns the count fixes the layout, so matching headers are left
                ' alone.
                If LvSource.Columns.Count = intColumnHeaderCount Then
                    ' Skipping the rebuild keeps the existing headers and widths, even if the
                    ' control has since been resized.
                    GoTo FINISH
                End If
                LvSource.Columns.Clear()
                LvSource.Columns.Add("Name", intWidth, HorizontalAlignment.Left)
                LvSource.Columns.Add("Description", intWidth, HorizontalAlignment.Left)
                If ABlnIsSource = False Then
                    LvSource.Columns.Add("Source Location", intWidth, HorizontalAlignment.Left)
                End If
            ' AddFolders passes 4 for a target list, so this case sees 5 and builds the file
            ' layout with "Source Location" last.
            Case 4, 5
                If LvSource.Columns.Count = intColumnHeaderCount Then
                    ' The source file layout and the drive layout both have 4 columns, so the
                    ' count alone can't tell them apart. The last header, "Free space", shows
                    ' which layout is in place.
                    If LvSource.Columns.Item(LvSource.Columns.Count - 1).Text = "Free space" Then
                        If bIsDrive = True Then GoTo FINISH
                    Else
                        If bIsDrive = False Then GoTo FINISH
                    End If
                End If
                LvSource.Columns.Clear()
                ' The drive layout always has four columns, with the two size columns
                ' right-aligned.
                If bIsDrive = True Then
                    LvSource.Columns.Add("Name", intWidth, HorizontalAlignment.Left)
                    LvSource.Columns.Add("Type", intWidth, HorizontalAlignment.Left)
                    LvSource.Columns.Add("Total size", intWidth, HorizontalAlignment.Right)
                    LvSource.Columns.Add("Free space", intWidth, HorizontalAlignment.Right)
                Else
                    LvSource.Columns.Add("Name", intWidth, HorizontalAlignment.Left)
                    LvSource.Columns.Add("Size", intWidth, HorizontalAlignment.Right)
                    LvSource.Columns.Add("Type", intWidth, HorizontalAlignment.Left)
                    LvSource.Columns.Add("Modified Date", intWidth, HorizontalAlignment.Left)
                    If ABlnIsSource = False Then
                        LvSource.Columns.Add("Source Location", intWidth, HorizontalAlignment.Left)
                    End If
                End If
        End Select
FINISH:
    End Sub

    ''' <summary>
    ''' Both category entries carry the tag "DocLib" or "PicLib", which later goes to AddLibraries
    ''' as the library type. Image indices 10 and 11 mark the categories, and 12 marks the
    ''' placeholder. The list view uses the two-column source layout.
    ''' </summary>
    Public Sub AddDocAndPictLib(ByVal ACurrNode As TreeNode, ByVal AlvTarget As ListView, ByVal AblnAddTreeData As Boolean)
        ' Any error is logged, and the method then ends without adding the remaining entries.
        On Error GoTo err
        If AblnAddTreeData = True Then
            Dim tnDocLibs As New TreeNode("Document Libraries", 10, 10) : tnDocLibs.Tag = "DocLib"
            ' The placeholder child makes the node expandable before its libraries are loaded. The
            ' tag matches the AStrLibType later passed to AddLibraries.
            tnDocLibs.Nodes.Add(New TreeNode("Loading document libraries...", 12, 12))
            ACurrNode.Nodes.Add(tnDocLibs)
            ' The variable is reused for the picture node because the document node is already
            ' attached to ACurrNode.
            tnDocLibs = New TreeNode("Picture Libraries", 11, 11) : tnDocLibs.Tag = "PicLib"
            tnDocLibs.Nodes.Add(New TreeNode("Loading picture libraries...", 12, 12))
            ACurrNode.Nodes.Add(tnDocLibs)
        End If

        ' The list view is refilled only for the selected node. Tree data can still be added for a
        ' node that is not selected.
        If ACurrNode Is ACurrNode.TreeView.SelectedNode Then
            AlvTarget.Items.Clear()
            SetColHead(2, AlvTarget, False, True)
            Dim LvItem As ListViewItem = Nothing
            LvItem = AlvTarget.Items.Add("Document Libraries", 10)
            ' Each item gets an empty third subitem, the same shape as the items AddLibraries puts
            ' in its three-column list.
            LvItem.ForeColor = MColExisting
            LvItem.SubItems.Add("Document Libraries")
            LvItem.SubItems.Add("")
            LvItem.Tag = "DocLib"
            LvItem = AlvTarget.Items.Add("Picture Libraries", 11)
            LvItem.ForeColor = MColExisting
            LvItem.SubItems.Add("Picture Libraries")
            LvItem.SubItems.Add("")
            LvItem.Tag = "PicLib"
        End If

        Exit Sub
' No line in this method has a numeric label, so Err.Erl passes 0 here.
err:    Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
    End Sub

    Public Sub AddLibraries(ByVal AStrLibType As String, ByVal ACurrNode As System.Windows.Forms.TreeNode, ByVal AlvTarget As System.Windows.Forms.ListView, ByVal ABlnAddToTree As Boolean)
        ' The numbered labels give Err.Erl a value for Log_Error. Resume Next then goes on after
        ' the failing statement, so one bad list does not stop the loop.
        On Error GoTo ErrGetSiteList
1:      Dim oSPsite As SPSite = New SPSite(GStrUrl)
        ' The web is closed right after its Lists collection is taken. The site object lives on
        ' until FINISH, where it is disposed.
        Dim oSPweb As SPWeb = oSPsite.OpenWeb
2:      Dim ncLists As SPListCollection = oSPweb.Lists
        Dim oSPlist As SPList
3:      oSPweb.Close()
4:      oSPweb = Nothing

5:      If ACurrNode Is ACurrNode.TreeView.SelectedNode Then
6:          AlvTarget.Items.Clear()
7:          SetColHead(2, AlvTarget, False, False)
8:      End If

        Dim nwNodes As TreeNode
        Dim LvItem As ListViewItem
        ' The status text reads "document" only when AStrLibType is "DocLib". Any other value
        ' gives "picture".
        Dim blnIsLib As Boolean
9:      Dim tCount As Integer = ncLists.Count
        ' With no lists, the status and progress bar are never touched.
        If tCount <= 0 Then GoTo FINISH
10:     SetStatus("Loading " & IIf(AStrLibType = "DocLib", "document", "picture") & " libraries...")
11:     frmMan.initiateProgressBar(ncLists.Count)
12:     For Each oSPlist In ncLists
            ' Resetting to False matters under Resume Next. If IsDoc_PicLibrary raises, the
            ' assignment is skipped and the list is treated as not a library.
            blnIsLib = False
            blnIsLib = IsDoc_PicLibrary(AStrLibType, oSPlist)
            If blnIsLib Then
                If ABlnAddToTree Then
                    ' Clearing the variable first means a failed Add leaves Nothing rather than
                    ' the previous node, so the IsNothing check skips the setup.
                    nwNodes = Nothing
                    nwNodes = ACurrNode.Nodes.Add(oSPlist.Title)
                    If Not IsNothing(nwNodes) Then
                        ' Library nodes reuse the parent's image, so document and picture
                        ' libraries keep their own icons.
                        nwNodes.ImageIndex = ACurrNode.ImageIndex
                        nwNodes.SelectedImageIndex = ACurrNode.ImageIndex
                        ' The library type goes on the node's tag. The placeholder child lets the
                        ' node expand before its folders are loaded.
                        nwNodes.Tag = AStrLibType
                        nwNodes.Nodes.Add(New TreeNode("Loading folders and files...", 12, 12))
                    End If
                End If
                If ACurrNode Is ACurrNode.TreeView.SelectedNode Then
                    ' As with the tree node, clearing first keeps a failed Add from reusing the
                    ' previous item.
                    LvItem = Nothing
                    LvItem = AlvTarget.Items.Add(oSPlist.Title, ACurrNode.ImageIndex)
                    If Not IsNothing(LvItem) Then
                        LvItem.ForeColor = MColExisting
                        LvItem.SubItems.Add(oSPlist.Description)
                        LvItem.SubItems.Add("")
                        LvItem.Tag = AStrLibType
                    End If
                End If
            End If
            ' The bar advances for every list, library or not, so it reaches the ncLists.Count it
            ' was started with.
            frmMan.UpdateProgressBar()
        Next
        ' The status bar is reset only after the loop. The tCount <= 0 jump lands past this reset.
        frmMan.ResetStatusBar()
FINISH:
        oSPlist = Nothing : ncLists = Nothing
        If oSPsite IsNot Nothing Then oSPsite.Dispose()
        Exit Sub
ErrGetSiteList:
        Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub

    ''' <summary>
    ''' GetPath turns the node into a path, and the folder is then looked up by strParentWebUrl. The
    ''' list uses the file layout, with folders first and then files.
    ''' </summary>
    Public Function AddFolders(ByVal ACurrNode As TreeNode, ByVal AlvTarget As ListView, ByVal ABlnAddToTree As Boolean)
        Dim strParentFolder As String, strParentWebUrl As String
        Dim SPfiles As SPFileCollection, oSPfile As SPFile
1:      GetPath(ACurrNode, strParentFolder, strParentWebUrl, GStrUrl)
2:      Dim strFolder As String = strParentWebUrl

        If ACurrNode Is ACurrNode.TreeView.SelectedNode Then
            AlvTarget.Items.Clear()
            ' Count 4 for a target list gives five columns: Name, Size, Type, Modified Date,
            ' Source Location.
            SetColHead(4, AlvTarget, False, False)
        End If

        ' Both objects are declared outside Try so Finally can release them whether or not an
        ' exception occurs.
        Dim oSPsite As SPSite = Nothing, oSPweb As SPWeb = Nothing
        Try
            oSPsite = New SPSite(GStrUrl) : oSPweb = oSPsite.OpenWeb
3:          Dim oSPfolder As SPFolder = oSPweb.GetFolder(strFolder)
            oSPweb.Close() : oSPweb = Nothing

            ' The progress bar maximum counts files as well as subfolders. When the node is not
            ' selected the files are not walked, so the bar stops short of its maximum.
            SetStatus("Loading folders and files...")
4:          frmMan.initiateProgressBar(oSPfolder.Files.Count + oSPfolder.SubFolders.Count)
5:          For Each spfol As SPFolder In oSPfolder.SubFolders()
6:              If spfol.Name.ToString.Trim.ToUpper <> "FORMS" And spfol.Name.ToString.Trim.ToUpper <> "_T" And spfol.Name.ToString.Trim.ToUpper <> "_W" Then
                    ' Subfolders named Forms, _t or _w, in any case and with spaces trimmed, were
                    ' filtered out above and get no node or item. They still advance the progress
                    ' bar.
                    If ABlnAddToTree = True Then
                        Dim nwNode As TreeNode = ACurrNode.Nodes.Add(spfol.Name.ToString())
                        ' Folder nodes are tagged "Docs" and use image 13, with a placeholder
                        ' child so they can be expanded later.
                        nwNode.Tag = "Docs"
                        nwNode.ImageIndex = 13
                        nwNode.SelectedImageIndex = nwNode.ImageIndex
                        nwNode.Nodes.Add(New TreeNode("Loading folders and files...", 12, 12))
                    End If
                    If ACurrNode Is ACurrNode.TreeView.SelectedNode Then
                        ' The blank Size and Modified Date cells and the empty Source Location
                        ' cell line up with the five-column file layout. The tag "Fol" marks the
                        ' item as a folder.
                        Dim LvItem As ListViewItem = AlvTarget.Items.Add(spfol.Name, 13)
                        LvItem.ForeColor = MColExisting
                        LvItem.SubItems.Add(" ")
                        LvItem.SubItems.Add("Folder")
                        LvItem.SubItems.Add(" ")
                        LvItem.SubItems.Add("")
                        LvItem.Tag = "Fol"
                    End If
                End If
                frmMan.UpdateProgressBar()
            Next

            ' Files appear only in the list view and never become tree nodes.
            If ACurrNode Is ACurrNode.TreeView.SelectedNode Then
9:              SPfiles = oSPfolder.Files
10:             For Each oSPfile In SPfiles
                    ' Size is TotalLength divided by 1024 and rounded up, with digit grouping. For
                    ' example, 1500 bytes gives 1.46, which shows as 2 KB, and 1,536,000 bytes
                    ' shows as 1,500 KB.
                    Dim LvItem As ListViewItem = AlvTarget.Items.Add(oSPfile.Name, 14) : LvItem.ForeColor = MColExisting
12:                 LvItem.SubItems.Add(FormatNumber(Math.Ceiling(oSPfile.TotalLength / 1024), 0, , , TriState.True) & " KB")
                    LvItem.SubItems.Add(" ")
13:                 LvItem.SubItems.Add(oSPfile.TimeLastModified.ToString)
                    ' Unlike the other items, a file item's tag is its URL rather than a type
                    ' word.
                    LvItem.SubItems.Add("")
14:                 LvItem.Tag = oSPfile.Url
                    frmMan.UpdateProgressBar()
                Next
            End If
        Catch spEx As SPException
            ' Only SPException is caught here. Any other exception leaves the method without
            ' resetting the status bar.
            Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Finally
            ' On the normal path the web was already closed and set to Nothing, so this runs only
            ' when a failure came before that point. The site is disposed in every case.
            If oSPweb IsNot Nothing Then oSPweb.Close()
            If oSPsite IsNot Nothing Then oSPsite.Dispose()
        End Try

        ' This reset also runs after a caught SPException.
        frmMan.ResetStatusBar()
        SPfiles = Nothing : oSPfile = Nothing
        ' A full garbage collection is forced at the end of every call.
        GC.Collect()
    End Function

End Module
