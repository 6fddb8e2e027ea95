Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports System.Net

Namespace CalveRex
''' <summary>
''' Methods for testing that a connection to the server and public folders can be ocurred
''' </summary>
Public Class MailServer
    ''' <summary>
    ''' The values are powers of two, so several errors combine in one result. OK is returned only
    ''' when no error bit is set.
    ''' </summary>
    <Flags()> Public Enum TestStatus
        OK = 1
        ServerUnresolved = 2
        ExchangeAuthenticationError = 4
        PublicAuthenticationError = 8
    End Enum

    ''' <summary>
    ''' Used as a call back for TestWebConnection when validating SSL certificates
    ''' </summary>
    Public Shared Function CertChecker(ByVal sender As Object, ByVal certificate As X509Certificate, ByVal chain As X509Chain, ByVal errors As SslPolicyErrors) As Boolean
        ' Accepts a certificate only when SslPolicyErrors reports no problem at all; name
        ' mismatches and chain errors all fail.
        Return errors = SslPolicyErrors.None
    End Function

    ''' <summary>
    ''' Configures this Application Domain to validate certs.
    ''' </summary>
    ''' <remarks>Should only need to call once per domain</remarks>
    Public Shared Sub ConfigureSSL()
        ' ServicePointManager is process-wide, so this callback then applies to every later HTTPS
        ' request in the application domain, not only these tests.
        Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf CertChecker
    End Sub

    ''' <summary>
    ''' Attempts to connect to server and ensure that there's an exchange and public folder
    ''' </summary>
    ''' <param name="pServerName">Servername to test</param>
    ''' <returns>Where the public folder and exchange directory can be opened successfully.
    ''' If an error occurs, MailServer.TestStatus is returned.</returns>
    ''' <remarks>http://support.microsoft.com/kb/326346/EN-US/
    ''' Also SSL via System.Net.WebException.Status Property with SSLStatus.FailureToOpenSSLChannel</remarks>
    Public Shared Function TestWebConnection(ByVal pServerName As String, ByVal isSSL As Boolean) As TestStatus
        ' Starts at zero with no flags set, and each failed check ORs in its own bit.
        Dim res As TestStatus
        ' One client serves both requests and is disposed in Finally, whichever path is taken.
        Dim s As New WebClient

        Try
            ' verify is a valid server entry in DNS
            'This should resolve it using LdAP as well (Reserched Aug 2007)
            ' (the host alone: a name may carry a port, as in "localhost:8080")
            If pServerName Is Nothing OrElse pServerName.Length < 1 Then
                pServerName = CYVETO.eXtremeEmails.Common.Configuration.ServerName
                If pServerName IsNot Nothing AndAlso pServerName.Length > 0 Then
                    Net.Dns.GetHostEntry(New Uri("http://" & pServerName).Host)
                End If
            End If

            ' try connecting anyway

            Dim strProtocal As String = "http://"

            ' For SSL, the certificate callback is installed before any request is made.
            If isSSL Then
                ConfigureSSL()
                strProtocal = "https://"
            End If

            'Create URIs
            Dim uriExchange As New Uri(strProtocal & pServerName & "/exchange/")
            ' The exchange and public paths are checked separately, so each can report its own
            ' error bit.
            Dim uriPublic As New Uri(strProtocal & pServerName & "/public/")

            ' if the http request dont work, then there is no need to log on and so on
            Try
                Dim w As New System.Net.WebProxy
                If w IsNot Nothing Then
                    w.Credentials = System.Net.CredentialCache.DefaultCredentials
                    w.BypassProxyOnLocal = True
                End If
                s.Proxy = w

                ' DownloadData throws WebException for a failing HTTP status, and that exception's
                ' status code decides the result.
                s.DownloadData(uriExchange.ToString)
            Catch err As System.Net.WebException
                Dim e As System.Net.WebException = err
                ' An Unauthorized reply still shows the server answered at that path, so it counts
                ' as reachable. If the exception carries no response, reading StatusCode throws,
                ' and the outer Catch records ServerUnresolved.
                Select Case CType(e.Response, System.Net.HttpWebResponse).StatusCode
                    Case HttpStatusCode.OK, HttpStatusCode.Unauthorized
                        'This is an accepted result
                    Case Else
                        res = res Or TestStatus.ExchangeAuthenticationError
                End Select

            End Try

            ' if the http request dosent work, then there is no point in logging on and so on
            Try
                ' The public folder is tried even when the exchange check failed, so both bits can
                ' be set: a 404 on one and a 500 on the other give 4 Or 8 = 12.
                s.DownloadData(uriPublic.ToString)
            Catch err As System.Net.WebException
                Dim e As System.Net.WebException = err
                Select Case CType(e.Response, System.Net.HttpWebResponse).StatusCode
                    Case HttpStatusCode.OK, Net.HttpStatusCode.Unauthorized
                        'This is an accepted result
                    Case Else
                        res = res Or TestStatus.PublicAuthenticationError
                End Select

            End Try
        Catch
            ' Any exception not handled above, including URI construction or DNS failures, is
            ' reported as ServerUnresolved.
            res = res Or TestStatus.ServerUnresolved
        Finally
            s.Dispose()
        End Try

        ' Every error flag is greater than OK, so any combination of errors is returned as is, and
        ' zero becomes OK.
        If res > TestStatus.OK Then Return res
        Return TestStatus.OK
    End Function

End Class
End Namespace
