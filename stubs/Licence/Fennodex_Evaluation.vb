' Stand-in for the licence component FennodexDocKIT2003Lic.Fennodex_Evaluation. It always refuses:
' there is no licence here and no key is made, so Evaluation and RegisterProduct give 0 (expired),
' the evaluation period is always over, and the licence texts are empty.
<System.Runtime.InteropServices.ProgId("FennodexDocKIT2003Lic.Fennodex_Evaluation")> Public Class Fennodex_Evaluation

    Public ProductLongName As String
    Public ProductShortName As String
    Public ProductVersion As String

    Public Sub SetAppPath(ByVal APath As String)
    End Sub

    Public Sub SetCopyrightString(ByVal ACopyright As String)
    End Sub

    Public Sub SetProductTitle(ByVal ATitle As String)
    End Sub

    Public Function Evaluation(ByVal AShortName As String, ByVal AVersion As String, ByVal AMode As Integer) As Integer
        Return 0
    End Function

    Public Function RegisterProduct() As Integer
        Return 0
    End Function

    Public ReadOnly Property IsEvalPeriodExpired() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Function LicenseType() As String
        Return ""
    End Function

    Public Function LicenseDescription() As String
        Return ""
    End Function

    Public Function LicenseDisplayName() As String
        Return ""
    End Function

    Public Function CustomerName() As String
        Return ""
    End Function

    Public Function GetTotalPeriod() As Integer
        Return 0
    End Function

    Public Function GetNthDay() As Integer
        Return 0
    End Function

End Class
