Imports System.Net
Imports System.Security.Cryptography.X509Certificates

''' <summary>
''' Certificate policy of the ADM requests: the server's certificate is accepted only when it
''' has no problem.
''' </summary>
Public Class MyPolicy
    Implements ICertificatePolicy

    Public Function CheckValidationResult(ByVal p_SrvPoint As ServicePoint, ByVal p_Certificate As X509Certificate, ByVal p_Request As WebRequest, ByVal p_CertificateProblem As Integer) As Boolean Implements ICertificatePolicy.CheckValidationResult
        Return p_CertificateProblem = 0
    End Function
End Class
