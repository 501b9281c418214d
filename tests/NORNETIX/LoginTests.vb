Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Independentsoft.Exchange
Imports NORNETIX

''' <summary>
''' The start path behind the licence: the sample department loaded by Loginform's own steps, a log-in
''' and Nyheder, on a database of its own in the SQL Server stand-in (sample.sql, a password for anne, a
''' news item) and a mail store of its own. Each job runs in an AppDomain of its own with the program's
''' config; no licence file is made, so the log-out's Loginform stops at the licence window again.
''' </summary>
<Collection("Mail store")>
Public Class LoginTests

    Private Shared Function Run(job As String) As String()
        StandIn.SqlServer()
        StandIn.Soap()
        Return CType(StandIn.InDomain(GetType(LoginJobs), "NorneTix.exe.config", job), String())
    End Function

    ' Nyheder lists the unread news and, under its mail button, the folders and unread mail of the
    ' user's mailbox; closing it logs out (FullLog) and shows Loginform, which lets the user go.
    <Fact>
    Public Sub A_password_login_opens_Nyheder_with_news_and_mail_and_log_out_shows_the_login_again()
        Assert.Equal({"Anne Andersen|True", "Nyhed|Bo Berg|Personalemøde", "Ulæst,Inbox,Sent Items,Contacts,Deleted Items,Drafts,Notes,Tasks", "Email|bo|Vagtbytte",
                      "True|True|OpstartLDAP", "Login OK,Logout OK", ""}, Run("LoginAndLogout"))
    End Sub

    ' A wrong or empty password is refused by the stored Encoder text and by the Hash service alike.
    <Fact>
    Public Sub A_wrong_password_is_refused_by_each_method()
        Assert.Equal({"False|False|True", "False|True", "Forkert brugernavn eller kodeord"}, Run("WrongPassword"))
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain; message boxes are closed and kept as they show.</summary>
Public Class LoginJobs
    Inherits MarshalByRefObject

    Private ReadOnly Shown As New List(Of String)
    Private WithEvents Closer As New Timer With {.Interval = 100}

    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then
                Shown.Add(Beskedtekst(f))
                f.Close()
            End If
        Next
    End Sub

    Private Shared Function Sql(q As String, ParamArray p() As SqlParameter) As DataTable
        Return CType(connect_db.SQL_con(q, "T", "LoginTests", p), DataSet).Tables("T")
    End Function

    ''' <summary>
    ''' The fields the licence file gives (lasfil), a fresh database with the sample data and anne's
    ''' password, and the department as Loginform loads it once the licence key has chosen DEMO01.
    ''' </summary>
    Private Function Afdeling(MedPost As Boolean) As Loginform
        Closer.Start()
        AddHandler Application.ThreadException, Sub(s, e) Shown.Add("Fejl: " & e.Exception.Message)
        Forbind("LoginTests" & Guid.NewGuid.ToString("N"))
        connect_db.SQL_command(File.ReadAllText(Path.Combine(StandIn.Top, "003_NORNETIX", "src", "Database", "sample.sql")), "LoginTests", Nothing, False)
        ' The department's settings that a real database holds and the sample leaves empty.
        connect_db.SQL_command("UPDATE Admin_afd SET ExchangeAppointmentShow = 'False', UserCodeDBFromDate = '20000101'", "LoginTests", Nothing, False)
        connect_db.SQL_command("UPDATE Bruger_a SET Pass = @Pass WHERE Bruger = 'anne'", "LoginTests", {New SqlParameter("@Pass", Encoder.Encodetext("hemmelig"))}, False)
        If MedPost Then
            Environment.SetEnvironmentVariable("NORNETIX_MAILSTORE", Path.Combine(Path.GetTempPath(), ParameterGrouddata.Databasenavn))
            connect_db.SQL_command("UPDATE Admin_server SET EWS_server = 'http://127.0.0.1/EWS/Exchange.asmx', EWS_server_version = 'Exchange2010'", "LoginTests", Nothing, False)
            connect_db.SQL_command("INSERT INTO Rum (Lnogle, Rum) VALUES ('DEMO01', 'Alle')", "LoginTests", Nothing, False)
            connect_db.SQL_command("INSERT INTO Nyheder (Lnogle, Dato, Tid, Overskrift, Nyheder, Set1, Setgem, Vis, Afd, Bet, Rumnr, Oprettet, Udlober, Tilfoj, Hoj_prioitet, Afsender) SELECT 'DEMO01', 20240601, '8:00', 'Personalemøde', 'Torsdag kl. 14', '-', '-', '-11-', 1, 1, 1, Id1, 30000101, 0, 0, '' FROM Bruger_a WHERE Bruger = 'bo'", "LoginTests", Nothing, False)
            Dim bo As New Service("http://127.0.0.1/EWS/Exchange.asmx", New Net.NetworkCredential("bo", ""))
            Dim m As New Independentsoft.Exchange.Message With {.Subject = "Vagtbytte", .Body = New Body("Kan du tage min vagt?")}
            m.ToRecipients.Add(New Mailbox("anne"))
            bo.Send(bo.CreateItem(m))
        End If
        ParameterGrouddata.Lokalnogle = "DEMO01"
        Dim f = NORNETIX.My.MyProject.Forms.Loginform
        f.Afdeling_Load()
        Return f
    End Function

    Private Shared Function Raekker(g As DataGridView) As String
        Return String.Join(",", g.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("Type").Value & "|" & r.Cells("Navn").Value & "|" & r.Cells("Overskrift").Value))
    End Function

    ''' <summary>Closes the open windows, also those that closing one opens (Nyheder opens Loginform).</summary>
    Private Sub LukAlle()
        For i = 1 To 20
            If Application.OpenForms.Count = 0 Then Exit For
            Application.OpenForms(0).Close()
            Application.DoEvents()
        Next
        Closer.Stop()
    End Sub

    Public Function LoginAndLogout() As String()
        Dim f = Afdeling(True)
        f.Login("anne", "hemmelig", False)
        Dim n = NORNETIX.My.MyProject.Forms.Nyheder
        Dim r As New List(Of String) From {Plan_funk.Logon_user.Navn & "|" & n.Visible}
        Vent(Function() n.EmailDGV.Rows.Count > 0 AndAlso n.UlastEmail.Enabled AndAlso Module3.listfolder_treenode.Nodes.Count > 0)
        r.Add(Raekker(n.EmailDGV))
        n.UlastEmail.PerformClick()
        Vent(Function() Raekker(n.EmailDGV).StartsWith("Email"))
        r.Add(String.Join(",", n.EmailTreeview.Nodes.Cast(Of TreeNode).Select(Function(t) t.Text)))
        r.Add(Raekker(n.EmailDGV))
        n.Close()
        Vent(Function() Plan_funk.Logon_user Is Nothing)
        r.Add(n.IsDisposed & "|" & (Plan_funk.Logon_user Is Nothing) & "|" & String.Join(",", Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).Select(Function(x) x.Name)))
        r.Add(String.Join(",", Sql("SELECT Handling FROM FullLog ORDER BY Id1").Rows.Cast(Of DataRow).Select(Function(x) x(0))))
        LukAlle()
        Directory.Delete(Path.Combine(Path.GetTempPath(), ParameterGrouddata.Databasenavn), True)
        Environment.SetEnvironmentVariable("NORNETIX_MAILSTORE", Nothing)
        r.Add(String.Join(",", Shown.Where(Function(s) s.StartsWith("Fejl:") OrElse s.StartsWith("Forkert"))))
        Return r.ToArray
    End Function

    Public Function WrongPassword() As String()
        Dim f = Afdeling(False)
        Dim r As New List(Of String) From {f.Login("anne", "forkert", False) & "|" & f.Login("bo", "", False) & "|" & (Plan_funk.Logon_user Is Nothing)}
        ParameterGrouddata.LoginMetode = "hash"
        ' The hash is stored as RedigerData stores a new password under this method.
        connect_db.SQL_command("UPDATE Bruger_a SET Pass = @Pass WHERE Bruger = 'anne'", "LoginTests", {New SqlParameter("@Pass", New Hash.HashSoapClient().NewHash(New Hash.AuthenticationHeader With {.UserName = ParameterGrouddata.WsAuthUsername, .Password = ParameterGrouddata.WsAuthPassword}, TripleDES.Encrypt("hemmelig")))}, False)
        r.Add(f.Login("anne", "forkert", False) & "|" & f.Login("anne", "hemmelig", False))
        LukAlle()
        r.Add(String.Join(",", Shown.Where(Function(s) s.StartsWith("Forkert")).Distinct))
        Return r.ToArray
    End Function
End Class
