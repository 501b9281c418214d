' Shows a per-person rotation-plan popup over the week cycle set in AntalUger. The popup can be
' reopened from another start week, printed, or mailed as an HTML table. ShowSporPopup reads the
' person's shifts from the form's CellValue array and per-week hours and norm from
' CalculateNormPerWeek. It turns the chosen start date into an offset within the cycle and fills
' one grid row per week plus a total row. The field _sporPopupForm keeps at most one popup open.
' Closures inside the method share the grid, the row index, the cycle length and a flag that stops
' the popup closing while a dialog it opened is showing.
Imports System.Drawing.Printing
Imports System.Text

Partial Public Class Udrul_Admin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The popup currently open, if any. A new call to ShowSporPopup closes it first. Its
    ''' FormClosed handler clears this field only while it still refers to that same popup.
    ''' </summary>
    Private _sporPopupForm As Form

    Public Class ArgumentType
        Public Row As Integer
    End Class
    Public Class ArgumentTypeUserCode
        Public PersonNorm As Norm.ReturnStruct
        Public Result() As Object
        Public Row As Integer
        Public DGV2 As DataGridView
        Public Id1 As String
        Public DatStart As Integer
        Public CellValue(,,) As String
    End Class

    ''' <summary>
    ''' Shows a popup with the rotation plan of the given row in DataGridView2.
    ''' </summary>
    Private Sub ShowSporPopup(rowIndex As Integer)
        ' Close existing popup if open
        If _sporPopupForm IsNot Nothing Then
            ' Any exception from closing the previous popup is swallowed so a new popup can still
            ' open. Closing it runs its FormClosed handler, which disposes it.
            Try : _sporPopupForm.Close() : Catch : End Try
            _sporPopupForm = Nothing
        End If

        ' The cycle length in weeks. A value below 1 shows no popup, which also keeps the later
        ' Mod operations from dividing by zero.
        Dim antalUgerInt As Integer = CInt(AntalUger.Value)
        If antalUgerInt < 1 Then Return

        ' Get person name
        Dim personNavn As String = ""
        ' The row header of DataGridView2 holds the name used for the popup caption, the title
        ' label and the mail subject. A null header leaves it blank.
        If DataGridView2.Rows(rowIndex).HeaderCell.Value IsNot Nothing Then
            personNavn = DataGridView2.Rows(rowIndex).HeaderCell.Value.ToString()
        End If

        ' KeyPreview lets the Escape handler fire even while the grid has focus. TopMost keeps the
        ' popup above the main form.
        Dim popup As New Form With {
            .FormBorderStyle = FormBorderStyle.FixedToolWindow,
            .ShowInTaskbar = False,
            .StartPosition = FormStartPosition.Manual,
            .Text = personNavn,
            .TopMost = True,
            .KeyPreview = True
        }

        ' === Titelbar used for printing or other options ===
        Dim titleBar As New Panel() With {
            .Dock = DockStyle.Top,
            .Height = 32
        }
        Dim titleLabel As New Label() With {
            .Text = personNavn,
            .Font = New Font(DataGridView2.Font.FontFamily, 10, FontStyle.Bold),
            .Dock = DockStyle.Fill,
            .TextAlign = ContentAlignment.MiddleLeft,
            .Padding = New Padding(4, 0, 0, 0)
        }
        ' Docked right inside the title bar, so the label fills whatever width the two buttons
        ' leave.
        Dim printBtn As New PillButton() With {
            .Text = "Print...",
            .Dock = DockStyle.Right,
            .Width = 80,
            .IsToggle = False,
            .ActiveColor = VagtplanColors.PillBlue,
            .IsActive = True
        }
        Dim emailBtn As New PillButton() With {
            .Text = "Send på mail",
            .Dock = DockStyle.Right,
            .Width = 100,
            .IsToggle = False,
            .ActiveColor = VagtplanColors.PillTeal,
            .IsActive = True
        }
        titleBar.Controls.Add(titleLabel)
        titleBar.Controls.Add(printBtn)
        titleBar.Controls.Add(emailBtn)

        ' === Date picker for selecting start-uge ===
        Dim datePanel As New Panel() With {
            .Dock = DockStyle.Top,
            .Height = 32
        }
        Dim dateLabel As New Label() With {
            .Text = "Udrul fra:",
            .Dock = DockStyle.Left,
            .Width = 70,
            .TextAlign = ContentAlignment.MiddleLeft,
            .Padding = New Padding(4, 0, 0, 0)
        }
        ' Starts at the first day of the current week, so the offset and week numbers are computed
        ' from a week boundary.
        Dim datePicker As New DateTimePicker() With {
            .Format = DateTimePickerFormat.Short,
            .Dock = DockStyle.Left,
            .Width = 110,
            .Value = DatoHelper.FindFirstDateInWeek(DateTime.Now)
        }
        datePanel.Controls.Add(datePicker)
        datePanel.Controls.Add(dateLabel)

        ' DataGridView for rulleplan detail
        Dim dgv As New DataGridView() With {
            .AllowUserToAddRows = False,
            .AllowUserToDeleteRows = False,
            .ReadOnly = True,
            .EnableHeadersVisualStyles = False,
            .RowHeadersWidth = 120,
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize,
            .ScrollBars = ScrollBars.Both,
            .Dock = DockStyle.Fill
        }

        ' Set cell style for text wrapping
        dgv.DefaultCellStyle.WrapMode = DataGridViewTriState.True
        ' Wrapping together with AllCells row auto-sizing lets multi-line shift text make a row
        ' taller instead of being cut off.
        dgv.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
        dgv.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

        ' Add columns for weekdays
        Dim dayNames() As String = {"Man", "Tir", "Ons", "Tor", "Fre", "Lør", "Søn"}
        ' Columns 0 to 6 are Monday to Sunday. Columns 5 and 6 get a light blue header, which only
        ' shows because EnableHeadersVisualStyles is False. The mail export repeats this colouring
        ' by the same indices.
        For i = 0 To 6
            dgv.Columns.Add("Dag" & i, dayNames(i))
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            dgv.Columns(i).Width = 100
            If i >= 5 Then
                dgv.Columns(i).HeaderCell.Style.BackColor = Color.LightBlue
            End If
        Next

        ' Add columns for Timer, Norm og Balance
        dgv.Columns.Add("Timer", "Timer")
        ' Columns 7, 8 and 9 are addressed by fixed index here, in the row fill, in the total row
        ' and in the date-change refresh, so adding a column before them shifts all of those.
        dgv.Columns(7).SortMode = DataGridViewColumnSortMode.NotSortable
        dgv.Columns(7).Width = 60
        dgv.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns(7).HeaderCell.Style.BackColor = Color.FromArgb(240, 240, 240)

        dgv.Columns.Add("Norm", "Norm")
        dgv.Columns(8).SortMode = DataGridViewColumnSortMode.NotSortable
        dgv.Columns(8).Width = 60
        dgv.Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns(8).HeaderCell.Style.BackColor = Color.FromArgb(240, 240, 240)

        dgv.Columns.Add("Balance", "Balance")
        dgv.Columns(9).SortMode = DataGridViewColumnSortMode.NotSortable
        dgv.Columns(9).Width = 65
        dgv.Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns(9).HeaderCell.Style.BackColor = Color.FromArgb(240, 240, 240)

        ' Calculate norm data per week
        Dim normPerWeek As List(Of Tuple(Of Decimal, Decimal, Decimal)) = CalculateNormPerWeek(rowIndex, datePicker.Value, antalUgerInt)

        ' Use selected start-date from date picker
        Dim selectedStartDate As DateTime = datePicker.Value
        Dim startDateFormFrom As DateTime = selectedStartDate

        ' Try to find the datestart to compute the start uge nummer offset.
        Try
            ' TextBox1.Tag holds the date the cycle counts from, snapped to its week start. If the
            ' tag is missing or does not parse, the exception is swallowed and the start stays
            ' equal to the selected date, which gives an offset of 0.
            startDateFormFrom = DatoHelper.FindFirstDateInWeek(DatoHelper.datetodato(TextBox1.Tag.ToString, ""))
        Catch
        End Try
        ' Whole weeks between the cycle start and the selected week. Floor matters for dates
        ' before the cycle start: -21 days gives -3, and -10 days gives -2 rather than -1.
        Dim startUgeNummerOffset As Integer = CInt(Math.Floor((selectedStartDate - startDateFormFrom).Days / 7))

        ' Wraps the offset into 0..antalUger-1, because VB Mod keeps the sign of the dividend.
        ' With 4 weeks and an offset of -3: -3 Mod 4 = -3, then (-3 + 4) Mod 4 = 1.
        startUgeNummerOffset = ((startUgeNummerOffset Mod antalUgerInt) + antalUgerInt) Mod antalUgerInt
        ' Add rows for each week (one per rul-uge in the cycle)
        For i As Integer = 1 To antalUgerInt
            ' One row per cycle week in calendar order from the selected date. The cycle week in
            ' each row is rotated by the offset. With an offset of 1 and 4 weeks, the rows show
            ' cycle weeks 2, 3, 4, 1.
            Dim newRowIdx As Integer = dgv.Rows.Add()

            ' Rul-uge index (0 to antalUger - 1)
            Dim rulUgeIndex As Integer = (i - 1 + startUgeNummerOffset) Mod antalUgerInt

            ' Weeknumber for this rul-uge
            Dim thisWeekDate As DateTime = selectedStartDate.AddDays((i - 1) * 7)
            ' The header shows both the calendar week from DatoHelper and the 1-based cycle week,
            ' for example "Uge 12 (Rul uge 2)".
            Dim thisWeekNumber As Integer = DatoHelper.Date2Weeknumber(thisWeekDate)
            dgv.Rows(newRowIdx).HeaderCell.Value = "Uge " & thisWeekNumber & " (Rul uge " & (rulUgeIndex + 1) & ")"

            ' Fill weekday cells
            For j As Integer = 0 To 6

                ' CellValue is indexed by person row, then a flat day slot across the whole cycle,
                ' then an attribute. Slot 0 of the third index is the shift text and slot 3 an
                ' HTML colour. Cycle week index 1 with Wednesday (j = 2) reads slot 1*7+2 = 9.
                Dim weekdayIndex As Integer = rulUgeIndex * 7 + j
                If CellValue(rowIndex, weekdayIndex, 0) IsNot Nothing Then
                    dgv.Rows(newRowIdx).Cells(j).Value = CellValue(rowIndex, weekdayIndex, 0)
                End If
                ' Test if any color has been defined and apply.
                Dim selectedBackGroundColor As String = CellValue(rowIndex, weekdayIndex, 3)
                If selectedBackGroundColor IsNot Nothing Then
                    ' A value that is only a single double-quote character after trimming is
                    ' treated as no colour.
                    If selectedBackGroundColor.Trim() <> """" Then
                        ' Colour strings that ColorTranslator.FromHtml cannot parse are ignored,
                        ' and the cell keeps the default background.
                        Try : dgv.Rows(newRowIdx).Cells(j).Style.BackColor = ColorTranslator.FromHtml(CellValue(rowIndex, weekdayIndex, 3).Trim) : Catch : End Try
                    End If
                End If
            Next

            ' Set Norm data for this week (if available for this rul-uge index)
            If rulUgeIndex < normPerWeek.Count Then
                ' Each tuple is (hours, norm, balance) for one cycle week, indexed by cycle week
                ' rather than by grid row. If the list is shorter than the cycle, the later weeks
                ' keep empty Timer, Norm and Balance cells.
                dgv.Rows(newRowIdx).Cells(7).Value = FormatNumber(normPerWeek(rulUgeIndex).Item1, 2)
                dgv.Rows(newRowIdx).Cells(8).Value = FormatNumber(normPerWeek(rulUgeIndex).Item2, 2)
                Dim balance As Decimal = normPerWeek(rulUgeIndex).Item3
                dgv.Rows(newRowIdx).Cells(9).Value = FormatNumber(balance, 2)
                ' A negative balance is red, a positive one dark green, and zero keeps the default
                ' colour.
                If balance < 0 Then
                    dgv.Rows(newRowIdx).Cells(9).Style.ForeColor = Color.Red
                ElseIf balance > 0 Then
                    dgv.Rows(newRowIdx).Cells(9).Style.ForeColor = Color.DarkGreen
                End If
            End If
        Next

        ' Add total row
        Dim totalRowIdx As Integer = dgv.Rows.Add()
        ' The last row is always the total row. The mail export and the date-change refresh both
        ' find it as Rows.Count - 1.
        dgv.Rows(totalRowIdx).HeaderCell.Value = "Total"
        dgv.Rows(totalRowIdx).DefaultCellStyle.Font = New Font(dgv.Font, FontStyle.Bold)
        dgv.Rows(totalRowIdx).DefaultCellStyle.BackColor = Color.FromArgb(245, 245, 245)

        ' The totals add up hours and norm over every tuple, and the balance is taken again as
        ' their difference instead of adding up Item3. Each cycle week appears in exactly one row,
        ' so the row order does not matter.
        If normPerWeek.Count > 0 Then
            Dim totalHours As Decimal = 0
            Dim totalNorm As Decimal = 0
            For Each weekData As Tuple(Of Decimal, Decimal, Decimal) In normPerWeek
                totalHours += weekData.Item1
                totalNorm += weekData.Item2
            Next
            Dim totalBalance As Decimal = totalHours - totalNorm
            dgv.Rows(totalRowIdx).Cells(7).Value = FormatNumber(totalHours, 2)
            dgv.Rows(totalRowIdx).Cells(8).Value = FormatNumber(totalNorm, 2)
            dgv.Rows(totalRowIdx).Cells(9).Value = FormatNumber(totalBalance, 2)
            If totalBalance < 0 Then
                dgv.Rows(totalRowIdx).Cells(9).Style.ForeColor = Color.Red
            ElseIf totalBalance > 0 Then
                dgv.Rows(totalRowIdx).Cells(9).Style.ForeColor = Color.DarkGreen
            End If
        End If

        ' Auto-resize rows to fit content
        dgv.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)

        ' Adding the fill grid first and the title bar last puts the title bar at the very top and
        ' the date panel below it, and the grid takes the remaining space.
        popup.Controls.Add(dgv)
        popup.Controls.Add(datePanel)
        popup.Controls.Add(titleBar)

        ' Calculate size: weekday columns + header
        Dim popupWidth As Integer = 885 + dgv.RowHeadersWidth + 40
        Dim totalRowHeight As Integer = 0
        For i As Integer = 0 To dgv.Rows.Count - 1
            totalRowHeight += dgv.Rows(i).Height
        Next
        ' The height is fixed and does not depend on the number of rows. The grid scrolls when the
        ' rows need more space.
        Dim popupHeight As Integer = 1000

        popup.Size = New Size(popupWidth, popupHeight)

        ' Position near cursor
        Dim cursorPos As Point = Cursor.Position
        Dim currentScreen As Screen = Screen.FromPoint(cursorPos)
        ' Places the popup 20 pixels right of the cursor and vertically centred on it. It flips to
        ' the left side if it would pass the right edge of the working area, then is clamped to
        ' the top and bottom edges.
        Dim popupX As Integer = cursorPos.X + 20
        Dim popupY As Integer = cursorPos.Y - popupHeight \ 2
        If popupX + popupWidth > currentScreen.WorkingArea.Right Then
            popupX = cursorPos.X - popupWidth - 20
        End If
        If popupY < currentScreen.WorkingArea.Top Then popupY = currentScreen.WorkingArea.Top
        If popupY + popupHeight > currentScreen.WorkingArea.Bottom Then popupY = currentScreen.WorkingArea.Bottom - popupHeight
        popup.Location = New Point(popupX, popupY)

        ' Shared by the Deactivate, print and mail closures. While it is True, losing focus to a
        ' dialog opened from the popup does not close the popup.
        Dim isPrintDialogOpen As Boolean = False

        ' Escape to close
        AddHandler popup.KeyDown, Sub(s, ke)
                                      ' Escape closes the popup. This also runs the FormClosed
                                      ' cleanup below.
                                      If ke.KeyCode = Keys.Escape Then
                                          popup.Close()
                                      End If
                                  End Sub

        ' Close when the popup is deactivated (but not when print dialog is open)
        AddHandler popup.Deactivate, Sub(s, ea)
                                         ' Clicking anywhere outside closes the popup, unless one
                                         ' of its own dialogs is marked open through the flag.
                                         If Not isPrintDialogOpen Then
                                             popup.Close()
                                         End If
                                     End Sub
        AddHandler popup.FormClosed, Sub(s, ea)
                                         ' The identity check keeps a newer popup's reference from
                                         ' being cleared when an older popup finishes closing
                                         ' after it has been replaced.
                                         If _sporPopupForm Is popup Then _sporPopupForm = Nothing
                                         popup.Dispose()
                                     End Sub

        ' Print button
        AddHandler printBtn.Click, Sub(s, ea)
                                       ' Open print preview dialog
                                       Dim pd As New PrintDocument()
                                       ' The preview opens in landscape orientation.
                                       pd.DefaultPageSettings.Landscape = True
                                       Dim currentRow As Integer = 0
                                       AddHandler pd.PrintPage, Sub(s2, ev)
                                                                    Using pageFont As New Font("Arial", 12)
                                                                        ev.Graphics.DrawString("Hello, World!", pageFont, Brushes.Black, 100, 100)
                                                                    End Using
                                                                End Sub
                                       Dim ppvd As New PrintPreviewDialog()
                                       ppvd.Document = pd
                                       ppvd.Width = 900
                                       ppvd.Height = 600
                                       ' ShowDialog blocks until the preview closes. The flag is
                                       ' held True for that whole time so the Deactivate handler
                                       ' leaves the popup open. Both objects are disposed
                                       ' afterwards.
                                       isPrintDialogOpen = True
                                       ppvd.ShowDialog(popup)
                                       isPrintDialogOpen = False
                                       pd.Dispose()
                                       ppvd.Dispose()
                                   End Sub

        ' Send rulleplan på mail button
        AddHandler emailBtn.Click, Sub(s, ea)
                                       ' The flag and the lowered TopMost keep the popup open and
                                       ' stop it covering the InputBox and the confirmation box.
                                       isPrintDialogOpen = True
                                       popup.TopMost = False
                                       Dim email As String = InputBox("Indtast email-adresse:", "Send rulleplan på mail", "")
                                       ' An input that is blank or has no "@" cancels the mail and
                                       ' restores TopMost and the flag before returning.
                                       If String.IsNullOrWhiteSpace(email) OrElse Not email.Contains("@") Then
                                           popup.TopMost = True
                                           isPrintDialogOpen = False
                                           Return
                                       End If
                                       ' The subject is the name up to the first "/", trimmed, so
                                       ' "ABC / 12" becomes "ABC". A name without "/" is used
                                       ' whole.
                                       Dim mailSubject As String = If(personNavn.Contains("/"), personNavn.Substring(0, personNavn.IndexOf("/")).Trim(), personNavn)
                                       ' Build HTML from the DataGridView on the popup
                                       Dim htmlBuilder As New StringBuilder()
                                       ' The HTML table is built from the grid's current contents,
                                       ' so it reflects any start week the user chose after
                                       ' opening the popup.
                                       htmlBuilder.Append("<table border='1' cellpadding='4' cellspacing='0' style='border-collapse:collapse;font-family:Arial;font-size:12px;'>")
                                       ' Header row
                                       htmlBuilder.Append("<tr style='background-color:#f0f0f0;font-weight:bold;'>")
                                       ' The empty first cell sits above the row-header column, so
                                       ' every header lines up with its data column.
                                       htmlBuilder.Append("<td></td>")
                                       For hc As Integer = 0 To dgv.Columns.Count - 1
                                           Dim colStyle As String = ""
                                           ' Indices 5 and 6 are Saturday and Sunday, matching the
                                           ' light blue weekend headers in the grid.
                                           If hc = 5 OrElse hc = 6 Then colStyle = " style='background-color:lightblue;'"
                                           htmlBuilder.Append("<td" & colStyle & ">" & dgv.Columns(hc).HeaderText & "</td>")
                                       Next
                                       htmlBuilder.Append("</tr>")
                                       ' Data rows
                                       For r As Integer = 0 To dgv.Rows.Count - 1
                                           ' The last grid row is the total row, so it gets the
                                           ' same bold grey look it has in the grid.
                                           Dim rowStyle As String = If(r = dgv.Rows.Count - 1, " style='font-weight:bold;background-color:#f5f5f5;'", "")
                                           htmlBuilder.Append("<tr" & rowStyle & ">")
                                           ' Row header
                                           Dim rowHeader As String = ""
                                           If dgv.Rows(r).HeaderCell.Value IsNot Nothing Then rowHeader = dgv.Rows(r).HeaderCell.Value.ToString()
                                           htmlBuilder.Append("<td style='background-color:#f0f0f0;font-weight:bold;'>" & rowHeader & "</td>")
                                           ' Cells
                                           For c2 As Integer = 0 To dgv.Columns.Count - 1
                                               Dim cellText As String = ""
                                               If dgv.Rows(r).Cells(c2).Value IsNot Nothing Then cellText = dgv.Rows(r).Cells(c2).Value.ToString()
                                               ' Cell style
                                               Dim bgColor = dgv.Rows(r).Cells(c2).Style.BackColor
                                               Dim fgColor = dgv.Rows(r).Cells(c2).Style.ForeColor
                                               Dim cellStyleStr As String = ""
                                               ' Only colours set on the cell's own Style are
                                               ' exported. Color.Empty means none was set, and then
                                               ' no CSS is written. This is why the total row's
                                               ' grey comes from rowStyle instead.
                                               If bgColor <> Color.Empty Then cellStyleStr &= "background-color:" & ColorTranslator.ToHtml(bgColor) & ";"
                                               If fgColor <> Color.Empty Then cellStyleStr &= "color:" & ColorTranslator.ToHtml(fgColor) & ";"
                                               ' Convert newlines to <br> for HTML
                                               cellText = cellText.Replace(vbCrLf, "<br>").Replace(vbLf, "<br>")
                                               htmlBuilder.Append("<td style='" & cellStyleStr & "'>" & cellText & "</td>")
                                           Next
                                           htmlBuilder.Append("</tr>")
                                       Next
                                       htmlBuilder.Append("</table>")
                                       ' Send email
                                       Dim sendBesked As New SendBesked()
                                       ' The confirmation box appears after SendEmail returns, and
                                       ' then TopMost and the flag are restored.
                                       sendBesked.SendEmail(email, mailSubject, htmlBuilder.ToString(), Nothing)
                                       MessageBox.Show("Mail sendt til " & email, "Send mail", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                       popup.TopMost = True
                                       isPrintDialogOpen = False
                                   End Sub

        ' Recalculate when date is changed
        AddHandler datePicker.ValueChanged, Sub(s2, e2)
                                                ' Snap selected date to the first day of its week using FindFirstDateInWeek.
                                                datePicker.Value = DatoHelper.FindFirstDateInWeek(datePicker.Value)
                                                ' Recalculate norms from the new start-date.
                                                Dim newSelectedStartDate As DateTime = datePicker.Value
                                                ' Norms are recalculated from the new start date
                                                ' before the rows are rewritten.
                                                Dim newNormPerWeek As List(Of Tuple(Of Decimal, Decimal, Decimal)) = CalculateNormPerWeek(rowIndex, newSelectedStartDate, antalUgerInt)

                                                ' Update dgv cell data for each week
                                                Dim newStartDateFormFrom As DateTime = newSelectedStartDate
                                                Try
                                                    ' Uses the same cycle start and the same
                                                    ' swallowed-exception fallback as the first fill, so
                                                    ' both compute the offset the same way.
                                                    newStartDateFormFrom = DatoHelper.FindFirstDateInWeek(DatoHelper.datetodato(TextBox1.Tag.ToString, ""))
                                                Catch
                                                End Try
                                                Dim newStartUgeNummerOffset As Integer = CInt(Math.Floor((newSelectedStartDate - newStartDateFormFrom).Days / 7))
                                                ' Wraps the offset into 0..antalUger-1 with the same
                                                ' negative-safe double Mod as the first fill.
                                                newStartUgeNummerOffset = ((newStartUgeNummerOffset Mod antalUgerInt) + antalUgerInt) Mod antalUgerInt
                                                ' Rewrites every week row in place and stops before
                                                ' the total row at Rows.Count - 1. Row wk shows
                                                ' calendar week start + wk and cycle week (wk +
                                                ' offset) Mod antalUger.
                                                For wk As Integer = 0 To dgv.Rows.Count - 2
                                                    Dim rulUgeIdx As Integer = (wk + newStartUgeNummerOffset) Mod antalUgerInt
                                                    Dim thisWeekNumber As Integer = DatoHelper.Date2Weeknumber(newSelectedStartDate.AddDays(wk * 7))
                                                    dgv.Rows(wk).HeaderCell.Value = "Uge " & thisWeekNumber & " (Rul uge " & (rulUgeIdx + 1) & ")"

                                                    ' Update weekday cells.
                                                    For wkday As Integer = 0 To 6
                                                        Dim weekdayIdx As Integer = rulUgeIdx * 7 + wkday
                                                        ' Unlike the first fill, each cell is cleared or
                                                        ' reset here. Otherwise text or colour from the
                                                        ' previous start week would stay in cells whose
                                                        ' source is empty.
                                                        If CellValue(rowIndex, weekdayIdx, 0) IsNot Nothing Then
                                                            dgv.Rows(wk).Cells(wkday).Value = CellValue(rowIndex, weekdayIdx, 0)
                                                        Else
                                                            dgv.Rows(wk).Cells(wkday).Value = Nothing
                                                        End If
                                                        Dim selectedBackGroundColor As String = CellValue(rowIndex, weekdayIdx, 3)
                                                        If selectedBackGroundColor IsNot Nothing Then
                                                            If selectedBackGroundColor.Trim() <> """" Then
                                                                Try
                                                                    ' An unparsable colour resets the cell to
                                                                    ' Color.Empty instead of keeping the previous
                                                                    ' colour.
                                                                    dgv.Rows(wk).Cells(wkday).Style.BackColor = ColorTranslator.FromHtml(CellValue(rowIndex, weekdayIdx, 3).Trim)
                                                                Catch ex As Exception
                                                                    dgv.Rows(wk).Cells(wkday).Style.BackColor = Color.Empty
                                                                End Try
                                                            Else
                                                                dgv.Rows(wk).Cells(wkday).Style.BackColor = Color.Empty
                                                            End If
                                                        Else
                                                            dgv.Rows(wk).Cells(wkday).Style.BackColor = Color.Empty
                                                        End If
                                                    Next

                                                    ' Update norm data.
                                                    If rulUgeIdx < newNormPerWeek.Count Then
                                                        dgv.Rows(wk).Cells(7).Value = FormatNumber(newNormPerWeek(rulUgeIdx).Item1, 2)
                                                        dgv.Rows(wk).Cells(8).Value = FormatNumber(newNormPerWeek(rulUgeIdx).Item2, 2)
                                                        Dim balance As Decimal = newNormPerWeek(rulUgeIdx).Item3
                                                        dgv.Rows(wk).Cells(9).Value = FormatNumber(balance, 2)
                                                        If balance < 0 Then
                                                            dgv.Rows(wk).Cells(9).Style.ForeColor = Color.Red
                                                        ElseIf balance > 0 Then
                                                            dgv.Rows(wk).Cells(9).Style.ForeColor = Color.DarkGreen
                                                        Else
                                                            dgv.Rows(wk).Cells(9).Style.ForeColor = Color.Black
                                                        End If
                                                    Else
                                                        ' Cycle weeks without norm data are blanked,
                                                        ' clearing values from the previous calculation.
                                                        dgv.Rows(wk).Cells(7).Value = Nothing
                                                        dgv.Rows(wk).Cells(8).Value = Nothing
                                                        dgv.Rows(wk).Cells(9).Value = Nothing
                                                    End If
                                                Next

                                                ' Update total row.
                                                Dim totRow As Integer = dgv.Rows.Count - 1
                                                ' The total row is recomputed from the new list in
                                                ' the same way as at first build. An empty list
                                                ' blanks the totals.
                                                If newNormPerWeek.Count > 0 Then
                                                    Dim totalHours As Decimal = 0
                                                    Dim totalNorm As Decimal = 0
                                                    For Each weekData As Tuple(Of Decimal, Decimal, Decimal) In newNormPerWeek
                                                        totalHours += weekData.Item1
                                                        totalNorm += weekData.Item2
                                                    Next
                                                    Dim totalBalance As Decimal = totalHours - totalNorm
                                                    dgv.Rows(totRow).Cells(7).Value = FormatNumber(totalHours, 2)
                                                    dgv.Rows(totRow).Cells(8).Value = FormatNumber(totalNorm, 2)
                                                    dgv.Rows(totRow).Cells(9).Value = FormatNumber(totalBalance, 2)
                                                    If totalBalance < 0 Then
                                                        dgv.Rows(totRow).Cells(9).Style.ForeColor = Color.Red
                                                    ElseIf totalBalance > 0 Then
                                                        dgv.Rows(totRow).Cells(9).Style.ForeColor = Color.DarkGreen
                                                    Else
                                                        dgv.Rows(totRow).Cells(9).Style.ForeColor = Color.Black
                                                    End If
                                                Else
                                                    dgv.Rows(totRow).Cells(7).Value = Nothing
                                                    dgv.Rows(totRow).Cells(8).Value = Nothing
                                                    dgv.Rows(totRow).Cells(9).Value = Nothing
                                                End If
                                            End Sub

        ' The field is set before Show, so a later call can find this popup and close it.
        _sporPopupForm = popup
        ' Shown without blocking, with this form as owner, so the popup stays above it while the
        ' main form remains usable.
        popup.Show(Me)
    End Sub

End Class
