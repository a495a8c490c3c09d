' Stand-in for the SharePoint Portal Server 2003 object model (Microsoft.SharePoint.Portal: topology,
' areas, area security), over the store (Store.vb): the farm's <portal> names its virtual server,
' whose root site collection is the portal site; an area is a web marked area="1", its rights are
' its <areaPermission>s.
Namespace Portal

    Public Class PortalContext

        Friend m_PortalId As String

        Friend Sub New(ByVal PortalId As String)
            m_PortalId = PortalId
        End Sub

    End Class

    Public Class PortalApplication

        ' By the portal site's id, or its virtual server's.
        Public Shared Function GetContext(ByVal PortalID As Guid) As PortalContext
            For Each Portal As XElement In Store.Farm.Elements("portal")
                If New Guid(Portal.@id) = PortalID Or New Guid(Portal.@virtualServer) = PortalID Then Return New PortalContext(Portal.@id)
            Next
            Throw New ArgumentException("There is no portal site " & PortalID.ToString & ".")
        End Function

        Public Shared Function GetContext(ByVal Site As Topology.PortalSite) As PortalContext
            Return GetContext(Site.ID)
        End Function

    End Class

    Namespace Topology

        Public Class TopologyManager

            Public ReadOnly Property PortalSites() As PortalSiteCollection
                Get
                    Return New PortalSiteCollection
                End Get
            End Property

        End Class

        Public Class PortalSiteCollection
            Implements IEnumerable

            Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
                Return Store.Farm.Elements("portal").Select(Function(P) New PortalSite(P.@id)).ToList().GetEnumerator()
            End Function

            ' The portal site on the URL's virtual server.
            Default Public ReadOnly Property Item(ByVal Url As Uri) As PortalSite
                Get
                    Dim Vs As XElement = Store.FindVirtualServer(Url)
                    Dim Portal As XElement = Store.Farm.Elements("portal").FirstOrDefault(Function(P) Vs IsNot Nothing AndAlso P.@virtualServer = Vs.@id)
                    If Portal Is Nothing Then Throw New ArgumentException("There is no portal site at " & Url.ToString & ".")
                    Return New PortalSite(Portal.@id)
                End Get
            End Property

        End Class

        Public Class PortalSite

            Private m_Id As String

            Friend Sub New(ByVal Id As String)
                m_Id = Id
            End Sub

            Private ReadOnly Property E() As XElement
                Get
                    Return Store.Find("portal", m_Id)
                End Get
            End Property

            Public ReadOnly Property ID() As Guid
                Get
                    Return New Guid(m_Id)
                End Get
            End Property

            Public ReadOnly Property Url() As Uri
                Get
                    Return New Uri(E.@url)
                End Get
            End Property

            Public ReadOnly Property VirtualServer() As VirtualServer
                Get
                    Return New VirtualServer(E.@virtualServer)
                End Get
            End Property

            Public ReadOnly Property SiteDatabase() As SiteDatabase
                Get
                    Return New SiteDatabase(E.@siteDatabase)
                End Get
            End Property

        End Class

        Public Class VirtualServer

            Private m_Id As String

            Friend Sub New(ByVal Id As String)
                m_Id = Id
            End Sub

            Public ReadOnly Property ID() As Guid
                Get
                    Return New Guid(m_Id)
                End Get
            End Property

            Public Function GetSPVirtualServer() As Administration.SPVirtualServer
                Return New Administration.SPVirtualServer(m_Id)
            End Function

        End Class

        Public Class SiteDatabase

            Private m_Name As String

            Friend Sub New(ByVal Name As String)
                m_Name = Name
            End Sub

            Public ReadOnly Property Name() As String
                Get
                    Return m_Name
                End Get
            End Property

        End Class

    End Namespace

    Namespace SiteData

        Public Class AreaManager

            ' The area is the web with that id in the context's portal.
            Public Shared Function GetArea(ByVal Context As PortalContext, ByVal AreaID As Guid) As Area
                ' Context is checked only for Nothing. The web is looked up across the whole
                ' store, so any web marked area="1" is found whatever portal it lies in. The real
                ' AreaManager looks only within the context's portal.
                Dim Web As XElement = Store.Find("web", AreaID.ToString)
                If Context Is Nothing OrElse Web Is Nothing OrElse Web.@area <> "1" Then Throw New ArgumentException("There is no area " & AreaID.ToString & ".")
                Return New Area(Web.@id)
            End Function

        End Class

        Public Class Area

            Private m_Id As String

            Friend Sub New(ByVal Id As String)
                m_Id = Id
            End Sub

            Private ReadOnly Property E() As XElement
                Get
                    Return Store.Find("web", m_Id)
                End Get
            End Property

            Public ReadOnly Property Title() As String
                Get
                    Return E.@title
                End Get
            End Property

            Public ReadOnly Property System() As Boolean
                Get
                    Return Store.B(E, "system")
                End Get
            End Property

            Public ReadOnly Property ExpirationDate() As Date
                Get
                    If Store.A(E, "expires") = "" Then Return Date.MaxValue
                    Return CDate(E.@expires)
                End Get
            End Property

            Public ReadOnly Property Web() As SPWeb
                Get
                    Return New SPWeb(m_Id)
                End Get
            End Property

            ' Server-relative.
            Public ReadOnly Property WebUrl() As String
                Get
                    Return E.@url
                End Get
            End Property

            Public ReadOnly Property Areas() As AreaCollection
                Get
                    Return New AreaCollection(m_Id)
                End Get
            End Property

        End Class

        Public Class AreaCollection
            Implements IEnumerable

            Private m_Id As String

            Friend Sub New(ByVal Id As String)
                m_Id = Id
            End Sub

            Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
                Return Store.Find("web", m_Id).Elements("web").Where(Function(W) W.@area = "1").Select(Function(W) New Area(W.@id)).ToList().GetEnumerator()
            End Function

        End Class

    End Namespace

    Namespace Security

        <Flags()> Public Enum PortalRight
            ViewArea = 1
            AddListItems = 2
            EditListItems = 4
            DeleteListItems = 8
            CancelCheckout = 16
            ManagePersonalViews = 32
            ViewPages = 64
            AddAndCustomizePages = 128
            ApplyStyleSheets = 256
            BrowseDirectories = 512
            AddDelPrivateWebParts = 1024
            UpdatePersonalWebParts = 2048
            CreateArea = 4096
            ManageArea = 8192
            ManageAreaPermissions = 16384
        End Enum

        Public Class SecurityManager

            Public Shared Function ManageAreaSecurity(ByVal Context As PortalContext, ByVal AreaID As Guid) As PermissionCollection
                Return New PermissionCollection(SiteData.AreaManager.GetArea(Context, AreaID).Web.ID.ToString)
            End Function

            ' The area's site groups.
            Public Shared Function GetPortalRoleForCategoryManager(ByVal Context As PortalContext, ByVal AreaID As Guid) As Role()
                Dim Web As SPWeb = SiteData.AreaManager.GetArea(Context, AreaID).Web
                Return Web.RolesWeb.Elements("role").Select(Function(R) New Role(R.@id)).ToArray()
            End Function

        End Class

        Public Class Role

            Private m_Role As SPRole

            Friend Sub New(ByVal Id As String)
                m_Role = New SPRole(Id)
            End Sub

            Public ReadOnly Property Type() As SPRoleType
                Get
                    Return m_Role.Type
                End Get
            End Property

            Public ReadOnly Property Name() As String
                Get
                    Return m_Role.Name
                End Get
            End Property

            Public ReadOnly Property Description() As String
                Get
                    Return m_Role.Description
                End Get
            End Property

        End Class

        Public Class PermissionCollection
            Implements IEnumerable

            Private m_WebId As String

            Friend Sub New(ByVal WebId As String)
                m_WebId = WebId
            End Sub

            Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
                Return Store.Find("web", m_WebId).Elements("areaPermission").Select(Function(P) New Permission(P.@login, CInt(P.@rights))).ToList().GetEnumerator()
            End Function

            ' Gives the user these rights on the area (replacing what it had).
            Public Sub AddUser(ByVal LoginName As String, ByVal Email As String, ByVal Name As String, ByVal Notes As String, ByVal Rights As PortalRight)
                Dim Web As XElement = Store.Find("web", m_WebId)
                Web.Elements("areaPermission").Where(Function(P) String.Equals(P.@login, LoginName, StringComparison.OrdinalIgnoreCase)).Remove()
                Web.Add(New XElement("areaPermission", New XAttribute("login", LoginName), New XAttribute("email", Email), New XAttribute("name", Name), New XAttribute("rights", CInt(Rights))))
                Store.AddUser(Web.Ancestors("site").First(), LoginName, Email, Name)
                Store.Save()
            End Sub

        End Class

        Public Class Permission

            Private m_Login As String
            Private m_Rights As PortalRight

            Friend Sub New(ByVal Login As String, ByVal Rights As PortalRight)
                m_Login = Login
                m_Rights = Rights
            End Sub

            Public ReadOnly Property Member() As User
                Get
                    Return New User(m_Login)
                End Get
            End Property

            Public ReadOnly Property PortalMask() As PortalRight
                Get
                    Return m_Rights
                End Get
            End Property

        End Class

        Public Class User

            Private m_Login As String

            Friend Sub New(ByVal Login As String)
                m_Login = Login
            End Sub

            Public ReadOnly Property LoginName() As String
                Get
                    Return m_Login
                End Get
            End Property

            Public ReadOnly Property IsDomainGroup() As Boolean
                Get
                    ' IsDomainGroup is always False in this stub, so every member reads as a
                    ' single user. The real User reports True for a Windows domain group that was
                    ' granted rights.
                    Return False
                End Get
            End Property

        End Class

    End Namespace

End Namespace
