' Signs the user in to the directory to find their account, then asks a web service for the
' licence key tied to that user name and domain. The Login button, or Enter in either text box,
' runs FindAD. FindAD reads the server and naming context from RootDSE, binds with the typed
' credentials and searches for the matching SAMAccountName. On a hit, OpretLicensNogle requests
' the key: a key installs the licence and hands over to Loginform, while no key or a directory
' failure reveals hidden tab pages so a key can be typed by hand. The load handler parks those
' pages in TabAll, and they are moved into TabControl1 on demand.
Imports System.DirectoryServices
Imports System.Runtime.CompilerServices
Imports System.Xml.XPath
Imports Newtonsoft.Json.Linq

Public Class OpstartLDAP
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Login.Click
        ' Trim is used only to reject blank input; the untrimmed text is what goes to the
        ' directory.
        If TextBox1.Text.Trim = "" OrElse TextBox2.Text.Trim = "" Then
            MsgBox("Der skal være et brugernavn & password")
        Else
            FindAD()
        End If
    End Sub

    Private Sub FindAD()
        Me.Cursor = Cursors.WaitCursor
        Dim Fejl As Boolean = False
        Dim Domain As String = Environment.UserDomainName

        ' The comparison is lower-cased, so any casing of this domain name skips the whole lookup
        ' and leaves the form unchanged with no message.
        If Domain.ToLower = "xxxtalvilin" Then
    
        Else
            Try
                ' A RootDSE failure is shown but not fatal: ParameterGrouddata.LDAP keeps whatever
                ' value it already held, and the bind below still tries it.
                Try
                    ' Connect to rootDSE to receive information about the current computer account(like controller, dn, ...)
                    Using rootDSE As DirectoryEntry = New DirectoryEntry("LDAP://RootDSE")
                    Dim dnsHostName As String = CStr(rootDSE.Properties("DNSHostName").Value)
                    Dim defaultNamingContext As String = CStr(rootDSE.Properties("defaultNamingContext").Value)

                    ' Set the new LDAP-path
                    ParameterGrouddata.LDAP = "LDAP://" & dnsHostName & "/" & defaultNamingContext
                    End Using
                Catch ex As Exception
                    MsgBox(If(ex.InnerException, ex).ToString)
                End Try

                Using myDirectoryEntry As New DirectoryEntry(ParameterGrouddata.LDAP)
                If Debug.Checked Then MsgBox("1")
                myDirectoryEntry.AuthenticationType = AuthenticationTypes.Secure
                If InStr(ParameterGrouddata.LDAP, "garrenor.dk") > 0 Then
                    myDirectoryEntry.Username = "garrenor\" & TextBox1.Text
                Else
                    myDirectoryEntry.Username = TextBox1.Text
                End If
                'domain\user
                myDirectoryEntry.Password = TextBox2.Text
                If Debug.Checked Then MsgBox("2")
                Using Searcher As New DirectorySearcher(myDirectoryEntry)
                Dim resultCol As SearchResultCollection
                Dim result As SearchResult
                Dim properties As New Hashtable()

                Searcher.PropertiesToLoad.Add("distinguishedName")
                Searcher.PropertiesToLoad.Add("SAMAccountName")
                ' Escaping keeps characters such as * or ( in the user name from widening or
                ' breaking the filter; for example, a*b becomes (SAMAccountName=a\2ab).
                Searcher.Filter = "(SAMAccountName=" & EscapeLdapFilter(TextBox1.Text) & ")"
                If Debug.Checked Then MsgBox("3")
                ' DirectoryEntry binds lazily, so a wrong password first surfaces as an exception
                ' from the search and is caught below.
                Searcher.FindOne()
                resultCol = Searcher.FindAll()
                Using resultCol
                If Debug.Checked Then MsgBox("4")

                ' Only the first result is used, because the method returns after handing it over.
                ' The code after the loop therefore runs only when the search found nothing or
                ' threw.
                For Each result In resultCol
                    If Debug.Checked Then MsgBox("5")
                    Using resultEntry As DirectoryEntry = result.GetDirectoryEntry()
                    Dim FindDN As String = resultEntry.Properties("distinguishedName").Value.ToString()
                    Dim FindSam As String = resultEntry.Properties("SAMAccountName").Value.ToString()
                    If Debug.Checked Then MsgBox(FindDN & "/" & FindSam & "/" & Domain)
                    OpretLicensNogle(FindDN, TextBox1.Text, Domain)
                    Me.Cursor = Cursors.Default
                    Exit Sub
                    End Using
                Next
                End Using
                End Using
                End Using

            Catch ex As Exception
                ' Only an exception whose text contains this phrase counts as a wrong user name or
                ' password; any other failure, or an empty search, is reported as no contact with
                ' the directory.
                If InStr(ex.ToString.ToLower, "ukendt brugernavn") > 0 Then Fejl = True
            End Try

            Me.Cursor = Cursors.Default
            Try
                ' Any error here is swallowed, which covers the case where the page has already
                ' been moved.
                TabControl1.TabPages.Add(TabAll.TabPages("IndtastLicensNogle"))
                TabAll.TabPages.RemoveByKey("IndtastLicensNogle")
            Catch ex As Exception
            End Try
            If Fejl Then
                MsgBox("Forkert Brugernavn/Password - Vælg fanebladet 'Indtast licensnøgle'")
            Else
                MsgBox("Ingen kontakt til AD - Vælg fanebladet 'Indtast licensnøgle'")
            End If
        End If


    End Sub

    ''' <summary>
    ''' The backslash is replaced first so the backslashes added by the later replacements are not
    ''' escaped again; each special character becomes a backslash and its two-digit hex code.
    ''' </summary>
    Private Shared Function EscapeLdapFilter(value As String) As String
        Return value.Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29").Replace(vbNullChar, "\00")
    End Function

    Private Sub OpretLicensNogle(DN As String, Users As String, Domaene As String)
        Dim Bruger As String = TextBox1.Text
        Dim Kodeord As String = TextBox2.Text
        ' The key is looked up by the typed user name and the Windows domain, not by the DN found
        ' in the directory.
        Dim Licensnogle As String = CStr(FindLicensFraDN(Users, Domaene))
        ' An empty key means no department link; the DN is displayed and both manual-entry tabs
        ' are revealed.
        If Licensnogle = "" Then
            distinguishedName.Text = DN
            Try
                TabControl1.TabPages.Add(TabAll.TabPages("distinguishedNametab"))
                TabAll.TabPages.RemoveByKey("distinguishedNametab")
                TabControl1.TabPages.Add(TabAll.TabPages("IndtastLicensNogle"))
                TabAll.TabPages.RemoveByKey("IndtastLicensNogle")
            Catch ex As Exception
            End Try
            MsgBox("Du er ikke tilknyttet en afdeling i NorneTix - kontakt din planlægger eller indtast licensnøgle")
        Else
            ' The licence file is written before the login, and the user list is recreated before
            ' Login reuses the typed credentials, so the user does not enter them again.
            My.Forms.licensHent.Skriv_filen_ny_installation(Licensnogle, True)
            My.Forms.Loginform.Show()
            Plan_funk.Alle_Users = New All_Users(True)
            My.Forms.Loginform.Login(Bruger, Kodeord, False)
            Me.Close()
        End If
    End Sub

    Public Function FindLicensFraDN(Users As String, Domaene As String) As Object
        ' This sets TLS 1.2 process-wide before the service call.
        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
        Dim DN2LkeyServi As New DN2Lkey.DN2LkeySoapClient
        Dim Autentication As New DN2Lkey.AuthenticationHeader
        Autentication.UserName = ParameterGrouddata.WsAuthUsername
        Autentication.Password = ParameterGrouddata.WsAuthPassword
        ' User name and domain are joined with Chr(255) as a separator and encrypted, then sent to
        ' User2Key with the service credentials in the header, and the reply is decrypted. The
        ' caller converts the returned Object to a string.
        Return (TripleDES.Decrypt(DN2LkeyServi.User2Key(Autentication, TripleDES.Encrypt(Users & Chr(255) & Domaene))))
    End Function

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim Find As New licensHent
        ' ShowDialog blocks until the licence dialog closes; only then is this form closed and
        ' Loginform shown.
        Find.ShowDialog(Me)
        Me.Visible = False
        Me.Close()
        My.Forms.Loginform.Show()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        My.Forms.Loginform.Sysbakke.Icon = Nothing
        Application.Exit()
        Me.Close()
    End Sub

    Private Sub OpstartLDAP_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Both manual tabs are hidden by moving them into TabAll, so they can be restored
            ' later.
            TabAll.TabPages.Add(TabControl1.TabPages("distinguishedNametab"))
            TabControl1.TabPages.RemoveByKey("distinguishedNametab")
            TabAll.TabPages.Add(TabControl1.TabPages("IndtastLicensNogle"))
            TabControl1.TabPages.RemoveByKey("IndtastLicensNogle")
        Catch ex As Exception
        End Try
        TextBox1.Select()
        ' The form is sized to end 20 pixels below the tab control.
        Me.Height = TabControl1.Top + TabControl1.Height + 20
    End Sub

    Private Sub TextBox1_Keydown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown, TextBox2.KeyDown
        If e.KeyCode = Keys.Return Then Login.PerformClick()
    End Sub
End Class
