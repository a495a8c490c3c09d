' Grants SharePoint permissions to imported users, and copies local folders into a document
' library. The permission methods read ADO recordsets over objDbConn, from either custom mapping
' tables or tables that map NTFS permission text to roles. In the mapped case, the role is merged
' with the rights the user already holds (GetAreaRights or GetUserRights) through
' SetPermissionsData. Every loop checks the shared blnContinue flag and stops early when it is
' False. Most methods log errors through modGlobal.Log_Error and then Resume Next, so a failing
' statement is skipped rather than ending the method.
Option Strict Off
Option Explicit On 

Imports Microsoft.SharePoint
Imports System.IO
Imports Microsoft.SharePoint.Portal

Imports VB = Microsoft.VisualBasic

Imports System.Web
Imports Microsoft.SharePoint.Portal.SingleSignon.Security
Imports DataDefinitions
Partial Public Class ImportProcess

#Region "User Variables"


#End Region

    ''' <summary>
    ''' Gives each user a site-area role. In custom mode the SiteRole column is passed through
    ''' unchanged; otherwise the role mapped from the user's NTFS permission is merged with the
    ''' user's current area rights.
    ''' </summary>
    Private Sub SetAreaUserInfo()
        On Error GoTo ErrHandler
        Dim ObjRs As Object
        ObjRs = VB.CreateObject("ADODB.Recordset")
        Dim strRights As String
        Dim strFinal As String
        If Bln_IsSiteAreaCustomPer Then
            If ObjRs.State = 1 Then ObjRs.Close()
            ' Rows with a blank SiteRole are excluded. Cursor type 3 and lock type 3 are ADO's
            ' static cursor and optimistic locking.
            ObjRs.Open("select * from tblCusSiteMapInfo where trim(SiteRole)<>''", objDbConn, 3, 3)
            If ObjRs.State = 1 Then
                Do While Not (ObjRs.EOF)
                    If blnContinue Then
                        AddUserToArea(ObjRs.Fields("UserName").value.ToString, ObjRs.Fields("SiteRole").value.ToString)
                    Else
                        ObjRs = Nothing
                        Exit Sub
                    End If
                    ObjRs.MoveNext()
                Loop
            End If
        Else
            If ObjRs.State = 1 Then ObjRs.Close()
            ' Users and roles are joined on trimmed permission text, and DISTINCT makes each user
            ' and role pair appear once even when several permission rows match.
            ObjRs.Open("select distinct tblsecurityinfo.username,tblSiteRoleInfo.siterole from tblsecurityinfo,tblSiteRoleInfo where trim(tblsecurityinfo.permissioninfo)=trim(tblSiteRoleInfo.ntfspermission)", objDbConn, 3, 3)
            If ObjRs.State = 1 Then
                Do While Not (ObjRs.EOF)
                    If blnContinue Then
                        strRights = GetAreaRights(ObjRs.Fields("UserName").value.ToString)
                        strRights = VB.IIf(strRights.Trim = "", " ", strRights)
                        strFinal = SetPermissionsData(strRights, ObjRs.Fields("SiteRole").value.ToString)
                        ' The merged text is trimmed and one leading comma is dropped, so
                        ' ",Read,Write" becomes "Read,Write" before it reaches AddUserToArea.
                        strFinal = strFinal.Trim
                        strFinal = VB.IIf(strFinal.Trim.StartsWith(","), VB.Mid(strFinal.Trim, 2), strFinal)
                        AddUserToArea(ObjRs.Fields("UserName").value.ToString, strFinal)
                    Else
                        ObjRs = Nothing
                        Exit Sub
                    End If
                    ObjRs.MoveNext()
                Loop
            End If
        End If
        ' adStateOpen is ADO's value 1, the same state the literal checks above test for.
        If ObjRs.State = adStateOpen Then ObjRs.Close()
        ObjRs = Nothing
        Exit Sub
ErrHandler:
        ' Err.Erl is only meaningful where statements carry numeric labels. After logging, Resume
        ' Next continues with the statement after the one that failed.
        Call modGlobal.Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub
    ''' <summary>
    ''' Works in two phases. When Bln_ApplySiteAreaPerm is set, each mapped user is first added to a
    ''' site group. Then, for every library in GObjDistinctLibraries, library-level permissions are
    ''' applied either from the custom map or by merging each user's existing list rights with the
    ''' mapped role.
    ''' </summary>
    Private Sub SetUserInfo()
        On Error GoTo ErrHandler
        Dim strDestination As String
        Dim allData As DistinctLibrary
        Dim objList As SPList
        Dim strTitle As String
        Dim ObjRs As Object
        ObjRs = VB.CreateObject("ADODB.Recordset")
        Dim strRights As String
        Dim strFinal As String
        ' The recordset object is reused by the library loop below, which closes it first if it is
        ' still open.
        If Bln_ApplySiteAreaPerm = True Then
            If Bln_IsSiteAreaCustomPer = True Then
                ObjRs.Open("select * from tblCusSiteMapInfo where trim(SiteRole)<>''", objDbConn, 3, 3)
            Else
                ObjRs.Open("select distinct tblsecurityinfo.username,tblSiteRoleInfo.siterole from tblsecurityinfo,tblSiteRoleInfo where trim(tblsecurityinfo.permissioninfo)=trim(tblSiteRoleInfo.ntfspermission)", objDbConn, 3, 3)
            End If

            If ObjRs.State = 1 Then
                Do While Not (ObjRs.EOF)
                    If blnContinue = False Then
                        Exit Do
                    End If
                    AddUsertoSiteGroup(CType(ObjRs.fields("Username").value(), String), ObjRs.fields("SiteRole").value.ToString.Trim, "", "", "")
                    ObjRs.MoveNext()
                Loop
                ObjRs.Close()
            End If
            GC.Collect()
        End If
        For Each allData In GObjDistinctLibraries
            GetLibrary(allData.Name, objList, strDestination)
            strTitle = objList.Title
            ' The library title is reported as the current task before the cancellation check, so
            ' a stopped run still shows which library it reached.
            SetTask(strTitle, "")
            If blnContinue = False Then
                Exit For
            End If

            If Bln_IsListCustomPer Then
                If ObjRs.State = 1 Then ObjRs.Close()
                ' Only custom mappings for users whose security rows target this library title are
                ' loaded. The trimmed title is put through Quotes before it is concatenated into
                ' the SQL.
                ObjRs.Open("select * from tblCusLibMapInfo where UserName in (select distinct(username) from tblSecurityInfo where trim(strdest)=" & Quotes(strTitle.Trim) & ")", objDbConn, 3, 3)

                If ObjRs.State = 1 Then
                    Do While Not (ObjRs.EOF)
                        If blnContinue = False Then
                            ' Jumping to NextContinue leaves both the record loop and the library
                            ' loop, so no further libraries are processed after a cancel.
                            GoTo NextContinue
                        End If
                        AddUsertoDocLib(objList, ObjRs("UserName").value, ObjRs("Librole").value)
                        ObjRs.MoveNext()
                    Loop
                End If
            Else
                If ObjRs.State = 1 Then ObjRs.Close()
                ObjRs.Open("select distinct tblsecurityinfo.username, tblLibPerInfo.DocLibPer from tblsecurityinfo,tblLibPerInfo where trim(tblsecurityinfo.permissioninfo)=trim(tblLibPerInfo.ntfspermission) and trim(tblsecurityinfo.strdest)=" & Quotes(strTitle.Trim), objDbConn, 3, 3)

                If ObjRs.State = 1 Then
                    Do While Not (ObjRs.EOF)
                        If blnContinue = False Then
                            GoTo NextContinue
                        End If
                        ' Existing rights are looked up by the library's name (allData.Name)
                        ' rather than its title, then merged with the mapped DocLibPer value in
                        ' the same way as the area rights above.
                        strRights = GetUserRights(ObjRs("UserName").value, allData.Name)
                        strRights = VB.IIf(strRights.Trim = "", " ", strRights)
                        strFinal = ""
                        strFinal = SetPermissionsData(strRights, ObjRs.Fields("DocLibPer").value.ToString)
                        strFinal = strFinal.Trim
                        strFinal = VB.IIf(strFinal.Trim.StartsWith(","), VB.Mid(strFinal.Trim, 2), strFinal)
                        AddUsertoDocLib(objList, ObjRs("UserName").value, strFinal)
                        ObjRs.MoveNext()
                    Loop
                End If
            End If
        Next
' Both normal completion and cancellation arrive here to release the recordset.
NextContinue:
        If ObjRs.State = adStateOpen Then ObjRs.Close()
        ObjRs = Nothing
        Exit Sub
ErrHandler:
        Call modGlobal.Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns the text form of the PermissionMask that the named list holds for the user. If the
    ''' list, the user or the user's permission entry cannot be found, the error handler returns an
    ''' empty string instead.
    ''' </summary>
    Private Function GetUserRights(ByVal UserName As String, ByVal strDest As String) As String
        On Error GoTo ErrHandler

        Dim strRights As String
        Dim objList As SPList
        Dim objUser As SPUser

        objList = _SPWeb.Lists(strDest)
        objUser = _SPWeb.Users(UserName)

        strRights = objList.Permissions(_SPWeb.Users(UserName)).PermissionMask.ToString

        objList = Nothing
        objUser = Nothing
        GC.Collect()
        Return strRights
ErrHandler:
        Return ""
    End Function

    ''' <summary>
    ''' Resolves the portal site from Str_SiteUrl and reads the area security for the current web's
    ''' ID. It returns the PortalMask text of the first permission whose member is a user with a
    ''' matching login. Group members fail the TryCast and are skipped. If nothing matches or an
    ''' error occurs, it returns the empty string.
    ''' </summary>
    Private Function GetAreaRights(ByVal strUserName As String) As String
        On Error GoTo ErrHandler
        Dim strRights As String = ""
        Dim PortalSite As Microsoft.SharePoint.Portal.Topology.PortalSite
        Dim Area As Microsoft.SharePoint.Portal.SiteData.Area
        Dim objPermission As Microsoft.SharePoint.Portal.Security.Permission
        Dim objPermissionCol As Microsoft.SharePoint.Portal.Security.PermissionCollection
        Dim context As Microsoft.SharePoint.Portal.PortalContext
        Dim top As New Microsoft.SharePoint.Portal.Topology.TopologyManager
        PortalSite = top.PortalSites(New System.Uri(Str_SiteUrl))
        context = Microsoft.SharePoint.Portal.PortalApplication.GetContext(PortalSite)
        Area = Microsoft.SharePoint.Portal.SiteData.AreaManager.GetArea(context, _SPWeb.ID)
        objPermissionCol = Microsoft.SharePoint.Portal.Security.SecurityManager.ManageAreaSecurity(context, _SPWeb.ID)

        Dim objUser As Microsoft.SharePoint.Portal.Security.User
        For Each objPermission In objPermissionCol
            objUser = TryCast(objPermission.Member, Microsoft.SharePoint.Portal.Security.User)
            ' Both login names are trimmed before IsSame compares them.
            If objUser IsNot Nothing AndAlso IsSame(objUser.LoginName.ToString.Trim, strUserName.Trim) Then
                strRights = objPermission.PortalMask.ToString
                Exit For
            End If
        Next
        top = Nothing
        PortalSite = Nothing
        context = Nothing
        Area = Nothing
        Return strRights
ErrHandler:
        Return strRights
    End Function

    ''' <summary>
    ''' Adds each trimmed, non-blank value that the field's Choices do not already contain, then
    ''' saves the field once. For example {" A", "A", ""} adds "A" only once: the second "A" is
    ''' already present and the blank entry is skipped. The numeric labels 1 to 6 give Err.Erl a
    ''' step number to log.
    ''' </summary>
    Private Sub AddChoice(ByVal AChoiceField As Object, ByVal StrChoices() As String)
        On Error GoTo ErrLake
        Dim intCount As Integer
        Dim BlnAdd As Boolean
1:          For intCount = 0 To UBound(StrChoices)
2:              BlnAdd = True
3:              If AChoiceField.Choices.Contains(VB.Trim(StrChoices(intCount))) Then
                BlnAdd = False
            End If
4:              If VB.Trim(StrChoices(intCount)) <> "" And BlnAdd = True Then
                AChoiceField.Choices.Add(VB.Trim(StrChoices(intCount)))
            End If
5:          Next
6:          AChoiceField.Update()
        Exit Sub

ErrLake:
        Call modGlobal.Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub

    ''' <summary>
    ''' Scans every item in the list and returns the ID of the first item whose AStrField value
    ''' matches AStrValue under IsSame. It returns 0 when no item matches or the field is empty on
    ''' every item.
    ''' </summary>
    Private Function GetFileUniId(ByVal AObj_List As SPList, ByVal AStrField As String, ByVal AStrValue As String) As Integer
        On Error Resume Next

        GetFileUniId = 0
        Dim objItem As SPListItem
        Dim strGUID As String
        Dim objItems As SPListItemCollection

        objItems = AObj_List.Items

        For Each objItem In objItems
            strGUID = CType(objItem.Item(AStrField), String)
            If IsNothing(strGUID) = False Then
                strGUID = strGUID.ToString
                If IsSame(strGUID, AStrValue) Then
                    GetFileUniId = objItem.Item("ID")
                    Exit For
                End If
            End If
        Next
        objItems = Nothing
        Exit Function
    End Function

    ''' <summary>
    ''' Indexing the document-library collection with an unknown GUID raises an error. Err is
    ''' cleared beforehand so that only this lookup decides the result: True when no error occurred.
    ''' </summary>
    Private Function IsLibrary(ByVal AGUID As System.Guid) As Boolean
        On Error Resume Next
        Err.Clear()
        Dim objLib As SPList
        objLib = _SPWeb.GetListsOfType(SPBaseType.DocumentLibrary)(AGUID)
        IsLibrary = Err.Number = 0
    End Function

    ''' <summary>
    ''' Empties the local folder of every imported item by deleting it recursively and creating it
    ''' again, so each path exists afterwards but holds nothing. The progress bar advances once per
    ''' item and once more at the end.
    ''' </summary>
    Private Sub DeleteFolderFiles()
        On Error GoTo ErrHandler

        Dim objItem As DataDefinitions.Item

        InitProgress("Deleting imported folders and documents.", GObjItems.Count, "", "")
        For Each objItem In GObjItems
            If Directory.Exists(objItem.Path) Then
                Directory.Delete(objItem.Path, True)
            End If
            Directory.CreateDirectory(objItem.Path)
            ImportingProgress(Nothing, Nothing)
        Next
        ImportingProgress(Nothing, Nothing)
        Exit Sub
ErrHandler:
        Call modGlobal.Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub

    ''' <summary>
    ''' Uploads the files in AStrSrc to AStrDest, then recurses into subfolders when that is
    ''' enabled. A missing source is logged and the call returns without touching the library.
    ''' </summary>
    Private Sub ImportFolders(ByVal AStrSrc As String, ByVal AStrDest As String, ByVal ABlnCreateFolder As Boolean)
        On Error GoTo ErrHandler
        If Directory.Exists(AStrSrc) = False Then
            LogStatus(AStrSrc, StrLibName & "/", "<P Class='Error'>Source folder/file not found.</P>", "Folders", " ")
            Exit Sub
        End If
        If ABlnCreateFolder Then
            ' The folder name is the text after the last path separator, so "C:\Docs\Reports"
            ' creates "Reports" under AStrDest.
            AStrDest = AStrDest & "/" & GetUploadFolderName(Path.GetFileName(AStrSrc))
            ' If the library folder cannot be created, this folder and its subfolders are skipped.
            If CreateFolder(AStrSrc, AStrDest) = False Then Exit Sub
        End If

        Dim strFile As String
        Dim strSource As Object
        Dim astrContents() As String
        Dim strFileName As String
        Dim strErr As String
        strErr = ""
        astrContents = Directory.GetFiles(AStrSrc)

        ' If GetFiles fails, the error handler stores the message in strErr and Resume Next lands
        ' here, so the failure is logged and this folder is abandoned.
        If strErr <> "" Then
            LogStatus(AStrSrc, StrLibName & "/", "<P Class='Error'>" & strErr & "</P>", "Folders", " ")
            Exit Sub
        End If
        Dim blnOwrt As Boolean

        For Each strFile In astrContents
            If blnContinue = False Then Exit For
            ' The overwrite flag is taken again from BlnOverWrite for each file before it is
            ' passed to GetUploadFileName and UploadFile.
            blnOwrt = BlnOverWrite
            strSource = GetUploadFileName(Path.GetFileName(strFile), blnOwrt)
            strFileName = AStrDest & "/" & strSource
            SetTask(strFile, strFileName)
            UploadFile(strFile, strFileName, blnOwrt)
            ImportingProgress(Nothing, Nothing)
        Next
        Erase astrContents
        astrContents = Nothing
        'Check if subfolders are also to be imported
        If BlnIncludeSubFolders = True Or BlnIgnoreStructure = True Then
            Dim astrSubFolders() As String
            Dim strFoldr As String
            astrSubFolders = Directory.GetDirectories(AStrSrc)
            For Each strFoldr In astrSubFolders
                If blnContinue = False Then Exit Sub
                ' When BlnIgnoreStructure is set, subfolders are imported with folder creation
                ' off, so "C:\Docs\Sub\a.txt" lands directly in AStrDest. Otherwise each subfolder
                ' gets a library folder of its own under AStrDest.
                ImportFolders(strFoldr, AStrDest, Not BlnIgnoreStructure)
            Next
            Erase astrSubFolders
            astrSubFolders = Nothing
        End If
        GC.Collect()
        Exit Sub
ErrHandler:
        strErr = Err.Description
        Call modGlobal.Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Erl, Err.Number, Err.Description, AStrSrc & ", " & AStrDest)
        Resume Next
    End Sub
#Region "web services"


#End Region

End Class
