Imports System.Net
Imports System.Security.Cryptography.X509Certificates
'
'    Response = certificate CheckValidationResult method
'
Public Class PolicyVerificationBypass
  Implements ICertificatePolicy

 ' Default policy is to return true if certificate policies verified.
  Public Function CheckValidationResult( _
  ByVal srvPoint As System.Net.ServicePoint, _
  ByVal cert As X509Certificate, _
  ByVal request As WebRequest, _
  ByVal certificateProblem As Integer) _
  As Boolean Implements ICertificatePolicy.CheckValidationResult
    Return certificateProblem = 0
  End Function
End Class
