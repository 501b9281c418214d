' Drives a week-plan form in which people's initials are dragged onto the cells of DataGridView1,
' with a trash target for accepting rest-hour entries, a thin insertion marker showing where the
' text will land, description popups on double-click and week navigation. The drag flow shares
' form state: Indsat_streg_i_datagridview1 records Indsat_Ini_efter_CharIndex and hides or shows
' ID, and the weekday mouse-up handler reads both when it writes the initials into the cell and
' reports the change to Er_der_tilføjelser_i_cellen. Every week change goes through Datomandag,
' which sets Datestart and Dateslut. Changing Dateslut fires Dateslut_ValueChanged, which reloads
' the plan with Plan_udfyld, so the week strings must be set before Dateslut moves.
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Security.Cryptography

Partial Public Class Plan_new
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Seven slots indexed 0 to 6 for Monday to Sunday, matching ugedag_nr in the mouse-up handler.
    ''' Each slot holds records split by Chr(254), and each record has fields split by Chr(255): the
    ''' first field is "[id]" and the second is the text passed to Accepter_Id1_resttimer.
    ''' </summary>
    Public Shared Id1_med_resttimer_text(6) As String
    ''' <summary>
    ''' Shared across instances of the form, and reset to 0 whenever a week is picked through
    ''' Uge0_Click or VisUge.
    ''' </summary>
    Public Shared nyplan As Integer

    ''' <summary>
    ''' Runs on MouseUp of all seven weekday rest controls and completes a drag. A release over the
    ''' trash can accept the dragged id's rest-hour text for that weekday, and a release over a grid
    ''' cell writes the dragged initials into that cell.
    ''' </summary>
    Private Sub Ugedagrest_Mousedown(sender As Object, e As MouseEventArgs) Handles Mandagrest.MouseUp, Onsdagrest.MouseUp, Torsdagrest.MouseUp, Fredagrest.MouseUp, Lordagrest.MouseUp, Sondagrest.MouseUp, Tirsdagrest.MouseUp
        Me.Cursor = Cursors.Default
        ScrollDGV_when_move_from_top = False
        ' Acts as a re-entrancy guard: the flag is set to True once a drop starts and cleared on
        ' every exit path, so a second MouseUp during the update does nothing.
        If I_gang_med_indsættelse = False Then
            If Drag_and_drop = False Then
                drag_clear()
                Exit Sub
            Else
                I_gang_med_indsættelse = True
                Start_move_mouse_x = 0
                Start_move_mouse_y = 0
                Indsat_Streg.Height = 0
                ' A drop is abandoned when the initials are empty or ID is hidden; the marker
                ' routine hides ID when the pointer leaves the start column.
                If Ini_over = "" OrElse Drag_and_drop = False OrElse ID.Visible = False Then
                    drag_clear()
                    I_gang_med_indsættelse = False
                    Exit Sub
                Else
                    ID.Visible = False
                End If
                Dim pos As System.Drawing.Point = Nothing
                ' The position is in form client coordinates, so the trash rectangle is built from
                ' Skraldespand's position plus GroupBox1's offset.
                pos = PointToClient(Windows.Forms.Control.MousePosition)

                Dim Skrald_X As Integer = Skraldespand.Left + GroupBox1.Left
                Dim skrald_y As Integer = Skraldespand.Top + GroupBox1.Top
                Dim ugedag_nr As Integer = 0
                ' Maps the sending control to the weekday index; a name that matches none of these
                ' keeps 0 (Monday).
                If sender.name = "Mandagrest" Then
                    ugedag_nr = 0
                End If
                If sender.name = "Tirsdagrest" Then
                    ugedag_nr = 1
                End If
                If sender.name = "Onsdagrest" Then
                    ugedag_nr = 2
                End If
                If sender.name = "Torsdagrest" Then
                    ugedag_nr = 3
                End If
                If sender.name = "Fredagrest" Then
                    ugedag_nr = 4
                End If
                If sender.name = "Lordagrest" Then
                    ugedag_nr = 5
                End If
                If sender.name = "Sondagrest" Then
                    ugedag_nr = 6
                End If
                ' Strict bounds check, so the edge pixels do not count. For example, a trash at X
                ' 10 and width 32 accepts pointer X values 11 to 41 only.
                If pos.Y > skrald_y AndAlso pos.Y < skrald_y + Skraldespand.Height AndAlso pos.X > Skrald_X AndAlso pos.X < Skrald_X + Skraldespand.Width Then
                    ' Looks up this id's record in the weekday's list and takes its second field.
                    ' If "[id]" is absent, nothing is accepted, and execution goes on to the grid
                    ' hit test below either way.
                    If InStr(Id1_med_resttimer_text(ugedag_nr), "[" & Id1_Over & "]") > 0 Then
                        Dim Text_reserttimer_id As String = ""
                        Dim id_lines() As String = Id1_med_resttimer_text(ugedag_nr).Split(Chr(254))
                        For i = 0 To id_lines.Count - 1
                            If id_lines(i) <> "" Then
                                Dim id_lineParts() As String = id_lines(i).Split(Chr(255))
                                If id_lineParts(0) = "[" & Id1_Over & "]" Then
                                    Text_reserttimer_id = id_lineParts(1)
                                    Exit For
                                End If
                            End If
                        Next

                        Accepter_Id1_resttimer(ugedag_nr, Id1_Over, Text_reserttimer_id)
                    End If
                End If


                ' HitTest needs grid-relative coordinates, so the grid's Left and Top are
                ' subtracted from the form position.
                Dim dgv1_hittest As DataGridView.HitTestInfo = DataGridView1.HitTest(pos.X - DataGridView1.Left, pos.Y - DataGridView1.Top)
                Dim start_move_gaar_ud_paa_row = DataGridView1.CurrentCellAddress.X
                Dim start_move_gaar_ud_paa_col As Integer = DataGridView1.CurrentCellAddress.Y
                ' Column 0 holds the activity text, so only columns 1 and up, and real rows,
                ' accept a drop.
                If dgv1_hittest.ColumnIndex < 1 OrElse dgv1_hittest.RowIndex < 0 Then
                    drag_clear()
                    I_gang_med_indsættelse = False
                    Exit Sub
                Else
                    ' Refuses rows flagged AndreListe "-1", and refuses the drop when the column
                    ' to the right of the target already contains this "[id]".
                    If DGV1ST(dgv1_hittest.RowIndex).AndreListe = "-1" OrElse InStr(DataGridView1.Rows(dgv1_hittest.RowIndex).Cells(dgv1_hittest.ColumnIndex + 1).Value, "[" & Id1_Over & "]") > 0 Then
                        drag_clear()
                        I_gang_med_indsættelse = False
                        Exit Sub
                    End If
                End If
                ' Snapshot of the cell as numbers before the edit, compared with Cell_after_change
                ' further down to find what was added.
                Cell_before_change = bruger2nr(DataGridView1.Rows(dgv1_hittest.RowIndex).Cells(dgv1_hittest.ColumnIndex).Value.ToString, dgv1_hittest.ColumnIndex)
                ID.Visible = False
                ' The grid stays disabled while its cell is rewritten and is enabled again at the
                ' end of the handler.
                DataGridView1.Enabled = False
                ' end drop ini
                VikarHelper.SpaceForVagtLedig(VikarModul, DataGridView1, VagterTilSalg, dgv1_hittest.ColumnIndex, dgv1_hittest.RowIndex, "Remove space")
                Dim org_dgv_cell_text As String = ""
                ' If reading the value fails, org_dgv_cell_text stays empty and the cell is
                ' treated as empty.
                Try
                    org_dgv_cell_text = DataGridView1.Rows(dgv1_hittest.RowIndex).Cells(dgv1_hittest.ColumnIndex).Value
                Catch ex As Exception

                End Try

                Dim org_ini_text As String = Ini_over
                DataGridView1.Rows(dgv1_hittest.RowIndex).Cells(dgv1_hittest.ColumnIndex).Selected = True
                Dim FoundConflictError As String = ""
                ' A row InsertTime of "" or "0" skips the conflict lookup, so only the initials
                ' are written.
                Dim timer As String = DGV1ST(dgv1_hittest.RowIndex).InsertTime
                If timer.ToString <> "" AndAlso timer.ToString <> "0" Then
                    Dim Hoskoder_For_Id1 = Hent_Brugers_koder_i_dag("[" & Id1_Over & "]", Nornetix_MTTKoder(ugedag_nr))

                    ' Looks up the person's codes for that weekday and gets back a conflict text
                    ' for the row's time window. The text is dropped when Tekst_Efter_Ini already
                    ' contains it, so the same suffix is not added twice.
                    FoundConflictError = FindUserCodeForFunction(timer, Hoskoder_For_Id1, datetodato(DataGridView1.Columns(dgv1_hittest.ColumnIndex).HeaderCell.Tag, ""), DGV1ST(dgv1_hittest.RowIndex).Avanceret_modetider, DGV1ST(dgv1_hittest.RowIndex).Start_range, DGV1ST(dgv1_hittest.RowIndex).Slut_range, DGV1ST(dgv1_hittest.RowIndex).Fremmode_kategori.ToString, False)
                    If InStr(Tekst_Efter_Ini, FoundConflictError) > 0 Then
                        FoundConflictError = ""
                    End If
                End If
                ' Reintext is composed before drag_clear is called below.
                Dim Reintext As String = Ini_over & FoundConflictError

                drag_clear()
                ' An empty cell simply gets Reintext. Otherwise Reintext plus CRLF is inserted at
                ' the line start found by the marker routine. For example, inserting "XY" into
                ' "AB\r\nCD" at index 4 gives "AB\r\nXY\r\nCD".
                If org_dgv_cell_text = "" Then
                    DataGridView1.Rows(dgv1_hittest.RowIndex).Cells(dgv1_hittest.ColumnIndex).Value = Reintext
                Else
                    If Indsat_Ini_efter_CharIndex > -1 Then
                        Try
                            DataGridView1.Rows(dgv1_hittest.RowIndex).Cells(dgv1_hittest.ColumnIndex).Value = DataGridView1.Rows(dgv1_hittest.RowIndex).Cells(dgv1_hittest.ColumnIndex).Value.ToString.Insert(Indsat_Ini_efter_CharIndex, Reintext & Chr(13) + Chr(10))
                        Catch ex As Exception
                            ' Insert throws when the stored index is beyond the current text, and
                            ' the fallback then appends the text on a new last line.
                            DataGridView1.Rows(dgv1_hittest.RowIndex).Cells(dgv1_hittest.ColumnIndex).Value += Chr(13) + Chr(10) & Reintext
                        End Try
                    Else
                        ' An index of -1 means no line position was recorded, so the initials go
                        ' on a new last line.
                        DataGridView1.Rows(dgv1_hittest.RowIndex).Cells(dgv1_hittest.ColumnIndex).Value += Chr(13) + Chr(10) & Reintext
                    End If
                End If

                If VikarHelper.FindIdForVagtsalgString(VagterTilSalg, dgv1_hittest.ColumnIndex, dgv1_hittest.RowIndex) <> "" Then
                    VikarHelper.SpaceForVagtLedig(VikarModul, DataGridView1, VagterTilSalg, dgv1_hittest.ColumnIndex, dgv1_hittest.RowIndex, "Insert space")

                End If
                ' The bottom-left corner of the target cell in form coordinates, handed to
                ' Er_der_tilføjelser_i_cellen for positioning.
                Dim x As Integer = DataGridView1.GetCellDisplayRectangle(dgv1_hittest.ColumnIndex, dgv1_hittest.RowIndex, False).Left + DataGridView1.Left
                Dim y As Integer = DataGridView1.GetCellDisplayRectangle(dgv1_hittest.ColumnIndex, dgv1_hittest.RowIndex, False).Bottom + DataGridView1.Top
                ' The cell's date is the week's Monday (Datestart) plus the weekday index.
                Dim dato As Date = Datestart.Value.AddDays(ugedag_nr).Date
                Cell_after_change = bruger2nr(DataGridView1.Rows(dgv1_hittest.RowIndex).Cells(dgv1_hittest.ColumnIndex).Value.ToString, dgv1_hittest.ColumnIndex)

                Cell_before_change_NR = DGV1ST(dgv1_hittest.RowIndex).Nr
                Dim Hoskoder_For_Id1_tmp = Hent_Brugers_koder_i_dag("[" & Id1_Over & "]", Nornetix_MTTKoder(ugedag_nr))
                Er_der_tilføjelser_i_cellen(Cell_before_change, Cell_after_change, DGV1ST(dgv1_hittest.RowIndex).Nr, plannr, datotodate(dato), dgv1_hittest.RowIndex, dgv1_hittest.ColumnIndex, x, y)
                Dim Hoskoder_For_Id1_DB = Hent_Brugers_koder_i_dag("[" & Id1_Over & "]", Nornetix_MTTKoder(ugedag_nr))
                ' Resets the shared before/after snapshot; "-" is the before-value used between
                ' edits.
                Cell_before_change_NR = ""
                Cell_before_change = "-"
                Cell_after_change = ""
                Try
                    DataGridView1.Rows(dgv1_hittest.RowIndex).Cells(0).Selected = True
                Catch ex As Exception
                End Try
                ' This flag and the cleared insertion flag and re-enabled grid below finish the
                ' drop.
                Rette_efter_vist_koder_Datagridview2 = "Ja"
                I_gang_med_indsættelse = False
                DataGridView1.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Places the 2-pixel marker Indsat_Streg under the text line the pointer is over inside a grid
    ''' cell, and records in Indsat_Ini_efter_CharIndex the character index where a drop will
    ''' insert. It only works within the column the drag started in.
    ''' </summary>
    Private Sub Indsat_streg_i_datagridview1(x As Integer, y As Integer, start_move_col As Integer)
        Dim cell_info As DataGridView.HitTestInfo = DataGridView1.HitTest(x - DataGridView1.Left, y - DataGridView1.Top)
        ' The pointer's offset inside the cell, taken from the hit test's cell origin plus the
        ' grid's position on the form.
        Dim X_mod_celle As Integer = x - (cell_info.ColumnX + DataGridView1.Left)
        Dim Y_mod_celle As Integer = y - (cell_info.RowY + DataGridView1.Top)
        Dim col_num = cell_info.ColumnIndex

        ' Leaving the start column hides the marker and ID, and that makes the mouse-up handler
        ' abandon the drop.
        If start_move_col <> col_num Then
            Indsat_Streg.Visible = False
            Indsat_Streg.Height = 0
            ID.Visible = False
            Exit Sub
        End If
        Indsat_Streg.Height = 2

        Indsat_Streg.Visible = True

        ID.Visible = True

        Dim linenumber_under_cursor As Integer = 0
        linenumber_under_cursor = GetlineNumberUnderCursor(X_mod_celle, Y_mod_celle)
        ' Within 4 pixels of the cell's top edge, the line number is forced to -1, which means
        ' insert before the first line.
        If Y_mod_celle < 4 Then
            linenumber_under_cursor = -1
        End If

        Indsat_Streg.Width = TextMouseOver.Width
        If cell_info.RowIndex >= 0 Then
            ' Rows with AndreListe "-1" get a zero-height marker, matching the rows the mouse-up
            ' handler refuses.
            If DGV1ST(cell_info.RowIndex).AndreListe = "-1" Then
                Indsat_Streg.Height = 0
            Else
                Indsat_Streg.Height = 2
            End If

            Indsat_Streg.Visible = True
            Dim Indsat_linje As Integer = 0
            Dim Move_pixel As Integer = 0

            If linenumber_under_cursor = -1 OrElse TextMouseOver.Text = "" Then
                Move_pixel = 0
                Indsat_linje = 0
            End If
            Dim Font_height As Integer = Me.Font.Height
            If linenumber_under_cursor >= 0 AndAlso TextMouseOver.Text <> "" Then
                Move_pixel = Font_height * linenumber_under_cursor + Font_height
                If Font_height = 15 Then
                    Move_pixel = Font_height * linenumber_under_cursor + Font_height + (linenumber_under_cursor * 2.1)
                End If
                Indsat_linje = linenumber_under_cursor + 1

            End If
            Try
                ' If the call throws, the previous character index is kept.
                Indsat_Ini_efter_CharIndex = TextMouseOver.GetFirstCharIndexFromLine(Indsat_linje)
            Catch ex As Exception
            End Try

            ' y - Y_mod_celle is the cell's top edge in form coordinates, so the marker is offset
            ' from there.
            Indsat_Streg.Top = y - Y_mod_celle + Move_pixel
            Indsat_Streg.Left = x - X_mod_celle
        End If
    End Sub

    ''' <summary>
    ''' Each week image carries its date in Image.Tag, parsed by datetodato. This path does not
    ''' update pillDato, unlike VisUge.
    ''' </summary>
    Private Sub Uge0_Click(sender As Object, e As EventArgs) Handles Uge6.Click, Uge5.Click, Uge4.Click, Uge3.Click, Uge2.Click, Uge0.Click, Uge1.Click
        Dim d As Date = Date.Now
        d = datetodato(sender.image.tag, "")
        MonthCalendar1.SelectionStart = d
        MonthCalendar1.SelectionEnd = d
        nyplan = 0
        Datotop.Text = "Uge: " & Date2Weeknumber(MonthCalendar1.SelectionStart.Date) &
            " - " & MonthCalendar1.SelectionStart.Date
        Datotop.Refresh()
        ' Datomandag moves Datestart and Dateslut, and the plan reload follows from Dateslut
        ' changing.
        Ugedato = Datomandag(MonthCalendar1.SelectionStart.Date)

    End Sub

    ''' <summary>
    ''' Handles a double-click on either grid, but only in column 0 of a real row. It shows the
    ''' activity's per-day descriptions in DGV_beskriv, or else its free text and link in a small
    ''' panel near the click.
    ''' </summary>
    Private Sub DataGridView2_CellContentClick_1(sender As Object, e As MouseEventArgs) Handles DataGridView2.MouseDoubleClick, DataGridView1.MouseDoubleClick
        Rem Sub med logik til visning af aktiviteternes beskrivelse.
        If sender.HitTest(e.X, e.Y).RowIndex() >= 0 Then
            Rem tjekker om der er en aktivitet paa den valgte linje med musekliik
            Dim Nr As String = DGV1ST(sender.HitTest(e.X, e.Y).RowIndex()).Nr
            If sender.HitTest(e.X, e.Y).ColumnIndex() = 0 Then
                Rem Kun teksten i kl-1 kolonnen maa vises med meiddelelsen.
                Try
                    Dim ds As New DataSet
                    ' Fetches at most one Ugeplanadmin row for the current plan, Lnogle and row
                    ' Nr.
                    ds = SQL_con("SELECT top 1  Navn,Beskrivelse,Beskrivelse_link,Ugedag_Beskrivelse FROM Ugeplanadmin where Aplan = " & plannr & " and Lnogle = '" & Lokalnogle & "' and Nr = " & Nr, "Plan", "DataGridView2_CellContentClick_1", Nothing, False, True, "", "")

                    If ds.Tables("Plan").Rows.Count = 1 Then
                        ' Ugedag_Beskrivelse carries 14 day texts split by Chr(255): parts 0-6 are
                        ' for even week numbers and parts 7-13 for odd ones. For example, week 12
                        ' gives 6 = Int(6) and uses 0-6, while week 13 gives 6.5 against 6 and
                        ' uses 7-13.
                        Dim tekst_dage() As String = ds.Tables("Plan").Rows(0).Item("Ugedag_Beskrivelse").ToString.Split(Chr(255))
                        ' Needs more than 13 characters and exactly 14 parts; any other shape
                        ' falls back to the plain description.
                        If ds.Tables("Plan").Rows(0).Item("Ugedag_Beskrivelse").ToString.Length > 13 AndAlso tekst_dage.Count = 14 Then
                            DGV_beskriv.Visible = True
                            Beskrivelse_tekstbox.Visible = False
                            Beskrivelse_panel.BringToFront()
                            Beskrivelse_panel.Top = DataGridView1.Top - 70
                            Beskrivelse_panel.Left = DataGridView1.Left + 22
                            Beskrivelse_panel.Width = DataGridView1.Width - 22
                            Beskrivelse_panel.Height = 70
                            DGV_beskriv.Width = Beskrivelse_panel.Width
                            DGV_beskriv.Height = 70
                            DGV_beskriv.Left = 0
                            DGV_beskriv.Top = 0

                            DGV_beskriv.Columns.Clear()
                            DGV_beskriv.Rows.Clear()

                            For i = 0 To 7
                                DGV_beskriv.Columns.Add(i, i)
                            Next
                            If Date2Weeknumber(datetodato(Ugedato, "")) / 2 = Int(Date2Weeknumber(datetodato(Ugedato, "")) / 2) Then
                                DGV_beskriv.Rows.Add(ds.Tables("Plan").Rows(0).Item("Navn").ToString, tekst_dage(0), tekst_dage(1), tekst_dage(2), tekst_dage(3), tekst_dage(4), tekst_dage(5), tekst_dage(6))

                            Else
                                DGV_beskriv.Rows.Add(ds.Tables("Plan").Rows(0).Item("Navn").ToString, tekst_dage(7), tekst_dage(8), tekst_dage(9), tekst_dage(10), tekst_dage(11), tekst_dage(12), tekst_dage(13))

                            End If
                            DGV_beskriv.Columns(0).Width = DataGridView1.Columns(0).Width
                            ' Day columns in DataGridView1 are 1, 3, 5 … 13, so description column
                            ' i maps to c = 2i-1 for i > 1 (for example 4 maps to 7). Each cell
                            ' takes that column's width and the clicked row's back colour.
                            For i = 1 To 7
                                Dim c As Integer = i
                                If i > 1 Then
                                    c = i * 2 - 1
                                End If
                                DGV_beskriv.Columns(i).Width = DataGridView1.Columns(c).Width
                                DGV_beskriv.Rows(0).Cells(i).Style.BackColor = DataGridView1.Rows(sender.HitTest(e.X, e.Y).RowIndex).Cells(c).Style.BackColor
                            Next

                            Beskrivelse_panel.Visible = True
                            DGV_beskriv.AutoResizeRow(0)

                        Else
                            ' The panel appears only when a text or a link exists; the layout
                            ' heights differ for text with an optional link (198) and link only
                            ' (50).
                            If ds.Tables("Plan").Rows(0).Item("Beskrivelse").ToString.Trim <> "" OrElse ds.Tables("Plan").Rows(0).Item("Beskrivelse_link").ToString.Trim <> "" Then
                                DGV_beskriv.Visible = False
                                Beskrivelse_tekstbox.Visible = True
                                Beskrivelse_panel.BringToFront()
                                Beskrivelse_panel.Top = DataGridView1.Top + e.Y
                                Beskrivelse_panel.Left = 150
                                Beskrivelse_panel.Width = 465
                                If ds.Tables("Plan").Rows(0).Item("Beskrivelse").ToString.Trim <> "" Then
                                    Beskrivelse_tekstbox.Visible = True
                                    Beskrivelse_panel.Height = 198
                                    Beskrivelse_link_label.Top = 165
                                    Beskrivelse_Label_for_link.Top = 167
                                    Beskrivelse_luk.Top = 183

                                    ' The description is shown as an HTML document, so links are
                                    ' added by Indsat_link and CRLF line breaks become <br>.
                                    Beskrivelse_tekstbox.DocumentText = Indsat_link(ds.Tables("Plan").Rows(0).Item("Beskrivelse").ToString, "Link").ToString.Replace(Chr(13) & Chr(10), "<br>")
                                    If ds.Tables("Plan").Rows(0).Item("Beskrivelse_link").ToString.Trim <> "" Then
                                        Beskrivelse_link_label.Visible = True
                                        Beskrivelse_Label_for_link.Visible = True
                                        Beskrivelse_link_label.Text = ds.Tables("Plan").Rows(0).Item("Beskrivelse_link").ToString.Trim
                                    Else
                                        Beskrivelse_link_label.Visible = False
                                        Beskrivelse_Label_for_link.Visible = False
                                    End If

                                Else
                                    If ds.Tables("Plan").Rows(0).Item("Beskrivelse_link").ToString.Trim <> "" Then
                                        Beskrivelse_link_label.Visible = True
                                        Beskrivelse_Label_for_link.Visible = True
                                        Beskrivelse_link_label.Text = ds.Tables("Plan").Rows(0).Item("Beskrivelse_link").ToString.Trim

                                        Beskrivelse_tekstbox.Visible = False
                                        Beskrivelse_panel.Height = 50
                                        Beskrivelse_link_label.Top = 10
                                        Beskrivelse_Label_for_link.Top = 10
                                        Beskrivelse_luk.Top = 30

                                    End If
                                End If


                                Beskrivelse_panel.Visible = True
                            End If

                        End If

                    End If
                    ds.Reset()
                Catch ex As Exception

                End Try


            End If
        End If

    End Sub
    Private Sub Beskrivelse_luk_Click(sender As Object, e As EventArgs) Handles Beskrivelse_luk.Click
        Beskrivelse_panel.Visible = False
    End Sub

    ''' <summary>
    ''' Opens the link label's text in the default handler, but only when it parses as an absolute
    ''' http or https URI; anything else just closes the panel.
    ''' </summary>
    Private Sub Beskrivelse_link_label_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles Beskrivelse_link_label.LinkClicked
        Beskrivelse_panel.Visible = False
        Dim linkUri As Uri = Nothing
        If Uri.TryCreate(CStr(sender.text), UriKind.Absolute, linkUri) AndAlso (linkUri.Scheme = Uri.UriSchemeHttp OrElse linkUri.Scheme = Uri.UriSchemeHttps) Then
            Call System.Diagnostics.Process.Start(linkUri.AbsoluteUri)
        End If
    End Sub
    ''' <summary>
    ''' Wired only to CheckBoxKoder, and unchecks it straight away whenever its text is "ID" and it
    ''' becomes checked.
    ''' </summary>
    Private Sub CheckBoxID_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxKoder.CheckedChanged
        If sender.text = "ID" AndAlso sender.checked = True Then
            CheckBoxKoder.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' Turns the chosen group's comma-separated SelectedValue into a search. The first element is
    ''' skipped, and each later non-empty one is converted with Id1toID and joined by commas. For
    ''' example, "G,3,,7" gives Id1toID("3") &amp; "," &amp; Id1toID("7"). Sending Enter to Sog then
    ''' starts the search.
    ''' </summary>
    Private Sub ComboBoxGrupper_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxGrupper.SelectedIndexChanged
        If Loadplan = False Then

            Dim id1nr As String() = ComboBoxGrupper.SelectedValue.ToString.Split(",")
            Dim gruppens_In_nr As String = ""
            ' A single element, or a value equal to the item type's name (what an object's
            ' ToString gives), leaves the search text empty.
            If id1nr.Count <> 1 AndAlso id1nr(0) <> "NORNETIX.GroupItem" Then
                For i = 1 To id1nr.Count - 1
                    If id1nr(i) <> "" Then
                        If gruppens_In_nr <> "" Then
                            gruppens_In_nr += ","
                        End If
                        gruppens_In_nr += Id1toID(id1nr(i), "")
                    End If
                Next
            End If
            Sog.Text = gruppens_In_nr
            Sog.Focus()
            SendKeys.Send("{enter}")
            ' The combo collapses to a 24-pixel button after a pick; hovering widens it to 150.
            ComboBoxGrupper.Width = 24
        End If
    End Sub

    Private Sub ComboBoxGrupper_mouse_over(sender As Object, e As EventArgs) Handles ComboBoxGrupper.MouseHover
        ComboBoxGrupper.Width = 150
    End Sub
    Private Sub ComboBoxGrupper_mouse_leave(sender As Object, e As EventArgs) Handles ComboBoxGrupper.MouseLeave
        ComboBoxGrupper.Width = 24
    End Sub

    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Slet_sog.Click
        Sog.Text = ""
    End Sub


    Private Sub SkabelonToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SkabelonToolStripMenuItem.Click

        ' The end-session timer is switched off before the template form opens.
        TimerEndsession.Enabled = False
        Plan_Skabelon.Show()
        Plan_Skabelon.BringToFront()
    End Sub

    Private Sub Ugetilbage_click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ' One week back; TimerChangeWeek loads it, so several clicks load once.
        MonthCalendar1.SetDate(MonthCalendar1.SelectionStart.AddDays(-7))
        TimerChangeWeek.Stop() : TimerChangeWeek.Start()
    End Sub
    Private Sub PictureBox7_Click(sender As Object, e As MouseEventArgs) Handles Skraldespand.MouseUp, CheckBox1.MouseEnter, TypeListBox1.MouseEnter, PictureBox7.MouseClick, PictureBox7.Click
    End Sub

    Private Sub SeOpdateringerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SeOpdateringerToolStripMenuItem.Click
        ' Closing first makes Show open a fresh window with Kategori "P" set.
        ViewOpdates.Close()
        ViewOpdates.Kategori = "P"
        ViewOpdates.Show()
    End Sub


    Public Sub Update_AntalFunktionPerson_traad()
        Button3.Enabled = False
        Button4.BackColor = Color.Red
    End Sub

    ''' <summary>
    ''' Moves Datestart back to the Monday of the calendar's selected week and Dateslut to that
    ''' Sunday, and sets Ugedato and Ugedato2 as yyyyMMdd strings. The dat argument is not read.
    ''' </summary>
    Public Function Datomandag(dat As String)
        Dim v2(7) As Integer
        ' Indexed by DayOfWeek (Sunday = 0), each entry is the number of days back to Monday. For
        ' example, Wednesday (3) maps to 2 and Sunday maps to 6.
        v2(0) = 6
        v2(1) = 0
        v2(2) = 1
        v2(3) = 2
        v2(4) = 3
        v2(5) = 4
        v2(6) = 5
        Datestart.Value = MonthCalendar1.SelectionStart.Date.AddDays(-v2(MonthCalendar1.SelectionStart.DayOfWeek))
        ' Reads the date string as dd?MM?yyyy: characters 6-9 are the year, 3-4 the month and 0-1
        ' the day, reordered into yyyyMMdd.
        Me.Ugedato = Datestart.Value.Date.ToString.Substring(6, 4) & Datestart.Value.Date.ToString.Substring(3, 2) & Datestart.Value.Date.ToString.Substring(0, 2)
        Me.Ugedato2 = Datestart.Value.AddDays(6).Date.ToString.Substring(6, 4) & Datestart.Value.AddDays(6).Date.ToString.Substring(3, 2) & Datestart.Value.AddDays(6).Date.ToString.Substring(0, 2)
        ' Dateslut is set last so that its ValueChanged reload sees the new Ugedato strings; if
        ' the value does not change, no reload fires.
        Dateslut.Value = Datestart.Value.AddDays(6)
        Return Ugedato
    End Function

    ''' <summary>
    ''' Selects the week holding d, as Uge0_Click does; Datomandag moves Dateslut, which reloads the
    ''' plan.
    ''' </summary>
    Private Sub VisUge(d As Date)
        ' Both selection ends are set to one day, so SelectionStart drives Datomandag's Monday
        ' calculation.
        MonthCalendar1.SelectionStart = d
        MonthCalendar1.SelectionEnd = d
        nyplan = 0
        Datotop.Text = "Uge: " & Date2Weeknumber(d.Date) & " - " & d.Date
        Ugedato = Datomandag(d.Date)
        ' Keeps the pill control's calendar on the same date when it exists.
        If pillDato IsNot Nothing Then pillDato.CalendarDate = d
    End Sub

    ''' <summary>
    ''' Runs on DateSelected (a finished pick), not on every DateChanged.
    ''' </summary>
    Private Sub MonthCalendar1_DateChanged(sender As Object, e As DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        VisUge(MonthCalendar1.SelectionStart)
    End Sub

    ''' <summary>
    ''' The calendar pops up on a click of the week caption or on hover, and hides again when the
    ''' mouse leaves it.
    ''' </summary>
    Private Sub Datotop_Click(sender As Object, e As EventArgs) Handles Datotop.Click, MonthCalendar1.MouseHover
        MonthCalendar1.Visible = True
    End Sub

    Private Sub MonthCalendar1_MouseLeave(sender As Object, e As EventArgs) Handles MonthCalendar1.MouseLeave
        MonthCalendar1.Visible = False
    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        VisUge(Now)
    End Sub

    ''' <summary>
    ''' The single reload point: every week change ends here through Datomandag setting Dateslut.
    ''' </summary>
    Private Sub Dateslut_ValueChanged(sender As Object, e As EventArgs) Handles Dateslut.ValueChanged
        Plan_udfyld()
    End Sub

    Private Sub LukToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LukToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The pill's back and forward steps move the selection by 7 days through VisUge, so the same
    ''' Monday-alignment and reload apply.
    ''' </summary>
    Private Sub PillDato_NavigateBack(sender As Object, e As EventArgs)
        VisUge(MonthCalendar1.SelectionStart.AddDays(-7))
    End Sub

    Private Sub PillDato_NavigateForward(sender As Object, e As EventArgs)
        VisUge(MonthCalendar1.SelectionStart.AddDays(7))
    End Sub

    Private Sub PillDato_GoToToday(sender As Object, e As EventArgs)
        VisUge(Now)
    End Sub

    Private Sub PillDato_CalendarDateSelected(sender As Object, e As DateRangeEventArgs)
        VisUge(e.Start)
    End Sub

    Private Sub PillDato_CalendarOpening(sender As Object, e As EventArgs)
        ' Syncs the pill's calendar to the current selection before it opens.
        pillDato.CalendarDate = MonthCalendar1.SelectionStart
    End Sub

    Private Sub PillDato_WeekSelected(sender As Object, e As EventArgs)
        ' Selects the week of the date the pill reports for the chosen week.
        VisUge(pillDato.SelectedWeekDate)
    End Sub
End Class
