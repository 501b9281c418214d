' Hands an OAuth authorization code from one process to another over a named pipe scoped to the
' current session. The server opens a single-instance inbound pipe when constructed.
' WaitForCallbackAsync races a client connection against cancellation, reads one UTF-8 line,
' validates it through ProtocolHandler.ParseCallback and returns the code. It then always disposes
' the server, so each instance serves one wait. The client connects with a timeout, writes the URI
' as one line and reports the outcome as a Boolean instead of throwing.
Imports System.IO.Pipes
Imports System.Text

Namespace Keycloak

    ''' <summary>
    ''' Listens for OAuth2 callbacks on a named pipe instead of an HTTP listener.
    ''' The callback URI (sydabex://callback?code=...) is delivered to us via named pipe.
    ''' </summary>
    Public Class OAuthPipeServer
        Implements IDisposable

        ''' <summary>
        ''' The session id is appended so server and client meet only within one Windows session; in
        ''' session 1 the name is "sydabex-oauth-1".
        ''' </summary>
        Public Shared ReadOnly Property PipeName As String
            Get
                Return "sydabex-oauth-" & Process.GetCurrentProcess().SessionId.ToString()
            End Get
        End Property

        Public ReadOnly Property RedirectUri As String
            Get
                Return "sydabex://callback"
            End Get
        End Property

        Private _server As NamedPipeServerStream
        ''' <summary>
        ''' Guards Dispose so repeated calls do nothing.
        ''' </summary>
        Private _disposed As Boolean

        Public Sub New()
            ' With a maximum of one instance, creating a second server under the same name while
            ' this one is open fails.
            _server = New NamedPipeServerStream(
                PipeName, PipeDirection.In, 1,
                PipeTransmissionMode.Byte, PipeOptions.Asynchronous)
        End Sub

        ''' <summary>
        ''' Waits for a client to connect and send the callback URI.
        ''' Returns the authorization code or throws on failure/timeout.
        ''' </summary>
        Public Async Function WaitForCallbackAsync(expectedState As String, cancellationToken As Threading.CancellationToken) As Threading.Tasks.Task(Of String)
            Try
                Dim tcs As New Threading.Tasks.TaskCompletionSource(Of String)()
                ' The registration cancels tcs when the token fires and is removed when this Using
                ' block ends.
                Using cancellationToken.Register(Sub() tcs.TrySetCanceled())

                    ' Race: wait for connection vs cancellation
                    Dim connectionTask = Threading.Tasks.Task.Factory.FromAsync(AddressOf _server.BeginWaitForConnection, AddressOf _server.EndWaitForConnection, Nothing)
                    ' WhenAny never throws, so cancellation is detected by which task finished
                    ' first.
                    Dim winner = Await Threading.Tasks.Task.WhenAny(connectionTask, tcs.Task)
                    If winner Is tcs.Task Then
                        ' The pending connection wait is left behind; the Finally block disposes
                        ' the pipe under it.
                        Throw New OperationCanceledException("Login timeout")
                    End If

                    ' Awaiting again surfaces any exception from the connection itself.
                    Await connectionTask

                    Using reader As New IO.StreamReader(_server, Encoding.UTF8)
                        ' Only the first line is read, matching the single WriteLine on the
                        ' client; an empty line or a closed pipe is rejected below.
                        Dim line = Await reader.ReadLineAsync()
                        If String.IsNullOrEmpty(line) Then
                            Throw New InvalidOperationException("Empty callback received on named pipe")
                        End If

                        Dim callbackData = ProtocolHandler.ParseCallback(line)
                        If callbackData Is Nothing Then
                            Throw New InvalidOperationException("Could not parse callback URI: " & line)
                        End If

                        If Not String.IsNullOrEmpty(callbackData.ErrorParam) Then
                            Throw New InvalidOperationException("Keycloak error: " & callbackData.ErrorParam)
                        End If

                        ' The state must equal expectedState exactly, so "abc" against "abd" is
                        ' rejected even when a code is present.
                        If String.IsNullOrEmpty(callbackData.Code) OrElse callbackData.State <> expectedState Then
                            Throw New InvalidOperationException("Invalid callback: state mismatch or missing code")
                        End If

                        Return callbackData.Code
                    End Using
                End Using
            Finally
                ' Every outcome, success included, releases the pipe, so the instance cannot wait
                ' twice.
                Me.Dispose()
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            If _disposed Then Return
            _disposed = True
            ' Errors while disposing are swallowed so cleanup never masks the original exception.
            Try
                If _server IsNot Nothing Then
                    _server.Dispose()
                    _server = Nothing
                End If
            Catch
            End Try
        End Sub

    End Class

    ''' <summary>
    ''' Client that connects to the OAuthPipeServer and sends the callback URI.
    ''' </summary>
    Public NotInheritable Class OAuthPipeClient
        Private Const ConnectTimeoutMs As Integer = 5000

        ''' <summary>
        ''' The private constructor prevents instances; only the shared method is used.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Connects to the named pipe and sends the OAuth callback URI.
        ''' </summary>
        Public Shared Function TrySendCallback(uri As String) As Boolean
            Try
                Using client As New NamedPipeClientStream(".", OAuthPipeServer.PipeName, PipeDirection.Out)
                    ' If no server is listening within five seconds, Connect throws, and the catch
                    ' below turns that into False.
                    client.Connect(ConnectTimeoutMs)
                    Using writer As New IO.StreamWriter(client, Encoding.UTF8)
                        ' AutoFlush sends the line as soon as it is written.
                        writer.AutoFlush = True
                        writer.WriteLine(uri)
                    End Using
                End Using
                Return True
            Catch
                Return False
            End Try
        End Function

    End Class

End Namespace
