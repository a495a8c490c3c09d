' Fills a folder tree and a file list from a directory on disk, giving each file a small shell
' icon that is cached per extension. LoadFilesAndFolders reads the subfolders and, when a list
' view is passed, the files too. Folders become tree nodes with a placeholder child and also list
' rows; files become rows with size, type and date. For an extension not seen before it calls
' GetIcon, adds the icon to frmMan.imgTop and records a position in colIconInfo, so later files of
' that type reuse it. The numbered line labels steer errors to the handler at the end, which also
' treats a failed lookup as an unseen extension.
Option Explicit On


Public Class FileIcons

    ''' <summary>
    ''' Passed to Log_Error as the class name, so logged errors can be traced here.
    ''' </summary>
    Private Name As String = "clsFileIcon"

#Region " File Control "
    '= File control
    Private Const SHGFI_ICON As Int32 = &H100
    Private Const SHGFI_SMALLICON As Int32 = &H1
    Private Const SHGFI_LARGEICON As Int32 = &H0
    Private Const FILE_ATTRIBUTE_DIRECTORY As Int32 = &H10
    ''' <summary>
    ''' Laid out for SHGetFileInfo, with fixed-length strings of 260 and 80 characters, so
    ''' Marshal.SizeOf yields the buffer size the shell call expects.
    ''' </summary>
    Private Structure SHIconInfo
        Public hIcon As IntPtr
        Public iIcon As Int32
        Public dwAttributes As Int32
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=260)> Public szDisplayName As String
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String
    End Structure
    Private Declare Function SHGetFileInfo Lib "shell32.dll" Alias "SHGetFileInfo" (ByVal pszPath As String, _
    ByVal dwFileAttributes As Int32, ByRef psfi As SHIconInfo, ByVal cbFileInfo As Int32, ByVal uFlags As Int32) As IntPtr
    Private Declare Function DestroyIcon Lib "user32.dll" Alias "DestroyIcon" (ByVal hIcon As IntPtr) As Boolean

    Private Function GetIcon(ByVal Filename As String) As System.Drawing.Icon
        'Used to get a reference to the file icon (small)
        Dim objSHIconInfo As New SHIconInfo
        Dim hImg As IntPtr
        Dim objIcon As System.Drawing.Icon

        Try
            ' The small-icon and icon flags make the shell fill hIcon with a native handle that
            ' the caller must free.
            hImg = SHGetFileInfo(Filename, 0, objSHIconInfo, System.Runtime.InteropServices.Marshal.SizeOf(objSHIconInfo), SHGFI_ICON Or SHGFI_SMALLICON)
            Dim objShellIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(objSHIconInfo.hIcon)
            ' Icon.FromHandle does not own the handle, so a clone is taken first; it stays valid
            ' after the wrapper is disposed and the native icon is destroyed on the next two
            ' lines.
            objIcon = CType(objShellIcon.Clone(), System.Drawing.Icon)
            objShellIcon.Dispose()
            DestroyIcon(objSHIconInfo.hIcon)
        Catch ex As DllNotFoundException
            ' No shell32 (Mono off Windows): the runtime's icon for the file.
            objIcon = System.Drawing.Icon.ExtractAssociatedIcon(Filename)
        End Try

        hImg = Nothing
        objSHIconInfo = Nothing

        Return objIcon
    End Function
#End Region
    Public Sub LoadFilesAndFolders(ByVal AStrPath As String, ByRef AListView As System.Windows.Forms.ListView, ByVal ABlnAddTree As Boolean, _
    ByVal ADestNode As TreeNode, Optional ByVal ABlnDestination As Boolean = False)
        'Add all documents and sub folders context
        Dim objFSOFile As System.IO.FileInfo
        Dim objFSODir, objFSOParent As System.IO.DirectoryInfo
        Dim objFSOSDirs As System.IO.DirectoryInfo()
        Dim objFSOFiles As System.IO.FileInfo()
        Dim objLViewItem As ListViewItem
        Dim objNodeTree As TreeNode
        Dim intIconIndex, intIconPos As Integer
        Dim strMsg, strType As String
        Dim blnFolder As Boolean = False
        Dim blnSharePoint As Boolean
        Dim strDocs As String = ""
        Dim objIcon As System.Drawing.Icon

        On Error GoTo ErrorHandler
        ' True when the tree sits on a form named "frmBrowse"; it changes the status text and the
        ' folder icon index below.
        blnSharePoint = (ADestNode.TreeView.Parent.Name = "frmBrowse")
        strMsg = IIf(blnSharePoint Or IsNothing(AListView), "Loading folders...", "Loading folders and files...")
        SetStatus(strMsg)

1:      objFSOParent = New System.IO.DirectoryInfo(AStrPath)

        If IsNothing(objFSOParent) Then
            frmMan.ResetStatusBar()
            Exit Sub
        End If
2:      objFSOSDirs = objFSOParent.GetDirectories

        If Not IsNothing(AListView) Then
3:          objFSOFiles = objFSOParent.GetFiles
4:          frmMan.initiateProgressBar(objFSOSDirs.Length + objFSOFiles.Length)
            ' Destination lists use fixed image indices instead, so they keep their own image
            ' list.
            If Not ABlnDestination Then AListView.SmallImageList = frmMan.imgTop
        Else
5:          frmMan.initiateProgressBar(objFSOSDirs.Length)
        End If

        'search index for image list
        intIconIndex = IIf(blnSharePoint, IIf(ADestNode.ImageIndex = 10 Or ADestNode.ImageIndex = 11, ADestNode.ImageIndex, 10), IIf(ABlnDestination, 13, 2))

        'Load folders into treeview 
6:      For Each objFSODir In objFSOSDirs
            If ABlnAddTree Then
7:              objNodeTree = New TreeNode(objFSODir.Name, intIconIndex, intIconIndex)
8:              objNodeTree.Tag = IIf(ADestNode.Tag.StartsWith("ShFol"), "ShFol", "Dir") & objFSODir.FullName
9:              objNodeTree.Nodes.Add(New TreeNode(strMsg, 12, 12))
                'dummy
10:             ADestNode.Nodes.Add(objNodeTree)
            End If

            If Not IsNothing(AListView) Then
11:             objLViewItem = New ListViewItem(objFSODir.Name, If(intIconIndex = 2, 0, intIconIndex))

12:             objLViewItem.SubItems.Add(" ")
                objLViewItem.SubItems.Add("File Folder")
                objLViewItem.SubItems.Add(objFSODir.LastWriteTime)
                ' The path with "\" separators, as the callers cut names at "\" (Linux paths too).
                objLViewItem.Tag = Replace(objFSODir.FullName, "/", "\")
13:             AListView.Items.Add(objLViewItem)
            End If
            frmMan.UpdateProgressBar()
        Next
        objFSOSDirs = Nothing

        If Not IsNothing(AListView) Then
            strDocs = ""
14:         For Each objFSOFile In objFSOFiles
15:             strDocs = GetFileType(objFSOFile.FullName)

16:             objLViewItem = New ListViewItem(objFSOFile.Name)
                If ABlnDestination Then
17:                 objLViewItem.ImageIndex = 14
                Else
                    ' If the lookup below fails, the handler resumes past the assignment, so this
                    ' -1 survives and selects the branch that adds a new icon.
                    intIconPos = -1
18:                 intIconPos = colIconInfo(objFSOFile.Extension.ToLower)

                    If intIconPos = -1 Then
19:                     objIcon = GetIcon(objFSOFile.FullName)
                        frmMan.imgTop.Images.Add(objIcon)
                        objIcon.Dispose()
20:                     colIconInfo.Add(colIconInfo.Count + 1, objFSOFile.Extension.ToLower, Nothing, Nothing)
21:                     intIconPos = colIconInfo(objFSOFile.Extension.ToLower)
                    End If
                    'Gets icon position from image list; assigns image position to file type
22:                 objLViewItem.ImageIndex = IIf(ABlnDestination, 9, intIconPos)
                End If
23:             objLViewItem.SubItems.Add(FormatNumber(Math.Ceiling(objFSOFile.Length / 1024), NumDigitsAfterDecimal:=0, GroupDigits:=TriState.True) & " KB") ' Ceiling - round to superior
                objLViewItem.SubItems.Add(strDocs)
                objLViewItem.SubItems.Add(objFSOFile.LastWriteTime)
                objLViewItem.Tag = Replace(objFSOFile.FullName, "/", "\")
24:             AListView.Items.Add(objLViewItem)
                objLViewItem = Nothing
                frmMan.UpdateProgressBar()
            Next
            objFSOFiles = Nothing
        End If

        frmMan.ResetStatusBar()
        objFSOParent = Nothing
        GC.Collect()

        Exit Sub
ErrorHandler:
        ' Err.Erl is the last numbered label reached before the error, which selects the handling
        ' below.
        Select Case Err.Erl
            ' A bad path or an unreadable folder is reported to the user; the method then ends
            ' without resetting the status bar.
            Case 1, 2
                strMsg = Err.Description
                Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, strMsg, "")
                ShowMsg(strMsg, ThisApp.ShortName, MsgBoxStyle.Critical)
                SetStatus(strMsg)
            ' A missing extension key in colIconInfo raises an error here; resuming lets the
            ' new-icon branch run.
            Case 18
                blnFolder = True
                Resume Next
            Case Else
                ' Any other error ends the load, so items after the failing one are not added.
                Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
                frmMan.ResetStatusBar()
        End Select

    End Sub

End Class
