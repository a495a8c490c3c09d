' Stand-in for Microsoft.SharePoint lists, libraries, views and list items (WSS 2.0 object model),
' over the store (Store.vb).

Public Enum SPBaseType
    DocumentLibrary = 1
End Enum

Public Enum SPListTemplateType
    DocumentLibrary = 101
    PictureLibrary = 109
    WebTemplateCatalog = 111
    WebPartCatalog = 113
    ListTemplateCatalog = 114
End Enum

Public Class SPListTemplate

    Private m_Type As SPListTemplateType

    Friend Sub New(ByVal AType As SPListTemplateType)
        m_Type = AType
    End Sub

    Public ReadOnly Property Type() As SPListTemplateType
        Get
            Return m_Type
        End Get
    End Property

End Class

Public Class SPDocTemplate

    Private m_Type As Integer
    Private m_Name As String

    Friend Sub New(ByVal AType As Integer, ByVal AName As String)
        m_Type = AType
        m_Name = AName
    End Sub

    Public ReadOnly Property Type() As Integer
        Get
            Return m_Type
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return m_Name
        End Get
    End Property

    ''' <summary>
    ''' Every document template returns the same fixed file name in this stub, whereas in SharePoint
    ''' the default template file depends on the document template type.
    ''' </summary>
    Public ReadOnly Property DefaultTemplate() As String
        Get
            Return "template.doc"
        End Get
    End Property

End Class

Public Class SPDocTemplateCollection
    Implements IEnumerable

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        ' The six templates are a fixed list built on each call and do not depend on any web,
        ' unlike SharePoint, where the collection comes from the web's own settings.
        Return New SPDocTemplate() {New SPDocTemplate(100, "None"), New SPDocTemplate(101, "Microsoft Office Word document"), _
            New SPDocTemplate(103, "Microsoft Office Excel spreadsheet"), New SPDocTemplate(104, "Microsoft Office PowerPoint presentation"), _
            New SPDocTemplate(105, "Basic page"), New SPDocTemplate(106, "Web Part page")}.GetEnumerator()
    End Function

End Class

Public Class SPListCollection
    Implements IEnumerable

    Private m_WebId As String
    Private m_BaseType As Integer
    Private m_IncludeRootFolder As Boolean

    Friend Sub New(ByVal WebId As String, ByVal BaseType As Integer)
        m_WebId = WebId
        m_BaseType = BaseType
    End Sub

    Private Function Elements() As IEnumerable(Of XElement)
        Return Store.Find("web", m_WebId).Elements("list").Where(Function(L) m_BaseType = -1 OrElse SPList.BaseTypeOf(L) = m_BaseType)
    End Function

    ''' <summary>
    ''' The flag is only stored; nothing in this stub reads it, so setting it changes neither Count,
    ''' the indexers nor enumeration.
    ''' </summary>
    Public Property IncludeRootFolder() As Boolean
        Get
            Return m_IncludeRootFolder
        End Get
        Set(ByVal Value As Boolean)
            m_IncludeRootFolder = Value
        End Set
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return Elements().Count()
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal StrListName As String) As SPList
        Get
            Dim List As XElement = Elements().FirstOrDefault(Function(L) String.Equals(L.@title, StrListName, StringComparison.OrdinalIgnoreCase))
            If List Is Nothing Then Throw New ArgumentException("List '" & StrListName & "' does not exist.")
            Return SPList.Make(List)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal UniqueID As Guid) As SPList
        Get
            Dim List As XElement = Elements().FirstOrDefault(Function(L) New Guid(L.@id) = UniqueID)
            If List Is Nothing Then Throw New ArgumentException("List " & UniqueID.ToString("B") & " does not exist.")
            Return SPList.Make(List)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Elements().Select(Function(L) SPList.Make(L)).ToList().GetEnumerator()
    End Function

    Public Function Add(ByVal StrTitle As String, ByVal StrDescription As String, ByVal TemplateType As SPListTemplateType) As Guid
        Dim Web As XElement = Store.Find("web", m_WebId)
        If Web.Elements("list").Any(Function(L) String.Equals(L.@title, StrTitle, StringComparison.OrdinalIgnoreCase)) Then
            Throw New SPException("A list, survey or discussion board with the title '" & StrTitle & "' already exists in this Web site.")
        End If
        ' The URL is the title without the characters a URL can't hold, made unique in the web.
        Dim Url As String = StrTitle
        For Each C As Char In "~#%&*{}\:<>?/+|"""
            Url = Url.Replace(C, "")
        Next
        Url = Url.Trim(" "c, "."c)
        If Url = "" Then Url = "List"
        Dim Base As String = Url
        Dim I As Integer = 1
        While Web.Elements("list").Any(Function(L) String.Equals(L.@url, Url, StringComparison.OrdinalIgnoreCase))
            Url = Base & I
            I += 1
        End While
        Dim List As XElement = Store.NewList(StrTitle, StrDescription, TemplateType, Url)
        Web.Add(List)
        Store.Save()
        Return New Guid(List.@id)
    End Function

    Public Function Add(ByVal StrTitle As String, ByVal StrDescription As String, ByVal ListTemplate As SPListTemplate, ByVal DocTemplate As SPDocTemplate) As Guid
        ' The document template argument is ignored in this stub, so a library gets no template of
        ' its own, whereas SharePoint uses it for the library's new documents.
        Return Add(StrTitle, StrDescription, ListTemplate.Type)
    End Function

End Class

Public Class SPList

    Friend m_Id As String

    Friend Sub New(ByVal Id As String)
        m_Id = Id
    End Sub

    Friend Shared Function BaseTypeOf(ByVal List As XElement) As Integer
        ' The catalog templates 111, 113 and 114 give base type 0 here and Make returns a plain
        ' SPList for them, though in SharePoint those galleries are document libraries.
        Return IIf(List.@template = "101" Or List.@template = "109", 1, 0)
    End Function

    ' A document library is an SPDocumentLibrary, a picture library an SPPictureLibrary.
    Friend Shared Function Make(ByVal List As XElement) As SPList
        Select Case List.@template
            Case "109" : Return New SPPictureLibrary(List.@id)
            Case "101" : Return New SPDocumentLibrary(List.@id)
        End Select
        Return New SPList(List.@id)
    End Function

    Friend ReadOnly Property E() As XElement
        Get
            Dim List As XElement = Store.Find("list", m_Id)
            If List Is Nothing Then Throw New ArgumentException("List " & m_Id & " does not exist.")
            Return List
        End Get
    End Property

    Public ReadOnly Property ID() As Guid
        Get
            Return New Guid(m_Id)
        End Get
    End Property

    Public ReadOnly Property Title() As String
        Get
            Return E.@title
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return E.@description
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Title
    End Function

    Public ReadOnly Property BaseTemplate() As SPListTemplateType
        Get
            Return CInt(E.@template)
        End Get
    End Property

    Public ReadOnly Property ParentWeb() As SPWeb
        Get
            Return New SPWeb(E.Parent.@id)
        End Get
    End Property

    Public ReadOnly Property RootFolder() As SPFolder
        Get
            Return New SPFolder(E.Parent.@id, E.@url)
        End Get
    End Property

    Public ReadOnly Property Fields() As SPFieldCollection
        Get
            Return New SPFieldCollection(m_Id)
        End Get
    End Property

    Public ReadOnly Property DefaultView() As SPView
        Get
            Return New SPView(m_Id)
        End Get
    End Property

    Public ReadOnly Property Permissions() As SPPermissionCollection
        Get
            Return New SPPermissionCollection(m_Id, "list")
        End Get
    End Property

    Public ReadOnly Property Items() As SPListItemCollection
        Get
            Return New SPListItemCollection(m_Id)
        End Get
    End Property

    Public Function GetItemById(ByVal Id As Integer) As SPListItem
        If Not E.Elements("item").Any(Function(It) It.@id = CStr(Id) And It.@folder <> "1") Then Throw New ArgumentException("Item does not exist.")
        Return New SPListItem(m_Id, CStr(Id))
    End Function

    Public Property EnableVersioning() As Boolean
        Get
            Return Store.B(E, "versioning")
        End Get
        Set(ByVal Value As Boolean)
            ' The setter writes straight into the shared store, so any other SPList for the same
            ' list sees the value before Update, unlike SharePoint, where the change stays in this
            ' object until Update; Update then saves the whole store, not just this list.
            E.SetAttributeValue("versioning", Store.Flag(Value))
        End Set
    End Property

    Public Property OnQuickLaunch() As Boolean
        Get
            Return Store.B(E, "quickLaunch")
        End Get
        Set(ByVal Value As Boolean)
            E.SetAttributeValue("quickLaunch", Store.Flag(Value))
        End Set
    End Property

    Public Sub Update()
        Store.Save()
    End Sub

End Class

Public Class SPDocumentLibrary
    Inherits SPList

    Friend Sub New(ByVal Id As String)
        MyBase.New(Id)
    End Sub

End Class

Public Class SPPictureLibrary
    Inherits SPDocumentLibrary

    Friend Sub New(ByVal Id As String)
        MyBase.New(Id)
    End Sub

End Class

Public Class SPView

    Private m_ListId As String

    Friend Sub New(ByVal ListId As String)
        m_ListId = ListId
    End Sub

    Public ReadOnly Property ViewFields() As SPViewFieldCollection
        Get
            Return New SPViewFieldCollection(m_ListId)
        End Get
    End Property

    Public Sub Update()
        Store.Save()
    End Sub

End Class

Public Class SPViewFieldCollection

    Private m_ListId As String

    Friend Sub New(ByVal ListId As String)
        m_ListId = ListId
    End Sub

    Public Sub Add(ByVal StrField As String)
        ' The field name is added to the list element at once and with no duplicate check, so
        ' SPView.Update only saves the store, whereas in SharePoint the field joins this view and
        ' is kept only after the view's Update.
        Store.Find("list", m_ListId).Add(New XElement("viewField", New XAttribute("name", StrField)))
    End Sub

End Class

Public Class SPListItemCollection
    Implements IEnumerable

    Private m_ListId As String

    Friend Sub New(ByVal ListId As String)
        m_ListId = ListId
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return Store.Find("list", m_ListId).Elements("item").Count(Function(It) It.@folder <> "1")
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Store.Find("list", m_ListId).Elements("item").Where(Function(It) It.@folder <> "1").Select(Function(It) New SPListItem(m_ListId, It.@id)).ToList().GetEnumerator()
    End Function

End Class

Public Class SPListItem

    Private m_ListId As String
    Private m_Id As String

    Friend Sub New(ByVal ListId As String, ByVal Id As String)
        m_ListId = ListId
        m_Id = Id
    End Sub

    Friend ReadOnly Property E() As XElement
        Get
            Return Store.Find("list", m_ListId).Elements("item").First(Function(It) It.@id = m_Id)
        End Get
    End Property

    Public ReadOnly Property ID() As Integer
        Get
            Return CInt(m_Id)
        End Get
    End Property

    ' A field's value, by internal name or title.
    Default Public ReadOnly Property Item(ByVal FieldName As String) As Object
        Get
            If String.Equals(FieldName, "ID", StringComparison.OrdinalIgnoreCase) Then Return ID
            Dim Name As String = FieldName
            Dim Field As XElement = Store.Find("list", m_ListId).Elements("field").FirstOrDefault(Function(F) String.Equals(F.@title, FieldName, StringComparison.OrdinalIgnoreCase))
            If Field IsNot Nothing AndAlso Not E.Elements("v").Any(Function(V) V.@n = FieldName) Then Name = Field.@name
            Dim Value As XElement = E.Elements("v").FirstOrDefault(Function(V) String.Equals(V.@n, Name, StringComparison.OrdinalIgnoreCase))
            ' A field name that matches nothing gives Nothing here, unlike SharePoint, which
            ' throws an ArgumentException for a field the list does not have; found values also
            ' come back as strings rather than typed values.
            If Value Is Nothing Then Return Nothing
            Return Value.Value
        End Get
    End Property

End Class
