' Fills a tree and an optional list view with network items and local drives, one level per call.
' EnumerateNet rebuilds a path from the parent node's full path and asks the SHARES_SP.CSPShares
' COM object for domains, servers or shares, depending on the parent's Tag. It turns each returned
' string into a child node and/or list item whose Tag picks the branch on the next call.
' EnumerateDrives lists the objFso drives the same way. Both run the main form's progress bar:
' start it with a count, update it per item, and reset it at the end.
#Region "Imports directives"
Imports System.Reflection.Assembly
Imports System.IO
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
#End Region

Partial Module Functions

#Region "Variable initialization"
    ' Filled by SHARES_SP.CSPShares (ByRef); arrMBoxItem holds the entries being listed.
    Dim arrDomains, arrServers, arrShares, arrMBoxItem As Object
    ''' <summary>
    ''' Module-level, so the name cut from the current entry stays set and is reused for the list
    ''' item Tag in the non-share branch.
    ''' </summary>
    Dim strItemName As String
#End Region

    ''' <summary>
    ''' Expands one network level below oParent. The Tag "E" gives domains, "Domains" gives servers
    ''' and "Server" gives shares. Tree nodes are added only when blnAddTree is set. List items are
    ''' added only when LvSource is not Nothing.
    ''' </summary>
    Private Sub EnumerateNet(ByVal oParent As TreeNode, ByVal blnAddTree As Boolean, ByRef LvSource As ListView)
        'Hidden Shares are enumerated as W95NET
        Dim liSharesReply As Long
        Dim i, j As Object
        Dim strMsg As String
        Dim strFirstItem As String

        ' The numbered labels let Err.Erl report the last step reached when the handler logs an
        ' error.
        On Error GoTo Error_Handler  'Handles the "Access Denied"

        Dim dblCount As Double
        Dim strPath As String
        Dim strEnum As String
        Dim strTemp
        Dim NET As Object
        Dim nodItem As TreeNode
        Dim LvItem As ListViewItem
        strMsg = ""


        'Start getting path
        '___________________________________________

1:
        strPath = ""

2:
        ' With "\" as separator, a full path such as "Net\All\Dom\Srv" splits into four parts. The
        ' loop below skips the first two and gives "\Dom\Srv".
        strTemp = Split(oParent.FullPath, oParent.TreeView.PathSeparator)

3:
        For dblCount = 2 To UBound(strTemp)
4:
            strPath = strPath & oParent.TreeView.PathSeparator & strTemp(dblCount)
5:
        Next dblCount

6:
        strTemp = Nothing
        'End creating path
        '___________________________________________



8:
        ' An extra leading separator turns "\Dom\Srv" into "\\Dom\Srv", which is the resource path
        ' used for tags and SHGetFileInfo.
        strEnum = oParent.TreeView.PathSeparator & strPath

9:
        NET = CreateObject("SHARES_SP.CSPShares")
        'End Getting Path
        '___________________________________________

10:
        ' Nothing is enumerated when the OS environment variable is blank. Control then goes
        ' straight to cleanup.
        If Not Trim(Environ("OS")) = "" Then

11:
            If oParent.Tag = "E" Then
12:
                SetStatus("Loading domains...")
                strFirstItem = "Loading servers..."
13:
                If Not IsNothing(LvSource) Then
                    ModEnumerate.SetColHead(2, LvSource, False, True)
                End If
                strMsg = ""
14:
                ' The COM call fills arrDomains by reference. Its return value becomes the
                ' progress bar maximum.
                liSharesReply = NET.GetDomains(arrDomains)
                arrMBoxItem = arrDomains
                If strMsg <> "" Then ShowMsg(strMsg, ThisApp.ShortName, MessageBoxIcon.Information) : Exit Sub
15:
                frmMan.initiateProgressBar(liSharesReply)
16:
            ElseIf oParent.Tag = "Domains" Then
17:
                SetStatus("Loading servers of " & oParent.Text & " domain...")
                strFirstItem = "Loading shared folders..."
18:
                If Not IsNothing(LvSource) Then
                    ModEnumerate.SetColHead(2, LvSource, False, True)
                End If
                strMsg = ""
19:
                ' Here the item count comes back through j, not through the return value, and j
                ' sets the bar maximum.
                liSharesReply = NET.GetServers(oParent.Text, arrServers, j)
                arrMBoxItem = arrServers
                If strMsg <> "" Then ShowMsg(strMsg, ThisApp.ShortName, MessageBoxIcon.Information) : Exit Sub
20:
                frmMan.initiateProgressBar(j) '---updating progressbar maximum
21:
            ElseIf oParent.Tag = "Server" Then
22:
                SetStatus("Loading shared folders in " & oParent.Text & "...")
                strFirstItem = "Loading folders..."
23:
                If Not IsNothing(LvSource) Then
                    ModEnumerate.SetColHead(2, LvSource, False, True)
                End If
                strMsg = ""
24:
                liSharesReply = NET.GetShares(oParent.Text, arrShares)
                If strMsg <> "" Then ShowMsg(strMsg, ThisApp.ShortName, MessageBoxIcon.Information) : Exit Sub
                ' No share array means nothing to list, so the method leaves before the loop.
                If IsNothing(arrShares) Then Exit Sub
25:
                arrMBoxItem = arrShares
26:
                frmMan.initiateProgressBar(UBound(arrShares) + 1) '---updating progressbar maximum
            End If


            'arrMBoxItem - variable name du to sharing with Messagebox Module
            If Not IsNothing(LvSource) Then LvSource.SmallImageList = frmMan.imgSource
            Dim blnSharesAdded As Boolean = False
            Dim blnIsFormBrowse As Boolean = oParent.TreeView.Parent.Name = "frmBrowse"
27:
            Dim blnEmptyNode As Boolean = False
28:
            ' Children are added only to a node that has none yet, so repeat expansion does not
            ' duplicate them.
            If oParent.GetNodeCount(False) = 0 Then blnEmptyNode = True
29:
            For dblCount = 0 To UBound(arrMBoxItem) '----------- this should be zero
30:
                If Not blnSharesAdded Then
                    If Not IsNothing(LvSource) Then ModEnumerate.SetColHead(2, LvSource, False, True)
                    blnSharesAdded = True
                End If
31:
                If Not _
                Trim(CStr(arrMBoxItem(dblCount))) = "" Then

                    strItemName = "" : strTemp = ""
32:
                    ' Keeps the text before the first "|", or the whole entry if there is none.
                    ' For "Docs|a|b|c", InStr gives 5, so Substring(0, 4) gives "Docs".
                    strItemName = arrMBoxItem(dblCount).Substring(0, IIf(InStr(arrMBoxItem(dblCount), "|") = 0, Len(arrMBoxItem(dblCount)), InStr(arrMBoxItem(dblCount), "|") - 1))
                    'get the Shared resource path
                    strTemp = strEnum

                    If Trim(strItemName) <> "" Then
                        If blnAddTree And blnEmptyNode Then
33:
                            nodItem = New TreeNode()

34:
                            nodItem.Text = strItemName

35:
                            ' The icon follows the parent level. A share node gets a different
                            ' index when the tree is hosted on frmBrowse.
                            nodItem.ImageIndex = IIf(oParent.Tag = "E", 7, IIf(oParent.Tag = "Domains", 8, IIf(blnIsFormBrowse, 10, 2)))
                            'ICO_SERVER   ICO_DOMAIN
36:
                            nodItem.SelectedImageIndex = nodItem.ImageIndex

37:
                            ' The child's Tag chooses the next expansion level. A share tag
                            ' carries "ShFol" plus the full resource path.
                            nodItem.Tag = IIf(oParent.Tag = "E", "Domains", IIf(oParent.Tag = "Domains", "Server", "ShFol" & strEnum & oParent.TreeView.PathSeparator & strItemName))
38:
                            oParent.Nodes.Add(nodItem)
39:
                            ' A placeholder child with strFirstItem lets the new node show as
                            ' expandable before its own level is loaded.
                            nodItem.Nodes.Add(New TreeNode(strFirstItem, 12, 12))
40:
                            nodItem = Nothing
                        End If
                        If Not IsNothing(LvSource) Then
41:
                            With LvSource
42:
                                If Len(arrMBoxItem(dblCount)) > 0 Then
43:
                                    i = Split(arrMBoxItem(dblCount).ToString, "|")
                                    'Name of shared resource is first item
                                    '....to where the shared resource points to is the second item
                                End If
44:
                                ' More than one "|"-separated field marks a share entry with
                                ' details. Plain names go to the Else branch.
                                If UBound(i) > 0 Then
                                    'This is only SHARES folder
45:
                                    ' The shell is queried for the resource path. The item is
                                    ' added only when the call returns nonzero.
                                    liSharesReply = SHGetFileInfo(strEnum, 16, FileInfo, Len(FileInfo), 17425)
                                    If liSharesReply Then
46:
                                        If (InStr(1, FileInfo.szTypeName, vbNullChar)) Then
47:
                                            ' The type name buffer is cut at its first null
                                            ' character.
                                            strTemp = Mid(FileInfo.szTypeName, 1, InStr(1, FileInfo.szTypeName, vbNullChar) - 1)
                                        End If

48:
                                        strItemName = arrMBoxItem(dblCount).Substring(0, IIf(InStr(arrMBoxItem(dblCount), "|") = 0, Len(arrMBoxItem(dblCount)), InStr(arrMBoxItem(dblCount), "|") - 1))

49:
                                        LvItem = New ListViewItem

50:
                                        LvItem.Text = strItemName

51:
                                        LvItem.SubItems.Add(" ")
52:
                                        LvItem.SubItems.Add("File Folder")

53:
                                        ' The third and fourth "|"-separated fields are joined
                                        ' with a space to fill the last column.
                                        LvItem.SubItems.Add(i(2) + " " + i(3))

54:
                                        LvItem.Tag = IIf(oParent.Tag = "E", "Domains", IIf(oParent.Tag = "Domains", "Server", strEnum & oParent.TreeView.PathSeparator & strItemName))
55:
                                        LvItem.ImageIndex = 2

57:
                                        LvSource.Items.Add(LvItem)
58:
                                        LvItem = Nothing
                                    End If
                                Else
59:
                                    LvItem = New ListViewItem
60:
                                    LvItem.Text = arrMBoxItem(dblCount).ToString
61:
                                    If oParent.Tag = "Server" Then
62:
                                        LvItem.SubItems.Add("File Folder")
63:
                                    ElseIf oParent.Tag = "Domains" Then
64:
                                        ' In the server listing, the second column takes the
                                        ' arrServers entry at the same index, or empty text when
                                        ' it is Nothing.
                                        LvItem.SubItems.Add(IIf(IsNothing(arrServers(dblCount)), "", arrServers(dblCount)))
65:
                                    Else
67:
                                        LvItem.SubItems.Add("")
                                    End If

69:
                                    LvItem.Tag = IIf(oParent.Tag = "E", "Domains", IIf(oParent.Tag = "Domains", "Server", strEnum & oParent.TreeView.PathSeparator & strItemName))
70:
                                    LvItem.ImageIndex = IIf(oParent.Tag = "E", 7, IIf(oParent.Tag = "Domains", 8, 2))
                                    'ICON_SERVER     ICON_DOMAIN
71:
                                    LvSource.Items.Add(LvItem)
72:
                                    LvItem = Nothing
                                End If
                            End With
                        End If
                    End If

                End If
73:
                ' Advances the progress bar once per array slot, even for blank entries.
                frmMan.UpdateProgressBar()
            Next dblCount
74:
            frmMan.ResetStatusBar()
        End If
76:
        NET = Nothing

77:
        strPath = Nothing

78:
        strEnum = Nothing

79:
        strTemp = Nothing
        Exit Sub


Error_Handler:
        strMsg = Err.Description
        ' This error number is the one reported as "Access Denied.". The handler logs it, sets the
        ' status and ends the method without resuming.
        If Err.Number = -2147207497 Then
            Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Erl, Err.Number, Err.Description, oParent.Text)
            SetStatus("Access Denied.")
        Else
            Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Erl, Err.Number, Err.Description, oParent.Text)
            ' For any other error, the handler logs it and continues with the statement after the
            ' one that failed.
            Resume Next
        End If
    End Sub


    ''' <summary>
    ''' Lists every drive in objFso. Errors are ignored so that one failing drive does not stop the
    ''' loop.
    ''' </summary>
    Private Sub EnumerateDrives(ByVal oParent As TreeNode, ByVal blnAddTree As Boolean, ByRef LvSource As ListView)
        On Error Resume Next

        SetStatus("Loading Drives...")

        frmMan.initiateProgressBar(objFso.Drives.Count)
        Dim blnEmptyNode As Boolean = False
        ' As in EnumerateNet, drive nodes are added only under a parent that has no children yet.
        If oParent.GetNodeCount(False) = 0 Then blnEmptyNode = True

        If Not IsNothing(LvSource) Then
            LvSource.SmallImageList = frmMan.imgSource
            LvSource.Items.Clear()
            ModEnumerate.SetColHead(4, LvSource, True, True)
        End If

        For Each objDrive As Object In objFso.Drives
            ' Err is cleared for each drive, so the checks below report errors from this drive's
            ' property reads only. Once set, Err stays set for the rest of that drive.
            Err.Clear()
            If blnAddTree And blnEmptyNode Then
                Dim nodDrive As New TreeNode(objDrive.DriveLetter & ":", 1, 1)
                nodDrive.Tag = "Drives"
                nodDrive.Nodes.Add(New TreeNode("Loading folders and files...", 12, 12))
                oParent.Nodes.Add(nodDrive)
            End If
            If Not IsNothing(LvSource) Then
                Dim strDriveType As String
                strDriveType = ""
                Dim LvItem As New ListViewItem(objDrive.DriveLetter.ToString & ":", 1)
                ' Maps the numeric DriveType to a label. Any value above 5 is shown as "Hard
                ' Disk".
                Select Case objDrive.DriveType
                    Case 0
                        strDriveType = "Unknown"
                    Case 1
                        strDriveType = "Floppy Drive"
                    Case 2
                        strDriveType = "Local Disk"
                    Case 3
                        strDriveType = "Remote Disk"
                    Case 4
                        strDriveType = "CDROM Drive"
                    Case 5
                        strDriveType = "RAM Disk"
                    Case Else
                        strDriveType = "Hard Disk"
                End Select

                LvItem.SubItems.Add(strDriveType.ToString())
                ' A failed read, for example of a drive that is not ready, adds a marker column in
                ' place of the missing value.
                If Err.Number Then
                    LvItem.SubItems.Add("Not Ready")
                End If
                LvItem.SubItems.Add(usrImportLib.GetSizeWithUnits(objDrive.TotalSize, True))

                If Err.Number Then
                    LvItem.SubItems.Add(" - ")
                End If

                LvItem.SubItems.Add(usrImportLib.GetSizeWithUnits(objDrive.AvailableSpace, True))
                If Err.Number Then
                    LvItem.SubItems.Add(" - ")
                End If

                LvItem.Tag = "Drives"
                LvSource.Items.Add(LvItem)
                ' The bar advances only when a list view is filled, so with no LvSource it is
                ' started and then reset without moving.
                frmMan.UpdateProgressBar()
            End If
        Next
        frmMan.ResetStatusBar()
    End Sub

End Module 'Functions
