' Keeps per-column settings: OptionalValues holds loosely typed optional settings for one column,
' and ColumnCollection maps a string key to each OptionalValues in a hash-based dictionary.
' Callers fill an OptionalValues through its properties and add it under a key. They then read it
' back by key through the default Item property, which hands it out as Object, so the caller must
' cast it.
Imports System.Collections


''' <summary>
''' Each value setting is declared As Object and starts as Nothing, so an unset setting can be told
''' apart from zero or an empty string; the three Boolean flags start as False instead and cannot
''' record "unset".
''' </summary>
Public Class OptionalValues

    Private strDescription As Object = Nothing
    Private strDefaultFormula As Object = Nothing
    Private strDefaultValue As Object = Nothing
    Private strFormula As Object = Nothing
    Private intMinimumValue As Object = Nothing
    Private intMaximumValue As Object = Nothing
    Private intOutputType As Object = Nothing
    Private intDisplayFormat As Object = Nothing
    Private intFldFormat As Object = Nothing
    Private blnChoice As Boolean = False
    Private blnCalculatedValue As Boolean = False
    Private blnAddToView As Boolean = False

    Public Property Description() As Object
        Get
            Return strDescription
        End Get
        Set(ByVal Value As Object)
            strDescription = Value
        End Set
    End Property

    Public Property MaximumValue() As Object
        Get
            Return intMaximumValue
        End Get
        Set(ByVal Value As Object)
            intMaximumValue = Value
        End Set
    End Property

    Public Property MinimumValue() As Object
        Get
            Return intMinimumValue
        End Get
        Set(ByVal Value As Object)
            intMinimumValue = Value
        End Set
    End Property

    Public Property DefaultValue() As Object
        Get
            Return strDefaultValue
        End Get
        Set(ByVal Value As Object)
            strDefaultValue = Value
        End Set
    End Property

    Public Property DefaultFormula() As Object
        Get
            Return strDefaultFormula
        End Get
        Set(ByVal Value As Object)
            strDefaultFormula = Value
        End Set
    End Property

    Public Property Formula() As Object
        Get
            Return strFormula
        End Get
        Set(ByVal Value As Object)
            strFormula = Value
        End Set
    End Property

    Public Property Choice() As Boolean
        Get
            Return blnChoice
        End Get
        Set(ByVal Value As Boolean)
            blnChoice = Value
        End Set
    End Property

    Public Property OutputType() As Object
        Get
            Return intOutputType
        End Get
        Set(ByVal Value As Object)
            intOutputType = Value
        End Set
    End Property

    Public Property DisplayFormat() As Object
        Get
            Return intDisplayFormat
        End Get
        Set(ByVal Value As Object)
            intDisplayFormat = Value
        End Set
    End Property

    Public Property FldFormat() As Object
        Get
            Return intFldFormat
        End Get
        Set(ByVal Value As Object)
            intFldFormat = Value
        End Set
    End Property

    Public Property CalculatedValue() As Boolean
        Get
            Return blnCalculatedValue
        End Get
        Set(ByVal Value As Boolean)
            blnCalculatedValue = Value
        End Set
    End Property

    Public Property AddToView() As Boolean
        Get
            Return blnAddToView
        End Get
        Set(ByVal value As Boolean)
            blnAddToView = value
        End Set
    End Property

End Class

''' <summary>
''' Lookups go through the DictionaryBase hashtable, so keys compare by exact, case-sensitive string
''' equality and the order of entries is not kept.
''' </summary>
Public Class ColumnCollection
    Inherits DictionaryBase

    ''' <summary>
    ''' Adding a key that is already present, or a Nothing key, throws from the underlying hashtable
    ''' rather than replacing the entry.
    ''' </summary>
    Public Sub Add(ByVal Key As String, ByVal Item As OptionalValues)
        Dictionary.Add(key, Item)
    End Sub

    ''' <summary>
    ''' Removing a key that is not present does nothing.
    ''' </summary>
    Public Sub Remove(ByVal key As String)
        Dictionary.Remove(key)
    End Sub

    ''' <summary>
    ''' A missing key yields Nothing rather than an exception, because the hashtable returns Nothing
    ''' and CType passes it through unchanged.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal key As String) As Object
        Get
            Item = CType(Dictionary.Item(key), OptionalValues)
        End Get
    End Property

End Class
