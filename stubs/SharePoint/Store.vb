' Stand-in for the SharePoint server's configuration and content databases: one folder on disk
' (DOCKIT_SP_STORE, default <local application data>/DocKIT/SharePointStore) holding store.xml (farm,
' virtual servers, site collections, webs, lists, fields, items, users, roles, groups, permissions,
' portal) and files/<web id>/<web-relative path> (the bytes of each document).
Imports System.Runtime.CompilerServices

<Assembly: InternalsVisibleTo("SharePointServer")>
<Assembly: InternalsVisibleTo("IIS")>

Friend NotInheritable Class Store

    Private Shared m_Doc As XDocument
    Private Shared m_Stamp As String = ""
    Private Shared ReadOnly m_Lock As New Object

    Friend Shared ReadOnly Property Folder() As String
        Get
            Dim StrPath As String = Environment.GetEnvironmentVariable("DOCKIT_SP_STORE")
            If StrPath = "" Then StrPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "DocKIT", "SharePointStore")
            Return StrPath
        End Get
    End Property

    Private Shared ReadOnly Property FileName() As String
        Get
            Return Path.Combine(Folder, "store.xml")
        End Get
    End Property

    Private Shared Function GetStamp() As String
        Dim Info As New FileInfo(FileName)
        If Not Info.Exists Then Return ""
        Return Info.LastWriteTimeUtc.Ticks & "/" & Info.Length
    End Function

    ' The current document, read again whenever another process has written the file.
    Friend Shared Function Doc() As XDocument
        SyncLock m_Lock
            Dim Stamp As String = GetStamp()
            If m_Doc Is Nothing OrElse Stamp <> m_Stamp Then
                If Stamp = "" Then
                    m_Doc = New XDocument(New XElement("farm", New XAttribute("version", "6.0.2.6568"), New XAttribute("nextId", "1")))
                Else
                    For I As Integer = 1 To 20
                        Try
                            m_Doc = XDocument.Load(FileName)
                            Exit For
                        Catch ex As IOException
                            Threading.Thread.Sleep(50)
                        End Try
                    Next
                End If
                m_Stamp = Stamp
            End If
            Return m_Doc
        End SyncLock
    End Function

    Friend Shared Sub Save()
        SyncLock m_Lock
            Directory.CreateDirectory(Folder)
            Dim TempName As String = FileName & "." & Process.GetCurrentProcess.Id & ".tmp"
            m_Doc.Save(TempName)
            If File.Exists(FileName) Then File.Delete(FileName)
            File.Move(TempName, FileName)
            m_Stamp = GetStamp()
        End SyncLock
    End Sub

    Friend Shared ReadOnly Property Farm() As XElement
        Get
            Return Doc.Root
        End Get
    End Property

    ' A new number from the farm's counter (user, group, role and item ids).
    Friend Shared Function NewId() As Integer
        ' Users, roles and list items all draw from this one farm-wide counter, so no two of them
        ' share an id, even across sites. In SharePoint, item ids are numbered separately in each
        ' list, and user ids separately in each site collection.
        Dim Id As Integer = CInt(Farm.@nextId)
        Farm.@nextId = CStr(Id + 1)
        Return Id
    End Function

    Friend Shared Function Find(ByVal Kind As String, ByVal Id As String) As XElement
        Return Doc.Root.Descendants(Kind).FirstOrDefault(Function(E) String.Equals(E.@id, Id, StringComparison.OrdinalIgnoreCase))
    End Function

    Friend Shared Function FilePath(ByVal WebId As String, ByVal RelUrl As String) As String
        Return Path.Combine(Folder, "files", WebId, RelUrl.Replace("\", "/").Trim("/"c).Replace("/", Path.DirectorySeparatorChar))
    End Function

    Friend Shared Function A(ByVal E As XElement, ByVal Name As String) As String
        If E Is Nothing Then Return ""
        Dim Att As XAttribute = E.Attribute(Name)
        If Att Is Nothing Then Return ""
        Return Att.Value
    End Function

    Friend Shared Function B(ByVal E As XElement, ByVal Name As String) As Boolean
        Return A(E, Name) = "1"
    End Function

    Friend Shared Function Flag(ByVal Value As Boolean) As String
        Return IIf(Value, "1", "0")
    End Function

    Friend Shared Function CurrentLogin() As String
        Return Environment.UserDomainName & "\" & Environment.UserName
    End Function

#Region " Resolving URLs "

    ' The virtual server whose URL has the same port (any host of this machine).
    Friend Shared Function FindVirtualServer(ByVal Url As Uri) As XElement
        For Each Vs As XElement In Farm.Elements("virtualServer")
            If New Uri(Vs.@url).Port = Url.Port Then Return Vs
        Next
        Return Nothing
    End Function

    Friend Shared Function ServerRelative(ByVal Url As String) As String
        Dim StrPath As String = New Uri(Url).AbsolutePath
        StrPath = Uri.UnescapeDataString(StrPath)
        While StrPath.Contains("//")
            StrPath = StrPath.Replace("//", "/")
        End While
        If StrPath.Length > 1 Then StrPath = StrPath.TrimEnd("/"c)
        If StrPath = "" Then StrPath = "/"
        Return StrPath
    End Function

    Friend Shared Function IsUnder(ByVal Child As String, ByVal Parent As String) As Boolean
        If Parent = "/" Then Return True
        Return String.Equals(Child, Parent, StringComparison.OrdinalIgnoreCase) OrElse Child.StartsWith(Parent & "/", StringComparison.OrdinalIgnoreCase)
    End Function

    ' The site collection holding a URL: the one with the longest matching path.
    Friend Shared Function FindSite(ByVal Url As String) As XElement
        Dim Vs As XElement = FindVirtualServer(New Uri(Url))
        If Vs Is Nothing Then Return Nothing
        Dim StrPath As String = ServerRelative(Url)
        Return Vs.Elements("site").Where(Function(S) IsUnder(StrPath, S.@url)).OrderByDescending(Function(S) S.@url.Length).FirstOrDefault()
    End Function

    ' The deepest web of the site collection whose URL the given URL starts with.
    Friend Shared Function FindWeb(ByVal Site As XElement, ByVal Url As String) As XElement
        Dim StrPath As String = ServerRelative(Url)
        Return Site.Descendants("web").Where(Function(W) IsUnder(StrPath, W.@url)).OrderByDescending(Function(W) W.@url.Length).FirstOrDefault()
    End Function

    Friend Shared Function WebAbsoluteUrl(ByVal Web As XElement) As String
        Dim Vs As XElement = Web.Ancestors("virtualServer").First()
        Return Vs.@url.TrimEnd("/"c) & IIf(Web.@url = "/", "", Web.@url)
    End Function

#End Region

#Region " Creating the farm "

    ' The site groups every new web gets, with their rights (SPRights values).
    Private Shared ReadOnly RoleDefs(,) As String = { _
        {"Administrator", "Administrator", "Has full control of the Web site.", "-1"}, _
        {"Web Designer", "WebDesigner", "Can modify the structure of the Web site and create lists and document libraries.", "874384143"}, _
        {"Contributor", "Contributor", "Can add content to existing document libraries and lists.", "872546831"}, _
        {"Reader", "Reader", "Has read-only access to the Web site.", "67239937"}, _
        {"Guest", "Guest", "Has limited rights to view pages and specific page elements.", "0"}}

    Friend Shared Sub AddDefaultRoles(ByVal Web As XElement)
        For I As Integer = 0 To RoleDefs.GetUpperBound(0)
            Web.Add(New XElement("role", New XAttribute("id", NewId()), New XAttribute("name", RoleDefs(I, 0)), New XAttribute("type", RoleDefs(I, 1)), _
                New XAttribute("description", RoleDefs(I, 2)), New XAttribute("rights", RoleDefs(I, 3))))
        Next
    End Sub

    Friend Shared Function NewWeb(ByVal Url As String, ByVal Title As String, ByVal Description As String, ByVal Template As String, ByVal TemplateId As Integer, ByVal Configuration As Integer, ByVal Language As Integer) As XElement
        Return New XElement("web", New XAttribute("id", Guid.NewGuid.ToString), New XAttribute("url", Url), New XAttribute("title", Title), _
            New XAttribute("description", Description), New XAttribute("template", Template), New XAttribute("templateId", TemplateId), _
            New XAttribute("configuration", Configuration), New XAttribute("language", Language), New XAttribute("created", Now.ToString("o")))
    End Function

    Friend Shared Function NewList(ByVal Title As String, ByVal Description As String, ByVal Template As Integer, ByVal Url As String) As XElement
        Dim List As New XElement("list", New XAttribute("id", Guid.NewGuid.ToString), New XAttribute("title", Title), New XAttribute("description", Description), _
            New XAttribute("template", Template), New XAttribute("url", Url))
        For Each Fld As String() In New String()() {New String() {"ID", "ID", "Counter", "1"}, New String() {"Title", "Title", "Text", "0"}, _
                New String() {"Created", "Created", "DateTime", "1"}, New String() {"Modified", "Modified", "DateTime", "1"}, _
                New String() {"Author", "Created By", "User", "1"}, New String() {"Editor", "Modified By", "User", "1"}}
            List.Add(New XElement("field", New XAttribute("name", Fld(0)), New XAttribute("title", Fld(1)), New XAttribute("type", Fld(2)), New XAttribute("readOnly", Fld(3))))
        Next
        Return List
    End Function

    Friend Shared Function AddUser(ByVal Site As XElement, ByVal Login As String, ByVal Email As String, ByVal Name As String) As XElement
        Dim User As XElement = Site.Elements("user").FirstOrDefault(Function(U) String.Equals(U.@login, Login, StringComparison.OrdinalIgnoreCase))
        If User Is Nothing Then
            User = New XElement("user", New XAttribute("id", NewId()), New XAttribute("login", Login), New XAttribute("name", Name), New XAttribute("email", Email))
            Site.Add(User)
            Save()
        End If
        Return User
    End Function

    ' The first start: one virtual server on this port with one site collection, a team site
    ' with a "Shared Documents" library, the default site groups and the current user as
    ' administrator.
    Friend Shared Sub CreateFarm(ByVal Port As Integer)
        Dim Farm As XElement = Doc.Root
        If Farm.Elements("virtualServer").Any() Then Exit Sub
        Farm.SetAttributeValue("adminIISInstanceId", "2")
        Farm.SetAttributeValue("configDatabaseServer", Environment.MachineName)
        Dim Vs As New XElement("virtualServer", New XAttribute("id", Guid.NewGuid.ToString), New XAttribute("iisInstanceId", "1"), _
            New XAttribute("url", "http://127.0.0.1:" & Port & "/"), New XAttribute("description", "Default Web Site"), New XAttribute("state", "Ready"))
        Farm.Add(Vs)
        Dim Site As New XElement("site", New XAttribute("id", Guid.NewGuid.ToString), New XAttribute("url", "/"))
        Vs.Add(Site)
        Dim Web As XElement = NewWeb("/", "Team Web Site", "", "STS", 1, 0, 1033)
        Site.Add(Web)
        AddDefaultRoles(Web)
        Web.Add(NewList("Shared Documents", "Share a document with the team by adding it to this document library.", 101, "Shared Documents"))
        Dim User As XElement = AddUser(Site, CurrentLogin(), "", Environment.UserName)
        Web.Elements("role").First().Add(New XElement("member", New XAttribute("id", User.@id)))
        Save()
    End Sub

    ' The portal: the root site collection of the first virtual server becomes the portal site,
    ' with its areas as webs under it.
    Friend Shared Sub CreatePortal()
        Dim Vs As XElement = Doc.Root.Element("virtualServer")
        If Vs Is Nothing OrElse Doc.Root.Element("portal") IsNot Nothing Then Exit Sub
        Dim Site As XElement = Vs.Elements("site").First(Function(S) S.@url = "/")
        Dim Root As XElement = Site.Element("web")
        Root.SetAttributeValue("area", "1")
        Root.SetAttributeValue("title", "Portal Home")
        Root.SetAttributeValue("template", "SPS")
        Root.SetAttributeValue("templateId", 20)
        For Each Name As String In New String() {"Topics", "News", "Sites"}
            Dim Area As XElement = NewWeb("/" & Name, Name, "", "SPSTOC", 21, 0, 1033)
            Area.SetAttributeValue("area", "1")
            Area.Add(NewList("Document Library", "", 101, "Document Library"))
            Root.Add(Area)
        Next
        Doc.Root.Add(New XElement("portal", New XAttribute("id", Guid.NewGuid.ToString), New XAttribute("virtualServer", Vs.@id), _
            New XAttribute("url", Vs.@url), New XAttribute("siteDatabase", "Portal1_SITE")))
        Save()
    End Sub

#End Region

End Class
