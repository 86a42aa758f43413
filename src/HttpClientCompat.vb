' Sends HTTP GET and POST requests through one HttpClient held for the module's lifetime and
' returns the response bodies as strings. GetString and PostString block on their async
' counterparts, which do the actual work. POST sends a UTF-8 body, an optional bearer
' Authorization header and an optional per-call timeout.
Imports System.Net.Http
Imports System.Text
Imports System.Threading

Module HttpClientCompat
    ''' <summary>
    ''' Every call reuses this client, so all requests share its connection pool and default
    ''' settings.
    ''' </summary>
    Private ReadOnly SharedClient As New HttpClient()

    Public Function GetString(url As String) As String
        ' GetResult rethrows the original exception itself, not wrapped in an AggregateException.
        Return GetStringAsync(url).GetAwaiter().GetResult()
    End Function

    Public Function PostString(url As String, body As String, mediaType As String,
                               Optional bearerToken As String = Nothing,
                               Optional timeoutMilliseconds As Integer = 0,
                               Optional ensureSuccess As Boolean = True) As String
        Return PostStringAsync(url, body, mediaType, bearerToken, timeoutMilliseconds, ensureSuccess).GetAwaiter().GetResult()
    End Function

    Public Async Function GetStringAsync(url As String) As Task(Of String)
        Dim response = Await SharedClient.GetAsync(url).ConfigureAwait(False)
        Using response
            ' Throws HttpRequestException for any non-2xx status before the body is read.
            response.EnsureSuccessStatusCode()
            Return Await response.Content.ReadAsStringAsync().ConfigureAwait(False)
        End Using
    End Function

    Public Async Function PostStringAsync(url As String,
                                         body As String,
                                         mediaType As String,
                                         Optional bearerToken As String = Nothing,
                                         Optional timeoutMilliseconds As Integer = 0,
                                         Optional ensureSuccess As Boolean = True) As Task(Of String)
        Using request As New HttpRequestMessage(HttpMethod.Post, url)
            request.Content = New StringContent(body, Encoding.UTF8, mediaType)
            ' A null, empty or whitespace token sends no Authorization header.
            If Not String.IsNullOrWhiteSpace(bearerToken) Then
                request.Headers.Authorization = New Headers.AuthenticationHeaderValue("Bearer", bearerToken)
            End If

            Dim cts As CancellationTokenSource = Nothing
            Try
                ' Zero or negative means no cancellation from this method, leaving only the
                ' client's own timeout.
                If timeoutMilliseconds > 0 Then
                    cts = New CancellationTokenSource(timeoutMilliseconds)
                End If

                Dim token = If(cts Is Nothing, CancellationToken.None, cts.Token)
                Dim response = Await SharedClient.SendAsync(request, token).ConfigureAwait(False)
                Using response
                    ' The body is read before the status check, so with ensureSuccess False an
                    ' error response's body is still returned.
                    Dim payload = Await response.Content.ReadAsStringAsync().ConfigureAwait(False)
                    If ensureSuccess Then
                        response.EnsureSuccessStatusCode()
                    End If
                    Return payload
                End Using
            Finally
                If cts IsNot Nothing Then
                    cts.Dispose()
                End If
            End Try
        End Using
    End Function
End Module
