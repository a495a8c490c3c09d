' Stand-in for the Animation ActiveX control wrapper (AxInterop.MSComCtl2.dll, AxMSComCtl2.AxAnimation).
' It opens the clip file the form names and shows nothing: the shipped clip is a blank placeholder.
Imports System.ComponentModel

Namespace AxMSComCtl2

    Public Class AxAnimation
        Inherits Control
        Implements ISupportInitialize

        Private MFile As String

        Public Property OcxState() As AxHost.State

        ' Fails as the control does when the clip file is missing.
        Public Sub Open(ByVal bstrFilename As String)
            If Not System.IO.File.Exists(bstrFilename) Then Throw New System.IO.FileNotFoundException("File not found", bstrFilename)
            MFile = bstrFilename
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

    End Class

End Namespace
