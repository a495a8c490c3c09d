' IsSame reports whether two strings match ignoring case under the invariant culture; two Nothing
' values count as the same.
Imports System
Imports System.Globalization


Public Module [Global]

    Public Function IsSame(ByVal AStr_1 As String, ByVal AStr_2 As String) As Boolean

        Dim blnResult As Boolean
        If System.String.Compare(AStr_1, AStr_2, True, CultureInfo.InvariantCulture) = 0 Then blnResult = True
        Return blnResult

    End Function

End Module
