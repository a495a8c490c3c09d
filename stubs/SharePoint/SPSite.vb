' Stand-in for Microsoft.SharePoint SPSite, SPWeb and their helpers (WSS 2.0 object model), over the
' store (Store.vb).

Public Class SPException
    Inherits Exception

    Public Sub New(ByVal Message As String)
        MyBase.New(Message)
    End Sub
End Class

Public Class SPSite
    Implements IDisposable

    Private m_Id As String
    Private m_Url As String

    Public Sub New(ByVal RequestUrl As String)
        Dim Site As XElement = Store.FindSite(RequestUrl)
        If Site Is Nothing Then Throw New FileNotFoundException("The Web site at " & RequestUrl & " could not be found.")
        m_Id = Site.@id
        m_Url = RequestUrl
    End Sub

    Friend ReadOnly Property E() As XElement
        Get
            Return Store.Find("site", m_Id)
        End Get
    End Property

    Public ReadOnly Property ID() As Guid
        Get
            Return New Guid(m_Id)
        End Get
    End Property

    Public ReadOnly Property Url() As String
        Get
            Return Store.WebAbsoluteUrl(E.Element("web"))
        End Get
    End Property

    Public Function OpenWeb() As SPWeb
        Return New SPWeb(Store.FindWeb(E, m_Url).@id)
    End Function

    Public ReadOnly Property RootWeb() As SPWeb
        Get
            Return New SPWeb(E.Element("web").@id)
        End Get
    End Property

    Public ReadOnly Property AllWebs() As SPWebCollection
        Get
            Return New SPWebCollection(E.Descendants("web").Select(Function(W) W.@id).ToList(), Nothing)
        End Get
    End Property

    ' Team Site, Blank Site and Document Workspace (STS configurations 0, 1 and 2).
    Public Function GetWebTemplates(ByVal Language As UInteger) As SPWebTemplate()
        ' Language is ignored and the same three templates come back every time, whereas the real
        ' SPSite returns the templates installed for that language.
        Return New SPWebTemplate() {New SPWebTemplate("STS#0", "Team Site", 1, 0), New SPWebTemplate("STS#1", "Blank Site", 1, 1), New SPWebTemplate("STS#2", "Document Workspace", 1, 2)}
    End Function

    ''' <summary>
    ''' Close and Dispose do nothing here, unlike the real SPSite, which releases its unmanaged
    ''' resources.
    ''' </summary>
    Public Sub Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

End Class

Public Class SPWebTemplate

    Friend Name As String
    Friend Title As String
    Friend ID As Integer
    Friend Configuration As Integer

    Friend Sub New(ByVal AName As String, ByVal ATitle As String, ByVal AId As Integer, ByVal AConfiguration As Integer)
        Name = AName
        Title = ATitle
        ID = AId
        Configuration = AConfiguration
    End Sub

End Class

Public Class SPWebCollection
    Implements IEnumerable

    Private m_Ids As List(Of String)
    Private m_ParentId As String

    Friend Sub New(ByVal Ids As List(Of String), ByVal ParentId As String)
        m_Ids = Ids
        m_ParentId = ParentId
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return m_Ids.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return m_Ids.Select(Function(Id) New SPWeb(Id)).ToList().GetEnumerator()
    End Function

    ' Makes a subweb of the parent web: its URL is the parent's URL plus StrUrl.
    Public Function Add(ByVal StrUrl As String, ByVal StrTitle As String, ByVal StrDescription As String, ByVal NLCID As UInteger, ByVal WebTemplate As SPWebTemplate, ByVal UseUniquePermissions As Boolean, ByVal ConvertIfThere As Boolean) As SPWeb
        Dim Parent As XElement = Store.Find("web", m_ParentId)
        Dim Url As String = IIf(Parent.@url = "/", "", Parent.@url) & "/" & StrUrl.Trim("/"c)
        If Parent.Ancestors("site").First().Descendants("web").Any(Function(W) String.Equals(W.@url, Url, StringComparison.OrdinalIgnoreCase)) Then
            Throw New SPException("The Web site address """ & Url & """ is already in use.")
        End If
        Dim TemplateName As String = WebTemplate.Name.Split("#"c)(0)
        Dim Web As XElement = Store.NewWeb(Url, StrTitle, StrDescription, TemplateName, WebTemplate.ID, WebTemplate.Configuration, CInt(NLCID))
        Parent.Add(Web)
        If UseUniquePermissions Then
            Dim Roles As XElement = New SPWeb(m_ParentId).RolesWeb
            For Each Role As XElement In Roles.Elements("role")
                Web.Add(New XElement("role", Role.Attributes().Where(Function(At) At.Name <> "id"), New XAttribute("id", Store.NewId()), Role.Elements("member")))
            Next
        End If
        If TemplateName = "MPS" Then
            Web.Add(Store.NewList("Document Library", "", 101, "Document Library"))
        ElseIf WebTemplate.Configuration <> 1 Then
            Web.Add(Store.NewList("Shared Documents", "", 101, "Shared Documents"))
        End If
        Store.Save()
        Return New SPWeb(Web.@id)
    End Function

End Class

Public Class SPTimeZone

    Public Function UTCToLocalTime(ByVal UtcDate As Date) As Date
        ' Converts with this machine's time zone, not with the web's regional time zone setting as
        ' the real SPTimeZone does.
        Return DateTime.SpecifyKind(UtcDate, DateTimeKind.Utc).ToLocalTime()
    End Function

End Class

Public Class SPRegionalSettings

    Public ReadOnly Property Time24() As Boolean
        Get
            ' Read from the current culture of this process rather than from the web's regional
            ' settings.
            Return Globalization.CultureInfo.CurrentCulture.DateTimeFormat.AMDesignator = ""
        End Get
    End Property

    Public ReadOnly Property TimeZone() As SPTimeZone
        Get
            Return New SPTimeZone
        End Get
    End Property

End Class

Public Class SPLanguage

    Private m_Lcid As Integer

    Friend Sub New(ByVal Lcid As Integer)
        m_Lcid = Lcid
    End Sub

    Public ReadOnly Property LCID() As Integer
        Get
            Return m_Lcid
        End Get
    End Property

    Public ReadOnly Property DisplayName() As String
        Get
            Return New Globalization.CultureInfo(m_Lcid).DisplayName
        End Get
    End Property

End Class

Public Class SPLanguageCollection
End Class
