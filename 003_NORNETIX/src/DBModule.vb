' Turns plain web addresses in text into HTML links and switches the Nyheder form between its
' message, unread, favourites, search and e-mail layouts. Each layout routine works directly on
' the form's controls: it shows or hides panels, sets the splitter, writes a mode name into
' TextBox3 and, in several of them, ends by calling formsize. Beskedmode also builds the folder
' tree from the MailTreeExtra table. Sogmode fills the room lists through Udfyld_Rum, which reads
' the Rum table over the connection string in Conn(0). The room lookups are keyed by Lokalnogle,
' and the folder and message filters by Logon_user.FatherID.
Imports System.Data.SqlClient

Module DBModule


    Function Indsat_link(ByVal txt As String, Optional ByVal LinkNavn As String = "")
        Dim Søg As Integer
        Dim Slut As Integer
        Dim Vist_tekst As String
        Dim link As String

        Vist_tekst = ""


        ' Søg is a 1-based InStr position, so Substring calls below subtract one to get the
        ' 0-based index.
        Søg = 1

        ' The search runs on a lowercased copy, so "WWW" also matches, but the link text is cut
        ' from the original txt and keeps its case. Every branch moves Søg forward, so the loop
        ' ends.
        While InStr(Søg, txt.ToLower(), "www") > 0

            Søg = InStr(Søg, txt.ToLower(), "www")
            ' Slut becomes the position just past the address: the first space after the match, or
            ' an earlier carriage return, or an earlier "<", or txt.Length + 1 when none of these
            ' follows.
            Slut = InStr(Søg, txt, " ")

            If InStr(Søg, txt, vbCr) > 0 AndAlso (Slut = 0 OrElse InStr(Søg, txt, vbCr) < Slut) Then Slut = InStr(Søg, txt, vbCr)
            If Slut = 0 Then Slut = txt.Length + 1

            ' A "<" before the space keeps a following tag such as "<br>" out of the address.
            If InStr(Søg, txt, "<") < Slut AndAlso InStr(Søg, txt, "<") > 0 Then Slut = InStr(Søg, txt, "<")


            link = txt.Substring(Søg - 1, Slut - Søg)

            If Søg <> 0 Then
                If Søg > 0 Then
                    If (Søg < 8 OrElse txt.ToLower().Substring(Søg - 8, 7) <> "http://") AndAlso (Søg < 9 OrElse txt.ToLower().Substring(Søg - 9, 8) <> "https://") Then
                        If LinkNavn <> "" Then

                            Vist_tekst = LinkNavn
                        Else
                            Vist_tekst = txt.Substring(Søg - 1, link.Length)
                        End If

                        txt = txt.Substring(0, Søg - 1) + "<a href='http://" + link + "' target='_blank'>" + Vist_tekst + "</a>" + txt.Substring(Søg - 1 + link.Length, txt.Length - Søg + 1 - link.Length)

                        Søg += 34 + link.Length + Vist_tekst.Length
                    Else
                        Søg = Søg + 1
                    End If
                Else
                    Søg = Søg + 1
                End If
            End If

        End While


        ' (HTTP)

        Søg = 1

        While InStr(Søg, txt.ToLower(), "http://") > 0

            Søg = InStr(Søg, txt.ToLower(), "http://")
            Slut = InStr(Søg + 1, txt, " ")

            If InStr(Søg, txt, vbCr) > 0 AndAlso (Slut = 0 OrElse InStr(Søg, txt, vbCr) < Slut) Then Slut = InStr(Søg, txt, vbCr)
            If Slut = 0 Then Slut = txt.Length + 1

            If InStr(Søg, txt, "<") < Slut AndAlso InStr(Søg, txt, "<") > 0 Then Slut = InStr(Søg, txt, "<")


            link = txt.Substring(Søg - 1, Slut - Søg)

            If Søg <> 0 Then
                If Søg > 0 Then
                    If Søg < 2 OrElse txt.Substring(Søg - 2, 1) <> "'" Then
                        If LinkNavn <> "" Then
                            Vist_tekst = LinkNavn
                        Else
                            Vist_tekst = txt.Substring(Søg - 1, link.Length)
                        End If
                        ' "<a href='" is 9 characters and "' target='_blank'>" is 18, which gives
                        ' the 27 used in the jump below.
                        txt = txt.Substring(0, Søg - 1) + "<a href='" + link + "' target='_blank'>" + Vist_tekst + "</a>" + txt.Substring(Søg - 1 + link.Length, txt.Length - Søg + 1 - link.Length)
                        ' Søg is moved onto the closing </a> of the anchor just inserted, so the
                        ' address in its href and shown text is not linked a second time.
                        Søg += 27 + link.Length + Vist_tekst.Length
                    Else
                        Søg = Søg + 1
                    End If
                Else
                    Søg = Søg + 1
                End If
            End If

        End While


        ' (HTTPS)

        Søg = 1

        ' Works like the HTTP pass. Here the quote test also leaves alone https addresses already
        ' quoted in an href of the input.
        While InStr(Søg, txt.ToLower(), "https://") > 0

            Søg = InStr(Søg, txt.ToLower(), "https://")
            Slut = InStr(Søg, txt, " ")

            If InStr(Søg, txt, vbCr) > 0 AndAlso (Slut = 0 OrElse InStr(Søg, txt, vbCr) < Slut) Then Slut = InStr(Søg, txt, vbCr)
            If Slut = 0 Then Slut = txt.Length + 1

            If InStr(Søg, txt, "<") < Slut AndAlso InStr(Søg, txt, "<") > 0 Then Slut = InStr(Søg, txt, "<")

            link = txt.Substring(Søg - 1, Slut - Søg)

            If Søg <> 0 Then
                If Søg > 0 Then
                    If Søg < 2 OrElse txt.Substring(Søg - 2, 1) <> "'" Then
                        If LinkNavn <> "" Then
                            Vist_tekst = LinkNavn
                        Else
                            Vist_tekst = txt.Substring(Søg - 1, link.Length)
                        End If

                        txt = txt.Substring(0, Søg - 1) + "<a href='" + link + "' target='_blank'>" + Vist_tekst + "</a>" + txt.Substring(Søg - 1 + link.Length, txt.Length - Søg + 1 - link.Length)
                        ' As in the HTTP pass, Søg is moved onto the closing </a> of the new anchor
                        ' so it is not linked again.
                        Søg += 27 + link.Length + Vist_tekst.Length
                    Else
                        Søg = Søg + 1
                    End If
                Else
                    Søg = Søg + 1
                End If
            End If

        End While

        ' If no address matches, txt is returned unchanged.
        Return txt
    End Function

    ''' <summary>
    ''' Sets up the message view. The splitter is set to 125 so the folder tree shows, and
    ''' TreeView11 is rebuilt in a fixed order: the three fixed folders, then the user's extra
    ''' folders, then Sendt and Slettet.
    ''' </summary>
    Sub Beskedmode()

        Nyheder.EmailDGV.Visible = False
        Nyheder.Tab.Visible = True
        Nyheder.EmailPanel.Visible = False
        Nyheder.Emailcontainer.SplitterDistance = 125
        Nyheder.EmailTreeview.Visible = False
        Nyheder.Mailpanel1.Visible = True
        Nyheder.EmailDGV.Left = 0
        Nyheder.GroupPanelskriv.Visible = False
        Nyheder.GroupPanelsog.Visible = False
        Nyheder.Emailcontainer.Visible = True
        Nyheder.Labeloverskrift.Visible = False
        Nyheder.SkrivNyhederPanel.Visible = False
        Nyheder.SkrivEnPanel.Visible = False
        Nyheder.Last.Visible = True

        Nyheder.Last.Checked = False
        Nyheder.Foretruknebox.Visible = True
        ' The nodes are cleared first so that the fixed folders below land at indexes 0, 1 and 2.
        Nyheder.TreeView11.Nodes.Clear()
        Nyheder.MailTag.Text = "0"
        ' MailKat holds a SQL where clause that is applied elsewhere. It keeps messages whose Til
        ' field contains "-FatherID-(0)-", for example "-12-(0)-" for FatherID 12, and whose Dato
        ' is after the date six months back as formatted by datotodate. Newest Id1 comes first.
        Nyheder.MailKat.Text = " where Til like '%-" & Logon_user.FatherID & "-(0)-%' and Dato > " & datotodate(Date.Now.AddMonths(-6)) & " order by Id1 desc"
        Nyheder.TextBox3.Text = ""
        ' Clearing first makes the text change, and so raises TextChanged, even when the same mode
        ' is picked twice in a row. The other mode routines follow the same pattern.
        Nyheder.TextBox3.Text = "Besked ulæst"
        Nyheder.InfoNyhed.Visible = False
        Nyheder.Rette.Visible = False

        ' BeginUpdate stops the tree from repainting for each node added until EndUpdate.
        Nyheder.TreeView11.BeginUpdate()

        ' Tags identify folders, not positions. The fixed folders use 0, 1 and 4 here, and Sendt
        ' and Slettet later get 2 and 3.
        Nyheder.TreeView11.Nodes.Add("Indbakke Ulæst")
        Nyheder.TreeView11.Nodes(0).Tag = "0"

        Nyheder.TreeView11.Nodes.Add("Indbakke")
        Nyheder.TreeView11.Nodes(1).Tag = "1"

        Nyheder.TreeView11.Nodes.Add("Foretrukne")
        Nyheder.TreeView11.Nodes(2).Tag = "4"

        Dim DsMailTreeExtra As New DataSet
        ' Reads this FatherID's extra folders sorted by Overskrift. The reflection calls pass
        ' "DBModule Beskedmode" to SQL_con as the caller name.
        DsMailTreeExtra = SQL_con("Select  * from MailTreeExtra where Id11 = " & Logon_user.FatherID & " Order by Overskrift", "MailTreeExtra", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")

        ' Each extra folder is tagged with its Nr column and lands between Foretrukne and Sendt.
        ' With no rows, Sendt directly follows Foretrukne.
        For i As Integer = 0 To DsMailTreeExtra.Tables("MailTreeExtra").Rows.Count - 1
            Nyheder.TreeView11.Nodes.Add(DsMailTreeExtra.Tables("MailTreeExtra").Rows(i)("Overskrift").ToString)
            Nyheder.TreeView11.Nodes(Nyheder.TreeView11.Nodes.Count - 1).Tag = DsMailTreeExtra.Tables("MailTreeExtra").Rows(i)("Nr").ToString
        Next


        Nyheder.TreeView11.Nodes.Add("Sendt")
        ' Sendt and Slettet are found through Count - 1 because their index depends on how many
        ' extra folders were added.
        Nyheder.TreeView11.Nodes(Nyheder.TreeView11.Nodes.Count - 1).Tag = "2"

        Nyheder.TreeView11.Nodes.Add("Slettet")
        Nyheder.TreeView11.Nodes(Nyheder.TreeView11.Nodes.Count - 1).Tag = "3"
        Nyheder.TreeView11.EndUpdate()

        Nyheder.TreeView11.ExpandAll()

        ' The first node, Indbakke Ulæst, starts out checked, which matches MailTag "0" above.
        Nyheder.TreeView11.Nodes(0).Checked = True
        Nyheder.TreeView11.HideSelection = False
        Nyheder.TreeView11.BackColor = Nyheder.BackColor
        Nyheder.TreeView11.ShowRootLines = False
        Nyheder.TreeView11.ShowLines = False

        Nyheder.TreeView11.ShowRootLines = False
        Nyheder.TreeView11.ShowLines = True
        Nyheder.EmailDGV.Visible = True
        Nyheder.EmailDGV.MultiSelect = True

        Nyheder.formsize()
    End Sub
    ''' <summary>
    ''' Unread layout. A splitter distance of 0 collapses the folder pane, and the mode name "Ej
    ''' læste" goes into TextBox3.
    ''' </summary>
    Sub LasEgenmode()
        'knappen "Ulæst" er klikket
        Nyheder.Last.Checked = False
        Nyheder.Foretruknebox.Checked = False
        Nyheder.EmailPanel.Visible = False
        Nyheder.Tab.Visible = True
        Nyheder.EmailDGV.Visible = False
        Nyheder.EmailTreeview.Visible = False
        Nyheder.Emailcontainer.SplitterDistance = 0
        Nyheder.Mailpanel1.Visible = False
        Nyheder.EmailDGV.Left = 0
        Nyheder.GroupPanelskriv.Visible = False
        Nyheder.GroupPanelsog.Visible = False
        Nyheder.Emailcontainer.Visible = True
        Nyheder.Labeloverskrift.Visible = False
        Nyheder.SkrivNyhederPanel.Visible = False
        Nyheder.SkrivEnPanel.Visible = False
        Nyheder.Mailpanel1.Visible = False
        Nyheder.Last.Visible = True
        Nyheder.Foretruknebox.Visible = True
        Nyheder.TextBox3.Text = ""
        Nyheder.TextBox3.Text = "Ej læste"
        Nyheder.Foretruknebox.Visible = True
        Nyheder.Last.Visible = True
        Nyheder.InfoNyhed.Visible = False

        Nyheder.Rette.Visible = False
        Nyheder.Mailpanel1.Visible = False
        Nyheder.Emailcontainer.Visible = True
        Nyheder.EmailDGV.Visible = True


        Nyheder.formsize()
    End Sub
    ''' <summary>
    ''' E-mail layout. It hides Tab, shows EmailPanel and the e-mail tree, and leaves TextBox3
    ''' unchanged.
    ''' </summary>
    Sub LasEmailmode()
        ' Back_Panel is moved 2 pixels up and left of the UlastEmail button so it sits behind it
        ' as a highlight. The other modes place it the same way behind their own button.
        Nyheder.Back_Panel.Location = New Point(Nyheder.UlastEmail.Left - 2, Nyheder.UlastEmail.Top - 2)
        Nyheder.EmailPanel.Visible = True

        Nyheder.Tab.Visible = False
        Nyheder.EmailDGV.Visible = False
        Nyheder.EmailTreeview.Visible = True
        Nyheder.Emailcontainer.Visible = True
        Nyheder.Emailcontainer.SplitterDistance = 165
        ' The grid is sized to the space right of the 165-pixel splitter, with 10 pixels to spare.
        ' For a container 800 pixels wide, that gives 625.
        Nyheder.EmailDGV.Width = Nyheder.Emailcontainer.Width - Nyheder.Emailcontainer.SplitterDistance - 10
        Nyheder.Mailpanel1.Visible = False
        Nyheder.EmailDGV.Left = 0
        Nyheder.GroupPanelskriv.Visible = False
        Nyheder.GroupPanelsog.Visible = False
        Nyheder.Emailcontainer.Visible = True
        Nyheder.Labeloverskrift.Visible = False
        Nyheder.SkrivNyhederPanel.Visible = False
        Nyheder.SkrivEnPanel.Visible = False
        Nyheder.Mailpanel1.Visible = False
        Nyheder.Last.Visible = False
        Nyheder.Last.Visible = True


        Nyheder.InfoNyhed.Visible = False

        Nyheder.Rette.Visible = False
        Nyheder.EmailDGV.Visible = True

        Nyheder.formsize()
    End Sub

    ''' <summary>
    ''' Favourites layout with the folder pane collapsed. The mode name "Foretrukne" goes into
    ''' TextBox3.
    ''' </summary>
    Sub Foretruknemode()

        Nyheder.Back_Panel.Location = New Point(Nyheder.ForetrukneKnap.Left - 2, Nyheder.ForetrukneKnap.Top - 2)
        Nyheder.Tab.Visible = True
        Nyheder.EmailPanel.Visible = False
        Nyheder.Last.Checked = False
        Nyheder.Foretruknebox.Checked = False
        Nyheder.EmailDGV.Visible = False
        Nyheder.EmailTreeview.Visible = False
        Nyheder.Emailcontainer.SplitterDistance = 0

        Nyheder.Mailpanel1.Visible = False
        Nyheder.EmailDGV.Left = 0
        Nyheder.GroupPanelskriv.Visible = False
        Nyheder.GroupPanelsog.Visible = False
        Nyheder.Emailcontainer.Visible = True
        Nyheder.Labeloverskrift.Visible = False
        Nyheder.SkrivNyhederPanel.Visible = False
        Nyheder.SkrivEnPanel.Visible = False
        Nyheder.Mailpanel1.Visible = False
        Nyheder.Last.Visible = False
        Nyheder.Last.Visible = True
        Nyheder.Foretruknebox.Visible = True

        Nyheder.TextBox3.Text = ""
        Nyheder.TextBox3.Text = "Foretrukne"
        Nyheder.Foretruknebox.Visible = True
        Nyheder.Last.Visible = True


        Nyheder.InfoNyhed.Visible = False

        Nyheder.Rette.Visible = False
        Nyheder.EmailDGV.Visible = True
        Nyheder.formsize()
    End Sub

    ''' <summary>
    ''' Layout for all unread items, with the mode name "Ej læste alle" in TextBox3.
    ''' </summary>
    Sub LasAllemode()
        Nyheder.Back_Panel.Location = New Point(Nyheder.SeAlleKnap.Left - 2, Nyheder.SeAlleKnap.Top - 2)
        Nyheder.Tab.Visible = True
        Nyheder.EmailPanel.Visible = False
        Nyheder.Last.Checked = False
        Nyheder.Foretruknebox.Checked = False
        Nyheder.EmailTreeview.Visible = False
        Nyheder.Emailcontainer.SplitterDistance = 0
        Nyheder.Mailpanel1.Visible = False
        Nyheder.EmailDGV.Left = 0
        Nyheder.GroupPanelskriv.Visible = False
        Nyheder.GroupPanelsog.Visible = False

        Nyheder.Emailcontainer.Visible = True
        Nyheder.Labeloverskrift.Visible = False
        Nyheder.SkrivNyhederPanel.Visible = False
        Nyheder.SkrivEnPanel.Visible = False
        Nyheder.Mailpanel1.Visible = False
        Nyheder.Last.Visible = True
        Nyheder.Foretruknebox.Visible = True

        Nyheder.TextBox3.Text = ""
        Nyheder.TextBox3.Text = "Ej læste alle"
        Nyheder.Foretruknebox.Visible = True
        Nyheder.Last.Visible = True
        Nyheder.InfoNyhed.Visible = False

        Nyheder.Rette.Visible = False

        Nyheder.formsize()
    End Sub

    ''' <summary>
    ''' Search layout. It first refills the room lists through Udfyld_Rum, then shows the search
    ''' panel and sets the date range to the past year. Unlike the reading modes, it does not call
    ''' formsize.
    ''' </summary>
    Sub Sogmode()
        Nyheder.Back_Panel.Location = New Point(Nyheder.SogKnappen.Left - 2, Nyheder.SogKnappen.Top - 2)
        Nyheder.Tab.Visible = True
        Nyheder.EmailPanel.Visible = False
        'knappen "Søgning" er klikket
        Udfyld_Rum()

        Nyheder.Last.Checked = False
        Nyheder.Foretruknebox.Checked = False

        Nyheder.EmailDGV.Visible = False
        Nyheder.EmailTreeview.Visible = False
        Nyheder.Emailcontainer.SplitterDistance = 0
        Nyheder.Mailpanel1.Visible = False
        Nyheder.EmailDGV.Left = 0
        Nyheder.Mailpanel1.Visible = False
        Nyheder.GroupPanelskriv.Visible = False
        Nyheder.Last.Visible = True
        Nyheder.Foretruknebox.Visible = True
        Nyheder.Emailcontainer.Visible = True

        Nyheder.InfoNyhed.Visible = False

        Nyheder.Rette.Visible = False

        Nyheder.Foretruknebox.Visible = True
        Nyheder.Last.Visible = True
        Nyheder.Skrivtilfoj.Visible = False
        ' Adding a post is switched off while searching.
        Nyheder.TilføjeIndlægToolStripMenuItem.Enabled = False
        Nyheder.SkrivNyhederPanel.Visible = False
        Nyheder.SkrivEnPanel.Visible = False
        Nyheder.GroupPanelsog.Visible = True
        ' Mddto shifts 29 February back one day, because the year before a leap year has no 29
        ' February. New Date would throw for that day.
        Dim Mddto As Integer = 0
        If Date.Today.Month = 2 And Date.Today.Day = 29 Then
            Mddto = -1
        End If

        ' Example: on 29 Feb 2024 the start becomes 28 Feb 2023; on 15 May 2024 it becomes 15 May
        ' 2023.
        Nyheder.Sogdatestart.Value = New Date(Date.Today.Year - 1, Date.Today.Month, Date.Today.Day + Mddto)
        ' Each picker is bounded by the other's value, so the start cannot pass the end and the
        ' end cannot fall before the start.
        Nyheder.Sogdatestart.MaxDate = Nyheder.Sogdateslut.Value
        Nyheder.Sogdateslut.MinDate = Nyheder.Sogdatestart.Value

        ' "Sog" is written without clearing first, unlike the other modes.
        Nyheder.TextBox3.Text = "Sog"

        Nyheder.Mailpanel1.Visible = False
        Nyheder.EmailDGV.Visible = True


    End Sub
    ''' <summary>
    ''' Layout for searching within one month. It hides the search panel and writes "Sogenmaned"
    ''' into TextBox3.
    ''' </summary>
    Sub SogEnManedmode()
        Nyheder.Tab.Visible = True
        Nyheder.EmailPanel.Visible = False
        Nyheder.Back_Panel.Location = New Point(Nyheder.SogKnappen.Left - 2, Nyheder.SogKnappen.Top - 2)

        'knappen "Søgning inden for en måned" er klikket
        Nyheder.EmailDGV.Visible = False
        Nyheder.EmailTreeview.Visible = False
        Nyheder.Emailcontainer.SplitterDistance = 0
        Nyheder.Mailpanel1.Visible = False
        Nyheder.EmailDGV.Left = 0
        Nyheder.Mailpanel1.Visible = False
        Nyheder.Last.Visible = True
        Nyheder.Foretruknebox.Visible = True
        Nyheder.Foretruknebox.Visible = True
        Nyheder.Last.Visible = True

        Nyheder.InfoNyhed.Visible = False

        Nyheder.Rette.Visible = False
        Nyheder.TextBox3.Text = ""
        Nyheder.TextBox3.Text = "Sogenmaned"
        Nyheder.GroupPanelskriv.Visible = False
        Nyheder.GroupPanelsog.Visible = False
        Nyheder.Emailcontainer.Visible = True
        Nyheder.Labeloverskrift.Visible = False
        Nyheder.SkrivNyhederPanel.Visible = False
        Nyheder.SkrivEnPanel.Visible = False
        Nyheder.Mailpanel1.Visible = False
        Nyheder.EmailDGV.Visible = True


    End Sub

    ''' <summary>
    ''' Same layout as SogEnManedmode, but with the mode name "Sogenmanedalt".
    ''' </summary>
    Sub SogEnManedAltmode()
        Nyheder.Tab.Visible = True
        Nyheder.EmailPanel.Visible = False
        Nyheder.Back_Panel.Location = New Point(Nyheder.SogKnappen.Left - 2, Nyheder.SogKnappen.Top - 2)
        Nyheder.EmailDGV.Visible = False
        Nyheder.EmailTreeview.Visible = False
        Nyheder.Emailcontainer.SplitterDistance = 0
        Nyheder.Mailpanel1.Visible = False
        Nyheder.EmailDGV.Left = 0
        Nyheder.Mailpanel1.Visible = False

        Nyheder.TextBox3.Text = ""
        Nyheder.TextBox3.Text = "Sogenmanedalt"
        Nyheder.GroupPanelskriv.Visible = False
        Nyheder.GroupPanelsog.Visible = False
        Nyheder.Emailcontainer.Visible = True
        Nyheder.Labeloverskrift.Visible = False
        Nyheder.SkrivNyhederPanel.Visible = False
        Nyheder.SkrivEnPanel.Visible = False
        Nyheder.Mailpanel1.Visible = False
        Nyheder.EmailDGV.Visible = True

    End Sub
    ''' <summary>
    ''' Same layout as the one-month searches, with the mode name "SogEgneIndlag".
    ''' </summary>
    Sub SogEgneIndlag()
        Nyheder.Tab.Visible = True
        Nyheder.EmailPanel.Visible = False
        Nyheder.Back_Panel.Location = New Point(Nyheder.SogKnappen.Left - 2, Nyheder.SogKnappen.Top - 2)
        Nyheder.EmailDGV.Visible = False
        Nyheder.EmailTreeview.Visible = False
        Nyheder.Emailcontainer.SplitterDistance = 0
        Nyheder.Mailpanel1.Visible = False
        Nyheder.EmailDGV.Left = 0
        Nyheder.Mailpanel1.Visible = False

        Nyheder.TextBox3.Text = ""
        Nyheder.TextBox3.Text = "SogEgneIndlag"
        Nyheder.GroupPanelskriv.Visible = False
        Nyheder.GroupPanelsog.Visible = False
        Nyheder.Emailcontainer.Visible = True
        Nyheder.Labeloverskrift.Visible = False
        Nyheder.SkrivNyhederPanel.Visible = False
        Nyheder.SkrivEnPanel.Visible = False

        Nyheder.Mailpanel1.Visible = False
        Nyheder.EmailDGV.Visible = True

    End Sub
    ''' <summary>
    ''' Fills RumBox and Sogrum with room names for the department and section in TextBox2 and
    ''' TextBox1, plus the shared rooms. Sogrum gets "Alle" first, so its indexes run one ahead of
    ''' RumBox.
    ''' </summary>
    Sub Udfyld_Rum()

        Nyheder.RumBox.Items.Clear()
        Nyheder.Sogrum.Items.Clear()
        Dim forbindelse As New SqlClient.SqlConnection
        forbindelse.ConnectionString = Conn(0)
        ' The connection is opened outside the Try, so a failure to connect reaches the caller.
        forbindelse.Open()
        Dim ds As New DataSet
        Dim sql As String = ""
        Dim gi As Integer = 0
        Nyheder.RumBox.Text = "Vælg"

        ' AND binds tighter than OR, so this reads as (key, Bet and Afd match) or (key matches
        ' with Afd 0 and Bet 0). Results are sorted by Afd, then by room name.
        sql = "select Id1, Rum from Rum where Lnogle = @Lnogle and Bet = @Bet and Afd = @Afd or  Lnogle = @Lnogle and Afd = 0  and Bet = 0 order by Afd, Rum "

        ' A failed query or fill is swallowed. The lists then stay empty, and Sogrum may lack even
        ' "Alle".
        Try
            Dim command As New SqlClient.SqlDataAdapter(sql, forbindelse)
            ' Concatenating with "" turns a Nothing Lokalnogle into an empty string, so the
            ' parameter always has a value.
            command.SelectCommand.Parameters.AddWithValue("@Lnogle", "" & Lokalnogle)
            command.SelectCommand.Parameters.AddWithValue("@Bet", Nyheder.TextBox1.Text)
            command.SelectCommand.Parameters.AddWithValue("@Afd", Nyheder.TextBox2.Text)
            command.Fill(ds, "Rum")
            Dim DTotal As Integer
            DTotal = ds.Tables("Rum").Rows.Count
            Nyheder.RumBox.Items.Clear()
            Nyheder.Sogrum.Items.Clear()
            Nyheder.Sogrum.Items.Add("Alle")
            While gi < ds.Tables("Rum").Rows.Count
                Nyheder.RumBox.Items.Add(ds.Tables("Rum").Rows(gi).Item("Rum"))
                Nyheder.Sogrum.Items.Add(ds.Tables("Rum").Rows(gi).Item("Rum"))
                gi = gi + 1
            End While
        Catch ex As Exception
        End Try

        ' The DataSet is emptied and the connection closed on both the success and the error path.
        ds.Reset()
        forbindelse.Close()


    End Sub

    ''' <summary>
    ''' "Ja" for a shared room (Afd 0, Bet 0), from which news can go to every department, else
    ''' "Nej".
    ''' </summary>
    Function Rumtextalle(Rum As String) As String
        ' Only existence matters, so top 1 is enough. Room name and key go in as parameters, and
        ' "" & Lokalnogle sends an empty string when the key is Nothing.
        Dim ds As DataSet = SQL_con("select top 1 Id1 from Rum where Lnogle = @Lnogle and Rum = @Rum and Afd = 0 and Bet = 0", "Rum", "Rumtextalle", {New SqlParameter("@Lnogle", "" & Lokalnogle), New SqlParameter("@Rum", Rum)})
        Return If(ds.Tables("Rum").Rows.Count > 0, "Ja", "Nej")
    End Function

End Module
