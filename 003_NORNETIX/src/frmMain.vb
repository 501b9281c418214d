''' <summary>
''' Files kept encrypted in the attachment folder (Encrypted_vedhaftninger_placering): the bytes are
''' encrypted with the suite's key (TripleDES) as Base64 text.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' Mode 0 encrypts Fil into Til; mode 1 decrypts an encrypted Fil into Til.
    ''' </summary>
    Public Shared Sub Encrypt_File_and_save(Fil As String, Mode As Integer, Til As String)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Til))
        If Mode = 0 Then
            IO.File.WriteAllBytes(Til, TripleDES.Encrypt(Convert.ToBase64String(IO.File.ReadAllBytes(Fil))))
        Else
            IO.File.WriteAllBytes(Til, Convert.FromBase64String(TripleDES.Decrypt(IO.File.ReadAllBytes(Fil))))
        End If
    End Sub
End Class
