' Stand-in for Microsoft.SharePoint folders and files (SPFolder, SPFile and their collections, WSS
' 2.0 object model), over the store (Store.vb): folders and files are <item>s of their library with
' a web-relative path, a file's bytes are at files/<web id>/<path>.

Public Class SPFolder

    Private m_WebId As String
    Private m_Url As String

    Friend Sub New(ByVal WebId As String, ByVal Url As String)
        m_WebId = WebId
        m_Url = Rel(WebId, Url)
    End Sub

    ' A URL made web-relative ("Shared Documents/Reports"), whether given absolute, server-relative or
    ' web-relative.
    Friend Shared Function Rel(ByVal WebId As String, ByVal Url As String) As String
        Url = Url.Replace("\", "/")
        If Url.StartsWith("http:", StringComparison.OrdinalIgnoreCase) Or Url.StartsWith("https:", StringComparison.OrdinalIgnoreCase) Then Url = Store.ServerRelative(Url)
        If Url.StartsWith("/") Then
            Dim WebUrl As String = Store.Find("web", WebId).@url
            If WebUrl <> "/" AndAlso Url.StartsWith(WebUrl & "/", StringComparison.OrdinalIgnoreCase) Then Url = Url.Substring(WebUrl.Length)
        End If
        While Url.Contains("//")
            Url = Url.Replace("//", "/")
        End While
        Return Url.Trim("/"c)
    End Function

    ' The library a web-relative path lies in: the one whose URL is its first part.
    Friend Shared Function ListOf(ByVal WebId As String, ByVal RelUrl As String) As XElement
        Dim First As String = RelUrl.Split("/"c)(0)
        Return Store.Find("web", WebId).Elements("list").FirstOrDefault(Function(L) String.Equals(L.@url, First, StringComparison.OrdinalIgnoreCase))
    End Function

    Friend Shared Function ItemOf(ByVal WebId As String, ByVal RelUrl As String, ByVal IsFolder As Boolean) As XElement
        Dim List As XElement = ListOf(WebId, RelUrl)
        If List Is Nothing Then Return Nothing
        Return List.Elements("item").FirstOrDefault(Function(It) String.Equals(It.@path, RelUrl, StringComparison.OrdinalIgnoreCase) And (It.@folder = "1") = IsFolder)
    End Function

    Friend Shared Function ParentOf(ByVal RelUrl As String) As String
        If Not RelUrl.Contains("/") Then Return ""
        Return RelUrl.Substring(0, RelUrl.LastIndexOf("/"c))
    End Function

    Friend Shared Function FolderExists(ByVal WebId As String, ByVal RelUrl As String) As Boolean
        Dim List As XElement = ListOf(WebId, RelUrl)
        If List Is Nothing Then Return False
        Return String.Equals(List.@url, RelUrl, StringComparison.OrdinalIgnoreCase) OrElse ItemOf(WebId, RelUrl, True) IsNot Nothing
    End Function

    ' Makes the folder and the folders above it that are missing.
    Friend Shared Sub MakeFolder(ByVal WebId As String, ByVal RelUrl As String)
        Dim List As XElement = ListOf(WebId, RelUrl)
        If List Is Nothing Then Throw New FileNotFoundException("There is no document library for " & RelUrl & ".")
        If FolderExists(WebId, RelUrl) Then Exit Sub
        MakeFolder(WebId, ParentOf(RelUrl))
        List.Add(New XElement("item", New XAttribute("id", Store.NewId()), New XAttribute("path", RelUrl), New XAttribute("folder", "1"), _
            New XElement("v", New XAttribute("n", "Created"), Now.ToString("o")), New XElement("v", New XAttribute("n", "Modified"), Now.ToString("o"))))
    End Sub

    Public ReadOnly Property Exists() As Boolean
        Get
            Return FolderExists(m_WebId, m_Url)
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return m_Url.Substring(m_Url.LastIndexOf("/"c) + 1)
        End Get
    End Property

    Public ReadOnly Property Url() As String
        Get
            Return m_Url
        End Get
    End Property

    Public ReadOnly Property Files() As SPFileCollection
        Get
            Return New SPFileCollection(m_WebId, m_Url)
        End Get
    End Property

    Public ReadOnly Property SubFolders() As SPFolderCollection
        Get
            Return New SPFolderCollection(m_WebId, m_Url)
        End Get
    End Property

End Class

Public Class SPFolderCollection
    Implements IEnumerable

    Private m_WebId As String
    Private m_Url As String

    Friend Sub New(ByVal WebId As String, ByVal Url As String)
        m_WebId = WebId
        m_Url = Url
    End Sub

    ' The folders directly in this one; for a web's Folders, its libraries' root folders.
    Private Function Paths() As List(Of String)
        If m_Url = "" Then Return Store.Find("web", m_WebId).Elements("list").Select(Function(L) L.@url).ToList()
        Dim List As XElement = SPFolder.ListOf(m_WebId, m_Url)
        If List Is Nothing Then Return New List(Of String)
        Return List.Elements("item").Where(Function(It) It.@folder = "1" AndAlso String.Equals(SPFolder.ParentOf(It.@path), m_Url, StringComparison.OrdinalIgnoreCase)).Select(Function(It) It.@path).ToList()
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Return Paths().Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Paths().Select(Function(P) New SPFolder(m_WebId, P)).ToList().GetEnumerator()
    End Function

    Public Function Add(ByVal StrUrl As String) As SPFolder
        Dim RelUrl As String = SPFolder.Rel(m_WebId, IIf(m_Url = "", StrUrl, m_Url & "/" & StrUrl))
        SPFolder.MakeFolder(m_WebId, RelUrl)
        Store.Save()
        Return New SPFolder(m_WebId, RelUrl)
    End Function

End Class

Public Class SPFileCollection
    Implements IEnumerable

    Private m_WebId As String
    Private m_Url As String

    Friend Sub New(ByVal WebId As String, ByVal Url As String)
        m_WebId = WebId
        m_Url = Url
    End Sub

    Private Function Paths() As List(Of String)
        Dim List As XElement = SPFolder.ListOf(m_WebId, m_Url)
        If List Is Nothing Then Return New List(Of String)
        Return List.Elements("item").Where(Function(It) It.@folder <> "1" AndAlso String.Equals(SPFolder.ParentOf(It.@path), m_Url, StringComparison.OrdinalIgnoreCase)).Select(Function(It) It.@path).ToList()
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Return Paths().Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Paths().Select(Function(P) New SPFile(m_WebId, P)).ToList().GetEnumerator()
    End Function

    Public Sub Delete(ByVal UrlOfFile As String)
        Dim RelUrl As String = m_Url & "/" & UrlOfFile
        Dim Item As XElement = SPFolder.ItemOf(m_WebId, RelUrl, False)
        If Item Is Nothing Then Throw New FileNotFoundException("The file " & RelUrl & " does not exist.")
        Item.Remove()
        Store.Save()
        If File.Exists(Store.FilePath(m_WebId, RelUrl)) Then File.Delete(Store.FilePath(m_WebId, RelUrl))
    End Sub

End Class

Public Class SPFile

    Public Enum SPCheckOutStatus
        None = 0
        LongTerm = 1
        ShortTerm = 2
    End Enum

    Private m_WebId As String
    Private m_Url As String

    Friend Sub New(ByVal WebId As String, ByVal Url As String)
        m_WebId = WebId
        m_Url = SPFolder.Rel(WebId, Url)
    End Sub

    Private ReadOnly Property E() As XElement
        Get
            Dim Item As XElement = SPFolder.ItemOf(m_WebId, m_Url, False)
            If Item Is Nothing Then Throw New FileNotFoundException("The file " & m_Url & " does not exist.")
            Return Item
        End Get
    End Property

    Private Function Value(ByVal Name As String) As String
        Dim V As XElement = E.Elements("v").FirstOrDefault(Function(X) X.@n = Name)
        If V Is Nothing Then Return ""
        Return V.Value
    End Function

    ' Writes a file and its field values, as a put over the web server does. Folders above it are
    ' made when CreateDir is set; otherwise they must exist.
    Friend Shared Sub Put(ByVal WebId As String, ByVal Url As String, ByVal Content() As Byte, ByVal Values As Dictionary(Of String, String), ByVal CreateDir As Boolean)
        Dim RelUrl As String = SPFolder.Rel(WebId, Url)
        Dim List As XElement = SPFolder.ListOf(WebId, RelUrl)
        If List Is Nothing OrElse Not RelUrl.Contains("/") Then Throw New FileNotFoundException("There is no document library for " & RelUrl & ".")
        If CreateDir Then SPFolder.MakeFolder(WebId, SPFolder.ParentOf(RelUrl))
        If Not SPFolder.FolderExists(WebId, SPFolder.ParentOf(RelUrl)) Then Throw New FileNotFoundException("The folder " & SPFolder.ParentOf(RelUrl) & " does not exist.")
        Dim Item As XElement = SPFolder.ItemOf(WebId, RelUrl, False)
        If Item Is Nothing Then
            Item = New XElement("item", New XAttribute("id", Store.NewId()), New XAttribute("path", RelUrl), New XAttribute("folder", "0"))
            List.Add(Item)
        End If
        For Each Pair As KeyValuePair(Of String, String) In Values
            Item.Elements("v").Where(Function(V) String.Equals(V.@n, Pair.Key, StringComparison.OrdinalIgnoreCase)).Remove()
            Item.Add(New XElement("v", New XAttribute("n", Pair.Key), Pair.Value))
        Next
        Item.SetAttributeValue("length", Content.Length)
        Dim FileName As String = Store.FilePath(WebId, RelUrl)
        Directory.CreateDirectory(Path.GetDirectoryName(FileName))
        File.WriteAllBytes(FileName, Content)
        Store.Save()
    End Sub

    Public ReadOnly Property Exists() As Boolean
        Get
            Return SPFolder.ItemOf(m_WebId, m_Url, False) IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return m_Url.Substring(m_Url.LastIndexOf("/"c) + 1)
        End Get
    End Property

    Public ReadOnly Property Url() As String
        Get
            Return m_Url
        End Get
    End Property

    Public ReadOnly Property TotalLength() As Integer
        Get
            Return CInt(Val(Store.A(E, "length")))
        End Get
    End Property

    Public ReadOnly Property TimeLastModified() As Date
        Get
            Return CDate(Value("Modified"))
        End Get
    End Property

    Public ReadOnly Property ParentFolder() As SPFolder
        Get
            Return New SPFolder(m_WebId, SPFolder.ParentOf(m_Url))
        End Get
    End Property

    Public ReadOnly Property Item() As SPListItem
        Get
            Return New SPListItem(E.Parent.@id, E.@id)
        End Get
    End Property

    Public ReadOnly Property CheckOutStatus() As SPCheckOutStatus
        Get
            ' CheckOutStatus never gives ShortTerm here: any checkout reads as LongTerm. The real
            ' SPFile reports ShortTerm for the short-term lock an editing client takes.
            Return IIf(Store.A(E, "checkedOutBy") = "", SPCheckOutStatus.None, SPCheckOutStatus.LongTerm)
        End Get
    End Property

    Public ReadOnly Property CheckedOutBy() As SPUser
        Get
            If Store.A(E, "checkedOutBy") = "" Then Return Nothing
            Return New SPUser(E.@checkedOutBy)
        End Get
    End Property

    Public Sub CheckOut()
        If CheckOutStatus <> SPCheckOutStatus.None Then Throw New SPException("The file " & m_Url & " is checked out.")
        Dim Web As New SPWeb(m_WebId)
        E.SetAttributeValue("checkedOutBy", Web.CurrentUser.ID)
        Store.Save()
    End Sub

    Public Sub CheckIn(ByVal CheckinComment As String)
        E.SetAttributeValue("checkedOutBy", Nothing)
        E.SetAttributeValue("checkInComment", CheckinComment)
        Store.Save()
    End Sub

    Public Sub UndoCheckOut()
        E.SetAttributeValue("checkedOutBy", Nothing)
        Store.Save()
    End Sub

End Class
