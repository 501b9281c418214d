Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Independentsoft.Exchange
Imports NORNETIX

''' <summary>
''' News and mail in Nyheder, on the sample department loaded under a key of its own into a database of its
''' own in the SQL Server stand-in, with a mail store of its own: the mail once in an EWS department, once
''' in a WebDAV one (Admin_server's Exchange_server and the staff's mail addresses). Each job logs in
''' behind the licence as the login does and works through the buttons and menu items a user clicks, in
''' an AppDomain of its own with the program's config and the Danish culture.
''' </summary>
<Collection("Mail store")>
Public Class MailTests

    Private Shared Function Run(job As String, Ews As Boolean) As String()
        StandIn.SqlServer()
        StandIn.Soap()
        Return CType(StandIn.InDomain(GetType(MailJobs), "NorneTix.exe.config", job, "M" & Guid.NewGuid.ToString("N").Substring(0, 12), Ews), String())
    End Function

    ' Anne opens "Nyt indlæg": saved empty, the form names what is missing; filled in, the item is kept for
    ' her plan. Bo, logged in after her, has it among his unread news and reads it in the pane; his "Skriv"
    ' opens the write panel.
    <Fact>
    Public Sub A_news_item_written_from_the_menu_is_read_by_another_user()
        Assert.Equal({"Fejl:|* Ingen overskrift|* Ingen kategori valgt|* Udløbsdato ikke valgt|* Der er ikke valgt modtager",
                      "Personalemøde|-P1-", "Nyhed|Anne Andersen|Personalemøde", "Anne Andersen (Dagvagt/)  PersonalemødeTorsdag kl. 14", "True"}, Run("Nyhed", True))
    End Sub

    ' Anne writes a message to Bo from "Skriv" (Besked), which saves it for him and opens her messages; Bo
    ' finds it under his messages ("Beskeder") and reads it.
    <Fact>
    Public Sub A_message_written_from_Skriv_is_read_by_the_colleague_named()
        Assert.Equal({"d-2-(0)-|Anne Andersen", "True", "Besked|Anne Andersen|Vagtbytte", "Emne: VagtbytteKan du tage min vagt?"}, Run("Besked", True))
    End Sub

    ' The mail button lists the unread mail and shows the first; a click on another row shows that one, its
    ' subject, sender and text. In the EWS store the Contacts folder lists its contacts.
    <Fact>
    Public Sub A_mail_clicked_in_the_list_is_shown()
        Assert.Equal({"Email|carla|Kursus,Email|bo|Vagtbytte", "Kursus", "Vagtbytte|bo|Kan du tage min vagt?", "Kontakt|anne|Dorte Dahl"}, Run("Laes", True))
        Assert.Equal({"Email|carla@test.dk|Kursus,Email|bo@test.dk|Vagtbytte", "Kursus", "Vagtbytte|bo@test.dk|Kan du tage min vagt?"}, Run("Laes", False))
    End Sub

    ' Bo's mail to Anne and Carla, with a file: Anne answers it with Carla added in "Cc", answers all and
    ' forwards it to Carla. The answer comes to Bo and Carla, the answer to all to Bo and Carla, each once and
    ' under Anne's text with Bo's quoted, and the forward to Carla with the file.
    <Fact>
    Public Sub Answers_and_a_forward_reach_the_recipients_with_the_mail_answered()
        For Each Ews In {True, False}
            Assert.Equal({"bo|Alle", "bo|Ja", "carla|Alle", "carla|Ja", "carla|Se her|vagtplan.txt"}, Run("Svar", Ews))
        Next
    End Sub

    ' Over WebDAV, a new mail is addressed from the contacts of the user's mailbox and reaches the recipient.
    <Fact>
    Public Sub A_new_mail_over_WebDAV_is_addressed_from_the_contacts_and_sent()
        Assert.Equal({"carla@test.dk", "carla@test.dk;", "Kursus|anne@test.dk|Husk bogen"}, Run("NyMail", False))
    End Sub

    ' Over WebDAV the contacts searched twice are listed once; picked again on a second visit, an address
    ' follows the first after one ";".
    <Fact>
    Public Sub Contacts_searched_twice_are_listed_once_and_picked_again_after_one_separator()
        Assert.Equal({"carla@test.dk,bo@test.dk", "carla@test.dk,bo@test.dk", "carla@test.dk;bo@test.dk;"}, Run("Kontaktliste", False))
    End Sub

    ' Over WebDAV a new mail reaches the addresses typed in both "Til" and "Cc".
    <Fact>
    Public Sub A_new_mail_over_WebDAV_reaches_its_Cc()
        Assert.Equal({"bo|Kursus", "carla|Kursus"}, Run("Cc", False))
    End Sub

    ' The mail shown is deleted: it goes to Deleted Items and leaves the list, and the next one is shown.
    <Fact>
    Public Sub A_deleted_mail_leaves_the_list()
        Assert.Equal({"Email|carla|Kursus", "Kursus", "Vagtbytte"}, Run("Slet", True))
        Assert.Equal({"Email|carla@test.dk|Kursus", "Kursus", "Vagtbytte"}, Run("Slet", False))
    End Sub

    ' A mail dragged from the list onto a folder of the tree is moved there and leaves the list.
    <Fact>
    Public Sub A_mail_dropped_on_a_folder_is_moved_there()
        Assert.Equal({"Email|carla|Kursus", "Kursus", "Vagtbytte"}, Run("Flyt", True))
        Assert.Equal({"Email|carla@test.dk|Kursus", "Kursus", "Vagtbytte"}, Run("Flyt", False))
    End Sub

    ' The "S" by the message text opens the signature; saved, it stands under the next message begun.
    <Fact>
    Public Sub The_signature_saved_from_the_message_panel_signs_the_next_message()
        Assert.Equal({"True", "Mvh Anne"}, Run("Signatur", True))
    End Sub

    ' Anne's news item for both plans is mailed once to Bo, who is on both and takes news by mail.
    <Fact>
    Public Sub A_news_item_for_two_plans_is_mailed_once_to_a_person_on_both()
        Assert.Equal({"1"}, Run("ToPlaner", True))
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain; message boxes are answered and kept as they show.</summary>
Public Class MailJobs
    Inherits MarshalByRefObject

    Private Key As String
    Private Ews As Boolean
    Private Store As String
    Private ReadOnly Shown As New List(Of String)
    Private WithEvents Closer As New Windows.Forms.Timer With {.Interval = 100}

    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then
                Shown.Add(Beskedtekst(f))
                f.Close()
            End If
        Next
    End Sub

    Private Function Sql(q As String) As DataTable
        Return CType(connect_db.SQL_con(q, "T", "MailTests", {New SqlParameter("@Lnogle", Key)}), DataSet).Tables("T")
    End Function

    ''' <summary>Where a user's mail lands: the login name in the EWS store, the address over WebDAV.</summary>
    Private Function Adresse(Bruger As String) As String
        Return If(Ews, Bruger, Bruger & "@test.dk")
    End Function

    Private Function Postkasse(Bruger As String) As Service
        Return New Service("http://ews.test/EWS/Exchange.asmx", New Net.NetworkCredential(Adresse(Bruger), ""))
    End Function

    Private Function Mappe(Bruger As String, m As StandardFolder) As IEnumerable(Of Item)
        Return Postkasse(Bruger).FindItem(m).Items
    End Function

    ''' <summary>
    ''' The sample department under this job's key, passwords and addresses for its staff, a news
    ''' category, the mail server, and the department as Loginform loads it once the licence key has chosen it.
    ''' </summary>
    Private Sub Afdeling(k As String, MedEws As Boolean)
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        Key = k
        Ews = MedEws
        Closer.Start()
        AddHandler Application.ThreadException, Sub(s, e) Shown.Add("Fejl: " & e.Exception.ToString)
        Forbind("MailTests" & k)
        Store = Path.Combine(Path.GetTempPath(), k)
        Environment.SetEnvironmentVariable("NORNETIX_MAILSTORE", Store)
        connect_db.SQL_command(File.ReadAllText(Path.Combine(StandIn.Top, "003_NORNETIX", "src", "Database", "sample.sql")).Replace("DEMO01", k), "MailTests", Nothing, False)
        Sql("UPDATE Bruger_a SET Pass = '" & Encoder.Encodetext("hemmelig") & "', Exchange_Email = Bruger + '@test.dk'")
        Sql("UPDATE Admin_afd SET UserCodeDBFromDate = '20000101'")
        Sql("UPDATE Bruger_planer SET SuperUser = ''")
        Sql("INSERT INTO Rum (Lnogle, Rum, Afd, Bet) VALUES (@Lnogle, 'Alle', 0, 0)")
        If Ews Then
            Sql("UPDATE Admin_server SET EWS_server = 'http://ews.test/EWS/Exchange.asmx', EWS_server_version = '2010'")
        Else
            Sql("UPDATE Admin_server SET Exchange_server = 'http://mail.test', Exchange_server_version = '2003'")
        End If
        ParameterGrouddata.Lokalnogle = k
        NORNETIX.My.MyProject.Forms.Loginform.Afdeling_Load()
    End Sub

    Private Sub Send(Fra As String, Til As String, Emne As String, Tekst As String, Optional Fil As String = Nothing)
        Dim p = Postkasse(Fra)
        Dim m As New Independentsoft.Exchange.Message With {.Subject = Emne, .Body = New Body("<html><body>" & Tekst & "</body></html>")}
        For Each a In Til.Split(","c)
            m.ToRecipients.Add(New Mailbox(Adresse(a)))
        Next
        Dim id = p.CreateItem(m)
        If Fil IsNot Nothing Then
            IO.File.WriteAllText(Path.Combine(Store, Fil), "uge 20")
            p.CreateAttachment(New FileAttachment(Path.Combine(Store, Fil)), id)
        End If
        p.Send(id)
        Thread.Sleep(1100)
    End Sub

    ''' <summary>Logs the user in as Loginform's button does and waits for Nyheder and the mailbox's folders.</summary>
    Private Function Login(Bruger As String) As Nyheder
        NORNETIX.My.MyProject.Forms.Loginform.Login(Bruger, "hemmelig", False)
        Dim n = NORNETIX.My.MyProject.Forms.Nyheder
        Vent(Function() n.UlastEmail.Enabled AndAlso If(Ews, Module3.listfolder_treenode, Module2.listfolder_treenode).Nodes.Count > 0)
        Return n
    End Function

    ''' <summary>Logs in and opens the mail button's list of unread mail.</summary>
    Private Function Post(Bruger As String) As Nyheder
        Dim n = Login(Bruger)
        n.UlastEmail.PerformClick()
        Vent(Function() Raekker(n.EmailDGV).StartsWith("Email"))
        Return n
    End Function

    Private Shared Function Raekker(g As DataGridView) As String
        Return String.Join(",", g.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("Type").Value & "|" & r.Cells("Navn").Value & "|" & r.Cells("Overskrift").Value))
    End Function

    ''' <summary>Raises a control's event as the user's click or drag does.</summary>
    Private Shared Sub Rejs(c As Control, Hvad As String, e As EventArgs)
        Hæv(c, Hvad, e)
        Application.DoEvents()
    End Sub

    Private Shared Sub Klik(c As Control)
        Rejs(c, "OnClick", EventArgs.Empty)
    End Sub

    Private Shared Sub KlikRaekke(g As DataGridView, Raekke As Integer)
        Rejs(g, "OnCellClick", New DataGridViewCellEventArgs(g.Columns.Count - 1, Raekke))
    End Sub

    ''' <summary>The text of the page in the reading pane.</summary>
    Private Shared Function Rude(n As Nyheder) As String
        Return Net.WebUtility.HtmlDecode(Text.RegularExpressions.Regex.Replace(n.WebBrowser1.DocumentText, "<[^>]+>", "")).Trim
    End Function

    ''' <summary>The mail shown: subject, sender and text.</summary>
    Private Shared Function Vist(n As Nyheder) As String
        Return n.EmneLabel.Text & "|" & n.FraLabel.Text.Split({"Afsender: ", " ("}, StringSplitOptions.RemoveEmptyEntries)(0) & "|" & Rude(n)
    End Function

    ''' <summary>Closes the windows (Nyheder logs out and brings Loginform back) and the job's mail store.</summary>
    Private Function Slut(r As List(Of String)) As String()
        For i = 1 To 20
            If Application.OpenForms.Count = 0 Then Exit For
            Application.OpenForms(0).Close()
            Application.DoEvents()
        Next
        Closer.Stop()
        Environment.SetEnvironmentVariable("NORNETIX_MAILSTORE", Nothing)
        If Directory.Exists(Store) Then Directory.Delete(Store, True)
        r.AddRange(Shown.Where(Function(s) s.StartsWith("Fejl:") AndAlso Not s.StartsWith("Fejl: * ") OrElse s.StartsWith("Der opstod")))
        Return r.ToArray
    End Function

    Public Function Nyhed(k As String, MedEws As Boolean) As String()
        Afdeling(k, MedEws)
        Dim n = Login("anne")
        n.NytIndlægToolStripMenuItem.PerformClick()
        n.opdatere.PerformClick()
        Vent(Function() Shown.Any(Function(x) x.StartsWith("Fejl:")))
        Dim r As New List(Of String) From {Shown.First(Function(x) x.StartsWith("Fejl:")).Replace(vbCr, "").Replace(vbLf, "|")}
        Shown.Clear()
        n.Overskrift.Text = "Personalemøde"
        n.rtf1.Text = "Torsdag kl. 14"
        n.RumBox.SelectedItem = "Alle"
        n.CheckedListBoxAfdelinger.SetItemChecked(0, True)
        n.DateTimePicker2.Value = Today.AddDays(7)
        n.opdatere.PerformClick()
        r.Add(String.Join(";", Sql("SELECT Overskrift, Vis FROM Nyheder WHERE Lnogle = @Lnogle").Rows.Cast(Of DataRow).Select(Function(x) x(0) & "|" & x(1))))
        n.Close()
        Vent(Function() Plan_funk.Logon_user Is Nothing)
        n = Login("bo")
        Vent(Function() Raekker(n.EmailDGV).StartsWith("Nyhed"))
        r.Add(Raekker(n.EmailDGV))
        KlikRaekke(n.EmailDGV, 0)
        r.Add(Rude(n).Substring(Rude(n).IndexOf("Anne Andersen")))
        Klik(n.Skriv)
        r.Add(n.GroupPanelskriv.Visible.ToString)
        Return Slut(r)
    End Function

    Public Function ToPlaner(k As String, MedEws As Boolean) As String()
        Afdeling(k, MedEws)
        Sql("INSERT INTO [Plan] (id, Lnogle, Navn, Front, Inst, AfdCode) VALUES (2, @Lnogle, 'Nattevagt', 'ja', '110', 'A1')")
        Sql("UPDATE Bruger_planer SET Super = '-1-2-', Plan_Ansat = Plan_Ansat + ',2|20240101|30000101|0|Tj: 37|1.0000|0|0|3|M' WHERE Lnogle = @Lnogle")
        Sql("UPDATE Bruger_a SET SendToMail = 'True'")
        Dim n = Login("anne")
        n.NytIndlægToolStripMenuItem.PerformClick()
        n.Overskrift.Text = "Personalemøde"
        n.rtf1.Text = "Torsdag kl. 14"
        n.RumBox.SelectedItem = "Alle"
        n.CheckedListBoxAfdelinger.SetItemChecked(0, True)
        n.CheckedListBoxAfdelinger.SetItemChecked(1, True)
        n.DateTimePicker2.Value = Today.AddDays(7)
        n.opdatere.PerformClick()
        Dim r As New List(Of String) From {New Service("http://ews.test/EWS/Exchange.asmx", New Net.NetworkCredential("bo@test.dk", "")).FindItem(StandardFolder.Inbox).Items.Where(Function(m) m.Subject = "(Nyhed) Personalemøde").Count.ToString}
        Return Slut(r)
    End Function

    Public Function Besked(k As String, MedEws As Boolean) As String()
        Afdeling(k, MedEws)
        Dim n = Login("anne")
        Klik(n.Skriv)
        n.Skrivenknap.PerformClick()
        n.SkrivEndgv.CurrentCell = n.SkrivEndgv.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.Cells("Navn").Value) = "Bo Berg").Cells(0)
        n.skriventilfoj.PerformClick()
        n.Overskrift.Text = "Vagtbytte"
        n.rtf1.Text = "Kan du tage min vagt?"
        n.Skrivensend.PerformClick()
        Dim r As New List(Of String) From {String.Join(";", Sql("SELECT Til, Navn FROM Mail").Rows.Cast(Of DataRow).Select(Function(x) x(0) & "|" & x(1))), n.Mailpanel1.Visible.ToString}
        n.Close()
        Vent(Function() Plan_funk.Logon_user Is Nothing)
        n = Login("bo")
        Klik(n.BeskedKnap)
        Vent(Function() Raekker(n.EmailDGV).StartsWith("Besked"))
        r.Add(Raekker(n.EmailDGV))
        KlikRaekke(n.EmailDGV, 0)
        r.Add(Rude(n).Substring(Rude(n).IndexOf("Emne")))
        Return Slut(r)
    End Function

    Public Function Laes(k As String, MedEws As Boolean) As String()
        Afdeling(k, MedEws)
        Send("bo", "anne", "Vagtbytte", "Kan du tage min vagt?")
        Send("carla", "anne", "Kursus", "Husk bogen")
        If Ews Then Postkasse("anne").CreateItem(New Contact With {.DisplayName = "Dorte Dahl", .Subject = "Dorte Dahl", .Email1Address = "dorte@test.dk"})
        Dim n = Post("anne")
        Dim r As New List(Of String) From {Raekker(n.EmailDGV), n.EmneLabel.Text}
        KlikRaekke(n.EmailDGV, 1)
        r.Add(Vist(n))
        If Ews Then
            n.EmailTreeview.SelectedNode = n.EmailTreeview.Nodes.Cast(Of TreeNode).First(Function(t) t.Text = "Contacts")
            Vent(Function() Raekker(n.EmailDGV).StartsWith("Kontakt"))
            r.Add(Raekker(n.EmailDGV))
        End If
        Return Slut(r)
    End Function

    Private Sub Skriv(Knap As Control, Tekst As String, Optional Til As String = "", Optional Cc As String = "")
        Klik(Knap)
        Dim f As Form = If(Ews, CType(NORNETIX.My.MyProject.Forms.Send_besked_Reply_Forward_EWS, Form), NORNETIX.My.MyProject.Forms.Send_besked)
        Vent(Function() f.Visible)
        If Til <> "" Then f.Controls.Find("Til_box", True)(0).Text = Adresse(Til)
        If Cc <> "" Then f.Controls.Find("CC_box", True)(0).Text = Adresse(Cc)
        CType(f.Controls.Find("rtf1", True)(0), RichTextBox).SelectionStart = 0
        CType(f.Controls.Find("rtf1", True)(0), RichTextBox).SelectedText = Tekst
        CType(f.Controls.Find("Button1", True)(0), Button).PerformClick()
        Vent(Function() Not f.Visible)
    End Sub

    Public Function Svar(k As String, MedEws As Boolean) As String()
        Afdeling(k, MedEws)
        Send("bo", "anne,carla", "Vagtplan", "Kan du tage min vagt?", "vagtplan.txt")
        Dim n = Post("anne")
        ' Over WebDAV the mail's files are fetched in the background for the forward.
        Vent(Function() Ews OrElse Directory.GetFiles(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails", "vagtplan.txt", SearchOption.AllDirectories).Any)
        KlikRaekke(n.EmailDGV, 0)
        Skriv(n.SvarEmail, "Ja", Cc:="carla")
        Skriv(n.SvarAlleEmail, "Alle")
        Skriv(n.Forward_email, "Se her", "carla")
        Dim r As New List(Of String)
        For Each b In {"bo", "carla"}
            For Each m As Independentsoft.Exchange.Message In Mappe(b, StandardFolder.Inbox).Where(Function(x) x.Subject <> "Vagtplan").OrderBy(Function(x) x.CreatedTime)
                Dim t = m.BodyPlainText
                If t.Contains("Kan du tage min vagt?") AndAlso t.Contains("Vagtplan") Then r.Add(b & "|" & t.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)(0).Trim & If(m.HasAttachments, "|" & m.Attachments(0).Name, ""))
            Next
        Next
        r.Sort()
        Return Slut(r)
    End Function

    Public Function NyMail(k As String, MedEws As Boolean) As String()
        Afdeling(k, MedEws)
        Postkasse("anne").CreateItem(New Contact With {.DisplayName = "Carla Dam", .Email1Address = Adresse("carla")})
        Dim n = Login("anne")
        Klik(n.Ny_Email)
        Dim s = NORNETIX.My.MyProject.Forms.Send_besked
        s.Til.PerformClick()
        Dim c = NORNETIX.My.MyProject.Forms.Kontakter
        Vent(Function() c.Visible)
        c.Sog_knap.PerformClick()
        Dim r As New List(Of String) From {String.Join(",", c.ListView1.Items.Cast(Of ListViewItem).Select(Function(x) x.Text))}
        c.ListView1.Items(0).Focused = True
        c.Til.PerformClick()
        c.OK.PerformClick()
        r.Add(s.Til_box.Text)
        s.Emne.Text = "Kursus"
        s.rtf1.Text = "Husk bogen"
        s.Button1.PerformClick()
        r.AddRange(Mappe("carla", StandardFolder.Inbox).Select(Function(x) x.Subject & "|" & CType(x, Independentsoft.Exchange.Message).From.EmailAddress & "|" & x.BodyPlainText.Trim))
        Return Slut(r)
    End Function

    Public Function Kontaktliste(k As String, MedEws As Boolean) As String()
        Afdeling(k, MedEws)
        For Each b In {"bo", "carla"}
            Postkasse("anne").CreateItem(New Contact With {.DisplayName = b, .Email1Address = Adresse(b)})
            Thread.Sleep(100)
        Next
        Klik(Login("anne").Ny_Email)
        Dim s = NORNETIX.My.MyProject.Forms.Send_besked
        Dim r As New List(Of String)
        For i = 0 To 1
            s.Til.PerformClick()
            Dim c = NORNETIX.My.MyProject.Forms.Kontakter
            Vent(Function() c.Visible)
            c.Sog_knap.PerformClick()
            c.Sog_knap.PerformClick()
            r.Add(String.Join(",", c.ListView1.Items.Cast(Of ListViewItem).Select(Function(x) x.Text)))
            c.ListView1.Items(i).Focused = True
            c.Til.PerformClick()
            c.OK.PerformClick()
        Next
        r.Add(s.Til_box.Text)
        Return Slut(r)
    End Function

    Public Function Cc(k As String, MedEws As Boolean) As String()
        Afdeling(k, MedEws)
        Klik(Login("anne").Ny_Email)
        Dim s = NORNETIX.My.MyProject.Forms.Send_besked
        s.Til_box.Text = Adresse("bo")
        s.CC_box.Text = Adresse("carla")
        s.Emne.Text = "Kursus"
        s.rtf1.Text = "Husk bogen"
        s.Button1.PerformClick()
        Dim r As New List(Of String)
        For Each b In {"bo", "carla"}
            r.AddRange(Mappe(b, StandardFolder.Inbox).Select(Function(x) b & "|" & x.Subject))
        Next
        Return Slut(r)
    End Function

    Public Function Slet(k As String, MedEws As Boolean) As String()
        Afdeling(k, MedEws)
        Send("bo", "anne", "Vagtbytte", "Kan du tage min vagt?")
        Send("carla", "anne", "Kursus", "Husk bogen")
        Dim n = Post("anne")
        Dim i = n.EmailDGV.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.Cells("Overskrift").Value) = "Vagtbytte").Index
        KlikRaekke(n.EmailDGV, i)
        Klik(n.Slet_mail)
        Dim r As New List(Of String) From {Raekker(n.EmailDGV), n.EmneLabel.Text}
        r.Add(String.Join(",", Mappe("anne", StandardFolder.DeletedItems).Select(Function(x) x.Subject)))
        Return Slut(r)
    End Function

    Public Function Flyt(k As String, MedEws As Boolean) As String()
        Afdeling(k, MedEws)
        Send("bo", "anne", "Vagtbytte", "Kan du tage min vagt?")
        Send("carla", "anne", "Kursus", "Husk bogen")
        Dim n = Post("anne")
        Dim i = n.EmailDGV.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.Cells("Overskrift").Value) = "Vagtbytte").Index
        ' The mouse goes down on the row (which selects it) and the drag starts.
        n.EmailDGV.CurrentCell = n.EmailDGV.Rows(i).Cells("bmp")
        Dim Drafts = n.EmailTreeview.Nodes.Cast(Of TreeNode).First(Function(t) t.Text = "Drafts")
        Dim p = n.EmailTreeview.PointToScreen(New Drawing.Point(Drafts.Bounds.X + 2, Drafts.Bounds.Y + 2))
        Dim Data As New DataObject(n.EmailDGV.Rows(i))
        Rejs(n.EmailTreeview, "OnDragOver", New DragEventArgs(Data, 1, p.X, p.Y, DragDropEffects.Move, DragDropEffects.None))
        Rejs(n.EmailTreeview, "OnDragDrop", New DragEventArgs(Data, 0, p.X, p.Y, DragDropEffects.Move, DragDropEffects.Move))
        Dim r As New List(Of String) From {Raekker(n.EmailDGV), n.EmneLabel.Text}
        r.Add(String.Join(",", Mappe("anne", StandardFolder.Drafts).Select(Function(x) x.Subject)))
        Return Slut(r)
    End Function

    Public Function Signatur(k As String, MedEws As Boolean) As String()
        Afdeling(k, MedEws)
        Dim n = Login("anne")
        n.NytIndlægToolStripMenuItem.PerformClick()
        Klik(n.LabelSignatur)
        Dim s = NORNETIX.My.MyProject.Forms.Signatur
        Dim r As New List(Of String) From {s.Visible.ToString}
        s.rtf1.Text = "Mvh Anne"
        s.Gem.PerformClick()
        n.NytIndlægToolStripMenuItem.PerformClick()
        r.Add(n.rtf1.Text.Trim)
        Return Slut(r)
    End Function
End Class
