' Runs an OAuth2 authorization-code login with PKCE for a desktop app. LoginAsync makes a fresh
' verifier, challenge and state, then picks a redirect channel: the registered custom URL scheme
' served by OAuthPipeServer, or otherwise an OAuthCallbackListener loopback. Either path opens the
' system browser at a URL built from KeycloakConfig and waits for a callback that matches the
' state. It then exchanges the returned code through the shared token client, using the same
' redirect URI and verifier. Only the challenge reaches the browser; the verifier is sent only in
' the exchange.
Imports System.Text
Imports System.Threading
Imports Newtonsoft.Json.Linq

Namespace Keycloak
''' <summary>
''' Orchestrates the Authorization Code + PKCE flow.
''' Uses the protocol handler for the redirect when it is registered,
''' otherwise an HTTP loopback listener.
''' </summary>
Public Class KeycloakDesktopAuth
#Region "========== P_ =========="
    ''' <summary>
    ''' Created once per instance and shared by the login exchange and RefreshTokensAsync.
    ''' </summary>
    Private ReadOnly _tokenClient As KeycloakTokenClient
#End Region

#Region "========== C_ =========="
    Public Sub New()
        _tokenClient = New KeycloakTokenClient()
    End Sub
#End Region

#Region "========== F_ =========="
    ''' <summary>
    ''' Base64url-decodes the second dot-separated segment as JSON and returns preferred_username,
    ''' falling back to sub. For example, "h.p.s" reads claims from "p". Returns Nothing for empty
    ''' input, for fewer than two segments, or when neither claim is present.
    ''' </summary>
    Public Shared Function ExtractUsernameFromIdToken(idToken As String) As String
        If String.IsNullOrEmpty(idToken) Then Return Nothing
        Dim parts = idToken.Split("."c)
        If parts.Length < 2 Then Return Nothing
        Dim payload = JObject.Parse(Encoding.UTF8.GetString(PkceHelper.Base64UrlDecode(parts(1))))
        Dim username = payload.Value(Of String)("preferred_username")
        If String.IsNullOrEmpty(username) Then username = payload.Value(Of String)("sub")
        Return username
    End Function
#End Region

#Region "========== F_ =========="
    ''' <summary>
    ''' Every config and caller value is percent-escaped. code_challenge_method is fixed to S256, so
    ''' codeChallenge must be the S256 form of the verifier. idp and institution_code are added only
    ''' when configured non-empty.
    ''' </summary>
    Private Shared Function BuildAuthorizeUrl(codeChallenge As String, state As String, redirectUri As String) As String
        Dim sb As New StringBuilder(KeycloakConfig.AuthorizeEndpoint)
        sb.Append("?response_type=code")
        sb.Append("&client_id=").Append(Uri.EscapeDataString(KeycloakConfig.ClientId))
        sb.Append("&redirect_uri=").Append(Uri.EscapeDataString(redirectUri))
        sb.Append("&scope=").Append(Uri.EscapeDataString(KeycloakConfig.Scopes))
        sb.Append("&state=").Append(Uri.EscapeDataString(state))
        sb.Append("&code_challenge=").Append(Uri.EscapeDataString(codeChallenge))
        sb.Append("&code_challenge_method=S256")

        If Not String.IsNullOrEmpty(KeycloakConfig.IdpHint) Then
            sb.Append("&idp=").Append(Uri.EscapeDataString(KeycloakConfig.IdpHint))
        End If
        If Not String.IsNullOrEmpty(KeycloakConfig.InstitutionCode) Then
            sb.Append("&institution_code=").Append(Uri.EscapeDataString(KeycloakConfig.InstitutionCode))
        End If
        Return sb.ToString()
    End Function
#End Region

#Region "========== F_ =========="
    ''' <summary>
    ''' The timeout bounds only the wait for the browser redirect, because the token exchange gets
    ''' no cancellation token.
    ''' </summary>
    Public Async Function LoginAsync(Optional loginTimeoutSeconds As Integer = 120) As Task(Of TokenResponse)
        Dim codeVerifier = PkceHelper.GenerateCodeVerifier()
        Dim codeChallenge = PkceHelper.GenerateCodeChallenge(codeVerifier)
        Dim state = PkceHelper.GenerateState()

        ' Check if protocol handler is registered
        If ProtocolHandler.IsRegistered() Then
            Return Await LoginViaPipeAsync(codeVerifier, codeChallenge, state, loginTimeoutSeconds)
        Else
            Return Await LoginViaHttpAsync(codeVerifier, codeChallenge, state, loginTimeoutSeconds)
        End If
    End Function
#End Region

#Region "========== F_ =========="
    Private Async Function LoginViaPipeAsync(codeVerifier As String, codeChallenge As String, state As String, loginTimeoutSeconds As Integer) As Task(Of TokenResponse)
        Using server As New OAuthPipeServer()
            ' The redirect URI comes from the server object, so the authorize request and the code
            ' exchange send the identical value, which the authorization server checks.
            Dim authorizeUrl = BuildAuthorizeUrl(codeChallenge, state, server.RedirectUri)
            Dim startInfo As New Diagnostics.ProcessStartInfo(authorizeUrl) With {.UseShellExecute = True}
            ' UseShellExecute hands the URL to the shell, which opens it in the default browser.
            Process.Start(startInfo)

            Using cts As New CancellationTokenSource(TimeSpan.FromSeconds(loginTimeoutSeconds))
                ' The expected state is passed so the wait can compare it with the state in the
                ' callback.
                Dim code = Await server.WaitForCallbackAsync(state, cts.Token)
                ' The verifier lets the token endpoint match this exchange to the challenge sent
                ' earlier.
                Return Await _tokenClient.ExchangeCodeAsync(code, server.RedirectUri, codeVerifier)
            End Using
        End Using
    End Function
#End Region

#Region "========== F_ =========="
    Private Async Function LoginViaHttpAsync(codeVerifier As String, codeChallenge As String, state As String, loginTimeoutSeconds As Integer) As Task(Of TokenResponse)
        ' Mirrors the pipe path; disposing the listener after the exchange keeps it alive until
        ' tokens arrive or an error is thrown.
        Using listener As New OAuthCallbackListener()
            Dim authorizeUrl = BuildAuthorizeUrl(codeChallenge, state, listener.RedirectUri)
            Dim startInfo As New Diagnostics.ProcessStartInfo(authorizeUrl) With {.UseShellExecute = True}
            Process.Start(startInfo)

            Using cts As New CancellationTokenSource(TimeSpan.FromSeconds(loginTimeoutSeconds))
                Dim code = Await listener.WaitForCallbackAsync(state, cts.Token)
                Return Await _tokenClient.ExchangeCodeAsync(code, listener.RedirectUri, codeVerifier)
            End Using
        End Using
    End Function
#End Region

#Region "========== F_ =========="
    Public Async Function RefreshTokensAsync(refreshToken As String) As Task(Of TokenResponse)
        Return Await _tokenClient.RefreshAsync(refreshToken)
    End Function
#End Region
End Class
End Namespace
