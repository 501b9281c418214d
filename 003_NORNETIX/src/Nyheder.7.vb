' Windows Forms handlers for the news and mail window. The favourite tick stores the user's
' FatherID in a dash-separated Setgem list, both in the database row and in the grid cell, and
' keeps the selection and reading pane in step. Menu items close any open instance of another form
' and then show it again, passing a plan number or mode through the sender's Tag or the form's
' Tag. Mail actions go to Module3 when EWS is set and to Module2 otherwise. Compose panels fill
' recipient grids from groups and users, filtered by plan when LockCrossPlans is on. Shared state
' includes webbrowserbusy, the idle counter tim and the drag fields set on mouse down and read on
' mouse move.
Imports System.Data.SqlClient

Partial Public Class Nyheder
    Inherits Form

    ''' <summary>
    ''' Reads the record behind the current row, appends or removes "FatherID-" in its Setgem list,
    ''' and writes the same change into the grid cell so the list shows it without a reload; in the
    ''' "Foretrukne" view an untick also hides the row and moves to a neighbour.
    ''' </summary>
    Private Sub Foretruknebox_CheckedChanged(sender As Object, e As EventArgs) Handles Foretruknebox.Click
        ' Only the user's tick runs this (Click, after the box has changed): the reading pane sets
        ' Checked to show the item's state, which must not store it again.
        If EmailDGV.Rows.Count = 0 Or EmailDGV.CurrentRow Is Nothing Then
            ' With no current row the tick is undone, so the box never shows a state that was not
            ' stored.
            Foretruknebox.Checked = False
            Exit Sub
        End If


        ' The flag stays at 1 for the whole handler and goes back to 0 in the Finally, even when a
        ' query or grid access throws.
        webbrowserbusy = 1
        Try
        Dim dsn As New DataSet
        Dim da As SqlDataAdapter
        Dim result As Object()
        Dim row As Integer
        ' The row index is kept as the start of the neighbour search below and as the row given to
        ' webbrowserudfyld at the end.
        row = EmailDGV.CurrentCellAddress.Y
        ' "Besked" rows are read from Mail by the row's own Id1 cell; both branches fill a DataSet
        ' table named "Nyheder", so the code after the query is the same for both.
        If EmailDGV.CurrentRow.Cells("Type").Value = "Besked" Then

            result = connect_db.SQL_con("select TOP 1 * from Mail where Id1 =" & EmailDGV.CurrentRow.Cells("Id1").Value & "", "Nyheder", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, True, True, "", "")
            dsn = DirectCast(result(0), DataSet)
            da = DirectCast(result(1), SqlDataAdapter)
            Dim foretrukneudv As String = dsn.Tables("Nyheder").Rows(0).Item("Setgem").ToString
            If Foretruknebox.Checked = True Then
                ' Each id is followed by a dash, so a Setgem of "-12-" and a FatherID of "7"
                ' become "-12-7-".
                foretrukneudv = dsn.Tables("Nyheder").Rows(0).Item("Setgem") & Plan_funk.Logon_user.FatherID & "-"
                dsn.Tables("Nyheder").Rows(0).Item("Setgem") = foretrukneudv
                da.Update(dsn, "Nyheder")
                ' The grid cell gets the same append as the database value, so the list matches
                ' the stored record.
                EmailDGV.Rows(EmailDGV.CurrentCellAddress.Y).Cells("Setgem").Value = EmailDGV.Rows(EmailDGV.CurrentCellAddress.Y).Cells("Setgem").Value.ToString + Plan_funk.Logon_user.FatherID + "-"

            Else
                ' Removal replaces "-7-" by a single "-": "-12-7-" becomes "-12-", and the dashes
                ' around the other ids are kept.
                dsn.Tables("Nyheder").Rows(0).Item("Setgem") = dsn.Tables("Nyheder").Rows(0).Item("Setgem").replace("-" + Plan_funk.Logon_user.FatherID + "-", "-")
                EmailDGV.Rows(EmailDGV.CurrentCellAddress.Y).Cells("Setgem").Value = EmailDGV.Rows(EmailDGV.CurrentCellAddress.Y).Cells("Setgem").Value.ToString.Replace("-" + Plan_funk.Logon_user.FatherID + "-", "-")
                connect_db.SQL_SaveDataset(dsn, da, "Nyheder", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, True, "", "", "")

            End If

        End If
        If EmailDGV.CurrentRow.Cells("Type").Value = "Nyhed" Then
            ' A "Nyhed" record is picked by the form's Id1nyhed field rather than by a grid cell,
            ' and only within the local key Lokalnogle.
            result = connect_db.SQL_con("select TOP 1 * from Nyheder where Id1 =" & Id1nyhed & " and Lnogle = '" + ParameterGrouddata.Lokalnogle + "'", "Nyheder", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, True, True, "", "")
            dsn = DirectCast(result(0), DataSet)
            da = DirectCast(result(1), SqlDataAdapter)
            Dim foretrukneudv As String = dsn.Tables("Nyheder").Rows(0).Item("Setgem").ToString
            If Foretruknebox.Checked = True Then
                foretrukneudv = dsn.Tables("Nyheder").Rows(0).Item("Setgem") & Plan_funk.Logon_user.FatherID & "-"
                dsn.Tables("Nyheder").Rows(0).Item("Setgem") = foretrukneudv
                connect_db.SQL_SaveDataset(dsn, da, "Nyheder", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, True, "", "", "")
                EmailDGV.Rows(EmailDGV.CurrentCellAddress.Y).Cells("Setgem").Value = EmailDGV.Rows(EmailDGV.CurrentCellAddress.Y).Cells("Setgem").Value.ToString + Plan_funk.Logon_user.FatherID + "-"

            Else
                dsn.Tables("Nyheder").Rows(0).Item("Setgem") = dsn.Tables("Nyheder").Rows(0).Item("Setgem").replace("-" + Plan_funk.Logon_user.FatherID + "-", "-")
                EmailDGV.Rows(EmailDGV.CurrentCellAddress.Y).Cells("Setgem").Value = EmailDGV.Rows(EmailDGV.CurrentCellAddress.Y).Cells("Setgem").Value.ToString.Replace("-" + Plan_funk.Logon_user.FatherID + "-", "-")
                connect_db.SQL_SaveDataset(dsn, da, "Nyheder", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, True, "", "", "")
            End If
        End If
        ' TextBox3 holds the name of the list being shown; an untick in the favourites list means
        ' the current row no longer belongs there.
        If Foretruknebox.Checked = False Then
            If TextBox3.Text = "Foretrukne" Then

                Dim breaker As String = "Down"
                'VIS foretrukne side.
                'hvis vi fjerner markeringen på en udvist mail skal den fjernes fra Liste vi lige har set på (row)
                Do While breaker <> "Stop" AndAlso row >= 0 AndAlso row <= Maxid1 AndAlso InStr(EmailDGV.Rows(row).Cells("Setgem").Value.ToString, "-" + Plan_funk.Logon_user.FatherID + "-") = 0

                    ' The search first walks upward. Stepping past row 0 turns it round at 0 with
                    ' breaker "up", and any value other than "Down" then walks downward. Passing
                    ' Maxid1 - 1 ends it with "Stop". With Maxid1 = 5, starting at 2 and no row
                    ' marked, the rows visited are 1, 0, 0, 1, 2, 3, 4, and then it stops.
                    If breaker = "Down" AndAlso breaker <> "Stop" Then
                        row = row - 1
                        If row = -1 Then
                            row = 0
                            breaker = "up"
                        End If

                    Else
                        row = row + 1

                        If row > Maxid1 - 1 Then
                            row = 0
                            breaker = "Stop"
                        End If

                    End If

                Loop

                ' A DataGridView will not hide the row that holds the current cell, so the current
                ' cell is cleared before the row is hidden.
                If EmailDGV.CurrentCell IsNot Nothing Then
                    Dim hjaelper As Integer = EmailDGV.CurrentCellAddress.Y
                    EmailDGV.CurrentCell = Nothing
                    Me.EmailDGV.Rows(hjaelper).Visible = False    ' Skjuler rækken fra liste ført 'profil'.
                End If
                ' A marked row was found, so its "bmp" cell becomes the current cell and the only
                ' selected cell.
                If breaker <> "Stop" Then
                    EmailDGV.Rows(row).Cells("bmp").Selected = True
                    EmailDGV.ClearSelection()
                    Dim OverskriftVal As String = EmailDGV.Rows(row).Cells("Overskrift").Value
                    EmailDGV.CurrentCell = EmailDGV.Rows(row).Cells("bmp")
                    EmailDGV.Rows(row).Cells("bmp").Selected = True
                    Last.Checked = False
                End If
                ' No marked row is left: the pane is emptied, and row -1 makes the refill below
                ' skip.
                If breaker = "Stop" Then
                    row = -1
                    Id1nyhed = -1
                    Rowid1 = 0
                    WebBrowser1.DocumentText = ""
                    Last.Checked = False
                    Foretruknebox.Checked = False

                End If
            End If


        End If
        ' Errors while filling the reading pane are swallowed, so the Finally still resets the
        ' busy flag cleanly.
        If row >= 0 Then
            Try
                webbrowserudfyld(row)
            Catch ex As Exception

            End Try

        End If
        Finally
            webbrowserbusy = 0
        End Try

    End Sub
    ''' <summary>
    ''' Closing a form that is already open before showing it makes each click open a fresh window
    ''' instead of surfacing the old one; the menu handlers below do the same.
    ''' </summary>
    Private Sub Tlf_Click(sender As Object, e As EventArgs) Handles Tlf.Click

        If Telefonreadonlytxt.Created Then
            Telefonreadonlytxt.Close()
        End If
        Telefonreadonlytxt.Show()

    End Sub

    Private Sub Printer_Click(sender As Object, e As EventArgs) Handles Printer.Click

        ' Printing is only offered when the pane has content; otherwise a message says there is
        ' nothing to print.
        If Not WebBrowser1.DocumentText = "" Then
            WebBrowser1.Name = "NorneTix_udskrift"
            WebBrowser1.ShowPrintDialog()
        Else
            MsgBox("Kalenderen er tom - ingen udprint")
        End If
    End Sub

    Private Sub RumBox_click(sender As Object, e As EventArgs)

        RumBox.DroppedDown = True

    End Sub

    Private Sub RumBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RumBox.SelectedIndexChanged

        ' Every room box is disabled and the department boxes are unchecked first, so only the
        ' branches below decide what can be picked.
        a1b1.Enabled = False
        a1b2.Enabled = False
        a1b3.Enabled = False
        a1b4.Enabled = False
        a2b1.Enabled = False
        a2b2.Enabled = False
        a2b3.Enabled = False
        a2b4.Enabled = False
        a3b1.Enabled = False
        a3b2.Enabled = False
        a3b3.Enabled = False
        a3b4.Enabled = False
        a4b1.Enabled = False
        a4b2.Enabled = False
        a4b3.Enabled = False
        a4b4.Enabled = False
        Afd1.Enabled = False
        Afd2.Enabled = False
        Afd3.Enabled = False
        Afd4.Enabled = False
        Afd1.Checked = False
        Afd2.Checked = False
        Afd3.Checked = False
        Afd4.Checked = False
        ' When ShowPlansWhenSendingNews is set, all boxes stay disabled whatever room is chosen.
        If Not ShowPlansWhenSendingNews Then

            ' TextBox2 holds Logon_user.Afd, set on the first timer tick. Department 1 to 4
            ' enables its own four boxes and its Afd box, and any other value enables none of
            ' them.
            Select Case TextBox2.Text
                Case 1
                    a1b1.Enabled = True
                    a1b2.Enabled = True
                    a1b3.Enabled = True
                    a1b4.Enabled = True
                    Afd1.Enabled = True
                Case 2
                    a2b1.Enabled = True
                    a2b2.Enabled = True
                    a2b3.Enabled = True
                    a2b4.Enabled = True
                    Afd2.Enabled = True
                Case 3
                    a3b1.Enabled = True
                    a3b2.Enabled = True
                    a3b3.Enabled = True
                    a3b4.Enabled = True
                    Afd3.Enabled = True
                Case 4
                    a4b1.Enabled = True
                    a4b2.Enabled = True
                    a4b3.Enabled = True
                    a4b4.Enabled = True
                    Afd4.Enabled = True
            End Select

            ' A room for which Rumtextalle gives "Ja" opens all four departments, on top of the
            ' user's own.
            If Rumtextalle(RumBox.Text) = "Ja" Then
                a1b1.Enabled = True
                a1b2.Enabled = True
                a1b3.Enabled = True
                a1b4.Enabled = True
                a2b1.Enabled = True
                a2b2.Enabled = True
                a2b3.Enabled = True
                a2b4.Enabled = True
                a3b1.Enabled = True
                a3b2.Enabled = True
                a3b3.Enabled = True
                a3b4.Enabled = True
                a4b1.Enabled = True
                a4b2.Enabled = True
                a4b3.Enabled = True
                a4b4.Enabled = True
                Afd1.Enabled = True
                Afd2.Enabled = True
                Afd3.Enabled = True
                Afd4.Enabled = True

            End If
        End If
    End Sub

    ''' <summary>
    ''' Each run copies the state of every Afd box onto its four boxes, so a single run brings all
    ''' sixteen boxes in line with the four department boxes.
    ''' </summary>
    Private Sub Afd1_CheckedChanged(sender As Object, e As EventArgs) Handles Afd1.CheckedChanged
        Dim chk As Boolean
        If Afd1.Checked = True Then chk = True Else chk = False
        a1b1.Checked = chk
        a1b2.Checked = chk
        a1b3.Checked = chk
        a1b4.Checked = chk

        If Afd2.Checked = True Then chk = True Else chk = False
        a2b1.Checked = chk
        a2b2.Checked = chk
        a2b3.Checked = chk
        a2b4.Checked = chk

        If Afd3.Checked = True Then chk = True Else chk = False
        a3b1.Checked = chk
        a3b2.Checked = chk
        a3b3.Checked = chk
        a3b4.Checked = chk

        If Afd4.Checked = True Then chk = True Else chk = False
        a4b1.Checked = chk
        a4b2.Checked = chk
        a4b3.Checked = chk
        a4b4.Checked = chk


    End Sub

    ''' <summary>
    ''' The timer is switched off on its first tick, so this startup work runs once.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        TextBox1.Text = Logon_user.Bet
        TextBox2.Text = Logon_user.Afd
        TextBox3.Text = "Ej læste"
        Timer1.Enabled = False
        Try
            If Nyheder_Afd_combo.Items.Count > 0 Then
                ' Afd and Bet count from 1 and the combo indexes from 0, so Afd 3 selects index 2;
                ' an index out of range throws and is swallowed, leaving the selection as it was.
                Nyheder_Afd_combo.SelectedIndex = Logon_user.Afd - 1
            End If

            If ComboBox2.Items.Count > 0 Then
                ComboBox2.SelectedIndex = Logon_user.Bet - 1
            End If

        Catch
        End Try

        Knappanel1.Enabled = True
        Knappanel2.Enabled = True
        ' The button panels are enabled before the folder tree is listed.
        List_Folder_treeview()


    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

    End Sub

    Private Sub EgneDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EgneDataToolStripMenuItem.Click

        Dim objForm As New RedigerData With {.Tag = Logon_user.Id1}
        objForm.ShowDialog(Me)


    End Sub

    Private Sub PlejegruppenToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim plannummer As Integer
        Try
            If Plan_new.Created Then Plan_new.Close()
        Catch ex As Exception
        End Try

        ' The plan number comes from the clicked item's Tag.
        plannummer = sender.tag
        Plan_new.plannr = plannummer
        Plan_new.Show()


    End Sub

    ''' <summary>
    ''' Up to two read-only plan windows can be open at once: the first free one takes the plan, and
    ''' a Tag of 0 or an empty Tag opens nothing.
    ''' </summary>
    Private Sub dPlejegruppenToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim plannummer As Integer
        plannummer = 0
        plannummer = sender.tag
        If plannummer = 0 Then Exit Sub

        If Planread1_new.Created AndAlso Planread2_new.Created Then MsgBox("Alle planer er optaget - luk en plan og prøv igen") : Exit Sub
        If Not Planread1_new.Created Then
            Planread1_new.plannr = plannummer
            Planread1_new.Show()
            Exit Sub
        End If
        If Not Planread2_new.Created Then
            Planread2_new.plannr = plannummer
            Planread2_new.Show()
            Exit Sub
        End If

    End Sub

    Private Sub Undervisning_Click(sender As Object, e As EventArgs) Handles Undervisning.Click

        If PlanPersonlig.Created Then PlanPersonlig.Close()
        PlanPersonlig.Show()

    End Sub

    Private Sub LinksToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LinksToolStripMenuItem.Click
        ' Dokument_Version "1" chooses the Dokumenter form and any other value chooses Link, both
        ' for the close check and for the form shown.
        If If(ParameterGrouddata.Dokument_Version = "1", Dokumenter.Created, Link.Created) Then
            If ParameterGrouddata.Dokument_Version = "1" Then
                Dokumenter.Close()
            Else
                Link.Close()
            End If


        End If

        If ParameterGrouddata.Dokument_Version = "1" Then
            Dokumenter.Show()
        Else
            Link.Show()
        End If

    End Sub

    Private Sub VagtsedlerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VagtsedlerToolStripMenuItem.Click

        ' Both deviation forms are closed and their Tags reset, but only AfvigerV2 is shown; it
        ' receives the sender's Tag when that Tag is not empty.
        If AfvigerSkema.Created Then AfvigerSkema.Close()
        AfvigerSkema.Tag = ""
        If AfvigerV2.Created Then AfvigerV2.Close()
        AfvigerV2.Tag = ""
        If Not sender.tag Is Nothing Then
            If Not sender.tag.ToString = "" Then AfvigerV2.Tag = sender.tag
        End If

        AfvigerV2.Show()


    End Sub

    Private Sub UndervisningToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UndervisningToolStripMenuItem.Click

        If PlanPersonlig.Created Then PlanPersonlig.Close()
        PlanPersonlig.Show()

    End Sub

    ''' <summary>
    ''' Each call shows and then raises the idle count tim, and the form closes when tim reaches
    ''' UserLog_Ud_Tid times 60. With "15" it closes when tim equals 900; "0" turns this off.
    ''' </summary>
    Private Sub Nyheder_Load1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Label3.Text = tim
        tim = tim + 1
        If UserLog_Ud_Tid = "0" Then Exit Sub
        If tim = CInt(UserLog_Ud_Tid) * 60 Then
            Me.Close()
        End If

    End Sub

    Private Sub Timeroutbutton_Click(sender As Object, e As EventArgs) Handles Timeroutbutton.Click
        ' Typing in the heading and the text calls PerformClick on this button to start the count
        ' again.
        tim = 0

    End Sub

    Private Sub Overskrift_TextChanged(sender As Object, e As EventArgs) Handles Overskrift.TextChanged
        Timeroutbutton.PerformClick()

    End Sub

    ''' <summary>
    ''' Bound to KeyPress, so every key typed in rtf1 resets the idle count.
    ''' </summary>
    Private Sub opretindlag_TextChanged(sender As Object, e As EventArgs) Handles rtf1.KeyPress

        Timeroutbutton.PerformClick()

    End Sub

    Private Sub Sog_hover(sender As Object, e As EventArgs) Handles SogKnappen.MouseHover
        enmaned.Visible = True
        enmanedalt.Visible = True
        ' With LockCrossPlans on, only users whose SuperUser contains "admin" or "-1-" may use the
        ' wider search; the compose panel uses the same test.
        If LockCrossPlans = True AndAlso Not (InStr(Logon_user.SuperUser.ToLower, "admin") > 0 OrElse InStr(Logon_user.SuperUser.ToLower, "-1-") > 0) Then
            enmanedalt.Enabled = False
        Else
            enmanedalt.Enabled = True
        End If
        SeEgneIndlag.Visible = True

    End Sub

    ''' <summary>
    ''' Moving the mouse over the text or the tab control hides the search options that the search
    ''' button showed.
    ''' </summary>
    Private Sub Sog_leave(sender As Object, e As EventArgs) Handles rtf1.MouseHover, Tab.MouseHover

        enmaned.Visible = False
        enmanedalt.Visible = False
        SeEgneIndlag.Visible = False

    End Sub

    Private Sub VagterTilSalgToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VagterTilSalgToolStripMenuItem.Click

        ' Vagtsalg is reopened with the sender's Tag when that Tag is not empty, and with ""
        ' otherwise, then brought to the front.
        If Vagtsalg.Created Then Vagtsalg.Close()
        Vagtsalg.Tag = ""
        If Not sender.tag Is Nothing Then
            If Not sender.tag.ToString = "" Then Vagtsalg.Tag = sender.tag
        End If
        Vagtsalg.Show()
        Vagtsalg.BringToFront()


    End Sub

    ''' <summary>
    ''' Opens the wish plan planner for the plan whose id is in the menu item's Tag.
    ''' </summary>
    Private Sub OpenWishPlan(sender As Object, e As EventArgs)
        If Plan_Wish_Planner.Created Then Plan_Wish_Planner.Close()
        ' CInt throws when the Tag holds no number.
        Plan_Wish_Planner.plannr = CInt(sender.tag)
        Plan_Wish_Planner.Show()
        Plan_Wish_Planner.BringToFront()
    End Sub

    ''' <summary>
    ''' Opens the logged-on user's own wish plan for the plan whose id is in the menu item's Tag.
    ''' </summary>
    Private Sub OpenWishPlanOneUser(sender As Object, e As EventArgs)
        Plan_wish.Close()
        Plan_wish.Plannr = sender.tag.ToString
        Plan_wish.Show()
        Plan_wish.BringToFront()
    End Sub

    ''' <summary>
    ''' Opens check in/out for the plan whose id is in the menu item's Tag.
    ''' </summary>
    Private Sub OpenCheckInOut(sender As Object, e As EventArgs)
        ' A new instance is made on each click, so several check-in windows can be open at once.
        Dim CheckInOut As New UserCheckInOut With {.Plannr = sender.tag.ToString}
        CheckInOut.Show()
    End Sub

    ''' <summary>
    ''' New email, reply, reply to all and forward open Send_besked, whose Tag picks the mode
    ''' ("Svar", "Svar_Alle", "Forward|attachments") for the mail shown in Email_Address.
    ''' </summary>
    Private Sub Ny_Email_Click(sender As Object, e As EventArgs) Handles Ny_Email.Click
        OpenSendBesked("Ny_email")
    End Sub

    Private Sub SvarEmail_Click(sender As Object, e As EventArgs) Handles SvarEmail.Click
        OpenSendBesked("Svar")
    End Sub

    Private Sub SvarAlleEmail_Click(sender As Object, e As EventArgs) Handles SvarAlleEmail.Click
        OpenSendBesked("Svar_Alle")
    End Sub

    Private Sub Forward_email_Click(sender As Object, e As EventArgs) Handles Forward_email.Click
        OpenSendBesked("Forward|True")
    End Sub

    ''' <summary>
    ''' Reply (SvarKnap2) and reply to all (SvarAlleKnap2) to the message shown: the panel for
    ''' writing to named people opens under "SV: " with its sender, and for all also the other
    ''' people of its Til list ("d-12-(1)-7-(0)-"), oneself left out.
    ''' </summary>
    Private Sub SvarKnap2_Click(sender As Object, e As EventArgs) Handles SvarKnap2.Click, SvarAlleKnap2.Click
        If EmailDGV.CurrentRow Is Nothing Then Exit Sub
        ' The query is parameterised, and Rows(0) throws when no mail has that Id1. Oprettet gives
        ' the first person to answer.
        Dim mail As DataRow = SQL_conV2("SELECT TOP 1 Oprettet, Til FROM Mail WHERE Id1 = @Id1", "Mail", "Nyheder Svar", {New SqlParameter("@Id1", EmailDGV.CurrentRow.Cells("Id1").Value)}).Tables("Mail").Rows(0)
        Dim personer As New List(Of String) From {mail("Oprettet").ToString}
        ' The pattern takes the digits between dashes that are followed by "(", so
        ' "d-12-(1)-7-(0)-" gives 12 and 7.
        If sender Is SvarAlleKnap2 Then personer.AddRange(From m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(mail("Til").ToString, "-(\d+)-\(") Select m.Groups(1).Value)
        ' The panel is opened before rows are added, because opening it clears SkrivEnTil.
        SkrivBesked("SV: " & EmailDGV.CurrentRow.Cells("Overskrift").Value.ToString)
        ' Distinct drops repeated ids and the user's own FatherID is skipped; an id with no
        ' matching user in the local key adds no row.
        For Each fatherId In personer.Distinct().Where(Function(p) p <> Logon_user.FatherID)
            Dim r As DataRowCollection = SQL_conV2("SELECT TOP 1 Navn, UserID FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = FatherId WHERE Lnogle = @Lnogle AND FatherId = @FatherId", "Bruger", "Nyheder Svar",
                                                   {New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlParameter("@FatherId", fatherId)}).Tables("Bruger").Rows
            If r.Count > 0 Then SkrivEnTil.Rows.Add(r(0)("Navn"), r(0)("UserID"))
        Next
    End Sub

    ''' <summary>
    ''' Forward (Vidersend_besked, Vidersend_besked1): the panel for writing to named people
    ''' opens under "VS: " with the message shown, its sender and date as its text.
    ''' </summary>
    Private Sub Vidersend_besked_Click(sender As Object, e As EventArgs) Handles Vidersend_besked.Click, Vidersend_besked1.Click
        If EmailDGV.CurrentRow Is Nothing Then Exit Sub
        Dim r As DataGridViewRow = EmailDGV.CurrentRow
        SkrivBesked("VS: " & r.Cells("Overskrift").Value.ToString)
        ' The text is replaced, not appended, and starts with two blank lines to leave room to
        ' write above the quoted message.
        rtf1.Text = vbCrLf & vbCrLf & "----- " & r.Cells("Navn").Value.ToString & " " & Datatodato(r.Cells("Dato").Value.ToString) & " -----" & vbCrLf & r.Cells("Nyheder").Value.ToString
    End Sub

    ''' <summary>
    ''' The calls run in this order: show the writing area, switch to the named-recipients panel
    ''' (which clears and refills its grids), then set the heading. The heading's TextChanged also
    ''' resets the idle count.
    ''' </summary>
    Private Sub SkrivBesked(emne As String)
        synligskriv_Click(Nothing, EventArgs.Empty)
        Skrivenknap.PerformClick()
        Overskrift.Text = emne
    End Sub

    ''' <summary>
    ''' The mail reader marks a mail with attachments by a new file "id.AttachFile" in the watched
    ''' folder; the list is drawn again.
    ''' </summary>
    Private Sub FileSystemWatcher1_Created(sender As Object, e As IO.FileSystemEventArgs) Handles FileSystemWatcher1.Created
        Make_bmp_nyheder(-1)
    End Sub

    ''' <summary>
    ''' A reply or forward in the EWS store is written in Send_besked_Reply_Forward_EWS, the form
    ''' that Module3 fills with the mail answered; a new mail, and any mail over WebDAV, in Send_besked.
    ''' </summary>
    Private Sub OpenSendBesked(Mode As String)
        If Send_besked.Created Then Send_besked.Close()
        If Send_besked_Reply_Forward_EWS.Created Then Send_besked_Reply_Forward_EWS.Close()
        ' The CType gives both branches of If the common type Form. Both forms were closed above,
        ' so only one of them is open afterwards.
        Dim f As Form = If(EWS AndAlso Mode <> "Ny_email", Send_besked_Reply_Forward_EWS, CType(Send_besked, Form))
        f.Tag = Mode
        f.Show()
        f.BringToFront()
    End Sub

    ''' <summary>
    ''' Moves the mail shown in Email_Address to the deleted items folder; it leaves the list, and
    ''' the row that takes its place is shown.
    ''' </summary>
    Private Sub Slet_mail_Click(sender As Object, e As EventArgs) Handles Slet_mail.Click
        ' With no mail shown, nothing is moved.
        If Email_Address.Text = "" Then Exit Sub
        If EWS Then
            Module3.Move_email_to_deleteFolder_EWS(Email_Address.Text)
        Else
            Module2.Move_email_to_deleteFolder(Email_Address.Text)
        End If
        For Each r As DataGridViewRow In EmailDGV.Rows
            ' Prefixing "" turns a missing cell value into an empty string. The loop stops at the
            ' first match, since removing a row changes the collection being walked.
            If "" & r.Cells("FullEmail_adress").Value?.ToString = Email_Address.Text Then EmailDGV.Rows.Remove(r) : Exit For
        Next
        ' The pane is refilled from the row that became current after the removal.
        webbrowserudfyld(EmailDGV.CurrentCellAddress.Y)
    End Sub

    ''' <summary>
    ''' Messages dragged onto a folder are moved there by the DragDrop handler, which takes the
    ''' selected folder: the folder under the mouse is selected.
    ''' </summary>
    Private Sub TreeView11_DragOver(sender As Object, e As DragEventArgs) Handles TreeView11.DragOver
        e.Effect = DragDropEffects.Move
        ' Between nodes GetNodeAt returns Nothing, which leaves no node selected.
        TreeView11.SelectedNode = TreeView11.GetNodeAt(TreeView11.PointToClient(New Point(e.X, e.Y)))
    End Sub

    ''' <summary>
    ''' Rows dragged from the list: the drag starts once the mouse, held down on a row, leaves the
    ''' box around the point where it went down. Mails dropped on a folder of the mailbox move there
    ''' and leave the list; messages dropped on a message folder are moved by TreeView11's handler.
    ''' </summary>
    Private Sub EmailDGV_MouseDown(sender As Object, e As MouseEventArgs) Handles EmailDGV.MouseDown
        indexOfItemUnderMouseToDrag = EmailDGV.HitTest(e.X, e.Y).RowIndex
        ' The box is DragSize centred on the press point; with a 4 by 4 size and a press at (100,
        ' 50) it covers 98 to 102 and 48 to 52. A press outside any row gives an empty box, so no
        ' drag starts.
        dragBoxFromMouseDown = If(indexOfItemUnderMouseToDrag < 0, Rectangle.Empty, New Rectangle(New Point(e.X - SystemInformation.DragSize.Width \ 2, e.Y - SystemInformation.DragSize.Height \ 2), SystemInformation.DragSize))
    End Sub

    Private Sub EmailDGV_MouseMove(sender As Object, e As MouseEventArgs) Handles EmailDGV.MouseMove
        ' A drag needs the left button held and the pointer outside the box.
        If (e.Button And MouseButtons.Left) = 0 OrElse dragBoxFromMouseDown = Rectangle.Empty OrElse dragBoxFromMouseDown.Contains(e.X, e.Y) Then Exit Sub
        ' The box is cleared so one press starts at most one drag.
        dragBoxFromMouseDown = Rectangle.Empty
        ' EmailTreeview's drop reads the grid's selected rows rather than this drag data.
        EmailDGV.DoDragDrop(EmailDGV.Rows(indexOfItemUnderMouseToDrag), DragDropEffects.Move)
    End Sub

    Private Sub EmailTreeview_DragOver(sender As Object, e As DragEventArgs) Handles EmailTreeview.DragOver
        e.Effect = DragDropEffects.Move
    End Sub

    Private Sub EmailTreeview_DragDrop(sender As Object, e As DragEventArgs) Handles EmailTreeview.DragDrop
        Dim Mappe As TreeNode = EmailTreeview.GetNodeAt(EmailTreeview.PointToClient(New Point(e.X, e.Y)))
        If Mappe Is Nothing Then Exit Sub
        ' ToList copies the selection first, so rows can be removed inside the loop; the node's
        ' Tag is passed on as the target folder.
        For Each r As DataGridViewRow In EmailDGV.SelectedRows.Cast(Of DataGridViewRow).ToList
            If EWS Then
                Module3.Move_email_EWS(r.Cells("FullEmail_adress").Value, Mappe.Tag)
            Else
                Module2.Move_email(r.Cells("FullEmail_adress").Value.ToString, Mappe.Tag)
            End If
            EmailDGV.Rows.Remove(r)
        Next
    End Sub

    ''' <summary>
    ''' A row clicked in the list is shown in the reading pane.
    ''' </summary>
    Private Sub EmailDGV_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles EmailDGV.CellClick
        ' A header click gives RowIndex -1, which is passed on as it is.
        webbrowserudfyld(e.RowIndex)
    End Sub

    ''' <summary>
    ''' The "S" by the message text ("Signatur til beskeder") opens the user's signature.
    ''' </summary>
    Private Sub LabelSignatur_Click(sender As Object, e As EventArgs) Handles LabelSignatur.Click
        Signatur.Show()
        Signatur.BringToFront()
    End Sub

    ''' <summary>
    ''' Typing in the text resets the idle count, as typing in the heading does.
    ''' </summary>
    Private Sub rtf1_TextChanged(sender As Object, e As EventArgs) Handles rtf1.TextChanged
        Timeroutbutton.PerformClick()
    End Sub

    ''' <summary>
    ''' The toolbar shows the style of the text at the cursor.
    ''' </summary>
    Private Sub rtf1_SelectionChanged(sender As Object, e As EventArgs) Handles rtf1.SelectionChanged
        ' SelectionFont is Nothing when the selection mixes fonts, and the buttons then keep their
        ' old state.
        If rtf1.SelectionFont Is Nothing Then Exit Sub
        boldToolStripButton.Checked = rtf1.SelectionFont.Bold
        italicToolStripButton.Checked = rtf1.SelectionFont.Italic
        underlineToolStripButton.Checked = rtf1.SelectionFont.Underline
        alignLeftToolStripButton.Checked = rtf1.SelectionAlignment = HorizontalAlignment.Left
        alignCenterToolStripButton.Checked = rtf1.SelectionAlignment = HorizontalAlignment.Center
        alignRightToolStripButton.Checked = rtf1.SelectionAlignment = HorizontalAlignment.Right
        bulletsToolStripButton.Checked = rtf1.SelectionBullet
    End Sub

    Private Sub bulletsToolStripButton_Click(sender As Object, e As EventArgs) Handles bulletsToolStripButton.Click
        rtf1.SelectionBullet = Not rtf1.SelectionBullet
    End Sub

    ''' <summary>
    ''' Bold, italic and underline turn their style on or off for the selected text, as bullets do;
    ''' the toolbar then shows the text's style again.
    ''' </summary>
    Private Sub fontToolStripButton_Click(sender As Object, e As EventArgs) Handles boldToolStripButton.Click, italicToolStripButton.Click, underlineToolStripButton.Click
        If rtf1.SelectionFont Is Nothing Then Exit Sub
        Dim stil = If(sender Is boldToolStripButton, FontStyle.Bold, If(sender Is italicToolStripButton, FontStyle.Italic, FontStyle.Underline))
        ' Xor flips only the chosen style: Bold plus Italic Xor Bold leaves Italic, and Italic Xor
        ' Bold gives Bold plus Italic.
        rtf1.SelectionFont = New Font(rtf1.SelectionFont, rtf1.SelectionFont.Style Xor stil)
        rtf1_SelectionChanged(sender, e)
    End Sub

    Private Sub alignToolStripButton_Click(sender As Object, e As EventArgs) Handles alignLeftToolStripButton.Click, alignCenterToolStripButton.Click, alignRightToolStripButton.Click
        rtf1.SelectionAlignment = If(sender Is alignLeftToolStripButton, HorizontalAlignment.Left, If(sender Is alignCenterToolStripButton, HorizontalAlignment.Center, HorizontalAlignment.Right))
        rtf1_SelectionChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Cut, copy and paste go to the focused control, so rtf1 must have focus.
    ''' </summary>
    Private Sub cutToolStripButton_Click(sender As Object, e As EventArgs) Handles cutToolStripButton.Click
        ' Shift+Delete, Ctrl+Insert and Shift+Insert are the standard cut, copy and paste keys,
        ' sent to whichever control has focus.
        SendKeys.Send("+{DEL}")
    End Sub

    Private Sub copyToolStripButton_Click(sender As Object, e As EventArgs) Handles copyToolStripButton.Click
        SendKeys.Send("^{INSERT}")
    End Sub

    Private Sub pasteToolStripButton_Click(sender As Object, e As EventArgs) Handles pasteToolStripButton.Click
        SendKeys.Send("+{INSERT}")
    End Sub

    Private Sub Skrivalleknap_Click(sender As Object, e As EventArgs) Handles Skrivalleknap.Click

        ' The panel for news to all replaces the panel for named people, the button colours mark
        ' which panel is active, and the room list is filled again.
        SkrivNyhederPanel.Visible = True
        Skrivalleknap.BackColor = Color.SkyBlue
        SkrivEnPanel.Visible = False
        Skrivenknap.BackColor = Color.WhiteSmoke
        DBModule.Udfyld_Rum()
    End Sub

    Private Sub Skrivenknap_Click(sender As Object, e As EventArgs) Handles Skrivenknap.Click
        'indsæt en nyhed og vælg hvem du vil sende den til. Denne nyhed må først kunne oprettes i retning
        SkrivNyhederPanel.Visible = False
        Skrivalleknap.BackColor = Color.WhiteSmoke
        SkrivEnPanel.Visible = True
        Skrivenknap.BackColor = Color.SkyBlue
        ' Both grids are emptied so that each opening starts from fresh data. Group rows carry an
        ' empty user id and their member list in cell 3.
        SkrivEndgv.Rows.Clear()
        SkrivEnTil.Rows.Clear()
        Dim ds_funk As New DataSet
        Dim dsn As New DataSet


        ' With False as the fifth argument the result is used directly as a DataSet, while the
        ' tick handler passes True and unpacks a DataSet and an adapter from an array.
        dsn = connect_db.SQL_con("select * from Grupper where Lnogle = '" + ParameterGrouddata.Lokalnogle + "' and Medlemmer <> '' order by Gruppenavn", "Grupper", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")

        Dim i As Integer = 0
        While i < dsn.Tables("Grupper").Rows.Count

            SkrivEndgv.Rows.Add(False, dsn.Tables("Grupper").Rows(i).Item("Gruppenavn"), "", dsn.Tables("Grupper").Rows(i).Item("Medlemmer"))

            i = i + 1
        End While
        i = 0

        ' Only active users are read, leaving out those named Admin or with Admin in SuperUser.
        ' The join can return one row per plan, which the list below collapses.
        ds_funk = connect_db.SQL_con("SELECT Id1,Navn,UserID,Plan_Ansat FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = FatherID where Lnogle = '" + ParameterGrouddata.Lokalnogle + "' and Aktive = 1 and  Bruger <> 'Admin' and SuperUser not like '%Admin%' order by Navn", "Bruger", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")
        Dim SenderList As String = "-"
        If LockCrossPlans = "True" Then
            'Vi finder bruger Plan_Ansat filteret
            ' Bygger først dette filter
            Dim listplans As String = FindActivePlans()
            Dim pcurrentplanfilter As String = "-"
            If Not Logon_user Is Nothing Then
                If Not (InStr(Logon_user.SuperUser.ToLower, "admin") > 0 OrElse InStr(Logon_user.SuperUser.ToLower, "-1-") > 0) Then
                    Dim t As Integer = 1
                    While t <= 200
                        If InStr(listplans, "-" + t.ToString + "-") > 0 Then
                            If Ansat_I_Fremtid(t.ToString, Logon_user.PlanAnsat, "", -31) = "Ja" Then
                                pcurrentplanfilter = pcurrentplanfilter + t.ToString + "-"
                            End If

                        End If
                        t = t + 1
                    End While

                    Dim allfind As String = FindPlansAllowToSee(pcurrentplanfilter)

                    ' The plans the user may also see are added to the user's own plans before
                    ' users are checked against them.
                    pcurrentplanfilter = pcurrentplanfilter + allfind
                    ' Trimming and splitting "-3-7-12-" gives {"3", "7", "12"}; a filter of only
                    ' "-" gives one empty entry.
                    Dim currentplans = pcurrentplanfilter.Trim("-"c).Split("-"c)
                    ' Users employed in none of the listed plans are deleted, and AcceptChanges
                    ' afterwards drops them before the list is built.
                    For t = 0 To ds_funk.Tables("Bruger").Rows.Count - 1
                        Dim hit As Boolean = False
                        For q = 0 To currentplans.Length - 1
                            If Ansat_I_Fremtid(currentplans(q), ds_funk.Tables("Bruger").Rows(t).Item("Plan_Ansat").ToString, "", 0) = "Ja" Then
                                hit = True
                                Exit For
                            End If
                        Next
                        If hit = False Then
                            ds_funk.Tables("Bruger").Rows(t).Delete()
                        End If

                    Next
                    ds_funk.Tables("Bruger").AcceptChanges()
                End If

            Else
                ' Without a logged-on user no users are offered when plans are locked.
                ds_funk.Tables("Bruger").Rows.Clear()


            End If

        End If


        ' SenderList collects the ids already added, so a user returned once per plan gets one
        ' row: "-" becomes "-5-" and then "-5-9-".
        While i < ds_funk.Tables("Bruger").Rows.Count
            ' bygger send liste
            If InStr(SenderList, "-" & ds_funk.Tables("Bruger").Rows(i).Item("Id1") & "-") = 0 Then
                SenderList += ds_funk.Tables("Bruger").Rows(i).Item("Id1") & "-"
                SkrivEndgv.Rows.Add(False, ds_funk.Tables("Bruger").Rows(i).Item("Navn"), ds_funk.Tables("Bruger").Rows(i).Item("UserID"), "")
            End If

            i = i + 1
        End While

        ' A group stays visible only if at least one of its members is in SenderList, so groups
        ' made only of filtered-out users are hidden; user rows have an empty cell 3 and are never
        ' hidden here.
        Dim D As Integer = 0
        While D <= SkrivEndgv.Rows.Count - 1
            If Not SkrivEndgv.Rows(D).Cells(3).Value.ToString = "" Then
                Dim medlem() = SkrivEndgv.Rows(D).Cells(3).Value.ToString.Split(",")
                Dim vis As Boolean = False
                For f = 0 To medlem.Length - 1
                    ' Members are separated by commas; the part before "(" with brackets removed
                    ' is the id, so "[5](x)" is checked as "5".
                    Dim medlemu = medlem(f).Split("(")
                    If Not medlemu(0) = "" Then
                        If InStr("-" + SenderList + "-", "-" + medlemu(0).Replace("[", "").Replace("]", "") + "-") > 0 Then vis = True : Exit For

                    End If
                Next
                If vis = False Then
                    SkrivEndgv.Rows(D).Visible = False

                End If
            End If
            D = D + 1

        End While

    End Sub

End Class
