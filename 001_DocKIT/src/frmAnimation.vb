''' <summary>
''' Its constructor calls InitializeComponent and does nothing else.
''' </summary>
Public Class frmAnimation

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
