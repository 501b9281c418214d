Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' The wish plan on the sample department (its wish functions Dag and Aften), loaded under a key of its own into
''' a database of the class's own: staff enter wishes in Plan_wish, the planner reads them in Plan_Wish_Planner and
''' its overview, moves them into the week plan and makes the wish periods. Each job logs in as LoginTests does,
''' opens the windows through Nyheder's menus and runs in an AppDomain of its own with the program's config.
''' </summary>
Public Class WishTests

    Private Shared Function Run(job As String) As String()
        StandIn.SqlServer()
        StandIn.Soap()
        Return CType(StandIn.InDomain(GetType(WishJobs), "NorneTix.exe.config", job, "W" & Guid.NewGuid.ToString("N").Substring(0, 8)), String())
    End Function

    ' Bo wishes Dag on the first day and Aften on the second (a double-click each); on the fourth day, locked, the
    ' wish is refused. The first day copied to the third is saved there, Tilbage takes it away again and Frem
    ' puts it back. The "Valgt" line shows the chosen times.
    <Fact>
    Public Sub A_staff_member_wishes_on_two_days_and_undoes_and_redoes_a_copied_wish_but_cannot_wish_on_a_locked_day()
        Assert.Equal({",bÿ1|,bÿ2||-0-", "07:00 - 15:00  D|15:00 - 23:00  A||", ",bÿ1|,bÿ2|,bÿ1|-0-", ",bÿ1|,bÿ2|,|-0-", ",bÿ1|,bÿ2|,,bÿ1|-0-", ""}, Run("Onsker"))
    End Sub

    ' Anne, the planner, sees Bo's wishes in the planner and in the overview; the menu items open the period admin,
    ' the rolling plans and the staff order, Vis Periode shows the periods, and a wish copied to Carla is undone
    ' and redone with Tilbage and Frem.
    <Fact>
    Public Sub The_planner_sees_the_wishes_in_both_views_and_the_menu_items_do_their_jobs()
        Assert.Equal({"BO|bÿ1|0700|1500|D|bÿ2|1500|2300|A", "Dag|BO|", "Aften||BO", "True",
                      "WishAdmin_Perioder,UdrulUserPlaner,Udrul_Admin,Plan_new_Oversigt_sort", ",cÿ1|0700|1500|D", ",", ",,cÿ1|0700|1500|D", ""}, Run("Planlaegger"))
    End Sub

    ' Overfør plan puts Bo into the week plan's functions of his wishes, his times and codes into User_Codes, and
    ' marks the period's days as transferred.
    <Fact>
    Public Sub Overfor_plan_moves_the_wishes_into_the_week_plan()
        Assert.Equal({"[b]|", "|[b]", "|0700|1500|D", "|1500|2300|A", "28", ""}, Run("Overfor"))
    End Sub

    ' Anne double-clicks Bo's locked day, where he wishes Dag and Aften: the second row shows Aften; she clicks into
    ' it and out, picks Aften in place of Dag in the first and clicks Gem: the day holds Aften's number twice, and
    ' the overview shows Bo under Aften at once.
    <Fact>
    Public Sub The_planner_changes_a_wish_to_another_function_and_the_overview_follows()
        Assert.Equal({",bÿ2|0700|1500|Dþ2|1500|2300|A", "|BO", "Aften", ""}, Run("Aendre"))
    End Sub

    ' Anne selects Bo's day in the overview and clicks LockButton: the day is locked and her double-click on it opens
    ' Plan_Wish_Change; a second click opens the day again, and the double-click is refused.
    <Fact>
    Public Sub The_planner_locks_a_day_with_LockButton_and_opens_it_again()
        Assert.Equal({"--0-", "Aften", "-", "Planen er ikke låst", ""}, Run("Laase"))
    End Sub

    ' With no period yet, the planner makes one in Admin Perioder; the planner then shows it, its days exist, and
    ' the staff member's wish plan opens on it with its text.
    <Fact>
    Public Sub A_wish_period_made_in_Admin_Perioder_is_the_one_the_wish_plan_opens()
        Assert.Equal({"0", "P", "28", "P|Skriv jeres ønsker|28", ""}, Run("Periode"))
    End Sub

    ' Bo's third day holds wish function 11 and Dag (1), both at 08:00-16:00; Dag's standard day copied onto it sets
    ' Dag's times back to 07:00-15:00 and leaves function 11's as they were.
    <Fact>
    Public Sub A_pasted_wish_changes_only_its_own_function_and_not_one_whose_number_ends_in_the_same_digit()
        Assert.Equal({",bÿ1||,bÿ1þ11|0800|1600|D", ""}, Run("Samme"))
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain; message boxes are answered Yes/OK and kept.</summary>
Public Class WishJobs
    Inherits MarshalByRefObject

    Private ReadOnly Beskeder As New List(Of String)
    Private ReadOnly Aabnet As New List(Of String)
    Private Key As String
    Private LavPeriode As Boolean
    Private Vist As String
    Private Id1 As New Dictionary(Of String, Integer)
    Private Mandag As Date = DatoHelper.FindFirstDateInWeek(Today.AddDays(14))
    Private WithEvents Lukker As New Windows.Forms.Timer With {.Interval = 200}

    ''' <summary>Message boxes are answered; a window a menu item opens is noted and closed, Admin Perioder after making a period.</summary>
    Private Sub Lukker_Tick() Handles Lukker.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then
                Beskeder.Add(Beskedtekst(f))
                f.DialogResult = DialogResult.Yes
            ElseIf TypeOf f Is WishAdmin_Perioder AndAlso f.Tag Is Nothing AndAlso LavPeriode Then
                Dim p As WishAdmin_Perioder = f
                p.Tag = "ny"
                p.Opretny.PerformClick()
                p.Tekst.Text = "Skriv jeres ønsker"
                p.Gem.PerformClick()
            ElseIf TypeOf f Is Plan_Wish_Change AndAlso f.Tag Is Nothing Then
                f.Tag = "valgt"
                Dim g = f.Controls.OfType(Of DataGridView).First
                Vist = CStr(g(0, 1).FormattedValue)
                g.CurrentCell = g(0, 1)
                g.BeginEdit(True)
                g.EndEdit()
                Skriv(g, 0, 0, "Aften")
                f.Controls.OfType(Of Button).First.PerformClick()
            ElseIf f.Modal Then
                Aabnet.Add(f.GetType.Name)
                f.Close()
            End If
        Next
    End Sub

    Private Function Sql(q As String, ParamArray p() As SqlParameter) As DataTable
        Return CType(connect_db.SQL_con(q, "T", "WishTests", {New SqlParameter("@Lnogle", Key)}.Concat(p).ToArray), DataSet).Tables("T")
    End Function

    Private Function Raekker(q As String) As String()
        Return Sql(q).Rows.Cast(Of DataRow).Select(Function(x) String.Join("|", x.ItemArray).Replace(Id1("bo") & "ÿ", "bÿ").Replace(Id1("carla") & "ÿ", "cÿ").Replace("[" & Id1("bo") & "]", "[b]")).ToArray
    End Function

    Private Shared Function Menu(Items As ToolStripItemCollection, ParamArray Sti() As String) As ToolStripMenuItem
        Dim m As ToolStripMenuItem = Items.OfType(Of ToolStripMenuItem).First(Function(x) x.Text = Sti(0))
        Return If(Sti.Length = 1, m, Menu(m.DropDownItems, Sti.Skip(1).ToArray))
    End Function

    ''' <summary>
    ''' The sample data under key k, with passwords, and a four-week wish period from Mandag made as Admin Perioder
    ''' makes it (days with Lock "-"), Bo's wishes in Koder; then the log-in of Bruger and Nyheder's menus.
    ''' </summary>
    Private Function Login(k As String, Bruger As String, Periode As Boolean, Optional Koder As String = "") As Form
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        Key = k
        Forbind("WishTests" & k)
        connect_db.SQL_command(File.ReadAllText(Path.Combine(StandIn.Top, "003_NORNETIX", "src", "Database", "sample.sql")).Replace("DEMO01", k).Replace("'Demo',", "'" & k & "',"), "WishTests", Nothing, False)
        Sql("UPDATE Bruger_a SET Pass = @Pass", New SqlParameter("@Pass", Encoder.Encodetext("hemmelig")))
        If Periode Then
            For Each r As DataRow In Sql("SELECT Id1, Bruger FROM Bruger_a").Rows
                Id1(r("Bruger").ToString) = CInt(r("Id1"))
            Next
            Sql("INSERT INTO WishPlanAdmin (Lnogle, Aplan, PeriodeStart, PeriodeSlut, Meddelelse, MinNorm, MaxNorm, OpenForUser, Runde1, Runde2, Runde_Lukke3) VALUES (@Lnogle, 1, @Fra, @Til, '', -8, 8, 'True', @Fra, @Fra, @Til)",
                New SqlParameter("@Fra", DatoHelper.datotodate(Mandag)), New SqlParameter("@Til", DatoHelper.datotodate(Mandag.AddDays(27))))
            Dim Dage() As String = Koder.Replace("b", CStr(Id1("bo"))).Split("#"c)
            For d = 0 To 27
                Sql("INSERT INTO WishPlan (Dato, Lnogle, Aplan, Koder, Lock, Updated, Log_Function, UsersChoiceCode) VALUES (@Dato, @Lnogle, 1, @Koder, @Lock, '', '', @Koder)",
                    New SqlParameter("@Dato", DatoHelper.datotodate(Mandag.AddDays(d))), New SqlParameter("@Koder", If(d < Dage.Length, Dage(d), "")), New SqlParameter("@Lock", If(d = 3, "-0-", "-")))
            Next
        End If
        ParameterGrouddata.Lokalnogle = k
        Lukker.Start()
        AddHandler Application.ThreadException, Sub(s, e) Beskeder.Add("Fejl: " & e.Exception.ToString)
        Dim l = NORNETIX.My.MyProject.Forms.Loginform
        l.Afdeling_Load()
        l.Login(Bruger, "hemmelig", False)
        Vent(2000)
        Return NORNETIX.My.MyProject.Forms.Nyheder
    End Function

    Private Function Fejl() As String
        Return String.Join("|", Beskeder.Where(Function(s) s.StartsWith("Fejl:")))
    End Function

    ''' <summary>The planner as Nyheder's Redigere › plan › Ønskeplan opens it.</summary>
    Private Function Planlaeggeren(n As Form) As Plan_Wish_Planner
        Menu(CType(n.GetType.GetProperty("RedigereToolStripMenuItem", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(n), ToolStripMenuItem).DropDownItems, "Demoplan", "Ønskeplan").PerformClick()
        Vent(2000)
        Return NORNETIX.My.MyProject.Forms.Plan_Wish_Planner
    End Function

    ''' <summary>The user's own wish plan as Nyheder's Arbejdsplaner › plan › Ønskeplan opens it.</summary>
    Private Function Oenskeplanen(n As Form) As Plan_wish
        Menu(CType(n.GetType.GetProperty("ArbejdsplanerMenu", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(n), MenuStrip).Items, "Demoplan", "Ønskeplan").PerformClick()
        Vent(2000)
        Return NORNETIX.My.MyProject.Forms.Plan_wish
    End Function

    Private Shared Sub Dobbelt(g As DataGridView, c As Integer, r As Integer)
        Dim rect = g.GetCellDisplayRectangle(c, r, False)
        g.GetType.GetMethod("OnMouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {New MouseEventArgs(MouseButtons.Left, 2, rect.X + 3, rect.Y + 3, 0)})
        Vent(300)
    End Sub

    Private Function Dage(Antal As Integer) As String
        Return String.Join("|", Sql("SELECT Koder, Lock FROM WishPlan WHERE Lnogle = @Lnogle ORDER BY Dato").Rows.Cast(Of DataRow).Take(Antal).Select(Function(x) If(x(1).ToString = "-0-", "-0-", x(0).ToString))).Replace(Id1("bo") & "ÿ", "bÿ")
    End Function

    Public Function Onsker(k As String) As String()
        Dim w = Oenskeplanen(Login(k, "bo", True))
        Dim g = w.DataGridView1
        Dobbelt(g, 0, 3)
        Dobbelt(g, 1, 4)
        Dobbelt(g, 3, 3)
        Dim r As New List(Of String) From {Dage(4), String.Join("|", Enumerable.Range(0, 4).Select(Function(c) CStr(g(c, 2).Value)))}
        g.CurrentCell = g(0, 3)
        w.CopyToolStripMenuItem.PerformClick()
        g.CurrentCell = g(2, 3)
        w.PasteToolStripMenuItem.PerformClick()
        r.Add(Dage(4))
        w.Tilbage.PerformClick()
        r.Add(Dage(4))
        w.Frem.PerformClick()
        r.Add(Dage(4))
        r.Add(Fejl())
        Return r.ToArray
    End Function

    Public Function Planlaegger(k As String) As String()
        Dim w = Planlaeggeren(Login(k, "anne", True, "#,bÿ1#,bÿ2"))
        Dim g = w.DataGridView1
        Dim Bo = g.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.HeaderCell.Value).Trim = "BO")
        Dim r As New List(Of String) From {String.Join("|", {CStr(Bo.HeaderCell.Value).Trim, CStr(Bo.Cells(1).Tag), CStr(Bo.Cells(2).Tag)}).Replace(Id1("bo") & "ÿ", "bÿ")}
        For Each f As DataGridViewRow In NORNETIX.My.MyProject.Forms.Plan_Wish_Planner_Overview.DataGridView1.Rows.Cast(Of DataGridViewRow).Take(2)
            r.Add(f.HeaderCell.Value & "|" & CStr(f.Cells(1).Value) & "|" & CStr(f.Cells(2).Value))
        Next
        w.ValgPeriodePanel.Visible = False
        Menu(w.MenuStrip1.Items, "Vis Periode...").PerformClick()
        r.Add(w.ValgPeriodePanel.Visible.ToString)
        For Each m In {"Fil|Admin Perioder", "Rulleplaner...|Udrul rulleplaner...", "Rulleplaner...|Rediger rulleplaner...", "Rediger...|Sorter rækkefølge (Personale)"}
            Menu(w.MenuStrip1.Items, m.Split("|"c)).PerformClick()
            Vent(300)
        Next
        r.Add(String.Join(",", Aabnet))
        Dim Raekke = Function(Navn As String) g.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.HeaderCell.Value).Trim = Navn).Index
        g.ClearSelection()
        g.CurrentCell = g(1, Raekke("BO"))
        Menu(w.MenuStrip1.Items, "Rediger...", "Kopier").PerformClick()
        g.ClearSelection()
        g.CurrentCell = g(5, Raekke("CARLA"))
        Menu(w.MenuStrip1.Items, "Rediger...", "Indsæt").PerformClick()
        For Each Knap In {Nothing, w.Tilbage, w.Frem}
            If Knap IsNot Nothing Then Knap.PerformClick()
            r.Add(Sql("SELECT Koder FROM WishPlan WHERE Lnogle = @Lnogle AND Dato = @Dato", New SqlParameter("@Dato", DatoHelper.datotodate(Mandag.AddDays(5)))).Rows(0)(0).ToString.Replace(Id1("carla") & "ÿ", "cÿ"))
        Next
        r.Add(Fejl())
        Return r.ToArray
    End Function

    Public Function Overfor(k As String) As String()
        Dim w = Planlaeggeren(Login(k, "anne", True, ",bÿ1#,bÿ2"))
        Menu(w.MenuStrip1.Items, "Overfør", "Overfør plan...").PerformClick()
        Vent(500)
        Dim r As New List(Of String)(Raekker("SELECT r1, r2 FROM Ugeplan WHERE Lnogle = @Lnogle ORDER BY Dato").Take(2))
        Dim Koder = Sql("SELECT Day1Nornetix, Day2Nornetix FROM User_Codes WHERE MondayDate = @Dato", New SqlParameter("@Dato", DatoHelper.datotodate(Mandag))).Rows(0)
        r.Add(Koder(0).ToString)
        r.Add(Koder(1).ToString)
        r.Add(Sql("SELECT COUNT(*) FROM WishPlan WHERE Lnogle = @Lnogle AND Lock LIKE '%-1000-%'").Rows(0)(0).ToString)
        r.Add(Fejl())
        Return r.ToArray
    End Function

    Public Function Aendre(k As String) As String()
        Dim g = Planlaeggeren(Login(k, "anne", True, "###,bÿ1þ2")).DataGridView1
        Dobbelt(g, 3, g.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.HeaderCell.Value).Trim = "BO").Index)
        Dim o = NORNETIX.My.MyProject.Forms.Plan_Wish_Planner_Overview.DataGridView1
        Return {Sql("SELECT Koder FROM WishPlan WHERE Lnogle = @Lnogle AND Dato = @Dato", New SqlParameter("@Dato", DatoHelper.datotodate(Mandag.AddDays(3)))).Rows(0)(0).ToString.Replace(Id1("bo") & "ÿ", "bÿ"),
                CStr(o(3, 0).Value) & "|" & CStr(o(3, 1).Value), Vist, Fejl()}
    End Function

    Public Function Laase(k As String) As String()
        Dim g = Planlaeggeren(Login(k, "anne", True, "#,bÿ1þ2")).DataGridView1
        Dim o = NORNETIX.My.MyProject.Forms.Plan_Wish_Planner_Overview
        Dim Klik = Function() As String
                       o.DataGridView1.CurrentCell = o.DataGridView1(1, 0)
                       o.LockButton.PerformClick()
                       Dobbelt(g, 1, g.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.HeaderCell.Value).Trim = "BO").Index)
                       Return Sql("SELECT Lock FROM WishPlan WHERE Lnogle = @Lnogle AND Dato = @Dato", New SqlParameter("@Dato", DatoHelper.datotodate(Mandag.AddDays(1)))).Rows(0)(0).ToString
                   End Function
        Return {Klik(), Vist, Klik(), Beskeder.Last, Fejl()}
    End Function

    Public Function Periode(k As String) As String()
        LavPeriode = True
        Dim n = Login(k, "anne", False)
        Dim w = Planlaeggeren(n)
        Dim r As New List(Of String) From {CStr(w.PeriodeDGV.RowCount)}
        Menu(w.MenuStrip1.Items, "Fil", "Admin Perioder").PerformClick()
        Vent(500)
        Dim Fra = DatoHelper.FindFirstDateInWeek(Today)
        Dim P = Fra.ToShortDateString & " - " & Fra.AddDays(27).ToShortDateString
        r.Add(w.Periode.Text.Replace(P, "P"))
        r.Add(Sql("SELECT COUNT(*) FROM WishPlan WHERE Lnogle = @Lnogle").Rows(0)(0).ToString)
        Dim o = Oenskeplanen(n)
        r.Add(String.Join("|", o.Periode.Text.Replace(P, "P"), o.MeddelelseTextBox.Text, o.DataGridView1.ColumnCount))
        r.Add(Fejl())
        Return r.ToArray
    End Function

    Public Function Samme(k As String) As String()
        Dim n = Login(k, "bo", True, ",bÿ1##,bÿ11|0800|1600|Dþ1|0800|1600|D")
        Sql("INSERT INTO WishPlanOpsaetning (Id1, Lnogle, Aplan, Nr, WishNavn, ShortNametext, WishKoder, Color, Bemanding1, Bemanding2, Type, Sorter, Funktions_Start, Funktions_Slut) VALUES (11, @Lnogle, 1, 1, 'Dag 2', 'D2', '0700|1500|D,0700|1500|D,0700|1500|D,0700|1500|D,0700|1500|D,0700|1500|D,0700|1500|D', '#FFFF80', '-1-1-1-1-1-1-1-', '-1-1-1-1-1-1-1-', '', '3', 20240101, 30000101)")
        Dim w = Oenskeplanen(n)
        Dim g = w.DataGridView1
        g.CurrentCell = g(0, 3)
        w.CopyToolStripMenuItem.PerformClick()
        g.CurrentCell = g(2, 3)
        w.PasteToolStripMenuItem.PerformClick()
        Return {Dage(3), Fejl()}
    End Function
End Class
