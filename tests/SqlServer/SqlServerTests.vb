Imports System.Data
Imports System.Data.SqlClient
Imports NorneTixLauncher

''' <summary>
''' The launcher's own data access, Funtioner.SQL_con on the connection string Funtioner.conn builds from its
''' start lines, against the SQL Server stand-in (started here when it is not running). Each job runs in an
''' AppDomain of its own that reads the launcher's app.config, as the launcher does.
''' </summary>
Public Class SqlServerTests

    Private Shared Function Run(job As String, key As String) As String()
        StandIn.SqlServer()
        Return CType(StandIn.InDomain(GetType(SqlServerJobs), "NorneTixLauncher.exe.config", job, key), String())
    End Function

    <Fact>
    Public Sub SQL_con_reads_an_inserted_department_and_saves_a_change_through_its_command_builder()
        Dim key = "NTX-" & Guid.NewGuid.ToString
        Assert.Equal({"Afd " & key, "9.1|\\share\nornetix", "Afdeling to", "1"}, Run("RoundTrip", key))
    End Sub

    <Fact>
    Public Sub A_failing_statement_is_a_SqlException_and_SQL_con_returns_without_the_table()
        Assert.Equal({"208", "False"}, Run("Failing", "NoSuchTable"))
    End Sub
End Class

''' <summary>The jobs, run inside the launcher's AppDomain.</summary>
Public Class SqlServerJobs
    Inherits MarshalByRefObject

    Public Function RoundTrip(key As String) As String()
        Dim r As New List(Of String)
        Using c As New SqlConnection(Funtioner.conn(0))
            c.Open()
            Dim ins As New SqlCommand("INSERT INTO Admin_server (Miljo, Opdaterings_Folder) VALUES (@m, @f); INSERT INTO Admin_afd (Lnogle, Lnavn, LicensNogle, Miljo, Version) VALUES (@l, @n, @k, @m, '9.1'); SELECT SCOPE_IDENTITY()", c)
            ins.Parameters.AddWithValue("@m", "M" & key)
            ins.Parameters.AddWithValue("@f", "\\share\nornetix")
            ins.Parameters.AddWithValue("@l", "L" & key)
            ins.Parameters.AddWithValue("@n", "Afd " & key)
            ins.Parameters.AddWithValue("@k", key)
            Dim id = CInt(ins.ExecuteScalar())
            Dim sel As New SqlCommand("SELECT Lnavn FROM Admin_afd WHERE Id1 = @id AND LicensNogle = @k", c)
            sel.Parameters.AddWithValue("@id", id)
            sel.Parameters.AddWithValue("@k", key)
            r.Add(CStr(sel.ExecuteScalar()))
        End Using
        ' The launcher's look-up of a key's version and update folder (Form1.FindUpdatefolder).
        Dim ds = CType(Funtioner.SQL_con("SELECT TOP 1 Version, Admin_server.Opdaterings_Folder FROM Admin_afd INNER JOIN Admin_server ON Admin_afd.Miljo = Admin_server.Miljo where LicensNogle = '" & key & "'", "Admin", "", False, True), DataSet)
        r.Add(ds.Tables("Admin").Rows(0)("Version").ToString & "|" & ds.Tables("Admin").Rows(0)("Opdaterings_Folder").ToString)
        Dim o = CType(Funtioner.SQL_con("SELECT TOP 1 * from Admin_afd WHERE   LicensNogle ='" & key & "' ", "Admin", "", True, True), Object())
        Dim edit = CType(o(0), DataSet)
        edit.Tables("Admin").Rows(0)("Lnavn") = "Afdeling to"
        Dim saved = CType(o(1), SqlDataAdapter).Update(edit, "Admin")
        r.Add(CType(Funtioner.SQL_con("SELECT Lnavn FROM Admin_afd WHERE LicensNogle = '" & key & "'", "Admin", "", False, True), DataSet).Tables("Admin").Rows(0)(0).ToString)
        r.Add(saved.ToString)
        Return r.ToArray
    End Function

    Public Function Failing(table As String) As String()
        Dim number = ""
        Using c As New SqlConnection(Funtioner.conn(0))
            c.Open()
            Try
                Call New SqlCommand("SELECT * FROM " & table, c).ExecuteScalar()
            Catch ex As SqlException
                number = ex.Number.ToString
            End Try
        End Using
        ' With StopAtError off SQL_con hands back what it filled so far, without retrying.
        Return {number, CType(Funtioner.SQL_con("SELECT * FROM " & table, "Admin", "", False, False), DataSet).Tables.Contains("Admin").ToString}
    End Function
End Class
