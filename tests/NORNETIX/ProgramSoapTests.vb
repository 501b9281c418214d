Imports System.Data.SqlClient
Imports NORNETIX

''' <summary>
''' The program's loaders of the code table and the job titles against the SOAP stand-in, in a domain
''' that reads NorneTix.exe.config as the program does; the code and title caches are the SQL Server stand-in's.
''' </summary>
Public Class ProgramSoapTests

    Public Class Probe
        Inherits MarshalByRefObject

        ''' <summary>Points the program at a database of the SQL stand-in holding its Admin_server row.</summary>
        Private Sub Database()
            Forbind("SoapTests")
            ' Miljo has to be set before the command below, because its @m parameter is read from
            ' it.
            ParameterGrouddata.Miljo = "SoapTests"
            ' The row is inserted only when none exists for this Miljo, so repeated calls against
            ' one database still leave a single row.
            Using con As New SqlConnection(DatoHelper.conn("")), cmd As New SqlCommand("IF OBJECT_ID('Admin_server') IS NULL CREATE TABLE Admin_server (Id1 int IDENTITY(1,1) NOT NULL PRIMARY KEY, Miljo nvarchar(50) NULL, MTTKoder nvarchar(max) NULL, Helligdage nvarchar(max) NULL, Titel nvarchar(max) NULL); " &
                                                                                        "IF NOT EXISTS (SELECT * FROM Admin_server WHERE Miljo = @m) INSERT INTO Admin_server (Miljo, MTTKoder, Helligdage, Titel) VALUES (@m, '', '', '')", con)
                cmd.Parameters.AddWithValue("@m", ParameterGrouddata.Miljo)
                con.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Public Function Holidays() As String()
            Database()
            ParameterMttKoder_Helligdage.load_mttkoder("MTTKoder2_V3")
            Dim found As New List(Of String)
            For i = 0 To ParameterMttKoder_Helligdage.Helligdagemax - 1
                ' Each holiday becomes "name|dates|kind", and the tests split the dates on commas.
                found.Add(ParameterMttKoder_Helligdage.Helligdage(i, 0) & "|" & ParameterMttKoder_Helligdage.Helligdage(i, 1) & "|" & ParameterMttKoder_Helligdage.Helligdage(i, 2))
            Next
            ' The last entry summarises the code table: its count and two cells of row 4, expected
            ' as "codes 11 FE fe".
            found.Add("codes " & ParameterMttKoder_Helligdage.maxMTTKoder & " " & ParameterMttKoder_Helligdage.MTTKoder(4, 1) & " " & ParameterMttKoder_Helligdage.MTTKoder(4, 11))
            Return found.ToArray
        End Function

        Public Function Titles() As String()
            Database()
            ParameterTitler.load_Titel()
            Return Enumerable.Range(0, ParameterTitler.maxTitel).Select(Function(i) ParameterTitler.Titel(i, 0)).ToArray
        End Function
    End Class

    Private Shared Function InProgramDomain(Of T)(work As Func(Of Probe, T)) As T
        StandIn.Soap()
        StandIn.SqlServer()
        Dim dir = Path.GetDirectoryName(GetType(Probe).Assembly.Location)
        ' The application base is the test assembly's folder, so Probe's assembly can load in the
        ' new domain.
        Dim dom = AppDomain.CreateDomain("soap", Nothing, New AppDomainSetup With {.ApplicationBase = dir, .ConfigurationFile = Path.Combine(dir, "NorneTix.exe.config")})
        Try
            ' Probe inherits MarshalByRefObject, so this is a proxy and work's calls run in the
            ' program's domain.
            Return work(CType(dom.CreateInstanceAndUnwrap(GetType(Probe).Assembly.FullName, GetType(Probe).FullName), Probe))
        Finally
            ' Unloading discards the program's shared static caches, so every test loads from
            ' scratch.
            AppDomain.Unload(dom)
        End Try
    End Function

    <Fact>
    Public Sub The_holidays_of_each_year_come_with_the_code_table()
        Dim found = InProgramDomain(Function(p) p.Holidays())
        Dim easterMonday = found.Single(Function(h) h.StartsWith("2. påskedag|")).Split("|"c)
        Assert.Contains("20240401", easterMonday(1).Split(","c))
        Assert.Contains("20250421", easterMonday(1).Split(","c))
        Assert.Equal("Hel", easterMonday(2))
        Assert.Equal("", found.Single(Function(h) h.StartsWith("Grundlovsdag|")).Split("|"c)(2))
        Assert.DoesNotContain("20240426", found.Single(Function(h) h.StartsWith("Store bededag|")).Split("|"c)(1).Split(","c))
        Assert.Equal("codes 11 FE fe", found.Last)
    End Sub

    <Fact>
    Public Sub The_job_titles_are_read_with_their_letters()
        Assert.Contains("Social- og sundhedshjælper", InProgramDomain(Function(p) p.Titles()))
    End Sub

    ' A title that begins with an upper-case Å (sent as A_A) is read with its Å.
    <Fact>
    Public Sub A_job_title_with_an_upper_case_aa_is_read_with_it()
        Assert.Contains("Årsvikar", InProgramDomain(Function(p) p.Titles()))
    End Sub
End Class
