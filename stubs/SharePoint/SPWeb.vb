' Stand-in for Microsoft.SharePoint SPWeb (WSS 2.0 object model), over the store (Store.vb).

Public Class SPWeb
    Implements IDisposable

    Private m_Id As String

    Friend Sub New(ByVal Id As String)
        m_Id = Id
    End Sub

    Friend ReadOnly Property E() As XElement
        Get
            Dim Web As XElement = Store.Find("web", m_Id)
            If Web Is Nothing Then Throw New FileNotFoundException("The Web site " & m_Id & " is gone.")
            Return Web
        End Get
    End Property

    ' The web whose site groups (roles) apply here: this one or the nearest parent that has its own.
    Friend ReadOnly Property RolesWeb() As XElement
        Get
            Return E.AncestorsAndSelf("web").First(Function(W) W.Elements("role").Any())
        End Get
    End Property

    Friend ReadOnly Property SiteElement() As XElement
        Get
            Return E.Ancestors("site").First()
        End Get
    End Property

    Public ReadOnly Property Site() As SPSite
        Get
            Return New SPSite(Url)
        End Get
    End Property

    Public ReadOnly Property ID() As Guid
        Get
            Return New Guid(m_Id)
        End Get
    End Property

    Public ReadOnly Property Url() As String
        Get
            Return Store.WebAbsoluteUrl(E)
        End Get
    End Property

    Public ReadOnly Property Title() As String
        Get
            Return E.@title
        End Get
    End Property

    Public ReadOnly Property WebTemplate() As String
        Get
            Return E.@template
        End Get
    End Property

    Public ReadOnly Property WebTemplateId() As Integer
        Get
            Return CInt(E.@templateId)
        End Get
    End Property

    Public ReadOnly Property Configuration() As Short
        Get
            Return CShort(E.@configuration)
        End Get
    End Property

    Public ReadOnly Property Language() As UInteger
        Get
            Return CUInt(E.@language)
        End Get
    End Property

    Public ReadOnly Property HasUniquePerm() As Boolean
        Get
            Return E.Elements("role").Any()
        End Get
    End Property

    Public ReadOnly Property RegionalSettings() As SPRegionalSettings
        Get
            Return New SPRegionalSettings
        End Get
    End Property

    Public ReadOnly Property Webs() As SPWebCollection
        Get
            Return New SPWebCollection(E.Elements("web").Select(Function(W) W.@id).ToList(), m_Id)
        End Get
    End Property

    Public ReadOnly Property Lists() As SPListCollection
        Get
            Return New SPListCollection(m_Id, -1)
        End Get
    End Property

    Public Function GetListsOfType(ByVal BaseType As SPBaseType) As SPListCollection
        Return New SPListCollection(m_Id, BaseType)
    End Function

    Public ReadOnly Property ListTemplates() As SPListTemplate()
        Get
            ' A fixed pair of templates (document and picture library), unlike the real SPWeb,
            ' which lists the templates available on the web.
            Return New SPListTemplate() {New SPListTemplate(SPListTemplateType.DocumentLibrary), New SPListTemplate(SPListTemplateType.PictureLibrary)}
        End Get
    End Property

    Public ReadOnly Property DocTemplates() As SPDocTemplateCollection
        Get
            Return New SPDocTemplateCollection
        End Get
    End Property

    Public Function GetFolder(ByVal StrUrl As String) As SPFolder
        Return New SPFolder(m_Id, StrUrl)
    End Function

    Public Function GetFile(ByVal StrUrl As String) As SPFile
        Return New SPFile(m_Id, StrUrl)
    End Function

    Public ReadOnly Property Folders() As SPFolderCollection
        Get
            Return New SPFolderCollection(m_Id, "")
        End Get
    End Property

    Public ReadOnly Property Roles() As SPRoleCollection
        Get
            Return New SPRoleCollection(RolesWeb.@id)
        End Get
    End Property

    ' The users who belong to a site group of this web.
    Public ReadOnly Property Users() As SPUserCollection
        Get
            Dim Ids As IEnumerable(Of String) = RolesWeb.Elements("role").Elements("member").Select(Function(M) M.@id)
            Return New SPUserCollection(SiteElement.@id, SiteElement.Elements("user").Where(Function(U) Ids.Contains(U.@id)).Select(Function(U) U.@id).ToList(), RolesWeb.@id)
        End Get
    End Property

    Public ReadOnly Property SiteUsers() As SPUserCollection
        Get
            Return AllUsers
        End Get
    End Property

    Public ReadOnly Property AllUsers() As SPUserCollection
        Get
            Return New SPUserCollection(SiteElement.@id, SiteElement.Elements("user").Select(Function(U) U.@id).ToList(), RolesWeb.@id)
        End Get
    End Property

    Public ReadOnly Property SiteGroups() As SPGroupCollection
        Get
            Return New SPGroupCollection(SiteElement.@id, RolesWeb.@id)
        End Get
    End Property

    Public ReadOnly Property Groups() As SPGroupCollection
        Get
            Return New SPGroupCollection(SiteElement.@id, RolesWeb.@id)
        End Get
    End Property

    Public ReadOnly Property CurrentUser() As SPUser
        Get
            ' The user is the Windows account running this process, not the user of an HTTP
            ' request, and reading this property adds that account to the site collection's users
            ' if it is missing.
            Return New SPUser(Store.AddUser(SiteElement, Store.CurrentLogin(), "", Environment.UserName).@id, RolesWeb.@id)
        End Get
    End Property

    Public ReadOnly Property Permissions() As SPPermissionCollection
        Get
            Return New SPPermissionCollection(m_Id, "web")
        End Get
    End Property

    ''' <summary>
    ''' Close and Dispose do nothing here; the real SPWeb releases its unmanaged resources.
    ''' </summary>
    Public Sub Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

End Class
