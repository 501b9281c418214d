' Event handlers for the overview grid DataGridView1, where each column's Tag holds a date and
' each row's header Tag identifies the planned person. Ticking CheckBoxOpenAbcens switches the
' trans-code panel into open-ended absence mode: OpenAbcens loads any existing record into the
' panel's controls, and the save and delete buttons write it back through OpenAbcens.SaveAbsence
' and reload OpenAbcenseArray. ChangeVagtCode recodes a contiguous run of selected cells in the
' current row one cell at a time. It uses FindAllCodeForFunktion_Person to fill the row below when
' exactly one code fits. The remaining handlers toggle the count grid, recompute hours for the
' code grid and start the background norm lookup.
Imports System.ComponentModel

Partial Public Class Plan_new_OversigtLon
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Selects every item whose text contains Code, ignoring case, without clearing earlier
    ''' selections, then focuses the list and scrolls the lowest-index selected item into view.
    ''' </summary>
    Private Sub ListViewTransCodeSetCode(Code As String)
        For C = ListViewTransCode.Items.Count - 1 To 0 Step -1
            If InStr(ListViewTransCode.Items(C).Text.ToLower, Code.ToLower) > 0 Then
                ListViewTransCode.Items(C).Selected = True
                ListViewTransCode.Select()
                ListViewTransCode.SelectedItems(0).EnsureVisible()
            End If
        Next
    End Sub

    Private Sub CheckBoxOpenAbcens_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxOpenAbcens.CheckedChanged
        ' Checked means the panel edits an open-ended absence. The checkbox is disabled so the
        ' user cannot leave this mode, and the unchecked branch restores the plain recode mode.
        If CheckBoxOpenAbcens.Checked Then
            ' The picker limits are widened before any Value is assigned, because a DateTimePicker
            ' rejects a Value outside MinDate..MaxDate and the end date below is set 100 years
            ' ahead.
            DateTimePicker2.MaxDate = Date.Now.AddYears(3000).ToShortDateString
            DateTimePickerFrom.MinDate = Date.Now.AddYears(-100).ToShortDateString
            NumericUpDownDaysForward.Enabled = True
            CheckBoxOpenAbcens.Enabled = False
            GemAabenstaaende.Enabled = True
            SletAabenstaaendeFravar.Enabled = True
            LoadListTransCode(CheckBoxOpenAbcens.Checked)
            ListViewTransCodeSetCode("790")
            Button5.Text = "Gem"
            ' An id of -1 marks a new open absence; it is replaced below when one already exists
            ' for this person and date.
            AabenstId1.Text = "-1"
            DateTimePickerFrom.Value = datetodato(DataGridView1.Columns(DataGridView1.CurrentCell.ColumnIndex).Tag, "")
            DateTimePicker2.Value = DateTimePickerFrom.Value.AddYears(100)
            NumericUpDownDaysForward.Value = 7
            ' The lookup returns a "|"-separated record. Field 0 is the id, 2 the start date, 3
            ' the days forward, 5 the end date and 6 the trans code. A result with no "|" leaves
            ' the new-record defaults in place.
            Dim OpenAbcensSTR As String() = OpenAbcens.IsOpenAbsence(Plannr, DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Tag, DataGridView1.Columns(DataGridView1.CurrentCell.ColumnIndex).Tag, True).ToString.Split("|")
            If OpenAbcensSTR.Length > 1 Then
                DateTimePickerFrom.Value = datetodato(OpenAbcensSTR(2), "")
                NumericUpDownDaysForward.Value = OpenAbcensSTR(3)
                DateTimePicker2.Value = datetodato(OpenAbcensSTR(5), "")
                AabenstId1.Text = OpenAbcensSTR(0)
                ListViewTransCodeSetCode(OpenAbcensSTR(6))
            End If
            ' The end button is offered only for a stored record, i.e. a numeric id above zero.
            If IsNumeric(AabenstId1.Text) AndAlso CInt(AabenstId1.Text) > 0 Then
                EndOpenAbcens.Visible = True
                EndOpenAbcens.Enabled = True
            Else
                EndOpenAbcens.Visible = False
            End If
        Else
            ' In plain recode mode both pickers are limited to the dates shown in the grid, from
            ' the first column's Tag to the last column's Tag.
            DateTimePickerFrom.MinDate = datetodato(DataGridView1.Columns(0).Tag, "").ToShortDateString
            DateTimePicker2.MaxDate = datetodato(DataGridView1.Columns(DataGridView1.Columns.Count - 1).Tag, "").ToShortDateString
            CheckBoxOpenAbcens.Enabled = True
            NumericUpDownDaysForward.Enabled = False
            EndOpenAbcens.Visible = False
            GemAabenstaaende.Enabled = False
            SletAabenstaaendeFravar.Enabled = False
            DateTimePickerFrom.Value = datetodato(DataGridView1.Columns(DataGridView1.CurrentCell.ColumnIndex).Tag, "")
            DateTimePicker2.Value = datetodato(DataGridView1.Columns(DataGridView1.ColumnCount - 1).Tag, "")
            NumericUpDownDaysForward.Value = 7
            LoadListTransCode(CheckBoxOpenAbcens.Checked)
            ListViewTransCodeSetCode("790")
            Button5.Text = "Omkod"
        End If
    End Sub

    Private Sub GemAabenstaaende_Click() Handles GemAabenstaaende.Click
        ' The first selected item in index order supplies the code, even when several items are
        ' selected.
        Dim TransCode As String = ""
        For A = 0 To ListViewTransCode.Items.Count - 1
            If ListViewTransCode.Items(A).Selected Then
                TransCode = ListViewTransCode.Items(A).Text
                Exit For
            End If
        Next
        If TransCode = "" Then
            MsgBox("Ingen kode angivet! Kan ikke omkode.")
            Exit Sub
        End If
        ' AabenstId1 decides between a new record (-1) and an update of an existing id. The cache
        ' is reloaded right after so the grid shows the new state.
        OpenAbcens.SaveAbsence(Plannr, AabenstId1.Text, DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Tag, datotodate(DateTimePickerFrom.Value), CType(NumericUpDownDaysForward.Value, Integer), datotodate(DateTimePicker2.Value), TransCode, ShowCodeAndPay)
        OpenAbcenseArray = OpenAbcens.GetOpenAbsence(Plannr)

        ' Changing the height and restoring it makes the row lay itself out and repaint with the
        ' reloaded absence data.
        DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Height += 1
        DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Height -= 1

        Dim RowIdx As Integer = DataGridView1.CurrentCell.RowIndex
        ' The row gets the project-line treatment only when codes and pay are shown, project
        ' colours exist and the row header shows Chr(255).
        Dim isRowShown = ShowCodeAndPay AndAlso ProjectNumber.ProjectColorLookup.Count > 0 AndAlso DataGridView1.Rows(RowIdx).HeaderCell.Value IsNot Nothing AndAlso DataGridView1.Rows(RowIdx).HeaderCell.Value.ToString = Chr(255)
        If isRowShown Then
            For e = 0 To DataGridView1.Columns.Count - 1
                If DataGridView1.Rows(RowIdx).Cells(e).Value IsNot Nothing Then
                    If CellHasProjectColor(DataGridView1.Rows(RowIdx).Cells(e).Value.ToString) Then
                        ' Project-coloured cells are set not to wrap, while all other cells, empty
                        ' ones included, wrap so the auto-resize can fit them.
                        DataGridView1.Rows(RowIdx).Cells(e).Style.WrapMode = DataGridViewTriState.[False]
                    Else
                        DataGridView1.Rows(RowIdx).Cells(e).Style.WrapMode = DataGridViewTriState.[True]
                    End If
                Else
                    DataGridView1.Rows(RowIdx).Cells(e).Style.WrapMode = DataGridViewTriState.[True]
                End If
            Next
        End If
        DataGridView1.AutoResizeRow(RowIdx)
        ' Because the project cells do not wrap, the auto-resize measures them as a single line,
        ' so the height is raised here from their real line count.
        If isRowShown Then
            ' After auto-resize, adjust row height for project type lines
            Dim projectMaxLines As Integer = 1
            For e = 0 To DataGridView1.Columns.Count - 1
                If DataGridView1.Rows(RowIdx).Cells(e).Value IsNot Nothing Then
                    Dim cellText = DataGridView1.Rows(RowIdx).Cells(e).Value.ToString
                    If CellHasProjectColor(cellText) Then
                        Dim lines = cellText.Split(New String() {vbCrLf, vbCr, vbLf}, StringSplitOptions.None)
                        ' Blank lines are not counted. For example, "A\r\n\r\nB" splits into three
                        ' parts, of which two count.
                        Dim projectLines = lines.Where(Function(l) l.Trim <> "").Count
                        If projectLines > projectMaxLines Then projectMaxLines = projectLines
                    End If
                End If
            Next
            If projectMaxLines > 1 Then
                Dim cellFont = DataGridView1.DefaultCellStyle.Font
                If cellFont Is Nothing Then cellFont = New Font("Microsoft Sans Serif", 8.0!)
                ' "Xg" covers both ascender and descender, so the measured height is a full text
                ' line.
                Dim SingleLineHeight As Integer = TextRenderer.MeasureText("Xg", cellFont, New Size(Integer.MaxValue, Integer.MaxValue), TextFormatFlags.SingleLine).Height
                ' For example, 3 project lines at 13 pixels give 3*13+4 = 43. The height is only
                ' ever raised, never lowered below the auto-resized value.
                Dim neededHeight = projectMaxLines * SingleLineHeight + 4
                If DataGridView1.Rows(RowIdx).Height < neededHeight Then
                    DataGridView1.Rows(RowIdx).Height = neededHeight
                End If
            End If
        End If
        TransCodePanel.Visible = False
    End Sub

    Private Sub Button6_Click_1(sender As System.Object, e As System.EventArgs) Handles SletAabenstaaendeFravar.Click
        ' The comparison converts the id text to a number, so the new-record value -1 skips the
        ' delete.
        If AabenstId1.Text > 0 Then
            Dim msg = "Vil du slette åbenstående fravær?"
            Dim title = "Vil du slette åbenstående fravær?"
            If MessageBox.Show(Me, msg, title, MessageBoxButtons.YesNo) = DialogResult.Yes Then
                ' SaveAbsence receives the literal code "Slet" instead of a trans code, with the
                ' same id, person and dates as a save.
                OpenAbcens.SaveAbsence(Plannr, AabenstId1.Text, DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Tag, datotodate(DateTimePickerFrom.Value), CType(NumericUpDownDaysForward.Value, Integer), datotodate(DateTimePicker2.Value), "Slet", ShowCodeAndPay)
                OpenAbcenseArray = OpenAbcens.GetOpenAbsence(Plannr)
                DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Height += 1
                DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Height -= 1
            End If
        End If
        ' The panel is hidden whether or not anything was deleted.
        TransCodePanel.Visible = False
    End Sub

    Private Sub Button6_Click_2(sender As System.Object, e As System.EventArgs) Handles EndOpenAbcens.Click
        ' Only sets the end date in the panel to today; nothing is stored until the save button is
        ' pressed.
        DateTimePicker2.Value = Date.Now
    End Sub


    Private Sub ChangeVagtCode(sender As System.Object, e As System.EventArgs)
        ' contextMenuForColumn1 is shared by every form instance, so its old items are cleared
        ' each time.
        contextMenuForColumn1.items.clear

        Dim startColumn As Integer = -1
        Dim sluttColumn As Integer = -1
        Dim RowsIdx As Integer
        RowsIdx = DataGridView1.CurrentCell.RowIndex

        ' Finds the first and last selected column in the current row. For example, columns 2,3,4
        ' selected give 2..4, while 2,3,5 selected stop at 3 and then hit 5, which triggers the
        ' error message.
        For addto As Integer = 0 To DataGridView1.Columns.Count - 1
            If startColumn = -1 AndAlso DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(addto).Selected Then startColumn = addto
            If startColumn > -1 AndAlso sluttColumn = -1 AndAlso (Not DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(addto).Selected) Then sluttColumn = addto - 1
            If startColumn > -1 AndAlso addto = DataGridView1.Columns.Count - 1 AndAlso sluttColumn = -1 AndAlso DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(addto).Selected Then sluttColumn = addto
            If startColumn > -1 AndAlso sluttColumn > -1 AndAlso DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(addto).Selected AndAlso sluttColumn < addto Then
                MsgBox("Forkert markering af felter")
                ' Leaving here skips clearing the selection and the Normtimer call at the end.
                Exit Sub
            End If
        Next

        DataGridView1.ClearSelection()
        If startColumn > -1 AndAlso sluttColumn > -1 Then
            ' Each cell is handled on its own: it is selected alone, copied into CopyUp, and then
            ' overwritten with the menu item's tag.
            For AddVto As Integer = startColumn To sluttColumn
                DataGridView1.Rows(RowsIdx).Cells(AddVto).Selected = True

                KopierCeller(-1, -1, -1, -1, -1, Nothing, False)

                Dim Dissectone = CopyUp.Substring(CopyUp.IndexOf("|") + 1, CopyUp.Length - CopyUp.IndexOf("|") - 1)
                Dim tag As Object = sender.tag

                ' A tag containing "3#" pastes over two rows, the current row and the row below
                ' it; any other tag pastes into the current row only.
                If InStr(sender.tag, "3#") = 0 Then
                    PasteCeller(sender.tag, AddVto, AddVto, RowsIdx, RowsIdx, False, "", False, "", -1, 0, True, "", True)
                Else
                    PasteCeller(sender.tag, AddVto, AddVto, RowsIdx, RowsIdx + 1, False, "", False, "", -1, 0, True, "", True)
                End If

                Dim value = sender.tag.ToString.Split("#")
                ' A "1#" tag carries "þ"-separated function numbers in its second part. When the
                ' cell below is empty (its Tag is only "|" or blank) and there is exactly one
                ' function, the row below is filled as well.
                If value(0) = "1" AndAlso DataGridView1.Rows(RowsIdx + 1).Cells(AddVto).Tag.ToString.ToUpper.Trim("|") = "" Then
                    Dim funktionsnr = value(1).Trim("þ").Split("þ")
                    If funktionsnr.Length = 1 Then
                        Dim Personkode As String = ""
                        Dim SingleShift As New Norm.ReturnStruct
                        ' The row below holds a Norm.ReturnStruct in its DefaultCellStyle.Tag; its
                        ' SingleUser is the person the codes are checked against.
                        SingleShift = DataGridView1.Rows(RowsIdx + 1).DefaultCellStyle.Tag

                        Personkode = FindAllCodeForFunktion_Person(funktionsnr(0), DataGridView1.Columns(AddVto).Tag, SingleShift.SingleUser)
                        Dim PersonkodeSplit = Personkode.Trim("¤").Split("¤")
                        ' The code is pasted only when exactly one non-empty "¤"-separated entry
                        ' came back; with several candidates the cell is left untouched.
                        If PersonkodeSplit.Length = 1 AndAlso PersonkodeSplit(0) <> "" Then
                            PasteCeller(Personkode.Trim("¤"), AddVto, AddVto, RowsIdx + 1, RowsIdx + 1, False, "", False, "", -1, 0, True, "", True)
                        End If
                    End If
                End If

                ' When the cell's date falls in an open absence, the absence is applied to the new
                ' content and an immediate, forced update from the plan is run.
                If OpenAbcens.LookForAbcensAndConvert(Me, Plannr, DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Tag, DataGridView1.Columns(AddVto).Tag, DataGridView1.Columns(AddVto).Tag, CopyUp) Then
                    UpdateKontrol = True
                    UpdateKontrolForces = True
                    TimerUpdateFromPlan_new_Tick()
                End If
                DataGridView1.ClearSelection()
            Next
        End If

        ' Runs once after the whole range has been recoded, not once per cell.
        Normtimer(True, 0, "0", True)
    End Sub

    ''' <summary>
    ''' Builds a "¤"-terminated list of "2#name|code" entries for one function on date Dat. The list
    ''' has preferred codes that fit the person's agreement and, optionally, the function's own time
    ''' for that weekday. It expects the Ugeplanadmin row to exist, since Rows(0) is read without a
    ''' check.
    ''' </summary>
    Private Function FindAllCodeForFunktion_Person(SingleFunktionNr As Integer, Dat As Integer, SinglePerson As SingleUser)
        Dim sqlText = "SELECT TOP 1 * FROM Ugeplanadmin where Aplan = " & Plannr & " and Lnogle = '" & Lokalnogle.Replace("'", "''") & "' and Nr = " & SingleFunktionNr
        Dim ds As DataSet = New DataSet
        ds = SQL_con(sqlText, "Admin", "Aabenbox_foretrukne", Nothing, False, True, "", "")

        Dim Kodekategori As String = ds.Tables(0).Rows(0).Item("Fremmode_kategori").ToString
        Dim PersonataKoder As String = ""
        ' Function categories "2" and "3" never produce codes; the function returns "".
        If Kodekategori <> "3" AndAlso Kodekategori <> "2" Then
            Dim Sqltext1 As String
            ' AND binds tighter than OR in SQL, so this selects codes dated in the last nine
            ' months or valid on Dat. When TopInst is set, only codes valid on Dat are selected.
            Sqltext1 = "select * from Ugeplan_Koder where Aplan = " & Plannr & " and Lnogle = '" & Lokalnogle.Replace("'", "''") & "'  and Dato >= " & datotodate(DateTime.Now.AddMonths(-9)) & " or Aplan = " & Plannr & " and Lnogle = '" & Lokalnogle.Replace("'", "''") & "'  and DateFrom <= " & Dat & " and DateTo >= " & Dat & " order by KoderNavn,Antal desc"
            If TopInst <> "" Then Sqltext1 = "select * from Ugeplan_Koder where  Aplan = " & Plannr & " and Lnogle = '" & Lokalnogle.Replace("'", "''") & "'  and DateFrom <= " & Dat & " and DateTo >= " & Dat & " order by KoderNavn,Antal desc"
            Dim ds1 As DataSet = New DataSet
            ds1 = SQL_con(Sqltext1, "Koder", "MTTKoder_indsat_Load", Nothing, False, True, "", "")
            For i = 0 To ds1.Tables("Koder").Rows.Count - 1
                ' Only codes named in the function's "|"-delimited Foretrukne list are considered.
                If InStr(ds.Tables("Admin").Rows(0).Item("Foretrukne").ToString, "|" & ds1.Tables("Koder").Rows(i).Item("KoderNavn") & "|") > 0 Then
                    Dim Godkendt As Boolean = True
                    If ds1.Tables("Koder").Rows(i).Item("Overenskomst").ToString <> "" Then
                        Dim FindNorm_Overenskomst = Plan_Wish_Module.FindNorm_Overenskomst(Plannr, SinglePerson.PlanAnsat, Dat, False, "", OverenskomstModule.Overenskomst, OverenskomstModule.OverenskomstRegler, SinglePerson).ToString.Split("|")
                        ' Field 9 of the norm string is the person's agreement. A code with an
                        ' agreement list is dropped only when that field is set and not in the
                        ' comma list; an empty field lets the code through.
                        If FindNorm_Overenskomst(9) <> "" Then
                            If InStr("," & ds1.Tables("Koder").Rows(i).Item("Overenskomst").ToString & ",", "," & FindNorm_Overenskomst(9) & ",") = 0 Then
                                Godkendt = False
                            End If
                        End If
                    End If
                    If Godkendt Then
                        PersonataKoder = PersonataKoder & "2#" & ds1.Tables("Koder").Rows(i).Item("Kodernavn").ToString & "|" & ds1.Tables("Koder").Rows(i).Item("Koder").ToString & "¤"
                    End If
                End If
            Next
            ' The "Kodning efter funktion" option appends the function's own time for the day,
            ' read from Modetid_avanceret. That value holds one Chr(255)-separated entry per
            ' weekday.
            If InStr(ds.Tables("Admin").Rows(0).Item("Foretrukne").ToString, "|Kodning efter funktion|") > 0 Then
                Dim ModeSplit = ds.Tables(0).Rows(0).Item("Modetid_avanceret").ToString.Split(Chr(255))
                ' Converts DayOfWeek to a Monday-first index, 0 for Monday up to 6 for Sunday;
                ' Sunday's -1 wraps to 6.
                Dim CountDay As Integer = datetodato(Dat, "").DayOfWeek - 1
                If CountDay = -1 Then CountDay = 6
                ' A date listed in TaelSomAndenDag uses the day index paired with it ("date;day"
                ' pairs separated by "-"). Otherwise a day marked "Hel" in Helligdage is treated
                ' as Sunday (6).
                If InStr(TaelSomAndenDag, Dat) > 0 Then
                    Dim TaelSomAndenDag_Split = Plan_new.TaelSomAndenDag.Split("-")
                    For t = 0 To TaelSomAndenDag_Split.Length - 1
                        Dim TaelSomAndenDag_SplitSplit = TaelSomAndenDag_Split(t).Split(";")
                        If TaelSomAndenDag_SplitSplit(0) = Dat Then
                            CountDay = TaelSomAndenDag_SplitSplit(1)
                        End If
                    Next
                Else
                    If Helligdage(CountDay, 1) = "Hel" Then CountDay = 6
                End If
                Dim ModeSplitDag = ModeSplit(CountDay).Split(Chr(254))
                ' The day entry's two Chr(254)-separated parts become a "2#|part0|part1|100"
                ' entry.
                PersonataKoder = PersonataKoder & "2#|" & ModeSplitDag(0) & "|" & ModeSplitDag(1) & "|100" & "¤"
            End If
            Return PersonataKoder
        End If
        Return ""
    End Function

    Private Sub DataGridView1_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyUp
        ' A key press clears the wish-plan text-icon mode once and repaints the grid without it.
        If ShowTextIconFromWishplan Then
            ShowTextIconFromWishplan = False
            DataGridView1.Refresh()
        End If
    End Sub


    Private Sub countmove()
        ' Button1's text works as a counter; text that is not a number restarts at 1 and so reads
        ' 2 after this call.
        If Not IsNumeric(Button1.Text) Then Button1.Text = 1
        Button1.Text += 1
    End Sub

    Private Sub VisOptaelling_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles VisOptaelling.CheckedChanged
        VisOptaelling.Refresh
        ' Ignored until loading has finished, so setting the checkbox during load does not trigger
        ' counting.
        If Load_end = "Ja" Then
            If Not VisOptaelling.Checked Then
                DataGridView2.Visible = False
            Else
                DataGridView2.Visible = True
                ' An already filled count grid is only recounted; an empty one needs the full
                ' first load.
                If DataGridView2.Rows.Count > 0 Then
                    CountPeople("Oversigt", -1, -1, False)
                Else
                    Plan_new_Oversigt_Load_first()
                End If
            End If
            ' The layout is recomputed in both cases because the count grid's visibility changed.
            Plan_new_Oversigt_Resize()
        End If
    End Sub

    Private Sub DataGridView1_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseDown
        ' Any click in the grid closes an open trans-code panel.
        TransCodePanel.Visible = False
    End Sub

    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting

    End Sub

    Private Sub Button4_Click_1(sender As Object, e As EventArgs) Handles Button4.Click
        Dim SingleShift As New Norm.ReturnStruct
        SingleShift = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).DefaultCellStyle.Tag

        ' The norm string for the current row's person on the current column's date; field 0 is
        ' passed to Ttime below.
        Dim TjekNorm = FindNorm_Overenskomst(Plannr, SingleShift.PlanAnsat, DataGridView1.Columns(DataGridView1.CurrentCell.ColumnIndex).Tag, False, "", OverenskomstModule.Overenskomst, OverenskomstModule.OverenskomstRegler, SingleShift.SingleUser).ToString.Split("|")

        Try
            If MTTKoderRetteDGV.CurrentRow.Index <> -1 Then
                ' Colons are stripped from the time text, so "07:30" becomes "0730" and passes the
                ' numeric check.
                Dim COder = MTTKoderRetteDGV.Rows(MTTKoderRetteDGV.CurrentRow.Index).Cells(1).Value.ToString.Replace(":", "")
                If IsNumeric(COder) Then
                    Dim TjekTtimer As String = Ttime(COder, "T0724", TjekNorm(0))
                    MTTKoderRetteDGV.Rows(MTTKoderRetteDGV.CurrentRow.Index).Cells(2).Value = TjekTtimer
                End If
            End If
        Catch ex As Exception
            ' Any failure, including the case where the code grid has no current row, ends in this
            ' one message.
            MsgBox("Fejl")
        End Try
    End Sub

    Private Sub GetNormForDay()
        ' No norm lookup runs while a new line is being added.
        If AddingNewLine Then Exit Sub
        Dim args As New ArgumentTypeUserCode
        args.DGV = MTTKoderRetteDGV
        args.DGV1 = DataGridView1
        ' The row header Tag is read here, on the UI thread, before the worker starts.
        args.Id1 = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Tag
        ' A new BackgroundWorker is created on each call with its own handlers, so overlapping
        ' calls run side by side.
        Dim BackgroundWorker1 = New BackgroundWorker
        AddHandler BackgroundWorker1.DoWork, AddressOf BackgroundWorker1_DoWork
        AddHandler BackgroundWorker1.RunWorkerCompleted, AddressOf BackgroundWorker1_Completed
        BackgroundWorker1.RunWorkerAsync(args)
    End Sub

    ''' <summary>
    ''' Indexed by the Monday-first day index; column 1 holds "Hel" for a day treated as a holiday.
    ''' </summary>
    Public Shared Helligdage As String(,)
    ''' <summary>
    ''' Searched with InStr for a date, so any substring match counts as a listing.
    ''' </summary>
    Public Shared TaelSomAndenDag As String
    ''' <summary>
    ''' Declared as Object, so calls on it such as items.clear are resolved at run time.
    ''' </summary>
    Public Shared contextMenuForColumn1 As Object = New ContextMenuStrip()

End Class
