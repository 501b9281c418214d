Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' Nyheder's news buttons and its write panel's toolbar, on the sample department under a key of its own
''' in a database of its own in the SQL Server stand-in, with three news items by Anne: "Personalemøde"
''' (today, plan 1), "Kantinen lukker" (today, another plan) and "Ferieplan" (three months ago, plan 1).
''' Each job logs in behind the licence and clicks as the user does, in an AppDomain of its own.
''' </summary>
Public Class NewsTests

    Private Shared Function Run(job As String) As String()
        StandIn.SqlServer()
        StandIn.Soap()
        Return CType(StandIn.InDomain(GetType(NewsJobs), "NorneTix.exe.config", job, "N" & Guid.NewGuid.ToString("N").Substring(0, 12)), String())
    End Function

    ' Bo's own list holds his plan's news; "Se alle" lists all of the department's; the one he ticks as
    ' a favourite is what "Foretrukne" lists; "Søg" opens the search panel, whose "Søg" finds the news
    ' with the word, and a news item found still shows when clicked after the word is cleared; the
    ' search button's "2 mdr. tilbage" and "Alt 2 mdr. tilbage" list his plan's and all news of the last
    ' two months.
    <Fact>
    Public Sub The_buttons_list_all_news_the_favourites_and_what_is_searched()
        Assert.Equal({"Personalemøde,Ferieplan", "Kantinen lukker,Personalemøde,Ferieplan", "Kantinen lukker",
                      "True", "Ferieplan", "True", "Personalemøde", "Kantinen lukker,Personalemøde"}, Run("Lister"))
    End Sub

    ' Anne's "Rette" on her own item edits it in place; "Tilføje indlæg" on it saves an addition under it.
    <Fact>
    Public Sub Rette_edits_the_post_shown_and_Tilfoeje_indlaeg_adds_to_it()
        Assert.Equal({"Rette i indlæg|Personalemøde", "Personalemøde|Torsdag kl. 15", "SV: Personalemøde|Husk kage|Personalemøde"}, Run("Ret"))
    End Sub

    ' Bold, italic, underline and centre set the style of the selected text, and the toolbar shows it.
    <Fact>
    Public Sub The_toolbar_sets_the_style_of_the_selected_text()
        Assert.Equal({"True|True|True|Center|True", "False|Left"}, Run("Stil"))
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain; message boxes are closed and kept as they show.</summary>
Public Class NewsJobs
    Inherits MarshalByRefObject

    Private Key As String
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
        Return CType(connect_db.SQL_con(q, "T", "NewsTests", {New SqlParameter("@Lnogle", Key)}), DataSet).Tables("T")
    End Function

    ''' <summary>The sample department under this job's key with passwords, a news category and the three items; then the log-in.</summary>
    Private Function Login(k As String, Bruger As String) As Nyheder
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        Key = k
        Closer.Start()
        AddHandler Application.ThreadException, Sub(s, e) Shown.Add("Fejl: " & e.Exception.ToString)
        Forbind("NewsTests" & k)
        connect_db.SQL_command(File.ReadAllText(Path.Combine(StandIn.Top, "003_NORNETIX", "src", "Database", "sample.sql")).Replace("DEMO01", k), "NewsTests", Nothing, False)
        Sql("UPDATE Bruger_a SET Pass = '" & Encoder.Encodetext("hemmelig") & "'")
        Sql("INSERT INTO Rum (Lnogle, Rum, Afd, Bet) VALUES (@Lnogle, 'Alle', 0, 0)")
        For Each n In {"Ferieplan|-P1-|" & Today.AddMonths(-3).ToString("yyyyMMdd"), "Personalemøde|-P1-|" & Today.ToString("yyyyMMdd"), "Kantinen lukker|-P2-|" & Today.ToString("yyyyMMdd")}
            Dim x = n.Split("|"c)
            Sql("INSERT INTO Nyheder (Lnogle, Dato, Tid, Overskrift, Nyheder, Set1, Setgem, Vis, Afd, Bet, Rumnr, Oprettet, Udlober, Tilfoj, Hoj_prioitet, Afsender, GivBesked, ShowAsPopup) " &
                "SELECT @Lnogle, " & x(2) & ", '8:00', '" & x(0) & "', 'Torsdag kl. 14', 'd-', 'd-', '" & x(1) & "', 1, 1, (SELECT Id1 FROM Rum WHERE Lnogle = @Lnogle), Id1, 30000101, 0, 0, '', '', 'False' FROM Bruger_a WHERE Bruger = 'anne'")
        Next
        ParameterGrouddata.Lokalnogle = k
        NORNETIX.My.MyProject.Forms.Loginform.Afdeling_Load()
        NORNETIX.My.MyProject.Forms.Loginform.Login(Bruger, "hemmelig", False)
        Dim f = NORNETIX.My.MyProject.Forms.Nyheder
        Vent(Function() f.EmailDGV.Rows.Count > 1)
        Return f
    End Function

    ''' <summary>Clicks the item with the heading in the list, as the user does, which shows it in the reading pane.</summary>
    Private Shared Sub Vaelg(n As Nyheder, Overskrift As String)
        Dim i = n.EmailDGV.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.Cells("Overskrift").Value) = Overskrift).Index
        n.EmailDGV.CurrentCell = n.EmailDGV(n.EmailDGV.Columns.Count - 1, i)
        Hæv(n.EmailDGV, "OnCellClick", New DataGridViewCellEventArgs(n.EmailDGV.Columns.Count - 1, i))
        Application.DoEvents()
    End Sub

    ''' <summary>The headings listed, top down.</summary>
    Private Shared Function Liste(n As Nyheder) As String
        Application.DoEvents()
        Return String.Join(",", n.EmailDGV.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("Overskrift").Value))
    End Function

    ''' <summary>Closes the windows (Nyheder logs out and brings Loginform back) and adds the errors shown.</summary>
    Private Function Slut(r As List(Of String)) As String()
        For i = 1 To 20
            If Application.OpenForms.Count = 0 Then Exit For
            Application.OpenForms(0).Close()
            Application.DoEvents()
        Next
        Closer.Stop()
        r.AddRange(Shown.Where(Function(s) s.StartsWith("Fejl:") OrElse s.StartsWith("Der opstod")))
        Return r.ToArray
    End Function

    Public Function Lister(k As String) As String()
        Dim n = Login(k, "bo")
        Dim r As New List(Of String) From {Liste(n)}
        n.SeAlleKnap.PerformClick()
        r.Add(Liste(n))
        Vaelg(n, "Kantinen lukker")
        Hæv(n.Foretruknebox, "OnClick", EventArgs.Empty)
        n.ForetrukneKnap.PerformClick()
        r.Add(Liste(n))
        n.SogKnappen.PerformClick()
        r.Add(n.GroupPanelsog.Visible.ToString)
        n.Sogbox.Text = "ferie"
        n.Sogknap.PerformClick()
        r.Add(Liste(n))
        n.Sogbox.Text = ""
        Vaelg(n, "Ferieplan")
        r.Add((InStr(n.WebBrowser1.DocumentText, "Ferieplan") > 0).ToString)
        Hæv(n.SogKnappen, "OnMouseHover", EventArgs.Empty)
        n.enmaned.PerformClick()
        r.Add(Liste(n))
        Hæv(n.SogKnappen, "OnMouseHover", EventArgs.Empty)
        n.enmanedalt.PerformClick()
        r.Add(Liste(n))
        Return Slut(r)
    End Function

    Public Function Ret(k As String) As String()
        Dim n = Login(k, "anne")
        Vaelg(n, "Personalemøde")
        n.Rette.PerformClick()
        Dim r As New List(Of String) From {n.Tilfojelse.Text & "|" & n.Overskrift.Text}
        n.rtf1.Text = "Torsdag kl. 15"
        n.opdatere.PerformClick()
        r.Add(String.Join(",", Sql("SELECT Overskrift, Nyheder FROM Nyheder WHERE Lnogle = @Lnogle AND Overskrift = 'Personalemøde'").Rows.Cast(Of DataRow).Select(Function(x) x(0) & "|" & Text.RegularExpressions.Regex.Replace(CStr(x(1)), "<[^>]+>", "").Trim)))
        Vaelg(n, "Personalemøde")
        n.TilføjeIndlægToolStripMenuItem.PerformClick()
        n.rtf1.Text = "Husk kage"
        n.opdatere.PerformClick()
        r.Add(String.Join(",", Sql("SELECT a.Overskrift, a.Nyheder, b.Overskrift FROM Nyheder a JOIN Nyheder b ON b.Id1 = a.Tilfoj WHERE a.Lnogle = @Lnogle").Rows.Cast(Of DataRow).Select(Function(x) x(0) & "|" & Text.RegularExpressions.Regex.Replace(CStr(x(1)), "<[^>]+>", "").Trim & "|" & x(2))))
        Shown.RemoveAll(Function(s) s.StartsWith("Du er ved at lave en tilføjelse"))
        Return Slut(r)
    End Function

    Public Function Stil(k As String) As String()
        Dim n = Login(k, "anne")
        n.Skriv.PerformClick()
        n.rtf1.Text = "Fed tekst og mere"
        n.rtf1.Select(0, 9)
        Dim Knap = Function(Navn As String) CType(Ctl(n, Navn), ToolStripButton)
        For Each b In {"boldToolStripButton", "italicToolStripButton", "underlineToolStripButton", "alignCenterToolStripButton"}
            Knap(b).PerformClick()
        Next
        Dim f = n.rtf1.SelectionFont
        Dim r As New List(Of String) From {f.Bold & "|" & f.Italic & "|" & f.Underline & "|" & n.rtf1.SelectionAlignment.ToString & "|" & Knap("alignCenterToolStripButton").Checked}
        Knap("boldToolStripButton").PerformClick()
        Knap("alignLeftToolStripButton").PerformClick()
        r.Add(n.rtf1.SelectionFont.Bold & "|" & n.rtf1.SelectionAlignment.ToString)
        Return Slut(r)
    End Function
End Class
