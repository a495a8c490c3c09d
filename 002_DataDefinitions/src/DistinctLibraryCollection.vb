' Tracks distinct library names, each paired with an IsNew flag that is fixed at creation. Add
' builds each DistinctLibrary from a name and a flag, and the Friend constructor keeps other
' assemblies from creating them.
Imports System
Imports System.Collections


Public Class DistinctLibrary

    Private m_Name As String
    Private m_IsNew As Boolean

    Friend Sub New(ByVal Name As String, ByVal IsNew As Boolean)
        m_Name = Name
        m_IsNew = IsNew
    End Sub

    Public Property Name() As String
        Get
            Name = m_Name
        End Get
        Set(ByVal Value As String)
            m_Name = Value
        End Set
    End Property

    Public ReadOnly Property IsNew() As Boolean
        Get
            IsNew = m_IsNew
        End Get
    End Property

End Class

Public Class DistinctLibraryCollection
    Inherits CollectionBase

    Default Public ReadOnly Property Item(ByVal Index As Integer) As DistinctLibrary
        Get
            Item = CType(InnerList.Item(Index), DistinctLibrary)
        End Get
    End Property

    Public Sub Add(ByVal Name As String, ByVal IsNew As Boolean)
        InnerList.Add(New DistinctLibrary(Name, IsNew))
    End Sub

    ''' <summary>
    ''' Returns a 1-based position, for example 1 for the first entry, or -1 when no name matches,
    ''' whereas Item expects a 0-based index, so subtract 1 before indexing; with duplicate names
    ''' the first match wins.
    ''' </summary>
    Public Function IndexOf(ByVal Name As String) As Integer
        Dim intCountPosition As Integer = 1
        Dim RecItem As DistinctLibrary

        For Each RecItem In Me
            If RecItem.Name = Name Then
                Return intCountPosition
            End If
            intCountPosition = intCountPosition + 1
        Next
        Return -1
    End Function

End Class
