Imports System.Security.Cryptography
Imports System.Text

Namespace Keycloak
''' <summary>
''' Genererer PKCE (Proof Key for Code Exchange) parametre til OAuth 2.1 flow.
''' </summary>
Public NotInheritable Class PkceHelper

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Genererer et tilfældigt code_verifier (43-128 tegn, Base64Url-kodet).
    ''' </summary>
    Public Shared Function GenerateCodeVerifier() As String
        ' 32 random bytes encode to 43 Base64Url characters, which is the shortest verifier length
        ' allowed.
        Dim bytes(31) As Byte
        Using rng = RandomNumberGenerator.Create()
            rng.GetBytes(bytes)
        End Using
        Return Base64UrlEncode(bytes)
    End Function

    ''' <summary>
    ''' Genererer code_challenge fra code_verifier (SHA-256, Base64Url-kodet).
    ''' </summary>
    Public Shared Function GenerateCodeChallenge(codeVerifier As String) As String
        Using hasher = SHA256.Create()
            ' ASCII is enough because the verifier holds only Base64Url characters. The challenge
            ' must come from the exact string later sent as code_verifier.
            Dim hash = hasher.ComputeHash(Encoding.ASCII.GetBytes(codeVerifier))
            Return Base64UrlEncode(hash)
        End Using
    End Function

    ''' <summary>
    ''' Genererer et tilfældigt state-parameter til CSRF-beskyttelse.
    ''' </summary>
    Public Shared Function GenerateState() As String
        ' 16 random bytes encode to a 22-character state.
        Dim bytes(15) As Byte
        Using rng = RandomNumberGenerator.Create()
            rng.GetBytes(bytes)
        End Using
        Return Base64UrlEncode(bytes)
    End Function

    ''' <summary>
    ''' Base64Url-encoder uden padding (URL-safe variant).
    ''' </summary>
    Public Shared Function Base64UrlEncode(data As Byte()) As String
        Return Convert.ToBase64String(data).
            Replace("+", "-").
            Replace("/", "_").
            TrimEnd("="c)
    End Function

    ''' <summary>
    ''' Base64Url-decoder.
    ''' </summary>
    Public Shared Function Base64UrlDecode(input As String) As Byte()
        Dim padded = input.Replace("-", "+").Replace("_", "/")
        ' A remainder of 0 needs no padding. A remainder of 1 never occurs in valid Base64, and
        ' FromBase64String throws on it.
        Select Case padded.Length Mod 4
            Case 2 : padded &= "=="
            Case 3 : padded &= "="
        End Select
        Return Convert.FromBase64String(padded)
    End Function

End Class
End Namespace
