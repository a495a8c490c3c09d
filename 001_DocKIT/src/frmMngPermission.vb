' Fills a list view with the permission holders of a SharePoint document library, portal area or
' site, choosing the layout and the loader from a type string. Prepare stores the type and calls
' LoadDetails, which clears the list, sets the caption and columns, and hands off to
' LoadListDetails, LoadAreaDetails or LoadSiteDetails. The add-user and new-site-group buttons
' open child dialogs and reload the same view when those dialogs return OK. Each loader opens its
' own SPSite and SPWeb from GStrUrl and adds a blue heading row per section, followed by its
' entries or a "     -" placeholder row. Errors are trapped with On Error and numbered line
' labels, so Err.Erl separates connection failures from per-item failures, which are logged and
' skipped with Resume Next.
Option Explicit On

Imports Microsoft.SharePoint
Imports Microsoft.SharePoint.Portal.Security
Imports Microsoft.SharePoint.Portal.SiteData
Imports Microsoft.SharePoint.Portal


Public Class frmMngPermission
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region


#Region "Vairable Declaration"
    ''' <summary>
    ''' Kind of object whose permissions are shown: "DocLib", "Area" or "Site". Only Prepare sets
    ''' it, and it is also handed to the add-user dialog, so it must be set before either button is
    ''' used.
    ''' </summary>
    Dim MStr_Type As String
#End Region

    ''' <summary>
    ''' Opens the user-creation dialog for the same object kind and rebuilds the list only when that
    ''' dialog closes with OK, so a cancel leaves the current rows as they are.
    ''' </summary>
    Private Sub cmdAdduser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdduser.Click
        Dim Loc_frmCUsers As New frmCreateUsers()
        Loc_frmCUsers.Prepare(MStr_Type)
        If Loc_frmCUsers.ShowDialog() = Windows.Forms.DialogResult.OK Then
            LoadDetails()
        End If
    End Sub

    ''' <summary>
    ''' Only reachable for sites, because LoadDetails makes this button visible only in the "Site"
    ''' case; a newly created group shows up through the reload that follows OK.
    ''' </summary>
    Private Sub cmdNewsitegrp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewsitegrp.Click
        Dim Loc_frmNewsitegrp As New frmNewsitegrp()
        If Loc_frmNewsitegrp.ShowDialog() = Windows.Forms.DialogResult.OK Then
            LoadDetails()
        End If
    End Sub

    ''' <summary>
    ''' Callers use this before showing the form. It stores the type and returns whether the first
    ''' load succeeded, so a caller can skip the dialog on False.
    ''' </summary>
    Public Function Prepare(ByVal AStr_Type As String) As Boolean
        MStr_Type = AStr_Type
        Return LoadDetails()
    End Function

    ''' <summary>
    ''' Rebuilds the whole view. A type other than the three cases leaves no columns or rows and
    ''' returns False, because the function value is never assigned in that case.
    ''' </summary>
    Private Function LoadDetails() As Boolean

        On Error GoTo Err_Hand

        Cursor.Current = Cursors.WaitCursor
        ' BeginUpdate is paired with EndUpdate at ExitProc, and both the normal path and the error
        ' path reach that label, so the list is never left frozen.
        Lview.BeginUpdate()
        Lview.Items.Clear()
        Lview.Columns.Clear()
        ' Hidden first, so it stays visible only when the Site case turns it back on.
        cmdNewsitegrp.Visible = False
        ' Gives two equal columns and leaves 20 pixels for borders; for example, a 420-pixel list
        ' gives CInt(400 / 2) = 200 pixels each.
        Dim iWidth As Integer = CInt((Lview.Width - 20) / 2)

        Select Case MStr_Type
            Case "DocLib"
                LblLocation.Text = "Library Name: " & frmMan.DestNode.Text
                Text = "Manage List Permissions"
                Lview.Columns.Add("Users", iWidth, HorizontalAlignment.Left)
                Lview.Columns.Add("Permissions", iWidth, HorizontalAlignment.Left)
                LoadDetails = LoadListDetails()

            Case "Area"
                LblLocation.Text = "Area : " & GStr_SiteName
                Text = "Manage Area Permissions"
                Lview.Columns.Add("Users", iWidth, HorizontalAlignment.Left)
                Lview.Columns.Add("Permissions", iWidth, HorizontalAlignment.Left)
                LoadDetails = LoadAreaDetails()

            Case "Site"
                LblLocation.Text = "Site Name: " & GStr_SiteName
                Text = "Manage Site Permissions"
                ' Sites get four columns. CInt rounds halves to even, so a 430-pixel list gives
                ' 410 / 4 = 102.5 and columns of 102 pixels.
                iWidth = CInt((Lview.Width - 20) / 4)
                Lview.Columns.Add("Users", iWidth, HorizontalAlignment.Left)
                Lview.Columns.Add("User Name", iWidth, HorizontalAlignment.Left)
                Lview.Columns.Add("Site Group(s) / Permission(s)", iWidth, HorizontalAlignment.Left)
                Lview.Columns.Add("E-Mail", iWidth, HorizontalAlignment.Left)
                cmdNewsitegrp.Visible = True
                LoadDetails = LoadSiteDetails()

        End Select

ExitProc:
        Lview.EndUpdate()
        Cursor.Current = Cursors.Default

        Exit Function
Err_Hand:
        ' Reached only for errors in this method's own steps; each loader traps its own errors.
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        LoadDetails = False
        Resume ExitProc
    End Function

    ''' <summary>
    ''' Lists the site users and site groups that hold a permission entry on the library named by
    ''' frmMan.DestNode, in three sections: domain groups, ordinary users, then site groups. Site
    ''' users and roles are matched to the list's permission entries by member ID, and the
    ''' permission mask is shown as text.
    ''' </summary>
    Private Function LoadListDetails() As Boolean
        ' The numeric labels feed Err.Erl: label 1 covers opening the site and web, and label 2
        ' covers fetching the list by name. The handler treats only these two as fatal.
        On Error GoTo Error_Handler
1:      Dim thisSPSite As New SPSite(GStrUrl) : Dim thisSite As SPWeb = thisSPSite.OpenWeb()
2:      Dim thislist As SPList = thisSite.Lists(frmMan.DestNode.Text)
3:      Dim ACollPermi As SPPermissionCollection = thislist.Permissions

4:      Dim thisRole As SPRole
        Dim user As SPUser
        ' Every permission entry is compared against every user, so the work grows with the number
        ' of users times the number of permission entries.
        Dim ACollUser As SPUserCollection = thisSite.Users

5:      Dim Lvlitem As New ListViewItem
        ' Blue text marks a section heading row; UseItemStyleForSubItems makes its sub-items take
        ' the same style.
        Lvlitem.Text = "Domain Users/Groups"
        Lvlitem.ForeColor = Color.Blue
        Lvlitem.UseItemStyleForSubItems = True
        Lview.Items.Add(Lvlitem)
6:      Dim bValue As Boolean = False
7:      For Each user In ACollUser
8:          For Each objPerm As SPPermission In ACollPermi
9:              If user.IsDomainGroup Then
10:                 If user.ID = objPerm.Member.ID Then
11:                     Lvlitem = New ListViewItem
12:                     Lvlitem.Text = user.LoginName
13:                     Lvlitem.ImageIndex = 1
14:                     Lvlitem.SubItems.Add(objPerm.PermissionMask.ToString())
15:                     bValue = True
16:                 End If
17:                 Lview.Items.Add(Lvlitem)
18:             End If
            Next
        Next

19:     If bValue = False Then
20:         Lvlitem = New ListViewItem
21:         Lvlitem.Text = "     -"
22:         Lview.Items.Add(Lvlitem)
        End If

23:     Lvlitem = New ListViewItem
24:     Lvlitem.ForeColor = Color.Blue
25:     Lvlitem.Text = "Users"

26:     Lview.Items.Add(Lvlitem)
        ' Reset so that the placeholder for the Users section does not depend on matches found
        ' among domain groups.
        bValue = False
27:     For Each user In ACollUser
28:         For Each objPerm As SPPermission In ACollPermi
29:             If user.IsDomainGroup = False Then
30:                 If user.ID = objPerm.Member.ID Then
31:                     Lvlitem = New ListViewItem
32:                     Lvlitem.Text = user.LoginName
33:                     Lvlitem.ImageIndex = 0
34:                     Lvlitem.SubItems.Add(objPerm.PermissionMask.ToString())
35:                     bValue = True
36:                 End If
37:                 Lview.Items.Add(Lvlitem)
                End If
            Next
        Next

38:     If bValue = False Then
39:         Lvlitem = New ListViewItem
40:         Lvlitem.Text = "     -"
41:         Lview.Items.Add(Lvlitem)
        End If

42:     Lvlitem = New ListViewItem
43:     Lvlitem.ForeColor = Color.Blue
44:     Lvlitem.Text = "Site Groups"
45:     Lview.Items.Add(Lvlitem)
        ' Reset again for the site-group section; the check inside the loop leaves out
        ' Administrator and Guest roles.
        bValue = False
46:     For Each thisRole In thisSite.Roles
47:         For Each objPerm As SPPermission In ACollPermi
48:             If thisRole.ID = objPerm.Member.ID Then
49:                 If thisRole.Type <> SPRoleType.Administrator And thisRole.Type <> SPRoleType.Guest Then
50:                     Lvlitem = New ListViewItem
51:                     Lvlitem.Text = thisRole.Name
52:                     Lvlitem.ImageIndex = 2
53:                     Lvlitem.SubItems.Add(objPerm.PermissionMask.ToString())
54:                     bValue = True
                    End If
                End If
55:             Lview.Items.Add(Lvlitem)
            Next
        Next

56:     If bValue = False Then
57:         Lvlitem = New ListViewItem
58:         Lvlitem.Text = "     -"
59:         Lview.Items.Add(Lvlitem)
        End If
60:     thisSite.Close()
61:     thisSite = Nothing
        ' Reached only on success, and Return True keeps the normal path from falling through into
        ' the handler.
        thisSPSite.Dispose()
        Return True
Error_Handler:
        Dim loc_Erl = Err.Erl
        Dim Loc_Errnumber = Err.Number
        Dim loc_Errdesc = Err.Description
        ' Erl holds the last numbered label passed before the error, so 1 or 2 means the site, web
        ' or list could not be opened. The user is told, the objects are released and False is
        ' returned.
        If (loc_Erl = 1 Or loc_Erl = 2) Then
            ShowMsg("The following error occured while connecting " & Quotes(frmMan.DestNode.Text) & vbNewLine & vbNewLine & loc_Errdesc, ThisApp.ShortName, MessageBoxIcon.Information)
            Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, loc_Erl, Loc_Errnumber, loc_Errdesc, "")
            If Not thisSite Is Nothing Then thisSite.Close()
            If Not thisSPSite Is Nothing Then thisSPSite.Dispose()
            Return False
        Else
            ' Later errors are logged unless the message contains "in more than one place". Resume
            ' Next then continues with the statement after the one that failed, so one bad user or
            ' permission entry affects only that entry.
            If InStr(loc_Errdesc, "in more than one place") = 0 Then Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, loc_Erl, Loc_Errnumber, loc_Errdesc, "")
            Resume Next
        End If
    End Function

    ''' <summary>
    ''' Shows each site user and domain group with login name, comma-separated site group names and
    ''' e-mail. It then shows each non-Guest site group with its members and permission mask, and
    ''' finally the cross-site groups with owner and site groups. Only label 1, opening the site and
    ''' web, is treated as fatal.
    ''' </summary>
    Private Function LoadSiteDetails() As Boolean

        On Error GoTo Err_Hand

1:      Dim ThisSPSite As New SPSite(GStrUrl) : Dim ThisSite As SPWeb = ThisSPSite.OpenWeb()
2:      Dim loc_Str As String
        Dim ACollUsers As SPUserCollection = ThisSite.Users
        Dim AObj_User As SPUser, AObj_Groups As SPGroup, AObj_Roles As SPRoleCollection
        Dim Lvlitem As New ListViewItem

        Lvlitem.ForeColor = Color.Blue
        Lvlitem.Text = "Users"
        Lview.Items.Add(Lvlitem)

        ' Becomes True only inside the role loop, so if no listed user belongs to any site group,
        ' the placeholder row is added even after user rows have been shown.
        Dim bValue As Boolean = False
3:      For Each AObj_User In ACollUsers
4:          If AObj_User.IsDomainGroup = False Then
5:              Lvlitem = New ListViewItem
                Lvlitem.Text = AObj_User.Name
                Lvlitem.ImageIndex = 0
                Lvlitem.SubItems.Add(AObj_User.LoginName)

6:              AObj_Roles = AObj_User.Roles
                loc_Str = ""

7:              For Each AObj_Rol As SPRole In AObj_Roles
                    bValue = True
8:                  loc_Str &= AObj_Rol.Name & ", "
                Next

                If loc_Str <> "" Then
                    ' Drops the trailing ", ": "Reader, Contributor, " (21 characters) becomes
                    ' Mid(..., 1, 19) = "Reader, Contributor". The empty check avoids a negative
                    ' length when the user has no roles.
                    loc_Str = Mid(loc_Str, 1, Len(loc_Str) - 2)
                End If
                ' Sub-item order matches the columns: display name in Text, then login name, site
                ' groups and e-mail.
                Lvlitem.SubItems.Add(loc_Str)
                Lvlitem.SubItems.Add(AObj_User.Email)
                Lview.Items.Add(Lvlitem)
            End If
        Next
        If bValue = False Then
            Lvlitem = New ListViewItem
            Lvlitem.Text = "     -"
            Lview.Items.Add(Lvlitem)
        End If

        Lvlitem = New ListViewItem
        Lvlitem.ForeColor = Color.Blue
        Lvlitem.Text = "Domain Users/Groups"
        Lview.Items.Add(Lvlitem)
        ' Same reset-and-placeholder pattern as the Users section, now for domain groups only.
        bValue = False

9:      For Each AObj_User In ACollUsers

10:         If AObj_User.IsDomainGroup = True Then
                Lvlitem = New ListViewItem
                Lvlitem.Text = AObj_User.Name
                Lvlitem.ImageIndex = 1
                Lvlitem.SubItems.Add(AObj_User.LoginName)
11:             AObj_Roles = AObj_User.Roles
                loc_Str = ""

                For Each AObj_Rol As SPRole In AObj_Roles
12:                 loc_Str &= AObj_Rol.Name & ", "
                    bValue = True
                Next
                If loc_Str <> "" Then
                    loc_Str = Mid(loc_Str, 1, Len(loc_Str) - 2)
                End If
                Lvlitem.SubItems.Add(loc_Str)
                Lvlitem.SubItems.Add(AObj_User.Email)
                Lview.Items.Add(Lvlitem)
            End If
        Next

        If bValue = False Then
            Lvlitem = New ListViewItem
            Lvlitem.Text = "     -"
            Lview.Items.Add(Lvlitem)
        End If

        Lvlitem = New ListViewItem
        Lvlitem.ForeColor = Color.Blue
        Lvlitem.Text = "Site Groups"
        Lview.Items.Add(Lvlitem)
        ' Site groups are read from the web itself. Guest is skipped below, but Administrator is
        ' kept here, unlike in the list and area views.
        AObj_Roles = ThisSite.Roles

        If AObj_Roles.Count = 0 Then
            Lvlitem = New ListViewItem
            Lvlitem.Text = "     -"
        End If
        ' Str starts as Nothing, and &= treats it as empty. It is reset after each group, so
        ' member names never carry over to the next group.
        Dim Str As String

        bValue = False

13:     For Each AObj_Rols As SPRole In AObj_Roles
            Lvlitem = New ListViewItem

14:         If AObj_Rols.Type <> SPRoleType.Guest Then
                Lvlitem.ImageIndex = 2
                Lvlitem.Text = AObj_Rols.Name
                bValue = True
15:             ACollUsers = AObj_Rols.Users
16:             For Each AObj_User In ACollUsers
17:                 Str &= AObj_User.LoginName & ", "
                Next

                If Len(Str) > 0 Then
                    ' Trim removes the final space and Mid drops the trailing comma: "a, b, "
                    ' trims to "a, b," (5 characters), and the first 4 are kept, giving "a, b".
                    Str = Mid(Str.Trim(), 1, Len(Str.Trim()) - 1)
                    Lvlitem.SubItems.Add(Str)
                Else
                    Lvlitem.SubItems.Add("    -")
                End If
                Str = ""
                ' The third column holds the group's own mask under the "Site Group(s) /
                ' Permission(s)" heading; the second column holds its members.
                Lvlitem.SubItems.Add(AObj_Rols.PermissionMask.ToString())
                ACollUsers = ThisSite.Roles.Item(AObj_Rols.Name).Users
                Lview.Items.Add(Lvlitem)
            End If
        Next
        If bValue = False Then
            Lvlitem = New ListViewItem
            Lvlitem.Text = "     -"
            Lview.Items.Add(Lvlitem)
        End If
        Lvlitem = New ListViewItem
        Lvlitem.ForeColor = Color.Blue
        Lvlitem.Text = "Cross Site Groups"
        ' This heading row reuses the second and third columns as labels for the cross-site group
        ' rows below it.
        Lvlitem.SubItems.Add("Owner")
        Lvlitem.SubItems.Add("Site Groups")
        Lview.Items.Add(Lvlitem)

18:     Dim ACollGrps As SPGroupCollection = ThisSite.Groups
        bValue = False
19:     For Each AObj_Groups In ACollGrps
            Lvlitem = New ListViewItem
            Lvlitem.ImageIndex = 2
20:         Lvlitem.Text = AObj_Groups.Name
21:         Lvlitem.SubItems.Add(AObj_Groups.Owner.ToString())
            bValue = True
22:         AObj_Roles = AObj_Groups.Roles
            loc_Str = ""

23:         For Each AObj_Rol As SPRole In AObj_Roles
24:             loc_Str &= AObj_Rol.Name & ", "
            Next

            If loc_Str <> "" Then
                loc_Str = Mid(loc_Str, 1, Len(loc_Str) - 2)
            End If
            Lvlitem.SubItems.Add(loc_Str)
            Lview.Items.Add(Lvlitem)
            bValue = True
        Next
        If bValue = False Then
            Lvlitem = New ListViewItem
            Lvlitem.Text = "     -"
            Lview.Items.Add(Lvlitem)
        End If
        ThisSite.Close()
        ThisSite = Nothing
        ThisSPSite.Dispose()
        Return True
Err_Hand:
        Dim loc_Erl = Err.Erl
        Dim Loc_Errnumber = Err.Number
        Dim loc_Errdesc = Err.Description

        If loc_Erl = 1 Then
            ShowMsg("The following error occured while connecting " & frmMan.DestNode.Text & vbNewLine & vbNewLine & loc_Errdesc, ThisApp.ShortName, MessageBoxIcon.Information)
            Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, frmMan.DestNode.Text)
            If Not ThisSite Is Nothing Then ThisSite.Close()
            If Not ThisSPSite Is Nothing Then ThisSPSite.Dispose()
            Return False
        Else
            ' Errors mentioning "in more than one place" are skipped without logging. All others
            ' are logged and also resumed, so a failing entry is dropped and the load goes on.
            If InStr(Err.Description, "in more than one place") > 0 Then
                Resume Next
            End If
            Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
            Resume Next
        End If


    End Function

    ''' <summary>
    ''' Area permissions come from the portal object model: a PortalContext built by modSPS.GetCntxt
    ''' from GStrUrl, with the web's ID used as the area ID. LoadUsers fills the Domain Users/Groups
    ''' section, and then the portal roles for the area are listed with their descriptions in the
    ''' second column.
    ''' </summary>
    Private Function LoadAreaDetails() As Boolean
        ' Unlike the other loaders, every error here is fatal: the user is told, both objects are
        ' released and False is returned.
        On Error GoTo Err_Hand
1:      Dim AObj_Roles As Microsoft.SharePoint.Portal.Security.Role()
2:      Dim ThisSPSite As New SPSite(GStrUrl) : Dim ThisSite As SPWeb = ThisSPSite.OpenWeb()
3:      Dim AContext As PortalContext
4:      AContext = modSPS.GetCntxt(GStrUrl)
5:      Dim objArea As SiteData.Area = AreaManager.GetArea(AContext, ThisSite.ID)

        ' LoadUsers has its own handler, so its failures are logged there and do not reach this
        ' method's handler.
        LoadUsers(AContext, ThisSite)
        Dim lValue As Boolean
        Dim Lvlitem As New ListViewItem
        Lvlitem.ForeColor = Color.Blue
        Lvlitem.Text = "Site Groups"
        Lview.Items.Add(Lvlitem)
        AObj_Roles = SecurityManager.GetPortalRoleForCategoryManager(AContext, ThisSite.ID)
        lValue = False
        ' Administrator and Guest roles are left out, as in the library view.
        For i0 As Integer = 0 To AObj_Roles.Length - 1
            If AObj_Roles(i0).Type <> SPRoleType.Administrator And AObj_Roles(i0).Type <> SPRoleType.Guest Then
                Lvlitem = New ListViewItem
                Lvlitem.Text = AObj_Roles(i0).Name
                Lvlitem.ImageIndex = 2
                Lvlitem.SubItems.Add(AObj_Roles(i0).Description)
                Lview.Items.Add(Lvlitem)
                lValue = True
            End If
        Next
        If lValue = False Then
            Lvlitem = New ListViewItem
            Lvlitem.Text = "     -"
            Lview.Items.Add(Lvlitem)
        End If
        ThisSite.Close()
        ThisSite = Nothing
        ThisSPSite.Dispose()
        Return True

Err_Hand:
        Dim loc_Erl = Err.Erl
        Dim Loc_Errnumber = Err.Number
        Dim loc_Errdesc = Err.Description
        ShowMsg("The following error occured while connecting " & frmMan.DestNode.Text & vbNewLine & vbNewLine & loc_Errdesc, ThisApp.ShortName, MessageBoxIcon.Information)
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        If Not ThisSite Is Nothing Then ThisSite.Close()
        If Not ThisSPSite Is Nothing Then ThisSPSite.Dispose()
        Return False
    End Function

    ''' <summary>
    ''' Lists each member of the area's portal permission collection, using icon 0 for ordinary
    ''' users and icon 1 for domain groups, with the portal mask in the second column. ctx is passed
    ''' as Object straight to SecurityManager.ManageAreaSecurity.
    ''' </summary>
    Private Sub LoadUsers(ByVal ctx As Object, ByVal AObj_Web As SPWeb)
        On Error GoTo Err_Hand

        Dim loc_Figure As Boolean = False
10:     Dim PColl As PermissionCollection = SecurityManager.ManageAreaSecurity(ctx, AObj_Web.ID)

20:
30:     Dim Lvlitem As New ListViewItem
        Lvlitem.Text = "Domain Users/Groups"
        Lvlitem.ForeColor = Color.Blue
        Lview.Items.Add(Lvlitem)
40:     For Each PItem As Permission In PColl
50:         Dim UObj As User = CType(PItem.Member, User)
60:         Dim Litem As New ListViewItem
            Litem.Text = UObj.LoginName
            If UObj.IsDomainGroup = False Then
                Litem.ImageIndex = 0
            Else
                Litem.ImageIndex = 1
            End If
            Litem.SubItems.Add(PItem.PortalMask.ToString())
            loc_Figure = True
            Lview.Items.Add(Litem)
        Next
        If loc_Figure = False Then
            Lvlitem = New ListViewItem
            Lvlitem.Text = "     -"
            Lview.Items.Add(Lvlitem)
        End If
        Exit Sub
Err_Hand:
        ' Three outcomes: "in more than one place" errors are skipped without logging. A failed
        ' cast of a member to User is logged and ends the section without its placeholder row. Any
        ' other error is logged and the loop carries on.
        If InStr(Err.Description, "in more than one place") > 0 Then
            Resume Next
        ElseIf InStr(Err.Description, "cast is") > 0 Then
            Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
            Exit Sub
        Else
            Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
            Resume Next
        End If
    End Sub
End Class
