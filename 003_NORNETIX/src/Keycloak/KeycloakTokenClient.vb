' Performs the OIDC token-endpoint calls. ExchangeCodeAsync turns the authorization code from the
' browser callback, plus its PKCE verifier, into tokens, and RefreshAsync renews them with a
' refresh token. Both build a form-parameter dictionary and add client_secret only when one is
' configured. They then pass it to PostTokenRequestAsync, which posts to
' KeycloakConfig.TokenEndpoint and maps the JSON reply into a TokenResponse.
Imports System.Net.Http
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace Keycloak
''' <summary>
''' Udveksler authorization code for tokens og håndterer refresh via Token Endpoint.
''' </summary>
Public Class KeycloakTokenClient

    ''' <summary>
    ''' A single HttpClient is shared by all instances, so repeated logins and refreshes reuse its
    ''' connections.
    ''' </summary>
    Private Shared ReadOnly _httpClient As New HttpClient()

    ''' <summary>
    ''' Udveksler authorization code for tokens.
    ''' </summary>
    Public Async Function ExchangeCodeAsync(code As String, redirectUri As String, codeVerifier As String) As Task(Of TokenResponse)
        ' redirectUri must equal the one sent in the authorize request, and codeVerifier must be
        ' the value whose challenge was sent there, or the token endpoint rejects the exchange.
        Dim parameters As New Dictionary(Of String, String) From {
            {"grant_type", "authorization_code"},
            {"client_id", KeycloakConfig.ClientId},
            {"code", code},
            {"redirect_uri", redirectUri},
            {"code_verifier", codeVerifier}
        }

        ' An empty or missing stored secret leaves client_secret out entirely instead of sending
        ' an empty value.
        If Not String.IsNullOrEmpty(KeycloakConfig.ClientSecret) Then
            parameters.Add("client_secret", KeycloakConfig.ClientSecret)
        End If

        Return Await PostTokenRequestAsync(parameters)
    End Function

    ''' <summary>
    ''' Fornyer access token med refresh token.
    ''' </summary>
    Public Async Function RefreshAsync(refreshToken As String) As Task(Of TokenResponse)
        Dim parameters As New Dictionary(Of String, String) From {
            {"grant_type", "refresh_token"},
            {"client_id", KeycloakConfig.ClientId},
            {"refresh_token", refreshToken}
        }

        If Not String.IsNullOrEmpty(KeycloakConfig.ClientSecret) Then
            parameters.Add("client_secret", KeycloakConfig.ClientSecret)
        End If

        Return Await PostTokenRequestAsync(parameters)
    End Function

    ''' <summary>
    ''' Sender POST request til token endpoint og parser response.
    ''' </summary>
    Private Async Function PostTokenRequestAsync(parameters As Dictionary(Of String, String)) As Task(Of TokenResponse)
        Dim content = New FormUrlEncodedContent(parameters)
        Dim response = Await _httpClient.PostAsync(KeycloakConfig.TokenEndpoint, content)
        ' The body is read before the status check so that a failure message can include the
        ' server's error text.
        Dim json = Await response.Content.ReadAsStringAsync()

        If Not response.IsSuccessStatusCode Then
            ' The status is shown as a number, for example "Token request failed (400): " followed
            ' by the returned JSON.
            Throw New HttpRequestException($"Token request failed ({CInt(response.StatusCode)}): {json}")
        End If

        Dim jo = JObject.Parse(json)
        ' ReceivedAt is stamped after the reply arrives, and TokenResponse.IsExpired counts
        ' ExpiresIn from it with a 60-second margin. For example, expires_in 300 makes the token
        ' count as expired 240 seconds later.
        Return New TokenResponse With {
            .AccessToken = jo.Value(Of String)("access_token"),
            .RefreshToken = jo.Value(Of String)("refresh_token"),
            .IdToken = jo.Value(Of String)("id_token"),
            .ExpiresIn = jo.Value(Of Integer)("expires_in"),
            .TokenType = jo.Value(Of String)("token_type"),
            .ReceivedAt = DateTime.UtcNow
        }
    End Function

End Class
End Namespace
