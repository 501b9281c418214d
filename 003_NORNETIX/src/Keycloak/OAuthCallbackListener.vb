' Receives the OAuth redirect from the system browser on a loopback HTTP listener. The constructor
' binds the first free port in the configured range, and RedirectUri then reports that port so it
' can be used in both the authorize request and the later code exchange. WaitForCallbackAsync
' accepts exactly one request, rejects provider errors, missing codes and state mismatches, and
' answers the browser with a small HTML page before returning the code. The listener is stopped
' after that single request whatever the outcome. The expected order is: construct, read
' RedirectUri, open the browser, await WaitForCallbackAsync, then Dispose.
Imports System.Net
Imports System.Text
Imports System.Threading
Imports System.Threading.Tasks

Namespace Keycloak
''' <summary>
''' Midlertidig HTTP-listener til at modtage OAuth callback fra browser.
''' Prøver at binde til porte i rækkefølge fra CallbackBasePort.
''' </summary>
Public Class OAuthCallbackListener
    Implements IDisposable

    Private _listener As HttpListener
    Private _port As Integer
    Private _disposed As Boolean

    Public ReadOnly Property RedirectUri As String
        Get
            ' This value is only meaningful after the constructor has bound a port, since _port is
            ' set together with _listener.
            Return $"http://127.0.0.1:{_port}/callback"
        End Get
    End Property

    Public Sub New()
        Dim basePort = KeycloakConfig.CallbackBasePort
        Dim portCount = KeycloakConfig.CallbackPortCount
        Dim lastEx As Exception = Nothing

        ' Ports are tried in ascending order and the first one where Start succeeds is kept. Any
        ' exception other than HttpListenerException stops the search immediately.
        For i As Integer = 0 To portCount - 1
            Dim tryPort = basePort + i
            Try
                Dim listener As New HttpListener()
                listener.Prefixes.Add($"http://127.0.0.1:{tryPort}/callback/")
                listener.Start()
                _listener = listener
                _port = tryPort
                Return
            Catch ex As HttpListenerException
                lastEx = ex
            End Try
        Next

        ' This is reached only when every port failed. The last bind error is kept as the inner
        ' exception; with a port count of 0 no port is tried and the inner exception is Nothing.
        Throw New InvalidOperationException(
            $"Kunne ikke starte OAuth callback-listener. " &
            $"Alle porte {basePort}-{basePort + portCount - 1} er optaget.", lastEx)
    End Sub

    ''' <summary>
    ''' The content length is set before writing, and closing the output stream completes the
    ''' response to the browser.
    ''' </summary>
    Private Shared Sub SendResponse(context As HttpListenerContext, html As String, statusCode As Integer)
        Dim buffer = Encoding.UTF8.GetBytes(html)
        context.Response.StatusCode = statusCode
        context.Response.ContentType = "text/html; charset=utf-8"
        context.Response.ContentLength64 = buffer.Length
        context.Response.OutputStream.Write(buffer, 0, buffer.Length)
        context.Response.OutputStream.Close()
    End Sub

    ''' <summary>
    ''' Venter på callback fra browseren. Returnerer authorization code.
    ''' </summary>
    Public Async Function WaitForCallbackAsync(expectedState As String, cancellationToken As CancellationToken) As Task(Of String)
        Try
            ' Afbryd ventetiden ved cancellation
            Dim cancelSource As New TaskCompletionSource(Of String)()
            Using reg = cancellationToken.Register(Sub() cancelSource.TrySetCanceled())
                ' Vent på request med cancellation-support
                Dim getContextTask = _listener.GetContextAsync()
                ' Whichever task finishes first decides the outcome: either a browser request or
                ' the cancellation.
                Dim completed = Await Task.WhenAny(getContextTask, cancelSource.Task)

                If completed Is cancelSource.Task Then
                    ' On cancellation the pending GetContextAsync is not awaited. The Finally
                    ' block stops the listener, which ends that pending wait.
                    Throw New OperationCanceledException("Login timeout")
                End If

                ' The task has already completed here, so this only unwraps the context or
                ' rethrows its failure.
                Dim context = Await getContextTask
                Dim query = context.Request.QueryString
                Dim code = query("code")
                Dim receivedState = query("state")

                ' Tjek for fejl fra Keycloak
                Dim [error] = query("error")
                ' A provider error is checked before code and state, so an error redirect is
                ' reported as such rather than as a missing code. The error text is HTML-encoded
                ' before it is placed in the page.
                If Not String.IsNullOrEmpty([error]) Then
                    Dim errorPage = "<html><body><h2>Login fejlede</h2><p>" & WebUtility.HtmlEncode([error]) & "</p><p>Du kan lukke dette vindue.</p></body></html>"
                    SendResponse(context, errorPage, 400)
                    Throw New InvalidOperationException("Keycloak error: " & [error])
                End If

                ' The state must match exactly what was sent in the authorize request. Otherwise
                ' the browser gets a 400 page and no code is returned.
                If String.IsNullOrEmpty(code) OrElse receivedState <> expectedState Then
                    Dim badPage = "<html><body><h2>Ugyldig callback</h2><p>Du kan lukke dette vindue.</p></body></html>"
                    SendResponse(context, badPage, 400)
                    Throw New InvalidOperationException("Invalid callback: state mismatch or missing code")
                End If

                ' Send success-side til browser
                Dim successPage = "<html><body><h2>Login gennemført</h2><p>Du kan lukke dette vindue og gå tilbage til applikationen.</p></body></html>"
                SendResponse(context, successPage, 200)

                Return code
            End Using
        Finally
            ' The Finally block runs on success, error and cancellation alike, so each listener
            ' serves at most one callback.
            StopListening()
        End Try
    End Function

    Public Sub StopListening()
        Try
            ' The IsListening check and the swallowed exception let this be called repeatedly,
            ' including from Dispose after WaitForCallbackAsync has already stopped the listener.
            If _listener IsNot Nothing AndAlso _listener.IsListening Then
                _listener.Stop()
            End If
        Catch
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The flag makes a second Dispose call do nothing.
        If Not _disposed Then
            _disposed = True
            StopListening()
            If _listener IsNot Nothing Then
                _listener.Close()
                ' Clearing the field makes any later StopListening call skip the closed listener.
                _listener = Nothing
            End If
        End If
    End Sub
End Class
End Namespace
