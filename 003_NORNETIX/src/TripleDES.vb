Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' The suite's shared encryption, built into both the program and the launcher: the licence file
''' Ln.cr that the launcher writes and the program reads, texts sent to the web services and texts
''' kept encrypted in the database. Encrypt and Decrypt are Triple DES on UTF-8 text; EncryptAES and
''' DecryptAES are AES with Base64 text, for the plan files kept on disk.
''' </summary>
Public Class TripleDES
    ' The suite's one key, the same wherever this file is built in.
    Private Shared ReadOnly Noegle As Byte() = New MD5CryptoServiceProvider().ComputeHash(Encoding.UTF8.GetBytes("LicensFil-Ln.cr"))

    Private Shared Function Koer(alg As SymmetricAlgorithm, krypter As Boolean, data As Byte()) As Byte()
        alg.Key = Noegle
        alg.Mode = CipherMode.ECB
        Dim t As ICryptoTransform = If(krypter, alg.CreateEncryptor(), alg.CreateDecryptor())
        Return t.TransformFinalBlock(data, 0, data.Length)
    End Function

    Public Shared Function Encrypt(s As String) As Byte()
        Return Koer(New TripleDESCryptoServiceProvider, True, Encoding.UTF8.GetBytes(s))
    End Function

    Public Shared Function Decrypt(b As Byte()) As String
        Return Encoding.UTF8.GetString(Koer(New TripleDESCryptoServiceProvider, False, b))
    End Function

    Public Shared Function EncryptAES(s As String) As String
        Return Convert.ToBase64String(Koer(Aes.Create(), True, Encoding.UTF8.GetBytes(s)))
    End Function

    Public Shared Function DecryptAES(s As String) As String
        Return Encoding.UTF8.GetString(Koer(Aes.Create(), False, Convert.FromBase64String(s)))
    End Function
End Class
