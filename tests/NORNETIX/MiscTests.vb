Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' The smaller screens of 003 on a department of their own in the SQL Server stand-in, each reached as the
''' user reaches it: the directory log-in, the phone book's editor, the tray window, the document folders,
''' room booking and the forms joined to the menu items and buttons that open them. Each job runs in an
''' AppDomain of its own with the program's config and the Danish culture.
''' </summary>
Public Class MiscTests

    Private Shared Function Run(job As String) As String()
        StandIn.SqlServer()
        StandIn.Soap()
        Return CType(StandIn.InDomain(GetType(MiscJobs), "NorneTix.exe.config", job, "T" & Guid.NewGuid.ToString("N")), String())
    End Function

    ' With Login_metode LDAP the password is checked by a bind to the department's directory server
    ' (stubs/ldap): the tester's own password lets him in, a wrong one is refused.
    <Fact>
    Public Sub The_directory_log_in_takes_the_right_password_only()
        Process.Start("bash", """" & Path.Combine(StandIn.Top, "stubs", "ldap", "slapd.sh") & """").WaitForExit()
        Assert.Equal({"False|Forkert brugernavn eller kodeord", "True|Tester"}, Run("Ldap"))
    End Sub

    ' The phone book's "Telefon nr." item opens the editor; a number changed there is saved and shows in
    ' the phone book once it is updated.
    <Fact>
    Public Sub A_number_changed_in_the_phone_book_editor_shows_in_the_phone_book()
        Assert.Equal({"Vagtstue|5555", "Vagtstue|7777|vagt"}, Run("Telefon"))
    End Sub

    ' In the tray window the search keeps the people it matches and shows the first; the arrow moves the
    ' shown person's duties a day on and "Idag" back to today; Kalender and Dokumenter open their windows.
    <Fact>
    Public Sub The_tray_window_searches_moves_a_day_and_opens_the_calendar_and_documents()
        Dim Dag = Today.AddDays(1)
        Assert.Equal({"Anne Ask|1", {"Søndag", "Mandag", "Tirsdag", "Onsdag", "Torsdag", "Fredag", "Lørdag"}(Dag.DayOfWeek) & " " & Dag.ToString("dd-MM-yyyy") & "|True", "Idag|False", "PlanPersonlig,Dokumenter"}, Run("Bakke"))
    End Sub

    ' With Dokumenter_Version other than "1" the documents open in Link; its "Ny mappe" makes the folder in
    ' the folder chosen there, under the department's document path, and Link's folder tree shows it.
    <Fact>
    Public Sub Ny_mappe_in_the_Link_window_makes_the_folder_under_the_document_path()
        Assert.Equal({"Link|True|Referater"}, Run("Mappe"))
    End Sub

    ' The documents' "Omdøb" renames a file whose name has no extension to the name typed, with none.
    <Fact>
    Public Sub Omdoeb_renames_a_file_with_no_extension()
        Assert.Equal({"Vagtplan"}, Run("Omdoeb"))
    End Sub

    ' A room (a Rumplanoprettet row, as AdminPlaner's "Opret nyt lokale" would make it) is booked from 8 to 9
    ' in the week plan's "Lokaleplan › Lokale planlægning": the day's booking row is made, the slots show the
    ' booking's number, "Søg lokale" offers no free room for that hour, and booking it again is refused.
    <Fact>
    Public Sub A_room_is_booked_for_an_hour_and_shows_as_booked()
        Assert.Equal({"Mødelokale 1", "|1|x12|Personalemøde", "0", "Lokalet er optaget i det valgte tidsrum|1"}, Run("Lokale"))
    End Sub

    ' Nyheder's notes button opens the user's own notes; a note written there is saved as the window closes
    ' (as the form stores it) and shows again when the notes are opened from the Noter menu item.
    <Fact>
    Public Sub Own_notes_open_from_Nyheder_and_a_saved_note_shows_again()
        Assert.Equal({"Egne notes for: Anne Ask", "Vaqxøo|Zæyx", "Indkøb|Mælk"}, Run("Noter"))
    End Sub

    ' A new note saved by Gem and then by the window's close is stored once.
    <Fact>
    Public Sub A_note_saved_by_Gem_and_again_on_close_is_stored_once()
        Assert.Equal({"1"}, Run("NoterGem"))
    End Sub

    ' The week plan's Hjælp › "Vejl. overførsel MTT -> Nornetix" opens the manual's topics.
    <Fact>
    Public Sub The_week_plans_help_item_opens_the_manual()
        Assert.Equal({"Manual Nornetix|Arbjedsplaner"}, Run("Manual"))
    End Sub

    ' "Søg lokale" offers no room for the booked hour; another hour chosen there and searched offers it.
    <Fact>
    Public Sub Soeg_lokale_offers_the_room_for_another_hour_after_none_was_free()
        Assert.Equal({"0", "1"}, Run("LokaleIgen"))
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain; message boxes are answered and kept as they show.</summary>
Public Class MiscJobs
    Inherits MarshalByRefObject

    Private Key As String
    Friend ReadOnly Shown As New List(Of String)
    ''' <summary>What the timer does with a dialog while it is open (a modal dialog blocks the job).</summary>
    Friend ReadOnly Dialog As New Dictionary(Of String, Action(Of Form))
    Private WithEvents Closer As New Windows.Forms.Timer With {.Interval = 100}

    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then
                Shown.Add(Beskedtekst(f))
                f.Close()
            ElseIf Dialog.ContainsKey(f.GetType.Name) AndAlso f.Tag Is Nothing Then
                f.Tag = "set"
                Dialog(f.GetType.Name)(f)
            End If
        Next
    End Sub

    Friend Function Sql(q As String, ParamArray p() As SqlParameter) As DataTable
        Return CType(connect_db.SQL_con(q, "T", "MiscTests", {New SqlParameter("@Lnogle", Key)}.Concat(p).ToArray), DataSet).Tables("T")
    End Function

    Private Shared Function Forms() As Object
        Return GetType(Plan_new).Assembly.GetType("NORNETIX.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
    End Function

    ''' <summary>The program's default instance of a form (My.Forms).</summary>
    Friend Shared Function Vindue(Navn As String) As Form
        Return Forms.GetType.GetProperty(Navn).GetValue(Forms)
    End Function

    ''' <summary>A click as the user makes it: the item's or control's Click event.</summary>
    Friend Shared Sub Klik(c As Object)
        If TypeOf c Is ToolStripItem Then
            CType(c, ToolStripItem).PerformClick()
        Else
            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
        End If
        Vent(300)
    End Sub

    ''' <summary>Types Tekst into the cell as the user does.</summary>
    Private Shared Sub Skriv(g As DataGridView, c As DataGridViewCell, Tekst As String)
        g.CurrentCell = c
        g.BeginEdit(True)
        g.EditingControl.Text = Tekst
        g.EndEdit()
    End Sub

    ''' <summary>
    ''' A department of its own (login method Metode on the directory stand-in, documents under Dok with
    ''' Dokumenter_Version Version), a plan with two functions and Anne ("anne", "hemmelig") and Tester
    ''' (the directory's DN), loaded as Loginform's Afdeling_Load loads it.
    ''' </summary>
    Friend Sub Afdeling(k As String, Metode As String, Optional Dok As String = "", Optional Version As String = "1", Optional Db As String = "MiscTests")
        Key = k
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        AddHandler Application.ThreadException, Sub(s, e) Shown.Add("Fejl: " & e.Exception.Message)
        Forbind(Db)
        ParameterGrouddata.Lokalnogle = k
        Sql("INSERT INTO Admin_server (Miljo, LDAP_Server, Login_metode, LoenSystem, Dokumenter_sti) VALUES (@Lnogle, 'LDAP://127.0.0.1:3389/dc=nornetix,dc=test', @Metode, 'SD,19990101,30000101', @Sti)", New SqlParameter("@Metode", Metode), New SqlParameter("@Sti", Dok))
        Sql("INSERT INTO Admin_afd (Lnogle, Lnavn, Miljo, TopInst, Inst, AfdKode, Dokumenter, Dokumenter_Version, Webkode, MTT_Koder_Version, UserCodeDBFromDate, ExchangeAppointmentShow) VALUES (@Lnogle, 'Afd', @Lnogle, '100', '110', 'A1', 'Dok', @Version, '', 'MTTKoder2_V3', 20240101, 'False')", New SqlParameter("@Version", Version))
        ParameterGrouddata.Afsnit = Sql("INSERT INTO Afd (Lnogle, Afd, Inaktiv) VALUES (@Lnogle, 'Sengeafsnit', 0); SELECT SCOPE_IDENTITY() AS Id1").Rows(0)(0).ToString
        Sql("INSERT INTO Bet (Lnogle, Bet) VALUES (@Lnogle, 'Dagvagt')")
        Sql("INSERT INTO [Plan] (id, Lnogle, Navn, Front, Inst, AfdCode) VALUES (1, @Lnogle, 'Plan', 'ja', '110', 'A1')")
        For Each p In {"Anne Ask|anne|-1-|AB", "Tester|cn=tester,dc=nornetix,dc=test||TE"}
            Dim v = p.Split("|"c)
            Dim Id1 = Sql("INSERT INTO Bruger_a (Navn, Bruger, Pass, Titel, Oprettet, Tlf, Tlfmob) VALUES (@Navn, @Bruger, @Pass, 1, 20240101, '', ''); SELECT SCOPE_IDENTITY() AS Id1", New SqlParameter("@Navn", v(0)), New SqlParameter("@Bruger", v(1)), New SqlParameter("@Pass", Encoder.Encodetext("hemmelig"))).Rows(0)(0).ToString
            Sql("INSERT INTO Bruger_planer (UserID, FatherID, Lnogle, id, Aktive, Afd, Bet, Super, Lokal, Plan_Ansat) VALUES (" & Id1 & ", " & Id1 & ", @Lnogle, @Id, 1, '1', '1', @Super, '', ',1|20240101|30000101|0||1.0000|0|0|3|M')", New SqlParameter("@Id", v(3)), New SqlParameter("@Super", v(2)))
        Next
        For Each f In {"1, 'Dagvagt', '1', '0700', '1500'", "2, 'Aftenvagt', '2', '1500', '2300'"}
            Sql("INSERT INTO Ugeplanadmin (Aplan, Lnogle, Nr, Navn, Gruppenr, Start, Slut, Funktions_Start, Funktions_Slut, Fremmode_kategori, Bemanding1, Bemanding2, Overskrift, DagBemanding, KunPlanlagger, Hent_Fra_Anden_Plan) VALUES (1, @Lnogle, " & f & ", 20240101, 99991231, 0, '-1-1-1-1-1-1-1-', '-1-1-1-1-1-1-1-', 0, 0, 'False', 'False')")
        Next
        Sql("IF col_length('Ugeplan', 'r1') IS NULL ALTER TABLE Ugeplan ADD r1 nvarchar(4000)")
        Sql("IF col_length('Ugeplan', 'r2') IS NULL ALTER TABLE Ugeplan ADD r2 nvarchar(4000)")
        Closer.Start()
        ' Afdeling_Load's steps, with the section chosen above.
        Loginform_SUB.load_systraydata()
        ParameterMttKoder_Helligdage.load_mttkoder(ParameterGrouddata.MTT_Koder_Version)
        ParameterGrouddata.loadGrundData()
        Plan_funk.Alle_Users = New All_Users(True)
    End Sub

    ''' <summary>Logs in through Loginform's button; returns whether a user was let in.</summary>
    Friend Function Login(Bruger As String, Kodeord As String) As Boolean
        Dim f As Loginform = Vindue("Loginform")
        f.Brugernavn.Text = Bruger
        f.Kodeord.Text = Kodeord
        Klik(f.LoginKnap)
        Return Plan_funk.Logon_user IsNot Nothing
    End Function

    ''' <summary>Closes the open windows, also those that closing one opens.</summary>
    Friend Sub LukAlle()
        For i = 1 To 30
            If Application.OpenForms.Count = 0 Then Exit For
            Application.OpenForms(0).Close()
            Application.DoEvents()
        Next
        Closer.Stop()
    End Sub

    Public Function Ldap(k As String) As String()
        Afdeling(k, "LDAP")
        Dim r As New List(Of String) From {Login("cn=tester,dc=nornetix,dc=test", "forkert") & "|" & String.Join(",", Shown.Where(Function(s) s.StartsWith("Forkert") OrElse s.StartsWith("Fejl:")))}
        r.Add(Login("cn=tester,dc=nornetix,dc=test", "test123") & "|" & Plan_funk.Logon_user?.Navn)
        LukAlle()
        Return r.ToArray
    End Function

    Public Function Telefon(k As String) As String()
        Afdeling(k, "")
        Sql("INSERT INTO Tlf (Lnogle, Navn, Tlf, Tlfmob, Sogeord, Transport) VALUES (@Lnogle, 'Vagtstue', '5555', '', 'vagt', '')")
        Login("anne", "hemmelig")
        Dim n As Form = Vindue("Nyheder")
        Klik(Ctl(n, "Tlf"))
        Dim t As Form = Vindue("Telefonreadonlytxt")
        Dim g As DataGridView = Ctl(t, "DataGridView1")
        Dim r As New List(Of String)
        Dialog("Redtlf") = Sub(f)
                               Dim e As DataGridView = f.Controls.OfType(Of DataGridView).First
                               r.Add(e.Rows(0).Cells("Navn").Value & "|" & e.Rows(0).Cells("Tlf").Value)
                               Skriv(e, e.Rows(0).Cells("Tlf"), "7777")
                               f.Controls.OfType(Of Button).First.PerformClick()
                           End Sub
        Klik(Ctl(t, "TelefonNrToolStripMenuItem"))
        Klik(Ctl(t, "opdatere"))
        r.Add(String.Join(";", g.Rows.Cast(Of DataGridViewRow).Select(Function(x) x.Cells("Navn").Value & "|" & x.Cells("Tlf").Value & "|" & x.Cells("Sogeord").Value)) & String.Join(",", Shown.Where(Function(s) s.StartsWith("Fejl:"))))
        LukAlle()
        Return r.ToArray
    End Function

    Public Function Bakke(k As String) As String()
        Afdeling(k, "")
        Dim Anne = Sql("SELECT Id1 FROM Bruger_a WHERE Bruger = 'anne' AND Id1 IN (SELECT UserID FROM Bruger_planer WHERE Lnogle = @Lnogle)").Rows(0)(0)
        Sql("INSERT INTO Ugeplan (Dato, Lnogle, Aplan, r1, r2, Koder_I_Nornetix) VALUES (@Dato, @Lnogle, 1, @r1, '', '')", New SqlParameter("@Dato", CInt(DatoHelper.datotodate(Today.AddDays(1)))), New SqlParameter("@r1", "[" & Anne & "]"))
        Login("anne", "hemmelig")
        Dim f As Form = Vindue("Systrayform")
        f.Show()
        CType(Ctl(f, "TextBox1"), TextBox).Text = "ann"
        Vent(300)
        Dim g As DataGridView = Ctl(f, "NavnGridview")
        Dim r As New List(Of String) From {CType(Ctl(f, "NavnLabel"), Label).Text & "|" & g.Rows.Cast(Of DataGridViewRow).Count(Function(x) x.Visible)}
        Klik(Ctl(f, "Nextdayfront"))
        r.Add(CType(Ctl(f, "Idag"), Label).Text & "|" & CType(Ctl(f, "Rum"), TextBox).Text.Contains("Dagvagt"))
        Klik(Ctl(f, "SpringIdag"))
        r.Add(CType(Ctl(f, "Idag"), Label).Text & "|" & CType(Ctl(f, "Rum"), TextBox).Text.Contains("Dagvagt"))
        Klik(Ctl(f, "BotKalender"))
        Klik(Ctl(f, "DokumenterToolStripMenuItem"))
        r.Add(String.Join(",", Application.OpenForms.Cast(Of Form).Where(Function(x) TypeOf x Is PlanPersonlig OrElse TypeOf x Is Dokumenter).Select(Function(x) x.GetType.Name)))
        LukAlle()
        Return r.ToArray
    End Function

    Public Function Mappe(k As String) As String()
        Dim Sti = Path.Combine(Path.GetTempPath(), k) & "/"
        Directory.CreateDirectory(Sti & "Dok")
        ' The path as the department's setting holds it, with Windows' separators (MONO_IOMAP reads them).
        Afdeling(k, "", Sti.Replace("/", "\"), "2")
        Login("anne", "hemmelig")
        Klik(Ctl(Vindue("Nyheder"), "LinksToolStripMenuItem"))
        Dim l As Form = Application.OpenForms.Cast(Of Form).First(Function(x) TypeOf x Is Dokumenter)
        Dialog("Ny_Mappe") = Sub(d)
                                 CType(Ctl(d, "mappe"), TextBox).Text = "Referater"
                                 CType(Ctl(d, "Button1"), Button).PerformClick()
                             End Sub
        Klik(l.Controls.OfType(Of ToolStrip).First.Items.Cast(Of ToolStripItem).First(Function(x) x.Text = "Ny mappe"))
        Dim r As New List(Of String) From {l.GetType.Name & "|" & Directory.Exists(Sti & "Dok/Referater") & "|" & String.Join(",", CType(l, Dokumenter).TREE_Folder.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(x) x.Text))}
        LukAlle()
        Directory.Delete(Sti, True)
        Return r.ToArray
    End Function

    Public Function Omdoeb(k As String) As String()
        Dim Sti = Path.Combine(Path.GetTempPath(), k) & "/"
        Directory.CreateDirectory(Sti & "Dok")
        File.WriteAllText(Sti & "Dok/Vagtliste", "uge 12")
        Afdeling(k, "", Sti.Replace("/", "\"), "2")
        Login("anne", "hemmelig")
        Klik(Ctl(Vindue("Nyheder"), "LinksToolStripMenuItem"))
        Dim l As Form = Application.OpenForms.Cast(Of Form).First(Function(x) TypeOf x Is Dokumenter)
        Dialog("AndreFilNavn") = Sub(d)
                                     CType(Ctl(d, "NytfilnavnBox"), TextBox).Text = "Vagtplan"
                                     CType(Ctl(d, "Button1"), Button).PerformClick()
                                 End Sub
        Klik(l.Controls.OfType(Of ToolStrip).First.Items.Cast(Of ToolStripItem).First(Function(x) x.Text = "Omdøb"))
        Dim r As New List(Of String) From {String.Join(",", Directory.GetFiles(Sti & "Dok").Select(Function(f) Path.GetFileName(f)).Concat(Shown.Where(Function(s) s.StartsWith("Fejl:"))))}
        LukAlle()
        Directory.Delete(Sti, True)
        Return r.ToArray
    End Function

    ''' <summary>Selects the grid's first row from cell Fra to cell Til, as the user drags over them.</summary>
    Private Shared Sub Velg(g As DataGridView, Fra As Integer, Til As Integer)
        g.ClearSelection()
        For c = Fra To Til : g.Rows(0).Cells(c).Selected = True : Next
    End Sub

    Public Function Lokale(k As String) As String()
        Dim r As New List(Of String)
        Dim l = Booket(k, r)
        r.Add(String.Join(",", Enumerable.Range(96, 12).Select(Function(c) l.BookingDGV.Rows(2).Cells(c).Value).Distinct) & "x" & Enumerable.Range(0, 288).Count(Function(c) l.BookingDGV.Rows(2).Cells(c).Value.ToString <> "|0|") & "|" & Sql("SELECT Tekst FROM RumBookNr WHERE Lnogle = @Lnogle").Rows(0)(0).ToString)
        Klik(l.KnapPanel.Controls.OfType(Of Button).First(Function(x) x.Text = "Søg lokale"))
        r.Add(CType(Ctl(Vindue("SogLokale"), "LokaleDGV"), DataGridView).Rows.Count.ToString)
        Vindue("SogLokale").Close()
        Shown.Clear()
        Velg(l.BookingDGV, 96, 107)
        ' The refusal's message box shows while the dialog's click runs; the dialog is closed after it.
        Dialog("Bookmode") = Sub(d) d.BeginInvoke(Sub()
                                                      d.Controls.OfType(Of Button).First.PerformClick()
                                                      d.Close()
                                                  End Sub)
        Klik(l.KnapPanel.Controls.OfType(Of Button).First(Function(x) x.Text = "Book"))
        r.Add(String.Join(",", Shown.Where(Function(x) x.StartsWith("Lokalet"))) & "|" & Sql("SELECT COUNT(*) FROM RumBookNr WHERE Lnogle = @Lnogle").Rows(0)(0).ToString)
        LukAlle()
        Return r.ToArray
    End Function

    Public Function Noter(k As String) As String()
        Afdeling(k, "")
        Login("anne", "hemmelig")
        Dim n As Form = Vindue("Nyheder")
        Klik(Ctl(n, "Noteknap"))
        Dim f As Noteform = Vindue("Noteform")
        Dim r As New List(Of String) From {f.Text}
        Klik(f.Nyknap)
        Skriv(f.NoteDGV, f.NoteDGV.Rows(0).Cells("Overskrift"), "Indkøb")
        Skriv(f.NoteDGV, f.NoteDGV.Rows(0).Cells("Tekst"), "Mælk")
        f.Close()
        r.Add(String.Join(";", Sql("SELECT Overskrift, Tekst FROM Brugernote WHERE Bruger = @Id1", New SqlParameter("@Id1", Plan_funk.Logon_user.Id1)).Rows.Cast(Of DataRow).Select(Function(x) String.Join("|", x.ItemArray))))
        Klik(Ctl(n, "Noter"))
        f = Vindue("Noteform")
        r.Add(String.Join(";", f.NoteDGV.Rows.Cast(Of DataGridViewRow).Select(Function(x) x.Cells("Overskrift").Value & "|" & x.Cells("Tekst").Value)))
        LukAlle()
        Return r.ToArray
    End Function

    Public Function NoterGem(k As String) As String()
        Afdeling(k, "")
        Login("anne", "hemmelig")
        Klik(Ctl(Vindue("Nyheder"), "Noteknap"))
        Dim f As Noteform = Vindue("Noteform")
        Klik(f.Nyknap)
        Skriv(f.NoteDGV, f.NoteDGV.Rows(0).Cells("Overskrift"), "Indkøb")
        Klik(f.Gemknap)
        f.Close()
        Dim r = Sql("SELECT COUNT(*) FROM Brugernote WHERE Bruger = @Id1", New SqlParameter("@Id1", Plan_funk.Logon_user.Id1)).Rows(0)(0).ToString
        LukAlle()
        Return {r}
    End Function

    Public Function Manual(k As String) As String()
        Afdeling(k, "")
        Login("anne", "hemmelig")
        Plan_new.plannr = 1
        Plan_new.planDat = DatoHelper.datotodate(DatoHelper.FindFirstDateInWeek(Today))
        Dim p As Form = Vindue("Plan_new")
        p.Show()
        Vent(1000)
        Klik(Ctl(p, "ManualToolStripMenuItem"))
        Dim t As TreeView = Ctl(Vindue("ManualOnline"), "TreeView1")
        Dim r As New List(Of String) From {Vindue("ManualOnline").Visible.ToString.Replace("True", "") & t.Nodes(0).Text & "|" & t.Nodes(0).Nodes(0).Text}
        LukAlle()
        Return r.ToArray
    End Function

    ''' <summary>
    ''' Anne's room plan, opened from the week plan's menu, with "Personalemøde" booked in cells 96-107 of Mødelokale 1;
    ''' the room box's text, as the plan opens, is added to r.
    ''' </summary>
    Private Function Booket(k As String, r As List(Of String)) As LokaleBooking
        ' The room plan shows for the departments whose key Plan_new names (testdb999), on a database of its own.
        Afdeling("testdb999", "", Db:="MiscTests" & k)
        Sql("INSERT INTO Rumplanoprettet (Lnogle, RumNavn, Kommentar, Lokalettilhorer, Fravarende) VALUES (@Lnogle, 'Mødelokale 1', 'ved kantinen', '', '')")
        Login("anne", "hemmelig")
        Plan_new.plannr = 1
        Plan_new.planDat = DatoHelper.datotodate(DatoHelper.FindFirstDateInWeek(Today))
        Dim p As Form = Vindue("Plan_new")
        p.Show()
        Vent(1000)
        Klik(Ctl(p, "LokalePlanlægningToolStripMenuItem"))
        Dim l As LokaleBooking = Vindue("LokaleBooking")
        r.Add(l.LokaleBox.Text)
        Dialog("Bookmode") = Sub(d)
                                 d.Controls.OfType(Of TextBox).First.Text = "Personalemøde"
                                 d.Controls.OfType(Of Button).First.PerformClick()
                             End Sub
        Velg(l.BookingDGV, 96, 107)
        Klik(l.KnapPanel.Controls.OfType(Of Button).First(Function(x) x.Text = "Book"))
        Return l
    End Function

    Public Function LokaleIgen(k As String) As String()
        Dim l = Booket(k, New List(Of String))
        Klik(l.KnapPanel.Controls.OfType(Of Button).First(Function(x) x.Text = "Søg lokale"))
        Dim s As Form = Vindue("SogLokale")
        Dim r As New List(Of String) From {CType(Ctl(s, "LokaleDGV"), DataGridView).Rows.Count.ToString}
        Velg(CType(Ctl(s, "SogDGV"), DataGridView), 120, 131)
        Klik(Ctl(s, "Button1"))
        r.Add(CType(Ctl(s, "LokaleDGV"), DataGridView).Rows.Count.ToString)
        LukAlle()
        Return r.ToArray
    End Function
End Class
