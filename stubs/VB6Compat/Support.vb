' Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility.dll): the Support members the
' program calls, as Support.X, VB6.X or unqualified. Twips assume 96 dots per inch (15 twips per pixel).
Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support

        Private Const TwipsPerPixel As Double = 15

        Public Function TwipsToPixelsX(ByVal X As Double) As Double
            Return X / TwipsPerPixel
        End Function

        Public Function TwipsToPixelsY(ByVal Y As Double) As Double
            Return Y / TwipsPerPixel
        End Function

        Public Function PixelsToTwipsX(ByVal X As Double) As Double
            Return X * TwipsPerPixel
        End Function

        Public Function PixelsToTwipsY(ByVal Y As Double) As Double
            Return Y * TwipsPerPixel
        End Function

        Public Sub SendKeys(ByVal Keys As String, Optional ByVal Wait As Boolean = False)
            If Wait Then System.Windows.Forms.SendKeys.SendWait(Keys) Else System.Windows.Forms.SendKeys.Send(Keys)
        End Sub

        Public Function ImageToIPicture(ByVal Image As System.Drawing.Image) As Object
            If Image Is Nothing Then Return Nothing
            Return New stdole.StdPicture(Image)
        End Function

    End Module

End Namespace

Namespace stdole

    ' Stand-in for the OLE picture object that ImageToIPicture hands out: it keeps the image.
    Public Class StdPicture
        Private ReadOnly MImage As System.Drawing.Image

        Public Sub New(ByVal Image As System.Drawing.Image)
            MImage = Image
        End Sub

        Public ReadOnly Property Image() As System.Drawing.Image
            Get
                Return MImage
            End Get
        End Property
    End Class

End Namespace
