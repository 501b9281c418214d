Imports System.Data.SqlClient
Imports NORNETIX

''' <summary>
''' The program's own data access, connect_db on the connection string DatoHelper.conn builds from the
''' licence file's fields, against the SQL Server stand-in (started here when it is not running). Each job
''' runs in an AppDomain of its own, so its connection fields are not shared with other tests.
''' </summary>
Public Class DataAccessTests

    Private Shared Function Run(job As String) As String()
        StandIn.SqlServer()
        Return CType(StandIn.InDomain(GetType(DataAccessJobs), "NorneTix.exe.config", job, "T" & Guid.NewGuid.ToString("N")), String())
    End Function

    <Fact>
    Public Sub SQL_conV2_reads_an_insert_saves_through_its_command_builder_and_reports_a_failing_statement()
        Assert.Equal({"1", "Anne|12345678", "True", "Anne Berg|12345678;Bo|87654321", "False"}, Run("RoundTrip"))
    End Sub

    ' The day log appends each entry to the column's text (ISNULL(Log_Function, '') + @Linje).
    <Fact>
    Public Sub The_day_log_appends_its_entries()
        Assert.Equal({"7", "Sat ind", "1", "8", "Taget ud", "1"}, Run("DayLog"))
    End Sub

    ' A save given another connection string (another installation's database) is made there, whether or
    ' not the program's own database can be reached.
    <Fact>
    Public Sub A_save_on_another_connection_does_not_need_the_programs_own_database()
        Assert.Equal({"True", "Anne Berg|12345678"}, Run("AnotherConn"))
    End Sub

    ' The department's user list goes by SFTP only to a server that shows the host key the config names for
    ' it (appSettings "SftpHostKey:<server>"): with another key named the connection ends before the log-in,
    ' with the server's own key the log-in is tried (and refused, as the user is unknown). The server is
    ' Debian's sshd (openssh-server) on 127.0.0.1:22 with a host key of the test's own.
    <Fact>
    Public Sub The_user_list_is_sent_only_to_a_server_with_the_host_key_named_for_it()
        StandIn.SqlServer()
        Dim d = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, "Sftp-" & Guid.NewGuid.ToString("N"))).FullName
        For Each Noegle In {"vaert", "anden"}
            Process.Start(New ProcessStartInfo("ssh-keygen", "-q -t ed25519 -N """" -f " & d & "/" & Noegle) With {.UseShellExecute = False}).WaitForExit()
        Next
        File.WriteAllText(d & "/sshd_config", "ListenAddress 127.0.0.1" & vbLf & "Port 22" & vbLf & "HostKey " & d & "/vaert" & vbLf & "PidFile " & d & "/pid" & vbLf & "UsePAM no" & vbLf)
        Directory.CreateDirectory("/run/sshd")
        Dim sshd = Process.Start(New ProcessStartInfo("/usr/sbin/sshd", "-D -e -f " & d & "/sshd_config") With {.UseShellExecute = False})
        Try
            Vent(Function() File.Exists(d & "/pid"))
            Dim r As New List(Of String)
            For Each Noegle In {"anden", "vaert"}
                Dim p = Process.Start(New ProcessStartInfo("ssh-keygen", "-lf " & d & "/" & Noegle & ".pub") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                Dim Config = d & "/" & Noegle & ".config"
                File.WriteAllText(Config, File.ReadAllText(Path.Combine(Path.GetDirectoryName(GetType(DataAccessJobs).Assembly.Location), "NorneTix.exe.config")).Replace("<configuration>", "<configuration><appSettings><add key=""SftpHostKey:127.0.0.1"" value=""" & p.StandardOutput.ReadToEnd.Split(" "c)(1) & """ /></appSettings>"))
                r.Add(CStr(StandIn.InDomain(GetType(DataAccessJobs), Config, "Sftp", "T" & Guid.NewGuid.ToString("N"))))
            Next
            Assert.Equal({"SshConnectionException", "SshAuthenticationException"}, r)
        Finally
            sshd.Kill()
            sshd.WaitForExit()
            Directory.Delete(d, True)
        End Try
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain with the program's config.</summary>
Public Class DataAccessJobs
    Inherits MarshalByRefObject

    Private Shared Function P(key As String) As SqlParameter()
        Forbind("NorneTixData")
        ParameterGrouddata.Lokalnogle = key
        Return {New SqlParameter("@Lnogle", key)}
    End Function

    Private Shared Function Rows(t As DataTable) As String
        Return String.Join(";", t.Rows.Cast(Of DataRow).Select(Function(x) x("Navn") & "|" & x("Tlf")))
    End Function

    Public Function RoundTrip(key As String) As String()
        Dim r As New List(Of String)
        r.Add(connect_db.SQL_command("INSERT INTO Tlf (Lnogle, Navn, Tlf) VALUES (@Lnogle, 'Anne', '12345678')", "DataAccessTests", P(key), False).ToString)
        r.Add(Rows(CType(connect_db.SQL_conV2("SELECT Navn, Tlf FROM Tlf WHERE Lnogle = @Lnogle", "Tlf", "DataAccessTests", P(key), False, False), DataSet).Tables("Tlf")))
        ' The command builder asks the stand-in for the key columns of the parameterised SELECT (SET FMTONLY).
        Dim o = CType(connect_db.SQL_conV2("SELECT * FROM Tlf WHERE Lnogle = @Lnogle", "Tlf", "DataAccessTests", P(key), True, False), Object())
        Dim ds = CType(o(0), DataSet)
        ds.Tables("Tlf").Rows(0)("Navn") = "Anne Berg"
        ds.Tables("Tlf").Rows.Add(Nothing, key, "Bo", Nothing, "87654321")
        r.Add((connect_db.SQL_SaveDatasetV2(ds, CType(o(1), SqlDataAdapter), "Tlf", "DataAccessTests", P(key), False) Is Nothing).ToString)
        r.Add(Rows(CType(connect_db.SQL_conV2("SELECT Navn, Tlf FROM Tlf WHERE Lnogle = @Lnogle ORDER BY Id1", "Tlf", "DataAccessTests", P(key), False, False), DataSet).Tables("Tlf")))
        ' With StopAtError off a failing statement hands back the DataSet without the table, at once.
        r.Add(CType(connect_db.SQL_conV2("SELECT * FROM NoSuchTable WHERE Lnogle = @Lnogle", "Tlf", "DataAccessTests", P(key), False, False), DataSet).Tables.Contains("Tlf").ToString)
        Return r.ToArray
    End Function

    Public Function AnotherConn(key As String) As String()
        connect_db.SQL_command("INSERT INTO Tlf (Lnogle, Navn, Tlf) VALUES (@Lnogle, 'Anne', '12345678')", "DataAccessTests", P(key), False)
        Dim o = CType(connect_db.SQL_conV2("SELECT * FROM Tlf WHERE Lnogle = @Lnogle", "Tlf", "DataAccessTests", P(key), True, False), Object())
        CType(o(0), DataSet).Tables("Tlf").Rows(0)("Navn") = "Anne Berg"
        Dim Anden As String = DatoHelper.conn(0)
        ParameterGrouddata.Serverstreng = "127.0.0.1,1"
        Dim r As New List(Of String) From {(connect_db.SQL_SaveDatasetV2(CType(o(0), DataSet), CType(o(1), SqlDataAdapter), "Tlf", "DataAccessTests", {New SqlParameter("@Lnogle", key)}, False, Anden) Is Nothing).ToString}
        r.Add(Rows(CType(connect_db.SQL_conV2("SELECT Navn, Tlf FROM Tlf WHERE Lnogle = @Lnogle", "Tlf", "DataAccessTests", P(key), False, False), DataSet).Tables("Tlf")))
        Return r.ToArray
    End Function

    ''' <summary>The department's user list sent to the SFTP server on 127.0.0.1: the type of the error it ends in.</summary>
    Public Function Sftp(key As String) As String
        P(key)
        Try
            UploadUserFileToFTP.UploadUserFilToFTP("127.0.0.1", "sftpukendt", "kode", "/tmp/Users.csv")
            Return "sendt"
        Catch ex As Exception
            Return ex.GetType.Name
        End Try
    End Function

    Public Function DayLog(key As String) As String()
        connect_db.SQL_command("INSERT INTO Ugeplan (Dato, Aplan, Lnogle) VALUES (20240506, 1, @Lnogle)", "DataAccessTests", P(key), False)
        Plan_log.Ugeplan_log_Function(7, "Sat ind", 1, 20240506, 1, 3)
        Plan_log.Ugeplan_log_Function(8, "Taget ud", 1, 20240506, 1, 3)
        Return CType(connect_db.SQL_conV2("SELECT Log_Function FROM Ugeplan WHERE Lnogle = @Lnogle", "Log", "DataAccessTests", P(key), False, False), DataSet).Tables("Log").Rows(0)(0).ToString.Trim(Chr(255)).Split(Chr(255)).SelectMany(Function(l) l.Split(Chr(254)).Where(Function(f, i) i = 0 OrElse i = 2 OrElse i = 4)).ToArray
    End Function
End Class
