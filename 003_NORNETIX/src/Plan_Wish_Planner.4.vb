' Runs the wish-plan grids on the planner form. Edits in DataGridView3 are copied into
' Plan_Wish_Planner_Overview's DataGridView3 and passed to the difference counters. DataGridView3
' cells are drawn by hand, either as norm tallies or as text limited to a date range. UdfyldKoder
' rebuilds DataGridView1's cell text from each cell's Tag and the code, short-name and
' original-wish checkboxes, then sets row heights. Scrolling DataGridView1 keeps DataGridView3,
' dgvSaldiBig and the overview form lined up, and ScrollControlPage marks which form is driving
' the scroll. Normtimer queues norm recalculations in NormId1ToDO, marks the affected rows, runs
' the work on a BackgroundWorker and refreshes saldi when the queue is empty.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Partial Public Class Plan_Wish_Planner
    Inherits System.Windows.Forms.Form

    Private Sub DataGridView3_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView3.CellValueChanged
        ' Loading turns this handler off while values are written by code. Header cells are
        ' ignored, and so are changes that do not come from an open editor. sender is read
        ' late-bound.
        If Loading OrElse e.ColumnIndex = -1 OrElse e.RowIndex = -1 OrElse sender.EditingControl Is Nothing Then Exit Sub
        ' Loading is held True during the copy, so any code that checks it treats the write as
        ' coming from code, not as a user edit.
        Loading = True
        Plan_Wish_Planner_Overview.DataGridView3.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = CType(sender, DataGridView).EditingControl.Text
        Loading = False

        ' Only rows with a non-empty Tag are counted. With several day columns, the edited
        ' column's header Tag picks the day. With one column, column 0's header is used and the
        ' column index is passed as well.
        If DataGridView3.Rows(e.RowIndex).Tag IsNot Nothing AndAlso DataGridView3.Rows(e.RowIndex).Tag.ToString <> "" Then

            If DataGridView1.Columns.Count > 1 Then
                UpdateDiffCount(DataGridView3.Rows(e.RowIndex).Tag, plannr, DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag, CType(sender, DataGridView).EditingControl.Text)
            Else
                UpdateDiffCountOneDay(DataGridView3.Rows(e.RowIndex).Tag, plannr, DataGridView1.Columns(0).HeaderCell.Tag, CType(sender, DataGridView).EditingControl.Text, e.ColumnIndex)
            End If

        End If
        ' The recount runs after every edit, and any exception it throws is swallowed here so it
        ' does not propagate out of the edit.
        Try
            CountPeople("Onskeplan", -1, -1, False)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub DataGridView3_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView3.SelectionChanged
        ' Clearing the selection on every change stops the selection highlight from covering the
        ' colours drawn below.
        DataGridView3.ClearSelection()
    End Sub

    Private Sub DataGridView3_CellPainting(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs) Handles DataGridView3.CellPainting

        ' Marking the event handled takes over painting, so background and content are drawn
        ' explicitly below. The brush starts as LightGray.
        e.Handled = True
        e.PaintBackground(e.CellBounds, True)

        'GET background colour according to value
        Dim ColorRect As New SolidBrush(Color.LightGray)

        If e.ColumnIndex > -1 AndAlso e.RowIndex >= 0 Then
            Dim WishFunktionRow As Integer = -1
            ' Finds the FunktionValue row whose column 0 equals this row's numeric Tag. The loop
            ' runs to the overview grid's row count, so the two tables are indexed in step. A
            ' non-numeric Tag leaves WishFunktionRow at -1.
            For i = 0 To Plan_Wish_Planner_Overview.DataGridView1.Rows.Count - 1
                If IsNumeric(DataGridView3.Rows(e.RowIndex).Tag) Then
                    If FunktionValue(i, 0) = DataGridView3.Rows(e.RowIndex).Tag Then
                        WishFunktionRow = i
                        Exit For
                    End If
                End If
            Next

            ' Tally mode needs a dash-separated list in FunktionValue column 20 and "True" in
            ' column 22.
            If WishFunktionRow > -1 AndAlso FunktionValue(WishFunktionRow, 20) IsNot Nothing AndAlso FunktionValue(WishFunktionRow, 20).Trim("-") <> "" AndAlso FunktionValue(WishFunktionRow, 22) = "True" Then
                Dim DagNorm As Integer = 0
                If FunktionValue(WishFunktionRow, 20).ToString IsNot Nothing AndAlso FunktionValue(WishFunktionRow, 20).ToString.Trim("-") <> "" Then
                    For y1 = 0 To Plan_Wish_Planner_Overview.DataGridView1.Rows.Count - 1
                        ' Wrapping both the list and the id in dashes forces whole-token matches.
                        ' The list "3-12" becomes "-3-12-", which contains "-12-" but not "-1-".
                        ' The column 1 values of the listed rows are added up into DagNorm.
                        If InStr("-" & FunktionValue(WishFunktionRow, 20).ToString & "-", "-" & FunktionValue(y1, 0) & "-") > 0 Then
                            If Plan_Wish_Planner_Overview.FunktionCellValue(e.ColumnIndex, y1, 1) IsNot Nothing Then DagNorm += Plan_Wish_Planner_Overview.FunktionCellValue(e.ColumnIndex, y1, 1)
                        End If
                    Next
                End If

                Dim Norm As Integer = Plan_Wish_Planner_Overview.FunktionCellValue(e.ColumnIndex, WishFunktionRow, 0)

                ' The text reads DagNorm/Norm, for example 2/3. The font size is 792 divided by
                ' the horizontal DPI: 8.25 at 96 DPI, 5.5 at 144 DPI. The x-position centres the
                ' text on the assumption of about 7 pixels per character.
                Dim text As String = DagNorm & "/" & Norm
                'TEXT SIZE according zoom
                Dim DpiScale As Single = 792 / e.Graphics.DpiX
                'color
                Dim textX As Single = e.CellBounds.X + (e.CellBounds.Width / 2) - ((text.Length * 7) / 2) - 5
                ColorRect.Dispose()
                ' Red when DagNorm falls short of Norm (2/3), yellow when it exceeds it (4/3),
                ' green when they are equal (3/3).
                If Norm > DagNorm Then ColorRect = New SolidBrush(Color.Red)
                If Norm < DagNorm Then ColorRect = New SolidBrush(Color.Yellow)
                If Norm = DagNorm Then ColorRect = New SolidBrush(Color.Green)
                ' The fill is inset 2 pixels at the top and left and 3 at the bottom and right, so
                ' the grid lines stay visible.
                Dim R As New Rectangle
                R.Y = e.CellBounds.Y + 2
                R.X = e.CellBounds.X + 2
                R.Height = e.CellBounds.Height - 5
                R.Width = e.CellBounds.Width - 5
                e.Graphics.FillRectangle(ColorRect, R)
                ColorRect.Dispose()
                Dim myBrush As Brush = Brushes.Black
                Dim fontText As New Font("Verdana", 8, FontStyle.Bold)
                Dim fontOld As Font = fontText
                ' A second font is built at the DPI-derived size and the 8-point original is
                ' disposed, so only one font is alive while the string is drawn.
                fontText = New Font(fontText.Name, DpiScale, fontText.Style, fontText.Unit, fontText.GdiCharSet, fontText.GdiVerticalFont)
                fontOld.Dispose()


                ' The text sits 16 pixels above the cell's bottom edge, inside a fixed 100 by 50
                ' layout box.
                Dim OffSet_Y As Single = e.CellBounds.Y + e.CellBounds.Height - 16
                Dim widthY As Single = 100
                Dim hightY As Single = 50
                Dim layoutRectangleY As New RectangleF(textX, OffSet_Y, widthY, hightY)
                Dim myStringFormatY As New StringFormat
                myStringFormatY.Alignment = StringAlignment.Near

                e.Graphics.DrawString(text, fontText, myBrush, layoutRectangleY, myStringFormatY)
                fontText.Dispose()


            ElseIf DataGridView3.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag IsNot Nothing Then
                ' Other cells with a Tag show that Tag as text, but only inside the row's valid
                ' range.
                Dim text As String = DataGridView3.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag.ToString 'You can use another property here

                ' These default bounds apply when the row Tag is numeric. A non-numeric Tag is
                ' cast to a DataRow, and its items 24 and 25 give the bounds.
                Dim DatesInc1 As Integer = 20000101
                Dim DatesOut1 As Integer = 30000101
                If IsNumeric(DataGridView3.Rows(e.RowIndex).Tag) = False AndAlso DataGridView3.Rows(e.RowIndex).Tag IsNot Nothing Then
                    Dim row1 As DataRow
                    Dim rowItems() As Object

                    row1 = DataGridView3.Rows(e.RowIndex).Tag
                    rowItems = row1.ItemArray

                    DatesInc1 = rowItems(24)
                    DatesOut1 = rowItems(25)


                End If

                ' Text is drawn when VisEnDag is checked or when the matching DataGridView1
                ' column's header Tag lies within the bounds. The column-count check guards
                ' indexing DataGridView1 with a DataGridView3 column index.
                If VisEnDag.Checked OrElse (DataGridView1.Rows.Count > 0 AndAlso e.ColumnIndex < DataGridView1.Columns.Count AndAlso DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag >= DatesInc1 AndAlso DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag <= DatesOut1) Then

                    Dim fontVagter As New Font("Verdana", 8, FontStyle.Regular)

                    Dim VagterX As Single = e.CellBounds.X + (e.CellBounds.Width - (text.Length * 7)) / 2
                    ColorRect.Dispose()
                    ColorRect = New SolidBrush(Color.Black)
                    Dim OffSet_Y As Single = e.CellBounds.Y + e.CellBounds.Height - 16
                    Dim widthY As Single = 100
                    Dim hightY As Single = 50
                    Dim layoutRectangleY As New RectangleF(VagterX, OffSet_Y, widthY, hightY)
                    Dim myStringFormatY As New StringFormat
                    myStringFormatY.Alignment = StringAlignment.Near
                    e.Graphics.DrawString(text, fontVagter, ColorRect, layoutRectangleY, myStringFormatY)
                    fontVagter.Dispose()
                Else
                    ' Outside the range the cell's style turns black. The background has already
                    ' been painted in this pass, so the black appears the next time the cell is
                    ' painted.
                    DataGridView3.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.Black
                End If
            End If
        End If
        ' The cell's own Value is drawn last, on top of the tally or the text.
        e.PaintContent(e.CellBounds)
        ColorRect.Dispose()

    End Sub


    ''' <summary>
    ''' Det mærkelige med denne Column_mouseclick er at datagrdview3 ikke fylder hele panelet 
    ''' men det gør datagridview1
    ''' derfor behøver denne kun heders
    ''' de andre lander på senderen datagridview1 alligevel ;-)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub DataGridView1_MouseClick(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseClick
        ' Stores the clicked cell for other code. A click on a row header (column -1) rebuilds
        ' that row's text.
        Dim hti As DataGridView.HitTestInfo = DataGridView1.HitTest(e.X, e.Y)
        SelectedCol = hti.ColumnIndex
        SelectedRow = hti.RowIndex
        If hti.ColumnIndex = -1 And hti.RowIndex >= 0 Then UdfyldKoder(hti.RowIndex)
    End Sub

    Private Sub CheckKoder_CheckedChanged(sender As Object, e As EventArgs) Handles CheckKoder.CheckedChanged
        ' Branches on the sender's Name, read late-bound. Turning on the original-wish view forces
        ' short names on, and that can raise this handler again for ShortnameCheckbox.
        If sender.name = "VisOprindeligOnske" AndAlso VisOprindeligOnske.Checked AndAlso ShortnameCheckbox.Checked = False Then
            ShortnameCheckbox.Checked = True
        End If
        If sender.name = "VisOprindeligOnske" Then
            JusterColumn("")


        End If
        ' When codes or short names are shown, all rows are rebuilt. Showing codes turns MinRows
        ' off and, if CheckKoder sent the event, raises a TrackBar1 value below 95 to 105.
        If CheckKoder.Checked OrElse ShortnameCheckbox.Checked Then
            If CheckKoder.Checked Then MinRows.Checked = False
            If sender.name = "CheckKoder" AndAlso TrackBar1.Value < 95 Then TrackBar1.Value = 105
            UdfyldKoder()
            JusterColumn("")

        Else
            ' Row -2 matches no row. Every cell is blanked and nothing is filled back in, but row
            ' heights are still recomputed.
            UdfyldKoder(-2)
        End If

        ' The short-name setting is saved only for user changes, not while Loading.
        If sender.name = "ShortnameCheckbox" AndAlso Loading = False Then
            Write_value_to_txt("ShortnameCheckbox", ShortnameCheckbox.Checked.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Row -1 rebuilds all rows. Any other Row first blanks the selected columns in every row, then
    ''' fills in only row Row. Col is a dash-separated list of column indices, and an empty Col
    ''' means all columns.
    ''' </summary>
    Sub UdfyldKoder(Optional Row As Integer = -1, Optional Col As String = "")

        ' The first visible column is saved here and restored at the end, because rewriting values
        ' and heights can move the horizontal scroll.
        Dim xscroll As Integer = DataGridView1.FirstDisplayedScrollingColumnIndex

        If Row <> -1 Then
            For x As Integer = 0 To DataGridView1.Rows.Count - 1

                For y1 As Integer = 0 To DataGridView1.Columns.Count - 1

                    ' Dash wrapping matches whole indices: Col "3-12" matches columns 3 and 12 but
                    ' not column 1.
                    If Col = "" OrElse InStr("-" & Col & "-", "-" & y1 & "-") > 0 Then
                        DataGridView1.Rows(x).Cells(y1).Value = Nothing

                    End If
                Next
            Next
        End If
        For x As Integer = 0 To DataGridView1.Rows.Count - 1

            If Row = -1 OrElse x = Row Then
                For y1 As Integer = 0 To DataGridView1.Columns.Count - 1

                    If Col = "" OrElse InStr("-" & Col & "-", "-" & y1 & "-") > 0 Then
                        ' Only cells with a Tag get text; cells without one are set to Nothing.
                        If DataGridView1.Rows(x).Cells(y1).Tag IsNot Nothing Then
                            DataGridView1.Rows(x).Cells(y1).Value = ""
                            If CheckKoder.Checked Then
                                ' With codes and short names, the text gets two leading newlines:
                                ' the first makes the value non-empty, and that triggers the
                                ' second. Without short names it gets none. PresentCode renders
                                ' the Tag using NormSats(x, y1, 0) and the column header's Tag.
                                If ShortnameCheckbox.Checked Then DataGridView1.Rows(x).Cells(y1).Value += vbNewLine
                                If DataGridView1.Rows(x).Cells(y1).Value.ToString <> "" Then DataGridView1.Rows(x).Cells(y1).Value += vbNewLine
                                DataGridView1.Rows(x).Cells(y1).Value += PresentCode(DataGridView1.Rows(x).Cells(y1).Tag, NormSats(x, y1, 0), DataGridView1.Columns(y1).HeaderCell.Tag, False)

                                If VisOprindeligOnske.Checked Then DataGridView1.Rows(x).Cells(y1).Value += vbNewLine
                            End If
                        Else
                            DataGridView1.Rows(x).Cells(y1).Value = Nothing
                        End If
                    End If
                    ' In the original-wish view without codes, every non-empty cell in the row
                    ' gets three extra line breaks as padding.
                    If VisOprindeligOnske.Checked AndAlso CheckKoder.Checked = False AndAlso DataGridView1.Rows(x).Cells(y1).Value <> "" Then
                        DataGridView1.Rows(x).Cells(y1).Value += vbCrLf & vbCrLf & vbCrLf
                    End If
                Next
            End If
            ' After autosizing, the height overrides run in order, so the last one that applies
            ' wins. Short names turn a height of 20 into 33, MinRows forces 15, and the
            ' original-wish view raises anything under 53 to 53.
            DataGridView1.AutoResizeRow(x)
            If ShortnameCheckbox.Checked AndAlso DataGridView1.Rows(x).Height = 20 Then DataGridView1.Rows(x).Height = 33
            If MinRows.Checked Then DataGridView1.Rows(x).Height = 15
            If VisOprindeligOnske.Checked AndAlso DataGridView1.Rows(x).Height < 53 Then DataGridView1.Rows(x).Height = 53
        Next


        ' Restoring can throw, for example when xscroll is -1 because no column was displayed. The
        ' error is ignored.
        Try
            DataGridView1.FirstDisplayedScrollingColumnIndex = xscroll
        Catch ex As Exception

        End Try

    End Sub


    Private Sub DataGridView1_Scroll(sender As Object, e As ScrollEventArgs) Handles DataGridView1.Scroll

        ' ScrollControlPage marks which form is driving a scroll. While the overview is driving,
        ' this handler does nothing. Otherwise the planner claims the flag and releases it at the
        ' end, so offsets copied to the other form do not bounce back.
        If ScrollControlPage = "Overview" Then Exit Sub
        If ScrollControlPage = "" Then ScrollControlPage = "Planner"


        ' Only a scroll on the focused grid hides PanelText. With FolgCheckbox checked, it also
        ' copies the horizontal offset to both grids on the overview form.
        If DataGridView1.Focused Then
            Try

                PanelText.Visible = False
                PanelText.Height = 100
                If FolgCheckbox.Checked AndAlso Plan_Wish_Planner_Overview.Created AndAlso DataGridView1.FirstDisplayedScrollingColumnIndex > -1 AndAlso e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then
                    Plan_Wish_Planner_Overview.DataGridView1.HorizontalScrollingOffset = DataGridView1.HorizontalScrollingOffset
                    Plan_Wish_Planner_Overview.DataGridView3.HorizontalScrollingOffset = DataGridView1.HorizontalScrollingOffset
                End If

            Catch ex As Exception
            End Try
        End If

        Try
            ' Vertical sync between DataGridView1 and dgvSaldiBig runs in the direction set by the
            ' sender's Name. The reverse direction also needs the target row to be visible before
            ' it becomes the first displayed row.
            If dgvSaldiBig.Visible AndAlso dgvSaldiBig.Rows.Count >= DataGridView1.FirstDisplayedScrollingRowIndex AndAlso sender.name = "DataGridView1" AndAlso e.ScrollOrientation = ScrollOrientation.VerticalScroll Then
                dgvSaldiBig.FirstDisplayedScrollingRowIndex = DataGridView1.FirstDisplayedScrollingRowIndex
            End If
            If dgvSaldiBig.Visible AndAlso dgvSaldiBig.Rows.Count >= DataGridView1.FirstDisplayedScrollingRowIndex AndAlso sender.name = "dgvSaldiBig" AndAlso e.ScrollOrientation = ScrollOrientation.VerticalScroll AndAlso DataGridView1.Rows(dgvSaldiBig.FirstDisplayedScrollingRowIndex).Visible Then
                DataGridView1.FirstDisplayedScrollingRowIndex = dgvSaldiBig.FirstDisplayedScrollingRowIndex
            End If
        Catch ex As Exception

        End Try

        ' DataGridView3 follows DataGridView1 horizontally through the event's new offset.
        If sender.name = "DataGridView1" AndAlso e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then DataGridView3.HorizontalScrollingOffset = e.NewValue
        If ScrollControlPage = "Planner" AndAlso dgvSaldiBig.Visible AndAlso sender.name = "DataGridView1" AndAlso e.ScrollOrientation = ScrollOrientation.VerticalScroll Then
            Try
                If DataGridView1.FirstDisplayedScrollingRowIndex > -1 Then
                    dgvSaldiBig.FirstDisplayedScrollingRowIndex = DataGridView1.FirstDisplayedScrollingRowIndex
                End If
            Catch ex As Exception

            End Try
        End If

        If ScrollControlPage = "Planner" Then ScrollControlPage = ""

    End Sub

    ''' <summary>
    ''' A DatToCount of 0 is taken from the current cell's column header Tag when that cell lies
    ''' within the displayed columns. Otherwise it comes from the first displayed column, and with
    ''' no displayed column nothing is queued.
    ''' </summary>
    Public Sub Normtimer(ByVal Id1 As String, Optional DatToCount As Integer = 0)

        If DatToCount = 0 Then
            If DataGridView1.CurrentCell IsNot Nothing AndAlso DataGridView1.CurrentCell.ColumnIndex >= DataGridView1.FirstDisplayedScrollingColumnIndex AndAlso DataGridView1.CurrentCell.ColumnIndex <= Plan_new_OversigtLon.GetLastDisplayedScrollingColumnIndex(DataGridView1) Then
                DatToCount = DataGridView1.Columns(DataGridView1.CurrentCell.ColumnIndex).HeaderCell.Tag
            ElseIf DataGridView1.FirstDisplayedScrollingColumnIndex > -1 Then
                DatToCount = DataGridView1.Columns(DataGridView1.FirstDisplayedScrollingColumnIndex).HeaderCell.Tag
            Else
                Exit Sub
            End If
        End If


        ' A numeric Id1 is wrapped in commas so it can later be matched as a whole token. For
        ' example, Id1 "5" with DatToCount D gives the Tag "D|,5,".
        If IsNumeric(Id1) Then
            Timer_Normtimer_begin_dowork.Tag = DatToCount & "|," & Id1 & ","
        Else
            Timer_Normtimer_begin_dowork.Tag = DatToCount & "|" & Id1
        End If
        ' The tick handler is called directly, so the request is queued and the work started at
        ' once.
        Timer_Normtimer_begin_dowork_Tick()
        Plan_Wish_Planner_Overview.CheckUsers("")
    End Sub

    Private Sub Timer_Normtimer_begin_dowork_Tick() Handles Timer_Normtimer_begin_dowork.Tick

        ' BGWorker is replaced by a new worker on each call, and that also rewires its
        ' Handles-bound completion handler.
        Timer_Normtimer_begin_dowork.Enabled = True
        BGWorker = New BackgroundWorker

        ' NormId1ToDO is a queue separated by Chr(255). A request already contained in it is not
        ' added again.
        If InStr(NormId1ToDO, Timer_Normtimer_begin_dowork.Tag) = 0 Then
            NormId1ToDO += Chr(255) & Timer_Normtimer_begin_dowork.Tag
        End If
        If BGWorker.IsBusy Then
            Timer_Normtimer_begin_dowork.Tag = 0
            BGWorker.WorkerSupportsCancellation = True
            BGWorker.CancelAsync()

            Exit Sub
        End If
        If NormId1ToDO = "" Then Exit Sub
        ' The first queued entry is taken and removed from the queue.
        Dim spl1() As String = NormId1ToDO.Trim(Chr(255)).Split(Chr(255))


        NormId1ToDO = NormId1ToDO.Replace(Chr(255) & spl1(0), "")

        For y = 0 To DataGridView1.Rows.Count - 1
            ' A row matches if its id equals the entry, if the comma-wrapped entry contains ",0,"
            ' (which matches every row), or if it contains the comma-wrapped id. For example,
            ' "D|,5," wrapped becomes ",D|,5,,", which contains ",5,". Each matching row gets
            ' exactly one leading "*" in Id1_Timer(y, 2), and its id is collected for the saldi
            ' refresh.
            If Id1_Timer(y, 0) = spl1(0) OrElse spl1(0) = ",0," OrElse InStr("," & spl1(0) & ",", ",0,") > 0 OrElse InStr("," & spl1(0) & ",", "," & Id1_Timer(y, 0) & ",") > 0 Then
                If Id1_Timer(y, 2) IsNot Nothing Then Id1_Timer(y, 2) = "*" & Id1_Timer(y, 2).ToString.Replace("*", "")
                If dgvSaldiBig.Visible Then
                    UpdateSaldiId1s += Id1_Timer(y, 0) & ","
                End If


            End If
        Next
        ' Nudging the row-header width forces the row headers to lay out and repaint, so the
        ' markers appear. Timer_Norm_Working repeats this every second while the work runs.
        DataGridView1.RowHeadersWidth += 1
        DataGridView1.RowHeadersWidth -= 1
        ' The entry is passed as the worker's argument, and then the start timer is stopped.
        BGWorker.RunWorkerAsync(spl1(0))
        Timer_Normtimer_begin_dowork.Enabled = False
        Timer_Norm_Working.Interval = 1000
        Timer_Norm_Working.Enabled = True

    End Sub
    Private Sub Timer_Normtimer_Working() Handles Timer_Norm_Working.Tick

        DataGridView1.RowHeadersWidth += 1
        DataGridView1.RowHeadersWidth -= 1

    End Sub

    Private Sub backWorker_RunWorkerCompleted() Handles BGWorker.RunWorkerCompleted

        ' The repaint and the saldi refresh happen only when the queue is empty. The refresh
        ' receives the ids collected while queuing.
        If NormId1ToDO = "" Then

            Timer_Norm_Working.Enabled = False
            Try
                DataGridView1.RowHeadersWidth += 1
                DataGridView1.RowHeadersWidth -= 1

            Catch ex As Exception

            End Try

            If dgvSaldiBig.Visible Then
                GetSaldi.GetSaldiBackGround(dgvSaldiBig.Tag, DateForCountNorm, 0, UpdateSaldiId1s.Trim(","), Me)
            End If
        End If
        ' The working timer is stopped whether or not the queue is empty.
        Timer_Norm_Working.Enabled = False

    End Sub

End Class
