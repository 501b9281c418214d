Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' The rota editor's code panel and the wish planner's norm recount on the sample department, loaded under a
''' key of its own into a database of its own, behind the log-in; each job in an AppDomain of its own.
''' </summary>
Public Class RotaCodePanelTests

    Private Shared Function Run(job As String, ParamArray args() As Object) As String()
        StandIn.SqlServer()
        StandIn.Soap()
        Return CType(StandIn.InDomain(GetType(RotaCodePanelJobs), "NorneTix.exe.config", job, {CObj("R" & Guid.NewGuid.ToString("N").Substring(0, 8))}.Concat(args).ToArray), String())
    End Function

    ' A day of a rota with the sample's code Dag (D, no times) is double-clicked; in the code panel the D line
    ' gets its times and a code line typed into the new row (15:00, 23:00, A) is saved with it by Gem.
    <Fact>
    Public Sub A_code_line_typed_into_the_code_panel_is_saved_with_the_rota_day()
        Assert.Equal({"{dag}|0700|1500|D|1500|2300|A,,,,,,", "False", "", "", "07:00|15:00|D;15:00|23:00|A;||"}, Run("Kodelinje"))
    End Sub

    ' As above, with the new line's code typed before its times: the line is read as each cell is typed, the window
    ' answers (a read without end would have it closed after 30 seconds), and Gem saves the line.
    <Fact>
    Public Sub A_new_code_line_typed_code_first_is_saved_and_the_window_answers()
        Assert.Equal({"{dag}|0700|1500|D|1500|2300|A,,,,,,", "False", "", "", "07:00|15:00|D;15:00|23:00|A;||"}, Run("Kodelinje", True))
    End Sub

    ' A new line of only a code, with Gem clicked at once, as the click that ends the edit reaches the grid under
    ' Mono: FRI, which needs no times, is saved, and the day opened again shows it; D, which does need times, is
    ' stopped by the check, and the panel stays open.
    <Fact>
    Public Sub A_new_code_line_of_only_a_code_is_read_by_Gem_clicked_at_once()
        Assert.Equal({"{dag}|0700|1500|D|||FRI,,,,,,", "False", "", "", "07:00|15:00|D;||FRI;||"}, Run("Kodelinje", False, "FRI"))
        Assert.Equal({"{dag},,,,,,", "True", "", "linie 2 / kode: D, mangler 'Til'/'Fra' tider", ""}, Run("Kodelinje", False, "D"))
    End Sub

    ' The planner's Rediger › "Genberegn normtimer" counts the norm and balance shown for each person: Bo's
    ' four-week norm period gives 148 hours; once the department's norm periods are two weeks, the next count
    ' gives 74.
    <Fact>
    Public Sub Genberegn_normtimer_recounts_the_norm_shown_for_each_person()
        Assert.Equal({"-148,00|148", "-74,00|74", ""}, Run("Normtimer"))
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain; message boxes are answered and kept.</summary>
Public Class RotaCodePanelJobs
    Inherits MarshalByRefObject

    Private ReadOnly Beskeder As New List(Of String)
    Private Key As String
    Private ReadOnly Mandag As Date = DatoHelper.FindFirstDateInWeek(Today.AddDays(14))
    Private WithEvents Lukker As New Windows.Forms.Timer With {.Interval = 200}

    Private Sub Lukker_Tick() Handles Lukker.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then
                Beskeder.Add(Beskedtekst(f))
                f.DialogResult = DialogResult.OK
            End If
        Next
    End Sub

    Private Function Sql(q As String, ParamArray p() As SqlParameter) As DataTable
        Return CType(connect_db.SQL_con(q, "T", "RotaCodePanelTests", {New SqlParameter("@Lnogle", Key)}.Concat(p).ToArray), DataSet).Tables("T")
    End Function

    Private Function Fejl() As String
        Return String.Join("|", Beskeder.Where(Function(s) s.StartsWith("Fejl:")))
    End Function

    ''' <summary>The sample data under key k, anne's password, then her log-in as the licence file leads to it.</summary>
    Private Function Login(k As String, Optional Data As Action = Nothing) As Form
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        Key = k
        Forbind("RotaCodePanelTests" & k)
        connect_db.SQL_command(File.ReadAllText(Path.Combine(StandIn.Top, "003_NORNETIX", "src", "Database", "sample.sql")).Replace("DEMO01", k).Replace("'Demo',", "'" & k & "',"), "RotaCodePanelTests", Nothing, False)
        Sql("UPDATE Bruger_a SET Pass = @Pass", New SqlParameter("@Pass", Encoder.Encodetext("hemmelig")))
        If Data IsNot Nothing Then Data()
        ParameterGrouddata.Lokalnogle = k
        Lukker.Start()
        AddHandler Application.ThreadException, Sub(s, e) Beskeder.Add("Fejl: " & e.Exception.ToString)
        Dim l = NORNETIX.My.MyProject.Forms.Loginform
        l.Afdeling_Load()
        l.Login("anne", "hemmelig", False)
        Vent(2000)
        Return NORNETIX.My.MyProject.Forms.Nyheder
    End Function

    Public Function Kodelinje(k As String, Optional KodeFoerst As Boolean = False, Optional Alene As String = "") As String()
        Login(k)
        Dim Dag = Sql("SELECT Id1 FROM Ugeplan_Koder WHERE Lnogle = @Lnogle AND KoderNavn = 'Dag'").Rows(0)(0).ToString
        Sql("INSERT INTO WishRullePlan (Aplan, Lnogle, PlanType, NumberOfPersons, Persons, RuleName, Role, StartFromDate, r1) VALUES (1, @Lnogle, 'NorneTix', 1, '', '1:Spor 1:2;', 'False', 20240101, @r1)", New SqlParameter("@r1", "{" & Dag & "},,,,,,"))
        Udrul_Admin.Plannr = "1"
        Udrul_Admin.PlanType = "NorneTix"
        Dim f As New Udrul_Admin
        f.Show()
        Dim o As DataGridView = Ctl(f, "DataGridViewOversigt")
        o.CurrentCell = o.Rows(0).Cells("Navn")
        Hæv(o, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 10, 30, 0))
        Dim g As DataGridView = Ctl(f, "DataGridView2")
        g.CurrentCell = g(0, 0)
        Hæv(g, "OnCellClick", New DataGridViewCellEventArgs(0, 0))
        Hæv(g, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, 0))
        Dim m As DataGridView = Ctl(f, "MTTKoderRetteDGV")
        Skriv(m, 1, 0, "07:00")
        Skriv(m, 2, 0, "15:00")
        Dim Ny = m.RowCount - 1
        ' A line read without end keeps the window from answering: it is closed after 30 seconds, so the job ends.
        Using Vagt As New Threading.Timer(Sub() f.BeginInvoke(New Action(AddressOf f.Dispose)), Nothing, 30000, Timeout.Infinite)
            If Alene <> "" Then
                ' No wait: Gem is clicked before the grid has run the line's posted read.
                Skriv(m, 3, Ny, Alene, 0)
            Else
                If KodeFoerst Then Skriv(m, 3, Ny, "A")
                Skriv(m, 1, Ny, "15:00")
                Skriv(m, 2, Ny, "23:00")
                If Not KodeFoerst Then Skriv(m, 3, Ny, "A")
            End If
        End Using
        Dim n = Beskeder.Count
        CType(Ctl(f, "GemKoder"), Button).PerformClick()
        Vent(300)
        Dim Aaben = CType(Ctl(f, "KodePanel"), Control).Visible
        Dim r As New List(Of String) From {Sql("SELECT r1 FROM WishRullePlan WHERE Lnogle = @Lnogle").Rows(0)(0).ToString.Replace("{" & Dag & "}", "{dag}"), CStr(Aaben), Fejl(), String.Join("|", Beskeder.Skip(n))}
        ' A saved day opened again: its lines, and the new row under them.
        Dim Linjer = ""
        If Not Aaben Then
            Hæv(g, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, 0))
            Linjer = String.Join(";", m.Rows.Cast(Of DataGridViewRow).Select(Function(x) CStr(x.Cells("Fra").Value) & "|" & CStr(x.Cells("Til").Value) & "|" & CStr(x.Cells("Kode").Value)))
        End If
        r.Add(Linjer)
        f.Close()
        Return r.ToArray
    End Function

    Public Function Normtimer(k As String) As String()
        ' Bo on four-week norm periods from 2024 (his employment's norm, field 7), and a four-week wish period
        ' from Mandag as Admin Perioder makes it.
        Dim n = Login(k, Sub()
                             Sql("INSERT INTO Plan_Norm_Admin (Lnogle, Aplan, NormNavn, Tid, OverforeNorm) VALUES (@Lnogle, 1, 'Norm', '20240101,4,30000101', ''); " &
                                 "UPDATE Bruger_planer SET Plan_Ansat = ',1|20240101|30000101|0|Tj: 10002|1.0000|0|' + CAST(SCOPE_IDENTITY() AS nvarchar) + '|3|M' WHERE Lnogle = @Lnogle AND id = 'BO'")
                             Sql("INSERT INTO WishPlanAdmin (Lnogle, Aplan, PeriodeStart, PeriodeSlut, Meddelelse, MinNorm, MaxNorm, OpenForUser, Runde1, Runde2, Runde_Lukke3) VALUES (@Lnogle, 1, @Fra, @Til, '', -8, 8, 'True', @Fra, @Fra, @Til)",
                                 New SqlParameter("@Fra", DatoHelper.datotodate(Mandag)), New SqlParameter("@Til", DatoHelper.datotodate(Mandag.AddDays(27))))
                             For d = 0 To 27
                                 Sql("INSERT INTO WishPlan (Dato, Lnogle, Aplan, Koder, Lock, Updated, Log_Function, UsersChoiceCode) VALUES (@Dato, @Lnogle, 1, '', '-', '', '', '')", New SqlParameter("@Dato", DatoHelper.datotodate(Mandag.AddDays(d))))
                             Next
                         End Sub)
        Dim Bo = Sql("SELECT Id1 FROM Bruger_a WHERE Bruger = 'bo'").Rows(0)(0).ToString
        Dim Plan = CType(Ctl(n, "RedigereToolStripMenuItem"), ToolStripMenuItem).DropDownItems.OfType(Of ToolStripMenuItem).First(Function(x) x.Text = "Demoplan")
        Plan.DropDownItems.OfType(Of ToolStripMenuItem).First(Function(x) x.Text = "Ønskeplan").PerformClick()
        Vent(2000)
        Dim w = NORNETIX.My.MyProject.Forms.Plan_Wish_Planner
        Dim Raekke = w.DataGridView1.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.HeaderCell.Tag) = Bo).Index
        Dim Genberegn = w.RedigerToolStripMenuItem.DropDownItems.OfType(Of ToolStripMenuItem).First(Function(x) x.Text = "Genberegn normtimer")
        Dim r As New List(Of String)
        For Each Tid In {"", "20240101,2,30000101"}
            If Tid <> "" Then Sql("UPDATE Plan_Norm_Admin SET Tid = @Tid WHERE Lnogle = @Lnogle", New SqlParameter("@Tid", Tid))
            Genberegn.PerformClick()
            Vent(Function() Plan_Wish_Planner.Id1_Timer(Raekke, 2) IsNot Nothing AndAlso Not Plan_Wish_Planner.Id1_Timer(Raekke, 2).StartsWith("*"))
            r.Add(Plan_Wish_Planner.Id1_Timer(Raekke, 2) & "|" & Plan_Wish_Planner.Id1_Timer(Raekke, 3))
        Next
        r.Add(Fejl())
        Return r.ToArray
    End Function
End Class
