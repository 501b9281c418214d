Namespace Keycloak
''' <summary>
''' Svar fra Keycloak token-endpoint.
''' </summary>
Public Class TokenResponse
    Public Property AccessToken As String
    Public Property RefreshToken As String
    Public Property IdToken As String
    Public Property ExpiresIn As Integer
    Public Property TokenType As String
    Public Property ReceivedAt As DateTime = DateTime.UtcNow

    ''' <summary>
    ''' Tjekker om access token er udløbet (med 60 sekunders buffer).
    ''' </summary>
    Public Function IsExpired() As Boolean
        ' The token counts as expired 60 seconds early, so it is renewed before requests start
        ' failing. With ExpiresIn 300 that is 240 s after ReceivedAt. An ExpiresIn of 60 or less
        ' counts as expired at once.
        Return DateTime.UtcNow >= ReceivedAt.AddSeconds(ExpiresIn - 60)
    End Function
End Class
End Namespace
