' Stand-in for Microsoft.SharePoint users, site groups (roles), cross-site groups and permissions
' (WSS 2.0 object model), over the store (Store.vb): users and groups belong to the site collection,
' roles to a web, permissions are <permission member rights> of a web or list.

<Flags()> Public Enum SPRights
    ''' <summary>
    ''' Only some of SharePoint's SPRights flags are declared here; combined masks such as FullMask
    ''' are not.
    ''' </summary>
    ViewListItems = 1
    AddListItems = 2
    EditListItems = 4
    DeleteListItems = 8
    CancelCheckout = 256
    ManagePersonalViews = 512
    ManageListPermissions = 1024
    ManageLists = 2048
    ViewPages = 131072
    AddAndCustomizePages = 262144
    ApplyThemeAndBorder = 524288
    ApplyStyleSheets = 1048576
    ViewUsageData = 2097152
    CreateSSCSite = 4194304
    ManageSubwebs = 8388608
    CreatePersonalGroups = 16777216
    ManageRoles = 33554432
    BrowseDirectories = 67108864
    AddDelPrivateWebParts = 268435456
    UpdatePersonalWebParts = 536870912
    ManageWeb = 1073741824
End Enum

Public Enum SPRoleType
    None = 0
    Guest = 1
    Reader = 2
    Contributor = 3
    WebDesigner = 4
    Administrator = 5
End Enum

Public MustInherit Class SPMember

    Friend m_Id As String

    Friend Shared Function Make(ByVal Id As String) As SPMember
        If Store.Find("user", Id) IsNot Nothing Then Return New SPUser(Id)
        If Store.Find("group", Id) IsNot Nothing Then Return New SPGroup(Id)
        Return New SPRole(Id)
    End Function

    Public ReadOnly Property ID() As Integer
        Get
            Return CInt(m_Id)
        End Get
    End Property

End Class

Public Class SPUser
    Inherits SPMember

    ' The web whose site groups the user was read from (Nothing: the site collection's top web).
    Private m_WebId As String

    Friend Sub New(ByVal Id As String, Optional ByVal WebId As String = Nothing)
        m_Id = Id
        m_WebId = WebId
    End Sub

    Private ReadOnly Property E() As XElement
        Get
            Return Store.Find("user", m_Id)
        End Get
    End Property

    Public Property Name() As String
        Get
            Return E.@name
        End Get
        Set(ByVal Value As String)
            ' The new name goes straight into the shared store, so other SPUser objects for the
            ' same user see it before Update, unlike SharePoint, where it stays in this object
            ' until Update saves it.
            E.@name = Value
        End Set
    End Property

    Public ReadOnly Property LoginName() As String
        Get
            Return E.@login
        End Get
    End Property

    Public ReadOnly Property Email() As String
        Get
            Return E.@email
        End Get
    End Property

    Public ReadOnly Property IsDomainGroup() As Boolean
        Get
            ' This stub always gives False, whereas SharePoint reports whether the login names a
            ' domain group.
            Return False
        End Get
    End Property

    Public ReadOnly Property Roles() As SPRoleCollection
        Get
            Return SPRoleCollection.Holding(E.Parent, m_WebId, m_Id)
        End Get
    End Property

    Public Sub Update()
        Store.Save()
    End Sub

    Public Overrides Function ToString() As String
        Return Name
    End Function

End Class

Public Class SPGroup
    Inherits SPMember

    ' The web whose site groups the group was read from (Nothing: the site collection's top web).
    Private m_WebId As String

    Friend Sub New(ByVal Id As String, Optional ByVal WebId As String = Nothing)
        m_Id = Id
        m_WebId = WebId
    End Sub

    Private ReadOnly Property E() As XElement
        Get
            Return Store.Find("group", m_Id)
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return E.@name
        End Get
    End Property

    Public ReadOnly Property Owner() As SPMember
        Get
            Return SPMember.Make(E.@owner)
        End Get
    End Property

    Public ReadOnly Property Roles() As SPRoleCollection
        Get
            Return SPRoleCollection.Holding(E.Parent, m_WebId, m_Id)
        End Get
    End Property

End Class

Public Class SPRole
    Inherits SPMember

    Friend Sub New(ByVal Id As String)
        m_Id = Id
    End Sub

    Private ReadOnly Property E() As XElement
        Get
            Return Store.Find("role", m_Id)
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return E.@name
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return E.@description
        End Get
    End Property

    Public ReadOnly Property Type() As SPRoleType
        Get
            Dim RoleType As SPRoleType
            [Enum].TryParse(E.@type, RoleType)
            Return RoleType
        End Get
    End Property

    Public ReadOnly Property PermissionMask() As SPRights
        Get
            Return CInt(E.@rights)
        End Get
    End Property

    Public ReadOnly Property Users() As SPUserCollection
        Get
            Dim Site As XElement = E.Ancestors("site").First()
            Dim Ids As IEnumerable(Of String) = E.Elements("member").Select(Function(M) M.@id)
            Return New SPUserCollection(Site.@id, Site.Elements("user").Where(Function(U) Ids.Contains(U.@id)).Select(Function(U) U.@id).ToList(), E.Parent.@id)
        End Get
    End Property

    ' Adds the user to the site collection if new, then to this site group.
    Public Sub AddUser(ByVal StrLoginName As String, ByVal StrEmail As String, ByVal StrName As String, ByVal StrNotes As String)
        ' StrNotes is ignored in this stub, so no notes are kept for the user, unlike SharePoint,
        ' which stores them with the user.
        Dim User As XElement = Store.AddUser(E.Ancestors("site").First(), StrLoginName, StrEmail, StrName)
        AddMember(User.@id)
    End Sub

    Public Sub AddGroup(ByVal Group As SPGroup)
        AddMember(CStr(Group.ID))
    End Sub

    Private Sub AddMember(ByVal Id As String)
        If Not E.Elements("member").Any(Function(M) M.@id = Id) Then E.Add(New XElement("member", New XAttribute("id", Id)))
        Store.Save()
    End Sub

End Class

Public Class SPUserCollection
    Implements IEnumerable

    Private m_SiteId As String
    Private m_Ids As List(Of String)
    Private m_WebId As String

    Friend Sub New(ByVal SiteId As String, ByVal Ids As List(Of String), ByVal WebId As String)
        m_SiteId = SiteId
        m_Ids = Ids
        m_WebId = WebId
    End Sub

    Private Function Users() As IEnumerable(Of XElement)
        Return m_Ids.Select(Function(Id) Store.Find("user", Id)).Where(Function(U) U IsNot Nothing)
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Return Users().Count()
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Users().Select(Function(U) New SPUser(U.@id, m_WebId)).ToList().GetEnumerator()
    End Function

    Default Public ReadOnly Property Item(ByVal LoginName As String) As SPUser
        Get
            Return Found(Users().FirstOrDefault(Function(U) String.Equals(U.@login, LoginName, StringComparison.OrdinalIgnoreCase)))
        End Get
    End Property

    Public Function GetByID(ByVal Id As Integer) As SPUser
        Return Found(Users().FirstOrDefault(Function(U) U.@id = CStr(Id)))
    End Function

    Public Function GetByEmail(ByVal EmailAddress As String) As SPUser
        Return Found(Users().FirstOrDefault(Function(U) String.Equals(U.@email, EmailAddress, StringComparison.OrdinalIgnoreCase)))
    End Function

    Private Function Found(ByVal User As XElement) As SPUser
        If User Is Nothing Then Throw New SPException("User cannot be found.")
        Return New SPUser(User.@id, m_WebId)
    End Function

End Class

Public Class SPRoleCollection
    Implements IEnumerable

    Private m_WebId As String
    Private m_Ids As List(Of String)

    Friend Sub New(ByVal WebId As String)
        m_WebId = WebId
    End Sub

    ' The site groups of the web (Nothing: the site collection's top web) that hold the member.
    Friend Shared Function Holding(ByVal Site As XElement, ByVal WebId As String, ByVal MemberId As String) As SPRoleCollection
        Dim Roles As New SPRoleCollection(Nothing)
        Dim Web As XElement = If(WebId Is Nothing, Site.Element("web"), Store.Find("web", WebId))
        Roles.m_Ids = Web.Elements("role").Where(Function(R) R.Elements("member").Any(Function(M) M.@id = MemberId)).Select(Function(R) R.@id).ToList()
        Return Roles
    End Function

    Private Function Roles() As IEnumerable(Of XElement)
        If m_Ids IsNot Nothing Then Return m_Ids.Select(Function(Id) Store.Find("role", Id))
        Return Store.Find("web", m_WebId).Elements("role")
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Return Roles().Count()
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Roles().Select(Function(R) New SPRole(R.@id)).ToList().GetEnumerator()
    End Function

    Default Public ReadOnly Property Item(ByVal StrName As String) As SPRole
        Get
            Dim Role As XElement = Roles().FirstOrDefault(Function(R) String.Equals(R.@name, StrName, StringComparison.OrdinalIgnoreCase))
            If Role Is Nothing Then Throw New SPException("The site group " & StrName & " cannot be found.")
            Return New SPRole(Role.@id)
        End Get
    End Property

    Public Sub Add(ByVal StrName As String, ByVal StrDescription As String, ByVal Rights As SPRights)
        Dim Web As XElement = Store.Find("web", m_WebId)
        If Web.Elements("role").Any(Function(R) String.Equals(R.@name, StrName, StringComparison.OrdinalIgnoreCase)) Then Throw New SPException("The site group " & StrName & " already exists.")
        Web.Add(New XElement("role", New XAttribute("id", Store.NewId()), New XAttribute("name", StrName), New XAttribute("type", "None"), _
            New XAttribute("description", StrDescription), New XAttribute("rights", CInt(Rights))))
        Store.Save()
    End Sub

End Class

Public Class SPGroupCollection
    Implements IEnumerable

    Private m_SiteId As String
    Private m_WebId As String

    Friend Sub New(ByVal SiteId As String, ByVal WebId As String)
        m_SiteId = SiteId
        m_WebId = WebId
    End Sub

    Private Function Groups() As IEnumerable(Of XElement)
        Return Store.Find("site", m_SiteId).Elements("group")
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Return Groups().Count()
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Groups().Select(Function(G) New SPGroup(G.@id, m_WebId)).ToList().GetEnumerator()
    End Function

    Default Public ReadOnly Property Item(ByVal StrName As String) As SPGroup
        Get
            Dim Group As XElement = Groups().FirstOrDefault(Function(G) String.Equals(G.@name, StrName, StringComparison.OrdinalIgnoreCase))
            If Group Is Nothing Then Throw New SPException("The group " & StrName & " cannot be found.")
            Return New SPGroup(Group.@id, m_WebId)
        End Get
    End Property

    Public Sub Add(ByVal StrName As String, ByVal Owner As SPMember, ByVal DefaultUser As SPUser, ByVal StrDescription As String)
        If Groups().Any(Function(G) String.Equals(G.@name, StrName, StringComparison.OrdinalIgnoreCase)) Then Throw New SPException("The group " & StrName & " already exists.")
        Dim Group As New XElement("group", New XAttribute("id", Store.NewId()), New XAttribute("name", StrName), New XAttribute("owner", Owner.ID), New XAttribute("description", StrDescription))
        If DefaultUser IsNot Nothing Then Group.Add(New XElement("member", New XAttribute("id", DefaultUser.ID)))
        Store.Find("site", m_SiteId).Add(Group)
        Store.Save()
    End Sub

End Class

Public Class SPPermission

    Private m_MemberId As String
    Private m_Rights As SPRights

    Friend Sub New(ByVal MemberId As String, ByVal Rights As SPRights)
        m_MemberId = MemberId
        m_Rights = Rights
    End Sub

    Public ReadOnly Property Member() As SPMember
        Get
            Return SPMember.Make(m_MemberId)
        End Get
    End Property

    Public ReadOnly Property PermissionMask() As SPRights
        Get
            Return m_Rights
        End Get
    End Property

End Class

Public Class SPPermissionCollection
    Implements IEnumerable

    Private m_Id As String
    Private m_Kind As String

    ' Kind is "web" or "list".
    Friend Sub New(ByVal Id As String, ByVal Kind As String)
        m_Id = Id
        m_Kind = Kind
    End Sub

    ' Member id and rights of each entry: a list without its own entries has its web's; a web's
    ' are its site groups plus its own entries.
    Private Function Entries() As List(Of KeyValuePair(Of String, Integer))
        Dim Scope As XElement = Store.Find(m_Kind, m_Id)
        Dim Result As List(Of KeyValuePair(Of String, Integer)) = Scope.Elements("permission").Select(Function(P) New KeyValuePair(Of String, Integer)(P.@member, CInt(P.@rights))).ToList()
        If m_Kind = "list" Then
            If Result.Count = 0 Then Return New SPPermissionCollection(Scope.Parent.@id, "web").Entries()
        Else
            Result.InsertRange(0, New SPWeb(m_Id).RolesWeb.Elements("role").Select(Function(R) New KeyValuePair(Of String, Integer)(R.@id, CInt(R.@rights))))
        End If
        Return Result
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Entries().Select(Function(P) New SPPermission(P.Key, P.Value)).ToList().GetEnumerator()
    End Function

    Default Public ReadOnly Property Item(ByVal Member As SPMember) As SPPermission
        Get
            For Each Entry As KeyValuePair(Of String, Integer) In Entries()
                If Entry.Key = CStr(Member.ID) Then Return New SPPermission(Entry.Key, Entry.Value)
            Next
            Throw New ArgumentException("The member has no permissions here.")
        End Get
    End Property

    ' Records the member's rights; a list that had its web's permissions gets its own copy first.
    Public Sub Add(ByVal Member As SPMember, ByVal PermissionMask As SPRights)
        Dim Scope As XElement = Store.Find(m_Kind, m_Id)
        If m_Kind = "list" AndAlso Not Scope.Elements("permission").Any() Then
            For Each Entry As KeyValuePair(Of String, Integer) In Entries()
                Scope.Add(New XElement("permission", New XAttribute("member", Entry.Key), New XAttribute("rights", Entry.Value)))
            Next
        End If
        Scope.Elements("permission").Where(Function(P) P.@member = CStr(Member.ID)).Remove()
        Scope.Add(New XElement("permission", New XAttribute("member", Member.ID), New XAttribute("rights", CInt(PermissionMask))))
        Store.Save()
    End Sub

    ' Whether the current user has all the rights, through its own entry or a site group or group
    ' it belongs to.
    Public Function DoesUserHavePermissions(ByVal PermissionMask As SPRights) As Boolean
        Dim Scope As XElement = Store.Find(m_Kind, m_Id)
        Dim Site As XElement = Scope.Ancestors("site").First()
        Dim User As XElement = Site.Elements("user").FirstOrDefault(Function(U) String.Equals(U.@login, Store.CurrentLogin(), StringComparison.OrdinalIgnoreCase))
        If User Is Nothing Then Return False
        Dim Ids As New List(Of String)
        Ids.Add(User.@id)
        Ids.AddRange(Site.Descendants().Where(Function(X) (X.Name = "role" Or X.Name = "group") AndAlso X.Elements("member").Any(Function(M) M.@id = User.@id)).Select(Function(X) X.@id))
        Dim Mask As Integer = 0
        For Each Entry As KeyValuePair(Of String, Integer) In Entries()
            If Ids.Contains(Entry.Key) Then Mask = Mask Or Entry.Value
        Next
        Return (Mask And CInt(PermissionMask)) = CInt(PermissionMask)
    End Function

End Class
