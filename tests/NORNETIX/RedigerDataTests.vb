Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' RedigerData, the staff-data editor, on a department of its own in the SQL Server stand-in (and the
''' SOAP stand-in its save reports to). The job runs in an AppDomain of its own with the program's config.
''' </summary>
<Collection("Staff data")>
Public Class RedigerDataTests

    ' Opened on a person by user id, one field and the person's period changed, saved by "Gem", read back
    ' from Bruger_a and Bruger_planer and shown again when the person is opened anew.
    <Fact>
    Public Sub A_person_opened_changed_and_saved_reads_back()
        StandIn.SqlServer()
        StandIn.Soap()
        Assert.Equal({"Anne Berg|AB|1|5|Sygeplejerske|Medicin|Plan 1|7", "22334455|,1|20240101|30000101|0|Tj: 8|1.0000|0|0|3|M|105", "22334455|8"},
                     CType(StandIn.InDomain(GetType(RedigerDataJob), "NorneTix.exe.config", "Run", "T" & Guid.NewGuid.ToString("N")), String()))
    End Sub

    ' In an individual installation a user name that another person of the department has is refused by
    ' "Gem", and the person keeps his own.
    <Fact>
    Public Sub A_user_name_another_person_of_the_department_has_is_refused()
        StandIn.SqlServer()
        StandIn.Soap()
        Assert.Equal({"Brugernavn eksisterer allerede", "anne"},
                     CType(StandIn.InDomain(GetType(RedigerDataJob), "NorneTix.exe.config", "Brugernavn", "T" & Guid.NewGuid.ToString("N")), String()))
    End Sub

    ' The department's data loaded while the database can't be reached: the user goes offline, and once he is
    ' back ("Prøv igen" in the offline window) the next load reads the data again, so a profession added
    ' meanwhile is offered when a person is saved by "Gem" and opened anew.
    <Fact>
    Public Sub Ground_data_load_again_after_a_load_the_database_failed()
        StandIn.SqlServer()
        StandIn.Soap()
        Assert.Equal({"Kan ikke kontakte database", "Vil du prøve igen?", "NorneTix går i offline - beklager fejlen", "True"},
                     CType(StandIn.InDomain(GetType(RedigerDataJob), "NorneTix.exe.config", "Grunddata", "T" & Guid.NewGuid.ToString("N")), String()))
    End Sub

    ' A department whose plans include one with an id above 100 loads, and a person employed on that plan
    ' shows its name in his periods.
    <Fact>
    Public Sub A_plan_with_an_id_above_100_loads_and_shows_in_a_persons_periods()
        StandIn.SqlServer()
        StandIn.Soap()
        Assert.Equal("Plan 101", CStr(StandIn.InDomain(GetType(RedigerDataJob), "NorneTix.exe.config", "StorPlan", "T" & Guid.NewGuid.ToString("N"))))
    End Sub
End Class

''' <summary>The job, run inside its own AppDomain; its own statements fail without a message box.</summary>
Public Class RedigerDataJob
    Inherits MarshalByRefObject

    Private Key As String
    Private ReadOnly Beskeder As New List(Of String)
    Private WithEvents Closer As New Windows.Forms.Timer With {.Interval = 100}

    ''' <summary>Message boxes are noted and closed; "Vil du prøve igen?" is answered "Nej".</summary>
    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then
                Beskeder.Add(Beskedtekst(f).Trim)
                If Beskeder.Last = "Vil du prøve igen?" Then f.DialogResult = DialogResult.No Else f.Close()
            End If
        Next
    End Sub

    Private Function Sql(q As String) As DataTable
        Return CType(connect_db.SQL_con(q, "T", "RedigerDataTests", {New SqlParameter("@Lnogle", Key)}, False, False), DataSet).Tables("T")
    End Function

    Private Shared Function Aaben(UserID As Integer) As RedigerData
        Dim f As New RedigerData With {.Tag = UserID, .Plannr = "1"}
        f.Show()
        Return f
    End Function

    ''' <summary>
    ''' A department of its own (key k) with a profession, a section and plan 1, and on it a person for each
    ''' "name|user name|initials" of Personer; returns their user ids.
    ''' </summary>
    Private Function Afdeling(k As String, ParamArray Personer() As String) As List(Of Integer)
        Key = k
        Forbind("RedigerDataTests")
        ParameterGrouddata.Lokalnogle = k
        Dim Bet = Sql("INSERT INTO Bet (Bet, Lnogle) VALUES ('Sygeplejerske', @Lnogle); SELECT SCOPE_IDENTITY() AS Id1").Rows(0)(0)
        Dim Afd = Sql("INSERT INTO Afd (Afd, Inaktiv, Lnogle) VALUES ('Medicin', 0, @Lnogle); SELECT SCOPE_IDENTITY() AS Id1").Rows(0)(0)
        connect_db.SQL_command("INSERT INTO [Plan] (id, Navn, Front, Lnogle) VALUES (1, 'Plan 1', 'ja', @Lnogle)", "RedigerDataTests", {New SqlParameter("@Lnogle", Key)}, False)
        Dim Ids As New List(Of Integer)
        For Each p In Personer
            Dim v = p.Split("|"c)
            Dim Id1 = CInt(CType(connect_db.SQL_con("INSERT INTO Bruger_a (Navn, Bruger, Tlfmob, Fnr) VALUES (@Navn, @Bruger, '11111111', 'M'); SELECT SCOPE_IDENTITY() AS Id1", "T", "RedigerDataTests", {New SqlParameter("@Navn", v(0)), New SqlParameter("@Bruger", v(1))}, False, False), DataSet).Tables("T").Rows(0)(0))
            connect_db.SQL_command("INSERT INTO Bruger_planer (Lnogle, UserID, FatherID, id, Aktive, Afd, Bet, Ledelsen, beredskabsplan, transport, Plan_Ansat) VALUES (@Lnogle, @Id1, @Id1, @Ini, 1, @Afd, @Bet, 'Nej', 'ja', '105', ',1|20240101|30000101|0|Tj: 7|1.0000|0|0|3|M')", "RedigerDataTests",
                                   {New SqlParameter("@Lnogle", Key), New SqlParameter("@Id1", Id1), New SqlParameter("@Ini", v(2)), New SqlParameter("@Afd", Afd), New SqlParameter("@Bet", Bet)}, False)
            Ids.Add(Id1)
        Next
        ParameterGrouddata.loadGrundData()
        Return Ids
    End Function

    Public Function Run(k As String) As String()
        Dim Id1 = Afdeling(k, "Anne Berg|" & k & "|AB")(0)
        Dim r As New List(Of String)

        Dim f = Aaben(Id1)
        Dim Periode = f.Ansat_Oversigt.Items(0)
        r.Add(String.Join("|", f.Navn.Text, f.Ini.Text, f.timer.Value, f.min.Value, f.Pro.Text, f.Afd.Text, Periode.Text, Periode.SubItems(3).Text))
        f.Tlfmob.Text = "22334455"
        Periode.Selected = True
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.Ansat_Oversigt, {EventArgs.Empty})
        f.Tjenestenummer.Text = "8"
        f.Opret_Ny_Periode_OK.PerformClick()
        f.Button1.PerformClick()
        f.Dispose()
        r.Add(String.Join("|", Sql("SELECT Tlfmob, Plan_Ansat, transport FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = FatherID WHERE Lnogle = @Lnogle").Rows(0).ItemArray))

        f = Aaben(Id1)
        r.Add(f.Tlfmob.Text & "|" & f.Ansat_Oversigt.Items(0).SubItems(3).Text)
        f.Dispose()
        Return r.ToArray
    End Function

    ''' <summary>
    ''' Anne is given Bo's user name in an individual installation and saved: the messages shown, then the
    ''' user name Anne has after it.
    ''' </summary>
    Public Function Brugernavn(k As String) As String()
        ParameterGrouddata.IndividualInstallation = True
        Dim Id1 = Afdeling(k, "Anne Berg|anne|AB", "Bo Dahl|bo|BD")(0)
        Closer.Start()
        Dim f = Aaben(Id1)
        f.Brugernavn.Text = "bo"
        f.Button1.PerformClick()
        Closer.Stop()
        f.Dispose()
        Beskeder.Add(Sql("SELECT Bruger FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = FatherID WHERE Lnogle = @Lnogle AND id = 'AB'").Rows(0)(0).ToString)
        Return Beskeder.ToArray
    End Function

    ''' <summary>
    ''' The department is loaded again while the database can't be reached, "Nej" to trying again; back online
    ''' by the offline window's "Prøv igen", a profession is added and Anne saved by "Gem": the messages shown,
    ''' then whether Anne's profession list offers the new one.
    ''' </summary>
    Public Function Grunddata(k As String) As String()
        Dim Id1 = Afdeling(k, "Anne Berg|" & k & "|AB")(0)
        Closer.Start()
        ParameterGrouddata.Serverstreng = "127.0.0.1,1;Connect Timeout=1"
        Try
            ParameterGrouddata.loadGrundData()
        Catch
            ' With no database the load ends in an error, which the program leaves to its caller.
        End Try
        Forbind("RedigerDataTests")
        Hæv(CType(Ctl(NORNETIX.My.MyProject.Forms.Login_Offline, "Igen"), Button), "OnClick", EventArgs.Empty)
        Sql("INSERT INTO Bet (Bet, Lnogle) VALUES ('Læge', @Lnogle)")
        Dim f = Aaben(Id1)
        f.Button1.PerformClick()
        f.Dispose()
        f = Aaben(Id1)
        Beskeder.Add(f.Pro.Items.Contains("Læge").ToString)
        f.Dispose()
        Closer.Stop()
        Return Beskeder.ToArray
    End Function

    ''' <summary>The department also has plan 101 when it is loaded; Anne is then moved onto it: the plan her period shows.</summary>
    Public Function StorPlan(k As String) As String
        Key = k
        Forbind("RedigerDataTests")
        Sql("INSERT INTO [Plan] (id, Navn, Front, Lnogle) VALUES (101, 'Plan 101', 'ja', @Lnogle)")
        Dim Id1 = Afdeling(k, "Anne Berg|" & k & "|AB")(0)
        Sql("UPDATE Bruger_planer SET Plan_Ansat = ',101|20240101|30000101|0|Tj: 7|1.0000|0|0|3|M' WHERE Lnogle = @Lnogle")
        Dim f = Aaben(Id1)
        StorPlan = f.Ansat_Oversigt.Items(0).Text
        f.Dispose()
    End Function
End Class
