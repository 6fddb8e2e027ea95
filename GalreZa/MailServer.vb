Imports System.Net

Namespace GalreZa
Public Class MailServer


#Region " TestWebConnection shared function "

    ''' <summary>
    ''' Flags values so several failures can be combined into one result; OK is a separate bit that
    ''' is never combined with the others.
    ''' </summary>
    <FlagsAttribute()> _
    Public Enum TestStatus
        OK = 1
        ServerUnresolved = 2
        ExchangeAuthenticationError = 4
        PublicAuthenticationError = 8
    End Enum

    ''' <summary>
    ''' Resolves the name through DNS, then requests the /exchange/ and /public/ paths, setting one
    ''' flag for each failed check and returning OK when none was set.
    ''' </summary>
    Public Shared Function TestWebConnection(ByVal pServerName As String) As TestStatus

        Dim tstatus As TestStatus
        Dim testClient As WebClient = New WebClient

        Try

            ' Test to see if /exchange and /public are locked (fail silently if the firewall blocks)

            Dim address As Uri = New Uri("http://" & pServerName & "/exchange/")
            Dim publicAddress As Uri = New Uri("http://" & pServerName & "/public/")

            ' Test to see if the name resolves (the host alone: a name may carry a port, as in
            ' "localhost:8080")
            Dim IPHostEntry As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(address.Host)

            Try

                ' The system default proxy is given the current user's credentials, so requests
                ' can pass a proxy that needs Windows authentication.
                Dim proxy As System.Net.WebProxy = CType(System.Net.WebProxy.GetDefaultProxy(), System.Net.WebProxy)

                If proxy IsNot Nothing Then
                    proxy.Credentials = CredentialCache.DefaultCredentials
                End If

                testClient.Proxy = proxy

                testClient.DownloadData(address.ToString)
            Catch ex As WebException
                Dim response As System.Net.HttpWebResponse = TryCast(ex.Response, System.Net.HttpWebResponse)
                ' A WebException without an HTTP response, such as a timeout or a blocked
                ' connection, sets no flag, so only a server that answered with an unexpected
                ' status counts as an error.
                If response IsNot Nothing Then
                    Select Case response.StatusCode
                        Case Net.HttpStatusCode.OK, Net.HttpStatusCode.Unauthorized
                            ' That's fine, we were trying to get an Exchange page - we just want to 
                            ' we checking more that a few digits connected to something and had a pulse
                        Case Else
                            tstatus = (tstatus Or TestStatus.ExchangeAuthenticationError)
                    End Select
                End If
            End Try

            Try

                ' The same client and proxy setup serve the second request.
                testClient.DownloadData(publicAddress.ToString)
            Catch ex As WebException
                Dim response As System.Net.HttpWebResponse = TryCast(ex.Response, System.Net.HttpWebResponse)
                If response IsNot Nothing Then
                    Select Case response.StatusCode
                        Case Net.HttpStatusCode.OK, Net.HttpStatusCode.Unauthorized
                            ' That's fine, we were trying to get an Exchange page - we just want to 
                            ' we checking more that a few digits connected to something and had a pulse
                        Case Else
                            tstatus = (tstatus Or TestStatus.PublicAuthenticationError)
                    End Select
                End If
            End Try

        Catch ex As Exception
            ' Any exception not caught by the inner handlers, including a failed DNS lookup, marks
            ' the server as unresolved.
            tstatus = (tstatus Or TestStatus.ServerUnresolved)
        Finally
            testClient.Dispose()
        End Try

        ' With no flags set, tstatus is 0 and OK is returned; with both path errors it is 4 Or 8 =
        ' 12, which is greater than OK and returned as is.
        If tstatus > TestStatus.OK Then
            Return tstatus
        Else
            Return TestStatus.OK
        End If

    End Function

#End Region
End Class
End Namespace
