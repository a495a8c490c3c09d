' Stand-in for the IIS metabase reached through ADSI (GetObject("IIS://<machine>/w3svc/<n>[/ROOT/...]")).
' The module is in the global namespace, so an unqualified GetObject in the parts finds it before the
' imported Microsoft.VisualBasic.Interaction.GetObject; any other path is handed on to that.
' IIS web site n is the SharePoint stand-in's virtual server with IIS instance id n.
Imports Microsoft.SharePoint

Public Module IISGetObject

    Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        If PathName IsNot Nothing AndAlso PathName.StartsWith("IIS://", StringComparison.OrdinalIgnoreCase) Then Return New IISObject(PathName)
        Return Microsoft.VisualBasic.Interaction.GetObject(PathName, [Class])
    End Function

End Module

Public Class IISObject

    Private m_Instance As Integer
    Private m_SubPath As String

    Friend Sub New(ByVal PathName As String)
        ' IIS://<machine>/w3svc/<n>/<rest>
        Dim Parts() As String = PathName.Substring(6).Split("/"c)
        If Parts.Length < 3 OrElse Not String.Equals(Parts(1), "w3svc", StringComparison.OrdinalIgnoreCase) OrElse Not Integer.TryParse(Parts(2), m_Instance) Then
            Throw New Runtime.InteropServices.COMException("The path " & PathName & " was not found.", &H80070003)
        End If
        m_SubPath = String.Join("/", Parts.Skip(3))
    End Sub

    ' 2 (started) when the stand-in server of that virtual server answers, 4 (stopped) when not.
    Public ReadOnly Property ServerState() As Integer
        Get
            Dim Vs As XElement = Store.Farm.Elements("virtualServer").FirstOrDefault(Function(V) V.@iisInstanceId = CStr(m_Instance))
            If Vs Is Nothing Then Throw New Runtime.InteropServices.COMException("The web site " & m_Instance & " does not exist.", &H80070003)
            Dim Request As Net.HttpWebRequest = Net.WebRequest.Create(Vs.@url)
            Request.Proxy = Nothing
            Request.Timeout = 3000
            Try
                Request.GetResponse().Close()
            Catch ex As Net.WebException
                If ex.Response Is Nothing Then Return 4
                ex.Response.Close()
            End Try
            Return 2
        End Get
    End Property

    ' "Path" of a virtual directory: the stand-in keeps SharePoint's files in its store folder.
    Public Function [Get](ByVal Name As String) As Object
        If String.Equals(Name, "Path", StringComparison.OrdinalIgnoreCase) And m_SubPath <> "" Then Return Store.Folder
        Throw New Runtime.InteropServices.COMException("The property " & Name & " was not found.", &H8000500D)
    End Function

End Class
