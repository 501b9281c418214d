' Fills the Nyheder form's WebBrowser1 with the item selected in EmailDGV, and picks a routine by
' the kind of item. Messages and news items are rendered here as HTML built from grid cells and
' database rows. The Email, Kontakt, Note, Opgave and Kalender kinds are handed to view routines.
' A news item that has replies, or is itself a reply, is shown as its whole thread: Flerenyheder
' builds it, it is written to a file, and the browser navigates to that file. Attachment names
' come from the Vedhaft table, both as a line under the text and as items in ListViewFiler, and
' Make_sogeord_red marks the search text in red when the search panel is visible.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Net
''' <summary>
''' Every member is shared and reads and sets controls on the default instance of the Nyheder form
''' directly.
''' </summary>
Module Webbrowserview

    ''' <summary>
    ''' Each plain field passes through here before being placed into the HTML; the text of a news
    ''' item or message is HTML already, as the editor saved it (Send_besked.ConvertToHTML).
    ''' </summary>
    Private Function Htmlkode(tekst As String) As String
        ' HtmlEncode turns <, >, & and quote characters into entities, so a name or heading that
        ' contains them shows as text and cannot close the single-quoted alt attribute built in
        ' webbrowserudfyld_Nyheder.
        Return WebUtility.HtmlEncode(tekst)
    End Function

    ''' <summary>
    ''' The stored attachments (Vedhaft) of the news item or message Id1 in the list's row: a
    ''' message's are "Privat", a news item's "Nyhed" under the local key.
    ''' </summary>
    Private Function Vedhaftninger(Id1 As String, row As Integer) As DataTable
        ' Only the Type value "Besked" counts as a message; every other value is looked up as a
        ' news item.
        Dim Privat As Boolean = Nyheder.EmailDGV.Rows(row).Cells("Type").Value.ToString = "Besked"
        ' Messages are found by Id11 and the "Privat" tag alone, while news attachments are also
        ' limited to Lokalnogle. The @Lnogle parameter is passed in both cases but is only
        ' referenced in the news query. "" & Lokalnogle turns a Nothing key into an empty string,
        ' and CInt throws on a non-numeric Id1.
        Return SQL_con("SELECT Id1, Navn FROM Vedhaft WHERE Id11 = @Id11 AND Nyhed = @Nyhed" & If(Privat, "", " AND Lnogle = @Lnogle") & " ORDER BY Id1", "Vedhaft", "Vedhaftninger",
                       {New SqlParameter("@Id11", CInt(Id1)), New SqlParameter("@Nyhed", If(Privat, "Privat", "Nyhed")), New SqlParameter("@Lnogle", "" & Lokalnogle)}).Tables("Vedhaft")
    End Function

    ''' <summary>
    ''' The names of the attachments as a line under the text, or "" when there are none.
    ''' </summary>
    Public Function Vedhaftninger_Til_webbrowser(Id1 As String, row As Integer) As String
        ' Each name is encoded before joining, so a file called "a&b.pdf" appears as a&amp;b.pdf
        ' in the source and as a&b on screen.
        Dim Navne = Vedhaftninger(Id1, row).Rows.Cast(Of DataRow).Select(Function(r) Htmlkode(r("Navn").ToString))
        If Not Navne.Any Then Return ""
        ' With the names "plan.pdf" and "liste.xls" the line reads "Vedhæftet: plan.pdf,
        ' liste.xls" in small Verdana, two line breaks below the body.
        Return "<br><br><font size='1' face='Verdana'>Vedhæftet: " & String.Join(", ", Navne) & "</font>"
    End Function

    ''' <summary>
    ''' Lists the attachments in Nyheder's file list, each item tagged with its Vedhaft Id1 for
    ''' opening.
    ''' </summary>
    Public Sub Find_vedhaftedefiler(Id1 As Integer, row As Integer)
        ' Cleared first so that items from the previously shown row do not remain when this row
        ' has fewer attachments or none.
        Nyheder.ListViewFiler.Items.Clear()
        For Each r As DataRow In Vedhaftninger(CStr(Id1), row).Rows
            ' Items.Add returns the new ListViewItem, whose Tag keeps the Vedhaft Id1 as a string.
            ' The name is not encoded here, since a ListView shows plain text.
            Nyheder.ListViewFiler.Items.Add(r("Navn").ToString).Tag = r("Id1").ToString
        Next
        ' The attachment panel is shown only when at least one item was added.
        Nyheder.Vedhaft_Panel_View.Visible = Nyheder.ListViewFiler.Items.Count > 0
    End Sub

    ''' <summary>
    ''' The readers of a news item, one per line, from its Vis: "P" and a plan id gives the plan's
    ''' name, two digits department and section give the text of that check box (a1b2 for "12").
    ''' </summary>
    Public Function Sendt(Vis As String) As String
        Dim Navne As New List(Of String)
        ' Vis is split on "-", so "-P3-12-" gives "", "P3", "12", "". Empty pieces and pieces of
        ' any other length match neither branch and are skipped, and a repeated piece adds its
        ' name twice.
        For Each k As String In Vis.Split("-"c)
            If k.StartsWith("P") Then
                ' The list box items are DataRowViews, so each row's id column is compared as text
                ' with the part after "P". Every row with that id adds its Navn.
                For Each r As DataRowView In Nyheder.CheckedListBoxAfdelinger.Items
                    If r("id").ToString = k.Substring(1) Then Navne.Add(r("Navn").ToString)
                Next
            ElseIf k.Length = 2 Then
                ' Find searches child controls at every depth by name, so "12" looks for a1b2, and
                ' a missing control adds nothing. Only two characters are used, so department and
                ' section must each be a single digit.
                Dim c() As Control = Nyheder.Controls.Find("a" & k(0) & "b" & k(1), True)
                If c.Length > 0 Then Navne.Add(c(0).Text)
            End If
        Next
        ' Names are joined with CRLF because the result becomes the multi-line alt tooltip of the
        ' recipient image.
        Return String.Join(vbCrLf, Navne)
    End Function

    ''' <summary>
    ''' The page of a thread: news item Id1 and the posts added to it (Tilfoj = Id1) in order, the
    ''' shown post (Nyheder.Id1nyhed) marked with the anchor "Anker".
    ''' </summary>
    Public Function Flerenyheder(Id1 As Object) As String
        Dim Side As New Text.StringBuilder("<Html><Head><title>NorneTix</title></head><Body bgcolor='#FAFAEE'>")
        ' Both the root (Id1) and every reply whose Tilfoj names it are fetched, limited to
        ' Lokalnogle and in ascending Id1 order. Tilfoj is compared with a string parameter and
        ' Id1 with an integer, and CInt throws on a non-numeric Id1.
        Dim ds As DataSet = SQL_con("SELECT Id1, Navn, Dato, Tid, Overskrift, Nyheder FROM Nyheder WHERE Lnogle = @Lnogle AND (Id1 = @Id1 OR Tilfoj = @Tilfoj) ORDER BY Id1", "Nyheder", "Flerenyheder",
                                    {New SqlParameter("@Lnogle", "" & Lokalnogle), New SqlParameter("@Id1", CInt(Id1)), New SqlParameter("@Tilfoj", CStr(Id1))})
        For Each r As DataRow In ds.Tables("Nyheder").Rows
            ' The anchor goes before the post whose Id1 matches Nyheder.Id1nyhed, which
            ' webbrowserudfyld_Nyheder sets from the selected row before calling here. Navigating
            ' to "#Anker" then scrolls to that post, and if no post matches, no anchor is written.
            If r("Id1").ToString = CStr(Nyheder.Id1nyhed) Then Side.Append("<a name='Anker'></a>")
            ' Name, time and heading are encoded, while the date goes through Datatodato and is
            ' not encoded.
            Side.Append("<table bgcolor='FFFFC0' border='0' width='100%'><tr><td><font size='1' face='Verdana'>" & Htmlkode(r("Navn").ToString) & " Dato: " & Datatodato(r("Dato").ToString) & " Kl. " & Htmlkode(r("Tid").ToString) & "</td></tr><tr><td><strong><font size='2' face='Verdana'>" & Htmlkode(r("Overskrift").ToString) & "</font></strong></td></tr></table>")
            ' The body is inserted as stored, with each line feed turned into <br> so that line
            ' breaks survive in the HTML.
            Side.Append("<font size='2' face='Verdana'>" & r("Nyheder").ToString.Replace(vbLf, "<br>") & "</font><br><br>")
        Next
        Return Side.Append("</Body></Html>").ToString
    End Function

    ''' <summary>
    ''' Shows a message row. It hides the news controls and shows SvarbeskedPanel, loads the Mail
    ''' row by the grid's Id1, writes either a received view with sender and recipients or the
    ''' author's own view, and lists attachments last.
    ''' </summary>
    Public Sub webbrowserudfyld_Besked(datagridview1currentrow As Integer)
        Nyheder.EmailTop.Visible = False
        Nyheder.Skrivtilfoj.Visible = False
        Nyheder.SvarbeskedPanel.Visible = True
        ' Called after the visibility changes so the layout takes account of the panels just shown
        ' or hidden.
        Call Nyheder.Email_nyhed_resize()
        ' Start leaves a table cell open for the header line. straengA closes it and opens the
        ' next row, straengB closes the table and opens the body font, and Slut closes the page.
        Dim Start As String = ("<Html><Head><title>NorneTix</title></head><Body bgcolor='#FAFAEE'><table bgcolor='FFFFC0' border='0' bordercolor='#000000' width='100%' bgcolor=''><tr><td><font size='1' face='Verdana'>")
        Dim straengA As String = ("</td></tr><tr><td>")
        Dim straengB As String = ("</td></tr></table><br><font size='2' face='Verdana'>")
        Dim Slut As String = ("</font></Body></Html>")
        ' Reset first so the last row's state does not carry over into the author's own view,
        ' where it is not set again.
        Nyheder.Foretruknebox.Checked = False


        Dim BC As New SqlConnection
        Dim dato = conn(0)
        BC.ConnectionString = dato
        BC.Open()

        Dim DS1 As New DataSet
        ' Only Oprettet, Til and Tid are read from the result, and Rows(0) below throws if no Mail
        ' row has this Id1.
        Dim sqle As String = "Select Top 1 * from Mail where Id1 = @Id1"
        Dim Da1 As New SqlDataAdapter(sqle, BC)
        Da1.SelectCommand.Parameters.AddWithValue("@Id1", Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Id1").Value)
        Da1.Fill(DS1, "Mail")
        BC.Close()
        Dim modtinfo As String
        ' The received view is used when the current user did not create the message or is among
        ' its recipients, found as "-id-" in Til. Only a message the user sent without addressing
        ' themselves gets the author view in the Else branch.
        If DS1.Tables("Mail").Rows(0).Item("Oprettet").ToString <> Logon_user.Id1 Or InStr(DS1.Tables("Mail").Rows(0).Item("Til").ToString, "-" & Logon_user.Id1 & "-") > 0 Then
            ' Setgem lists user ids, each wrapped in dashes, so "-7-" matches user 7 without
            ' matching 17 or 71.
            If InStr(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Setgem").Value.ToString, "-" & Logon_user.Id1 & "-") > 0 Then
                Nyheder.Foretruknebox.Checked = True
            Else
                Nyheder.Foretruknebox.Checked = False
            End If
            ' Til is turned into readable names. Every "d" is dropped, and each "--(0)-" collapses
            ' to one dash before the ids are replaced.
            modtinfo = DS1.Tables("Mail").Rows(0).Item("Til").ToString.Replace("d", "")
            modtinfo = modtinfo.Replace("--(0)-", "-")
            Dim id1t As Integer
            Dim V1, V11 As Integer
            ' Each pass replaces the first dash-wrapped id. With "-12-" the first dash is at 1 and
            ' the next at 4, so V11 is 3 and Substring(1, 2) gives "12". Dashes inside names are
            ' swapped for ¤ so that later passes do not read them as separators. When no closing
            ' dash remains, all dashes are removed, which ends the loop.
            Do Until InStr(modtinfo, "-") = 0
                V1 = InStr(modtinfo, "-")
                V11 = InStr(V1 + 1, modtinfo, "-") - 1
                If V11 > 0 Then
                    ' Assigning the substring to an Integer converts it, and this throws if the
                    ' text between the dashes is not a number. Replace changes every occurrence of
                    ' the dash-wrapped id at once.
                    id1t = modtinfo.Substring(V1, V11 - V1)
                    modtinfo = modtinfo.Replace("-" & id1t & "-", Id1toNavn(id1t).Replace("-", "¤"))
                Else
                    modtinfo = modtinfo.Replace("-", "")
                End If
            Loop
            ' Each digit 0 to 9 left in the text is removed, whether it came from the encoding or
            ' from a name.
            For i = 0 To 9
                modtinfo = modtinfo.Replace(i, "")
            Next
            ' Each ")" becomes a separating ", ", "(" is dropped, and the ¤ placeholders become
            ' dashes again. The Substring on the page line then cuts the last two characters, and
            ' it throws if fewer than two remain.
            modtinfo = modtinfo.Replace(")", ", ").Replace("(", "").Replace("¤", "-")
            Dim att = Vedhaftninger_Til_webbrowser(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Id1").Value.ToString, datagridview1currentrow)

            ' Sender, heading and recipients are encoded, while the body is inserted as stored
            ' HTML with line feeds turned into <br>.
            Nyheder.WebBrowser1.DocumentText = Indsat_link(Start & "Modtaget fra: " & Htmlkode(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Navn").Value.ToString) & "<br>Sendt til: " & Htmlkode(modtinfo.Substring(0, modtinfo.Length - 2)) & "<br> Dato: " & Datatodato(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Dato").Value.ToString) & " kl: " & DS1.Tables("Mail").Rows(0).Item("Tid") & straengB + "<strong>" + "Emne: " & Htmlkode(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Overskrift").Value.ToString) & "</strong>" & straengB & Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Nyheder").Value.ToString.Replace(vbLf, "<br>") & att & Slut, "")
        Else
            Dim att = Vedhaftninger_Til_webbrowser(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Id1").Value.ToString, datagridview1currentrow)
            Dim dok As String = Indsat_link(Start & Htmlkode(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Navn").Value.ToString) & " Dato: " & Datatodato(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Dato").Value.ToString) & " kl: " & DS1.Tables("Mail").Rows(0).Item("Tid") & straengA + "Emne: " & "<strong>" & Htmlkode(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Overskrift").Value.ToString) & "</strong>" & straengB & Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Nyheder").Value.ToString.Replace(vbLf, "<br>") & att & Slut, "")
            If Nyheder.GroupPanelsog.Visible Then
                ' The same string is passed twice because the search inside Make_sogeord_red
                ' already ignores case, so the offsets in both copies line up.
                dok = Make_sogeord_red(dok, dok)
            End If

            Nyheder.WebBrowser1.DocumentText = dok
        End If
        ' ListView.Clear also removes columns. Find_vedhaftedefiler then refills the items and
        ' shows or hides the attachment panel.
        Nyheder.ListViewFiler.Clear()
        Find_vedhaftedefiler(CInt(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Id1").Value), datagridview1currentrow)
    End Sub
    Public Sub webbrowserudfyld_Email(datagridview1currentrow As Integer)
        Nyheder.Skrivtilfoj.Visible = False
        Nyheder.SvarbeskedPanel.Visible = False
        Nyheder.EmailTop.Visible = True
        Call Nyheder.Email_nyhed_resize()
        ' The EWS branch also passes the row index and the Folder_adress cell, while the other
        ' branch gets only the address as a string.
        If EWS Then
            viewmessage_EWS(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("FullEmail_adress").Value, datagridview1currentrow, Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Folder_adress").Value)
        Else
            viewmessage(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("FullEmail_adress").Value.ToString)
        End If
    End Sub
    Public Sub webbrowserudfyld_Kontakt(datagridview1currentrow As Integer)
        Nyheder.Skrivtilfoj.Visible = False
        Nyheder.SvarbeskedPanel.Visible = False
        Nyheder.EmailTop.Visible = True
        Call Nyheder.Email_nyhed_resize()
        If EWS Then
            viewKontakt_EWS(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("FullEmail_adress").Value)
        Else
            viewKontakt(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("FullEmail_adress").Value.ToString)
        End If
    End Sub
    Public Sub webbrowserudfyld_Note(datagridview1currentrow As Integer)
        Nyheder.Skrivtilfoj.Visible = False
        Nyheder.SvarbeskedPanel.Visible = False
        Nyheder.EmailTop.Visible = True
        Call Nyheder.Email_nyhed_resize()
        ' Note has a single view routine with no EWS branch, and it receives the raw cell value.
        viewNote(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("FullEmail_adress").Value)
    End Sub
    Public Sub webbrowserudfyld_Opgave(datagridview1currentrow As Integer)
        Nyheder.Skrivtilfoj.Visible = False
        Nyheder.SvarbeskedPanel.Visible = False
        Nyheder.EmailTop.Visible = True
        Call Nyheder.Email_nyhed_resize()
        If EWS Then
            viewOpgave_EWS(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("FullEmail_adress").Value)
        Else
            viewOpgave(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("FullEmail_adress").Value.ToString)
        End If
    End Sub
    ''' <summary>
    ''' EmailTop visibility is left as the previous view set it, unlike in the other non-news views.
    ''' </summary>
    Public Sub webbrowserudfyld_Kalender(datagridview1currentrow As Integer)
        Nyheder.Skrivtilfoj.Visible = False
        Nyheder.SvarbeskedPanel.Visible = False
        Call Nyheder.Email_nyhed_resize()
        If EWS Then
            viewCalendar_EWS(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("FullEmail_adress").Value, datagridview1currentrow, Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Folder_adress").Value)
        Else
            ' The non-EWS calendar call receives the raw cell value, not its string.
            viewCalendar(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("FullEmail_adress").Value)
        End If
    End Sub

    ''' <summary>
    ''' Shows a news row. A single post is rendered inline, while a post with replies, or a reply,
    ''' is shown as its whole thread from a file. Search highlighting may then replace either page,
    ''' and the check boxes and attachment list follow the row.
    ''' </summary>
    Public Sub webbrowserudfyld_Nyheder(datagridview1currentrow As Integer)
        Nyheder.SvarbeskedPanel.Visible = False
        Nyheder.Skrivtilfoj.Visible = True
        Nyheder.Foretruknebox.Visible = True
        Nyheder.Foretruknebox.Checked = False
        Nyheder.Last.Checked = False
        ' webbrowserbusy is 1 while this runs and is set back to 0 on both exits.
        Nyheder.webbrowserbusy = 1
        ' A negative index means no row is selected; the check boxes are already cleared, so
        ' nothing from the previous item stays checked.
        If datagridview1currentrow < 0 Then
            Nyheder.webbrowserbusy = 0
            Exit Sub
        End If

        Nyheder.EmailTop.Visible = False
        Call Nyheder.Email_nyhed_resize()
        Dim Start As String = ("<Html><Head><title>NorneTix</title></head><Body bgcolor='#FAFAEE'><table bgcolor='FFFFC0' border='0' bordercolor='#000000' width='100%' bgcolor=''><tr><td><font size='1' face='Verdana'>")
        Dim straengA As String = ("</td></tr><tr><td>")
        Dim straengB As String = ("</td></tr></table><br><font size='2' face='Verdana'>")
        Dim Slut As String = ("</font></Body></Html>")

        ' Runs the Click handler of Timeroutbutton before the new item is shown.
        Nyheder.Timeroutbutton.PerformClick()
        ' The edit controls start hidden and are shown below only for the author's own news item.
        Nyheder.InfoNyhed.Visible = False
        Nyheder.Rette.Visible = False
        Nyheder.RetteIndlægToolStripMenuItem.Enabled = False
        ' Id1nyhed must be set before Flerenyheder runs, because it decides where the "Anker"
        ' anchor goes.
        Nyheder.Id1nyhed = Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Id1").Value
        Nyheder.Tilfoj = Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Tilfoj").Value


        ' Both the author id (Id11) and the Type "Nyhed" must match, so a message written by the
        ' user does not enable editing.
        If Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Id11").Value = Logon_user.Id1 And Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Type").Value = "Nyhed" Then
            Nyheder.InfoNyhed.Visible = True
            Nyheder.Rette.Visible = True
            Nyheder.RetteIndlægToolStripMenuItem.Enabled = True
        End If

        Dim BC As New SqlConnection
        BC.ConnectionString = conn(0)
        BC.Open()
        Dim DS1 As New DataSet
        Dim sqle As String
        Dim flere As Boolean = False
        ' For a root post (Tilfoj "0"), one lookup tells whether any reply points to it. A reply
        ' row skips the query, and flere stays False.
        If Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Tilfoj").Value.ToString = "0" Then
            sqle = "select top 1 Tilfoj from Nyheder where Tilfoj = @Tilfoj and Lnogle = @Lnogle ORDER BY Id1"
            Dim Da1 = New SqlDataAdapter(sqle, BC)
            Da1.SelectCommand.Parameters.AddWithValue("@Tilfoj", Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Id1").Value)
            Da1.SelectCommand.Parameters.AddWithValue("@Lnogle", Lokalnogle)
            Da1.Fill(DS1, "Nyheder")
            ' Top 1 limits the result, so exactly one row means at least one reply exists.
            If DS1.Tables("Nyheder").Rows.Count = 1 Then
                flere = True
            End If
        End If
        BC.Close()

        ' Only a root post without replies is rendered inline; any reply, or a root that has
        ' replies, takes the thread path.
        If Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Tilfoj").Value = 0 And flere = False Then
            ' When TextBox3 reads "Sog" and Tab.Tag is empty, no page is written here, and the
            ' search block below provides it.
            If Nyheder.TextBox3.Text <> "Sog" OrElse Nyheder.Tab.Tag.ToString <> "" Then
                Dim att = Vedhaftninger_Til_webbrowser(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Id1").Value.ToString, datagridview1currentrow)
                Dim send_til_info As String = ""
                ' The sender text is Afsender, or "Bet/ID" built from the row's cells when
                ' Afsender is empty.
                If Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Afsender").Value.ToString = "" Then
                    send_til_info = Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Bet").Value.ToString & "/" & Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("ID").Value.ToString
                Else
                    send_til_info = Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Afsender").Value.ToString
                End If

                ' The recipient image's alt text carries "Sendt til:", a line break and the reader
                ' names from Sendt, so hovering lists them. The image path is taken from the
                ' application folder at run time.
                Nyheder.WebBrowser1.DocumentText = Indsat_link(Start & "<table width='100%' border='0' cellpadding='0' cellspacing='0'><tr><td><font size='1' face='Verdana'>Dato: " & Datatodato(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Dato").Value.ToString) & " Kl. " & Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Tid").Value.ToString & "</td><td><div align='right'> <font size='1' face='Verdana'>  <img src='" & Application.StartupPath & "\jpg\Modtagerdot.jpg" & "' width='10' height='10' alt='Sendt til: " & Chr(13) & Chr(10) & Htmlkode(Sendt(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Vis").Value.ToString)) & "' /></div></td></tr></table>" & Htmlkode(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Navn").Value.ToString) & " (" & Htmlkode(send_til_info) & ")  " & straengA + "<strong><font size='2' face='Verdana'>" & Htmlkode(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Overskrift").Value.ToString) & "</font></strong>" & straengB & Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Nyheder").Value.ToString.Replace(vbLf, "<br>") & att & Slut, "")
            End If
        Else
            ' Errors from Refresh are ignored, since the page is replaced just after.
            Try
                Nyheder.WebBrowser1.Refresh()
            Catch ex As Exception
            End Try
            Dim WW As IO.StreamWriter
            ' The thread is written to a file so the browser can load it by path, with the
            ' "#Anker" fragment when the selected post is not the first of its thread.
            ' StreamWriter replaces the file each time; the folder is made here, as only Oversigt's Load made it.
            IO.Directory.CreateDirectory(DrevC("n") + "\Nornetix\HOStemp\Doc")
            WW = New IO.StreamWriter(DrevC("n") + "\Nornetix\HOStemp\Doc\flere.htm")
            ' A root with replies is its own thread key, while a reply uses its Tilfoj, the Id1 of
            ' its root.
            If flere = True Then
                WW.Write(Flerenyheder(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Id1").Value))
            Else
                WW.Write(Flerenyheder(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Tilfoj").Value))
            End If

            WW.Close()
            Nyheder.WebBrowser1.DocumentText = ""
            If flere = True Then
                Nyheder.WebBrowser1.Navigate(DrevC("n") + "\Nornetix\HOStemp\Doc\flere.htm")
            Else
                Nyheder.WebBrowser1.Navigate(DrevC("n") + "\Nornetix\HOStemp\Doc\flere.htm" + "#Anker")
            End If
        End If
        ' With the search panel visible and Tab.Tag empty, the page is rebuilt with highlighting
        ' and replaces the inline page or the navigated file set above.
        If Nyheder.GroupPanelsog.Visible = True And Nyheder.Tab.Tag = "" Then
            Dim sogtext, sogtext1 As String
            ' The single-post form is used for root posts and whenever TreeView11 is visible.
            ' Dato, Tid, Overskrift and Nyheder are read from EmailDGV.CurrentRow, so the index
            ' passed in is expected to be the current row.
            If Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Tilfoj").Value = 0 Or Nyheder.TreeView11.Visible = True Then
                Dim send_til_info As String = ""
                If Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Afsender").Value.ToString = "" Then
                    send_til_info = Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Bet").Value.ToString & "/" & Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("ID").Value.ToString
                Else
                    send_til_info = Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Afsender").Value.ToString
                End If
                ' The page is built twice, once lowercased and once as is, so Make_sogeord_red can
                ' search the lowercase copy and insert markup at the same offsets in the original.
                ' This version has no attachment line.
                sogtext = Indsat_link(Start & "<table width='100%' border='0' cellpadding='0' cellspacing='0'><tr><td><font size='1' face='Verdana'>Dato: " & Datatodato(Nyheder.EmailDGV.CurrentRow.Cells("Dato").Value.ToString) & " Kl. " & Nyheder.EmailDGV.CurrentRow.Cells("Tid").Value.ToString & "</td><td><div align='right'> <font size='1' face='Verdana'><img src='" & Application.StartupPath & "\jpg\Modtagerdot.jpg" & "' width='10' height='10' alt='Sendt til: " & Chr(13) & Chr(10) & Htmlkode(Sendt(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Vis").Value.ToString)) & "' /> </div></td></tr></table>" & Htmlkode(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Navn").Value.ToString) & " (" & Htmlkode(send_til_info) & ")  " & straengA + "<strong><font size='2' face='Verdana'>" & Htmlkode(Nyheder.EmailDGV.CurrentRow.Cells("Overskrift").Value.ToString) & "</font></strong>" & straengB & Nyheder.EmailDGV.CurrentRow.Cells("Nyheder").Value.ToString.Replace(vbLf, "<br>") & Slut, "")
                sogtext = sogtext.ToLower()
                sogtext1 = Indsat_link(Start & "<table width='100%' border='0' cellpadding='0' cellspacing='0'><tr><td><font size='1' face='Verdana'>Dato: " & Datatodato(Nyheder.EmailDGV.CurrentRow.Cells("Dato").Value.ToString) & " Kl. " & Nyheder.EmailDGV.CurrentRow.Cells("Tid").Value.ToString & "</td><td><div align='right'> <font size='1' face='Verdana'><img src='" & Application.StartupPath & "\jpg\Modtagerdot.jpg" & "' width='10' height='10' alt='Sendt til: " & Chr(13) & Chr(10) & Htmlkode(Sendt(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Vis").Value.ToString)) & "' /> </div></td></tr></table>" & Htmlkode(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Navn").Value.ToString) & " (" & Htmlkode(send_til_info) & ")  " & straengA + "<strong><font size='2' face='Verdana'>" & Htmlkode(Nyheder.EmailDGV.CurrentRow.Cells("Overskrift").Value.ToString) & "</font></strong>" & straengB & Nyheder.EmailDGV.CurrentRow.Cells("Nyheder").Value.ToString.Replace(vbLf, "<br>") & Slut, "")
            Else
                ' Reached only for a reply while TreeView11 is hidden, so Tilfoj is the Id1 of the
                ' root.
                sogtext = Indsat_link(Flerenyheder(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Tilfoj").Value), "")
                sogtext = sogtext.ToLower()
                sogtext1 = Indsat_link(Flerenyheder(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Tilfoj").Value), "")
            End If

            Nyheder.WebBrowser1.DocumentText = Make_sogeord_red(sogtext, sogtext1)
        End If
        ' Last and Foretruknebox follow whether the user's "-id-" appears in Set1 and in Setgem
        ' respectively.
        If InStr(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Set1").Value.ToString, "-" & Logon_user.Id1 & "-") > 0 Then
            Nyheder.Last.Checked = True
        Else
            Nyheder.Last.Checked = False
        End If
        If InStr(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Setgem").Value.ToString, "-" & Logon_user.Id1 & "-") > 0 Then
            Nyheder.Foretruknebox.Checked = True
        Else
            Nyheder.Foretruknebox.Checked = False
        End If


        ' Attachments are listed for the selected post's Id1 only, not for the whole thread.
        Nyheder.ListViewFiler.Clear()
        Find_vedhaftedefiler(Nyheder.EmailDGV.Rows(datagridview1currentrow).Cells("Id1").Value, datagridview1currentrow)
        Nyheder.webbrowserbusy = 0
    End Sub

    ''' <summary>
    ''' Searches dok without regard to case and inserts the same markup at the same offsets in dok
    ''' and dok1, then returns dok1. The two strings must therefore have equal length and layout,
    ''' such as a lowercased copy and the original. With an empty search box dok1 is returned
    ''' unchanged.
    ''' </summary>
    Public Function Make_sogeord_red(dok As String, dok1 As String)
        If Nyheder.Sogbox.Text.Length >= 1 Then
            Dim u1 As Integer = 1
            Dim u, U3 As Integer
            ' u1 is a 1-based start position for InStr. The loop runs while it lies inside dok,
            ' whose length grows by 32 with each mark.
            Do While u1 < dok.Length
                U3 = InStr(u1, dok.ToLower, Nyheder.Sogbox.Text.ToLower)
                If U3 > 0 Then
                    u = U3 - 1
                    ' Scans back from the match start to decide whether the match lies inside a
                    ' tag. Reaching ">", or reaching index 0, leaves u at -1 and the match is
                    ' marked, while meeting "<" at index 1 or later leaves u at -2 and the match
                    ' is skipped. For "<b>abc" and the search "abc", the scan meets ">" at index
                    ' 2, so the match is marked.
                    Do While u >= 0
                        If dok.Substring(u, 1) = ">" Then
                            u = 0
                        End If
                        If u > 0 Then
                            If dok.Substring(u, 1) = "<" Then
                                u = -1
                            End If
                        End If
                        u = u - 1
                    Loop
                    If u = -1 Then
                        ' The match is wrapped in 21 characters of opening tags and 11 of closing
                        ' tags, and the text between them keeps its own case in each string.
                        dok = dok.Substring(0, U3 - 1) & "<font color='red'><b>" & dok.Substring(U3 - 1, Nyheder.Sogbox.Text.Length) & "</b></font>" & dok.Substring(U3 + Nyheder.Sogbox.Text.Length - 1, dok.Length - U3 - Nyheder.Sogbox.Text.Length + 1)
                        dok1 = dok1.Substring(0, U3 - 1) & "<font color='red'><b>" & dok1.Substring(U3 - 1, Nyheder.Sogbox.Text.Length) & "</b></font>" & dok1.Substring(U3 + Nyheder.Sogbox.Text.Length - 1, dok1.Length - U3 - Nyheder.Sogbox.Text.Length + 1)
                    End If
                    ' The next search starts 31 past the original match end. With U3 = 4 and a
                    ' three-letter term, the closing tags end at 0-based 37, which is 1-based 38 =
                    ' 4 + 3 + 31, the final ">". This step is also taken when a match was skipped
                    ' as inside a tag.
                    u1 = U3 + +Nyheder.Sogbox.Text.Length + 31
                Else
                    ' When there is no further match, u1 jumps to the end, and this ends the loop.
                    u1 = dok.Length
                End If

            Loop
        End If
        Make_sogeord_red = dok1
    End Function

End Module
