' Collects a user or group name plus checked permissions or site groups, and grants them on a
' SharePoint area, a document library or a site. Prepare must run first: it stores the mode in
' MStr_Type, sets the captions and fills the list view, and the Add button later dispatches on
' that same mode to one of three add routines. Each add routine checks the inputs, opens an SPSite
' at GStrUrl and its web, applies the grant, disposes the objects, shows a message and sets
' DialogResult to OK on success. Failures are shown to the user and passed to Log_Error.
Option Strict Off
Option Explicit On
Imports Microsoft.SharePoint
Public Class frmCreateUsers

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Mode string, set only in Prepare; if it is not exactly "Area", "DocLib" or "Site", the Add
    ''' button does nothing.
    ''' </summary>
    Private MStr_Type As String

    'Purpose      : Manage current menu page event
    Private Sub cmdAdduser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdduser.Click
        '--- Find the flag
        Select Case MStr_Type
            Case "Area"
                AddAreaUser()
            Case "DocLib"
                AddDocLibUser()
            Case "Site"
                AddSiteUser()
        End Select
    End Sub

    'Purpose      : Prepare the form based on the caller
    Public Sub Prepare(ByVal AStr_Type As String)
        ' Kept so that cmdAdduser_Click later runs the add routine that matches the list filled
        ' here.
        MStr_Type = AStr_Type

        '--- Type of user to be created
        Select Case MStr_Type
            Case "Area"
                Me.Text = "New Area User"
                ' Area and Site captions show the global site name, while the DocLib caption shows
                ' the text of frmMan's destination node, which AddDocLibUser also uses to find the
                ' list.
                Me.LblLocation.Text = "Area Name: " & GStr_SiteName
                Me.LblSample.Text = "For Example: DOMAIN\user name"
            Case "DocLib"
                Me.Text = "New List User"
                Me.LblLocation.Text = "Library Name: " & frmMan.DestNode.Text
                Me.LblSample.Text = "For Example: DOMAIN\name or Site Group name."
            Case "Site"
                Me.Text = "New Site User"
                Me.LblLocation.Text = "Site Name: " & GStr_SiteName
                Me.LblSample.Text = "For Example: DOMAIN\name or cross-site group names"
        End Select

        Me.Lview.Items.Clear()
        '--- Fill the list with site groups or permissions
        Select Case MStr_Type
            Case "Area", "DocLib"
                Me.Lview.Columns.Add("Permissions", Me.Lview.Width - 20, HorizontalAlignment.Left)
                Me.LblListCaption.Text = "Permissions: "
                If MStr_Type = "Area" Then
                    '--- Fill area permissions
                    GetAreaRoles()
                Else
                    '--- Fill the doclib roles
                    GetLibRoles()
                End If
            Case "Site"
                ' Both columns take half of the width less 20, rounded by CInt; a width of 421
                ' gives 401 / 2 = 200.5, which rounds to 200.
                Me.Lview.Columns.Add("Site Groups", CInt((Me.Lview.Width - 20) / 2), HorizontalAlignment.Left)
                Me.Lview.Columns.Add("Description", CInt((Me.Lview.Width - 20) / 2), HorizontalAlignment.Left)
                GetSiteRoles()
                Me.LblListCaption.Text = "Site Groups: "
        End Select

        ' Restores the normal cursor once the list has been filled.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    'Purpose      : Loading permissions for Area
    Private Sub GetAreaRoles()
        Dim LP_Item As System.Windows.Forms.ListViewItem

        With Me.Lview.Items
            ' Each Tag is a distinct power of two held as a string. AddAreaUser sums the tags of
            ' the checked rows into one combined right, so only these values matter, not the order
            ' of the rows.
            LP_Item = .Add("View Area")
            LP_Item.Tag = "1"
            LP_Item = .Add("View Pages")
            LP_Item.Tag = "64"
            LP_Item = .Add("Add Items")
            LP_Item.Tag = "2"
            LP_Item = .Add("Edit Items")
            LP_Item.Tag = "4"
            LP_Item = .Add("Delete items")
            LP_Item.Tag = "8"
            LP_Item = .Add("Manage Personal Views")
            LP_Item.Tag = "32"
            LP_Item = .Add("Add/Remove Personal Web Parts")
            LP_Item.Tag = "1024"
            LP_Item = .Add("Update Personal Web Parts")
            LP_Item.Tag = "2048"
            LP_Item = .Add("Cancel Check-Out")
            LP_Item.Tag = "16"
            LP_Item = .Add("Add and Customize Pages")
            LP_Item.Tag = "128"
            LP_Item = .Add("Create Area")
            LP_Item.Tag = "4096"
            LP_Item = .Add("Manage Area")
            LP_Item.Tag = "8192"
            LP_Item = .Add("Manage Area Permissions")
            LP_Item.Tag = "16384"
            LP_Item = .Add("Apply Style Sheets")
            LP_Item.Tag = "256"
            LP_Item = .Add("Browse Directories")
            LP_Item.Tag = "512"
        End With
    End Sub

    'Purpose      : Loading permissions for library
    Private Sub GetLibRoles()
        ' These rows carry no Tag. AddDocLibUser maps them back to rights by their exact text, so
        ' a changed caption needs the matching Case changed there too.
        With Me.Lview.Items
            '--- Manage Items
            .Add("Manage Lists")
            .Add("Manage List Permissions")
            .Add("Manage Personal Views")
            .Add("Cancel Check-Out")
            '--- Document Management
            .Add("Add List Items, Edit List Items, Delete List Items")
            .Add("View List Items")
        End With
    End Sub

    'Purpose      : Loading site groups and description for site group
    Private Sub GetSiteRoles()
        ' Any error is logged and Resume Next carries on after the failing statement, so the list
        ' can end up partly filled or empty instead of the form failing.
        On Error GoTo ErrHandler
        Dim mySiteGroup As SPRoleCollection
        Dim mySpRole As SPRole
        Dim myLstItem As ListViewItem
        Dim myWEB As SPWeb
        Dim mySite As SPSite

        mySite = New SPSite(GStrUrl)
        myWEB = mySite.OpenWeb()

        mySiteGroup = myWEB.Roles
        myWEB.Close()
        myWEB.Dispose()
        myWEB = Nothing

        For Each mySpRole In mySiteGroup
            ' Administrator roles are left out, so they can never be granted from this form.
            If mySpRole.Type <> SPRoleType.Administrator Then
                myLstItem = New ListViewItem
                myLstItem.Text = mySpRole.Name
                myLstItem.SubItems.Add(mySpRole.Description)
                Me.Lview.Items.Add(myLstItem)
            End If
        Next

        mySiteGroup = Nothing
        mySpRole = Nothing
        mySite.Dispose()

        Exit Sub
ErrHandler:
        Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub

    'Purpose      : Add user to the selected area
    Private Sub AddAreaUser()
        Dim LP_Item As ListViewItem
        Dim myArea As Microsoft.SharePoint.Portal.SiteData.Area
        Dim myCntxt As Microsoft.SharePoint.Portal.PortalContext
        Dim mySecMgr As Microsoft.SharePoint.Portal.Security.PermissionCollection
        Dim LDbl_Tmp As Double
        Dim LEnm_Role As Microsoft.SharePoint.Portal.Security.PortalRight
        Dim myWeb As SPWeb
        Dim mySite As SPSite

        On Error GoTo ErrHandler

        ' Blank or whitespace-only names are rejected before any SharePoint object is opened, so
        ' nothing needs disposing on this early exit.
        If Trim(Me.txtUsername.Text) = "" Then
            Call ShowMsg("Please enter the user name", Me.Text, MsgBoxStyle.Exclamation)
            Me.txtUsername.Focus()
            Exit Sub
        End If

        If Me.Lview.CheckedItems.Count = 0 Then
            Call ShowMsg("Please select atleast one permission", Me.Text, MsgBoxStyle.Exclamation)
            Me.Lview.Focus()
            Exit Sub
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Tag is an Object holding a string, and Option Strict Off converts it to Double at run
        ' time. Checking "View Area" (1) and "Manage Area" (8192) gives 8193, and because the tags
        ' are distinct bits the sum equals their bitwise Or.
        For Each LP_Item In Me.Lview.CheckedItems
            LDbl_Tmp += LP_Item.Tag
        Next

        mySite = New SPSite(GStrUrl)
        myWeb = mySite.OpenWeb()

        myCntxt = GetCntxt(GStrUrl)
        myArea = Microsoft.SharePoint.Portal.SiteData.AreaManager.GetArea(myCntxt, myWeb.ID)

        ' The sum is turned into a UInt32 and then into a PortalRight value that carries all the
        ' chosen bits at once.
        LEnm_Role = System.Enum.ToObject(GetType(Microsoft.SharePoint.Portal.Security.PortalRight), Convert.ToUInt32(LDbl_Tmp))

        ' The permission collection is taken for the area whose ID is the web's ID. The user is
        ' added with the typed name and email, two empty strings and the combined right.
        mySecMgr = Microsoft.SharePoint.Portal.Security.SecurityManager.ManageAreaSecurity(myCntxt, myWeb.ID)
        mySecMgr.AddUser(Me.txtUsername.Text, Me.txtEmail.Text, "", "", LEnm_Role)

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        myWeb.Close()
        myWeb.Dispose()
        myWeb = Nothing
        mySite.Dispose()

        Call ShowMsg("User added successfully", Me.Text, MsgBoxStyle.Information)

        Me.DialogResult = DialogResult.OK
        Exit Sub
' The handler disposes whichever of the web and site were opened before the error. DialogResult is
' not set here, unlike on the success path.
ErrHandler:
        Call ShowMsg("The following error occured while adding " & Quotes(Me.txtUsername.Text) & vbCrLf & vbCrLf & Err.Description, Me.Text, MsgBoxStyle.Exclamation)
        Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, GStrUrl & ", " & Me.txtUsername.Text)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        If Not myWeb Is Nothing Then myWeb.Dispose()
        If Not mySite Is Nothing Then mySite.Dispose()
    End Sub

    'Purpose      : Adding user to doclib
    Private Sub AddDocLibUser()
        '-- Get info and call the function
        Dim myWeb As SPWeb
        Dim myList As SPList
        Dim myPermissions As SPRights
        Dim myLstItem As ListViewItem
        Dim myRole As SPMember
        Dim mySpUser As SPUser
        Dim myTmp As SPMember
        Dim mySite As SPSite

        On Error GoTo ErrHandler

        If Trim(Me.txtUsername.Text) = "" Then
            Call ShowMsg("Please enter user name or site group name", Me.Text, MsgBoxStyle.Exclamation)
            Me.txtUsername.Focus()
            Exit Sub
        End If

        If Me.Lview.CheckedItems.Count = 0 Then
            Call ShowMsg("Please select atleast one permission.", Me.Text, MsgBoxStyle.Exclamation)
            Me.Lview.Focus()
            Exit Sub
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        mySite = New SPSite(GStrUrl)
        myWeb = mySite.OpenWeb()

        ' The list is found by the title shown in frmMan's destination node.
        myList = myWeb.Lists(frmMan.DestNode.Text)

        ' myPermissions starts at zero. Each checked row adds distinct SPRights flags, so + acts
        ' like Or, and the combined row adds three flags at once.
        For Each myLstItem In Me.Lview.CheckedItems
            Select Case myLstItem.Text
                Case "Manage List Permissions"
                    myPermissions += SPRights.ManageListPermissions
                Case "Manage Lists"
                    myPermissions += SPRights.ManageLists
                Case "Cancel Check-Out"
                    myPermissions += SPRights.CancelCheckout
                Case "Add List Items, Edit List Items, Delete List Items"
                    myPermissions += SPRights.AddListItems
                    myPermissions += SPRights.EditListItems
                    myPermissions += SPRights.DeleteListItems
                Case "View List Items"
                    myPermissions += SPRights.ViewListItems
                Case "Manage Personal Views"
                    myPermissions += SPRights.ManagePersonalViews
            End Select
        Next

        ' A name without a backslash is treated as a site group (role) of the web. A name such as
        ' DOMAIN\name is looked up among the web's users.
        If InStr(Me.txtUsername.Text.Trim, "\") = 0 Then
            myRole = myWeb.Roles(Me.txtUsername.Text.Trim)
            myList.Permissions.Add(myRole, myPermissions)
        Else
            mySpUser = myWeb.Users(Me.txtUsername.Text.Trim)
            ' A user with an empty display name gets its login name as display name and is saved
            ' before the grant.
            If mySpUser.Name = "" Then
                mySpUser.Name = mySpUser.LoginName
                mySpUser.Update()
            End If
            mySpUser = Nothing
            ' The same user is fetched again by name, and that object is the member passed to
            ' Permissions.Add.
            myTmp = myWeb.Users(Me.txtUsername.Text.Trim)
            myList.Permissions.Add(myTmp, myPermissions)

        End If
        myWeb.Dispose()
        myWeb = Nothing
        mySite.Dispose()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        Call ShowMsg("User added successfully", Me.Text, MsgBoxStyle.Information)
        Me.DialogResult = DialogResult.OK
        Exit Sub

ErrHandler:
        Call ShowMsg("The following error occured while adding " & Quotes(Me.txtUsername.Text) & vbCrLf & vbCrLf & Err.Description, Me.Text, MsgBoxStyle.Exclamation)
        ' The log entry records the URL, the library title and the typed name, so the failing
        ' target can be traced.
        Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, GStrUrl & "," & frmMan.DestNode.Text & ", " & Me.txtUsername.Text)
        If Not myWeb Is Nothing Then myWeb.Dispose()
        If Not mySite Is Nothing Then mySite.Dispose()
    End Sub

    'Purpose      : Adding use to a site
    Private Sub AddSiteUser()
        Dim myWeb As SPWeb
        Dim LI_Cnt As Short
        Dim myRole As SPRole
        Dim myGroup As SPGroup
        Dim LStr_Msg As String
        Dim mySite As SPSite

        On Error GoTo ErrHandler

        If Trim(Me.txtUsername.Text) = "" Then
            Call ShowMsg("Please enter user or cross-site group name", Me.Text, MsgBoxStyle.Exclamation)
            Me.txtUsername.Focus()
            Exit Sub
        End If

        If Me.Lview.CheckedItems.Count = 0 Then
            Call ShowMsg("Please select atleast one site group", Me.Text, MsgBoxStyle.Exclamation)
            Me.Lview.Focus()
            Exit Sub
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        With Me.Lview.CheckedItems
            mySite = New SPSite(GStrUrl)
            myWeb = mySite.OpenWeb()

            ' With a backslash, the text is a domain account and is added to every checked site
            ' group. The display name is the part after the backslash: in "DOMAIN\name" the
            ' backslash is at position 7, so Mid from 8 gives "name".
            If InStr(Me.txtUsername.Text, "\") > 0 Then
                For LI_Cnt = 0 To .Count - 1
                    myRole = myWeb.Roles(.Item(LI_Cnt).Text)
                    myRole.AddUser(Me.txtUsername.Text, Me.txtEmail.Text, Mid(Me.txtUsername.Text, InStr(Me.txtUsername.Text, "\") + 1), Nothing)
                Next

                Call ShowMsg("User added to the site successfully", Me.Text, MsgBoxStyle.Information)
            Else
                ' Without a backslash, the text is a cross-site group name. CreateCsGroup makes
                ' sure the group exists and returns error text, or "" when it succeeds.
                LStr_Msg = CreateCsGroup(myWeb)
                If LStr_Msg <> "" Then
                    Call ShowMsg("The following error occured while adding " & Quotes(Me.txtUsername.Text) & vbCrLf & LStr_Msg, Me.Text, MsgBoxStyle.Exclamation)
                    ' On failure the web and site are released and the routine exits with the
                    ' dialog result unchanged.
                    myWeb.Close()
                    myWeb.Dispose()
                    mySite.Dispose()
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    Exit Sub
                Else
                    ' The existing or newly made group is fetched by the same name and added to
                    ' each checked site group.
                    myGroup = myWeb.SiteGroups(Me.txtUsername.Text)
                    For LI_Cnt = 0 To .Count - 1
                        myRole = myWeb.Roles(.Item(LI_Cnt).Text)
                        myRole.AddGroup(myGroup)
                    Next
                    Call ShowMsg("Cross-Site Group added to the site successfully", Me.Text, MsgBoxStyle.Information)
                End If
            End If

            myWeb.Close()
            myWeb.Dispose()
            myWeb = Nothing
            mySite.Dispose()
        End With

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        Me.DialogResult = DialogResult.OK
        Exit Sub
ErrHandler:
        Call ShowMsg("The following error occured while adding " & Quotes(Me.txtUsername.Text) & vbCrLf & vbCrLf & Err.Description, Me.Text, MsgBoxStyle.Exclamation)
        Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, GStrUrl & ", " & Me.txtUsername.Text)
    End Sub

    'Purpose      : Creating cross sitegroup
    Private Function CreateCsGroup(ByVal ASPWeb As SPWeb) As String
        Dim LO_Group As SPGroup
        ' Looking up a missing group raises an error. Resume Next lets LO_Group stay Nothing, and
        ' that is the signal to create the group.
        On Error Resume Next

        LO_Group = ASPWeb.SiteGroups(Me.txtUsername.Text)
        ' Clears the lookup error so that the Err.Number test below reflects only the Add call.
        Err.Clear()

        If IsNothing(LO_Group) Then
            ' The new group is created with the current user as both of its user arguments and an
            ' empty description.
            ASPWeb.SiteGroups.Add(Me.txtUsername.Text, ASPWeb.CurrentUser, ASPWeb.CurrentUser, "")
            ' Under Option Strict Off, any non-zero error number counts as True, and its
            ' description is returned as the message shown by AddSiteUser.
            If Err.Number Then
                CreateCsGroup = Err.Description
                Exit Function
            End If
        End If

        ' An empty result tells AddSiteUser that the group already existed or was created without
        ' error.
        CreateCsGroup = ""
    End Function

End Class
