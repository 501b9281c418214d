''' <summary>
''' The launcher's log-in at the directory (slapd from stubs/ldap) with a wrong password, in an AppDomain of its own
''' with the launcher's app.config, as LauncherTests runs it.
''' </summary>
Public Class LauncherPasswordTests

    ' The directory refuses the bind (LDAP result 49, invalid credentials): the user is told the user name or
    ' password is wrong, not that the directory can't be reached, and the licence tab is offered.
    <Fact>
    Public Sub A_wrong_password_is_reported_as_a_wrong_user_name_or_password()
        StandIn.Ensure(8090, StandIn.SoapServer)
        Process.Start("bash", """" & Path.Combine(StandIn.Top, "stubs", "ldap", "slapd.sh") & """").WaitForExit()
        Assert.Equal({"Forkert Brugernavn/Password - Vælg fanebladet 'Indtast licensnøgle'", "TabPage1,IndtastLicensNogle / TabPage1"},
                     CType(StandIn.InDomain(GetType(LauncherJobs), "NorneTixLauncher.exe.config", "Login", "cn=tester,dc=nornetix,dc=test", "wrong", True), String()))
    End Sub
End Class
