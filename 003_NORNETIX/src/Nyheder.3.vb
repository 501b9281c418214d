' Loads a list of news items or messages from the database into the EmailDGV grid, choosing the
' query from the mode string held in TextBox3. In search mode it first queries attachment text in
' Vedhaft, builds OR terms and excerpts from the hits, and then runs the main query. The result
' gets extra columns, decrypted or placeholder-expanded text and a DatoTid sort key. It is then
' either bound to the grid as a fresh copy in the form-level ds_Nyheder, or merged into the
' ds_Nyheder table that an earlier non-merge call created. Finally the grid's picture column is
' refreshed and the reply, compose and blink controls are switched to match the row count.
Imports Renci.SshNet
Imports Independentsoft

Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Windows.Forms.ListView
Imports Independentsoft.Exchange
Imports Newtonsoft.Json
Imports NORNETIX.AutoUpdater

Imports System.ServiceModel
Imports System.Deployment.Application

Imports System.Net.Http
Imports System.Web
Imports System.Text
Imports System.Security.Cryptography

Imports System.Drawing.Drawing2D
Partial Public Class Nyheder
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With Merge False the grid is rebuilt from scratch; with Merge True the fetched rows are
    ''' added to ds_Nyheder.Tables("Nyheder1"), which must already exist with the extra columns
    ''' added by a previous non-merge call.
    ''' </summary>
    Private Sub Udfyld_NyhedsoversigtDGV(Optional ByVal Merge As Boolean = False)
        ' The reply and compose panels are hidden first, so they never stay open over a list that
        ' is being replaced.
        Nav_email.Visible = False
        SvarbeskedPanel.Visible = False
        Skrivtilfoj.Visible = False

        ' Progress moves through fixed steps: 20 after the start, 50 once the query returns, and
        ' 100 just before the bar is hidden again.
        ProgressBar2.Maximum = 100
        ProgressBar2.Visible = True

        ProgressBar2.Value = 20
        ' Both TextBox1 and TextBox2 must be non-empty, otherwise the method returns at once with
        ' the grid untouched.
        If TextBox1.Text = "" OrElse TextBox2.Text = "" Then
            ProgressBar2.Visible = False
            Exit Sub
        End If

        Dim ds_Nyhederer As New DataSet
        Dim Maxid As Integer
        Dim ds As New DataSet
        Dim vedhaftning_ids As String = ""

        If TextBox2.Text = "" Then TextBox2.Text = "0"
        ' The two boxes are concatenated in the order TextBox2 then TextBox1, and single quotes
        ' are doubled so the result can sit inside a SQL string literal. For example "3" and "7"
        ' give "37", which is matched as Vis like '%-37-%'.
        Dim VisSQL As String = (TextBox2.Text & TextBox1.Text).Replace("'", "''")
        Dim SQLText As String = ""
        ' Type is stored in every row's Type cell and later decides the ##Folder## replacement and
        ' the "Sendt til" rewrite; only the "Besked ulæst" mode changes it to "Besked".
        Dim Type As String = "Nyhed"


        ' This mode reads the Mail table instead of Nyheder, and the text of MailKat is appended
        ' straight after the join, so that control must hold the rest of the statement (filter and
        ' ordering).
        If TextBox3.Text = "Besked ulæst" Then
            SQLText = "SELECT     Mail.Id1, Mail.Til, Mail.Setgem, Mail.Dato, Mail.Overskrift, Mail.Nyheder, Mail.Oprettet, Mail.Afsender, Mail.Overskrift_bin, Mail.Nyheder_bin, Mail.Tid, Bruger_a.Navn, Hoj_prioitet FROM         Mail   INNER JOIN Bruger_a ON Mail.Oprettet = Bruger_a.Id1 "
            SQLText = SQLText & MailKat.Text
            Type = "Besked"
        End If
        ' The unread mode keeps rows for the current Lnogle with Til null, Vis containing
        ' -VisSQL-, Set1 not containing the user's FatherID, Udlober on or after today and Dato on
        ' or after the user's Oprettet.
        If TextBox3.Text = "Ej læste" Then
            SQLText = "SELECT  Nyheder.Id1, Nyheder.Dato, Nyheder.Tid, Nyheder.Overskrift, Nyheder.Nyheder, Nyheder.Set1, Rum.Rum, Bruger_a.Navn, Nyheder.Udlober, Nyheder.Tilfoj, Nyheder.Vis, Nyheder.Setgem, Bruger_a.Id1 AS Id11, Afd.ID, Bet.Bet, Nyheder.Oprettet, Nyheder.Afsender, Hoj_prioitet  " _
                    & "FROM         dbo.Bruger_a INNER JOIN dbo.Nyheder ON dbo.Bruger_a.Id1 = dbo.Nyheder.Oprettet  " _
                    & " INNER JOIN dbo.Afd ON dbo.Nyheder.Lnogle = dbo.Afd.Lnogle AND dbo.Nyheder.Afd = dbo.Afd.Id1  " _
                    & " INNER JOIN dbo.Rum ON dbo.Nyheder.Lnogle = dbo.Rum.Lnogle AND dbo.Nyheder.Rumnr = dbo.Rum.Id1  " _
                    & " INNER JOIN dbo.Bet ON dbo.Nyheder.Lnogle = dbo.Bet.Lnogle AND dbo.Nyheder.Bet = dbo.Bet.Id1"

            Dim Tekst As String
            ' With plans enabled, one extra OR branch is added for every index from 0 to 100 for
            ' which Ansat_I_Fremtid returns "Ja". Each branch repeats the full conjunction but
            ' matches Vis like '%-P<index>-%', so AND binding tighter than OR keeps the branches
            ' separate. For example, a "Ja" at index 3 adds a branch ending in Vis like '%-P3-%'.
            If ShowPlansWhenSendingNews Then
                Tekst = " where Nyheder.Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Til is Null and Vis like '%-" &
                                      VisSQL & "-%' and Set1 not like '%-" & Logon_user.FatherID & "-%' and Udlober >=  " & datotodate(Date.Now) &
                                "  and Dato >= " & Logon_user.Oprettet
                Dim iz As Integer = 0
                Do
                    If Ansat_I_Fremtid(iz, Logon_user.PlanAnsat, "", 0) = "Ja" Then
                        Tekst = Tekst & " or Nyheder.Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Til is Null and Set1 not like '%-" & Logon_user.FatherID & "-%' and Udlober >=  " &
                        datotodate(Date.Now) &
                        "  and Dato >= " & Logon_user.Oprettet & " and Vis like '%-P" & iz & "-%' "
                    End If
                    iz += 1
                Loop Until iz > 100
                SQLText = SQLText & Tekst & " order by Id1 desc"
            Else
                SQLText += " where Nyheder.Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Til is Null and Vis like '%-" &
                                      VisSQL & "-%' and Set1 not like '%-" & Logon_user.FatherID & "-%' and Udlober >=  " & datotodate(Date.Now) &
                                "  and Dato >= " & Logon_user.Oprettet & " order by Id1 desc"
            End If
        End If

        ' This has the same filters as "Ej læste" but without any Vis condition, so rows for every
        ' Vis value are returned.
        If TextBox3.Text = "Ej læste alle" Then
            SQLText = "SELECT  Nyheder.Id1, Nyheder.Dato, Nyheder.Tid, Nyheder.Overskrift, Nyheder.Nyheder, Nyheder.Set1, Rum.Rum, Bruger_a.Navn, Nyheder.Udlober, Nyheder.Tilfoj, Nyheder.Vis, Nyheder.Setgem, Bruger_a.Id1 AS Id11, Afd.ID, Bet.Bet, Nyheder.Oprettet, Nyheder.Afsender, Hoj_prioitet  " _
                    & "FROM         dbo.Bruger_a INNER JOIN dbo.Nyheder ON dbo.Bruger_a.Id1 = dbo.Nyheder.Oprettet  " _
                    & " INNER JOIN dbo.Afd ON dbo.Nyheder.Lnogle = dbo.Afd.Lnogle AND dbo.Nyheder.Afd = dbo.Afd.Id1  " _
                    & " INNER JOIN dbo.Rum ON dbo.Nyheder.Lnogle = dbo.Rum.Lnogle AND dbo.Nyheder.Rumnr = dbo.Rum.Id1  " _
                    & " INNER JOIN dbo.Bet ON dbo.Nyheder.Lnogle = dbo.Bet.Lnogle AND dbo.Nyheder.Bet = dbo.Bet.Id1"

            SQLText = SQLText & " where Nyheder.Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Til is Null and Set1 not like '%-" & Logon_user.FatherID & "-%' and Udlober >=  " & datotodate(Date.Now) &
                                "  and Dato >= " & Logon_user.Oprettet & " order by Id1 desc"
        End If



        ' Favourites are the rows whose Setgem list contains the user's FatherID, with no expiry
        ' or date limit.
        If TextBox3.Text = "Foretrukne" Then
            SQLText = "SELECT  Nyheder.Id1, Nyheder.Dato, Nyheder.Tid, Nyheder.Overskrift, Nyheder.Nyheder, Nyheder.Set1, Rum.Rum, Bruger_a.Navn, Nyheder.Udlober, Nyheder.Tilfoj, Nyheder.Vis, Nyheder.Setgem, Bruger_a.Id1 AS Id11, Afd.ID, Bet.Bet, Nyheder.Oprettet, Nyheder.Afsender, Hoj_prioitet  " _
                    & "FROM         dbo.Bruger_a INNER JOIN dbo.Nyheder ON dbo.Bruger_a.Id1 = dbo.Nyheder.Oprettet  " _
                    & " INNER JOIN dbo.Afd ON dbo.Nyheder.Lnogle = dbo.Afd.Lnogle AND dbo.Nyheder.Afd = dbo.Afd.Id1  " _
                    & " INNER JOIN dbo.Rum ON dbo.Nyheder.Lnogle = dbo.Rum.Lnogle AND dbo.Nyheder.Rumnr = dbo.Rum.Id1  " _
                    & " INNER JOIN dbo.Bet ON dbo.Nyheder.Lnogle = dbo.Bet.Lnogle AND dbo.Nyheder.Bet = dbo.Bet.Id1"

            SQLText = SQLText & " where Nyheder.Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Til is Null and Setgem like '%-" & Logon_user.FatherID & "-%' order by Id1 desc"
        End If

        ' Listing mode keeps rows for the current Vis with Dato later than 62 days before today;
        ' the plan branches work as in the unread mode.
        If TextBox3.Text = "Sogenmaned" Then
            SQLText = "SELECT  Nyheder.Id1, Nyheder.Dato, Nyheder.Tid, Nyheder.Overskrift, Nyheder.Nyheder, Nyheder.Set1, Rum.Rum, Bruger_a.Navn, Nyheder.Udlober, Nyheder.Tilfoj, Nyheder.Vis, Nyheder.Setgem, Bruger_a.Id1 AS Id11, Afd.ID, Bet.Bet, Nyheder.Oprettet, Nyheder.Afsender, Hoj_prioitet  " _
                    & "FROM         dbo.Bruger_a INNER JOIN dbo.Nyheder ON dbo.Bruger_a.Id1 = dbo.Nyheder.Oprettet  " _
                    & " INNER JOIN dbo.Afd ON dbo.Nyheder.Lnogle = dbo.Afd.Lnogle AND dbo.Nyheder.Afd = dbo.Afd.Id1  " _
                    & " INNER JOIN dbo.Rum ON dbo.Nyheder.Lnogle = dbo.Rum.Lnogle AND dbo.Nyheder.Rumnr = dbo.Rum.Id1  " _
                    & " INNER JOIN dbo.Bet ON dbo.Nyheder.Lnogle = dbo.Bet.Lnogle AND dbo.Nyheder.Bet = dbo.Bet.Id1"
            Dim Tekst As String
            If ShowPlansWhenSendingNews Then
                ' The result of datotodate is inserted without quotes, so it is compared with Dato
                ' as a bare SQL literal.
                Tekst = " where Nyheder.Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Til is Null and Vis like '%-" & VisSQL & "-%' and dato > " & datotodate(Date.Today.Date.AddDays(-62))
                Dim iz As Integer = 0
                Do
                    If Ansat_I_Fremtid(iz, Logon_user.PlanAnsat, "", 0) = "Ja" Then
                        Tekst = Tekst & " or Nyheder.Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Til is Null and dato > " & datotodate(Date.Today.Date.AddDays(-62)) & " and Vis like '%-P" & iz & "-%' "
                    End If
                    iz += 1
                Loop Until iz > 100
                SQLText = SQLText & Tekst & " order by Id1 desc"
            Else
                SQLText += " where Nyheder.Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Til is Null and Vis like '%-" & VisSQL & "-%' and dato > " & datotodate(Date.Today.Date.AddDays(-62)) & "  order by Id1 desc"
            End If
        End If
        ' This is the same 62-day window without the Vis condition.
        If TextBox3.Text = "Sogenmanedalt" Then
            SQLText = "SELECT  Nyheder.Id1, Nyheder.Dato, Nyheder.Tid, Nyheder.Overskrift, Nyheder.Nyheder, Nyheder.Set1, Rum.Rum, Bruger_a.Navn, Nyheder.Udlober, Nyheder.Tilfoj, Nyheder.Vis, Nyheder.Setgem, Bruger_a.Id1 AS Id11, Afd.ID, Bet.Bet, Nyheder.Oprettet, Nyheder.Afsender, Hoj_prioitet  " _
                    & "FROM         dbo.Bruger_a INNER JOIN dbo.Nyheder ON dbo.Bruger_a.Id1 = dbo.Nyheder.Oprettet  " _
                    & " INNER JOIN dbo.Afd ON dbo.Nyheder.Lnogle = dbo.Afd.Lnogle AND dbo.Nyheder.Afd = dbo.Afd.Id1  " _
                    & " INNER JOIN dbo.Rum ON dbo.Nyheder.Lnogle = dbo.Rum.Lnogle AND dbo.Nyheder.Rumnr = dbo.Rum.Id1  " _
                    & " INNER JOIN dbo.Bet ON dbo.Nyheder.Lnogle = dbo.Bet.Lnogle AND dbo.Nyheder.Bet = dbo.Bet.Id1"
            SQLText = SQLText & " where Nyheder.Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Til is Null and dato > " & datotodate(Date.Today.Date.AddDays(-62)) & "  order by Id1 desc"
        End If
        ' Own-posts mode returns only rows whose Oprettet equals the current user's FatherID, with
        ' no date limit.
        If TextBox3.Text = "SogEgneIndlag" Then
            SQLText = "SELECT  Nyheder.Id1, Nyheder.Dato, Nyheder.Tid, Nyheder.Overskrift, Nyheder.Nyheder, Nyheder.Set1, Rum.Rum, Bruger_a.Navn, Nyheder.Udlober, Nyheder.Tilfoj, Nyheder.Vis, Nyheder.Setgem, Bruger_a.Id1 AS Id11, Afd.ID, Bet.Bet, Nyheder.Oprettet, Nyheder.Afsender, Hoj_prioitet" _
                    & " FROM         dbo.Bruger_a INNER JOIN dbo.Nyheder ON dbo.Bruger_a.Id1 = dbo.Nyheder.Oprettet  " _
                    & " INNER JOIN dbo.Afd ON dbo.Nyheder.Lnogle = dbo.Afd.Lnogle AND dbo.Nyheder.Afd = dbo.Afd.Id1  " _
                    & " INNER JOIN dbo.Rum ON dbo.Nyheder.Lnogle = dbo.Rum.Lnogle AND dbo.Nyheder.Rumnr = dbo.Rum.Id1  " _
                    & " INNER JOIN dbo.Bet ON dbo.Nyheder.Lnogle = dbo.Bet.Lnogle AND dbo.Nyheder.Bet = dbo.Bet.Id1"
            SQLText = SQLText & " where Nyheder.Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Til is Null and Nyheder.Oprettet = " & Logon_user.FatherID & "  order by Id1 desc"
        End If
        ' Search runs when there is search text, or when Tab.Tag is set and a room tab is being
        ' browsed.
        If (TextBox3.Text = "Sog" AndAlso Not Sogbox.Text = "") OrElse (TextBox3.Text = "Sog" AndAlso Not Tab.Tag = Nothing) Then
            Dim Tekst As String = ""
            Dim RumText As String = ""
            ' This quote-doubled copy is used only inside SQL literals; the raw Sogbox text is
            ' used for matching excerpts in memory.
            Dim SogboxSQL As String = Sogbox.Text.Replace("'", "''")

            If Not Sogbox.Text = "" Then
                ' Attachment texts from Vedhaft are searched first, limited to Nyhed = 'Nyhed' and
                ' to the Dato range between Sogdatestart and Sogdateslut.
                SQLText = "select Id11,Tekst,Navn from Vedhaft where Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Tekst like '%" & SogboxSQL & "%' and Nyhed = 'Nyhed' and Dato >= " & datotodate(Sogdatestart.Value) & " and Dato <= " & datotodate(Sogdateslut.Value)
                ds = connect_db.SQL_con(SQLText, "Vedhaft", "udfyld_nyhedsoversigtDGV_vedhaft", Nothing, False, True, "", "")
                Dim z As Integer = 0
                Dim Start As Integer = 0
                Dim Slut As Integer = 0
                ' Attachment hits are only used when the search text is longer than 3 characters;
                ' shorter text still runs the query above but ignores its rows.
                If Sogbox.Text.Length > 3 Then
                    Do Until z >= ds.Tables("Vedhaft").Rows.Count
                        If Sogrum.Text = "Alle" Then
                            ' Each hit adds an OR term so that the main query also returns the
                            ' Nyheder row whose Id1 equals the attachment's Id11. When a specific
                            ' room is chosen, the term also requires that room's Rumnr.
                            RumText &= " or  Nyheder.Id1 = " & ds.Tables("Vedhaft").Rows(z).Item("Id11").ToString()
                        Else
                            RumText &= " or  Nyheder.Id1 = " & ds.Tables("Vedhaft").Rows(z).Item("Id11").ToString() & " and Rumnr = " & Rumtextnr(Sogrum.Text)
                        End If

                        Dim findestr As Integer = InStr(ds.Tables("Vedhaft").Rows(z).Item("Tekst").ToString(), Sogbox.Text)
                        Dim snippets As String = ""
                        Dim sogtekststart As Integer = 0

                        Try
                            ' Every case-insensitive occurrence in the attachment text is visited.
                            ' InStr is 1-based and continues from sogtekststart + 1, and the loop
                            ' stops when InStr returns 0.
                            Do Until InStr(sogtekststart + 1, ds.Tables("Vedhaft").Rows(z).Item("Tekst").ToString().ToLower, Sogbox.Text.ToLower) <= 0
                                sogtekststart = InStr(sogtekststart + 1, ds.Tables("Vedhaft").Rows(z).Item("Tekst").ToString.ToLower, Sogbox.Text.ToLower)

                                ' A match within the first 40 positions makes the excerpt start at
                                ' the beginning of the text, with no leading "...".
                                If sogtekststart < 40 Then
                                    Start = 0
                                Else
                                    Start = sogtekststart - 40
                                End If
                                ' The excerpt ends 40 characters after the match, clamped to the
                                ' end of the text. For a 200-character text and a 3-character term
                                ' found at position 100, Start is 60 and Slut is 143, giving
                                ' Substring(60, 83) with "..." on both sides.
                                If sogtekststart + Sogbox.Text.Length < ds.Tables("Vedhaft").Rows(z).Item("Tekst").ToString.Length - 40 Then
                                    Slut = sogtekststart + Sogbox.Text.Length + 40
                                Else
                                    Slut = ds.Tables("Vedhaft").Rows(z).Item("Tekst").ToString.Length
                                End If
                                Dim starttekst As String = ""
                                Dim sluttekst As String = ""
                                If Start > 0 Then starttekst = "..."
                                If Slut < ds.Tables("Vedhaft").Rows(z).Item("Tekst").ToString.Length Then sluttekst = "..."

                                ' Excerpts for one attachment build up as a bold-italic attachment
                                ' name followed by the excerpt on a single line (CRLF becomes a
                                ' space), with a blank line after each.
                                snippets &= "<b><i> " & ds.Tables("Vedhaft").Rows(z).Item("Navn").ToString & ":</b></i> " & starttekst & ds.Tables("Vedhaft").Rows(z).Item("Tekst").ToString.Substring(Start, Slut - Start).Replace(vbCrLf, " ") & sluttekst & vbCrLf & vbCrLf
                                ' The start position is moved forward past the current hit so the
                                ' next InStr finds a later occurrence.
                                sogtekststart += 1
                            Loop
                        Catch ex As Exception

                        End Try

                        ' Each record has the form "<Id11>|<excerpts>" followed by Chr(255); the
                        ' per-row loop later splits on the same two separators.
                        vedhaftning_ids &= ds.Tables("Vedhaft").Rows(z).Item("Id11").ToString() & "|" & snippets & Chr(255)


                        z += 1
                    Loop
                End If
                ' Unless Sogalle is checked, Tekst becomes a leading "Vis like ... and"
                ' restriction for the search branches. With plans enabled, the first index from 0
                ' to 100 that returns "Ja" wins and the loop stops; otherwise, or when no index
                ' does, VisSQL is used.
                If Not Sogalle.Checked Then
                    If ShowPlansWhenSendingNews Then
                        Dim iz As Integer = 0
                        Do
                            If Ansat_I_Fremtid(iz, Logon_user.PlanAnsat, "", 0) = "Ja" Then
                                Tekst = "Vis like '%-P" & iz & "-%' and"
                                Exit Do
                            End If
                            iz += 1
                        Loop Until iz > 100

                        If Tekst = "" Then Tekst = "Vis like '%-" & VisSQL & "-%' and"
                    Else
                        Tekst = "Vis like '%-" & VisSQL & "-%' and"
                    End If
                Else
                    ' Searching everything drops the Vis restriction and forces the room selector
                    ' to "Alle", so the all-rooms query below is built.
                    Tekst = ""
                    Sogrum.Text = "Alle"
                End If
            End If


            ' Browsing a room tab ignores the search text and returns every row of that Rumnr
            ' within the date range; CLng keeps the inserted value numeric.
            If Not Tab.Tag.ToString = "" Then
                SQLText = "SELECT  Nyheder.Id1, Nyheder.Dato, Nyheder.Tid, Nyheder.Overskrift, Nyheder.Nyheder, Nyheder.Set1, Rum.Rum, Bruger_a.Navn, Nyheder.Udlober, Nyheder.Tilfoj, Nyheder.Vis, Nyheder.Setgem, Bruger_a.Id1 AS Id11, Afd.ID, Bet.Bet, Nyheder.Oprettet, Nyheder.Afsender, Hoj_prioitet" _
                    & " FROM         dbo.Bruger_a INNER JOIN dbo.Nyheder ON dbo.Bruger_a.Id1 = dbo.Nyheder.Oprettet  " _
                    & " INNER JOIN dbo.Afd ON dbo.Nyheder.Lnogle = dbo.Afd.Lnogle AND dbo.Nyheder.Afd = dbo.Afd.Id1  " _
                    & " INNER JOIN dbo.Rum ON dbo.Nyheder.Lnogle = dbo.Rum.Lnogle AND dbo.Nyheder.Rumnr = dbo.Rum.Id1  " _
                    & " INNER JOIN dbo.Bet ON dbo.Nyheder.Lnogle = dbo.Bet.Lnogle AND dbo.Nyheder.Bet = dbo.Bet.Id1"

                SQLText = SQLText & " where Nyheder.Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Rumnr = " & CLng(Tab.Tag.ToString) & " and Dato >= " & datotodate(Sogdatestart.Value) & " and Dato <= " & datotodate(Sogdateslut.Value) & " order by Id1 desc"
            Else
                ' For all rooms, six conjunctions are OR-ed: text in Nyheder, Overskrift or
                ' Nyheder.Navn, each once with the Tekst prefix and once with the -VisSQL- prefix.
                ' The attachment OR terms in RumText follow them.
                If Sogrum.Text = "Alle" Then
                    Dim RumTekst As String = ""
                    RumTekst = Tekst & " Nyheder.Lnogle = '" & ParameterGrouddata.Lokalnogle &
                        "' and Nyheder like '%" & SogboxSQL & "%' and Dato >= " & datotodate(Sogdatestart.Value) & " and Dato <= " & datotodate(Sogdateslut.Value) & " or  "
                    RumTekst = RumTekst & Tekst & " Nyheder.Lnogle = '" & ParameterGrouddata.Lokalnogle &
                    "' and Overskrift like '%" & SogboxSQL & "%' and Dato >= " & datotodate(Sogdatestart.Value) & " and Dato <= " & datotodate(Sogdateslut.Value) & " or  "
                    RumTekst = RumTekst & Tekst & "  Nyheder.Lnogle = '" & ParameterGrouddata.Lokalnogle &
                    "' and Nyheder.Navn like '%" & SogboxSQL & "%' and Dato >= " & datotodate(Sogdatestart.Value) & " and Dato <= " & datotodate(Sogdateslut.Value) & " or "
                    RumTekst = RumTekst & " Vis like '%-" & VisSQL & "-%' and Nyheder.Lnogle = '" & ParameterGrouddata.Lokalnogle &
                        "' and Nyheder like '%" & SogboxSQL & "%' and Dato >= " & datotodate(Sogdatestart.Value) & " and Dato <= " & datotodate(Sogdateslut.Value) & " or  "
                    RumTekst = RumTekst & " Vis like '%-" & VisSQL & "-%' and Nyheder.Lnogle = '" & ParameterGrouddata.Lokalnogle &
                    "' and Overskrift like '%" & SogboxSQL & "%' and Dato >= " & datotodate(Sogdatestart.Value) & " and Dato <= " & datotodate(Sogdateslut.Value) & " or  "
                    RumTekst = RumTekst & " Vis like '%-" & VisSQL & "-%' and  Nyheder.Lnogle = '" & ParameterGrouddata.Lokalnogle &
                    "' and Nyheder.Navn like '%" & SogboxSQL & "%' and Dato >= " & datotodate(Sogdatestart.Value) & " and Dato <= " & datotodate(Sogdateslut.Value)


                    SQLText = "SELECT  Nyheder.Id1, Nyheder.Dato, Nyheder.Tid, Nyheder.Overskrift, Nyheder.Nyheder, Nyheder.Set1, Rum.Rum, Bruger_a.Navn, Nyheder.Udlober, Nyheder.Tilfoj, Nyheder.Vis, Nyheder.Setgem, Bruger_a.Id1 AS Id11, Afd.ID, Bet.Bet, Nyheder.Oprettet, Nyheder.Afsender, Hoj_prioitet" _
                    & " FROM         dbo.Bruger_a INNER JOIN dbo.Nyheder ON dbo.Bruger_a.Id1 = dbo.Nyheder.Oprettet  " _
                    & " INNER JOIN dbo.Afd ON dbo.Nyheder.Lnogle = dbo.Afd.Lnogle AND dbo.Nyheder.Afd = dbo.Afd.Id1  " _
                    & " INNER JOIN dbo.Rum ON dbo.Nyheder.Lnogle = dbo.Rum.Lnogle AND dbo.Nyheder.Rumnr = dbo.Rum.Id1  " _
                    & " INNER JOIN dbo.Bet ON dbo.Nyheder.Lnogle = dbo.Bet.Lnogle AND dbo.Nyheder.Bet = dbo.Bet.Id1"

                    ' The parentheses make the Lnogle and Til is Null conditions apply to every OR
                    ' branch and every attachment term.
                    SQLText = SQLText & " where Nyheder.Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Til is Null and (" & RumTekst & RumText & ") order by Id1 desc"
                Else
                    ' For a chosen room there are three branches, one each for Overskrift, Nyheder
                    ' and Nyheder.Navn, and each requires Rumnr = Rumtextnr(Sogrum.Text).
                    SQLText = "SELECT  Nyheder.Id1, Nyheder.Dato, Nyheder.Tid, Nyheder.Overskrift, Nyheder.Nyheder, Nyheder.Set1, Rum.Rum, Bruger_a.Navn, Nyheder.Udlober, Nyheder.Tilfoj, Nyheder.Vis, Nyheder.Setgem, Bruger_a.Id1 AS Id11, Afd.ID, Bet.Bet, Nyheder.Oprettet, Nyheder.Afsender, Hoj_prioitet" _
                    & " FROM         dbo.Bruger_a INNER JOIN dbo.Nyheder ON dbo.Bruger_a.Id1 = dbo.Nyheder.Oprettet  " _
                    & " INNER JOIN dbo.Afd ON dbo.Nyheder.Lnogle = dbo.Afd.Lnogle AND dbo.Nyheder.Afd = dbo.Afd.Id1  " _
                    & " INNER JOIN dbo.Rum ON dbo.Nyheder.Lnogle = dbo.Rum.Lnogle AND dbo.Nyheder.Rumnr = dbo.Rum.Id1  " _
                    & " INNER JOIN dbo.Bet ON dbo.Nyheder.Lnogle = dbo.Bet.Lnogle AND dbo.Nyheder.Bet = dbo.Bet.Id1"
                    SQLText = SQLText & " where Nyheder.Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Til is Null and  " &
                                           " Vis like '%-" & VisSQL & "-%' and Overskrift like '%" & SogboxSQL & "%' and Dato >= " & datotodate(Sogdatestart.Value) & " and Dato <= " & datotodate(Sogdateslut.Value) & RumText & " and " & Tekst & " Rumnr = " & Rumtextnr(Sogrum.Text) &
                    " or Nyheder.Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Vis like '%-" & VisSQL & "-%' and Nyheder like '%" & SogboxSQL & "%' and Dato >= " & datotodate(Sogdatestart.Value) & " and Dato <= " & datotodate(Sogdateslut.Value) & " and " & Tekst & " Rumnr = " & Rumtextnr(Sogrum.Text) &
                    " or Nyheder.Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Vis like '%-" & VisSQL & "-%' and Nyheder.Navn like '%" & SogboxSQL & "%' and Dato >= " & datotodate(Sogdatestart.Value) & " and Dato <= " & datotodate(Sogdateslut.Value) & " and " & Tekst & " Rumnr = " & Rumtextnr(Sogrum.Text) & " order by Id1 desc"

                End If


                ' With SogNyhedCHK unchecked and no room tab, TOP 0 is inserted after SELECT, so
                ' the query returns the column schema with no rows.
                If SogNyhedCHK.Checked = False AndAlso Tab.Tag.ToString = "" Then
                    SQLText = SQLText.Replace("SELECT ", "SELECT TOP 0 ")

                End If

            End If
        End If

        ' When no mode matched, SQLText stays empty and only the progress bar is reset; the grid
        ' keeps its current content.
        If Not SQLText = "" Then

            ds_Nyhederer = connect_db.SQL_con(SQLText, "Nyheder1", "Nyheder_sog_udfyld_nyhedsoversigtDGV", Nothing, False, True, "", "")
            Maxid = ds_Nyhederer.Tables("Nyheder1").Rows.Count
            ' Maxid1 receives the count of fetched rows before any merge, not the total shown in
            ' the grid.
            Maxid1 = Maxid
            ProgressBar2.Value = 50

            If Merge = False Then
                Dim antalrecord As Integer = ds_Nyhederer.Tables("Nyheder1").Rows.Count

                ' The extra columns are Fra, FullEmail_adress, Folder_adress (an Exchange
                ' FolderId), Replied_forwared, Vedhaftninger, Type, DatoTid and Flag, and the grid
                ' code below addresses them by these names. The ones given DefaultValue "" hold ""
                ' on new rows; Type, DatoTid and Flag start as DBNull.
                ds_Nyhederer.Tables("Nyheder1").Columns.Add()
                ds_Nyhederer.Tables("Nyheder1").Columns(ds_Nyhederer.Tables("Nyheder1").Columns.Count - 1).DefaultValue = ""
                ds_Nyhederer.Tables("Nyheder1").Columns(ds_Nyhederer.Tables("Nyheder1").Columns.Count - 1).ColumnName = "Fra"

                ds_Nyhederer.Tables("Nyheder1").Columns.Add(New DataColumn("FullEmail_adress", GetType(Object)))
                ds_Nyhederer.Tables("Nyheder1").Columns(ds_Nyhederer.Tables("Nyheder1").Columns.Count - 1).ColumnName = "FullEmail_adress"

                ds_Nyhederer.Tables("Nyheder1").Columns.Add(New DataColumn("Folder_adress", GetType(Exchange.FolderId)))
                ds_Nyhederer.Tables("Nyheder1").Columns(ds_Nyhederer.Tables("Nyheder1").Columns.Count - 1).ColumnName = "Folder_adress"


                ds_Nyhederer.Tables("Nyheder1").Columns.Add()
                ds_Nyhederer.Tables("Nyheder1").Columns(ds_Nyhederer.Tables("Nyheder1").Columns.Count - 1).DefaultValue = ""
                ds_Nyhederer.Tables("Nyheder1").Columns(ds_Nyhederer.Tables("Nyheder1").Columns.Count - 1).ColumnName = "Replied_forwared"

                ds_Nyhederer.Tables("Nyheder1").Columns.Add()
                ds_Nyhederer.Tables("Nyheder1").Columns(ds_Nyhederer.Tables("Nyheder1").Columns.Count - 1).DefaultValue = ""
                ds_Nyhederer.Tables("Nyheder1").Columns(ds_Nyhederer.Tables("Nyheder1").Columns.Count - 1).ColumnName = "Vedhaftninger"

                ds_Nyhederer.Tables("Nyheder1").Columns.Add()
                ds_Nyhederer.Tables("Nyheder1").Columns(ds_Nyhederer.Tables("Nyheder1").Columns.Count - 1).ColumnName = "Type"

                ds_Nyhederer.Tables("Nyheder1").Columns.Add()
                ds_Nyhederer.Tables("Nyheder1").Columns(ds_Nyhederer.Tables("Nyheder1").Columns.Count - 1).ColumnName = "DatoTid"

                ds_Nyhederer.Tables("Nyheder1").Columns.Add()
                ds_Nyhederer.Tables("Nyheder1").Columns(ds_Nyhederer.Tables("Nyheder1").Columns.Count - 1).ColumnName = "Flag"


                For i9 As Integer = 0 To antalrecord - 1
                    Try
                        ' Only the Mail query selects Overskrift_bin. When it is present and
                        ' non-empty, subject and body are replaced with the decrypted binary
                        ' values; otherwise the text columns are rewritten as strings.
                        If ds_Nyhederer.Tables("Nyheder1").Columns.IndexOf("Overskrift_Bin") > -1 AndAlso Not ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Overskrift_Bin").ToString = "" Then

                            ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Overskrift") = TripleDES.Decrypt(ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Overskrift_Bin"))
                            ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Nyheder") = TripleDES.Decrypt(ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Nyheder_Bin"))
                        Else
                            ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Overskrift") = ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Overskrift").ToString
                            ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Nyheder") = ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Nyheder").ToString
                        End If


                        ' After decoding, the binary columns are set to Nothing so the copied
                        ' dataset does not carry them.
                        If ds_Nyhederer.Tables("Nyheder1").Columns.IndexOf("Overskrift_Bin") > -1 Then

                            ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Overskrift_bin") = Nothing
                        End If
                        If ds_Nyhederer.Tables("Nyheder1").Columns.IndexOf("Nyheder_bin") > -1 Then

                            ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Nyheder_bin") = Nothing
                        End If

                    Catch ex As Exception

                    End Try

                    ' Type is only ever "Nyhed" or "Besked", so this always runs. It replaces the
                    ' ##Folder## placeholder in the body with a folder path under DrevC("n") that
                    ' ends in the row's Id1; for example, Id1 512 ends in \InsideHTML\512.
                    If Type = "Nyhed" OrElse Type = "Besked" Then
                        ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Nyheder") = ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Nyheder").ToString.Replace("##Folder##", DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML\" & ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Id1").ToString)
                    End If

                    ' DatoTid is Dato followed by Tid without its colon, with 4-character times
                    ' zero-padded. For a Dato value D, Tid "9:05" gives D & "0905" and "14:30"
                    ' gives D & "1430".
                    If ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Tid").ToString.Length = 4 Then
                        ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("DatoTid") = ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Dato").ToString & "0" & ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Tid").ToString.Replace(":", "")
                    Else
                        ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("DatoTid") = ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Dato").ToString & ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Tid").ToString.Replace(":", "")
                    End If

                    ' For messages the current user created, Navn is replaced by "Sendt til:" and
                    ' the recipients' display names (navne column 2). A recipient id is matched,
                    ' surrounded by dashes, against navne column 0 or 17, and the scan stops once
                    ' no dash is left in the recipient string.
                    If Type = "Besked" AndAlso ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Oprettet").ToString = Logon_user.FatherID Then

                        Dim Aflevtil As String = ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Til").ToString
                        ' A Til value longer than 2 characters loses its first character before
                        ' matching.
                        If Aflevtil.Length > 2 Then Aflevtil = ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Til").ToString.Substring(1, ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Til").ToString.Length - 1)
                        Dim Aflevering As String = ""

                        For i As Integer = 0 To ParameterGrouddata.maxnavne
                            If InStr("-" & Aflevtil & "-", "-" & ParameterGrouddata.navne(i, 0) & "-") > 0 OrElse
                                InStr("-" & Aflevtil & "-", "-" & ParameterGrouddata.navne(i, 17) & "-") > 0 Then
                                Aflevering &= ParameterGrouddata.navne(i, 2) & ", "
                                Aflevtil = Aflevtil.Replace("-" & Aflevtil & "-", "")
                            End If
                            If InStr(Aflevtil, "-") = 0 Then Exit For
                        Next
                        ' Truncation runs before the last two characters are removed. A
                        ' 50-character list becomes 39 characters plus "....." (44), then drops 2
                        ' characters to end in "..."; a short list just loses its trailing ", ".
                        If Aflevering.Length > 40 Then Aflevering = Aflevering.Substring(0, 39) & "....."
                        If Aflevering.Length > 2 Then Aflevering = Aflevering.Substring(0, Aflevering.Length - 2)

                        ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Navn") = "Sendt til: " & Aflevering
                    End If

                    ' The excerpt records are split on Chr(255) and then on "|". When a record's
                    ' id equals this row's Id1, a small-font "Fundet i vedhæftede dokumenter"
                    ' block with its excerpts is appended to the body. The empty piece after the
                    ' last separator is skipped.
                    Dim ids() As String = vedhaftning_ids.Split(Chr(255))
                    Dim idnr As Integer = ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Id1")
                    For i As Integer = 0 To ids.Count - 1
                        If Not ids(i) = "" Then
                            Dim vedhaft_linie() As String = ids(i).Split("|")
                            If vedhaft_linie(0) = ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Id1").ToString Then
                                ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Nyheder") += vbCrLf & vbCrLf &
                        "<font size='1'>" &
                        "<b>Fundet i vedhæftede dokumenter: </b>" & vbCrLf & vbCrLf &
                        vedhaft_linie(1) & "</font>"
                            End If
                        End If
                    Next


                Next i9

                ' Clearing errors are ignored, so the rebinding below runs even if the grid
                ' refuses a step.
                Try
                    EmailDGV.Columns.Clear()
                    If EmailDGV.Rows.Count > 0 Then
                        EmailDGV.Rows.Clear()
                    End If
                Catch ex As Exception

                End Try

                ' The grid is bound to a copy held in ds_Nyheder, so the Reset of ds_Nyhederer at
                ' the end leaves the displayed data intact.
                ds_Nyheder = ds_Nyhederer.Copy

                EmailDGV.DataSource = ds_Nyheder.Tables("Nyheder1")

                Dim lastRow As Integer = EmailDGV.Rows.Count - 1
                For i99 As Integer = 0 To lastRow

                    ' Every row gets the current Type, and FullEmail_adress is set to Nothing.
                    EmailDGV.Rows(i99).Cells("Type").Value = Type
                    EmailDGV.Rows(i99).Cells("FullEmail_adress").Value = Nothing

                Next i99

                ' Each column's Name is set to its HeaderText so cells can be addressed by data
                ' column name, and every data column is hidden.
                For i113 As Integer = 0 To EmailDGV.Columns.Count - 1

                    EmailDGV.Columns(i113).Name = EmailDGV.Columns(i113).HeaderText
                    EmailDGV.Columns(i113).Visible = False

                Next i113

                EmailDGV.RowTemplate.Height = 30


                ' The "bmp" column is added only on this path; the Merge path skips it by name
                ' when it hides columns.
                EmailDGV.Columns.Add("bmp", "")

            Else
                ' On the merge path, rows without binary text go through Encoder.Encodetext
                ' instead of ToString. When the query has no Overskrift_Bin column, the lookup
                ' throws and the Catch leaves the row as fetched.
                For i9 As Integer = 0 To (ds_Nyhederer.Tables("Nyheder1").Rows.Count - 1)
                    Try

                        If Not ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Overskrift_Bin").ToString = "" Then

                            ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Overskrift") = TripleDES.Decrypt(ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Overskrift_Bin"))
                            ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Nyheder") = TripleDES.Decrypt(ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Nyheder_Bin"))
                        Else
                            ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Overskrift") = Encoder.Encodetext(ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Overskrift").ToString)
                            ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Nyheder") = Encoder.Encodetext(ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Nyheder").ToString)
                        End If

                        ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Overskrift_bin") = Nothing
                        ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Nyheder_bin") = Nothing

                    Catch ex As Exception

                    End Try


                    If Type = "Nyhed" OrElse Type = "Besked" Then
                        ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Nyheder") = ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Nyheder").ToString.Replace("##Folder##", DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML\" & ds_Nyhederer.Tables("Nyheder1").Rows(i9).Item("Id1").ToString)
                    End If

                Next i9

                ' The merge target must already exist from an earlier non-merge call. Newly
                ' fetched rows lack the added columns, so Type and DatoTid are filled in by the
                ' loop further down.
                ds_Nyheder.Tables("Nyheder1").Merge(ds_Nyhederer.Tables("Nyheder1"))


                EmailDGV.DataSource = ds_Nyheder.Tables("Nyheder1")

                ' Columns are renamed and hidden again after the rebind, while the picture column
                ' is left visible.
                For u9 As Integer = 0 To EmailDGV.Columns.Count - 1
                    If Not EmailDGV.Columns(u9).Name = "bmp" Then
                        EmailDGV.Columns(u9).Name = EmailDGV.Columns(u9).HeaderText
                        EmailDGV.Columns(u9).Visible = False
                    End If
                Next

                ' Grid row l9 and table row l9 are treated as the same record. Empty Type cells,
                ' which come from merged rows, get the current Type, and DatoTid is recomputed for
                ' every row using the padding rule above.
                For l9 As Integer = 0 To EmailDGV.Rows.Count - 1
                    If EmailDGV.Rows(l9).Cells("Type").Value.ToString = "" Then EmailDGV.Rows(l9).Cells("Type").Value = Type
                    If ds_Nyheder.Tables("Nyheder1").Rows(l9).Item("Tid").ToString.Length = 4 Then
                        ds_Nyheder.Tables("Nyheder1").Rows(l9).Item("DatoTid") = ds_Nyheder.Tables("Nyheder1").Rows(l9).Item("Dato").ToString & "0" & ds_Nyheder.Tables("Nyheder1").Rows(l9).Item("Tid").ToString.Replace(":", "")
                    Else
                        ds_Nyheder.Tables("Nyheder1").Rows(l9).Item("DatoTid") = ds_Nyheder.Tables("Nyheder1").Rows(l9).Item("Dato").ToString & ds_Nyheder.Tables("Nyheder1").Rows(l9).Item("Tid").ToString.Replace(":", "")
                    End If

                    ' On this path recipients are matched only against navne column 0, and a row
                    ' needs a non-empty Til value.
                    If EmailDGV.Rows(l9).Cells("Type").Value.ToString = "Besked" AndAlso EmailDGV.Rows(l9).Cells("Oprettet").Value.ToString = Logon_user.FatherID AndAlso Not EmailDGV.Rows(l9).Cells("Til").Value.ToString = "" Then
                        Dim Aflevtil As String = EmailDGV.Rows(l9).Cells("Til").Value.ToString.Substring(1, EmailDGV.Rows(l9).Cells("Til").Value.ToString.Length - 1)
                        Dim Aflevering As String = ""


                        For i As Integer = 0 To ParameterGrouddata.maxnavne
                            If InStr("-" & Aflevtil & "-", "-" & ParameterGrouddata.navne(i, 0) & "-") > 0 Then
                                Aflevering &= ParameterGrouddata.navne(i, 2) & ", "
                                Aflevtil = Aflevtil.Replace("-" & Aflevtil & "-", "")
                            End If
                            If InStr(Aflevtil, "-") = 0 Then Exit For
                        Next
                        If Aflevering.Length > 40 Then Aflevering = Aflevering.Substring(0, 39) & "....."
                        If Aflevering.Length > 2 Then EmailDGV.Rows(l9).Cells("Navn").Value = "Sendt til: " & Aflevering.Substring(0, Aflevering.Length - 2)
                    End If
                Next l9

                ' When searching messages with the search panel visible, Besked rows whose body
                ' and subject both lack the search text (case-insensitive) are removed. The loop
                ' counts down so RemoveAt does not shift rows that have not been checked yet.
                If Sogbeskedchk.Checked AndAlso GroupPanelsog.Visible = True Then
                    For i As Integer = ds_Nyheder.Tables("Nyheder1").Rows.Count - 1 To 0 Step -1
                        If ds_Nyheder.Tables("Nyheder1").Rows(i).Item("Type").ToString = "Besked" AndAlso
                            InStr(ds_Nyheder.Tables("Nyheder1").Rows(i).Item("Nyheder").ToString.ToLower, Sogbox.Text.ToLower) = 0 AndAlso
                            InStr(ds_Nyheder.Tables("Nyheder1").Rows(i).Item("Overskrift").ToString.ToLower, Sogbox.Text.ToLower) = 0 Then
                            ds_Nyheder.Tables("Nyheder1").Rows.RemoveAt(i)

                        End If
                    Next
                End If
            End If

            ' Make_bmp_nyheder is called with -1 once the grid is fully bound and filled.
            Make_bmp_nyheder(-1)
            EmailDGV.Visible = True

            ' Compose and the add-post menu item are enabled only when the grid has rows and
            ' Mailpanel1 is hidden.
            Skrivtilfoj.Visible = False
            TilføjeIndlægToolStripMenuItem.Enabled = False
            If EmailDGV.Rows.Count > 0 Then
                If Mailpanel1.Visible Then
                    Skrivtilfoj.Visible = False
                    TilføjeIndlægToolStripMenuItem.Enabled = False
                Else
                    Skrivtilfoj.Visible = True
                    TilføjeIndlægToolStripMenuItem.Enabled = True
                End If
            End If

            ' Reply, reply-all and forward are hidden only in mail view with an empty list;
            ' otherwise they are shown.
            If Mailpanel1.Visible AndAlso EmailDGV.Rows.Count = 0 Then
                SvarKnap1.Visible = False
                SvarAlleKnap1.Visible = False
                Vidersend_besked.Visible = False
            Else
                SvarKnap1.Visible = True
                SvarAlleKnap1.Visible = True
                Vidersend_besked.Visible = True
            End If

            ' In mail view with MailTag "0", an empty list stops the blink timer, clears the
            ' button colour and restores the form icon in the tray. A non-empty list starts
            ' blinking once, first resetting Systrayform.sysbakke_tooltip_show to 0.
            If Mailpanel1.Visible AndAlso MailTag.Text = "0" Then
                If EmailDGV.Rows.Count = 0 Then
                    Beskedblink.Enabled = False
                    BeskedKnap.BackColor = Color.Transparent
                    Sysbakke.Icon = Me.Icon

                Else
                    If Beskedblink.Enabled = False Then
                        Systrayform.sysbakke_tooltip_show = 0
                        Beskedblink.Enabled = True
                    End If
                End If
            End If

        End If

        ' Only the local dataset is cleared; the grid shows ds_Nyheder, which holds either a copy
        ' of these rows or the rows merged into it.
        ds_Nyhederer.Reset()
        ProgressBar2.Value = 100
        ProgressBar2.Visible = False
        EmailDGV.Visible = True
    End Sub


End Class
