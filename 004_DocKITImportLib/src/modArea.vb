' Finds the SharePoint portal context for a URL and uses it to grant a user rights on the area of
' the web at that URL. GetCntxt opens the virtual server for the URL and looks through the
' topology's portal sites for a match. It returns that portal's context, or Nothing if no site
' matches or any step fails. AddUserToArea turns a comma-separated list of right names into a
' PortalRight bit mask, gets the context from GetCntxt and adds the user to the area's
' permissions. It reports the outcome as an HTML Font fragment with class Info, Done or Error
' instead of throwing.
Imports Microsoft.SharePoint.Portal.Security
Imports Microsoft.SharePoint.Portal.SiteData
Imports Microsoft.SharePoint
Imports Microsoft.SharePoint.Administration
Imports Microsoft.SharePoint.Portal
Imports Microsoft.SharePoint.Portal.WebControls
Imports Microsoft.SharePoint.Portal.Topology
Imports System.Security.Principal
Imports System.Runtime.InteropServices
Imports System.Web.Security


Module modArea

    ''' <summary>
    ''' No return type is declared, so the result is Object, which is passed straight on to
    ''' AreaManager and SecurityManager.
    ''' </summary>
    Public Function GetCntxt(ByVal AStr_Url As String)
        On Error GoTo Err_
        Dim ObjGlobAdmin As SPGlobalAdmin
        Dim ObjVirtualServer As SPVirtualServer
        Dim ObjTopologySite As PortalSite
        Dim ObjPortalSite As PortalSite
        Dim ObjTpManager As TopologyManager
        Dim ObjUri As New Uri(AStr_Url)
        Dim GuiID As Guid

        ObjGlobAdmin = New SPGlobalAdmin()
        ObjVirtualServer = ObjGlobAdmin.OpenVirtualServer(ObjUri)
        ObjTpManager = New TopologyManager()

        ' Each portal site is compared twice, first by its virtual server's ID and then by the
        ' site's own ID; the first site matching either way is taken and the loop ends.
        For Each ObjTopologySite In ObjTpManager.PortalSites
            GuiID = ObjTopologySite.VirtualServer.ID
            If GuiID.Equals(ObjVirtualServer.VirtualServerId) Then
                ObjPortalSite = ObjTopologySite
                Exit For
            Else
                GuiID = ObjTopologySite.ID
            End If
            If GuiID.Equals(ObjVirtualServer.VirtualServerId) Then
                ObjPortalSite = ObjTopologySite
                Exit For
            End If
        Next

        ObjTpManager = Nothing
        ObjGlobAdmin = Nothing
        ObjVirtualServer = Nothing
        ' ObjPortalSite is still Nothing when no site matched, so the caller receives Nothing
        ' rather than a context.
        If (ObjPortalSite Is Nothing) Then
            GetCntxt = Nothing
        Else
            GetCntxt = PortalApplication.GetContext(ObjPortalSite.ID)
        End If
        Exit Function
' Any failure, including a malformed URL rejected by the Uri constructor, lands here and also
' yields Nothing, with nothing logged.
Err_:
        GetCntxt = Nothing
    End Function

    Public Function AddUserToArea(ByVal AStr_SiteURL As String, ByVal AStrUserName As String, ByVal AStrPermission As String) As String
        On Error GoTo Err_
        Dim IntPermission As Double
        Dim ArrPermissions() As String
        Dim ObjWeb As Microsoft.SharePoint.SPWeb
        Dim ObjContext As Object
        Dim ObjArea As Area
        Dim I As Integer
        Dim StrAreaRight As String
        Dim ObjPermissions As PermissionCollection
        Dim ObjPortalRights As PortalRight

        ' A leading comma is removed so Split does not produce an empty first entry; other empty
        ' or unknown entries simply match no Case and add no bits.
        If AStrPermission.StartsWith(",") Then
            AStrPermission = Mid(AStrPermission, 2)
        End If

        ArrPermissions = Split(AStrPermission, ",")
        ' Rights are combined as bit flags, e.g. "ViewArea, ViewPages" gives 1 Or 64 = 65.
        For I = 0 To UBound(ArrPermissions)
            ' Entries are trimmed, so a list written with spaces after the commas still matches
            ' the names below.
            StrAreaRight = Trim(ArrPermissions(I).ToString())
            Select Case StrAreaRight
                Case "ViewArea"
                    IntPermission = IntPermission Or 1
                Case "ViewPages"
                    IntPermission = IntPermission Or 64
                Case "AddItems", "AddListItems"
                    IntPermission = IntPermission Or 2
                Case "EditItems", "EditListItems"
                    IntPermission = IntPermission Or 4
                Case "DeleteItems", "DeleteListItems"
                    IntPermission = IntPermission Or 8
                Case "ManagePersonalViews"
                    IntPermission = IntPermission Or 32
                Case "Add/Remove PersonalWebParts"
                    IntPermission = IntPermission Or 1024
                Case "UpdatePersonalWebParts"
                    IntPermission = IntPermission Or 2048
                Case "CancelCheck-Out"
                    IntPermission = IntPermission Or 16
                Case "AddandCustomizePages"
                    IntPermission = IntPermission Or 128
                Case "CreateArea"
                    IntPermission = IntPermission Or 4096
                Case "ManageArea"
                    IntPermission = IntPermission Or 8192
                Case "ManageAreaPermissions"
                    IntPermission = IntPermission Or 16384
                Case "ApplyStyleSheets"
                    IntPermission = IntPermission Or 256
                Case "BrowseDirectories"
                    IntPermission = IntPermission Or 512
                ' 32767 has all fifteen right bits set, so this grants everything and skips any
                ' names after it.
                Case "AllCategoryRights"
                    IntPermission = 32767
                    Exit For
            End Select
        Next
        ' An empty or entirely unrecognised list leaves the mask at 0 and returns the Info message
        ' before any SharePoint object is opened.
        If IntPermission = 0 Then
            Return "<Font Class='Info'>No rights is assigned for this user/group</Font>"
        ElseIf IntPermission >= 32767 Then
            IntPermission = 32767
        End If

        ' The web's ID is used as the area key for both the area lookup and the security lookup
        ' below.
        ObjWeb = (New SPSite(AStr_SiteURL)).OpenWeb()

        ObjContext = GetCntxt(AStr_SiteURL)
        ObjArea = AreaManager.GetArea(ObjContext, ObjWeb.ID)
        ' The Double mask is converted to UInt32 and then to PortalRight; for example, 65 becomes
        ' the PortalRight value with bits 1 and 64 set.
        ObjPortalRights = CType([Enum].ToObject(GetType(PortalRight), Convert.ToUInt32(IntPermission)), PortalRight)
        ObjPermissions = SecurityManager.ManageAreaSecurity(ObjContext, ObjWeb.ID)
        ' The trimmed name is passed as both the login and the display name, with empty strings
        ' for the other two text arguments.
        ObjPermissions.AddUser(Trim(AStrUserName), "", Trim(AStrUserName), "", ObjPortalRights)

        ObjContext = Nothing
        ObjArea = Nothing
        ObjPermissions = Nothing
        ArrPermissions = Nothing
        Return "<Font Class='Done'>" & ObjPortalRights.ToString() & "</Font>"
' Reached only through On Error, because the success path returns above; the error text is wrapped
' in the Error class.
Err_:
        Return "<Font Class='Error'>" & Err.Description & "</Font>"
    End Function
End Module
