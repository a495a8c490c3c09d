' Stand-in for Microsoft.SharePoint fields (SPField and the field classes, WSS 2.0 object model), over
' the store (Store.vb): each field is a <field> of its <list>, its settings are attributes.
Imports System.Collections.Specialized

Public Enum SPFieldType
    Invalid = 0
    [Integer] = 1
    Text = 2
    Note = 3
    DateTime = 4
    Counter = 5
    Choice = 6
    Lookup = 7
    [Boolean] = 8
    Number = 9
    Currency = 10
    URL = 11
    MultiChoice = 15
    User = 20
End Enum

Public Enum SPDateTimeFieldFormatType
    DateOnly = 0
    DateTime = 1
End Enum

Public Enum SPCurrencyFieldFormats
    Invalid = 0
End Enum

Public Class SPFieldCollection
    Implements IEnumerable

    Private m_ListId As String

    Friend Sub New(ByVal ListId As String)
        m_ListId = ListId
    End Sub

    Private ReadOnly Property List() As XElement
        Get
            Return Store.Find("list", m_ListId)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return List.Elements("field").Count()
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return List.Elements("field").Select(Function(F) SPField.Make(m_ListId, F)).ToList().GetEnumerator()
    End Function

    ' By title (display name), as the server does.
    Default Public ReadOnly Property Item(ByVal StrDisplayName As String) As SPField
        Get
            Dim Field As XElement = List.Elements("field").FirstOrDefault(Function(F) String.Equals(F.@title, StrDisplayName, StringComparison.OrdinalIgnoreCase))
            If Field Is Nothing Then Throw New ArgumentException("Value does not fall within the expected range.")
            Return SPField.Make(m_ListId, Field)
        End Get
    End Property

    ' By title or internal name.
    Public Function GetField(ByVal StrName As String) As SPField
        Dim Field As XElement = List.Elements("field").FirstOrDefault(Function(F) String.Equals(F.@title, StrName, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(F.@name, StrName, StringComparison.OrdinalIgnoreCase))
        If Field Is Nothing Then Throw New ArgumentException("Value does not fall within the expected range.")
        Return SPField.Make(m_ListId, Field)
    End Function

    Public Function Add(ByVal StrDisplayName As String, ByVal Type As SPFieldType, ByVal BRequired As Boolean) As String
        Return AddField(StrDisplayName, Type, BRequired, Nothing)
    End Function

    Public Function AddLookup(ByVal DisplayName As String, ByVal LookupListID As Guid, ByVal BRequired As Boolean) As String
        Return AddField(DisplayName, SPFieldType.Lookup, BRequired, LookupListID.ToString("B"))
    End Function

    Private Function AddField(ByVal StrDisplayName As String, ByVal Type As SPFieldType, ByVal BRequired As Boolean, ByVal LookupList As String) As String
        If List.Elements("field").Any(Function(F) String.Equals(F.@title, StrDisplayName, StringComparison.OrdinalIgnoreCase)) Then
            Throw New SPException("A field with the name '" & StrDisplayName & "' already exists.")
        End If
        Dim Name As String = Xml.XmlConvert.EncodeLocalName(StrDisplayName)
        Dim Field As New XElement("field", New XAttribute("name", Name), New XAttribute("title", StrDisplayName), New XAttribute("type", Type.ToString), _
            New XAttribute("required", Store.Flag(BRequired)), New XAttribute("readOnly", "0"))
        If LookupList IsNot Nothing Then Field.Add(New XAttribute("lookupList", LookupList), New XAttribute("lookupField", "Title"))
        If Type = SPFieldType.User Then Field.Add(New XAttribute("lookupField", "Name"))
        List.Add(Field)
        Store.Save()
        Return Name
    End Function

End Class

Public Class SPField

    Private m_ListId As String
    Private m_Name As String
    Private m_Choices As StringCollection

    Friend Sub New(ByVal ListId As String, ByVal Name As String)
        m_ListId = ListId
        m_Name = Name
    End Sub

    Friend Shared Function Make(ByVal ListId As String, ByVal Field As XElement) As SPField
        ' Only these four types get their own class. Every other type, Text and Number included,
        ' gives a plain SPField that carries all the type settings below. The real object model
        ' hands out a class per field type, such as SPFieldText or SPFieldNumber.
        Select Case Field.@type
            Case "Lookup" : Return New SPFieldLookup(ListId, Field.@name)
            Case "User" : Return New SPFieldUser(ListId, Field.@name)
            Case "Choice" : Return New SPFieldChoice(ListId, Field.@name)
            Case "MultiChoice" : Return New SPFieldMultiChoice(ListId, Field.@name)
        End Select
        Return New SPField(ListId, Field.@name)
    End Function

    Friend ReadOnly Property E() As XElement
        Get
            Return Store.Find("list", m_ListId).Elements("field").First(Function(F) F.@name = m_Name)
        End Get
    End Property

    Friend Property P(ByVal Name As String) As String
        Get
            Return Store.A(E, Name)
        End Get
        Set(ByVal Value As String)
            E.SetAttributeValue(Name, Value)
        End Set
    End Property

    Public ReadOnly Property ParentList() As SPList
        Get
            Return SPList.Make(Store.Find("list", m_ListId))
        End Get
    End Property

    Public ReadOnly Property InternalName() As String
        Get
            Return m_Name
        End Get
    End Property

    Public Property Title() As String
        Get
            Return P("title")
        End Get
        Set(ByVal Value As String)
            P("title") = Value
        End Set
    End Property

    Public ReadOnly Property Type() As SPFieldType
        Get
            Dim FieldType As SPFieldType
            [Enum].TryParse(P("type"), FieldType)
            Return FieldType
        End Get
    End Property

    Public ReadOnly Property TypeAsString() As String
        Get
            Return P("type")
        End Get
    End Property

    Public ReadOnly Property Required() As Boolean
        Get
            Return P("required") = "1"
        End Get
    End Property

    Public ReadOnly Property ReadOnlyField() As Boolean
        Get
            Return P("readOnly") = "1"
        End Get
    End Property

    Public ReadOnly Property Hidden() As Boolean
        Get
            Return P("hidden") = "1"
        End Get
    End Property

    ' The fields every list starts with come from its base type.
    Public ReadOnly Property FromBaseType() As Boolean
        Get
            Return P("readOnly") = "1" Or m_Name = "Title"
        End Get
    End Property

    Public ReadOnly Property Reorderable() As Boolean
        Get
            Return P("readOnly") <> "1"
        End Get
    End Property

    Public ReadOnly Property CanToggleHidden() As Boolean
        Get
            Return P("readOnly") <> "1"
        End Get
    End Property

    Public ReadOnly Property Filterable() As Boolean
        Get
            Return Type <> SPFieldType.Note
        End Get
    End Property

    Public ReadOnly Property Sortable() As Boolean
        Get
            Return Type <> SPFieldType.Note And Type <> SPFieldType.MultiChoice
        End Get
    End Property

    ' Settings the import sets late-bound, kept as they are given.
    Public Property Description() As String
        Get
            Return P("description")
        End Get
        Set(ByVal Value As String)
            P("description") = Value
        End Set
    End Property

    Public Property DefaultValue() As String
        Get
            Return P("defaultValue")
        End Get
        Set(ByVal Value As String)
            P("defaultValue") = Value
        End Set
    End Property

    Public Property DefaultFormula() As String
        Get
            Return P("defaultFormula")
        End Get
        Set(ByVal Value As String)
            P("defaultFormula") = Value
        End Set
    End Property

    Public Property MaxLength() As Integer
        Get
            Return Val(P("maxLength"))
        End Get
        Set(ByVal Value As Integer)
            P("maxLength") = Value
        End Set
    End Property

    Public Property NumberOfLines() As Integer
        Get
            Return Val(P("numberOfLines"))
        End Get
        Set(ByVal Value As Integer)
            P("numberOfLines") = Value
        End Set
    End Property

    Public Property FillInChoice() As Boolean
        Get
            Return P("fillInChoice") = "1"
        End Get
        Set(ByVal Value As Boolean)
            P("fillInChoice") = Store.Flag(Value)
        End Set
    End Property

    Public Property MinimumValue() As Double
        Get
            Return Val(P("minimumValue"))
        End Get
        Set(ByVal Value As Double)
            P("minimumValue") = Value
        End Set
    End Property

    Public Property MaximumValue() As Double
        Get
            Return Val(P("maximumValue"))
        End Get
        Set(ByVal Value As Double)
            P("maximumValue") = Value
        End Set
    End Property

    Public Property ShowAsPercentage() As Boolean
        Get
            Return P("showAsPercentage") = "1"
        End Get
        Set(ByVal Value As Boolean)
            P("showAsPercentage") = Store.Flag(Value)
        End Set
    End Property

    Public Property DisplayFormat() As Integer
        Get
            Return Val(P("displayFormat"))
        End Get
        Set(ByVal Value As Integer)
            P("displayFormat") = Value
        End Set
    End Property

    Public Property Currency() As Integer
        Get
            Return Val(P("currency"))
        End Get
        Set(ByVal Value As Integer)
            P("currency") = Value
        End Set
    End Property

    ' The choices; Update writes back what was added.
    Public ReadOnly Property Choices() As StringCollection
        Get
            If m_Choices Is Nothing Then
                m_Choices = New StringCollection
                m_Choices.AddRange(E.Elements("choice").Select(Function(C) C.Value).ToArray())
            End If
            Return m_Choices
        End Get
    End Property

    Public Sub Update()
        If m_Choices IsNot Nothing Then
            E.Elements("choice").Remove()
            For Each Choice As String In m_Choices
                E.Add(New XElement("choice", Choice))
            Next
        End If
        Store.Save()
    End Sub

End Class

Public Class SPFieldChoice
    Inherits SPFieldMultiChoice

    Friend Sub New(ByVal ListId As String, ByVal Name As String)
        MyBase.New(ListId, Name)
    End Sub

End Class

Public Class SPFieldMultiChoice
    Inherits SPField

    Friend Sub New(ByVal ListId As String, ByVal Name As String)
        MyBase.New(ListId, Name)
    End Sub

End Class

Public Class SPFieldLookup
    Inherits SPField

    Friend Sub New(ByVal ListId As String, ByVal Name As String)
        MyBase.New(ListId, Name)
    End Sub

    Public Property LookupField() As String
        Get
            Return P("lookupField")
        End Get
        Set(ByVal Value As String)
            P("lookupField") = Value
        End Set
    End Property

    Public ReadOnly Property LookupList() As String
        Get
            Return P("lookupList")
        End Get
    End Property

End Class

Public Class SPFieldUser
    Inherits SPFieldLookup

    Friend Sub New(ByVal ListId As String, ByVal Name As String)
        MyBase.New(ListId, Name)
    End Sub

End Class
