' Fetches a URL's body as a UTF-8 string through HttpWebRequest, and reports whether any network
' connection is up. The response is closed in a Finally block whether reading succeeds or not. A
' WebException, or any status other than OK, becomes an Exception that carries the earlier one as
' its inner exception.
Imports System.Net
Imports System.Text
Imports System.IO

Public Module mHTTPRequest
    Public Function ExecuteUrl(ByVal fullUrl As String, Optional ByVal bAllowAutoRedirect As Boolean = True, Optional ByVal iTimeout As Integer = -1) As String
        Dim Loc As Integer = 1
        Dim response As HttpWebResponse
        Loc = 2
        Dim request As HttpWebRequest
        Loc = 3
        Try
            Loc = 4
            request = DirectCast(HttpWebRequest.Create(fullUrl), HttpWebRequest)
            Loc = 5
            ' With redirects turned off, a 301 or 302 reaches the Select and raises the "URL has
            ' moved" exception instead of being followed.
            request.AllowAutoRedirect = bAllowAutoRedirect
            Loc = 6
            ' The default of -1 is Timeout.Infinite, so the request waits with no time limit.
            request.Timeout = iTimeout


            Loc = 7
            Try
                Loc = 8
                response = DirectCast(request.GetResponse(), HttpWebResponse)
                Loc = 9
                Select Case response.StatusCode

                    Case HttpStatusCode.OK
                        Loc = 10
                        Dim receiveStream As Stream = response.GetResponseStream()
                        Loc = 11
                        Dim encode As Encoding = System.Text.Encoding.UTF8
                        Loc = 12
                        Dim readStream As New StreamReader(receiveStream, encode)
                        Dim ReadContent As String
                        Loc = 13
                        ReadContent = readStream.ReadToEnd()
                        Loc = 14
                        Return ReadContent
                    Case HttpStatusCode.Found, HttpStatusCode.MovedPermanently
                        '
                        'Moved, usually requires a new URL
                        Loc = 16
                        Throw New Exception(String.Format("Unable to read response content.  URL has moved. StatusCode={0}.", response.StatusCode))
                        '
                    Case HttpStatusCode.NotFound
                        '
                        'URL was not found.
                        Loc = 18
                        Throw New Exception(String.Format("Unable to read response content. URL not found. StatusCode={0}.", response.StatusCode))
                        '
                    Case Else
                        '
                        'An exceptional error occurred or additional handling needs to be done.
                        Loc = 20
                        Throw New Exception(String.Format("Unable to read response content. StatusCode={0}.", response.StatusCode))
                        '
                End Select
            Catch err As WebException
                Loc = 23

                ' The outer Catch wraps this exception again, so a WebException reaches the caller
                ' two levels down under the same message.
                Throw New Exception("Unable to execute URL.", err)
            Finally
                Loc = 25
                ' response is still Nothing when GetResponse throws, and this check keeps the
                ' Finally block from failing in that case.
                If Not IsNothing(response) Then
                    Loc = 26
                    response.Close()
                    Loc = 27
                End If
                Loc = 28
            End Try
        Catch err As Exception
            Loc = 30
            Throw New Exception("Unable to execute URL.", err)
        End Try
    End Function
    Public Function IsOutsideNetworkAvailable() As Boolean
        Dim blnBack As Boolean = False
        ' Reports only that some network connection is available; it does not check that any
        ' outside host can be reached.
        If My.Computer.Network.IsAvailable Then
            blnBack = True
        Else
            blnBack = False
        End If

        Return blnBack
    End Function

End Module
