''' <summary>
''' This module walks each library path and its share and writes one tblSecurityInfo row per user
''' entry, holding Path, Username, PermissionInfo, usertype and strDest.
''' </summary>
Module ModSecurity

    Private Name As String = "ModSecurity"
    Private objRsMap As Object
    Private objRole As Object
    ''' <summary>
    ''' This counter is used by SetPermissionsData, and being module-level it is shared by every
    ''' call.
    ''' </summary>
    Private intCount As Integer

    '==========================================================
    'this procedure collects details of the permissions on the
    'folders for the given path and its subfolders
    '==========================================================
    Public Sub GetPermissionsData(ByVal AStrSharePath As String, ByVal ABlnRootFolder As Boolean, ByRef objRs As Object, ByVal AStrDest As String)
        On Error GoTo error_handler

        ' Each entry in strParts holds the folder name before its first "|", and objFolderCount is
        ' the number of entries.
        Dim intCntr As Integer, objFSO As Object, strParts As Object
        Dim objFolderCount As Object, objCntr As Object
        ' Subfolders recurse with ABlnRootFolder False because the loop here has already stored
        ' each one under its parent. The recursive call only walks deeper.
        Dim strPath As String

        ' The folder list is fetched only to test that the path can be read, and the result is
        ' thrown away. A failure here lands in the handler as Erl 1.
        If System.IO.Directory.Exists(AStrSharePath) Then
1:          objFSO = System.IO.Directory.GetDirectories(AStrSharePath)
2:          objFSO = Nothing
        End If

        ' For a root path \\server\share the leading \\ is removed and the rest is split into
        ' server and share. Share permissions are read only when there are exactly these two
        ' parts, and the folder is then stored as name share under parent \\server. For
        ' \\server\share\Lib only Lib is stored, under parent \\server\share. C:\Docs\Lib gives
        ' parent C:\Docs.
        Dim objSec As Object
3:      strPath = AStrSharePath
4:      objSec = CreateObject("SHARES_SP.CSPShares")

5:      If (System.IO.Directory.Exists(AStrSharePath)) Then
6:          If ABlnRootFolder Then
7:              objFSO = Nothing
8:              strPath = Replace(AStrSharePath, "\\", "")
9:              objFSO = Split(strPath, "\")
10:             strPath = ""
11:             If Mid(Trim(AStrSharePath), 1, 2) = "\\" Then
12:                 strPath = "\\"
13:                 If UBound(objFSO) = 1 Then
14:                     GetSharePermissions(objFSO(0), objFSO(1), objRs, AStrDest)
15:                 End If
16:             End If

17:             For intCntr = 0 To UBound(objFSO) - 1
18:                 strPath = strPath & objFSO(intCntr) & "\"
19:             Next

20:             strPath = Mid(strPath, 1, Len(strPath) - 1)
21:             GetPermissions(strPath, objFSO(UBound(objFSO)), objRs, AStrDest)
22:         End If
23:         Err.Clear()
24:         objFSO = Nothing

            'gets the folders for the given path
25:         objFSO = objSec.GetAllFoldersInShare(AStrSharePath, strParts, objFolderCount)
            'loops thru all the folders in the path
26:         If objFolderCount > 0 Then
28:             For objCntr = 0 To objFolderCount - 1
29:                 Err.Clear()
                    'start storing permission data
30:                 GetPermissions(AStrSharePath, Mid(strParts(objCntr), 1, InStr(strParts(objCntr), "|") - 1), objRs, AStrDest.Trim)
                    'collect details for the subfolders of the current folder
31:                 strPath = AStrSharePath & "\" & Mid(strParts(objCntr), 1, InStr(strParts(objCntr), "|") - 1)
32:                 GetPermissionsData(strPath, False, objRs, AStrDest)
33:             Next
34:         End If
            ' if current path is a file and not a folder
        ElseIf System.IO.File.Exists(AStrSharePath) Then
36:         objFSO = Nothing
37:         strPath = Replace(AStrSharePath, "\\", "")
38:         objFSO = Split(strPath, "\")
39:         strPath = ""
40:         If Mid(Trim(AStrSharePath), 1, 2) = "\\" Then
41:             strPath = "\\"
42:         End If
43:         For intCntr = 0 To UBound(objFSO) - 1
44:             strPath = strPath & objFSO(intCntr) & "\"
45:         Next
46:         strPath = Mid(strPath, 1, Len(strPath) - 1)
47:         GetPermissions(strPath, objFSO(UBound(objFSO)), objRs, AStrDest)
48:     End If
49:     objFSO = Nothing
50:     objSec = Nothing


51:     Exit Sub

error_handler:
        ' Erl holds the last numbered label passed, so 1 means the directory listing probe failed.
        ' That path is then reported to the user and abandoned. Any other failure is logged and
        ' skipped by Resume Next, so the walk goes on.
        If Err.Erl = 1 Then
            ShowMsg("Unable to retrieve security details." & vbNewLine & vbNewLine & Err.Description, ThisApp.ShortName, MessageBoxIcon.Information)
            Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, AStrSharePath)
            Exit Sub
        Else
            Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, AStrSharePath)
        End If
        Resume Next

    End Sub

    '=================================================================
    'this procedure gets file/folder level security by striping PO from ACLS, stores in DB
    '=================================================================
    Private Sub GetPermissions(ByVal strParentPath As String, ByVal strActNam As String, ByRef objRs As Object, ByVal StrDest As String)
        On Error GoTo error_handler

        Dim intCnt As Integer, objACL As Object, objPermData As Object, strParts() As String
        Dim strPath As String, strFileSysType As String
        Dim objFilePerm As Object
        Dim objUserData As Object, objDrive As Object
        Dim nCounter As Object

        ' GetDriveName of a UNC path gives \\server\share, so the file system of the share
        ' decides. Paths that are not NTFS are skipped and no rows are written.
        objDrive = Functions.objFso.GetDrive(Functions.objFso.GetDriveName(strParentPath & "\" & strActNam))
        strFileSysType = objDrive.FileSystem
        objDrive = Nothing


        If UCase(Trim(strFileSysType)) = "NTFS" Then

            objFilePerm = CreateObject("SHARES_SP.CSPFilePerm")
            'gets security info for the folder in the given path

            Err.Clear()
            ' The out arguments are cleared so that the IsNothing check below can tell when no
            ' count came back.
            objPermData = Nothing
            objACL = Nothing
            objUserData = Nothing
            objUserData = objFilePerm.GetFilePermissions(strParentPath, strActNam, objPermData, objACL)

            'if no permissions exist, we need to skip the code following
            If IsNothing(objPermData) Then
                Exit Sub
            End If

            'if security info exists for the folder
            If objPermData > 0 Then
                'store the security info to the table
                For nCounter = 0 To objPermData - 1
                    With objRs
                        'if security info for the path exists
                        If Not IsNothing(objUserData(nCounter)) Then

                            'Start storing permission data at the file/folder ...
                            If objUserData(nCounter).ToString.Trim <> "" Then

                                'Split by a @\@ to get the user name and the Permission Info array \ string
                                Dim arrName() As String
                                arrName = Split(objUserData(nCounter), "@\@")
                                If IsReference(arrName) And arrName(0).ToString.Trim <> "" Then

                                    ' One row is written per ACL entry. objACL at the same index
                                    ' gives usertype, so objUserData and objACL must stay in step.
                                    .AddNew()
                                    .Fields("Path").Value = strParentPath.Trim & "\" & strActNam.Trim() 'Path to this Node (share folder file)
                                    .Fields("Username").Value = arrName(0).ToString.Trim() 'Domain \ User Name
                                    .Fields("PermissionInfo").Value = arrName(1).ToString.Trim() 'perm info in a join string to store into DB = Premission Name \t Permissions available  \t Description of permission
                                    .Fields("usertype").Value = objACL(nCounter).ToString.Trim() 'Folder/File
                                    .Fields("strDest").Value = StrDest 'Path
                                    .Update()
                                End If
                            End If

                        End If
                        'store the permission info ..

                    End With
                Next

            End If

        End If


        Exit Sub

error_handler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
        ' A failing entry is logged and skipped, so the rows after it are still stored.
        Resume Next
    End Sub

    Public Function SetPermissionsData(ByVal OldData As String, ByVal NewData As String) As String

        On Error GoTo error_handler

        Dim strNewPerData As String = ""
        Dim arrtemp As Object
        arrtemp = Split(NewData, ",")

        'loop thru permiisons in the old data and set it in new field


        For intCount = 0 To UBound(arrtemp)
            ' Cheking for blank to insert at starting
            If Not PermissionExists(OldData, arrtemp(intCount).ToString) Then
                ' Presence is tested against each comma-separated entry of OldData, so Read is
                ' still added when only ReadOnly is present. A blank entry is never added.
                ' Entries are appended untrimmed: OldData "Read" with NewData "Read, Write" gives
                ' "Read, Write", and an empty OldData gives a leading comma, such as ",Write".
                OldData = OldData & "," & arrtemp(intCount)
            End If
        Next
        strNewPerData = OldData
        arrtemp = Nothing
        Return strNewPerData
' On error the result is an empty string, since strNewPerData is set only after the loop, and
' OldData is not returned.
error_handler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")

        Return strNewPerData
    End Function

    Private Function PermissionExists(ByVal AStrData As String, ByVal AStrEntry As String) As Boolean
        Dim strItem As String
        If AStrEntry.Trim = "" Then Return True
        For Each strItem In Split(AStrData, ",")
            If strItem.Trim = AStrEntry.Trim Then Return True
        Next
        Return False
    End Function

    Public Sub AddPermissions()

        On Error GoTo error_handler

        ' check wheather the library exists in database
        'If objLibrary is nothing --> library
        ' else --> folder
        ' check wheather it has subfolers
        'if has then get the permissions for off the folder
        ' then for each subfolver do recursion function

        Dim objItem As DataDefinitions.Item, objNewItem As DataDefinitions.NewLibrary, strSecPath As String
        Dim objLibCon As Object

        If GobjItems.Count <= 0 And GobjNewLibraries.Count <= 0 Then
            Exit Sub
        End If
        'removes the obsolete objacl rec from db
        objLibCon = OpenConnection(ThisApp.DBPath, "", False)
        ' A dynamic, pessimistically locked recordset is used because rows are added one at a time
        ' with AddNew and Update during the walk.
        Dim objRs As Object
        With objLibCon
            ' The table is emptied first so it holds only this scan's entries. It is left
            ' untouched when there are no libraries to scan.
            RunQuery(objLibCon, "Delete * from tblSecurityInfo")

            'Sets a dynamic recordset
            objRs = OpenRecordSet("Select * from tblSecurityInfo", objLibCon, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)

            'Existing Libraries
            For Each objItem In GobjItems
                frmMan.UpdateProgressBar()
                ' DoEvents lets the progress bar repaint between libraries. A library with many
                ' folders still holds the form until it is finished.
                Application.DoEvents()
                ' pass the path, getallfolders in share, check has subfolder,
                ' if not has then only for library level permissions
                ' if has then for all the folder permissions collect and stor
                'function name =getpermissiondata
                ' first variable = path for database ==> used also for function that gets all folders in share
                'second variable = libname
                ' third variable =path of PO objects to inherit from.
                GetPermissionsData(objItem.Path, True, objRs, objItem.LibraryName)
            Next

            'Repeated for new libraries
            For Each objNewItem In GobjNewLibraries
                frmMan.UpdateProgressBar()
                Application.DoEvents()
                ' New libraries store their Name as strDest, while existing ones store
                ' LibraryName.
                GetPermissionsData(objNewItem.Path, True, objRs, objNewItem.Name)
            Next


        End With
        objRs.Close()
        objRs = Nothing

        objLibCon.Close()
        objLibCon = Nothing

        Exit Sub

error_handler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
        Resume Next

    End Sub

    '================================================================
    'this procedure gets the security information of shared folders and stores in DB
    '================================================================

    Private Sub GetSharePermissions(ByVal strServer As String, ByVal strShare As String, ByRef objRs As Object, ByVal StrDest As String)
        ' Share rows are stored with Path \\server\share, and only NTFS shares are read.
        On Error GoTo error_handler
        Dim objSecurity As Object, strPath As String, objACL As Object
        Dim arrName() As String, objPermData As Object, intCntr As Integer
        Dim strFileSysType As String
        Dim objDrive As Object, objUserData As Object, nCounter As Object

        'gets file system of the respective server and share file system must be ntfs before proceding
1:      objDrive = Functions.objFso.GetDrive(Functions.objFso.GetDriveName("\\" & strServer & "\" & strShare))
2:      strFileSysType = objDrive.FileSystem
3:      objDrive = Nothing

4:      If UCase(Trim(strFileSysType)) = "NTFS" Then
5:          objSecurity = CreateObject("SHARES_SP.CSPSharePerm")
            Err.Clear()
            objPermData = Nothing
            objACL = Nothing
            objUserData = Nothing

6:          objUserData = objSecurity.GetSharePermissions(strServer, strShare, objPermData, objACL)
            'if security info for the respective share exists

7:          If objPermData > 0 Then
                'storing permission information of the share to the table
8:              For nCounter = 0 To objPermData - 1
9:                  With objRs
                        'Start storing permission data at the Share/Root ...
                        If objUserData(nCounter) <> "" Then
                            'Split by a @\@ to get the user name and the Permission Info array \ string
10:                         arrName = Nothing
11:                         arrName = Split(objUserData(nCounter), "@\@")
                            'if security info for the path exists
12:                         If IsReference(arrName) Then

13:                             .AddNew()
14:                             .Fields("Path").Value = "\\" & strServer.Trim & "\" & strShare.Trim 'Path to this Node (\\server\share)
15:                             .Fields("Username").Value = arrName(0).ToString.Trim() 'Domain \ User Name
16:                             .Fields("PermissionInfo").Value = arrName(1).ToString.Trim() 'perm info in a join string to store into DB = Premission Name \t Permissions available  \t Description of permission
17:                             .Fields("usertype").Value = objACL(nCounter).ToString.Trim() 'Share/Root
18:                             .Fields("strDest").Value = StrDest 'Library Name
19:                             .Update()
                            End If
                        End If

                    End With
                Next
            End If
        End If

        Exit Sub

error_handler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")

        Resume Next

    End Sub

End Module
