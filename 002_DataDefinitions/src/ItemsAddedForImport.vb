' Records files queued for import as Item entries holding a source path, a destination and a
' library name, kept in insertion order. Removing and searching both match an entry only when all
' three strings are equal. CopyTo appends a fresh copy of every entry to another collection.
Imports System
Imports System.Collections


Public Class Item

    Friend Sub New(ByVal Path As String, ByVal Destination As String, ByVal LibraryName As String)

        m_Path = Path
        m_Destination = Destination
        m_LibraryName = LibraryName

    End Sub

    Private m_Path As String
    Private m_Destination As String
    Private m_LibraryName As String

    Public ReadOnly Property Path() As String
        Get
            Path = m_Path
        End Get
    End Property

    Public ReadOnly Property Destination() As String
        Get
            Destination = m_Destination
        End Get
    End Property

    Public ReadOnly Property LibraryName() As String
        Get
            LibraryName = m_LibraryName
        End Get
    End Property

End Class

Public Class ItemsAddedForImport
    Inherits CollectionBase

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Item
        Get
            Item = CType(InnerList.Item(Index), Item)
        End Get
    End Property

    Public Sub Add(ByVal SourcePath As String, ByVal Destination As String, ByVal LibraryName As String)
        InnerList.Add(New Item(SourcePath, Destination, LibraryName))
    End Sub

    ''' <summary>
    ''' Only the first matching entry is removed; the Exit For is required because changing
    ''' InnerList while For Each is still enumerating it makes the next step of the loop throw.
    ''' </summary>
    Public Sub Remove(ByVal SourcePath As String, ByVal Destination As String, ByVal LibraryName As String)
        Dim RecItem As Item

        For Each RecItem In Me
            If RecItem.Path = SourcePath And _
                RecItem.Destination = Destination And _
                RecItem.LibraryName = LibraryName Then
                InnerList.Remove(RecItem)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' As in DistinctLibraryCollection.IndexOf, the result is 1-based, with -1 for no match, so it
    ''' is one more than the index Item takes.
    ''' </summary>
    Public Function IndexOf(ByVal SourcePath As String, ByVal Destination As String, ByVal LibraryName As String) As Integer
        Dim intCountPosition As Integer = 1
        Dim RecItem As Item

        For Each RecItem In Me
            If RecItem.Path = SourcePath And _
                RecItem.Destination = Destination And _
                RecItem.LibraryName = LibraryName Then
                Return intCountPosition
            End If
            intCountPosition = intCountPosition + 1
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Target is not cleared first, so its existing entries stay and duplicates can arise; a
    ''' Nothing Target throws on the first Add.
    ''' </summary>
    Public Function CopyTo(ByRef Target As ItemsAddedForImport)
        Dim Item As Item
        For Each Item In Me
            Target.Add(Item.Path, Item.Destination, Item.LibraryName)
        Next
    End Function

End Class
