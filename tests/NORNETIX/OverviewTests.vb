Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' The plan overview (Plan_new_OversigtLon) and the read-only plan views (Planread1_new, Planread2_new) on
''' plan 1 of the sample data, loaded into the stand-in's "OverviewTests" database, opened the way Nyheder's
''' menus open them, each test in an AppDomain of its own.
''' </summary>
Public Class OverviewTests

    Private Shared Function Run(job As String) As String()
        StandIn.Soap()
        StandIn.SqlServer()
        Return CType(StandIn.InDomain(GetType(OverviewJobs), "NorneTix.exe.config", job), String())
    End Function

    ' The staff's lines, a code saved in the day's code panel (table and cell), the next week empty, the
    ' week back showing the code again, and no message box on the way.
    <Fact>
    Public Sub The_overview_keeps_a_code_saved_in_its_panel_across_weeks()
        Assert.Equal({"ANNE Anne Andersen|BO Bo Berg|CARLA Carla Dam", "|0700|1500|D", "07:00 - 15:00 D", "+7:", "0:07:00 - 15:00 D", ""}, Run("Oversigt"))
    End Sub

    ' A swap of two people's codes over the last two days shown, Saturday and Sunday, swaps them with no message.
    <Fact>
    Public Sub A_swap_up_to_the_last_day_shown_swaps_the_codes()
        Assert.Equal({"Aften|1500|2300|A", "Dag|0700|1500|D", ""}, Run("Byt"))
    End Sub

    ' Kopier on the grid's last row copies that cell and offers the paste, with no message.
    <Fact>
    Public Sub Kopier_on_the_last_row_copies_the_cell()
        Assert.Equal({"True", ""}, Run("Kopier"))
    End Sub

    ' Nyheder's plan item opens Planread1_new, a second click Planread2_new; each shows the week's
    ' functions with their staff and moves on to the next week.
    <Fact>
    Public Sub The_read_only_views_show_the_week_and_the_next()
        Assert.Equal({"Planread1_new:Dagvagt|ANNE|ANNE", "Planread1_new:Dagvagt|CARLA|CARLA", "Planread2_new:Aftenvagt|BO|BO", "Planread2_new:Aftenvagt|ANNE|ANNE", ""}, Run("Laes"))
    End Sub

    ' A planner whose right on the plan runs four weeks ahead swaps codes on days within them, with no message.
    <Fact>
    Public Sub A_swap_within_a_dated_right_swaps_the_codes()
        Assert.Equal({"Aften|1500|2300|A", "Dag|0700|1500|D", ""}, Run("BytDateret"))
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain with the program's config.</summary>
Public Class OverviewJobs
    Inherits MarshalByRefObject

    Private ReadOnly Beskeder As New List(Of String)
    Private Id1 As New Dictionary(Of String, Integer)
    ' Anne's right on the plan: "-1-", or a dated right such as "-1(U4)-" (the plan's next four weeks).
    Private Rettighed As String = "-1-"

    Private Shared Function Kald(f As Object, Navn As String, ParamArray Args() As Object) As Object
        Return f.GetType.GetMethod(Navn, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Args)
    End Function

    ''' <summary>
    ''' The state after the licence and log-in: the sample data, the department's settings and codes, and
    ''' Anne as the plan's planner. Message boxes are noted and closed.
    ''' </summary>
    Private Sub Start()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        Forbind("OverviewTests")
        For Each t In {"Admin_server", "Admin_afd", "Afd", "Bet", "[Plan]", "Bruger_a", "Bruger_planer", "Bruger_Planer_Data_SD_Production", "Ugeplanadmin", "Ugeplan_Koder", "Ugeplan", "User_Codes"}
            Sql("DELETE FROM " & t)
        Next
        Sql(File.ReadAllText(Path.Combine(StandIn.Top, "003_NORNETIX", "src", "Database", "sample.sql")))
        For Each r As DataRow In Sql("SELECT Id1, Bruger FROM Bruger_a").Rows
            Id1(r("Bruger").ToString) = CInt(r("Id1"))
        Next
        ParameterGrouddata.Lokalnogle = "DEMO01"
        ParameterGrouddata.TopInst = "100" : ParameterGrouddata.Inst = "110" : ParameterGrouddata.AfdKode = "A1" : ParameterGrouddata.Miljo = "Demo"
        ParameterGrouddata.LoenSystem = "SD,19990101,30000101"
        ParameterGrouddata.UserCodeTableFromDate = 20240101
        ParameterGrouddata.MTT_Koder_Version = "MTTKoder2_V2"
        ParameterMttKoder_Helligdage.load_mttkoder(ParameterGrouddata.MTT_Koder_Version)
        ParameterGrouddata.loadGrundData()
        Plan_funk.Alle_Users = New All_Users(True)
        Plan_funk.Logon_user = New SingleUser
        All_Users.GetSingelUserFromId1(Plan_funk.Logon_user, Id1("anne"))
        Plan_funk.Logon_user.Super = Rettighed
        Dim Lukker As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler Lukker.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType.Name = "MessageBoxForm").ToList
                                        Beskeder.Add(Beskedtekst(f))
                                        f.Close()
                                    Next
                                End Sub
        Lukker.Start()
    End Sub

    Public Function Oversigt() As String()
        Start()
        Plan_new_Oversigt_Funk.OpenOverview(New ToolStripMenuItem With {.Tag = "1|"}, EventArgs.Empty)
        Dim f = NORNETIX.My.MyProject.Forms.Plan_new_OversigtLon
        Dim g = f.DataGridView1
        Dim r As New List(Of String) From {String.Join("|", Enumerable.Range(0, g.RowCount \ 3).Select(Function(i) CStr(g.Rows(i * 3).HeaderCell.Value)))}
        Hæv(g, "OnCellMouseDoubleClick", New DataGridViewCellMouseEventArgs(0, 1, 0, 0, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)))
        Hæv(f.DGVkoder, "OnCellClick", New DataGridViewCellEventArgs(0, f.DGVkoder.Rows.Cast(Of DataGridViewRow).First(Function(k) CStr(k.Cells("Kode").Value) = "D").Index))
        f.MTTKoderRetteDGV.EndEdit()
        For Each c In {"Fra|0700", "Til|1500"}
            f.MTTKoderRetteDGV.CurrentRow.Cells(c.Split("|"c)(0)).Value = c.Split("|"c)(1)
        Next
        f.GemKoder1.PerformClick()
        Dim Mandag = DatoHelper.FindFirstDateInWeek(Today)
        r.Add(Sql("SELECT Day1Nornetix FROM User_Codes WHERE CPRSTR = (SELECT CPRSTR FROM Bruger_a WHERE Id1 = @Id1) AND MondayDate = @Dato", New SqlParameter("@Id1", Id1("anne")), New SqlParameter("@Dato", DatoHelper.datotodate(Mandag))).Rows(0)(0).ToString)
        r.Add(CStr(g.Rows(1).Cells(0).Value))
        Kald(f, "Frem_Click", f.PictureBox2, Nothing)
        Vent(2000)
        r.Add("+" & (DatoHelper.datetodato(g.Columns(0).Tag) - Mandag).Days & ":" & CStr(g.Rows(1).Cells(0).Value))
        Kald(f, "Tilbage_Click", f.PictureBox1, Nothing)
        Vent(2000)
        r.Add((DatoHelper.datetodato(g.Columns(0).Tag) - Mandag).Days & ":" & CStr(g.Rows(1).Cells(0).Value))
        r.Add(String.Join("|", Beskeder))
        Return r.ToArray
    End Function

    Public Function Byt() As String()
        Start()
        ' Anne has the day shift and Bo the evening shift on the Sunday that ends the overview's four weeks.
        Dim Mandag = DatoHelper.FindFirstDateInWeek(Today).AddDays(21)
        Dim Uge = DatoHelper.Date2Weeknumber(Mandag)
        Sql("INSERT INTO User_Codes (UserID, Lnogle, Aplan, CPRSTR, Tjnr, AfdCode, Inst, Week, Year, MondayDate, Del, Day7Nornetix) " &
            "SELECT a.Id1, p.Lnogle, 1, a.CPRSTR, p.Tjnummer, p.AfdKode, p.Inst, @Uge, @Aar, @Mandag, 0, CASE a.Bruger WHEN 'anne' THEN 'Dag|0700|1500|D' ELSE 'Aften|1500|2300|A' END " &
            "FROM Bruger_a a JOIN Bruger_planer p ON p.UserID = a.Id1 WHERE p.Lnogle = 'DEMO01' AND a.Bruger IN ('anne', 'bo')",
            New SqlParameter("@Uge", Uge), New SqlParameter("@Aar", CInt(CodeToFromDB.FindYearOfWeek(Mandag, Uge))), New SqlParameter("@Mandag", CInt(DatoHelper.datotodate(Mandag))))
        For d = 0 To 6
            Sql("INSERT INTO Ugeplan (Lnogle, Aplan, Dato, r1, r2, Koder_I_Nornetix, Godkendt, Bruger) VALUES ('DEMO01', 1, @Dato, '', '', '', '', '')", New SqlParameter("@Dato", DatoHelper.datotodate(Mandag.AddDays(d))))
        Next
        Plan_new_Oversigt_Funk.OpenOverview(New ToolStripMenuItem With {.Tag = "1|"}, EventArgs.Empty)
        Dim f = NORNETIX.My.MyProject.Forms.Plan_new_OversigtLon
        Dim g = f.DataGridView1
        ' Their code lines (rows 1 and 4) on Saturday and Sunday, the last two columns, are swapped.
        g.CurrentCell = g(g.ColumnCount - 2, 1)
        g.ClearSelection()
        For Each c In {g(g.ColumnCount - 2, 1), g(g.ColumnCount - 1, 1), g(g.ColumnCount - 2, 4), g(g.ColumnCount - 1, 4)}
            c.Selected = True
        Next
        f.BytKnap.PerformClick()
        Vent(1000)
        Dim r As New List(Of String)
        For Each b In {"anne", "bo"}
            r.Add(Sql("SELECT Day7Nornetix FROM User_Codes WHERE UserID = @Id1 AND MondayDate = @Mandag", New SqlParameter("@Id1", Id1(b)), New SqlParameter("@Mandag", CInt(DatoHelper.datotodate(Mandag)))).Rows.Cast(Of DataRow).Select(Function(x) x(0).ToString).LastOrDefault)
        Next
        r.Add(String.Join("|", Beskeder))
        Return r.ToArray
    End Function

    Public Function Kopier() As String()
        Start()
        Plan_new_Oversigt_Funk.OpenOverview(New ToolStripMenuItem With {.Tag = "1|"}, EventArgs.Empty)
        Dim f = NORNETIX.My.MyProject.Forms.Plan_new_OversigtLon
        Dim g = f.DataGridView1
        ' The last row is Carla's request line.
        g.CurrentCell = g(0, g.RowCount - 1)
        f.KopierToolStripMenuItem.PerformClick()
        Return {CStr(f.PasteToolStripMenuItem.Enabled), String.Join("|", Beskeder)}
    End Function

    Public Function Laes() As String()
        Start()
        Dim Mandag = DatoHelper.FindFirstDateInWeek(Today)
        For d = 0 To 13
            Sql("INSERT INTO Ugeplan (Lnogle, Aplan, Dato, r1, r2, Koder_I_Nornetix, Godkendt, Bruger) VALUES ('DEMO01', 1, @Dato, @r1, @r2, '', '', '')", New SqlParameter("@Dato", DatoHelper.datotodate(Mandag.AddDays(d))),
                New SqlParameter("@r1", "[" & Id1(If(d < 7, "anne", "carla")) & "]"), New SqlParameter("@r2", "[" & Id1(If(d < 7, "bo", "anne")) & "]"))
        Next
        Dim Nyheder = NORNETIX.My.MyProject.Forms.Nyheder
        Dim r As New List(Of String)
        For Each v As Form In {CType(NORNETIX.My.MyProject.Forms.Planread1_new, Form), NORNETIX.My.MyProject.Forms.Planread2_new}
            Kald(Nyheder, "dPlejegruppenToolStripMenuItem_Click", New ToolStripMenuItem With {.Tag = "1"}, EventArgs.Empty)
            Vent(1500)
            Dim g As DataGridView = v.GetType.GetProperty("DataGridView1", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(v)
            Dim Raekke = If(v Is NORNETIX.My.MyProject.Forms.Planread1_new, 0, 1)
            r.Add(v.Name & ":" & g(0, Raekke).Value.ToString.Trim & "|" & CStr(g(1, Raekke).Value) & "|" & CStr(g(13, Raekke).Value))
            Kald(v, "PictureBox2_Click", Nothing, EventArgs.Empty)
            Vent(1500)
            r.Add(v.Name & ":" & g(0, Raekke).Value.ToString.Trim & "|" & CStr(g(1, Raekke).Value) & "|" & CStr(g(13, Raekke).Value))
        Next
        r.Add(String.Join("|", Beskeder))
        Return r.ToArray
    End Function

    Public Function BytDateret() As String()
        Rettighed = "-1(U4)-"
        Return Byt()
    End Function
End Class
