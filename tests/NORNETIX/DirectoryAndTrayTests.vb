Imports System.Reflection
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' The log-in's directory check and the tray window after a log-in, on MiscJobs' department of their own
''' (a database with a Guid in its name), each job in an AppDomain of its own with the program's config.
''' </summary>
Public Class DirectoryAndTrayTests

    Private Shared Function Run(job As String) As String()
        StandIn.SqlServer()
        StandIn.Soap()
        Return CType(StandIn.InDomain(GetType(DirectoryAndTrayJobs), "NorneTix.exe.config", job, "T" & Guid.NewGuid.ToString("N")), String())
    End Function

    ' With Login_metode LDAP an empty password would bind anonymously; it is refused as a wrong one.
    <Fact>
    Public Sub The_directory_log_in_refuses_an_empty_password()
        Process.Start("bash", """" & Path.Combine(StandIn.Top, "stubs", "ldap", "slapd.sh") & """").WaitForExit()
        Assert.Equal({"False|Forkert brugernavn eller kodeord"}, Run("TomtKodeord"))
    End Sub

    ' After a log-in the program's tray icon opens the tray window, whose Kalender opens the user's month.
    <Fact>
    Public Sub After_a_log_in_the_tray_icon_opens_the_tray_window_and_its_calendar_the_users_month()
        Assert.Equal({"True", "Personlig plan - Anne Ask|"}, Run("Ikon"))
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain on MiscJobs' department and log-in.</summary>
Public Class DirectoryAndTrayJobs
    Inherits MiscJobs

    Public Function TomtKodeord(k As String) As String()
        Afdeling(k, "LDAP", Db:="DirectoryAndTrayTests" & k)
        Dim r As New List(Of String) From {Login("cn=tester,dc=nornetix,dc=test", "") & "|" & String.Join(",", Shown.Where(Function(x) x.StartsWith("Forkert") OrElse x.StartsWith("Fejl:")))}
        LukAlle()
        Return r.ToArray
    End Function

    Public Function Ikon(k As String) As String()
        Afdeling(k, "", Db:="DirectoryAndTrayTests" & k)
        Login("anne", "hemmelig")
        ' The tray icons the open windows show; the user clicks the one there is.
        Dim Bakke = Application.OpenForms.Cast(Of Form).SelectMany(Function(f) f.GetType.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(NotifyIcon)).Select(Function(x) CType(x.GetValue(f), NotifyIcon))) _
            .Single(Function(i) i IsNot Nothing AndAlso i.Visible AndAlso i.Icon IsNot Nothing)
        GetType(NotifyIcon).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Bakke, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
        Vent(300)
        Dim s As Form = Vindue("Systrayform")
        Dim r As New List(Of String) From {s.Visible.ToString}
        Klik(Ctl(s, "BotKalender"))
        r.Add(String.Join(",", Application.OpenForms.Cast(Of Form).Where(Function(x) TypeOf x Is PlanPersonlig).Select(Function(x) x.Text)) & "|" & String.Join(",", Shown.Where(Function(x) x.StartsWith("Du skal") OrElse x.StartsWith("Fejl:"))))
        LukAlle()
        Return r.ToArray
    End Function
End Class
