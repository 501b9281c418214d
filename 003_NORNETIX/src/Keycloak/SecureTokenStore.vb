' Persists a token response for the current Windows user as UTF-8 JSON encrypted with DPAPI in a
' file under local application data. Save writes it, Load reads it back and Clear deletes it. All
' three swallow errors, so Load returns Nothing for a file that is missing, unreadable or cannot
' be decrypted, for example one encrypted under another user account.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports Newtonsoft.Json

Namespace Keycloak
Public NotInheritable Class SecureTokenStore
#Region "========== C_ =========="
    Private Sub New()
    End Sub
#End Region

#Region "========== C_ =========="
    Private Shared ReadOnly Property TokenFilePath As String
        Get
            ' The path is rebuilt on each access from the per-user local application data folder.
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Sydabex", "NorneTix", "keycloak_tokens.dat")
        End Get
    End Property
#End Region

#Region "========== C_ =========="
    Public Shared Sub Save(tokens As TokenResponse)
        Try
            Dim directoryPath = Path.GetDirectoryName(TokenFilePath)
            If Not Directory.Exists(directoryPath) Then
                Directory.CreateDirectory(directoryPath)
            End If

            Dim json = JsonConvert.SerializeObject(tokens)
            ' CurrentUser scope with no extra entropy means only the same Windows user account can
            ' decrypt the file.
            Dim encrypted = ProtectedData.Protect(Encoding.UTF8.GetBytes(json), Nothing, DataProtectionScope.CurrentUser)
            ' WriteAllBytes replaces the whole file, so each Save keeps only the latest tokens.
            File.WriteAllBytes(TokenFilePath, encrypted)
        Catch
        End Try
    End Sub
#End Region

#Region "========== C_ =========="
    Public Shared Function Load() As TokenResponse
        Try
            If Not File.Exists(TokenFilePath) Then Return Nothing
            Dim encrypted = File.ReadAllBytes(TokenFilePath)
            Dim decrypted = ProtectedData.Unprotect(encrypted, Nothing, DataProtectionScope.CurrentUser)
            ' Decoded with the same UTF-8 encoding that Save used before encrypting.
            Return JsonConvert.DeserializeObject(Of TokenResponse)(Encoding.UTF8.GetString(decrypted))
        Catch
            Return Nothing
        End Try
    End Function
#End Region

#Region "========== C_ =========="
    Public Shared Sub Clear()
        Try
            If File.Exists(TokenFilePath) Then
                File.Delete(TokenFilePath)
            End If
        Catch
        End Try
    End Sub
#End Region
End Class
End Namespace
