' Logs a user in and launches the NorneTix client. A saved, encrypted license file (Ln.cr) is
' tried first. If it is missing or incomplete, the user's directory credentials are checked
' against a list of LDAP domains and a web service maps the user and domain to a license key. The
' key also comes from the current Windows identity at startup, or can be typed in on a hidden tab.
' Once a key is known, Skriv_filen_ny_installation refreshes Ln.cr and StartApp installs or picks
' the version folder recorded for that key in the admin database and starts NorneTix.exe. StartApp
' always closes the form.
Imports System.DirectoryServices
Imports System.Security.Principal
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.IO
Imports System.IO.Directory
Imports System.IO.File
Imports NorneTixLauncher.DN2Lkey
Imports System.ServiceModel
Imports System.Net
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core


''' <summary>
''' TabAll serves as a hidden store for tab pages: a page is shown by moving it into TabControl1 and
''' hidden by moving it back. The four connection fields keep their initial values until the load
''' handler or Skriv_filen_ny_installation overwrites them from license data.
''' </summary>
Public Class Form1

    'public Variable
    Public Ln As String = ""
    'GUI Variables
    Public Serverstreng As String = Str(3).Replace(vbLf, "")
    Public Databasenavn As String = Str(4).Replace(vbLf, "")
    Public Username As String = Str(5).Replace(vbLf, "")
    Public Password As String = Str(6).Replace(vbLf, "")

    ''' <summary>
    ''' Tries three routes in order: an existing license file, then a silent license lookup for the
    ''' logged-on Windows user, then the visible login form.
    ''' </summary>
    Private Sub OpstartLDAP_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        'Update version

        Dim Version As String = ""

        Try

            Version = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion.ToString

        Catch ex As Exception

        End Try

        ' If the version lookup failed, the title gets " V." with nothing after it.
        Me.Text &= " V." & Version

        'End update to version

        Dim DesStore As String = Funtioner.DrevC("n") & "\Nornetix\Sydabex\Nornetix\Ln.cr"

        If System.IO.File.Exists(DesStore) Then
            Dim LN_file As String = DesStore.ToString
            Dim LN_f_O As New FileInfo(LN_file)
            Dim Fildate As String = LN_f_O.LastWriteTime.ToShortDateString
            Dim LnContent As String = ReadLn()
            Dim LNstring() As String = LnContent.Split(vbCr)

            If LNstring.Count > 10 And LNstring(0) <> "" Then

                Serverstreng = LNstring(4).ToString.Replace(vbLf, "")
                Databasenavn = LNstring(5).ToString.Replace(vbLf, "")
                Username = LNstring(6).ToString.Replace(vbLf, "")
                Password = LNstring(7).ToString.Replace(vbLf, "")

                ' StartApp closes the form itself, so Exit Sub keeps the tab and identity setup
                ' below from running on a disposed form.
                StartApp(LNstring(0))
                Me.Close()
                Exit Sub

            End If

        End If

        Try
            ' Both optional tabs are hidden until needed; the empty catch absorbs a page that is
            ' already gone, since adding a missing page passes Nothing to Add.
            TabAll.TabPages.Add(TabControl1.TabPages("distinguishedNametab"))
            TabControl1.TabPages.RemoveByKey("distinguishedNametab")
            TabAll.TabPages.Add(TabControl1.TabPages("IndtastLicensNogle"))
            TabControl1.TabPages.RemoveByKey("IndtastLicensNogle")
        Catch ex As Exception

        End Try

        TextBox1.Select() 'gøre så man kan starte med at skrive username

        Try

            Dim currentADuser As WindowsIdentity
            currentADuser = WindowsIdentity.GetCurrent()
            ' Keeps only the part after the backslash, e.g. "DOM\ab12" becomes "ab12"; a name
            ' without a backslash is kept whole, because IndexOf returns -1.
            TextBox1.Text = currentADuser.Name.Substring(currentADuser.Name.IndexOf("\") + 1)

            If TextBox1.Text.Trim <> "" Then

                'Find users "domain" so that we can create the right licens key, taking the UserDomainName.
                Dim DomeneName As String = Environment.UserDomainName.ToString
                ' OpretLicensNogle reads the user name from TextBox1, so the box must be filled
                ' before this call. StopAtError False keeps a failed lookup from opening tabs or
                ' showing messages at startup.
                OpretLicensNogle(TextBox1.Text, DomeneName, False)

            End If

            ' Cleared so the user types their own initials when the silent lookup finds no
            ' license.
            TextBox1.Text = ""

        Catch ex As Exception

        End Try

    End Sub

    Private Sub User_pass_Keydown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown, TextBox2.KeyDown

        If e.KeyCode = Keys.Enter Then

            login_OK() ' Same function as for click.

        End If

    End Sub

    Private Sub Login_Click(sender As System.Object, e As System.EventArgs) Handles Login.Click

        login_OK()

    End Sub

    ''' <summary>
    ''' Shared by the Login button and the Enter key in either text box.
    ''' </summary>
    Private Sub login_OK()

        'Find brugerens licensnøgle hvis den findes
        If TextBox1.Text.Trim.ToLower = "licens" AndAlso TextBox2.Text.Trim = "" Then
            ' Typing "licens" with an empty password is a shortcut to the license-key tab, without
            ' contacting any directory.
            Try
                TabControl1.TabPages.Add(TabAll.TabPages("IndtastLicensNogle"))
                TabAll.TabPages.RemoveByKey("IndtastLicensNogle")
                TabControl1.SelectedIndex = 1
                MsgBox("Indtast licensnøgle")
            Catch ex As Exception

            End Try
            Exit Sub
        End If


        If TextBox1.Text.Trim = "" OrElse TextBox2.Text.Trim = "" Then
            MsgBox("Der mangler brugernavn / password")
        Else
            FindAD()
        End If

    End Sub

    ''' <summary>
    ''' Tries each domain in turn with the typed credentials and stops at the first one that finds
    ''' the account. If none succeeds, the license-key tab is opened and the message depends on why.
    ''' </summary>
    Private Sub FindAD()

        Cursor = Windows.Forms.Cursors.WaitCursor

        Dim ADerror As String = ""

        ' Stays True once any domain rejects the credentials, even if later domains fail for other
        ' reasons. In that case the wrong-password message wins.
        Dim ADFail As Boolean = False

        Dim Servicestring As String()
        Dim UserWesrvice As DN2Lkey.AuthenticationHeader
        Dim serviceDN2Lkey As DN2Lkey.DN2LkeySoapClient
        Try
            'Tls 1.2 skal bruges til kryptering
            'For ssl/tls - set sikkerhedsprotokol her.
            ServicePointManager.SecurityProtocol = CType(3072, SecurityProtocolType)

            UserWesrvice = New DN2Lkey.AuthenticationHeader
            UserWesrvice.UserName = "YOUR_SERVICE_USERNAME"
            UserWesrvice.Password = "YOUR_SERVICE_PASSWORD"

            serviceDN2Lkey = New DN2Lkey.DN2LkeySoapClient
            ' The reply is a "|"-separated list of entries of the form "ldap-path#flag", the same
            ' shape as the fallback list below.
            Servicestring = serviceDN2Lkey.FindLDAP(UserWesrvice).ToString.Split("|")
        Catch ex As Exception
            MsgBox("Fejl: " & ex.Message)
            ' When the service call fails, the error is shown and this built-in list is searched
            ' instead.
            Servicestring = "LDAP://regiona.example/DC=regiona,DC=example#True|LDAP://regionb.example/DC=regionb,DC=example#|LDAP://regionc.top.example/dc=regionc,dc=top,dc=example#|LDAP://regiond.example/DC=regiond,DC=example#".Split("|")
        End Try

        For U As Integer = 0 To Servicestring.Count - 1

            Dim Domeneinfo() As String = Servicestring(U).Split("#")

            'Search ldap for users initals - as defined in text box 1
            ProgressLabel.Text = "Kontakter regionskartotek...." & " (" & U + 1 & ")"
            ProgressLabel.Visible = True
            ProgressLabel.Refresh()

            Dim UsersDN As String = TextBox1.Text
            Dim domenestreng As String
            Dim position As String
            Try

                'Change to ldap username
                position = Domeneinfo(0).IndexOf(".")
                domenestreng = Domeneinfo(0).Substring(7, position - 7)

                Dim entry As New DirectoryEntry(Domeneinfo(0))

                entry.AuthenticationType = AuthenticationTypes.Secure

                ' The flag sets the case of the account name sent to the directory: "True" upper,
                ' "False" lower, and any other value, such as empty, leaves it as typed.
                If Domeneinfo(1) = "True" Then
                    UsersDN = TextBox1.Text.ToUpper()
                End If
                If Domeneinfo(1) = "False" Then
                    UsersDN = TextBox1.Text.ToLower()
                End If
                If InStr(Domeneinfo(0), "regiona.example") > 0 Then
                    entry.Username = "regiona\" & UsersDN
                Else
                    entry.Username = UsersDN
                End If
                ' The bind uses the user's own password, so a wrong password surfaces as an
                ' exception in the catch below rather than as an empty result.
                entry.Password = TextBox2.Text

                Dim search As New DirectorySearcher(entry)
                Dim user As SearchResult

                Dim UsersDN_ht As New Hashtable

                search.PropertiesToLoad.Add("distinguishedName")
                search.PropertiesToLoad.Add("SAMAccountName")

                search.Filter = "(SAMAccountName=" & UsersDN & ")"
                search.FindOne()

                ' FindAll performs the authenticated bind; any result means the account exists in
                ' this domain.
                Dim srCollection As SearchResultCollection = search.FindAll()

                For Each user In srCollection


                    'determine where in LDAP tree are the user

                    Dim PrintUsersDN As String = user.GetDirectoryEntry.Properties("distinguishedName").Value.ToString()

                    Dim UsersSAMAccountname As String = user.GetDirectoryEntry.Properties("SAMAccountName").Value.ToString()

                    ProgressLabel.Text = "Opretter licensnøgle..."
                    ProgressLabel.Refresh()

                    ' Hands over the account name as typed or case-adjusted for this domain,
                    ' together with the host label, to look up the license.
                    OpretLicensNogle(UsersDN, domenestreng, True)
                    Cursor = Windows.Forms.Cursors.Default

                    ' Leaves at the first match, so later domains are never queried.
                    Exit Sub
                Next

            Catch ex As Exception

                ' A wrong user name or password: Windows' logon failure (0x8007052E) or the LDAP result 49,
                ' invalid credentials, of Mono's directory client.
                If ex.HResult = &H8007052E OrElse ex.GetType.Name = "LdapException" AndAlso CObj(ex).ResultCode = 49 Then
                    ADFail = True
                Else
                    ' Only the last non-credential error is kept for the message shown after the
                    ' loop.
                    ADerror = ex.Message
                End If

            End Try

        Next

        Cursor = Windows.Forms.Cursors.Default
        'Hvis vi nu når hertil er der ingen kontakt til kartoteket.
        Try
            TabControl1.TabPages.Add(TabAll.TabPages("IndtastLicensNogle"))
            TabAll.TabPages.RemoveByKey("IndtastLicensNogle")
        Catch ex As Exception

        End Try

        If ADFail = True Then
            ProgressLabel.Text = ""
            MsgBox("Forkert Brugernavn/Password - Vælg fanebladet 'Indtast licensnøgle'")
        Else
            'Må være en netværksfejl..
            Try
                ' Selects the license-key tab, which was added just above.
                TabControl1.SelectedIndex = 1
            Catch ex As Exception

            End Try

            ProgressLabel.Text = ""
            MsgBox("Ingen kontakt til AD - Vælg fanebladet 'Indtast licensnøgle'   Fejl: " & ADerror)
        End If

    End Sub

    'Find the person with the inits as in txtusername.text and domaene as spedified.
    '*************************************************************************************************
    Private Sub OpretLicensNogle(ByVal DN As String, ByVal Domaene As String, Optional ByVal StopAtError As Boolean = True)

        ' The name parameter is only shown in the distinguishedName box; the lookup itself always
        ' uses the lower-cased text of TextBox1.
        Dim SamAccountname As String
        Dim PW As String

        SamAccountname = TextBox1.Text.ToLower
        PW = TextBox2.Text

        ' An empty result from the web service means the user has no license key.
        Ln = FindLicensFraDN(SamAccountname, Domaene)

        If Ln = "" Then
            Me.distinguishedName.Text = DN
            ' The tabs and message appear only for interactive logins; the silent startup check
            ' passes False.
            If StopAtError Then 'Normal cause
                Try
                    TabControl1.TabPages.Add(TabAll.TabPages("distinguishedNametab"))
                    TabAll.TabPages.RemoveByKey("distinguishedNametab")
                    'Add license name if user not in NorneTix!
                Catch ex As Exception

                End Try
                Try
                    TabControl1.TabPages.Add(TabAll.TabPages("IndtastLicensNogle"))
                    TabAll.TabPages.RemoveByKey("IndtastLicensNogle")
                Catch ex As Exception

                End Try

                MsgBox("Du er ikke tilknyttet en afdeling i NorneTix - kontakt din planlægger eller indtast licensnøgle")
            End If
        Else
            'skriv fil og start nornetix
            Skriv_filen_ny_installation(Ln, True)
            ' A forced write refreshes Ln.cr before launching, so the next start can take the fast
            ' path in the load handler.
            StartApp(Ln)
        End If

    End Sub

    ''' <summary>
    ''' Decides which installed version folder to start from the license key, installs it on first
    ''' use, and falls back to the safe version when that fails. The form is closed at the end in
    ''' every case.
    ''' </summary>
    Private Sub StartApp(ByVal Lnnogle As String)

        Dim Version As String = ""
        Try
            ' If this fails, Version stays empty and the paths below point at the install folder
            ' root.
            Version = FindCitrixVersion(Lnnogle)
        Catch ex As Exception
            MsgBox("Fejl 1288: " & ex.Message)
        End Try

        Try

            ' A missing version folder means first use of that version. The folder is created
            ' before the update runs.
            If Not Directory.Exists(Funtioner.DrevC("AppInstallFolder") & "\" & Version) Then
                Try
                    CreateDirectory(Funtioner.DrevC("AppInstallFolder") & "\" & Version)

                    Dim UpdateFolder As String = FindUpdatefolder(Lnnogle)
                    ProgressLabel.Text = "Updater NorneTix - vent...."
                    ProgressLabel.Refresh()
                    'This one take som time to run - might be optmes by making the update code a bit faster.
                    NorneTixLauncher.Update.UpdateCitrix(Version, UpdateFolder)

                    ' Start NorneTix exe Fresh install from update has been executed.

                    Dim StartNorneTixExe As String = Path.Combine(Funtioner.DrevC("AppInstallFolder"), Version, "NorneTix.exe")
                    System.Diagnostics.Process.Start(StartNorneTixExe)


                Catch ex As Exception
                    ' Any failure in the lookup, update or launch starts the version marked as
                    ' safe for this key instead.
                    StartSafeVersion(Lnnogle)
                End Try

            Else
                'Hvis der allerede ligger nogle udpacket filer!
                Dim RedBallExist As Boolean = System.IO.File.Exists(Funtioner.DrevC("AppInstallFolder") & "\" & Version & "\Red_Ball.png")

                ' Red_Ball.png is taken as the sign that a version folder was unpacked completely.
                ' A folder left behind by a failed update lacks it, so later starts keep using
                ' safe mode.
                If RedBallExist Then

                    Dim StartNorneTixExe As String = Path.Combine(Funtioner.DrevC("AppInstallFolder"), Version, "NorneTix.exe")
                    System.Diagnostics.Process.Start(StartNorneTixExe)

                Else

                    MsgBox("Starter NorneTix Safemode")
                    StartSafeVersion(Lnnogle)

                End If
            End If
        Catch ex As Exception
            MsgBox("Fejl 1289: " & ex.Message)
        End Try


        'Ændring 2018/04/16: lader til, at filen NorneTix.exe bliver låst ved analysemodul. Bliver forsøgt overskrevet, og dette skal helst undgås.
        Try
            Dim FindSessionName As String = Environment.GetEnvironmentVariable("SessionName")
            ' Only for sessions whose name starts with "CON": NorneTix.exe in the install root is
            ' copied in when missing or replaced when its ProductVersion differs from the copy in
            ' the version's Resources folder. Any error here is ignored.
            If Environment.GetEnvironmentVariable("SessionName").ToUpper.Substring(0, 3) = "CON" Then
                If System.IO.File.Exists(Funtioner.DrevC("AppInstallFolder") & "\" & Version & "\Resources\NorneTix.exe") Then
                    Dim CitrixNorneTixVersion As FileVersionInfo = FileVersionInfo.GetVersionInfo(Funtioner.DrevC("AppInstallFolder") & "\" & Version & "\Resources\NorneTix.exe")
                    'Replace original nornetix with the updated one only for the Gui node.
                    'Replace only if missing or updated
                    If Not System.IO.File.Exists(Funtioner.DrevC("AppInstallFolder") & "\NorneTix.exe") Then
                        System.IO.File.Copy(Funtioner.DrevC("AppInstallFolder") & "\" & Version & "\Resources\NorneTix.exe", Funtioner.DrevC("AppInstallFolder") & "\NorneTix.exe")
                    Else
                        Dim OriginalNorneTixVersion As FileVersionInfo = FileVersionInfo.GetVersionInfo(Funtioner.DrevC("AppInstallFolder") & "\NorneTix.exe")
                        'Replace if new version!
                        If CitrixNorneTixVersion.ProductVersion <> OriginalNorneTixVersion.ProductVersion Then
                            If System.IO.File.Exists(Funtioner.DrevC("AppInstallFolder") & "\NorneTix.exe") Then
                                System.IO.File.Delete(Funtioner.DrevC("AppInstallFolder") & "\NorneTix.exe")
                            End If
                            System.IO.File.Copy(Funtioner.DrevC("AppInstallFolder") & "\" & Version & "\Resources\NorneTix.exe", Funtioner.DrevC("AppInstallFolder") & "\NorneTix.exe")
                        End If
                    End If

                End If
            End If
        Catch x As Exception
        End Try




        ' Closes the launcher even when every start attempt failed.
        Me.Close()
    End Sub

    Private Sub StartSafeVersion(ByVal Lnnogle As String)

        ' Errors are swallowed, so a missing safe version just starts nothing.
        Try
            Dim SafeVersion As String = FindSafeCitrixVersion(Lnnogle)
            Dim StartNorneTixExe As String = Path.Combine(Funtioner.DrevC("AppInstallFolder"), SafeVersion, "NorneTix.exe")
            System.Diagnostics.Process.Start(StartNorneTixExe)
        Catch ex As Exception

        End Try

    End Sub

    Private Function FindUpdatefolder(ByVal Ln As String)
        ' Joins the key's department row to its server environment to get the update folder.
        ' Single quotes in the key are doubled inside the literal.
        Dim SQL_Lnnogle As String = "SELECT TOP 1 Version, Admin_server.Opdaterings_Folder FROM Admin_afd INNER JOIN Admin_server ON Admin_afd.Miljo = Admin_server.Miljo where LicensNogle = '" & If(Ln, "").Replace("'", "''") & "'"
        Dim Citrix_info As DataSet = Funtioner.SQL_con(SQL_Lnnogle, "Admin", "", False, True)
        ' Throws when no row matches the key; StartApp's catch then starts the safe version.
        Return Citrix_info.Tables("Admin").Rows(0)("Opdaterings_Folder").ToString

    End Function

    Private Function FindCitrixVersion(ByVal Ln As String)
        Dim SQL_Lnnogle As String = "SELECT TOP 1 * from Admin_afd WHERE   LicensNogle ='" & If(Ln, "").Replace("'", "''") & "' "
        Dim Citrix_info As DataSet = Funtioner.SQL_con(SQL_Lnnogle, "Admin", "", False, True)
        ' Throws when the key has no row; StartApp catches this and keeps Version empty.
        Return Citrix_info.Tables("Admin").Rows(0)("Version").ToString
    End Function

    Private Function FindSafeCitrixVersion(ByVal Ln As String)
        Dim SQL_Lnnogle As String = "SELECT TOP 1 * from Admin_afd WHERE   LicensNogle ='" & If(Ln, "").Replace("'", "''") & "' "
        Dim Citrix_info As DataSet = Funtioner.SQL_con(SQL_Lnnogle, "Admin", "", False, True)
        Return Citrix_info.Tables("Admin").Rows(0)("SafeVersionCitrix").ToString
    End Function

    ''' <summary>
    ''' Returns the license key for a user in a domain, or an empty string when none exists.
    ''' </summary>
    Private Function FindLicensFraDN(ByVal Users As String, ByVal Domaene As String)
        Dim retur As String = ""

        'Tls 1.2 skal bruges til kryptering
        ServicePointManager.SecurityProtocol = CType(3072, SecurityProtocolType)

        Dim DN2Lkeywebsrv As New DN2LkeySoapClient

        Dim UserWesrvice As DN2Lkey.AuthenticationHeader = New DN2Lkey.AuthenticationHeader
        UserWesrvice.UserName = "YOUR_SERVICE_USERNAME"
        UserWesrvice.Password = "YOUR_SERVICE_PASSWORD"

        ' User and domain travel as one encrypted string joined by Chr(255), and the service
        ' returns the encrypted key.
        Dim Useranddomain As Byte() = DN2Lkeywebsrv.User2Key(UserWesrvice, TripleDES.Encrypt(Users & Chr(255) & Domaene))
        retur = TripleDES.Decrypt(Useranddomain)
        Return retur
    End Function

    ''' <summary>
    ''' Returns the decrypted text of Ln.cr, or an empty string when the file is missing or has zero
    ''' length.
    ''' </summary>
    Private Function ReadLn()

        Dim DesStore As String = Funtioner.DrevC("n") & "\Nornetix\Sydabex\Nornetix\Ln.cr"
        Dim StrContent As String = ""
        Dim fileStr As FileStream

        If File.Exists(DesStore) Then

            Dim LN_file As String = DesStore.ToString
            Dim LN_f_O As New FileInfo(LN_file)
            fileStr = LN_f_O.OpenRead()
            Dim NumByteToRead As Long = fileStr.Length

            If NumByteToRead > 0 Then
                Dim Encrypteet As Byte() = New Byte(NumByteToRead - 1) {}
                ' The whole file is read into one buffer because the file holds a single encrypted
                ' block.
                fileStr.Read(Encrypteet, 0, NumByteToRead)
                fileStr.Close()

                StrContent = TripleDES.Decrypt(Encrypteet)

            End If

        End If

        Return StrContent

    End Function

    ''' <summary>
    ''' Rebuilds Ln.cr from the web service, but only when this executable has not already done so
    ''' or when forced. The file is rewritten only when its content differs from the new data or the
    ''' stored Windows user has changed.
    ''' </summary>
    Public Sub Skriv_filen_ny_installation(ByVal NylicensNogle As String, Optional ByVal forceWriteNewLicensfile As Boolean = False)

        'Check of exe er ændret, hvis den er, skal filen "slettes" da en ny nornetix kan være installeret ved siden af.
        '************************************
        Dim Exepath As String = System.Windows.Forms.Application.ExecutablePath.ToString
        Dim fileinfo As New FileInfo(Exepath)
        Dim ExeTime As String = fileinfo.CreationTime.ToString
        Dim Creat_time_exe As String = ""
        Creat_time_exe = Write_to_file_txt.Get_value_from_txt("Creat_time_exe")

        ' The stored creation time of the exe marks that the file was already written by this
        ' build; a reinstalled exe has a new time and triggers a rewrite.
        If (Creat_time_exe = ExeTime) Then


            If forceWriteNewLicensfile Then
                'Continue - we need to save the new licensfile.
            Else
                'allready created from this exe, exit sub!
                Exit Sub
            End If

        End If

        'slut exe tid
        '************************************'
        'Get admin data from central server
        '************************************
        Dim NorneTixAdmin_from_LN As String = ""
        Dim NewLnnogle As String = Funtioner.scrambleon(NylicensNogle)

        Try
            'Tls 1.2 skal bruges til kryptering
            ServicePointManager.SecurityProtocol = CType(3072, SecurityProtocolType)


            Dim Lnervice As New Licensnogle_webservices.LnSoapClient

            ' Allows the license service up to 60 seconds before the catch below ends the program.
            Lnervice.InnerChannel.OperationTimeout = New TimeSpan(0, 0, 60)
            NorneTixAdmin_from_LN = Lnervice.Licencsnogle(NewLnnogle) 'betyder.? at de første par bogstaver i streng fortæller hvor man finder admin info

        Catch ex As Exception

            MsgBox("Fejl på webservices - timeout - prøv igen - " & ex.Message.ToString)

            Application.Exit()
            Me.Close()
            Exit Sub

        End Try

        ' Spaces in the reply are turned back into line breaks before it is unscrambled.
        NorneTixAdmin_from_LN = NorneTixAdmin_from_LN.Replace(" ", vbCrLf)
        Dim NorneTixAdmin_from_LN_ar() As String = Funtioner.scrambleoff(NorneTixAdmin_from_LN).ToString.Split(vbCr)

        Serverstreng = NorneTixAdmin_from_LN_ar(3).ToString.Replace(vbLf, "")
        Databasenavn = NorneTixAdmin_from_LN_ar(4).ToString.Replace(vbLf, "")
        Username = NorneTixAdmin_from_LN_ar(5).ToString.Replace(vbLf, "")
        Password = NorneTixAdmin_from_LN_ar(6).ToString.Replace(vbLf, "")

        '************************************
        ' Write Licensnøgle to file
        '************************************

        Dim Str As String = NylicensNogle & vbCrLf & Funtioner.scrambleoff(NorneTixAdmin_from_LN) & "1" & vbCr & vbLf & Environment.MachineName & vbCr & vbLf & Environment.UserName

        CreateDirectory(Funtioner.DrevC("n") & "\Nornetix\Sydabex\Nornetix")
        Dim DesStore As String = Funtioner.DrevC("n") & "\Nornetix\Sydabex\Nornetix\Ln.cr" 'User Roaming
        Dim DesStoreNew As String = Funtioner.DrevC("n") & "\Nornetix\Sydabex\Nornetix\Lnnew.cr" 'User Roaming
        Dim Oldfilstr As String = ""

        If File.Exists(DesStore) Then
            Oldfilstr = ReadLn()
        End If

        ' With no old file, Oldfilstr is empty, so the array has one element and the comparison
        ' below forces a write.
        Dim NewLnnogleAr() As String = Oldfilstr.Split(vbCr)

        'Update if license info or user is changed...
        If Not (NewLnnogleAr.Length >= 10 AndAlso NewLnnogleAr(0) = NylicensNogle AndAlso NewLnnogleAr(1).Replace(vbLf, "") = NorneTixAdmin_from_LN_ar(0).Replace(vbLf, "") _
        AndAlso NewLnnogleAr(2).Replace(vbLf, "") = NorneTixAdmin_from_LN_ar(1).Replace(vbLf, "") AndAlso NewLnnogleAr(3).Replace(vbLf, "") = NorneTixAdmin_from_LN_ar(2).Replace(vbLf, "") _
        AndAlso NewLnnogleAr(4).Replace(vbLf, "") = NorneTixAdmin_from_LN_ar(3).Replace(vbLf, "") AndAlso NewLnnogleAr(5).Replace(vbLf, "") = NorneTixAdmin_from_LN_ar(4).Replace(vbLf, "") _
        AndAlso NewLnnogleAr(6).Replace(vbLf, "") = NorneTixAdmin_from_LN_ar(5).Replace(vbLf, "") AndAlso NewLnnogleAr(7).Replace(vbLf, "") = NorneTixAdmin_from_LN_ar(6).Replace(vbLf, "")) _
        OrElse NewLnnogleAr(10).Replace(vbLf, "") <> Environment.UserName Then

            If File.Exists(DesStoreNew) Then
                Try
                    File.Delete(DesStoreNew)
                Catch ex As Exception

                End Try
            End If
            ' The new content goes to Lnnew.cr first, so Ln.cr is replaced only after the new file
            ' has been written out.
            Dim EncryptedByte As Byte() = TripleDES.Encrypt(Str)
            Dim fileStr As New FileStream(DesStoreNew, FileMode.Create)
            fileStr.Write(EncryptedByte, 0, EncryptedByte.Length)
            fileStr.Close()

            If File.Exists(DesStoreNew) Then
                Try
                    File.Delete(DesStore)
                Catch ex As Exception

                End Try
                If File.Exists(DesStoreNew) Then
                    File.Move(DesStoreNew, DesStore)
                End If
            End If

            ' Recording the exe time makes later unforced calls from the same build skip all of
            ' this.
            Write_to_file_txt.Write_value_to_txt("Creat_time_exe", ExeTime)
            ' Resets the stored department choice so NorneTix asks for the section again at the
            ' next login.
            Write_to_file_txt.Write_value_to_txt("Set_Afd", "Spørg efter afsnit ved første login")

        End If

    End Sub

    Private Sub TextBox1_Keydown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles IndtastLicensNogleText.KeyDown

        If e.KeyCode = Keys.Enter Then

            Licens_OK()

        End If

    End Sub

    ''' <summary>
    ''' Also called by the Enter key in the license box. Any typed key is saved (forced) and
    ''' launched without a local check; an unknown key fails in the web service or in the database
    ''' lookups.
    ''' </summary>
    Private Sub Licens_OK() Handles Button1.Click

        Skriv_filen_ny_installation(IndtastLicensNogleText.Text, True)
        StartApp(IndtastLicensNogleText.Text)

    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click

        ' Closes the form without saving anything or starting NorneTix.
        Me.Close()

    End Sub

End Class
