Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' Admin, the site's administration window, on a site of its own in the SQL Server stand-in. Each job
''' runs in an AppDomain of its own, so the site key and the program's shared fields are its own. In the
''' mail-store collection, as a login's Nyheder opens the mail store.
''' </summary>
<Collection("Mail store")>
Public Class AdminTests

    Private Shared Function Run(job As String) As String()
        StandIn.SqlServer()
        Return CType(StandIn.InDomain(GetType(AdminJobs), "NorneTix.exe.config", job, "T" & Guid.NewGuid.ToString("N")), String())
    End Function

    ' The list shows the site's employed with their unread news; a new person saved from the edit box
    ' gets the Bruger_a and Bruger_planer rows the login joins (FatherID), with the password as the login
    ' checks it, and shows again when entered in the list.
    <Fact>
    Public Sub A_new_person_is_saved_for_the_login_and_shown_again()
        Assert.Equal({"Anne Berg|20240101|1", "True|BO|1|Ja|ja|105|F", "Bo Ek|bo|1|5|Medicin"}, Run("Person"))
    End Sub

    ' A department's plan uploaded as a file holds its bytes and name, a link takes its place, and the
    ' Brand and Hjertestop numbers saved show again when the window opens anew.
    <Fact>
    Public Sub A_departments_plan_and_numbers_are_saved_on_its_row()
        Assert.Equal({"Fil ok|plan.txt|beredskab", "http://intra/plan||True", "112|2222"}, Run("Beredskab"))
    End Sub

    ' Rooms go to the list of their button's Afd and Bet; plan rights and the admin right are saved as
    ' the plan screens read them ("-id-" in Super, "-1-" in SuperUser).
    <Fact>
    Public Sub Rooms_and_plan_rights_are_saved_where_the_program_reads_them()
        Assert.Equal({"Stue 2|2|2", "Plan 2", "-2-|-1-"}, Run("RumOgAdgang"))
    End Sub

    ' Each department gets its group of room lists under its name, the third none; a room inserted in the
    ' second department's first list is kept under that department.
    <Fact>
    Public Sub Each_department_has_its_room_lists()
        Assert.Equal({"Medicin|Kirurgi|True|True|False", "Stue 7|2|1|1"}, Run("RumPrAfdeling"))
    End Sub

    ' The sharing grid lists the plans that share; "Ny" offers the others, the one picked gets a row, and
    ' its tick is saved by Gem and shown again.
    <Fact>
    Public Sub Ny_adds_a_plan_to_the_sharing_and_Gem_saves_it()
        Assert.Equal({"0", "Plan 1,Plan 2", "2|-1-", "Plan 2:True:False"}, Run("Deling"))
    End Sub

    ' Behind the licence on the sample department: Admin and the watch list's admin show in Nyheder's menus
    ' for a user with the admin right only; they open Admin and LogViewAdmin, whose "Tilføj funktioner"
    ' opens NyFunktion, where a ticked function is saved on the watcher's ViewLog row.
    <Fact>
    Public Sub Admin_menus_show_for_the_admin_right_and_open_the_watch_list_admin()
        Assert.Equal({"False|False|False", "True|True|True", "1|Bo Berg", "Dagvagt,Aftenvagt", "-1|1-", ""}, Run("Menu"))
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain with the program's config.</summary>
Public Class AdminJobs
    Inherits MarshalByRefObject

    Private Key As String

    Private Function Sql(q As String) As DataTable
        Return CType(connect_db.SQL_con(q, "T", "AdminTests", {New SqlParameter("@Lnogle", Key)}), DataSet).Tables("T")
    End Function

    Private Function Felt(q As String) As String
        Return String.Join("|", Sql(q).Rows(0).ItemArray)
    End Function

    ''' <summary>A site with a department, a profession, two front plans, Anne (employed) and an unread news item.</summary>
    Private Function Aaben(k As String) As Admin
        Key = k
        Forbind("AdminTests")
        ParameterGrouddata.Lokalnogle = k
        ParameterGrouddata.LoginMetode = ""
        Sql("INSERT INTO Bet (Bet, Lnogle) VALUES ('Sygeplejerske', @Lnogle)")
        Sql("INSERT INTO Afd (Afd, Inaktiv, Lnogle) VALUES ('Medicin', 0, @Lnogle)")
        Sql("INSERT INTO [Plan] (id, Navn, Front, Lnogle) VALUES (1, 'Plan 1', 'ja', @Lnogle); INSERT INTO [Plan] (id, Navn, Front, Lnogle) VALUES (2, 'Plan 2', 'ja', @Lnogle)")
        Sql("INSERT INTO Nyheder (Lnogle, Set1) VALUES (@Lnogle, '-')")
        Dim Id1 = Sql("INSERT INTO Bruger_a (Navn, Bruger, Log) VALUES ('Anne Berg', 'anne', '20240101'); SELECT SCOPE_IDENTITY() AS Id1").Rows(0)(0)
        Sql("INSERT INTO Bruger_planer (Lnogle, UserID, FatherID, id, Aktive, Super, SuperUser) VALUES (@Lnogle, " & Id1 & ", " & Id1 & ", 'AB', 1, '', '')")
        Return Vis()
    End Function

    Private Shared Function Vis() As Admin
        Dim f As New Admin
        f.Show()
        Return f
    End Function

    Private Shared Sub Kald(f As Admin, Navn As String, sender As Object)
        GetType(Admin).GetMethod(Navn, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {sender, EventArgs.Empty})
    End Sub

    Public Function Person(k As String) As String()
        Dim f = Aaben(k)
        Dim r As New List(Of String) From {String.Join("|", f.UlastDGV.Rows(0).Cells("Navn").Value, f.UlastDGV.Rows(0).Cells("Log").Value, f.UlastDGV.Rows(0).Cells("Ulast").Value)}
        f.Nyperson.PerformClick()
        f.ID.Text = "bo" : f.Bruger.Text = "bo" : f.Navn.Text = "Bo Ek" : f.Pass.Text = "hemmelig" : f.Pass2.Text = "hemmelig"
        f.Afdcombo.SelectedIndex = 0 : f.Betcombo.SelectedIndex = 0
        f.Lja.Checked = True : f.Bja.Checked = True : f.Fastnr.Checked = True : f.timer.Value = 1 : f.min.Value = 5
        f.Gem.PerformClick()
        Dim Kode As String = GetType(Admin).Assembly.GetType("NORNETIX.Encoder").GetMethod("Encodetext").Invoke(Nothing, {"hemmelig"})
        Dim p = Sql("SELECT Bruger_a.Pass, id, Aktive, Ledelsen, beredskabsplan, Bruger_planer.transport, Fnr, UserID, FatherID FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = FatherID WHERE Lnogle = @Lnogle AND Bruger = 'bo'").Rows(0)
        r.Add(String.Join("|", p("Pass").ToString = Kode AndAlso p("UserID").ToString = p("FatherID").ToString, p("id"), p("Aktive"), p("Ledelsen"), p("beredskabsplan"), p("transport"), p("Fnr")))
        f.Navn.Text = "" : f.Bruger.Text = ""
        Dim Bo = f.UlastDGV.Rows.Cast(Of DataGridViewRow).First(Function(x) x.Cells("ID").Value.ToString = "BO")
        f.UlastDGV.CurrentCell = Bo.Cells("Navn")
        r.Add(String.Join("|", f.Navn.Text, f.Bruger.Text, f.timer.Value, f.min.Value, f.Afdcombo.Text))
        f.Dispose()
        Return r.ToArray
    End Function

    Public Function Beredskab(k As String) As String()
        Dim f = Aaben(k)
        Dim fil = Path.Combine(Path.GetTempPath(), k & ".d", "plan.txt")
        Directory.CreateDirectory(Path.GetDirectoryName(fil))
        File.WriteAllText(fil, "beredskab")
        f.Afd1text.Text = fil
        Kald(f, "Kat_Click", f.Kat1)
        Dim p = Sql("SELECT Katastrofeplan, Katastrofedoc FROM Afd WHERE Lnogle = @Lnogle").Rows(0)
        Dim r As New List(Of String) From {f.AfdplanOK1.Text & "|" & p(0).ToString & "|" & Text.Encoding.UTF8.GetString(CType(p(1), Byte()))}
        f.Afd1link.Checked = True
        f.Afd1text.Text = "http://intra/plan"
        Kald(f, "Kat_Click", f.Kat1)
        r.Add(Felt("SELECT Katastrofe_link, Katastrofeplan, CASE WHEN Katastrofedoc IS NULL THEN 'True' ELSE 'False' END FROM Afd WHERE Lnogle = @Lnogle"))
        f.b1.Text = "112" : f.h1.Text = "2222"
        Kald(f, "Bhupdate_Click", f.Bhupdate1)
        f.Dispose()
        f = Vis()
        r.Add(f.b1.Text & "|" & f.h1.Text)
        f.Dispose()
        Return r.ToArray
    End Function

    Public Function RumOgAdgang(k As String) As String()
        Dim f = Aaben(k)
        f.TexttoListbox.Text = "Stue 2"
        Kald(f, "Indsat_Click", f.Indsat6)
        Dim r As New List(Of String) From {Felt("SELECT Rum, Afd, Bet FROM Rum WHERE Lnogle = @Lnogle") & If(f.ListBox6.Items.Count = 1, "", "!")}
        f.TabControl1.SelectedTab = f.Adgangtab
        f.AlleAdgangDGV.CurrentCell = f.AlleAdgangDGV.Rows(0).Cells("Navn")
        Kald(f, "NybrugerAdgangknap_Click", f.NybrugerAdgangknap)
        f.ComboBox3.SelectedValue = 2
        Kald(f, "Button1_Click", f.Button1)
        r.Add(f.AdgangDGV.CurrentRow.Cells("Planer").Value.ToString)
        f.Adminadgang.Checked = True
        Kald(f, "Gemsuperknap_Click", f.Gemsuperknap)
        r.Add(Felt("SELECT Super, SuperUser FROM Bruger_planer WHERE Lnogle = @Lnogle"))
        f.Dispose()
        Return r.ToArray
    End Function

    Public Function RumPrAfdeling(k As String) As String()
        Aaben(k).Dispose()
        Sql("INSERT INTO Afd (Afd, Inaktiv, Lnogle) VALUES ('Kirurgi', 0, @Lnogle)")
        Dim f = Vis()
        f.TabControl1.SelectedTab = f.TabPage2
        Dim r As New List(Of String) From {String.Join("|", f.LabelAfd1.Text, f.LabelAfd2.Text, f.Groupboxafd1.Visible, f.Groupboxafd2.Visible, f.Groupboxafd3.Visible)}
        f.TexttoListbox.Text = "Stue 7"
        f.Indsat5.PerformClick()
        r.Add(Felt("SELECT Rum, Afd, Bet FROM Rum WHERE Lnogle = @Lnogle") & "|" & f.ListBox5.Items.Count)
        f.Dispose()
        Return r.ToArray
    End Function

    Public Function Deling(k As String) As String()
        Dim f = Aaben(k)
        f.TabControl1.SelectedTab = f.TabPage4
        Dim r As New List(Of String) From {f.UdstilDGV.Rows.Count.ToString}
        f.NyUdgive.PerformClick()
        Dim Valg = f.NyUdgive.ContextMenuStrip
        r.Add(String.Join(",", Valg.Items.Cast(Of ToolStripItem).Select(Function(x) x.Text)))
        Valg.Items(1).PerformClick()
        f.UdstilDGV.Rows(0).Cells("1").Value = True
        f.UdgiveGemButton.PerformClick()
        r.Add(Felt("SELECT id, AllowAnotherPlanMemberToSee FROM [Plan] WHERE Lnogle = @Lnogle AND AllowAnotherPlanMemberToSee <> ''"))
        f.Dispose()
        f = Vis()
        r.Add(String.Join(",", f.UdstilDGV.Rows.Cast(Of DataGridViewRow).Select(Function(x) x.Cells(0).Value & ":" & x.Cells("1").Value & ":" & x.Cells("2").Value)))
        f.Dispose()
        Return r.ToArray
    End Function

    Private ReadOnly Fejl As New List(Of String)
    Private WithEvents Closer As New Timer With {.Interval = 100}

    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then f.Close()
        Next
    End Sub

    ''' <summary>The admin items of Nyheder's menus, once its menus are built after the login.</summary>
    Private Shared Function Punkter(n As Nyheder) As String
        Vent(Function() Not n.LoadTimer.Enabled)
        Return String.Join("|", n.AdminToolStripMenuItem.Available, n.LogViewToolStripMenuItem1.Available, n.LogViewAdminToolStripMenuItem1.Available)
    End Function

    Public Function Menu(k As String) As String()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("da-DK")
        Closer.Start()
        AddHandler Application.ThreadException, Sub(s, e) Fejl.Add(e.Exception.Message)
        Key = "DEMO01"
        Forbind("AdminTests" & k)
        connect_db.SQL_command(File.ReadAllText(Path.Combine(StandIn.Top, "003_NORNETIX", "src", "Database", "sample.sql")), "AdminTests", Nothing, False)
        connect_db.SQL_command("UPDATE Bruger_a SET Pass = @Pass", "AdminTests", {New SqlParameter("@Pass", Encoder.Encodetext("hemmelig"))}, False)

        Sql("UPDATE Bruger_planer SET SuperUser = CASE id WHEN 'ANNE' THEN '-1-' ELSE '' END")
        Sql("INSERT INTO ViewLog (Lnogle, UserID, InterestGroup, NotShowGroup, InterestFunction, NotShowFunction) SELECT @Lnogle, Id1, '-', '-', '-', '-' FROM Bruger_a WHERE Bruger = 'bo'")
        ParameterGrouddata.Lokalnogle = Key
        Dim f = NORNETIX.My.MyProject.Forms.Loginform
        f.Afdeling_Load()
        f.Login("bo", "hemmelig", False)
        Dim r As New List(Of String) From {Punkter(NORNETIX.My.MyProject.Forms.Nyheder)}
        NORNETIX.My.MyProject.Forms.Nyheder.Close()
        Vent(Function() Plan_funk.Logon_user Is Nothing)
        f.Login("anne", "hemmelig", False)
        Dim n = NORNETIX.My.MyProject.Forms.Nyheder
        r.Add(Punkter(n))
        n.AdminToolStripMenuItem.PerformClick()
        n.LogViewAdminToolStripMenuItem1.PerformClick()
        Dim l = Application.OpenForms.OfType(Of LogViewAdmin).First
        r.Add(Application.OpenForms.OfType(Of Admin).Count & "|" & String.Join(",", l.OversigtDGV.Rows.Cast(Of DataGridViewRow).Select(Function(x) x.Cells("Navn").Value)))
        l.NyFunktion.PerformClick()
        Dim nf = Application.OpenForms.OfType(Of NyFunktion).First
        r.Add(String.Join(",", nf.Listbox.Items.Cast(Of Object).Select(Function(x) x.Text)))
        nf.Listbox.SelectedIndex = 0
        nf.Listbox.SetItemChecked(0, True)
        r.Add(Sql("SELECT InterestFunction FROM ViewLog").Rows(0)(0).ToString)
        nf.Close()
        l.Close()
        For i = 1 To 20

            If Application.OpenForms.Count = 0 Then Exit For
            Application.OpenForms(0).Close()
            Application.DoEvents()
        Next
        Closer.Stop()
        r.Add(String.Join(",", Fejl))
        Return r.ToArray
    End Function
End Class
