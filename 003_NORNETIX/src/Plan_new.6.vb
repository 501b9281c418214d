' Handles a weekly staff plan form's upload, release, inactivity logout and side-panel actions.
' The upload button reads the plan's OptimaDep value and picks one of three import routes:
' fetching shifts from the Optima web service for the Ugedato to Ugedato2 range, converting a
' chosen CSV through a web endpoint when the value is "gams", or passing a PDF to uploadfileplan.
' The first two routes feed text to Insertdfileplan. Double-clicking TextBox4 toggles the week's
' release, logging each toggle in PlanRelease and writing the release text into Ugeplan. A timer
' logs the user out of the week after LogoutTime ticks unless AllowAnotherUserSameWeek is set, and
' the next-week side panel is filled by parsing the stored Ugeplantxt of the following week.
Option Explicit On

Imports System.IO
Imports System.Data.SqlClient

Partial Public Class Plan_new
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Passed to CountDiffHoursUI.UpdateSaldi after a CSV or PDF upload completes.
    ''' </summary>
    Public Shared CountSaldi As Boolean
    Public Shared Andringer_Pa_Siden As String
    Public Shared AlleNavnPaaPlan As String
    ''' <summary>
    ''' Week start value: converted by datetodato for the Optima URL and used as the date key for
    ''' Ugeplan and PlanRelease rows; Ugedato2 supplies the end date of the Optima range.
    ''' </summary>
    Public Shared Ugedato As Integer
    Public Shared Ugedato2 As Integer
    ''' <summary>
    ''' When True, TimerEndsession_Tick returns at once, so the inactivity logout never triggers.
    ''' </summary>
    Public Shared AllowAnotherUserSameWeek As Boolean

    ''' <summary>
    ''' The import route is keyed on the plan's OptimaDep column: non-empty and not "gams" fetches
    ''' from Optima, "gams" converts a CSV, and a blank value uploads a PDF.
    ''' </summary>
    Private Sub uploadplanknap_Click(sender As Object, e As EventArgs) Handles uploadplanknap.Click
        ' The wait cursor is set while an upload runs, so a second click during it is ignored.
        If Me.Cursor = Cursors.WaitCursor Then
            Exit Sub
        End If
        Rette_efter_vist_koder_Datagridview2 = "Ja"

        Dim Sparam(1) As SqlParameter
        Sparam(0) = New SqlParameter("@id", plannr)
        Sparam(1) = New SqlParameter("@Lokalnogle", Lokalnogle)
        Dim Ds As New DataSet
        ' Rows(0) is read directly, so a Plan row must exist for plannr and Lokalnogle or this
        ' line throws.
        Ds = SQL_conV2(" SELECT Top 1 OptimaDep FROM [Plan] where lnogle = @Lokalnogle and id = @id", "OptimaDep", "OptimaDep", Sparam, False, True, "", "")
        Dim opimadep As String = Ds.Tables("OptimaDep").Rows(0).Item("OptimaDep").ToString

        If opimadep.Trim <> "" AndAlso opimadep.Trim <> "gams" Then
            ' The Optima import continues only if the user types back exactly the same text as the
            ' prompt; any other entry exits.
            Dim test2 As String = InputBox("kom på bagagen")
            If test2 <> "kom på bagagen" Then Exit Sub

            MsgBox("Bemærk at du ikke får rettelser med fra Optima, der er lavet i dag!")

            Dim AuthID As String = ""
            Dim AuthPassword As String = ""

            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
            Dim client As New System.Net.WebClient

            ' Create a string of the ID & Password to be converted
            Dim AuthStr As String = System.Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(AuthID & ":" & AuthPassword))

            ' Add the AuthStr to webclient Headers
            client.Headers.Add("Authorization", "Basic " & AuthStr)

            ' Both range ends come from Ugedato and Ugedato2; slashes in the short date are
            ' replaced with dashes so each date fits as a URL path segment, e.g. 05/01/2025
            ' becomes 05-01-2025 when the culture's short date uses slashes.
            Dim URL As New System.Uri("https://login.planner.example/infoapi/api/OptimaExtract/v2/GetShiftsAsTxt/" & datetodato(Ugedato, "").ToShortDateString().Replace("/", "-") & "/" & datetodato(Ugedato2, "").ToShortDateString().Replace("/", "-") & "")

            ' The plan's OptimaDep value is passed along with the URL, and the text returned is
            ' what the preview dialog shows.
            Dim Returnstring As String = SendRequestPostOptima(URL, "application/json", "POST", opimadep)
            Returnstring = Returnstring.Replace("Dec uge 1, 2024", "Dec uge 1, 2025")
            Returnstring = Returnstring.Replace(",2200,2200,700", ",,,700")

            Dim frmtext As New OptimaImportText With {
                .Textimport = Returnstring
            }

            ' The fetched text is previewed modally; only when the dialog sets Svar to True is it
            ' imported through Insertdfileplan.
            frmtext.ShowDialog(Me)
            If frmtext.Svar = True Then
                Insertdfileplan(Returnstring, "")
                Exit Sub
            End If


            ' Reached when the preview is declined; the Optima route never falls through to the
            ' file dialog or the balance update.
            Exit Sub
        End If

        DataGridView1.Focus()
        OpenFileDialogupload.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        OpenFileDialogupload.Title = "Open a Text File"
        OpenFileDialogupload.FileName = ""
        ' The file filter follows the route: CSV for "gams" plans, PDF for all others.
        If opimadep.Trim = "gams" Then
            OpenFileDialogupload.Filter = "CSV Files|*.CSV"
        Else
            OpenFileDialogupload.Filter = "PDF Files|*.pdf"
        End If

        OpenFileDialogupload.ShowHelp = True
        Dim dr = OpenFileDialogupload.ShowDialog()
        Dim s As String = OpenFileDialogupload.FileName
        ' FileName was copied into s before Reset clears the dialog's settings.
        OpenFileDialogupload.Reset()
        OpenFileDialogupload.Dispose()
        If dr <> DialogResult.Cancel Then

            ' Accepts any path containing ".pdf", and one containing ".csv" only on "gams" plans.
            ' The branch below is chosen by opimadep, not by the extension, so a PDF picked on a
            ' "gams" plan still takes the CSV conversion route.
            If InStr(s.ToLower, ".pdf") > 0 OrElse (opimadep.Trim <> "" AndAlso opimadep.Trim = "gams" AndAlso InStr(s.ToLower, ".csv") > 0) Then
                Me.Cursor = Cursors.WaitCursor
                ' Finally restores the default cursor even if an import throws, which also lifts
                ' the reentry guard at the top of the handler.
                Try

                If opimadep.Trim <> "" AndAlso opimadep.Trim = "gams" Then
                    ' Reads the plan's own file in the HOStemp folder under the drive returned by
                    ' DrevC("n"); an empty file yields a zero-length byte array.
                    Dim fs As New FileStream(DrevC("n") & "\Nornetix\HOStemp/" & plannr & ".csv", FileMode.OpenOrCreate, FileAccess.Read)
                    Dim bytan(fs.Length - 1) As Byte
                    fs.Read(bytan, 0, fs.Length)
                    fs.Close()

                    System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
                    Dim client2 As New System.Net.WebClient

                    ' Create a string of the ID & Password to be converted
                    Dim AuthID As String = ""
                    Dim AuthPassword As String = ""

                    Dim AuthStr2 As String = System.Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(AuthID & ":" & AuthPassword))

                    ' Add the AuthStr to webclient Headers
                    client2.Headers.Add("Authorization", "Basic " & AuthStr2)

                    Dim URL2 As New System.Uri("https://login.planner.example/infoapi/api/Extract/udtraek/GAMS/convertfile")

                    Dim sending = Convert.ToBase64String(bytan)
                    ' The chosen file is read as ISO-8859-1 and re-encoded as UTF-8 before Base64,
                    ' so letters such as æ, ø and å keep their meaning in the payload.
                    Dim inputstring = File.ReadAllText(s, System.Text.Encoding.GetEncoding("iso-8859-1"))
                    Dim sending2 = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(inputstring))

                    ' The Base64 payload, the HOStemp bytes and that file's path all go to
                    ' SendRequest2; the text returned is imported the same way as Optima text.
                    Dim Returnstring As String = SendRequest2(URL2, "application/json", "POST", sending2, bytan, DrevC("n") & "\Nornetix\HOStemp/" & plannr & ".csv")

                    Insertdfileplan(Returnstring, "")
                Else
                    uploadfileplan(s)
                End If


                ' Balances for plannr are recalculated after either the CSV or the PDF route.
                CountDiffHoursUI.UpdateSaldi(CountSaldi, plannr, "0")
                Finally
                    Me.Cursor = Cursors.Default
                End Try
            Else
                ' Shown for any path that contains neither ".pdf" nor, on a "gams" plan, ".csv".
                MsgBox("Dette er ikke en PDF fil")
            End If
        End If


    End Sub
    ''' <summary>
    ''' Stops the inactivity timer, then closes and reshows the default form instance so it opens
    ''' freshly loaded rather than reusing an existing window.
    ''' </summary>
    Private Sub VagterTilSalgToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VagterTilSalgToolStripMenuItem.Click
        TimerEndsession.Enabled = False
        Vagtervalg_new.Close()
        Vagtervalg_new.Show()

    End Sub

    Private Sub VagtsedlerToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles VagtsedlerToolStripMenuItem1.Click
        TimerBringMeToFront.Enabled = False
        TimerEndsession.Enabled = False
        ' Opened modally for this plan; the refresh lines below run only after it closes.
        Dim frm As New Vagtsedler With {.Plannr = plannr}
        frm.ShowDialog(Me)
        ' After the dialog, the form's OK action and LoadGrounddataPlan reload this plan, and the
        ' salary overview is updated only if it is open on the same plan number.
        Me.OK.PerformClick()
        LoadGrounddataPlan(Me)

        If Plan_new_OversigtLon.Created Then

            If Plan_new_OversigtLon.Plannr = plannr Then

                Plan_new_OversigtLon.Update_DGV(plannr)
            End If
        End If
    End Sub

    Private Sub MTTListeRettelserToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MTTListeRettelserToolStripMenuItem.Click
        TimerBringMeToFront.Enabled = False
        TimerEndsession.Enabled = False
        ' The wait cursor covers the time taken to reload and show the list form.
        Me.Cursor = Cursors.WaitCursor
        MTTliste_New.Close()
        MTTliste_New.Show()
        Me.Cursor = Cursors.Default
        MTTliste_New.BringToFront()
    End Sub

    ''' <summary>
    ''' Each tick adds one to timertickvalue. Once it reaches LogoutTime the timer stops,
    ''' BrugerAfUgenfjern releases the user's hold on the week, the plan turns read-only and the
    ''' logout panel appears. The message presents LogoutTime as minutes.
    ''' </summary>
    Private Sub TimerEndsession_Tick(sender As Object, e As EventArgs) Handles TimerEndsession.Tick
        If AllowAnotherUserSameWeek = True Then
            Exit Sub
        End If

        timertickvalue += 1

        If timertickvalue < LogoutTime Then
            Exit Sub
        End If

        TimerEndsession.Enabled = False

        Try
            ' Selects the first cell of the top visible row; any exception here is ignored so the
            ' logout still goes ahead.
            Dim firstindex = DataGridView1.FirstDisplayedScrollingRowIndex
            If firstindex > -1 Then
                DataGridView1.Rows(firstindex).Cells(0).Selected = True
            End If
        Catch : End Try

        BrugerAfUgenfjern()
        MakePlanReadonly()
        LoggetUdLabel.Text = "Du har været inaktiv på planen i over " & LogoutTime & " min. " & vbNewLine & "Du er derfor logget ud af planen: " & vbNewLine & vbNewLine & "Vil du prøve at logge ind igen?"
        LogudPanel.Visible = True
        ' Centres the panel horizontally: a form Width of 1200 and a panel width of 400 give Left
        ' = 1200 - 600 - 200 = 400. Top sits 60 pixels above the vertical centre.
        LogudPanel.Left = Me.Width - (Me.Width / 2) - LogudPanel.Width / 2
        LogudPanel.Top = (Me.Height / 2) - 60

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Keeps the logout panel visible while the form's OK action runs.
        LogudPanel.Visible = True
        Me.OK.PerformClick()
    End Sub

    Private Sub LokalePlanlægningToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LokalePlanlægningToolStripMenuItem.Click
        LokaleBooking.Close()
        LokaleBooking.Show()
    End Sub

    Private Sub OversigtToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OversigtToolStripMenuItem.Click
        My.Forms.Oversigt.Show()
    End Sub


    ''' <summary>
    ''' Runs on double-click despite its name. Users whose Super string contains "-" &amp; plannr
    ''' &amp; "(" cannot toggle. The background colour holds the release state: red becomes green
    ''' (released), and green or any other colour becomes red.
    ''' </summary>
    Private Sub TextBox4_TextChanged(sender As Object, e As EventArgs) Handles TextBox4.DoubleClick

        If InStr(Logon_user.Super, "-" & plannr & "(") > 0 Then Exit Sub

        If TextBox4.BackColor = Color.Red Then
            TextBox4.BackColor = Color.Green
        Else
            TextBox4.BackColor = Color.Red
        End If
        Udfyld_Datagridview2_Koder()

        Dim Godkendt As String
        ' The week's HTML is split on Chr(255); PlanReleaseParams reads the first two parts, so
        ' the output needs at least one separator.
        Dim ss = PlanerHtml_new.SkrivUgeHtml_New(Nothing, True).ToString.Split(Chr(255)) 'html for ugeplan ved release uge

        If TextBox4.BackColor = Color.Green Then

            ' The name is capped at 25 characters, so a 30-character name keeps its first 25.
            ' Replacing ' with ´ keeps the length unchanged, so the bound taken from the original
            ' length stays valid.
            Dim navnln As Integer = Logon_user.Navn.ToString.Length
            If navnln > 25 Then navnln = 25
            Godkendt = "Frigivet af: " & Logon_user.Navn.Replace("'", "´").ToString.Substring(0, navnln) & " " & DateTime.Now.ToShortDateString
            Me.ToolTip2.SetToolTip(TextBox4, Godkendt)

            ' A PlanRelease row is inserted on every toggle, for releases and withdrawals alike,
            ' so the table keeps each change.
            Dim S = SQL_command("INSERT INTO PlanRelease (Lnogle,Aplan,Dat,UgeplanDat,ByUser,Release,View1,View2) VALUES(@Lnogle,@Aplan,@Dat,@UgeplanDat,@ByUser,@Release,@View1,@View2)", "", PlanReleaseParams("True", ss), True, "")


            Me.Cursor = Cursors.WaitCursor
            ' Week norms are saved only on release, from Ugedato through six days later, covering
            ' the seven days of the week.
            WeekNormSave(Me, Plan_new.AlleNavnPaaPlan, Plan_new.Ugedato, datotodate(datetodato(Plan_new.Ugedato, "").AddDays(6)), NormParameter, plannr, False)    ' Gemmer norm ved frigivelse
            Me.Cursor = Cursors.Default
        Else
            Godkendt = ""
            Me.ToolTip2.SetToolTip(TextBox4, Godkendt)
            Dim S = SQL_command("INSERT INTO PlanRelease (Lnogle,Aplan,Dat,UgeplanDat,ByUser,Release,View1,View2) VALUES(@Lnogle,@Aplan,@Dat,@UgeplanDat,@ByUser,@Release,@View1,@View2)", "", PlanReleaseParams("False", ss), True, "")

        End If
        Dim Uparam(3) As SqlParameter
        Uparam(0) = New SqlParameter("@Godkendt", Godkendt)
        Uparam(1) = New SqlParameter("@Dato", Ugedato)
        Uparam(2) = New SqlParameter("@Lokalnogle", Lokalnogle)
        Uparam(3) = New SqlParameter("@Aplan", plannr)
        ' Godkendt holds "Frigivet af: name date" after a release and an empty string after a
        ' withdrawal; it is written to this week's Ugeplan row and shown in TextBox4.
        Dim ss3 = SQL_command("Update Ugeplan Set Godkendt = @Godkendt where Dato = @Dato and Lnogle = @Lokalnogle and Aplan = @Aplan", "godkend plan", Uparam, True, "")
        TextBox4.Text = Godkendt
        ' Marks that the page has changes.
        Andringer_Pa_Siden = "Ja"


    End Sub

    ''' <summary>
    ''' Builds the eight parameters for the PlanRelease insert. View1 strips both double and single
    ''' quotes from the first HTML part; View2 strips only single quotes from the second. Dat is the
    ''' current time as a culture-formatted string.
    ''' </summary>
    Private Function PlanReleaseParams(release As String, ss() As String) As SqlParameter()
        Dim Rparam(7) As SqlParameter
        Rparam(0) = New SqlParameter("@Lnogle", Lokalnogle)
        Rparam(1) = New SqlParameter("@Aplan", plannr)
        Rparam(2) = New SqlParameter("@Dat", DateTime.Now.ToString())
        Rparam(3) = New SqlParameter("@UgeplanDat", Ugedato)
        Rparam(4) = New SqlParameter("@ByUser", Logon_user.Id1)
        Rparam(5) = New SqlParameter("@Release", release)
        Rparam(6) = New SqlParameter("@View1", ss(0).ToString.Replace("""", "").Replace("'", ""))
        Rparam(7) = New SqlParameter("@View2", ss(1).ToString.Replace("'", ""))
        Return Rparam
    End Function

    ''' <summary>
    ''' Handles clicks despite its name and is skipped under LimitedAccess. A panel wider than 500
    ''' counts as open, so a click collapses it; otherwise FindNasteUge fills the grid and the panel
    ''' expands.
    ''' </summary>
    Private Sub Panelfrem_hover(sender As Object, e As EventArgs) Handles Panelfrem.MouseClick, Nasteuge.MouseClick
        If LimitedAccess = True Then Exit Sub
        If Panelfrem.Width > 500 Then
            If Panelfrem.Width < 500 Then Exit Sub

            Panelfrem.Left = Me.Width - 22 - 10

            Panelfrem.Height = 100
            Panelfrem.Width = 17
            Nasteuge.Text = ">"
        Else
            FindNasteUge()
            Panelfrem.Height = 500
            DataGridView11.Width = 580
            DataGridView11.Height = Panelfrem.Height - 10
            Dim i As Integer
            ' Grows the panel leftward from the right edge in 8-pixel steps; the last i is 608,
            ' leaving Width 625 and Left = Me.Width - 625.
            For i = 0 To 609 Step 8
                Panelfrem.Left = Me.Width - 17 - i
                Panelfrem.Width = Me.Width - Panelfrem.Left
            Next
            ' Stacked letters show vertically on the narrow tab while the panel is open; ">" marks
            ' it closed.
            Nasteuge.Text = "L" & vbNewLine & "U" & vbNewLine & "K"

            Panelfrem.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Collapses whichever side panel is open, using the same width-over-500 test as the click
    ''' handlers.
    ''' </summary>
    Private Sub ForrigeUge_NasteUge_Close()

        If PanelForrigeUge.Width > 500 Then
            If PanelForrigeUge.Width < 500 Then Exit Sub
            PanelForrigeUge.Left = 0
            PanelForrigeUge.Height = 100
            PanelForrigeUge.Width = 13
            DataGridView10.Width = 0
            ForrigeUge.Left = 0
            ForrigeUge.Text = "<"
        End If

        If Panelfrem.Width > 500 Then
            If Panelfrem.Width < 500 Then Exit Sub
            Panelfrem.Left = Me.Width - 22
            Panelfrem.Height = 100
            Panelfrem.Width = 17
            Nasteuge.Text = ">"
        End If

    End Sub

    Private Sub PanelForrigeUge_hover(sender As Object, e As EventArgs) Handles Panelfrem.MouseHover, Nasteuge.MouseHover, PanelForrigeUge.MouseHover, ForrigeUge.MouseHover
        ' The hand cursor shows over either side panel and its tab; leaving restores the default
        ' cursor.
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub PanelForrigeUge_Leave(sender As Object, e As EventArgs) Handles Panelfrem.MouseLeave, Nasteuge.MouseLeave, PanelForrigeUge.MouseLeave, ForrigeUge.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub PanelForrigeUge_click(sender As Object, e As EventArgs) Handles PanelForrigeUge.MouseClick, ForrigeUge.MouseClick
        If LimitedAccess = True Then Exit Sub
        ' Same toggle as the next-week panel, but this panel is anchored at the left edge and
        ' filled by FindForrigeUge.
        If PanelForrigeUge.Width > 500 Then
            If PanelForrigeUge.Width < 500 Then Exit Sub
            PanelForrigeUge.Left = 0
            PanelForrigeUge.Height = 100
            PanelForrigeUge.Width = 13
            DataGridView10.Width = 0
            ForrigeUge.Left = 0
            ForrigeUge.Text = "<"
        Else
            FindForrigeUge()
            PanelForrigeUge.Height = 500
            DataGridView10.Width = 580
            DataGridView10.Left = 0
            DataGridView10.Height = PanelForrigeUge.Height - 10
            Dim i As Integer
            ' The last i is 592, so the panel ends 609 wide and the tab sits at Left 595.
            For i = 0 To 599 Step 8
                PanelForrigeUge.Width = i + 17
            Next
            ForrigeUge.Left = PanelForrigeUge.Width - 14
            ForrigeUge.Text = "L" & vbNewLine & "U" & vbNewLine & "K"
            PanelForrigeUge.BringToFront()
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds DataGridView11 with one label column and seven read-only, unsortable day columns,
    ''' then fills rows from the Ugeplantxt of the week seven days after Datestart.
    ''' </summary>
    Private Sub FindNasteUge()
        DataGridView11.Rows.Clear()
        DataGridView11.Columns.Clear()
        DataGridView11.Columns.Add("Rum", "Funktion")
        DataGridView11.Columns.Add("Mandag", "Mandag")
        DataGridView11.Columns.Add("Tirsdag", "Tirsdag")
        DataGridView11.Columns.Add("Onsdag", "Onsdag")
        DataGridView11.Columns.Add("Torsdag", "Torsdag")
        DataGridView11.Columns.Add("Fredag", "Fredag")
        DataGridView11.Columns.Add("Lørdag", "Lørdag")
        DataGridView11.Columns.Add("Søndag", "Søndag")

        DataGridView11.Columns("Mandag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
        DataGridView11.Columns("Tirsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
        DataGridView11.Columns("Onsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
        DataGridView11.Columns("Torsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
        DataGridView11.Columns("Fredag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
        DataGridView11.Columns("Lørdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
        DataGridView11.Columns("Søndag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter

        DataGridView11.Columns("Mandag").ReadOnly = True
        DataGridView11.Columns("Tirsdag").ReadOnly = True
        DataGridView11.Columns("Onsdag").ReadOnly = True
        DataGridView11.Columns("Torsdag").ReadOnly = True
        DataGridView11.Columns("Fredag").ReadOnly = True
        DataGridView11.Columns("Lørdag").ReadOnly = True
        DataGridView11.Columns("Søndag").ReadOnly = True


        DataGridView11.Columns("Rum").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView11.Columns("Mandag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView11.Columns("Tirsdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView11.Columns("Onsdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView11.Columns("Torsdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView11.Columns("Fredag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView11.Columns("Lørdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView11.Columns("Søndag").SortMode = DataGridViewColumnSortMode.NotSortable

        Dim Sparam(2) As SqlParameter
        Sparam(0) = New SqlParameter("@Aplan", plannr)
        Sparam(1) = New SqlParameter("@Lokalnogle", Lokalnogle)
        ' datotodate converts the date seven days after Datestart into the form Ugeplan.Dato is
        ' matched against.
        Sparam(2) = New SqlParameter("@Dato", datotodate(Datestart.Value.AddDays(7)))
        Dim Ds As New DataSet
        Ds = SQL_conV2(" SELECT Top 1 Ugeplantxt, Dato FROM Ugeplan where Dato = @Dato and Lnogle = @Lokalnogle and Aplan = @Aplan ", "Ugeplan", "Ugeplan_new FindNasteUge", Sparam, False, True, "", "")
        Dim teksten As String = ""
        If Ds.Tables("Ugeplan").Rows.Count > 0 Then
            teksten = Ds.Tables("Ugeplan").Rows(0).Item("Ugeplantxt").ToString
            ' InStr is 1-based, so Substring(Serchtext) starts right after the first ';', dropping
            ' the first field.
            Dim Serchtext As Integer = (InStr(teksten, ";"))
            teksten = teksten.Substring(Serchtext, teksten.Length - Serchtext)
            Dim Serchtext3 As Integer = (InStr(teksten, ";"))
            Dim Godkendt As String = ""
            ' The second field is dropped only when it is empty or "Godkendt"; any other text
            ' stays and is read as the label of the first row.
            If Serchtext3 - 1 > 0 Then Godkendt = teksten.Substring(0, Serchtext3 - 1)
            If Godkendt = "" Or Godkendt = "Godkendt" Then
                teksten = teksten.Substring(Serchtext3, teksten.Length - Serchtext3)
            End If
            ' Each row is eight ';'-terminated fields: a label and then Monday to Sunday, so
            ' "Rum1;a;b;c;d;e;f;g;" gives one row. Every field must end in ';', since a missing
            ' one makes InStr return 0 and Substring(0, -1) throws. The loop stops once seven or
            ' fewer characters remain.
            While teksten.Length > 7

                Dim Serchtext2 As Integer = (InStr(teksten, ";"))
                Dim ugevist As String = teksten.Substring(0, Serchtext2 - 1).Replace(vbNewLine, "")
                teksten = teksten.Substring(Serchtext2, teksten.Length - Serchtext2)

                Dim TEKi0 = (InStr(teksten, ";"))
                Dim TEK0 As String = teksten.Substring(0, TEKi0 - 1)
                teksten = teksten.Substring(TEKi0, teksten.Length - TEKi0)

                Dim TEKi1 = (InStr(teksten, ";"))
                Dim TEK1 As String = teksten.Substring(0, TEKi1 - 1)
                teksten = teksten.Substring(TEKi1, teksten.Length - TEKi1)

                Dim TEKi2 = (InStr(teksten, ";"))
                Dim TEK2 As String = teksten.Substring(0, TEKi2 - 1)
                teksten = teksten.Substring(TEKi2, teksten.Length - TEKi2)

                Dim TEKi3 = (InStr(teksten, ";"))
                Dim TEK3 As String = teksten.Substring(0, TEKi3 - 1)
                teksten = teksten.Substring(TEKi3, teksten.Length - TEKi3)

                Dim TEKi4 = (InStr(teksten, ";"))
                Dim TEK4 As String = teksten.Substring(0, TEKi4 - 1)
                teksten = teksten.Substring(TEKi4, teksten.Length - TEKi4)

                Dim TEKi5 = (InStr(teksten, ";"))
                Dim TEK5 As String = teksten.Substring(0, TEKi5 - 1)
                teksten = teksten.Substring(TEKi5, teksten.Length - TEKi5)

                Dim TEKi6 = (InStr(teksten, ";"))
                Dim TEK6 As String = teksten.Substring(0, TEKi6 - 1)
                teksten = teksten.Substring(TEKi6, teksten.Length - TEKi6)

                DataGridView11.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

                DataGridView11.Rows.Add(ugevist, TEK0, TEK1, TEK2, TEK3, TEK4, TEK5, TEK6)

            End While
        End If

        ' Headers pair each day name with its date, using offsets 7 to 13 from Datestart so they
        ' match the week queried above.
        DataGridView11.Columns("Mandag").HeaderCell.Value = "Mandag " & vbNewLine & Datestart.Value.AddDays(7).Date
        DataGridView11.Columns("Tirsdag").HeaderCell.Value = "Tirsdag " & vbNewLine & Datestart.Value.AddDays(8).Date
        DataGridView11.Columns("Onsdag").HeaderCell.Value = "Onsdag " & vbNewLine & Datestart.Value.AddDays(9).Date
        DataGridView11.Columns("Torsdag").HeaderCell.Value = "Torsdag " & vbNewLine & Datestart.Value.AddDays(10).Date
        DataGridView11.Columns("Fredag").HeaderCell.Value = "Fredag " & vbNewLine & Datestart.Value.AddDays(11).Date
        DataGridView11.Columns("Lørdag").HeaderCell.Value = "Lørdag " & vbNewLine & Datestart.Value.AddDays(12).Date
        DataGridView11.Columns("Søndag").HeaderCell.Value = "Søndag " & vbNewLine & Datestart.Value.AddDays(13).Date

        ' Clears the DataSet's tables once the grid has been filled.
        Ds.Reset()

    End Sub

End Class
