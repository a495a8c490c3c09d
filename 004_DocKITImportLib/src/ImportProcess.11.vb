' Applies security assignments during an import and records each outcome in the tblActivityLog
' table. AddUserToArea, AddUsertoSiteGroup and AddUsertoDocLib each grant an area, site-group or
' document-library permission. Each then uses OpenActivityLog to find a matching log row on the
' shared objDbConn connection, and either inserts a new row or rewrites or extends its status.
' Status text is HTML wrapped in font tags of class Done or Error. Those three routines call
' ImportingProgress for every assignment, and handled errors go to Log_Error.
Imports Microsoft.SharePoint
Imports System.Collections.Generic
Imports Microsoft.SharePoint.Portal.SingleSignon.Security
Imports System.Web.UI.WebControls
Imports DataDefinitions
Imports Microsoft.SharePoint.WebControls
Imports System.Reflection
Imports System.Web

Imports Microsoft.SharePoint.SPQuery


Partial Public Class ImportProcess

#Region "Private Functions"

    Private Sub AddUserToArea(ByVal AStrUserName As String, ByVal AStrPermission As String)
        On Error GoTo ErrLabel
        Dim DORst As Object
        Dim strStatus As String
        strStatus = modArea.AddUserToArea(Me.Str_SiteUrl, AStrUserName, AStrPermission)
        Me.ImportingProgress(Nothing, Nothing)
        ' An empty status from modArea ends the call without touching the activity log.
        If strStatus = "" Then Exit Sub

        DORst = CreateObject("ADODB.Recordset")
        If DORst.state = 1 Then DORst.close
        OpenActivityLog(DORst, "strDest=?", AStrUserName)
        ' The row is keyed only on strDest, so a second area assignment for the same user
        ' overwrites the earlier status instead of adding a row.
        If DORst.eof Then
            DORst.addnew()
            DORst.fields("strSource").value = " "
            DORst.fields("strDest").value = AStrUserName
            DORst.fields("strStatus").value = strStatus
            DORst.fields("strFlag").value = "Area Security"
            DORst.update()
        Else
            DORst.fields("strStatus").value = strStatus
            DORst.update()
        End If
        Err.Clear()
        DORst.Close()
        DORst = Nothing
        Exit Sub
' Resume Next continues after the failing statement, so one bad field write does not skip the rest
' of the logging.
ErrLabel:   Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub

    Private Sub AddUsertoSiteGroup(ByVal AstrUserLogin As String, ByVal AstrSiteGroupName As String, _
    Optional ByVal strEmail As String = "", Optional ByVal AstrDisplayName As String = "", Optional ByVal AstrDescription As String = "")
        On Error GoTo ErrLabel
        Dim DORst As Object
        Dim SProles As SPRole
        Dim strStatus As String

        ' One trailing comma is stripped so that "Readers,Contributors," splits into two role
        ' names rather than leaving an empty third.
        Dim AStrRoles() As String = Split(CStr(IIf(AstrSiteGroupName.EndsWith(","), Mid(AstrSiteGroupName, 1, Len(AstrSiteGroupName) - 1), AstrSiteGroupName)), ",")
        Dim i As Integer
        On Error GoTo 0
        ' From here errors no longer jump to ErrLabel. Each role step checks Err.Number itself, so
        ' one failing role does not stop the others.
        On Error Resume Next

        DORst = CreateObject("ADODB.Recordset")

        For i = 0 To UBound(AStrRoles)

            Me.ImportingProgress(Nothing, Nothing)
            Err.Clear()
            strStatus = ""


            ' A role matching SPRoleType.None, in any case, is never looked up and is logged as a
            ' deny-list entry.
            If AStrRoles(i).Trim.ToUpper <> SPRoleType.None.ToString.ToUpper Then
                SProles = _SPWeb.Roles(AStrRoles(i).Trim)
                If Err.Number <> 0 Then
                    strStatus = Err.Description
                    Err.Clear()
                Else
                    ' When no display name is given, the trimmed login is used as the display
                    ' name.
                    SProles.AddUser(AstrUserLogin.Trim, strEmail, CStr(IIf(AstrDisplayName.Trim = "", AstrUserLogin.Trim, AstrDisplayName)), AstrDescription)
                    If Err.Number <> 0 Then
                        strStatus = Err.Description
                        Err.Clear()
                    End If
                End If
            Else
                strStatus = "Account in Deny List"
            End If

            If DORst.state = 1 Then DORst.close
            ' Log rows are keyed on the trimmed source login, so all roles of one user share a
            ' row. For example, roles "Readers,Contributors" on a new user, both succeeding, yield
            ' "<Font Class='Done'>Readers</Font>,<Font Class='Done'>Contributors</Font>".
            OpenActivityLog(DORst, "trim(strSource)=?", AstrUserLogin.ToString.Trim)
            If DORst.eof Then
                DORst.addnew()
                DORst.fields("strSource").value = AstrUserLogin.ToString.Trim
                DORst.fields("strDest").value = " "
                If strStatus <> "" Then
                    DORst.fields("strStatus").value = "<Font Class='Error'>" & _
                    IIf(AStrRoles(i).ToString.Trim.ToUpper = "NONE", strStatus, "The user cannot added to Site Group " & Quotes(AStrRoles(i).ToString.Trim) & " - " & strStatus) & "</Font>"
                Else
                    DORst.fields("strStatus").value = "<Font Class='Done'>" & AStrRoles(i).ToString.Trim & "</Font>"

                End If
                DORst.fields("strFlag").value = "Site Security"
            ElseIf strStatus <> "" Then
                ' A failure on an existing row is appended after a line break, keeping earlier
                ' results visible.
                DORst.fields("strStatus").value = DORst.fields("strStatus").value & "<Br/>" & _
                "<Font Class='Error'>" & IIf(AStrRoles(i).ToString.Trim.ToUpper = "NONE", strStatus, "The user cannot added to Site Group '" & AStrRoles(i).ToString.Trim & "' - " & strStatus) & ".</Font>"
            Else
                DORst.fields("strStatus").value = DORst.fields("strStatus").value & ",<Font Class='Done'>" & AStrRoles(i).ToString.Trim & "</Font>"
            End If

            DORst.update()
            DORst.Close()
        Next

        DORst = Nothing
        Exit Sub
ErrLabel:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub

    Private Sub AddUsertoDocLib(ByRef ASPList As SPList, ByVal AstrUserName As String, ByVal AstrPermission As String)
        On Error GoTo ErrLabel

        Dim DORst As Object
        Dim strStatus As String
        strStatus = AddLibUser(ASPList, AstrUserName, AstrPermission)
        Me.ImportingProgress(Nothing, Nothing)

        DORst = CreateObject("ADODB.Recordset")
        ' Rows are matched on the trimmed user and the library's root folder name, giving one row
        ' per user per library.
        OpenActivityLog(DORst, "trim(strDest)=? and strSource=?", AstrUserName.ToString.Trim, ASPList.RootFolder.Name)
        If DORst.Eof Then
            DORst.addnew()
            DORst.fields("strSource").value = ASPList.RootFolder.Name
            DORst.fields("strDest").value = AstrUserName.ToString.Trim
            DORst.fields("strStatus").value = strStatus
            DORst.fields("strFlag").value = "Library Security"
            DORst.update()
        Else
            DORst.fields("strStatus").value = strStatus
            DORst.update()
        End If
        Err.Clear()
        DORst.Close()
        DORst = Nothing
        Exit Sub
ErrLabel:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub

    Private Function AddLibUser(ByRef ASPList As SPList, ByVal AstrUserName As String, ByVal AstrPermission As String) As String
        Dim ASPRights As SPRights
        Dim ASPUser As SPUser
        On Error GoTo ErrLabel
        ' A blank user or permission returns an empty string, which AddUsertoDocLib then stores as
        ' the status.
        If AstrUserName.Trim = "" Or AstrPermission.Trim = "" Then Return ""

        AstrPermission = AstrPermission.Trim
        ' A leading comma is dropped so the split does not produce an empty first item.
        AstrPermission = IIf(AstrPermission.StartsWith(","), Mid(AstrPermission, 2), AstrPermission)

        Dim i As Integer
        Dim AstrItems() As String = Split(AstrPermission, ",")
        Dim strItem As String

        ' Names are matched exactly and case-sensitively; unrecognised names add nothing. If none
        ' match, ASPRights stays zero, and that value is still granted.
        For i = 0 To UBound(AstrItems)
            strItem = AstrItems(i).Trim

            If strItem = "Manage List Permissions" Then
                ASPRights = ASPRights Or SPRights.ManageListPermissions
            ElseIf strItem = "Manage Lists" Then
                ASPRights = ASPRights Or SPRights.ManageLists
            ElseIf strItem = "Cancel Check-Out" Then
                ASPRights = ASPRights Or SPRights.CancelCheckout
            ElseIf strItem = "AddListItems" Then
                ASPRights = ASPRights Or SPRights.AddListItems
            ElseIf strItem = "EditListItems" Then
                ASPRights = ASPRights Or SPRights.EditListItems
            ElseIf strItem = "DeleteListItems" Then
                ASPRights = ASPRights Or SPRights.DeleteListItems
            ElseIf strItem = "View Items" OrElse strItem = "View List Items" Then
                ASPRights = ASPRights Or SPRights.ViewListItems
            ElseIf strItem = "Manage Personal Views" Then
                ASPRights = ASPRights Or SPRights.ManagePersonalViews
            End If
        Next
        ASPUser = Me._SPWeb.Users(AstrUserName.Trim)

        ' A user with a blank name gets the login name saved as the name before the grant.
        If ASPUser.Name.Trim = "" Then
            ASPUser.Name = ASPUser.LoginName
            ASPUser.Update()
        End If
        Err.Clear()
        ' Err is cleared just before this call so the check below reflects only the permission
        ' add.
        ASPList.Permissions.Add(CType(ASPUser, SPMember), ASPRights)
        If Err.Number <> 0 Then
            Return Err.Description
        End If
        ' On success the status lists the combined rights flags, as formatted by
        ' SPRights.ToString.
        Return "<Font Class='Done'>" & ASPRights.ToString & "</Font>"

' This is reached only through an error, because every normal path returns earlier. The logged
' context holds the list title, user and permission text.
ErrLabel:
        Dim strErr As String = Err.Description
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, strErr, ASPList.Title & ", " & AstrUserName & ", " & AstrPermission)
        Return "<Font Class='Error'>" & strErr & "</Font>"
    End Function

    ''' <summary>
    ''' The recordset is an object reference, so opening it here opens the caller's DORst.
    ''' </summary>
    Private Sub OpenActivityLog(ByVal DORst As Object, ByVal AStrFilter As String, ByVal ParamArray AValues() As String)
        Dim DOCmd As Object = CreateObject("ADODB.Command")
        Dim i As Integer
        DOCmd.ActiveConnection = Me.objDbConn
        DOCmd.CommandText = "select * from tblActivityLog where " & AStrFilter
        For i = 0 To UBound(AValues)
            ' Parameters bind to the "?" placeholders in order. 202 is the ADO wide-string type
            ' and 1 marks an input parameter. The size is held at least 1, so an empty value still
            ' produces a valid parameter.
            DOCmd.Parameters.Append(DOCmd.CreateParameter("p" & i, 202, 1, Math.Max(Len(AValues(i)), 1), AValues(i)))
        Next
        ' A dynamic cursor (2) with optimistic locking (3) lets callers use addnew and update on
        ' the returned rows.
        DORst.open(DOCmd, Type.Missing, 2, 3)
    End Sub

#End Region

End Class
