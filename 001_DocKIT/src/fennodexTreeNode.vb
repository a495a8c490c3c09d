''' <summary>
''' A tree node that stores its own tooltip text. The constructor uses one image index for both the
''' normal and selected states, and FennodexImageIndex later sets both together in a single
''' assignment.
''' </summary>
Public Class fennodexTreeNode
    Inherits Windows.Forms.TreeNode
    Public ToolTipText As String
    Public Title As String
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal AStrText As String, ByVal AIImageIndex As Integer, Optional ByVal AStrToolTipText As String = "")
        MyBase.New(AStrText, AIImageIndex, AIImageIndex)
        ToolTipText = AStrToolTipText
    End Sub
    Public WriteOnly Property FennodexImageIndex() As Integer
        Set(ByVal Value As Integer)
            MyBase.ImageIndex = Value
            MyBase.SelectedImageIndex = Value
        End Set
    End Property
End Class
