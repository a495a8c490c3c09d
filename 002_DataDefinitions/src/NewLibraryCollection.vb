' Lists libraries to be created, each with a name, a path and a type string, and lets callers
' remove or locate one by its name alone. Each NewLibrary is built inside Add and exposes its
' values read-only.
Imports System
Imports System.Collections


Public Class NewLibrary

    Private m_Name As String
    Private m_Path As String
    ''' <summary>
    ''' Declared without a type, so it is Object, and the Type property also returns Object even
    ''' though the constructor only accepts a String.
    ''' </summary>
    Private m_Type

    Friend Sub New(ByVal Name As String, ByVal Path As String, ByVal Type As String)
        m_Name = Name
        m_Path = Path
        m_Type = Type
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Name = m_Name
        End Get
    End Property

    Public ReadOnly Property Path() As String
        Get
            Path = m_Path
        End Get
    End Property

    Public ReadOnly Property Type()
        Get
            Type = m_Type
        End Get
    End Property

End Class

Public Class NewLibraryCollection
    Inherits CollectionBase

    Default Public ReadOnly Property Item(ByVal Index As Integer) As NewLibrary
        Get
            Item = CType(InnerList.Item(Index), NewLibrary)
        End Get
    End Property

    Public Sub Add(ByVal Name As String, ByVal Path As String, ByVal Type As String)
        InnerList.Add(New NewLibrary(Name, Path, Type))
    End Sub

    ''' <summary>
    ''' Removes only the first entry with that name and leaves the loop before the enumerator sees
    ''' the changed list; an unknown name is ignored.
    ''' </summary>
    Public Sub Remove(ByVal Name As String)
        Dim RecItem As NewLibrary

        For Each RecItem In Me
            If RecItem.Name = Name Then
                InnerList.Remove(RecItem)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' The result is 1-based, as in the other collections, and -1 when the name is absent.
    ''' </summary>
    Public Function IndexOf(ByVal Name As String) As Integer
        Dim intCountPosition As Integer = 1
        Dim RecItem As NewLibrary

        For Each RecItem In Me
            If RecItem.Name = Name Then
                Return intCountPosition
            End If
            intCountPosition = intCountPosition + 1
        Next
        Return -1
    End Function

End Class
