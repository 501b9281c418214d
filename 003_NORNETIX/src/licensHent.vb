Imports System.IO

''' <summary>
''' The licence file Ln.cr in the user's roaming folder, written by the launcher or by this dialog,
''' where a licence key is typed in. Lines: 0 the key, 4 to 7 server, database, user and password,
''' then "1", the machine and the user.
''' </summary>
Public Class licensHent
    Inherits Form
    Private WithEvents Noegle As New TextBox With {.Left = 10, .Top = 10, .Width = 260}
    Private WithEvents OK As New Button With {.Left = 10, .Top = 40, .Text = "OK"}

    Public Sub New()
        Text = "Indtast licensnøgle"
        ClientSize = New Size(280, 75)
        Controls.AddRange({Noegle, OK})
    End Sub

    Private Shared Function Mappe() As String
        Return DatoHelper.DrevC("n") & "\Nornetix\Sydabex\Nornetix"
    End Function

    Private Shared Function Fil() As String
        Return Mappe() & "\Ln.cr"
    End Function

    ''' <summary>
    ''' Reads the licence file into ParameterGrouddata's Ln and connection fields. Without a file,
    ''' or with a file of fewer than 11 lines, Ln is left empty.
    ''' </summary>
    Public Shared Sub lasfil()
        Ln = ""
        If Not File.Exists(Fil()) Then Exit Sub
        Dim l() As String = TripleDES.Decrypt(File.ReadAllBytes(Fil())).Replace(vbLf, "").Split(vbCr)
        If l.Length > 10 AndAlso l(0) <> "" Then
            Serverstreng = l(4)
            Databasenavn = l(5)
            Username = l(6)
            Password = l(7)
            Ln = l(0)
        End If
    End Sub

    ''' <summary>
    ''' Asks the licence service for the key's database and writes the licence file. An existing
    ''' file is kept unless Tving.
    ''' </summary>
    Public Shared Sub Skriv_filen_ny_installation(Licensnogle As String, Optional Tving As Boolean = False)
        If File.Exists(Fil()) AndAlso Not Tving Then Exit Sub
        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
        Dim Ls As New Licensnogle_webservices.LnSoapClient
        Dim Auth As New Licensnogle_webservices.AuthenticationHeader With {.UserName = WsAuthUsernameExt, .Password = WsAuthPasswordExt}
        ' Tokens 2 to 5 are server, database, user and password, as Adminer reads them.
        Dim t() As String = TripleDES.Decrypt(Ls.LicencsnogleCrypt(Auth, TripleDES.Encrypt(Licensnogle))).Replace(";Connect Timeout", ";ConnectTimeout").Trim(" "c).Split(" "c)
        Dim Tekst As String = Licensnogle & vbCrLf & vbCrLf & String.Join(vbCrLf, t, 0, 6).Replace(";ConnectTimeout", ";Connect Timeout") & vbCrLf & "1" & vbCrLf & Environment.MachineName & vbCrLf & Environment.UserName
        Directory.CreateDirectory(Mappe())
        File.WriteAllBytes(Fil(), TripleDES.Encrypt(Tekst))
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        Try
            Skriv_filen_ny_installation(Noegle.Text.Trim, True)
            Close()
        Catch ex As Exception
            MsgBox("Licensnøglen kunne ikke hentes: " & ex.Message)
        End Try
    End Sub
End Class
