Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' Rotas, the auto roster, shift sale and check-in on a department of their own in the SQL Server stand-in,
''' each job in an AppDomain of its own with the program's config and the Danish culture.
''' </summary>
Public Class RotaTests

    Friend Shared Function Run(job As String) As String()
        StandIn.SqlServer()
        StandIn.Soap()
        Return CType(StandIn.InDomain(GetType(RotaJobs), "NorneTix.exe.config", job, "T" & Guid.NewGuid.ToString("N")), String())
    End Function

    ' "Opret plan" (V3) with Anne and Bo equally competent for a day shift needed once a day over 10 weeks, with
    ' one free weekend before and after a worked one: each weekday is covered once, and the two get as many
    ' shifts each, at least two weekdays each in every week, their weekends alternating.
    <Fact>
    Public Sub The_V3_roster_spreads_a_shift_evenly_over_equally_qualified_staff()
        Assert.Equal({"Anne Ask 34", "Bo Berg 34", "50", "10"}, Run("V3"))
    End Sub

    ' A shift put up for sale without a deadline (Datoudlob 0, as Plan_new makes it) shows in Nyheder's
    ' "Vagter til salg..."; Bo ticks his interest, and the planner's list (Vagtervalg_new) puts him in.
    <Fact>
    Public Sub A_shift_for_sale_without_a_deadline_is_shown_and_taken()
        Assert.Equal({"Dagvagt ( 0 / 1 )|Ekstra", "1", "[bo]"}, Run("Vagtsalg"))
    End Sub

    ' "Tjek ind/ud" from Nyheder on a plan with check-in shown and flex settings of its own: "Tjek ind"
    ' saves the time in the day's log (CheckInOutFlex) and lists it. A second check-in at 09:00, then
    ' both cancelled one after the other with cancelled entries not shown: the log keeps both, cancelled.
    <Fact>
    Public Sub Checking_in_from_Nyheder_saves_the_time()
        Assert.Equal({"CheckIn|08:00", "CheckIn|08:00", "08:00|True;09:00|True"}, Run("TjekInd"))
    End Sub

    ' "Tjek ind/ud": in at 08:00, out at 12:00, in again at 12:00 and out at 16:00. The flex measures both
    ' pairs, the check-out and the check-in at 12:00 each used once.
    <Fact>
    Public Sub A_check_out_and_check_in_at_the_same_time_both_count_in_the_flex()
        Assert.Equal("[ab]||0800|1200|100|1200|1600|100", Run("TjekUdInd").Single)
    End Sub

    ' Plan_new's "Check personale ind..." on a plan with card check-in: an unknown card is registered to
    ' Anne, who is checked in; presented again it checks no one in twice. The program keeps running, the
    ' list and Ugeplan.CheckIn each hold her once, and the card was let go of after each reading.
    <Fact>
    Public Sub A_registered_card_checks_in_once()
        Assert.Equal({"1", "1", "True", "0"}, Run("Kort"))
    End Sub

    ' In the rota editor (Udrul_Admin) a day of a code (Ugeplan_Koder) is double-clicked: the code panel
    ' lists the code's times, and a changed end time is saved with the day; Kopier then Indsæt put the
    ' day into the next one.
    <Fact>
    Public Sub A_rota_days_code_is_changed_in_the_code_panel_and_the_day_pasted()
        Assert.Equal({"True|07:00|15:00|A", "{id}|0700|1600|A,{id}|0700|1600|A,,,,,", "False"}, Run("Koder"))
    End Sub

    ' The rota editor's sort buttons order the tracks (Bo, Carla and Anne on tracks 1-3) by number, by the
    ' person's name and by the plan's own order (Carla, Anne, Bo); a day pasted into a sorted row is saved
    ' in its own track.
    <Fact>
    Public Sub The_sort_buttons_reorder_the_tracks_and_days_stay_with_their_track()
        Assert.Equal({"Spor 1|Spor 2|Spor 3", "Spor 3|Spor 1|Spor 2", "Spor 2|Spor 3|Spor 1", "{R1},,,,,,|,,,,,,|{R1},,,,,,"}, Run("Sorter"))
    End Sub

    ' "Check arbejdstidsregler" in the rota editor checks each track's person with the track's days as her
    ' plan: a day shift every day leaves Anne no free day, which her track's names tell; Bo's empty track
    ' breaks nothing.
    <Fact>
    Public Sub The_rota_editor_checks_the_work_time_rules_of_each_track()
        Assert.Equal({"True", ""}, Run("Regler"))
    End Sub

    ' Autoplan's date navigator names the week as the plans do: Monday 30-12-2024 begins week 1 of 2025.
    <Fact>
    Public Sub The_auto_rosters_date_navigator_shows_week_1_for_the_last_Monday_of_2024()
        Assert.Equal({"Uge: 1 - 30-12-2024"}, Run("Uge"))
    End Sub

    ' "Opret plan" (V3) with a shift from midnight to 08:00, whose seven hours before 07:00 make it heavy:
    ' with the settings' three free days after a heavy shift, neither Anne nor Bo gets it again within
    ' three days, and the shift is still given out.
    <Fact>
    Public Sub The_V3_roster_keeps_three_days_between_heavy_shifts_that_end_in_the_morning()
        Dim r = Run("Tung")
        Assert.Equal("0", r(0))
        Assert.InRange(CInt(r(1)), 1, 14)
    End Sub

    ' A shift for sale on a day whose weeks have no rows in the plan yet: Vagtsalg lists it, and the three
    ' weeks around it show empty.
    <Fact>
    Public Sub A_shift_for_sale_in_weeks_without_plan_rows_is_shown()
        Assert.Equal({"Dagvagt ( 0 / 1 )|Ekstra", "||||||"}, Run("VagtsalgUdenUger"))
    End Sub
End Class

Public Class RotaJobs
    Inherits MarshalByRefObject

    Private Key As String
    Private ReadOnly Shown As New List(Of String)
    Private WithEvents Closer As New Windows.Forms.Timer With {.Interval = 100}

    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then
                Dim Tekst = Beskedtekst(f)
                Shown.Add(Tekst)
                f.DialogResult = If(Tekst.StartsWith("Vil du registere"), DialogResult.Yes, DialogResult.OK)
            End If
            If TypeOf f Is CheckInCardNew AndAlso f.Tag Is Nothing Then
                f.Tag = "set"
                Dim n As CheckInCardNew = f
                n.UsernameTextBox1.Text = "AB"
                n.PasswordTextBox1.Text = "pw"
                n.BeginInvoke(Sub() n.OK.PerformClick())
            End If
        Next
    End Sub

    Private Function Sql(q As String) As DataTable
        Return CType(connect_db.SQL_con(q, "T", "RotaTests", {New SqlParameter("@Lnogle", Key)}), DataSet).Tables("T")
    End Function

    Private Function Ny(Navn As String, Ini As String, Kompetence As String) As String
        Dim Id1 = Sql("INSERT INTO Bruger_a (Navn, Bruger, Titel, Oprettet) VALUES ('" & Navn & "', '" & Ini & "', 1, 20240101); SELECT SCOPE_IDENTITY() AS Id1").Rows(0)(0).ToString
        Sql("INSERT INTO Bruger_planer (UserID, FatherID, Lnogle, id, Aktive, Afd, Bet, Super, Lokal, Kompetence, Plan_Ansat) VALUES (" & Id1 & ", " & Id1 & ", @Lnogle, '" & Ini & "', 1, '1', '1', '-1-', '', '" & Kompetence & "', ',1|20240101|30000101|0|Tj: " & Id1 & "|1.0000|0|0|3|M')")
        Return Id1
    End Function

    Private Shared Function Forms() As Object
        Return GetType(Plan_new).Assembly.GetType("NORNETIX.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
    End Function

    ''' <summary>A department with plan 1, its function Dagvagt (Nr 1) and Anne and Bo on it; then the login's steps.</summary>
    Private Function Afdeling(k As String) As String()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        Key = k
        Forbind("Rota" & k)
        ParameterGrouddata.Lokalnogle = k
        Sql("INSERT INTO Admin_server (Miljo, LDAP_Server, Login_metode, LoenSystem, Dokumenter_sti) VALUES (@Lnogle, '', '', 'SD,19990101,30000101', '')")
        Sql("INSERT INTO Admin_afd (Lnogle, Lnavn, Miljo, TopInst, Inst, AfdKode, Dokumenter, Webkode, MTT_Koder_Version, UserCodeDBFromDate, ExchangeAppointmentShow) VALUES (@Lnogle, 'Afd', @Lnogle, '100', '110', 'A1', '', '', 'MTTKoder2_V3', 20240101, 'False')")
        ParameterGrouddata.Afsnit = Sql("INSERT INTO Afd (Lnogle, Afd, Inaktiv) VALUES (@Lnogle, 'Sengeafsnit', 0); SELECT SCOPE_IDENTITY() AS Id1").Rows(0)(0).ToString
        Sql("INSERT INTO Bet (Lnogle, Bet) VALUES (@Lnogle, 'Dagvagt')")
        Sql("INSERT INTO [Plan] (id, Lnogle, Navn, Front, Inst, AfdCode) VALUES (1, @Lnogle, 'Plan', 'ja', '110', 'A1')")
        Sql("INSERT INTO Ugeplanadmin (Aplan, Lnogle, Nr, Navn, Gruppenr, Start, Slut, Funktions_Start, Funktions_Slut, Fremmode_kategori, Bemanding1, Bemanding2, Overskrift, DagBemanding, KunPlanlagger, Hent_Fra_Anden_Plan) VALUES (1, @Lnogle, 1, 'Dagvagt', '1', '0700', '1500', 20240101, 99991231, 0, '-1-1-1-1-1-1-1-', '-1-1-1-1-1-1-1-', 0, 0, 'False', 'False')")
        Sql("IF col_length('Ugeplan', 'r1') IS NULL ALTER TABLE Ugeplan ADD r1 nvarchar(4000)")
        Dim r = {Ny("Anne Ask", "AB", "1:1,20240101:30000101:100"), Ny("Bo Berg", "BO", "1:1,20240101:30000101:100")}
        Closer.Start()
        Loginform_SUB.load_systraydata()
        ParameterMttKoder_Helligdage.load_mttkoder(ParameterGrouddata.MTT_Koder_Version)
        ParameterGrouddata.loadGrundData()
        Plan_funk.Alle_Users = New All_Users(True)
        Plan_funk.Logon_user = New SingleUser
        All_Users.GetSingelUserFromId1(Plan_funk.Logon_user, r(0))
        Return r
    End Function

    ''' <summary>The department as Loginform loads it, then a log-in (password "pw") that opens Nyheder.</summary>
    Private Function Nyheder(k As String, Ini As String, Optional Indstilling As String = "") As Nyheder
        Afdeling(k)
        If Indstilling <> "" Then Sql(Indstilling)
        Sql("UPDATE Bruger_a SET Pass = '" & Encoder.Encodetext("pw") & "' WHERE Bruger = '" & Ini & "'")
        If Not NORNETIX.My.MyProject.Forms.Loginform.Login(Ini, "pw", False) Then Throw New Exception(String.Join(",", Shown))
        Dim n = NORNETIX.My.MyProject.Forms.Nyheder
        Dim s = Stopwatch.StartNew
        While n.ArbejdsplanerMenu.Items.Count = 0 AndAlso s.ElapsedMilliseconds < 20000
            Vent(50)
        End While
        Return n
    End Function

    ''' <summary>The item with the given text under Nyheder's "Arbejdsplaner" › the plan.</summary>
    Private Shared Function PlanMenu(n As Nyheder, Tekst As String) As ToolStripMenuItem
        Return CType(n.ArbejdsplanerMenu.Items(0), ToolStripMenuItem).DropDownItems.OfType(Of ToolStripMenuItem).First(Function(m) m.Text = Tekst)
    End Function

    ''' <summary>Dagvagt on Dag offered for sale without a deadline, as Plan_new saves it; Nyheder's "Vagter til salg..." opened on it.</summary>
    Private Function TilSalg(n As Nyheder, Dag As Integer) As Vagtsalg
        Sql("INSERT INTO Vagtersalgtilbyd ([Plan], Lnogle, Dato, Datoudlob, Rum, Rumtype, Tekst, Antal, Kompetence, Overenskomst, GroupMember, Codning, FirstUserGetFunktion, OnlyUsers) VALUES (1, @Lnogle, " & Dag & ", 0, 1, 'Dagvagt', 'Ekstra', 1, '', '', '', '', 'False', '')")
        Plan_new.plannr = 1
        PlanMenu(n, "Vagter til salg...").PerformClick()
        Vent(500)
        Return NORNETIX.My.MyProject.Forms.Vagtsalg
    End Function

    Public Function Vagtsalg(k As String) As String()
        Dim n = Nyheder(k, "BO")
        Dim Dag = CInt(DatoHelper.datotodate(Today.AddDays(3)))
        Dim Mandag = DatoHelper.FindFirstDateInWeek(Today.AddDays(-4))
        For d = 0 To 27
            Sql("INSERT INTO Ugeplan (Lnogle, Aplan, Dato, r1) VALUES (@Lnogle, 1, " & DatoHelper.datotodate(Mandag.AddDays(d)) & ", '')")
        Next
        ' The plan's weeks around the day, and the offer as Plan_new's "Opret vagt 'til salg'" saves it (VikarHelper.SaveFreeFunction).
        Dim v = TilSalg(n, Dag)
        Dim g As DataGridView = Ctl(v, "VTSdgv")
        Dim r As New List(Of String) From {g.Rows(0).Cells("Type").Value & "|" & g.Rows(0).Cells("Tekst").Value}
        g.CurrentCell = g.Rows(0).Cells(3)
        g.Rows(0).Cells(3).Value = True
        r.Add(Sql("SELECT COUNT(*) FROM Vagtersalg WHERE Lnogle = @Lnogle AND Dato = " & Dag & " AND IndsatDato = 0").Rows(0)(0).ToString)
        v.Close()
        Dim t As New Vagtervalg_new
        t.Show()
        Vent(300)
        CType(Ctl(t, "Indsaet"), Button).PerformClick()
        r.Add(Sql("SELECT r1 FROM Ugeplan WHERE Lnogle = @Lnogle AND Dato = " & Dag).Rows(0)(0).ToString.Replace("[" & Plan_funk.Logon_user.Id1 & "]", "[bo]"))
        t.Close()
        n.Close()
        Return r.ToArray
    End Function

    Public Function TjekInd(k As String) As String()
        Dim n = Nyheder(k, "AB", "UPDATE [Plan] SET NoShowComponentsPlan = 'CheckInOutShow', FlexParameter = '20240101,30000101,Flex,0,0,False,0,0,0,0' WHERE Lnogle = @Lnogle")
        PlanMenu(n, "Tjek ind/ud").PerformClick()
        Vent(500)
        Dim f = Application.OpenForms.OfType(Of UserCheckInOut).Single
        CType(Ctl(f, "SlutTid"), TextBox).Text = "08:00"
        CType(Ctl(f, "CheckIn"), Button).PerformClick()
        Vent(300)
        Dim Logs = Sql("SELECT Logs FROM CheckInOutFlex WHERE Lnogle = @Lnogle").Rows(0)(0).ToString.Split("|"c)
        Dim g As DataGridView = Ctl(f, "DataGridViewLogCheckInOut")
        Dim r As New List(Of String) From {Logs(1) & "|" & Logs(2), CStr(g.Rows(0).Cells("Handling").Value & "|" & g.Rows(0).Cells("Tid").Value)}
        CType(Ctl(f, "SlutTid"), TextBox).Text = "09:00"
        CType(Ctl(f, "CheckIn"), Button).PerformClick()
        For Each Tid In {"08:00", "09:00"}
            Dim Raekke = g.Rows.Cast(Of DataGridViewRow).First(Function(x) x.Visible AndAlso CStr(x.Cells("Tid").Value) = Tid).Index
            g.CurrentCell = g(3, Raekke)
            Hæv(g, "OnCellContentClick", New DataGridViewCellEventArgs(3, Raekke))
        Next
        r.Add(String.Join(";", Sql("SELECT Logs FROM CheckInOutFlex WHERE Lnogle = @Lnogle").Rows(0)(0).ToString.Split("ÿ"c).Select(Function(x) x.Split("|"c)(2) & "|" & x.Split("|"c)(4))))
        f.Close()
        n.Close()
        Return r.ToArray
    End Function

    Public Function TjekUdInd(k As String) As String()
        Dim n = Nyheder(k, "AB", "UPDATE [Plan] SET NoShowComponentsPlan = 'CheckInOutShow', FlexParameter = '20240101,30000101,Flex,0,0,False,0,0,0,0' WHERE Lnogle = @Lnogle")
        PlanMenu(n, "Tjek ind/ud").PerformClick()
        Vent(500)
        Dim f = Application.OpenForms.OfType(Of UserCheckInOut).Single
        For Each Tid In {"08:00|CheckIn", "12:00|CheckOut", "12:00|CheckIn", "16:00|CheckOut"}
            CType(Ctl(f, "SlutTid"), TextBox).Text = Tid.Split("|"c)(0)
            CType(Ctl(f, Tid.Split("|"c)(1)), Button).PerformClick()
        Next
        Dim r = {CStr(f.GetCodesFromLog(Plan_funk.Logon_user.Id1)).Replace("[" & Plan_funk.Logon_user.Id1 & "]", "[ab]")}
        f.Close()
        n.Close()
        Return r
    End Function

    Public Function Kort(k As String) As String()
        Dim Id = Afdeling(k)
        Sql("UPDATE [Plan] SET CheckInCard = 'True' WHERE Lnogle = @Lnogle")
        Sql("UPDATE Bruger_a SET Pass = '" & Encoder.Encodetext("pw") & "' WHERE Id1 = " & Id(0))
        Dim Mandag = DatoHelper.FindFirstDateInWeek(Today)
        For d = 0 To 6
            Sql("INSERT INTO Ugeplan (Lnogle, Aplan, Dato, r1) VALUES (@Lnogle, 1, " & DatoHelper.datotodate(Mandag.AddDays(d)) & ", '')")
        Next
        Plan_new.plannr = 1
        Plan_new.planDat = DatoHelper.datotodate(Mandag)
        Dim p As Form = Ctl(Forms(), "Plan_new")
        p.Show()
        Vent(800)
        CType(Ctl(p, "CheckPersonaleIndToolStripMenuItem"), ToolStripMenuItem).PerformClick()
        Vent(500)
        SCARD.PresentCard("ACS ACR122 0", {&H4, &HA1, &H3C, &H7})
        Dim s = Stopwatch.StartNew
        While Sql("SELECT CardId FROM Bruger_a WHERE Id1 = " & Id(0)).Rows(0)(0).ToString = "" AndAlso s.ElapsedMilliseconds < 10000
            Vent(200)
        End While
        ' What is left of the registration window is let go of while the program runs on.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Vent(500)
        SCARD.PresentCard("ACS ACR122 0", Nothing)
        Vent(500)
        SCARD.PresentCard("ACS ACR122 0", {&H4, &HA1, &H3C, &H7})
        Vent(1500)
        Dim c As Form = Application.OpenForms.OfType(Of CheckIn).Single
        Dim Liste = c.Controls.OfType(Of ListBox).Single
        Dim r = {CStr(Liste.Items.Count), CStr(Sql("SELECT CheckIn FROM Ugeplan WHERE Lnogle = @Lnogle AND Dato = " & DatoHelper.datotodate(Today)).Rows(0)(0).ToString.Split(Chr(255)).Count(Function(x) x.StartsWith(Id(0) & Chr(254)))), CStr(p.Visible), CStr(SCARD.OpenHandles)}
        c.Close()
        p.Close()
        Return r
    End Function

    Private Shared Sub Haend(g As Control, Navn As String, e As EventArgs)
        g.GetType.GetMethod(Navn, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType}, Nothing).Invoke(g, {e})
    End Sub

    ''' <summary>Opens the rota editor on plan 1 with a rota of one week whose tracks' days are Spor, and shows the rota.</summary>
    Private Function Rulleplan(Spor As String(), Optional Personer As String = "") As Udrul_Admin
        Sql("INSERT INTO WishRullePlan (Aplan, Lnogle, PlanType, NumberOfPersons, Persons, RuleName, Role, StartFromDate" & String.Concat(Spor.Select(Function(x, i) ", r" & (i + 1))) & ") VALUES (1, @Lnogle, 'NorneTix', " & Spor.Length & ", '" & Personer & "', '" & String.Concat(Spor.Select(Function(x, i) (i + 1) & ":Spor " & (i + 1) & ":2;")) & "', 'False', 20240101" & String.Concat(Spor.Select(Function(x) ", '" & x & "'")) & ")")
        Udrul_Admin.Plannr = "1"
        Udrul_Admin.PlanType = "NorneTix"
        Dim f As New Udrul_Admin
        f.Show()
        Dim o As DataGridView = Ctl(f, "DataGridViewOversigt")
        o.CurrentCell = o.Rows(0).Cells("Navn")
        Haend(o, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 10, 30, 0))
        Return f
    End Function

    Public Function Koder(k As String) As String()
        Afdeling(k)
        Dim Id = Sql("INSERT INTO Ugeplan_Koder (Lnogle, Aplan, KoderNavn, Koder) VALUES (@Lnogle, 1, 'Dag', '0700|1500|A'); SELECT SCOPE_IDENTITY() AS Id1").Rows(0)(0).ToString
        Dim f = Rulleplan({"{" & Id & "},,,,,,"})
        Dim g As DataGridView = Ctl(f, "DataGridView2")
        g.CurrentCell = g(0, 0)
        Haend(g, "OnCellClick", New DataGridViewCellEventArgs(0, 0))
        Haend(g, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, 0))
        Dim m As DataGridView = Ctl(f, "MTTKoderRetteDGV")
        Dim r As New List(Of String) From {CStr(Ctl(f, "KodePanel").Visible) & "|" & String.Join("|", {"Fra", "Til", "Kode"}.Select(Function(c) m.Rows(0).Cells(c).Value))}
        m.CurrentCell = m.Rows(0).Cells("Til")
        m.BeginEdit(True)
        m.EditingControl.Text = "16:00"
        m.EndEdit()
        CType(Ctl(f, "GemKoder"), Button).PerformClick()
        g.CurrentCell = g(0, 0)
        CType(Ctl(f, "KopierToolStripMenuItem"), ToolStripMenuItem).PerformClick()
        g.CurrentCell = g(1, 0)
        CType(Ctl(f, "PasteToolStripMenuItem"), ToolStripMenuItem).PerformClick()
        r.Add(Sql("SELECT r1 FROM WishRullePlan WHERE Lnogle = @Lnogle").Rows(0)(0).ToString.Replace("{" & Id & "}", "{id}"))
        r.Add(CStr(Ctl(f, "KodePanel").Visible))
        f.Close()
        Return r.ToArray
    End Function

    Public Function Sorter(k As String) As String()
        Dim Id = Afdeling(k).ToList
        Id.Add(Ny("Carla Dam", "CD", ""))
        Sql("UPDATE [Plan] SET OversigtSort = '|" & Id(2) & "|" & Id(0) & "|" & Id(1) & "|' WHERE Lnogle = @Lnogle")
        Dim f = Rulleplan({"{R1},,,,,,", ",,,,,,", ",,,,,,"}, "1:" & Id(1) & ":20240101:30000101;2:" & Id(2) & ":20240101:30000101;3:" & Id(0) & ":20240101:30000101")
        Dim g As DataGridView = Ctl(f, "DataGridView2")
        Dim Raekker As Func(Of String) = Function() String.Join("|", g.Rows.Cast(Of DataGridViewRow).Select(Function(x) x.HeaderCell.Value))
        Dim r As New List(Of String) From {Raekker()}
        CType(Ctl(f, "RadioButtonSorterNavn"), RadioButton).Checked = True
        r.Add(Raekker())
        g.CurrentCell = g(0, 1)
        CType(Ctl(f, "KopierToolStripMenuItem"), ToolStripMenuItem).PerformClick()
        g.CurrentCell = g(0, 0)
        CType(Ctl(f, "PasteToolStripMenuItem"), ToolStripMenuItem).PerformClick()
        CType(Ctl(f, "RadioButtonSorterOpsaetning"), RadioButton).Checked = True
        r.Add(Raekker())
        Dim Rul = Sql("SELECT r1, r2, r3 FROM WishRullePlan WHERE Lnogle = @Lnogle").Rows(0)
        r.Add(String.Join("|", Rul.ItemArray))
        f.Close()
        Return r.ToArray
    End Function

    Public Function Regler(k As String) As String()
        Dim Id = Afdeling(k)
        Dim Kode = "{" & Sql("INSERT INTO Ugeplan_Koder (Lnogle, Aplan, KoderNavn, Koder) VALUES (@Lnogle, 1, 'Dag', '0700|1500|D'); SELECT SCOPE_IDENTITY() AS Id1").Rows(0)(0).ToString & "}"
        Dim f = Rulleplan({String.Join(",", Enumerable.Repeat(Kode, 7)), ",,,,,,"}, "1:" & Id(0) & ":20240101:30000101;2:" & Id(1) & ":20240101:30000101")
        CType(Ctl(f, "Checkarbejdstidsregler"), CheckBox).Checked = True
        Dim g As DataGridView = Ctl(f, "DataGridView1")
        Dim r = {CStr(g(0, 0).ToolTipText.Contains("AB  Mangler en BF.-dag")), g(0, 1).ToolTipText}
        f.Close()
        Return r
    End Function

    ''' <summary>The auto roster's shift D1, Dagvagt from Fra to Til once every day, its settings window opened and closed, and one free weekend before and after a worked one.</summary>
    Private Sub Autovagt(k As String, Fra As String, Til As String)
        Sql("INSERT INTO Plan_Autoroaster_Vagter (VagtID, Lnogle, Aplan, Name, FunktionId, UgeplanKodeId, SammeKodeAlleDage, UgeplanKodeIds, GetCountsperWeekFromUA, ColorARGB, Activ, MinCountsPerWeekday, MaxCountsPerWeekday, PairShift, StartTime, EndTime, RequiresNextDayOff, RequireBFFriBefore, RequireBFMonAfter, DayGroups, SortOrder, BalanceDay, CompetencyLevelRequirements, AllowCompetencyFallback, HeavyDuty) " &
            "VALUES ('D1', @Lnogle, 1, 'Dagvagt', '1', '', 0, '', 0, -1, 1, '1,1,1,1,1,1,1', '1,1,1,1,1,1,1', 0, '" & Fra & "', '" & Til & "', 0, 0, 0, '', 0, 0, '', 0, 0)")
        Using New frmAutoroasterSettings(k, 1, SchedulerModuleV2.CurrentSettings)
        End Using
        Sql("INSERT INTO Plan_Autoroaster_Settings (Lnogle, Aplan, WeekendBlockBeforeAfter) VALUES (@Lnogle, 1, 1)")
    End Sub

    ''' <summary>AutoStart on plan 1: "Opret plan" (V3) for Uger weeks from the Monday two weeks ahead.</summary>
    Private Function V3Plan(Uger As Integer) As AutoStart
        Dim a As AutoStart = Ctl(Forms(), "AutoStart")
        a.Plannr = 1
        a.Show()
        Vent(500)
        CType(Ctl(a, "Weeks"), NumericUpDown).Value = Uger
        CType(Ctl(a, "DateTimePicker1"), DateTimePicker).Value = DatoHelper.FindFirstDateInWeek(Today.AddDays(14))
        CType(Ctl(a, "ButtonV3"), Button).PerformClick()
        Vent(500)
        Return a
    End Function

    Public Function V3(k As String) As String()
        Afdeling(k)
        Autovagt(k, "07:00:00", "15:00:00")
        Sql("IF NOT EXISTS (SELECT * FROM sysobjects WHERE name='Plan_Autoroaster_Profiler' AND xtype='U') CREATE TABLE Plan_Autoroaster_Profiler (ID INT IDENTITY(1,1) PRIMARY KEY, Lnogle VARCHAR(50) NOT NULL, Aplan INT NOT NULL, Name VARCHAR(100) NOT NULL, VagtIDs VARCHAR(MAX))")
        Sql("INSERT INTO Plan_Autoroaster_Profiler (Lnogle, Aplan, Name, VagtIDs) VALUES (@Lnogle, 1, 'Alle', 'D1')")
        Dim a = V3Plan(10)
        Dim r = a.currentStaff.Select(Function(e) e.Name & " " & e.Schedule.Count(Function(v) v = "Dagvagt")).ToList
        r.Add(CStr(Enumerable.Range(0, 70).Count(Function(d) d Mod 7 < 5 AndAlso a.currentStaff.Where(Function(e) e.Schedule(d) = "Dagvagt").Count = 1)))
        r.Add(CStr(Enumerable.Range(0, 10).Count(Function(w) a.currentStaff.All(Function(e) Enumerable.Range(w * 7, 5).Count(Function(d) e.Schedule(d) = "Dagvagt") >= 2))))
        a.Close()
        Return r.ToArray
    End Function

    Public Function Uge(k As String) As String()
        Afdeling(k)
        Dim a As AutoStart = Ctl(Forms(), "AutoStart")
        a.Plannr = 1
        a.Show()
        Vent(500)
        CType(Ctl(a, "DateTimePicker1"), DateTimePicker).Value = New Date(2024, 12, 30)
        Dim r = {a.Controls.OfType(Of PillDateNavigator).Single.DisplayText}
        a.Close()
        Return r
    End Function

    Public Function Tung(k As String) As String()
        Afdeling(k)
        Autovagt(k, "00:00:00", "08:00:00")
        Dim a = V3Plan(2)
        Dim Vagt As Func(Of SchedulerModuleV2.EmployeeInfo, Integer, Boolean) = Function(e, d) d < 14 AndAlso If(e.Schedule(d), "").TrimStart("*"c) = "Dagvagt"
        Dim r = {CStr(a.currentStaff.Sum(Function(e) Enumerable.Range(0, 14).Count(Function(d) Vagt(e, d) AndAlso Enumerable.Range(d + 1, 3).Any(Function(n) Vagt(e, n))))),
                 CStr(a.currentStaff.Sum(Function(e) Enumerable.Range(0, 14).Count(Function(d) Vagt(e, d))))}
        a.Close()
        Return r
    End Function

    Public Function VagtsalgUdenUger(k As String) As String()
        Dim n = Nyheder(k, "BO")
        Dim v = TilSalg(n, CInt(DatoHelper.datotodate(Today.AddDays(3))))
        Dim g As DataGridView = Ctl(v, "VTSdgv")
        Dim m As DataGridView = Ctl(v, "dgvm1")
        Dim r As String() = {g.Rows(0).Cells("Type").Value & "|" & g.Rows(0).Cells("Tekst").Value, String.Join("|", m.Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) Convert.ToString(c.Value)))}
        v.Close()
        n.Close()
        Return r
    End Function
End Class
