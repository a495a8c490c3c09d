' Stand-in for the VSFlexGrid 7 ActiveX wrapper (AxInterop.VSFlex7.dll): the event arguments of the events the forms handle.
Namespace AxVSFlex7

    Public Class _IVSFlexGridEvents_MouseMoveEvent
        Public button As Short
        Public shift As Short
        Public x As Single
        Public y As Single
        Public Sub New(ByVal button As Short, ByVal shift As Short, ByVal x As Single, ByVal y As Single)
            Me.button = button : Me.shift = shift : Me.x = x : Me.y = y
        End Sub
    End Class

    Public Class _IVSFlexGridEvents_KeyDownEvent
        Public keyCode As Short
        Public shift As Short
        Public Sub New(ByVal keyCode As Short, ByVal shift As Short)
            Me.keyCode = keyCode : Me.shift = shift
        End Sub
    End Class

    Public Class _IVSFlexGridEvents_KeyPressEvent
        Public keyAscii As Short
        Public Sub New(ByVal keyAscii As Short)
            Me.keyAscii = keyAscii
        End Sub
    End Class

    Public Class _IVSFlexGridEvents_AfterScrollEvent
        Public oldTopRow As Integer
        Public oldLeftCol As Integer
        Public newTopRow As Integer
        Public newLeftCol As Integer
        Public Sub New(ByVal oldTopRow As Integer, ByVal oldLeftCol As Integer, ByVal newTopRow As Integer, ByVal newLeftCol As Integer)
            Me.oldTopRow = oldTopRow : Me.oldLeftCol = oldLeftCol : Me.newTopRow = newTopRow : Me.newLeftCol = newLeftCol
        End Sub
    End Class

    Public Class _IVSFlexGridEvents_BeforeUserResizeEvent
        Public row As Integer
        Public col As Integer
        Public cancel As Boolean
        Public Sub New(ByVal row As Integer, ByVal col As Integer, ByVal cancel As Boolean)
            Me.row = row : Me.col = col : Me.cancel = cancel
        End Sub
    End Class

    Public Class _IVSFlexGridEvents_AfterUserResizeEvent
        Public row As Integer
        Public col As Integer
        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            Me.row = row : Me.col = col
        End Sub
    End Class

    Public Delegate Sub _IVSFlexGridEvents_MouseMoveEventHandler(ByVal sender As Object, ByVal e As _IVSFlexGridEvents_MouseMoveEvent)
    Public Delegate Sub _IVSFlexGridEvents_KeyDownEventHandler(ByVal sender As Object, ByVal e As _IVSFlexGridEvents_KeyDownEvent)
    Public Delegate Sub _IVSFlexGridEvents_KeyPressEventHandler(ByVal sender As Object, ByVal e As _IVSFlexGridEvents_KeyPressEvent)
    Public Delegate Sub _IVSFlexGridEvents_AfterScrollEventHandler(ByVal sender As Object, ByVal e As _IVSFlexGridEvents_AfterScrollEvent)
    Public Delegate Sub _IVSFlexGridEvents_BeforeUserResizeEventHandler(ByVal sender As Object, ByVal e As _IVSFlexGridEvents_BeforeUserResizeEvent)
    Public Delegate Sub _IVSFlexGridEvents_AfterUserResizeEventHandler(ByVal sender As Object, ByVal e As _IVSFlexGridEvents_AfterUserResizeEvent)

End Namespace
