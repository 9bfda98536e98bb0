' Checks whether a web service address answers an HTTP request with status 200 OK, first switching
' the scheme to HTTPS when the address is marked SSL. Exceptions raised inside the request block
' are written to the trace output and reported as unavailable instead of being thrown.
Imports System.Net

Namespace WebScan.Util

    Public Class WebUtil

        ''' <summary>
        ''' Ping a url to check if it exists
        ''' </summary>
        Public Shared Function IsWebServiceUrlAvailable(ByVal obWsUrl As WebServiceUrl) As Boolean

            Dim strSrvUrl As String = obWsUrl.AbsoluteUrl

            If (obWsUrl.IsSSL) Then
                Dim strSchemeSSL As String = "https://"
                Dim strSchemeHTTP As String = "http://"
                If strSrvUrl.StartsWith(strSchemeHTTP, StringComparison.OrdinalIgnoreCase) Then strSrvUrl = strSchemeSSL & strSrvUrl.Substring(strSchemeHTTP.Length)
            End If

            Dim obReq As HttpWebRequest = TryCast(WebRequest.Create(strSrvUrl), HttpWebRequest)
            Dim bOk As Boolean = False

            Try

                obReq.UserAgent = "Conductor Archiving Client Application"
                Dim obResp As WebResponse = obReq.GetResponse()

                Dim hw As HttpWebResponse = TryCast(obResp, HttpWebResponse)
                ' GetResponse throws WebException for error statuses, so reaching this line
                ' usually means a success code; any code other than 200, such as 204, still yields
                ' False.
                bOk = (hw.StatusCode = HttpStatusCode.OK)
                hw.Close()

            Catch ex As Exception

                Trace.WriteLine(ex.Message)

            End Try

            Return bOk
        End Function

    End Class
End Namespace
