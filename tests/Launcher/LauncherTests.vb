Imports System.Net
Imports System.Net.Sockets
Imports ICSharpCode.SharpZipLib.Zip

''' <summary>
''' The launcher's jobs under Mono and Xvfb. Each runs in an AppDomain of its own that reads the launcher's own
''' app.config (the SOAP stand-in at 127.0.0.1:8090, the SQL Server stand-in at 127.0.0.1,14330) and keeps its forms
''' apart from other tests, as the launcher calls Application.Exit when the licence service refuses. The directory is
''' slapd from stubs/ldap, started here when it is not running.
''' </summary>
Public Class LauncherTests

    Private Shared Function Run(job As String, ParamArray args() As Object) As String()
        Return CType(StandIn.InDomain(GetType(LauncherJobs), "NorneTixLauncher.exe.config", job, args), String()).Select(Function(s) s.Replace(vbLf, " ")).ToArray
    End Function

    ''' <summary>Without the SOAP stand-in the launcher would fall back to the directory servers its code names.</summary>
    Private Shared Function Login(user As String, password As String, withEnter As Boolean) As String()
        StandIn.Ensure(8090, StandIn.SoapServer)
        Dim slapd = Path.Combine(Path.GetDirectoryName(GetType(LauncherTests).Assembly.Location), "..", "..", "..", "..", "stubs", "ldap", "slapd.sh")
        Process.Start("bash", """" & slapd & """").WaitForExit()
        Return Run("Login", user, password, withEnter)
    End Function

    <Fact>
    Public Sub Login_button_with_a_field_empty_asks_for_user_name_and_password()
        Assert.Equal({"Der mangler brugernavn / password", "TabPage1 / TabPage1"}, Login("tester", "", False))
    End Sub

    <Fact>
    Public Sub Enter_logs_in_at_the_directory_and_a_user_without_key_is_sent_to_the_licence_tab()
        Dim shown = Login("cn=tester,dc=nornetix,dc=test", "test123", True)
        Assert.Equal({"Du er ikke tilknyttet en afdeling i NorneTix - kontakt din planlægger eller indtast licensnøgle",
                      "TabPage1,distinguishedNametab,IndtastLicensNogle / TabPage1"}, shown)
    End Sub

    <Fact>
    Public Sub A_wrong_password_is_refused_by_the_directory()
        Dim shown = Login("cn=tester,dc=nornetix,dc=test", "wrong", True)
        Assert.Equal({"Forkert Brugernavn/Password - Vælg fanebladet 'Indtast licensnøgle'", "TabPage1,IndtastLicensNogle / TabPage1"}, shown)
    End Sub

    <Fact>
    Public Sub Licens_without_password_opens_the_licence_tab()
        Assert.Equal({"Indtast licensnøgle", "TabPage1,IndtastLicensNogle / IndtastLicensNogle"}, Login("licens", "", False))
    End Sub

    <Fact>
    Public Sub A_typed_key_is_refused_by_the_licence_service_and_the_database()
        StandIn.SqlServer()
        Dim shown = Run("Licence", "NO-SUCH-KEY")
        Assert.Equal("Indtast licensnøgle", shown(0))
        Assert.StartsWith("Fejl på webservices - timeout - prøv igen - ", shown(1))
        ' No version found for the key: StartApp ends in its safe mode, whose look-up refuses too, and starts nothing.
        Assert.Equal({"Starter NorneTix Safemode", "closed"}, shown.Skip(shown.Length - 2))
    End Sub

    Private Shared ReadOnly InstallFolder As String = Path.GetDirectoryName(Path.GetFullPath(Environment.GetCommandLineArgs()(0)))

    ''' <summary>Runs StartApp's update of a version folder from a local HTTP server that holds one version's zip.</summary>
    Private Shared Function UpdateFrom(served As String, version As String) As String()
        Dim zip = Path.Combine(Path.GetTempPath(), "launcher-" & Guid.NewGuid.ToString)
        Directory.CreateDirectory(Path.Combine(zip, "Resources"))
        File.WriteAllBytes(Path.Combine(zip, "Resources", "Red_Ball.png"), {1})
        File.WriteAllText(Path.Combine(zip, "NorneTix.exe"), "program")
        Call New FastZip().CreateZip(zip & ".zip", zip, True, "")
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim url = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port & "/"
        probe.Stop()
        Dim server As New HttpListener
        server.Prefixes.Add(url)
        server.Start()
        server.BeginGetContext(Sub(r)
                                   Dim c = server.EndGetContext(r)
                                   If c.Request.Url.AbsolutePath = "/" & served & "/Nornetix_install.zip" Then
                                       Dim b = File.ReadAllBytes(zip & ".zip")
                                       c.Response.OutputStream.Write(b, 0, b.Length)
                                   Else
                                       c.Response.StatusCode = 404
                                   End If
                                   c.Response.Close()
                               End Sub, Nothing)
        Directory.CreateDirectory(Path.Combine(InstallFolder, version))
        Try
            Return Run("UpdateCitrix", version, url)
        Finally
            server.Close()
            Directory.Delete(zip, True)
            File.Delete(zip & ".zip")
        End Try
    End Function

    <Fact>
    Public Sub UpdateCitrix_downloads_and_unpacks_the_version()
        Dim version = "test-" & Guid.NewGuid.ToString
        Try
            Assert.Equal({"TabPage1 / TabPage1"}, UpdateFrom(version, version))
            Assert.True(File.Exists(Path.Combine(InstallFolder, version, "NorneTix.exe")))
            Assert.True(File.Exists(Path.Combine(InstallFolder, version, "Red_Ball.png")))
            Assert.False(Directory.Exists(Path.Combine(InstallFolder, "ZIP")))
        Finally
            Directory.Delete(Path.Combine(InstallFolder, version), True)
        End Try
    End Sub

    <Fact>
    Public Sub UpdateCitrix_removes_the_version_folder_when_the_download_fails()
        Dim version = "test-" & Guid.NewGuid.ToString
        Dim shown = UpdateFrom("other", version)
        Assert.StartsWith("An error occurred while downloading file.", shown(0))
        Assert.False(Directory.Exists(Path.Combine(InstallFolder, version)))
        Assert.False(Directory.Exists(Path.Combine(InstallFolder, "ZIP")))
    End Sub
End Class
