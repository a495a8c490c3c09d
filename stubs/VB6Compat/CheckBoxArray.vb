' Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility.dll): CheckBoxArray, the
' control array the designers fill with SetIndex; its CheckStateChanged is raised by every member.
Imports System.ComponentModel

Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Class CheckBoxArray
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly MItems As New SortedList(Of Short, CheckBox)

        Public Event CheckStateChanged As EventHandler

        Public Sub New(ByVal Container As IContainer)
            If Not Container Is Nothing Then Container.Add(Me)
        End Sub

        Public Sub SetIndex(ByVal o As CheckBox, ByVal Index As Short)
            MItems(Index) = o
            ' Mono raises CheckedChanged, not CheckStateChanged, when Checked is set; both change with a two-state box.
            AddHandler o.CheckedChanged, AddressOf OnCheckStateChanged
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Short) As CheckBox
            Get
                Return MItems(Index)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return MItems.Count
            End Get
        End Property

        Public Function UBound() As Short
            Return If(MItems.Count = 0, -1S, MItems.Keys(MItems.Count - 1))
        End Function

        Private Sub OnCheckStateChanged(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent CheckStateChanged(sender, e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

    End Class

End Namespace
