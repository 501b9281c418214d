' Fills the overview grid (DataGridView1) from the planner form's grid
' (Plan_Wish_Planner.DataGridView1), where each overview row is a function described by
' FunktionValue and each column is a day whose date string sits in the header cell's Tag.
' UdfyldDGV walks rows, then columns: it picks a day rate for the row, finds the planner cells
' whose Tag names the function, and writes the visible ids into the cell Value while the cell Tag
' keeps every id, separated by Chr(255). Rows of kind Text and Import, and the row whose id is
' "-1", each take their own path. The "-1" row uses ids gathered by the rows processed before it.
' After filling, rows taller than the maximized grid are shrunk with smaller fonts, and CheckUsers
' runs CheckConflict over the same columns.
Imports NORNETIX.Plan_Wish_Planner

Partial Public Class Plan_Wish_Planner_Overview
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the last result of CheckConflict and is replaced each time CheckUsers runs.
    ''' </summary>
    Dim Conflict As String
    ''' <summary>
    ''' Indexed as (column, row, slot). Slot 0 holds the day rate chosen for the cell, slot 1 holds
    ''' the count of planner rows that matched the function, and slot 2 holds the text shown for
    ''' Import rows. Being Shared, one array serves every instance of the form.
    ''' </summary>
    Public Shared FunktionCellValue(,,) As String
    Friend WithEvents TextBox As System.Windows.Forms.TextBox

    ''' <summary>
    ''' ColmnToUpdate is a dash-separated list of column indexes, and an empty string refills every
    ''' column. For example, "2-5" is wrapped to "-2-5-", so column 5 matches "-5-" while column 1
    ''' finds no "-1-" and is skipped.
    ''' </summary>
    Public Sub UdfyldDGV(Optional ColmnToUpdate As String = "")

        Dim sw As New Stopwatch()
        sw.Start()

        Dim savetop As Integer
        Dim saveleft As Integer
        Dim saveheight As Integer
        Dim savewidth As Integer
        ' The form is briefly maximized only to read the grid height at full size, and then its
        ' position and size are restored. dgvHeight is later the limit above which a row's font is
        ' shrunk.
        savetop = Me.Top
        saveleft = Me.Left
        saveheight = Me.Height
        savewidth = Me.Width
        Me.WindowState = FormWindowState.Maximized
        Dim dgvHeight As Integer = DataGridView1.Height
        Me.WindowState = FormWindowState.Normal
        Me.Top = savetop
        Me.Left = saveleft
        Me.Height = saveheight
        Me.Width = savewidth

        Dim dato As Date

        ' Built once per call, not once per row, so each column's string collects
        ' Chr(255)-terminated ids from every row processed so far. The "-1" row reads it to leave
        ' those people out.
        Dim Funktionweek(DataGridView1.Columns.Count - 1) As String

        Dim DownAllDatesAtEndOfPage As String


        For f = 0 To DataGridView1.Rows.Count - 1

            ' The start day comes from column 0 on every pass. DayOfWeek counts Sunday as 0, so
            ' subtracting 1 and mapping -1 to 6 gives Monday = 0 through Sunday = 6.
            dato = datetodato(DataGridView1.Columns(0).HeaderCell.Tag, "")
            Dim funidag1 As Integer = dato.DayOfWeek - 1
            If funidag1 = -1 Then funidag1 = 6

            For i = 0 To DataGridView1.Columns.Count - 1

                Dim arraysatserSpl() As String

                ' Everything below runs only for the columns selected by ColmnToUpdate; the other
                ' cells keep their old Value and Tag.
                If ColmnToUpdate = "" OrElse InStr("-" & ColmnToUpdate & "-", "-" & CStr(i) & "-") > 0 Then
                    ' Week parity test: for week 10, 10/2 = 5.0 equals CInt 5, so the week counts
                    ' as even; for week 11, 5.5 differs from CInt(5.5) = 6, so it counts as odd.
                    ' On even weeks column 4's dash-separated rates lead the joined list and day
                    ' indexes read from its front; on odd weeks column 5's rates lead.
                    If Math.Round(Date2Weeknumber(datetodato(DataGridView1.Columns(i).HeaderCell.Tag, "")) / 2, 1) = CInt(Date2Weeknumber(datetodato(DataGridView1.Columns(i).HeaderCell.Tag, "")) / 2) Then
                        arraysatserSpl = (FunktionValue(f, 4) & "-" & FunktionValue(f, 5)).Split("-")
                    Else
                        arraysatserSpl = (FunktionValue(f, 5) & "-" & FunktionValue(f, 4)).Split("-")
                    End If

                    ' Value and Tag are cleared first so that the appends below start from an
                    ' empty cell on every refill.
                    DataGridView1.Rows(f).Cells(i).Value = ""
                    DataGridView1.Rows(f).Cells(i).Tag = ""

                    ' When field 19 is "True", the function id is added to this column's Lock
                    ' string. A search for the dash-wrapped id keeps it from being appended twice.
                    If FunktionValue(f, 19) = "True" Then
                        If InStr(Lock(i), "-" & FunktionValue(f, 0) & "-") = 0 Then Lock(i) = Lock(i) & FunktionValue(f, 0) & "-"
                    End If

                    ' Import rows show the prepared text from slot 2 as it stands, with wrapping
                    ' on for the cell.
                    If FunktionValue(f, 8) = "Import" Then

                        DataGridView1.Rows(f).Cells(i).Value = FunktionCellValue(i, f, 2)
                        DataGridView1.Rows(f).Cells(i).Style.WrapMode = DataGridViewTriState.True

                    End If


                    ' Only ordinary function rows get a day rate and a scan of the planner grid;
                    ' Text and Import rows skip this block.
                    If FunktionValue(f, 8) <> "Text" AndAlso FunktionValue(f, 8) <> "Import" Then
                        If Not FunktionValue(f, 4).ToString = "" Then

                            ' The day index assumes one column per consecutive day. For example,
                            ' if column 0 is a Wednesday, funidag1 is 2, and column 5 gives (2 +
                            ' 5) Mod 7 = 0, which is Monday.
                            Dim funidag As Integer = (funidag1 + i) Mod 7

                            FunktionCellValue(i, f, 0) = arraysatserSpl(funidag)
                            ' On a holiday (Helligdage(i, 4) not empty) the rate is taken from
                            ' slot 6, the Sunday position. A date listed in TaelSomAndenDag
                            ' overrides both this and the normal weekday.
                            If Helligdage(i, 4) = "" OrElse InStr(TaelSomAndenDag, CStr(DataGridView1.Columns(i).HeaderCell.Tag)) > 0 Then
                                If InStr(TaelSomAndenDag, CStr(DataGridView1.Columns(i).HeaderCell.Tag)) > 0 Then
                                    ' TaelSomAndenDag holds "-"-separated entries of the form
                                    ' "headerTag;dayIndex". The entry whose tag equals this
                                    ' column's header supplies the day index into the rates.
                                    Dim SomandenDagArray() As String = TaelSomAndenDag.Split("-")
                                    For g = 0 To SomandenDagArray.Length - 1
                                        Dim someSpl() As String = SomandenDagArray(g).Split(";")

                                        If someSpl(0) = DataGridView1.Columns(i).HeaderCell.Tag Then
                                            FunktionCellValue(i, f, 0) = arraysatserSpl(CInt(someSpl(1)))

                                        End If

                                    Next
                                Else
                                    FunktionCellValue(i, f, 0) = arraysatserSpl(funidag)
                                End If
                            Else
                                FunktionCellValue(i, f, 0) = arraysatserSpl(6)
                            End If
                        End If

                        Dim hasdelwindow As Boolean = False
                        Dim DataTextS As String = TheDaysText(i)

                        Dim k As Integer = 0
                        ' Scans every row of the planner grid in the same column. A planner cell
                        ' Tag names this function when it contains Chr(255) or Chr(254) directly
                        ' followed by the function id and "|".
                        For yy = 0 To Plan_Wish_Planner.DataGridView1.Rows.Count - 1

                            Dim cellvalue As String = Plan_Wish_Planner.DataGridView1.Rows(yy).Cells(i).Tag

                            If InStr(Plan_Wish_Planner.DataGridView1.Rows(yy).Cells(i).Tag, Chr(255) & FunktionValue(f, 0) & "|") > 0 OrElse
                                InStr(Plan_Wish_Planner.DataGridView1.Rows(yy).Cells(i).Tag, Chr(254) & FunktionValue(f, 0) & "|") > 0 Then

                                ' After the split on Chr(255), element 0 is the person id used
                                ' throughout below, and element 1 carries the function and code
                                ' data that follow it.
                                Dim arraycellvalue() As String = Plan_Wish_Planner.DataGridView1.Rows(yy).Cells(i).Tag.ToString.Split(Chr(255))

                                If DataGridView1.Rows(f).Cells(i).Value Is Nothing Then DataGridView1.Rows(f).Cells(i).Value = ""

                                ' Both the person id and this cell's Tag are wrapped in Chr(255)
                                ' delimiters, so the person is added only once per cell and id 12
                                ' cannot match inside 123.
                                If InStr(Chr(255) & DataGridView1.Rows(f).Cells(i).Tag & Chr(255), Chr(255) & arraycellvalue(0) & Chr(255)) = 0 Then

                                    ' The person is left out of Funktionweek only when element 1
                                    ' contains "|001" at its end or before a comma, and no "|"
                                    ' remains after "|||001" is removed. For example, "|||001" is
                                    ' excluded, while "4|2|||001" is still recorded.
                                    If InStr(arraycellvalue(1) & ",", "|001,") <= 0 OrElse arraycellvalue(1).Replace("|||001", "").IndexOf("|") <> -1 Then
                                        Funktionweek(i) += arraycellvalue(0) & Chr(255)
                                    End If


                                    Dim FreeString As String = ""

                                    ' For FreeCode rows, the code found in the planner tag is
                                    ' compared with the function's standard code for that weekday.
                                    ' Only the part after the first "|" of the standard code is
                                    ' kept, so "3|AB" becomes "AB". A code that matches the
                                    ' standard is therefore hidden, and a deviating code is shown
                                    ' after a space.
                                    If FunktionValue(f, 8) = "FreeCode" Then
                                        FreeString = FindCodeFromFunktion(Plan_Wish_Planner.DataGridView1.Rows(yy).Cells(i).Tag, FunktionValue(f, 0))
                                        Dim StandFreeString As String = ""
                                        StandFreeString = GetStandardCodeFromFunk2(FunktionValue(f, 0), datetodato(DataGridView1.Columns(i).HeaderCell.Tag, "").DayOfWeek, FunktionValue, DataGridView1.Columns(i).HeaderCell.Tag, "", Plan_Wish_Planner.plannr).ToString
                                        StandFreeString = StandFreeString.Substring(StandFreeString.IndexOf("|") + 1, StandFreeString.Length - StandFreeString.IndexOf("|") - 1)

                                        If StandFreeString <> FreeString Then
                                            FreeString = PresentCode("|" & FreeString, 1, DataGridView1.Columns(i).HeaderCell.Tag, False)
                                            If FreeString <> "" Then FreeString = " " & FreeString
                                        Else
                                            FreeString = ""
                                        End If

                                    End If

                                    Dim FunktionGruppe As String = Plan_Wish_Planner.ComboBoxGruppe.SelectedValue.ToString
                                    Dim ComboBoxGruppeGet As String = Plan_Wish_Planner.ComboBoxGruppe.SelectedValue.ToString

                                    hasdelwindow = False
                                    ' ShowPersonView2 decides visibility only. A visible person is
                                    ' added to the Value text, but the id is appended to the Tag
                                    ' in both branches below, so the Tag always lists every
                                    ' matched person.
                                    If ShowPersonView2(arraycellvalue(0), i, f, "x", "x", "x") = True Then

                                        If DataGridView1.Rows(f).Cells(i).Value.ToString <> "" Then
                                            DataGridView1.Rows(f).Cells(i).Value = DataGridView1.Rows(f).Cells(i).Value & System.Environment.NewLine

                                        End If
                                        Dim Addtext As String


                                        Addtext = GetTextForFunktion(TheDaysText(i), FunktionValue(f, 0), arraycellvalue(0), False)


                                        Dim TimeStar As String = ""
                                        ' A star marks a person whose id appears as a
                                        ' comma-wrapped token in TimelonnedeSingleday for this
                                        ' column.
                                        If InStr(Plan_Wish_Planner.TimelonnedeSingleday(i), "," & arraycellvalue(0) & ",") > 0 Then TimeStar = "*"

                                        Dim TestInID As String = Id1toID(arraycellvalue(0), TimeStar) & FreeString & Addtext
                                        ' Spaces become non-breaking Chr(160), so a long entry
                                        ' wraps only at the explicit line breaks between people.
                                        TestInID = TestInID.Replace(" ", Chr(160))

                                        DataGridView1.Rows(f).Cells(i).Value = DataGridView1.Rows(f).Cells(i).Value & TestInID


                                        hasdelwindow = True
                                    Else
                                        hasdelwindow = False
                                    End If
                                    If DataGridView1.Rows(f).Cells(i).Tag Is Nothing Then DataGridView1.Rows(f).Cells(i).Tag = ""
                                    If hasdelwindow = True Then
                                        If DataGridView1.Rows(f).Cells(i).Tag.ToString <> "" Then
                                            DataGridView1.Rows(f).Cells(i).Tag = DataGridView1.Rows(f).Cells(i).Tag & Chr(255)

                                        End If


                                        DataGridView1.Rows(f).Cells(i).Tag = DataGridView1.Rows(f).Cells(i).Tag & arraycellvalue(0)
                                    Else
                                        If DataGridView1.Rows(f).Cells(i).Tag.ToString <> "" Then
                                            DataGridView1.Rows(f).Cells(i).Tag += Chr(255)

                                        End If


                                        DataGridView1.Rows(f).Cells(i).Tag += arraycellvalue(0)

                                    End If
                                End If
                                ' k counts every matching planner row, including ones skipped as
                                ' duplicates, and the count is stored in slot 1 of
                                ' FunktionCellValue.
                                k += 1
                            End If
                        Next

                        FunktionCellValue(i, f, 1) = k
                    End If


                    ' Text rows list every person whose CellValue text for this column is not
                    ' blank. Each one is prepended to the Value and the Tag, so the result is in
                    ' reverse planner order.
                    If FunktionValue(f, 8) = "Text" OrElse FunktionValue(f, 0) = "-1" Then

                        For yy = 0 To Plan_Wish_Planner.DataGridView1.Rows.Count - 1

                            If FunktionValue(f, 8) = "Text" Then
                                If Not CellValue(yy, i, 2) Is Nothing AndAlso Not CellValue(yy, i, 2).Trim = "" Then
                                    Dim HasDelWindowDate As Boolean = False
                                    If ShowPersonView2(RowValue(yy, 0), i, f, "x", "x", "x") = True Then
                                        Dim timestjerne As String = ""
                                        If InStr(Plan_Wish_Planner.TimelonnedeSingleday(i), "," & RowValue(yy, 0) & ",") > 0 Then timestjerne = "*"

                                        If Not DataGridView1.Rows(f).Cells(i).Value Is Nothing AndAlso DataGridView1.Rows(f).Cells(i).Value.ToString <> "" Then DataGridView1.Rows(f).Cells(i).Value = System.Environment.NewLine & DataGridView1.Rows(f).Cells(i).Value
                                        DataGridView1.Rows(f).Cells(i).Value = Id1toID(RowValue(yy, 0), timestjerne) & DataGridView1.Rows(f).Cells(i).Value

                                        HasDelWindowDate = True
                                    Else
                                        HasDelWindowDate = False
                                    End If
                                    If HasDelWindowDate = True Then
                                        If DataGridView1.Rows(f).Cells(i).Tag.ToString <> "" Then
                                            DataGridView1.Rows(f).Cells(i).Tag = Chr(255) & DataGridView1.Rows(f).Cells(i).Tag

                                        End If
                                        DataGridView1.Rows(f).Cells(i).Tag = RowValue(yy, 0) & DataGridView1.Rows(f).Cells(i).Tag


                                    Else
                                        If DataGridView1.Rows(f).Cells(i).Tag.ToString <> "" Then
                                            DataGridView1.Rows(f).Cells(i).Tag += Chr(255)

                                        End If
                                        DataGridView1.Rows(f).Cells(i).Tag += RowValue(yy, 0)
                                    End If

                                End If
                            End If


                            ' The "-1" row collects people not yet placed that day, as long as
                            ' NormSats for the person is not "-1". Its ids are always written to
                            ' the grid's last row, whatever index this row has.
                            If FunktionValue(f, 0) = "-1" AndAlso InStr(Chr(255) & Funktionweek(i), Chr(255) & RowValue(yy, 0) & Chr(255)) = 0 AndAlso NormSats(yy, i, 1) <> "-1" Then
                                Dim Addtext As Boolean = False

                                If ShowPersonView2(RowValue(yy, 0), i, f, "x", "x", "x") = True Then

                                    If Not DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(i).Value Is Nothing AndAlso DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(i).Value.ToString <> "" Then DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(i).Value += System.Environment.NewLine
                                    Dim timestjerne As String = ""
                                    If InStr(Plan_Wish_Planner.TimelonnedeSingleday(i), "," & RowValue(yy, 0) & ",") > 0 Then timestjerne = "*"

                                    DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(i).Value = DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(i).Value & Id1toID(RowValue(yy, 0), timestjerne)

                                    Addtext = True
                                Else
                                    Addtext = False
                                End If

                                If Addtext = True Then
                                    If DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(i).Tag.ToString <> "" Then DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(i).Tag += Chr(255)
                                    DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(i).Tag = DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(i).Tag & RowValue(yy, 0)
                                Else
                                    If DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(i).Tag.ToString <> "" Then DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(i).Tag += Chr(255)
                                    DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(i).Tag = DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(i).Tag & RowValue(yy, 0)

                                End If


                            End If

                            ' After the last planner row, the last grid row's Value is replaced by
                            ' text built from its accumulated Tag, so the ids appended to the
                            ' Value just above are not what is finally shown.
                            If FunktionValue(f, 0) = "-1" AndAlso yy = Plan_Wish_Planner.DataGridView1.Rows.Count - 1 Then

                                DownAllDatesAtEndOfPage = GetTextForFunktionFromTag(TheDaysText(i), FunktionValue(DataGridView1.Rows.Count - 1, 0), DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(i).Tag, DataGridView1.Rows.Count - 1, i, DataGridView1.Columns(i).HeaderCell.Tag)
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(i).Value = DownAllDatesAtEndOfPage

                            End If
                        Next

                    End If


                    Dim TextInFunk As String

                    ' Text attached to the function for this day is appended under any people
                    ' already listed, with spaces made non-breaking.
                    TextInFunk = GetTextForFunktion(TheDaysText(i), FunktionValue(f, 0), 0, False)
                    TextInFunk = TextInFunk.Replace(" ", Chr(160))

                    If TextInFunk <> "" Then


                        If DataGridView1.Rows(f).Cells(i).Value.ToString <> "" Then
                            DataGridView1.Rows(f).Cells(i).Value += vbCrLf & TextInFunk
                        Else
                            DataGridView1.Rows(f).Cells(i).Value = TextInFunk
                        End If


                    End If


                    ' The tooltip repeats the full cell text, which stays readable when a shrunken
                    ' font makes the cell hard to read.
                    DataGridView1.Rows(f).Cells(i).ToolTipText = DataGridView1.Rows(f).Cells(i).Value


                End If
            Next

            ' The row is sized to its new content before its height is compared with the limit
            ' below.
            DataGridView1.AutoResizeRow(f)

            Dim unsetheight As Boolean = False
            For i = 0 To DataGridView1.Columns.Count - 1
                If ColmnToUpdate = "" OrElse InStr("-" & ColmnToUpdate & "-", "-" & CStr(i) & "-") > 0 Then
                    Dim CheckHeight As Integer = DataGridView1.Rows(f).Height
                    ' The TextBox exists only to supply a Graphics object for measuring, and it is
                    ' disposed at the end of each column.
                    Dim box As New TextBox
                    box.WordWrap = False
                    box.Multiline = True


                    ' The text is measured only when the row is taller than the maximized grid
                    ' less 62 pixels, with the column width used as the wrapping width.
                    If CheckHeight > dgvHeight - 62 Then
                        Dim g As Graphics = box.CreateGraphics

                        box.Text = DataGridView1.Rows(f).Cells(i).Value.ToString
                        box.Font = DataGridView1.DefaultCellStyle.Font

                        Dim measuredSize As SizeF = g.MeasureString(DataGridView1.Rows(f).Cells(i).Value.ToString.Replace(Chr(13), vbCrLf), DataGridView1.DefaultCellStyle.Font, DataGridView1.Columns(i).Width)

                        Dim sizef2 As SizeF
                        Dim FontSize As Double
                        Dim sizesmal As Double
                        If CInt(measuredSize.Height) > dgvHeight - 62 Then

                            FontSize = 8.25
                            sizesmal = 0
                            ' The font sizes 8.25, 6 and 5 are tried in turn until the measured
                            ' height is under the limit. If none fits, the cell keeps size 5, the
                            ' last one tried.
                            Do Until sizesmal = 3
                                If sizesmal = 0 Then FontSize = 8.25
                                If sizesmal = 1 Then FontSize = 6
                                If sizesmal = 2 Then FontSize = 5
                                DataGridView1.Rows(f).Cells(i).Style.Font = New Font(DataGridView1.DefaultCellStyle.Font.FontFamily, FontSize)
                                sizef2 = g.MeasureString(DataGridView1.Rows(f).Cells(i).Value.ToString.Replace(Chr(13), vbCrLf), DataGridView1.Rows(f).Cells(i).Style.Font, DataGridView1.Columns(i).Width)
                                unsetheight = True

                                Dim rowheight As Integer = DataGridView1.Rows(f).Height

                                If sizef2.Height < dgvHeight - 61 Then
                                    Exit Do
                                End If

                                sizesmal += 1
                            Loop
                        End If

                        g.Dispose()
                    End If
                    box.Dispose()
                End If
            Next


            ' A row whose font changed is auto-sized again so that its height follows the smaller
            ' text.
            If unsetheight Then
                DataGridView1.AutoResizeRow(f)
            End If
        Next


        sw.Stop()
        Dim time As Integer = CInt(sw.ElapsedMilliseconds)

        ' The last row is resized again because the "-1" row writes into it after its own pass.
        If DataGridView1.Rows.Count > 0 Then DataGridView1.AutoResizeRow(DataGridView1.Rows.Count - 1)

        DataGridView1_ColumnWidthChanged(-1)

        ' Conflict checking runs only after all rows are filled, and it uses the same column
        ' selection.
        CheckUsers(ColmnToUpdate)

    End Sub

    Public Sub CheckUsers(Optional ColmnToUpdate As String = "")

        ' CheckConflict compares this grid with the planner grid for the selected columns, and
        ' Refresh then repaints the grid with the new result stored in Conflict.
        Conflict = CheckConflict(DataGridView1, Plan_Wish_Planner.DataGridView1, ColmnToUpdate)

        DataGridView1.Refresh()

    End Sub
End Class
