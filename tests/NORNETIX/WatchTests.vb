Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' The staff groups (Grupper), the watch list's admin (LogViewAdmin) and the plan's shift notes (Vagtsedler),
''' opened from Nyheder's menus after anne's log-in behind the licence, on the sample department under a random
''' key in a database of its own; one run in an AppDomain of its own (the program's config, the Danish culture)
''' clicks through the jobs.
''' </summary>
Public Class WatchTests
    Implements IClassFixture(Of JobRun(Of WatchJobs))

    Private ReadOnly Run As JobRun(Of WatchJobs)

    Public Sub New(r As JobRun(Of WatchJobs))
        Run = r
    End Sub

    ' Rediger › Grupper: a group of Bo and Carla picked in the grid's drop-down is saved by Gem as their
    ' ids; reopened it shows their names, and "Udskriv personale grupper" lists them.
    <Fact>
    Public Sub A_group_is_saved_with_its_members_ids()
        Assert.Equal({"True", "Bo Berg,Carla Dam", "Bo Berg,Carla Dam"}, Run.Job("Grupper"))
    End Sub

    ' Overvågningsliste › Admin opened again shows the first watcher's member (ticked and listed) and
    ' function; ticking the member again does not add him twice.
    <Fact>
    Public Sub The_admin_opened_again_shows_the_watcher()
        Assert.Equal({"True|Carla Dam ( CARLA)|1", "-CARLA-"}, Run.Job("Overvaagning"))
    End Sub

    ' In the admin the name search, changed from "Carla" to "Bo", leaves Bo in both lists (watch list and
    ' "Tilføj/fjern adgang"); the plan filter on Demoplan hides Ada, who is on no plan, from both; "Bo" typed
    ' after the filter is taken off again leaves Bo in both.
    <Fact>
    Public Sub The_admins_name_search_and_plan_filter_keep_both_lists_alike()
        Assert.Equal({"Bo Berg|Bo Berg", "Anne Andersen,Bo Berg,Carla Dam|Anne Andersen,Bo Berg,Carla Dam", "Bo Berg|Bo Berg"}, Run.Job("Soegning"))
    End Sub

    ' Demoplan › Vagt... › Vagtsedler...: Bo's approved shift note, the first row, double-clicked on its info cell,
    ' given the evening code and saved (the code window saves), stays approved by Anne and ticked.
    <Fact>
    Public Sub A_code_saved_on_an_approved_shift_note_keeps_it_approved()
        Assert.Equal({"Anne Andersen 03-06-2024 10:00:00", "True", "Save"}, Run.Job("Vagtseddel"))
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain with the program's config; message boxes are answered OK.</summary>
Public Class WatchJobs
    Inherits Jobkoersel

    Private Key As String
    Private WithEvents Closer As New Windows.Forms.Timer With {.Interval = 100}

    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then f.DialogResult = DialogResult.OK
        Next
    End Sub

    ''' <summary>The item of Nyheder's menu at the path Sti, clicked.</summary>
    Private Shared Sub Menu(ParamArray Sti() As String)
        Item(NORNETIX.My.MyProject.Forms.Nyheder.MainMenuStrip.Items, Sti).PerformClick()
        Vent(300)
    End Sub

    Public Function Alle(k As String) As Dictionary(Of String, String())
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        Dim r As New Dictionary(Of String, String())
        Key = k
        AddHandler Application.ThreadException, Sub(s, e) Fejl.Add(e.Exception.Message)
        Eksempel("WatchTests", Key)
        Sql("INSERT INTO Bruger_a (Navn, Bruger, Titel, Oprettet) VALUES ('Ada Ahl', 'ada', 1, 20240101); INSERT INTO Bruger_planer (UserID, FatherID, Lnogle, id, Aktive, Afd, Bet, Super, SuperUser, Lokal, Plan_Ansat) SELECT Id1, Id1, @Lnogle, 'ADA', 1, '1', '1', '', '', '', '' FROM Bruger_a WHERE Bruger = 'ada'", New SqlParameter("@Lnogle", Key))
        Dim Id1 = Sql("SELECT UserID, id FROM Bruger_planer WHERE Lnogle = @Lnogle", New SqlParameter("@Lnogle", Key)).Rows.Cast(Of DataRow).ToDictionary(Function(x) x("id").ToString, Function(x) x("UserID").ToString)
        Closer.Start()
        Try
            LogInd(Key)
            Koer(r, "Grupper", Function()
                                   Menu("Rediger", "Grupper")
                                   Dim f = Aaben(Of Grupper)()
                                   f.Controls.OfType(Of TextBox).First.Text = "Vagt"
                                   Dim g = f.Controls.OfType(Of DataGridView).First
                                   Skriv(g, 0, 0, "Bo Berg")
                                   Skriv(g, 0, 1, "Carla Dam")
                                   f.Controls.OfType(Of Button).First(Function(b) b.Text = "Gem").PerformClick()
                                   f.Close()
                                   Vent(300)
                                   Dim Gemt = Sql("SELECT Medlemmer FROM Grupper WHERE Lnogle = @Lnogle", New SqlParameter("@Lnogle", Key)).Rows(0)(0).ToString
                                   Menu("Rediger", "Grupper")
                                   g = Aaben(Of Grupper)().Controls.OfType(Of DataGridView).First
                                   Dim Vist = String.Join(",", g.Rows.Cast(Of DataGridViewRow).Where(Function(x) Not x.IsNewRow).Select(Function(x) x.Cells(0).FormattedValue))
                                   Menu("Udskriv...", "Udskriv personale grupper")
                                   Dim u = Aaben(Of UdskrivPersonale)()
                                   Dim v = u.Controls.OfType(Of ComboBox).First
                                   v.SelectedIndex = v.Items.Count - 1
                                   Return {(Gemt = "[" & Id1("BO") & "],[" & Id1("CARLA") & "]").ToString, Vist, String.Join(",", u.Controls.OfType(Of DataGridView).First.Rows.Cast(Of DataGridViewRow).Select(Function(x) x.Cells("Navn").Value))}
                               End Function)
            Koer(r, "Overvaagning", Function()
                                        ' Bo made a watcher on "Tilføj/fjern adgang", Carla ticked as his member, a function
                                        ' added; then the window closed and opened again.
                                        Menu("Rediger", "Overvågningsliste", "Admin")
                                        Dim l = Aaben(Of LogViewAdmin)()
                                        l.TabControl1.SelectedTab = l.TabPage2
                                        Dim Bo = l.ListBox1.Items.Cast(Of Object).ToList.FindIndex(Function(x) x.Text.StartsWith("Bo"))
                                        l.ListBox1.SelectedIndex = Bo
                                        l.ListBox1.SetItemChecked(Bo, True)
                                        l.TabControl1.SelectedTab = l.dddd
                                        Dim Carla = Function() l.Listbox.Items.Cast(Of Object).ToList.FindIndex(Function(x) x.Text.StartsWith("Carla"))
                                        l.Listbox.SelectedIndex = Carla()
                                        l.Listbox.SetItemChecked(Carla(), True)
                                        l.NyFunktion.PerformClick()
                                        Dim nf = Aaben(Of NyFunktion)()
                                        nf.Listbox.SelectedIndex = 0
                                        nf.Listbox.SetItemChecked(0, True)
                                        nf.Close()
                                        l.Close()
                                        Vent(300)
                                        Menu("Rediger", "Overvågningsliste", "Admin")
                                        l = Aaben(Of LogViewAdmin)()
                                        Vent(300)
                                        Dim Vist = l.Listbox.GetItemChecked(Carla()) & "|" & String.Join(",", l.MedlemmerDGV.Rows.Cast(Of DataGridViewRow).Select(Function(x) x.Cells("Navn").Value)) & "|" & l.CheckedListBox2.CheckedItems.Count
                                        l.Listbox.SelectedIndex = Carla()
                                        l.Listbox.SetItemChecked(Carla(), True)
                                        Return {Vist, Sql("SELECT InterestGroup FROM ViewLog WHERE Lnogle = @Lnogle", New SqlParameter("@Lnogle", Key)).Rows(0)(0).ToString.Replace(Id1("CARLA"), "CARLA")}
                                    End Function)
            Koer(r, "Soegning", Function()
                                    Menu("Rediger", "Overvågningsliste", "Admin")
                                    Dim l = Aaben(Of LogViewAdmin)()
                                    Dim Navne = Function() String.Join(",", l.Listbox.Items.Cast(Of Object).Select(Function(x) x.Text.Split("("c)(0))) & "|" & String.Join(",", l.ListBox1.Items.Cast(Of Object).Select(Function(x) x.Text.Split("("c)(0)))
                                    l.TextBox3.Text = "Carla"
                                    l.TextBox3.Text = "Bo"
                                    Dim Soeg = Navne()
                                    l.TextBox3.Text = ""
                                    l.ComboBox1.SelectedIndex = 1
                                    Dim Plan = Navne()
                                    l.ComboBox1.SelectedIndex = 0
                                    l.TextBox3.Text = "Bo"
                                    Dim Igen = Navne()
                                    l.Close()
                                    Return {Soeg, Plan, Igen}
                                End Function)
            Koer(r, "Vagtseddel", Function()
                                      Sql("INSERT INTO Vagtsedler (Lnogle, [Plan], Id11, Dato, Godkendt, Tekst, Kommentar, Oprettet, OrgCode, FinalCodesFromUser, Tidstarttimer, Tidstartmin, Tidsluttimer, Tidslutmin, Vagt_Afsp) VALUES (@Lnogle, 1, @Bo, 20240603, 'Anne Andersen 03-06-2024 10:00:00', '', '', '', '', '', '', '', '', '', '')", New SqlParameter("@Lnogle", Key), New SqlParameter("@Bo", CInt(Id1("BO"))))
                                      Dim v As Vagtsedler = Nothing, m As Vagtsedler_MTTKoder_indsat = Nothing, Vist = ""
                                      Dim tv As New Windows.Forms.Timer With {.Interval = 150}, tm As New Windows.Forms.Timer With {.Interval = 150}
                                      AddHandler tm.Tick, Sub()
                                                              m = Application.OpenForms.OfType(Of Vagtsedler_MTTKoder_indsat).FirstOrDefault(Function(x) x.Visible)
                                                              If m Is Nothing Then Return
                                                              tm.Stop()
                                                              Try
                                                                  Kode(m, "A|15:00|23:00")
                                                              Finally
                                                                  m.Close()
                                                              End Try
                                                          End Sub
                                      AddHandler tv.Tick, Sub()
                                                              v = Application.OpenForms.OfType(Of Vagtsedler).FirstOrDefault(Function(x) x.Visible)
                                                              If v Is Nothing Then Return
                                                              tv.Stop()
                                                              Try
                                                                  v.Fraogtil.Checked = True
                                                                  v.DateTimePicker1.Value = New Date(2024, 6, 1)
                                                                  v.DateTimePicker2.Value = New Date(2024, 6, 30)
                                                                  Dim Bo = v.Vagtdgv.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.Cells("Id11").Value) = Id1("BO")).Index
                                                                  v.Vagtdgv.CurrentCell = v.Vagtdgv(15, Bo)
                                                                  tm.Start()
                                                                  Hæv(v.Vagtdgv, "OnCellMouseDoubleClick", New DataGridViewCellMouseEventArgs(15, Bo, 5, 5, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)))
                                                                  Vist = CStr(v.Vagtdgv.Rows(Bo).Cells(0).Value)
                                                              Finally
                                                                  v.Close()
                                                              End Try
                                                          End Sub
                                      Item(CType(Ctl(NORNETIX.My.MyProject.Forms.Nyheder, "RedigereToolStripMenuItem"), ToolStripMenuItem).DropDownItems, "Demoplan", "Demoplan").PerformClick()
                                      Dim p = Aaben(Of Plan_new)()
                                      tv.Start()
                                      Item(p.MenuStrip1.Items, "Vagt...", "Vagtsedler...").PerformClick()
                                      tv.Dispose() : tm.Dispose()
                                      ' The closed dialogs are let go of here: Mono's finalizer would take their owner on another thread.
                                      m?.Dispose()
                                      v?.Dispose()
                                      p.Close()
                                      Return {Sql("SELECT Godkendt FROM Vagtsedler WHERE Lnogle = @Lnogle", New SqlParameter("@Lnogle", Key)).Rows(0)(0).ToString, Vist, Vagtsedler_MTTKoder_indsat.Save_Cancel}
                                  End Function)
            Return r
        Finally
            Closer.Stop()
            For Each f In Application.OpenForms.Cast(Of Form).ToList
                f.Dispose()
            Next
        End Try
    End Function
End Class
