Imports System.Data.SqlClient
Imports System.DirectoryServices

''' <summary>
''' The start form. It reads the licence file (through Update_Version.Update), lets the user pick
''' the department when the licence key has several, loads its data and logs the user in by the
''' department's Login_metode. A login opens Nyheder, which shows this form again on log-out.
''' Without a licence file OpstartLDAP, which gets the licence, opens instead.
''' </summary>
Public Class Loginform
    Private Sub Loginform_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Sysbakke.Icon = Icon
        Sysbakke.Visible = True
        Update_Version.Update()
        If Ln = "" Then
            OpstartLDAP.Show()
            Close()
            Exit Sub
        End If
        Licens.Text = Ln
        Dim ds As DataSet = connect_db.SQL_con("SELECT Lnogle, Lnavn FROM Admin_afd WHERE LicensNogle = @Ln", "Afd", "Loginform", {New SqlParameter("@Ln", Ln)})
        If ds.Tables("Afd").Rows.Count > 1 Then
            Loginform_valg_Lnogle.svar = ""
            For Each r As DataRow In ds.Tables("Afd").Rows
                Loginform_valg_Lnogle.svar &= r("Lnogle").ToString & Chr(254) & r("Lnavn").ToString & Chr(255)
            Next
            Loginform_valg_Lnogle.ShowDialog()
        Else
            Loginform_valg_Lnogle.svar = ds.Tables("Afd").Rows(0)("Lnogle").ToString
        End If
        ' Closed without a choice, the list is still there and its first key is used.
        Lokalnogle = Loginform_valg_Lnogle.svar.Split(Chr(254))(0)
        Afdeling_Load()
    End Sub

    ''' <summary>
    ''' Loads the chosen department (Lokalnogle): its settings and login method, codes, users and
    ''' grouped data.
    ''' </summary>
    Public Sub Afdeling_Load()
        ' A user who never chose a section has none stored: "0", which load_systraydata reads as 1.
        Afsnit = Val(Write_to_file_txt.Get_value_from_txt("Afsnit")).ToString
        load_systraydata()
        ParameterMttKoder_Helligdage.load_mttkoder(MTT_Koder_Version)
        loadGrundData()
        Plan_funk.Alle_Users = New All_Users(True)
        KeycloakKnap.Visible = LoginMetode.ToLower = "keycloak"
    End Sub

    Private Sub LoginKnap_Click(sender As Object, e As EventArgs) Handles LoginKnap.Click
        Login(Brugernavn.Text.Trim, Kodeord.Text, False)
    End Sub

    ''' <summary>
    ''' Signs in through the department's Keycloak in the browser, reusing saved tokens that have not
    ''' expired, and logs in the user the token names.
    ''' </summary>
    Private Async Sub KeycloakKnap_Click(sender As Object, e As EventArgs) Handles KeycloakKnap.Click
        Try
            Dim ds As DataSet = connect_db.SQL_con("SELECT TOP 1 KeycloakBaseUrl, KeycloakRealm, KeycloakClientId, KeycloakClientSecret, KeycloakIdpHint FROM Admin_afd WHERE Lnogle = @Lnogle", "Keycloak", "Loginform", {New SqlParameter("@Lnogle", Lokalnogle)})
            Dim r As DataRow = ds.Tables("Keycloak").Rows(0)
            KeycloakBaseUrl = r("KeycloakBaseUrl").ToString
            KeycloakRealm = r("KeycloakRealm").ToString
            KeycloakClientId = r("KeycloakClientId").ToString
            KeycloakClientSecret = r("KeycloakClientSecret").ToString
            KeycloakIdpHint = r("KeycloakIdpHint").ToString
            Dim t As Keycloak.TokenResponse = Keycloak.SecureTokenStore.Load()
            If t Is Nothing OrElse t.IsExpired() Then t = Await New Keycloak.KeycloakDesktopAuth().LoginAsync()
            Keycloak.SecureTokenStore.Save(t)
            Login(Keycloak.KeycloakDesktopAuth.ExtractUsernameFromIdToken(t.IdToken), "", True)
        Catch ex As Exception
            MsgBox("Keycloak login fejlede: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Logs Bruger in and sets Logon_user and the login fields, opens Nyheder and closes this form.
    ''' The password is checked by Login_metode: "hash" through the Hash service, "AD", "LDAP" or
    ''' "WindowsAuthentication" by a bind to the department's LDAP server, otherwise against the
    ''' stored Encoder text. UdenKodeord is a sign-in already made elsewhere (Keycloak), which
    ''' checks no password. Returns whether the user was logged in.
    ''' </summary>
    Public Function Login(Bruger As String, Kodeord As String, UdenKodeord As Boolean) As Boolean
        Dim ds As DataSet = connect_db.SQL_con("SELECT Bruger_planer.UserID, Bruger_a.Pass FROM Bruger_a INNER JOIN Bruger_planer ON Bruger_a.Id1 = Bruger_planer.FatherId WHERE Bruger_a.Bruger = @Bruger AND Bruger_planer.Lnogle = @Lnogle", "Bruger", "Login", {New SqlParameter("@Bruger", If(Bruger, "")), New SqlParameter("@Lnogle", Lokalnogle)})
        If ds.Tables("Bruger").Rows.Count = 0 OrElse Not (UdenKodeord OrElse KodeordOK(Bruger, Kodeord, ds.Tables("Bruger").Rows(0)("Pass").ToString)) Then
            MsgBox("Forkert brugernavn eller kodeord")
            Return False
        End If
        Logon_user = New SingleUser
        All_Users.GetSingelUserFromId1(Logon_user, ds.Tables("Bruger").Rows(0)("UserID"))
        LoginUsername = Bruger
        LoginPassword = Kodeord
        OutlookLoginUsername = Bruger
        emailaddress_Loginname_for_exchange = Logon_user.ExchangeEmail
        LoginMetodeAD = If(UdenKodeord, "WindowsAuthentication", "")
        FullLog("", "", "Login OK", "")
        ' Nyheder builds its menus and news list on LoadTimer's first tick.
        Nyheder.LoadTimer.Enabled = True
        ' Nyheder's tray icon takes over from this form's, which goes with it, and opens the tray window.
        Nyheder.Sysbakke.Visible = True
        AddHandler Nyheder.Sysbakke.MouseClick, AddressOf Sysbakke_MouseClick
        Nyheder.Show()
        Close()
        Return True
    End Function

    Private Function KodeordOK(Bruger As String, Kodeord As String, Pass As String) As Boolean
        Select Case LoginMetode.ToLower
            Case "hash"
                Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                Dim hc As New Hash.AuthenticationHeader With {.UserName = WsAuthUsername, .Password = WsAuthPassword}
                ' Both sides go encrypted, as RedigerData sends a new password for NewHash.
                Dim svar As String = New Hash.HashSoapClient().VerifyHash(hc, TripleDES.Encrypt(Kodeord), TripleDES.Encrypt(Pass))
                Return svar = "OK" OrElse svar = "True"
            Case "ad", "ldap", "windowsauthentication"
                ' A bind with an empty password is anonymous, which the directory lets through.
                If Kodeord = "" Then Return False
                Try
                    Call New DirectoryEntry(LDAP, Bruger, Kodeord, AuthenticationTypes.Secure).RefreshCache()
                    Return True
                Catch ex As Exception
                    Return False
                End Try
            Case Else
                Return Kodeord <> "" AndAlso Pass = Encoder.Encodetext(Kodeord)
        End Select
    End Function

    ''' <summary>
    ''' Started by Nyheder on log-out: the user is let go once this form is back.
    ''' </summary>
    Private Sub TimerUserNothing_Tick(sender As Object, e As EventArgs) Handles TimerUserNothing.Tick
        TimerUserNothing.Enabled = False
        Logon_user = Nothing
        LoginPassword = ""
        Kodeord.Text = ""
    End Sub

    Private Sub Sysbakke_MouseClick(sender As Object, e As MouseEventArgs) Handles Sysbakke.MouseClick
        Systrayform.Show()
        Systrayform.BringToFront()
    End Sub
End Class
