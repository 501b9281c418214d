Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' Staff data (RedigerData), the competence overview (Kompetence) and the holiday check, opened from the
''' week plan (Plan_new) as a planner opens them, after the steps the login takes, on a department of its
''' own in the SQL Server stand-in; each job in an AppDomain of its own with the program's config and the
''' Danish culture.
''' </summary>
<Collection("Staff data")>
Public Class StaffTests

    Private Shared Function Run(job As String) As String()
        StandIn.SqlServer()
        StandIn.Soap()
        Return CType(StandIn.InDomain(GetType(StaffJobs), "NorneTix.exe.config", job, "T" & Guid.NewGuid.ToString("N")), String())
    End Function

    ' Redigere › "Personale..." lists the plan's staff with no one chosen; Bo, picked in the list, gets a new
    ' mobile number that "Gem" saves.
    <Fact>
    Public Sub Personale_from_the_week_plan_edits_and_saves_the_chosen_person()
        Assert.Equal({"Anne Ask,Bo Berg,Carla Dam|False", "Bo Berg|True", "55667788"}, Run("Personale"))
    End Sub

    ' "Delestilling..." on Bo offers the environment's other department and then its plans; the one chosen
    ' gives Bo a Bruger_planer row there, from today, under a user id of its own with Bo as its father.
    <Fact>
    Public Sub Delestilling_gives_the_person_a_row_in_the_other_department()
        Dim r = Run("Delestilling")
        Assert.Equal({"Afd B", "Plan B", "Delestilling oprettet i Afd B"}, r.Take(3))
        Assert.Equal("True|,2|" & Today.ToString("yyyyMMdd") & "|30000101|0|Tj: 4711|1.0000|0|0|3|M|4711|B1|120", r(3))
    End Sub

    ' "Rediger Kompetencer" on Bo's cell in the week plan lists the plan's staff against its functions, with
    ' Carla's competence ticked; a tick gives Bo the evening shift's competence from this week, with auto
    ' distribution, as KompetenceModule reads it for the plan and the auto roster parses it; a second
    ' click takes it away from this week on.
    <Fact>
    Public Sub Competence_ticked_in_the_overview_is_read_by_KompetenceModule()
        Assert.Equal({"Navn,Dagvagt,Aftenvagt", "Anne Ask|False|False", "Bo Berg|False|False", "Carla Dam|True|False",
                      "True|True|2", "False|False|0"}, Run("Kompetence"))
    End Sub

    ' On "Arbejdstids regler" Bo gets the local rule +HVT from a date picked in the calendar; the period is
    ' kept in LocalSingleRules, where the rule check (GetUserOverenskostRegler) finds it from that day on,
    ' and Ctrl+C, Ctrl+V gives Carla the same.
    <Fact>
    Public Sub A_work_time_rule_given_on_the_tab_is_read_by_the_rule_check()
        Dim Fra = Today.AddDays(7).ToString("yyyyMMdd")
        Assert.Equal({"Navn,+HVT", "Anne Ask|,Bo Berg|,Carla Dam|", "Bo Berg|" & Today.AddDays(7).ToString("dd-MM-yyyy") & " - 01-01-3000",
                      "0|+HVT|1|" & Fra & "|30000101", "0|+HVT|1|" & Fra & "|30000101", "False|True|480"}, Run("Regler"))
    End Sub

    ' The holiday check of a period of Bo's lists the holidays of the coming year with their weekdays
    ' (Sunday kept as 7), loading them and the norm periods itself.
    <Fact>
    Public Sub Holiday_check_lists_the_coming_years_holidays()
        Dim r = Run("Helligdage")
        For Each d In {New Date(Today.Year, 12, 25), New Date(Today.Year + 1, 12, 25)}.Where(Function(x) x >= Today AndAlso x <= Today.AddYears(1))
            Assert.Contains(d.ToString("dd-MM-yyyy") & " Juledag (" & StrConv(d.ToString("dddd", New Globalization.CultureInfo("da-DK")), VbStrConv.ProperCase) & ")", r(0))
        Next
        Assert.Matches("\d\d-\d\d-\d{4} Påskedag \(Søndag\)", r(0))
        Assert.InRange(CInt(r(1)), 10, 11)
    End Sub

    ' "Vælg mulige personale" on Sunday's day shift, where no one has the function's competence, lists no one;
    ' its insert button then leaves the cell empty and the window open.
    <Fact>
    Public Sub Insert_with_no_possible_staff_leaves_the_cell_as_it_was()
        Assert.Equal({"0", "|True"}, Run("MuligPersonale"))
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain; message boxes are answered OK.</summary>
Public Class StaffJobs
    Inherits MarshalByRefObject

    Private Key As String
    ''' <summary>The texts of the message boxes, as they show.</summary>
    Private ReadOnly Shown As New List(Of String)
    Private WithEvents Closer As New Windows.Forms.Timer With {.Interval = 100}
    ''' <summary>What a user does in a window the plan opens: when the condition holds, the step is taken.</summary>
    Private ReadOnly Trin As New Queue(Of Tuple(Of Func(Of Boolean), Action))

    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" AndAlso f.DialogResult = DialogResult.None Then
                Shown.Add(Beskedtekst(f))
                f.DialogResult = DialogResult.OK
            End If
        Next
        ' Taken from the message loop of the window last opened, not from the tick: a window the step opens
        ' would stop the timer.
        If Trin.Count > 0 AndAlso Trin.Peek.Item1.Invoke() Then Application.OpenForms(Application.OpenForms.Count - 1).BeginInvoke(Trin.Dequeue.Item2)
    End Sub

    Private Sub Naar(Betingelse As Func(Of Boolean), Handling As Action)
        Trin.Enqueue(Tuple.Create(Betingelse, Handling))
    End Sub

    Private Shared Function Aaben(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible)
    End Function

    Private Function Sql(q As String) As DataTable
        Return CType(connect_db.SQL_con(q, "T", "StaffTests", {New SqlParameter("@Lnogle", Key)}), DataSet).Tables("T")
    End Function

    Private Bet As String

    Private Function Ny(Navn As String, Ini As String, Super As String) As String
        Dim Id1 = Sql("INSERT INTO Bruger_a (Navn, Bruger, Titel, Oprettet) VALUES ('" & Navn & "', '" & Ini & Key & "', 1, 20240101); SELECT SCOPE_IDENTITY() AS Id1").Rows(0)(0).ToString
        Sql("INSERT INTO Bruger_planer (UserID, FatherID, Lnogle, id, Aktive, Afd, Bet, Super, Lokal, Tjnummer, Plan_Ansat) VALUES (" & Id1 & ", " & Id1 & ", @Lnogle, '" & Ini & "', 1, '" & ParameterGrouddata.Afsnit & "', '" & Bet & "', '" & Super & "', '', '4711', ',1|20240101|30000101|0|Tj: 7|1.0000|0|0|3|M')")
        Return Id1
    End Function

    Private Shared Sub Raise(c As Object, Metode As String, a As EventArgs)
        c.GetType.GetMethod(Metode, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {a.GetType}, Nothing).Invoke(c, {a})
    End Sub

    ''' <summary>
    ''' Two departments of one environment (the second with a plan of its own), three staff on plan 1 with
    ''' two functions, the steps the login takes as Anne, and the week plan opened from Nyheder's plan menu.
    ''' </summary>
    Private Function Ugeplan(k As String) As Form
        Key = k
        Forbind("StaffTests")
        ParameterGrouddata.Lokalnogle = k
        Sql("INSERT INTO Admin_server (Miljo, LDAP_Server, Login_metode, LoenSystem, Dokumenter_sti) VALUES (@Lnogle, '', '', 'SD,19990101,30000101', '')")
        Sql("INSERT INTO Admin_afd (Lnogle, Lnavn, Miljo, TopInst, Inst, AfdKode, Dokumenter, Webkode, MTT_Koder_Version, UserCodeDBFromDate, ExchangeAppointmentShow) VALUES (@Lnogle, 'Afd A', @Lnogle, '100', '110', 'A1', '', '', 'MTTKoder2_V3', 20240101, 'False'), (@Lnogle + 'B', 'Afd B', @Lnogle, '100', '120', 'B1', '', '', 'MTTKoder2_V3', 20240101, 'False')")
        ParameterGrouddata.Afsnit = Sql("INSERT INTO Afd (Lnogle, Afd, Inaktiv) VALUES (@Lnogle, 'Sengeafsnit', 0); SELECT SCOPE_IDENTITY() AS Id1").Rows(0)(0).ToString
        Bet = Sql("INSERT INTO Bet (Lnogle, Bet) VALUES (@Lnogle, 'Dagvagt'); SELECT SCOPE_IDENTITY() AS Id1").Rows(0)(0).ToString
        Sql("INSERT INTO [Plan] (id, Lnogle, Navn, Front, Inst, AfdCode) VALUES (1, @Lnogle, 'Plan', 'ja', '110', 'A1'), (2, @Lnogle + 'B', 'Plan B', 'ja', '120', 'B1')")
        Dim a = Ny("Anne Ask", "AB", "-1-")
        Ny("Bo Berg", "BO", "")
        Ny("Carla Dam", "CD", "")
        For Each f In {"1, 'Dagvagt', '1', '0700', '1500'", "2, 'Aftenvagt', '2', '1500', '2300'"}
            Sql("INSERT INTO Ugeplanadmin (Aplan, Lnogle, Nr, Navn, Gruppenr, Start, Slut, Funktions_Start, Funktions_Slut, Fremmode_kategori, Bemanding1, Bemanding2, Overskrift, DagBemanding, KunPlanlagger, Hent_Fra_Anden_Plan) VALUES (1, @Lnogle, " & f & ", 20240101, 99991231, 0, '-1-1-1-1-1-1-1-', '-1-1-1-1-1-1-1-', 0, 0, 'False', 'False')")
        Next
        Sql("IF col_length('Ugeplan', 'r1') IS NULL ALTER TABLE Ugeplan ADD r1 nvarchar(4000)")
        Sql("IF col_length('Ugeplan', 'r2') IS NULL ALTER TABLE Ugeplan ADD r2 nvarchar(4000)")
        Closer.Start()
        Loginform_SUB.load_systraydata()
        ParameterMttKoder_Helligdage.load_mttkoder(ParameterGrouddata.MTT_Koder_Version)
        ParameterGrouddata.loadGrundData()
        Plan_funk.Alle_Users = New All_Users(True)
        Plan_funk.Logon_user = New SingleUser
        All_Users.GetSingelUserFromId1(Plan_funk.Logon_user, a)
        Plan_new.plannr = 1
        Plan_new.planDat = DatoHelper.datotodate(DatoHelper.FindFirstDateInWeek(Today))
        Dim Forms = GetType(Plan_new).Assembly.GetType("NORNETIX.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim p As Form = Forms.GetType.GetProperty("Plan_new").GetValue(Forms)
        p.Show()
        Vent(800)
        Return p
    End Function

    ''' <summary>Redigere › "Personale..." of the week plan, with the steps queued before it.</summary>
    Private Sub Personale_menu(p As Form)
        CType(Ctl(p, "IDRumToolStripMenuItem"), ToolStripMenuItem).PerformClick()
    End Sub

    ''' <summary>The person of that name picked in RedigerData's list.</summary>
    Private Shared Sub Vaelg(f As RedigerData, Navn As String)
        Raise(f.Personale, "OnCellClick", New DataGridViewCellEventArgs(1, f.Personale.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.Cells("Navn").Value) = Navn).Index))
    End Sub

    Private Function Kultur(Of T)(Job As Func(Of T)) As T
        Dim Foer = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        Try
            Return Job()
        Finally
            Closer.Stop()
            Thread.CurrentThread.CurrentCulture = Foer
        End Try
    End Function

    Public Function Personale(k As String) As String()
        Return Kultur(Function()
                          Dim p = Ugeplan(k)
                          Dim r As New List(Of String)
                          Naar(Function() Aaben(Of RedigerData)() IsNot Nothing,
                               Sub()
                                   Dim f = Aaben(Of RedigerData)()
                                   r.Add(String.Join(",", f.Personale.Rows.Cast(Of DataGridViewRow).Select(Function(x) x.Cells("Navn").Value)) & "|" & f.Button1.Enabled)
                                   Vaelg(f, "Bo Berg")
                                   r.Add(f.Navn.Text & "|" & f.Button1.Enabled)
                                   f.Tlfmob.Text = "55667788"
                                   f.Button1.PerformClick()
                                   f.andring = False ' a refused save is seen in the data, not as a window left open
                                   f.Close()
                               End Sub)
                          Personale_menu(p)
                          r.Add(Sql("SELECT Tlfmob FROM Bruger_a WHERE Navn = 'Bo Berg' AND Bruger = 'BO' + @Lnogle").Rows(0)(0).ToString)
                          p.Close()
                          Return r.ToArray
                      End Function)
    End Function

    Public Function Delestilling(k As String) As String()
        Return Kultur(Function()
                          Dim p = Ugeplan(k)
                          Dim r As New List(Of String)
                          Dim Valg = Sub(Tekst As String)
                                         Dim b = Aaben(Of MsgBox_custom)().Controls.OfType(Of Button).Single(Function(x) x.Text = Tekst)
                                         r.Add(b.Text)
                                         b.PerformClick()
                                     End Sub
                          Naar(Function() Aaben(Of RedigerData)() IsNot Nothing,
                               Sub()
                                   Dim f = Aaben(Of RedigerData)()
                                   Vaelg(f, "Bo Berg")
                                   f.DelestillingButton.PerformClick()
                                   f.Close()
                               End Sub)
                          Naar(Function() Aaben(Of MsgBox_custom)() IsNot Nothing, Sub() Valg("Afd B"))
                          Naar(Function() Aaben(Of MsgBox_custom)() IsNot Nothing, Sub() Valg("Plan B"))
                          Personale_menu(p)
                          r.Add(Shown.Last)
                          Dim Bo = Sql("SELECT Id1 FROM Bruger_a WHERE Bruger = 'BO' + @Lnogle").Rows(0)(0)
                          Dim Ny = Sql("SELECT UserID, FatherID, Plan_Ansat, Tjnummer, AfdKode, Inst FROM Bruger_planer WHERE Lnogle = @Lnogle + 'B'").Rows(0)
                          r.Add((CInt(Ny("UserID")) <> CInt(Bo) AndAlso CInt(Ny("FatherID")) = CInt(Bo)) & "|" & String.Join("|", Ny.ItemArray.Skip(2)))
                          p.Close()
                          Return r.ToArray
                      End Function)
    End Function

    Public Function Helligdage(k As String) As String()
        Return Kultur(Function()
                          Dim p = Ugeplan(k)
                          Dim Tekst As String = ""
                          Naar(Function() Aaben(Of RedigerData)() IsNot Nothing,
                               Sub()
                                   Dim f = Aaben(Of RedigerData)()
                                   Vaelg(f, "Bo Berg")
                                   f.Ansat_Oversigt.Items(0).Selected = True
                                   Raise(f.Ansat_Oversigt, "OnClick", EventArgs.Empty)
                                   f.Button8.PerformClick()
                                   f.Close()
                               End Sub)
                          Naar(Function() Aaben(Of HelligdageTest)() IsNot Nothing,
                               Sub()
                                   Dim h = Aaben(Of HelligdageTest)()
                                   Tekst = h.RichTextBox1.Text
                                   h.Close()
                               End Sub)
                          Personale_menu(p)
                          p.Close()
                          Return {Tekst, Tekst.Split(vbLf).Count(Function(l) Text.RegularExpressions.Regex.IsMatch(l, "^\d\d-\d\d-\d{4} ")).ToString}
                      End Function)
    End Function

    Public Function Kompetence(k As String) As String()
        Return Kultur(Function()
                          Dim p = Ugeplan(k)
                          Sql("UPDATE Bruger_planer SET Kompetence = '-1:1,20240101:30000101:100-' WHERE Lnogle = @Lnogle AND id = 'CD'")
                          Dim Bo = Sql("SELECT UserID FROM Bruger_planer WHERE Lnogle = @Lnogle AND id = 'BO'").Rows(0)(0).ToString
                          Dim r As New List(Of String)
                          Dim g As DataGridView = Ctl(p, "DataGridView1")
                          g.CurrentCell = g(1, 0)
                          g.BeginEdit(True)
                          g.EditingControl.Text = "BO"
                          g.EndEdit()
                          Vent(500)
                          ' The right click on Bo's line in Monday's day shift, as the mouse gives it.
                          Dim Celle = g.GetCellDisplayRectangle(1, 0, False)
                          Raise(g, "OnCellMouseMove", New DataGridViewCellMouseEventArgs(1, 0, 5, 3, New MouseEventArgs(MouseButtons.None, 0, Celle.X + 5, Celle.Y + 3, 0)))
                          Dim Rediger = Menupunkt(p, g, 1, "Rediger Kompetencer (BO)")
                          Dim Klik = Sub(Raekke As String, Kolonne As String)
                                         Dim f = Aaben(Of NORNETIX.Kompetence)()
                                         Dim Rk = f.KompDGV.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.Cells(0).Value) = Raekke).Index
                                         Dim Kl = f.KompDGV.Columns.Cast(Of DataGridViewColumn).First(Function(x) x.HeaderText = Kolonne).Index
                                         Raise(f.KompDGV, "OnCellContentClick", New DataGridViewCellEventArgs(Kl, Rk))
                                     End Sub
                          Dim Laes = Sub()
                                         Dim t = Sql("SELECT Kompetence, Kompetence_alle FROM Bruger_planer WHERE Lnogle = @Lnogle AND UserID = " & Bo).Rows(0)
                                         Dim Idag = CInt(DatoHelper.datotodate(Today))
                                         r.Add(KompetenceModule.HasUserKomp(t(0).ToString, "1", "2", Idag, Idag) & "|" & KompetenceModule.HasUserKomp(t(1).ToString, "1", "2", Idag, Idag) & "|" &
                                               SchedulerModuleV2.ParseCompetencyPeriods(t(0).ToString, "1").Where(Function(x) x.FunktionId = "2" AndAlso x.FromDate <= Idag AndAlso x.ToDate >= Idag).Select(Function(x) x.FunktionId).DefaultIfEmpty("0").First)
                                     End Sub
                          Naar(Function() Aaben(Of NORNETIX.Kompetence)() IsNot Nothing,
                               Sub()
                                   Dim f = Aaben(Of NORNETIX.Kompetence)()
                                   r.Add(String.Join(",", f.KompDGV.Columns.Cast(Of DataGridViewColumn).Select(Function(x) x.HeaderText)))
                                   r.AddRange(f.KompDGV.Rows.Cast(Of DataGridViewRow).Select(Function(x) String.Join("|", x.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))))
                                   Klik("Bo Berg", "Aftenvagt")
                                   Laes()
                                   Klik("Bo Berg", "Aftenvagt")
                                   Laes()
                                   f.Close()
                               End Sub)
                          Rediger.PerformClick()
                          p.Close()
                          Return r.ToArray
                      End Function)
    End Function

    Public Function Regler(k As String) As String()
        Return Kultur(Function()
                          Dim p = Ugeplan(k)
                          Sql("INSERT INTO OverenskomstArbejdstidsRegler (OverenskomstId, Navn, Beskrivelse, AntalDageTimer, HvorMangeGange, OverTid, DateFrom, DateTo, LnoglePlan, BF8Timer, MindstAntalDognEfterHiandenNedTil8timer, Overskrift) VALUES ('0', '+HVT', 'Nedsat hviletid', '8', '2', '28', 20000101, 30000101, '-' + @Lnogle + '|1-', 'False', '1', '')")
                          Dim r As New List(Of String)
                          Dim Linjer = Function(g As DataGridView) String.Join(",", g.Rows.Cast(Of DataGridViewRow).Select(Function(x) String.Join("|", x.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))))
                          Naar(Function() Aaben(Of RedigerData)() IsNot Nothing,
                               Sub()
                                   Dim f = Aaben(Of RedigerData)()
                                   f.TabControl1.SelectedTab = f.TabPage2
                                   Dim g = f.DataGridViewATR
                                   r.Add(String.Join(",", g.Columns.Cast(Of DataGridViewColumn).Select(Function(x) x.HeaderText)))
                                   r.Add(Linjer(g))
                                   Dim Bo = g.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.Cells(0).Value) = "Bo Berg").Index
                                   Raise(g, "OnCellMouseDoubleClick", New DataGridViewCellMouseEventArgs(1, Bo, 5, 5, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)))
                                   f.NyLinieRegler.PerformClick()
                                   Raise(f.DGVWRTime, "OnCellMouseDoubleClick", New DataGridViewCellMouseEventArgs(0, 0, 5, 5, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)))
                                   Raise(f.MonthCalendar1, "OnDateSelected", New DateRangeEventArgs(Today.AddDays(7), Today.AddDays(7)))
                                   f.GemRegelerDato.PerformClick()
                                   r.Add(String.Join("|", g.Rows(Bo).Cells.Cast(Of DataGridViewCell).Take(2).Select(Function(c) c.Value)))
                                   g.CurrentCell = g(1, Bo)
                                   Raise(g, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.C))
                                   g.CurrentCell = g(1, g.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.Cells(0).Value) = "Carla Dam").Index)
                                   Raise(g, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.V))
                                   f.Close()
                               End Sub)
                          Personale_menu(p)
                          p.Close()
                          For Each Ini In {"BO", "CD"}
                              r.Add(Sql("SELECT LocalSingleRules FROM Bruger_planer WHERE Lnogle = @Lnogle AND id = '" & Ini & "'").Rows(0)(0).ToString)
                          Next
                          OverenskomstModule.LoadOverenskomster_and_Regler()
                          Dim Bo_ As New SingleUser
                          All_Users.GetSingelUserFromId1(Bo_, Sql("SELECT UserID FROM Bruger_planer WHERE Lnogle = @Lnogle AND id = 'BO'").Rows(0)(0))
                          Dim Regel = Function(Dag As Date) OverenskomstModule.GetUserOverenskostRegler(CInt(Dag.ToString("yyyyMMdd")), CInt(Dag.ToString("yyyyMMdd")), "0", r(3), "", Bo_.PlanAnsat, "1", OverenskomstModule.Overenskomst, OverenskomstModule.OverenskomstRegler, Bo_)
                          r.Add(Regel(Today).NedsatHVTAktiv & "|" & Regel(Today.AddDays(8)).NedsatHVTAktiv & "|" & Regel(Today.AddDays(8)).NedsatHVTtimer)
                          Return r.ToArray
                      End Function)
    End Function

    Public Function MuligPersonale(k As String) As String()
        Return Kultur(Function()
                          Dim p = Ugeplan(k)
                          Dim g As DataGridView = Ctl(p, "DataGridView1")
                          Menupunkt(p, g, 13, "Vælg mulige personale").PerformClick()
                          Dim f = Aaben(Of ValgMuligPersonale_new)()
                          Dim r As New List(Of String) From {f.DataGridView1.Rows.Count.ToString}
                          Try
                              f.Indsat.PerformClick()
                              r.Add(CStr(g(13, 0).Value) & "|" & f.Visible)
                          Finally
                              f.Close()
                              p.Close()
                          End Try
                          Return r.ToArray
                      End Function)
    End Function

    ''' <summary>The right click on the week plan's first row in the column given, as the mouse gives it: the item of the menu it opens.</summary>
    Private Function Menupunkt(p As Form, g As DataGridView, Kolonne As Integer, Tekst As String) As ToolStripMenuItem
        Dim Celle = g.GetCellDisplayRectangle(Kolonne, 0, False)
        Cursor.Position = p.PointToScreen(New Drawing.Point(g.Left + Celle.X + 5, g.Top + Celle.Y + 3))
        Raise(g, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, Celle.X + 5, Celle.Y + 3, 0))
        Dim Menu As ContextMenuStrip = Ctl(p, "contextMenuForColumn2")
        Menupunkt = Menu.Items.OfType(Of ToolStripMenuItem).First(Function(x) x.Text = Tekst)
        Menu.Close()
    End Function
End Class
