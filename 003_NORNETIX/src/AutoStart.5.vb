Partial Public Class AutoStart
    Inherits Form

#Region "Fields"


    ' ── DGV interaction ──
    Private _cellWarnings As New Dictionary(Of String, List(Of String))

    ' ── Extra rows data ──
    Private _commentData As New Dictionary(Of String, List(Of CommentRecord))
    Private _dgvStartDate As DateTime
    Private _highlightedEmpId As String

    ' ── Foresporgsel extra rows data ──
    Private _foresporgselData As New Dictionary(Of String, List(Of ForesporgselRecord))

#End Region

#Region "Helper Methods - Recalculation"

    ''' <summary>
    ''' Recalculates TotalAssignedHours and WeeklyAssignedHours after swap/move operation
    ''' and updates the DGV row header.
    ''' </summary>
    Private Sub RecalculateEmployeeHours(emp As EmployeeInfo, rowIdx As Integer)
        Try
            ' Clear and recalculate totals
            emp.TotalAssignedHours = 0D
            For w As Integer = 0 To emp.WeeklyAssignedHours.Length - 1
                emp.WeeklyAssignedHours(w) = 0D
            Next

            ' Recalculate hours for all shifts
            For dayIdx As Integer = 0 To emp.Schedule.Length - 1
                Dim shiftName As String = emp.Schedule(dayIdx)

                ' Check for actual shift (not null/empty/dash)
                If Not String.IsNullOrWhiteSpace(shiftName) AndAlso shiftName <> "-" Then
                    shiftName = NormalizeShiftName(shiftName)
                    Dim vid As String = ""
                    If emp.ScheduleVagtID.ContainsKey(dayIdx) Then
                        vid = emp.ScheduleVagtID(dayIdx)
                    End If
                    Dim spec As FunctionSpec = Nothing
                    If Not String.IsNullOrEmpty(vid) Then
                        ' A VagtId picks a selectable spec first. The shift name is used only when
                        ' the ID is empty or has no selectable match.
                        spec = specs.FirstOrDefault(Function(s) s.ID = vid AndAlso s.Activ)
                    End If
                    If spec Is Nothing Then spec = specs.FirstOrDefault(Function(s) s.Name = shiftName)
                    If spec IsNot Nothing Then
                        ' Calculate hours using GetNormHoursForEmployee (contract-specific)
                        Dim dow As Integer = dayIdx Mod 7
                        Dim hours As Decimal = GetNormHoursForEmployee(emp, spec, dow, dayIdx)
                        Dim weekIdx As Integer = dayIdx \ 7
                        ' Days beyond the weekly array still count toward TotalAssignedHours but
                        ' toward no week.
                        If weekIdx < emp.WeeklyAssignedHours.Length Then
                            emp.WeeklyAssignedHours(weekIdx) += hours
                        End If
                        emp.TotalAssignedHours += hours
                    End If
                End If
            Next

            ' Update DGV header with new total
            Dim displayName As String = emp.Name
            If CheckBoxAnonymize IsNot Nothing AndAlso CheckBoxAnonymize.Checked Then
                displayName = AnonymiserNavn(emp.Name)
            End If
            ' A negative balance means under target. For example, 150 assigned against 160.5
            ' target shows "-10.50t", with the decimal separator taken from the current culture.
            Dim saldoTimer As Decimal = emp.TotalAssignedHours - emp.TargetHoursTotal
            DGV.Rows(rowIdx).HeaderCell.Value = $"{displayName} {saldoTimer:F2}t"

        Catch ex As Exception
            ' Errors are only written to the console, so the row header keeps its previous text.
            Console.WriteLine($"[DND ERROR] RecalculateEmployeeHours: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Validates shifts after DND swap and displays warnings on DGV cells.
    ''' Checks: 11-hour rest period between shifts, max 48 hours per week.
    ''' Also removes invalid warnings in the month view cells that are no longer relevant.
    ''' </summary>
    Private Sub ValidateSwapAndShowWarnings(sourceEmp As EmployeeInfo,
                                           targetEmp As EmployeeInfo,
                                           columnIndices As List(Of Integer))
        Try
            ' Find row indices for both employees
            Dim sourceRowIdx As Integer = -1
            Dim targetRowIdx As Integer = -1
            ' Rows are matched by Tag text against the employee ID. If several rows match, the
            ' last one wins, and -1 means the employee has no row in the grid.
            For rowIdx As Integer = 0 To DGV.Rows.Count - 1
                If DGV.Rows(rowIdx).Tag IsNot Nothing Then
                    If DGV.Rows(rowIdx).Tag.ToString() = sourceEmp.ID Then sourceRowIdx = rowIdx
                    If DGV.Rows(rowIdx).Tag.ToString() = targetEmp.ID Then targetRowIdx = rowIdx
                End If
            Next

            ' Track which columns we need to revalidate
            Dim columnsToCheck As New HashSet(Of Integer)
            For Each colIdx In columnIndices
                columnsToCheck.Add(colIdx)
                ' A shift moved to or from day c also changes the rest period before day c+1, so
                ' that column's warnings are cleared and rechecked too.
                If colIdx + 1 < DGV.ColumnCount Then columnsToCheck.Add(colIdx + 1) ' Also check next day for rest period
            Next

            ' Clear invalid warnings from both source and target rows (month view cells)
            ' These warnings will be recalculated and re-added if still valid
            For Each colIdx In columnsToCheck
                If sourceRowIdx >= 0 AndAlso colIdx < DGV.ColumnCount Then
                    ' The "row,col" key format must match AddCellWarning and the painting lookup,
                    ' or warnings are neither found nor cleared.
                    Dim cellKey As String = $"{sourceRowIdx},{colIdx}"
                    _cellWarnings.Remove(cellKey)  ' Remove old warnings
                    DGV.Rows(sourceRowIdx).Cells(colIdx).ToolTipText = ""
                End If

                If targetRowIdx >= 0 AndAlso colIdx < DGV.ColumnCount Then
                    Dim cellKey As String = $"{targetRowIdx},{colIdx}"
                    _cellWarnings.Remove(cellKey)  ' Remove old warnings
                    DGV.Rows(targetRowIdx).Cells(colIdx).ToolTipText = ""
                End If
            Next

            ' Check each affected employee and their rowIdx
            For Each emp In {sourceEmp, targetEmp}
                ' Picks the row by comparing IDs, so an employee with the same ID as the source
                ' uses the source row.
                Dim empRowIdx As Integer = If(emp.ID = sourceEmp.ID, sourceRowIdx, targetRowIdx)
                If empRowIdx < 0 Then Continue For  ' Employee not visible in current view

                ' Check 1: Warn if weekly hours exceed 48
                For weekIdx = 0 To emp.WeeklyAssignedHours.Length - 1
                    If emp.WeeklyAssignedHours(weekIdx) > 48D Then
                        Dim colStart As Integer = weekIdx * 7
                        ' Only the changed columns inside the over-limit week get the 48-hour
                        ' warning, not every day of that week.
                        For Each colIdx In columnIndices
                            If colIdx >= colStart AndAlso colIdx < colStart + 7 Then
                                AddCellWarning(empRowIdx, colIdx, $"Over 48 timer i uge {weekIdx + 1}: {emp.WeeklyAssignedHours(weekIdx)}t")
                            End If
                        Next
                    End If
                Next

                ' Check 2: Validate 11-hour rest period between shifts
                Dim columnsToCheckRest As New HashSet(Of Integer)
                For Each colIdx In columnIndices
                    columnsToCheckRest.Add(colIdx)
                    ' This is bounded by the schedule length, while the clearing loop above is
                    ' bounded by the grid's column count.
                    If colIdx + 1 < emp.Schedule.Length Then columnsToCheckRest.Add(colIdx + 1) ' Check next day's start time
                Next

                For Each dayIdx In columnsToCheckRest
                    ' Day 0 has no previous day in the schedule, so no rest check is possible for
                    ' it.
                    If dayIdx <= 0 Then Continue For  ' No previous day

                    Dim prevShift As String = emp.Schedule(dayIdx - 1)    ' Shift that ended
                    Dim currShift As String = emp.Schedule(dayIdx)        ' Shift that started after

                    If String.IsNullOrWhiteSpace(prevShift) OrElse prevShift = "-" Then Continue For
                    If String.IsNullOrWhiteSpace(currShift) OrElse currShift = "-" Then Continue For

                    ' Get the function specs for the previous and current shifts
                    Dim prevSpec As FunctionSpec = FindSpecForShift(emp, dayIdx - 1)
                    Dim currSpec As FunctionSpec = FindSpecForShift(emp, dayIdx)

                    ' If either day has no matching spec, no start or end time is known and no
                    ' rest warning is raised.
                    If prevSpec Is Nothing OrElse currSpec Is Nothing Then Continue For

                    ' Calculate hours between previous shift end and current shift start
                    Dim prevEnd As TimeSpan = prevSpec.EndTime
                    Dim prevStart As TimeSpan = prevSpec.StartTime
                    Dim currStart As TimeSpan = currSpec.StartTime

                    Dim hoursBetween As Double
                    ' An end time earlier than the start time means the previous shift ran past
                    ' midnight. Then prevEnd already falls on the current day, so rest is simply
                    ' currStart - prevEnd. For example, 22:00-07:00 followed by a 15:00 start
                    ' gives 8 hours. A start before prevEnd is clamped to 0.
                    If prevEnd < prevStart Then
                        ' Previous shift crosses midnight (e.g., 22:00 - 07:00)
                        ' Hours between = (currStart - prevEnd) since prevEnd is already past midnight
                        hoursBetween = (currStart - prevEnd).TotalHours
                        If hoursBetween < 0 Then hoursBetween = 0
                    Else
                        ' Previous shift doesn't cross midnight (e.g., 14:00 - 22:00)
                        ' Hours between = (24 - prevEnd) + currStart
                        hoursBetween = 24 - prevEnd.TotalHours + currStart.TotalHours
                    End If

                    ' Requirement: minimum 11 hours between shifts
                    If hoursBetween < 11D Then
                        AddCellWarning(empRowIdx, dayIdx, $"Kun {hoursBetween:F1} timers hvile (kræver 11t)")
                    End If
                Next
            Next

            ' Refresh DGV to show warnings (both month view and other views)
            DGV.Invalidate()
        Catch ex As Exception
            Console.WriteLine($"[DND ERROR] ValidateSwapAndShowWarnings: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Adds a warning text to the cell's ToolTipText.
    ''' Updates _cellWarnings dictionary and sets cell.ToolTipText directly.
    ''' </summary>
    Private Sub AddCellWarning(rowIdx As Integer, colIdx As Integer, warningText As String)
        Dim cellKey As String = $"{rowIdx},{colIdx}"
        ' Warnings accumulate per cell until cleared. Each call rebuilds the tooltip from the
        ' whole list, so calling twice without clearing shows the text twice.
        If Not _cellWarnings.ContainsKey(cellKey) Then
            _cellWarnings(cellKey) = New List(Of String)
        End If
        _cellWarnings(cellKey).Add(warningText)

        ' Combine all warnings for this cell into ToolTipText
        Dim combinedText As String = "⚠️ Advarsler:" & vbCrLf & String.Join(vbCrLf, _cellWarnings(cellKey).Select(Function(w) "• " & w))
        DGV.Rows(rowIdx).Cells(colIdx).ToolTipText = combinedText
    End Sub

    ''' <summary>
    ''' Finds the FunctionSpec for a given shift on a given day.
    ''' Uses VagtId if available, falls back to shift name.
    ''' </summary>
    Private Function FindSpecForShift(emp As EmployeeInfo, dayIdx As Integer) As FunctionSpec
        Dim vid As String = ""
        If emp.ScheduleVagtID.ContainsKey(dayIdx) Then
            vid = emp.ScheduleVagtID(dayIdx)
        End If

        ' A non-empty VagtId is matched only against selectable specs, and there is no fallback to
        ' the shift name here. RecalculateEmployeeHours falls back to the name, so the two can
        ' resolve different specs for the same day.
        Dim spec As FunctionSpec = Nothing
        If Not String.IsNullOrEmpty(vid) Then
            spec = specs.FirstOrDefault(Function(s) s.ID = vid AndAlso s.Activ)
        Else
            Dim shiftName As String = NormalizeShiftName(emp.Schedule(dayIdx))
            spec = specs.FirstOrDefault(Function(s) s.Name = shiftName)
        End If
        Return spec
    End Function

#End Region

#Region "DGV_CellPainting - From DayCellPainting"

    ''' <summary>
    ''' Custom cell painting for DND visual feedback:
    ''' - Highlight selected cells
    ''' - Show warning indicators
    ''' - Color holiday header cells (gold = Helligdag, green = Helligum)
    ''' </summary>
    Private Sub DGV_CellPainting_DND(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DGV.CellPainting
        Try
            ' ─── Header row ───
            If e.RowIndex = -1 AndAlso e.ColumnIndex >= 0 Then
                Dim w As Integer = e.ColumnIndex \ 7

                ' Holiday/helligum coloring on header cells
                Dim holidayColor = GetHolidayHeaderColor(e.ColumnIndex)
                ' Background is left out of Paint so the holiday fill stays visible under the
                ' header text and border.
                If holidayColor <> Color.Empty Then
                    Using br As New SolidBrush(holidayColor)
                        e.Graphics.FillRectangle(br, e.CellBounds)
                    End Using
                    e.Paint(e.CellBounds, DataGridViewPaintParts.Border Or DataGridViewPaintParts.ContentBackground Or DataGridViewPaintParts.ContentForeground Or DataGridViewPaintParts.ErrorIcon Or DataGridViewPaintParts.Focus Or DataGridViewPaintParts.SelectionBackground)
                Else
                    e.Paint(e.CellBounds, DataGridViewPaintParts.All)
                End If

                ' Lock icon on the headers of locked weeks
                If IsWeekLocked(w) Then
                    Dim lockText As String = "🔒"
                    Using lockFont As New Font("Segoe UI Emoji", 11.0F, FontStyle.Regular)
                        Using lockBrush As New SolidBrush(Color.FromArgb(218, 165, 32))
                            Dim size As SizeF = e.Graphics.MeasureString(lockText, lockFont)
                            Dim x As Single = e.CellBounds.Right - size.Width - 2
                            Dim y As Integer = e.CellBounds.Top + 1
                            e.Graphics.DrawString(lockText, lockFont, lockBrush, x, y)
                        End Using
                    End Using
                End If

                Call DrawWeekendSeparator(e)
                ' Without Handled the grid would repaint the default header over the custom fill
                ' and icon.
                e.Handled = True

                Exit Sub
            End If

            ' The top-left corner cell and row header cells fall through to default painting.
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub

            Dim row = DGV.Rows(e.RowIndex)

            ' ─── Foresporgsel row rendering ───
            If IsForesporgselRow(row) Then
                ' 1. COMPLETELY black background for entire row
                Using br As New SolidBrush(Color.Black)
                    e.Graphics.FillRectangle(br, e.CellBounds)
                End Using

                ' 2. Draw multiple card-like cards with black background
                ' Cards with color by Udfoert: 'U' -> Gainsboro (gray), else -> Khaki
                Dim empId As String = GetForesporgselRowEmpId(row)
                ' Each column is _dgvStartDate plus its index in days. Data is looked up by
                ' "empId|yyyyMMdd", so these keys must be built the same way where the
                ' dictionaries are filled.
                If Not String.IsNullOrEmpty(empId) AndAlso _dgvStartDate > Date.MinValue Then
                    Dim cellDate As Integer = CInt(_dgvStartDate.AddDays(e.ColumnIndex).ToString("yyyyMMdd"))
                    Dim key As String = empId & "|" & cellDate.ToString()

                    If _foresporgselData.ContainsKey(key) Then
                        Dim records As List(Of ForesporgselRecord) = _foresporgselData(key)
                        ' Draw card backgrounds (stacked)
                        Dim currentY As Integer = e.CellBounds.Y
                        Using f As New Font("Verdana", 7.0F, FontStyle.Regular)
                            For Each rec In records
                                ' Color by Udfoert: if contains "U" -> Gainsboro (lightgray), else -> Khaki
                                Dim cardColor As Color = If(rec.SetUdfoert.Contains("U"), Color.Gainsboro, Color.Khaki)

                                ' Draw card background
                                Dim cardRect As New Rectangle(e.CellBounds.X + 1, currentY, e.CellBounds.Width - 2, 11)
                                Using br As New SolidBrush(cardColor)
                                    e.Graphics.FillRectangle(br, cardRect)
                                End Using

                                ' Draw text on solid background
                                Dim textRect As New Rectangle(cardRect.X + 2, cardRect.Y, cardRect.Width - 4, cardRect.Height)
                                TextRenderer.DrawText(e.Graphics, rec.Art, f, textRect, Color.Black, TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter)

                                ' Move to next card position
                                currentY += 12  ' Card height (11) + separation (1)
                            Next
                        End Using
                    End If
                End If

                ' 3. Only thin gray border (1px)
                e.Paint(e.CellBounds, DataGridViewPaintParts.Border)

                ' 4. Highlight if this is the search result row
                If Not String.IsNullOrEmpty(_highlightedEmpId) AndAlso GetForesporgselRowEmpId(row) = _highlightedEmpId Then
                    Using pen As New Pen(Color.DodgerBlue, 4)
                        e.Graphics.DrawLine(pen, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right, e.CellBounds.Bottom - 1)
                    End Using
                End If

                e.Handled = True

                Exit Sub
            End If

            ' ─── Comment row rendering ───
            If IsCommentRow(row) Then
                ' 1. COMPLETELY black background for entire row
                Using br As New SolidBrush(Color.Black)
                    e.Graphics.FillRectangle(br, e.CellBounds)
                End Using

                ' 2. Draw multiple card-like comments with black background
                Dim empId As String = GetCommentRowEmpId(row)
                If Not String.IsNullOrEmpty(empId) AndAlso _dgvStartDate > Date.MinValue Then
                    Dim cellDate As Integer = CInt(_dgvStartDate.AddDays(e.ColumnIndex).ToString("yyyyMMdd"))
                    Dim key As String = empId & "|" & cellDate.ToString()

                    If _commentData.ContainsKey(key) Then
                        Dim comments As List(Of CommentRecord) = _commentData(key)
                        ' Draw card backgrounds (stacked)
                        Dim currentY As Integer = e.CellBounds.Y
                        Using f As New Font("Verdana", 7.0F, FontStyle.Regular)
                            For Each comment In comments
                                ' Parse hex color
                                Dim cardColor As Color
                                Try
                                    cardColor = ColorTranslator.FromHtml(comment.ColorHtml)
                                Catch
                                    ' A color string that ColorTranslator cannot parse falls back
                                    ' to Fuchsia instead of aborting the cell.
                                    cardColor = Color.Fuchsia
                                End Try

                                ' Draw card background
                                Dim cardRect As New Rectangle(e.CellBounds.X + 1, currentY, e.CellBounds.Width - 2, 11)
                                Using br As New SolidBrush(cardColor)
                                    e.Graphics.FillRectangle(br, cardRect)
                                End Using

                                ' Draw text on solid background
                                Dim textRect As New Rectangle(cardRect.X + 2, cardRect.Y, cardRect.Width - 4, cardRect.Height)
                                TextRenderer.DrawText(e.Graphics, comment.Text, f, textRect, Color.Black, TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter)

                                ' Move to next card position
                                currentY += 12  ' Card height (11) + separation (1)
                            Next
                        End Using
                    End If
                End If

                ' 3. Only thin gray border (1px), no DodgerBlue grid lines
                e.Paint(e.CellBounds, DataGridViewPaintParts.Border)

                ' 4. Highlight if this is the search result row
                If Not String.IsNullOrEmpty(_highlightedEmpId) AndAlso GetCommentRowEmpId(row) = _highlightedEmpId Then
                    Using pen As New Pen(Color.DodgerBlue, 4)
                        e.Graphics.DrawLine(pen, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right, e.CellBounds.Bottom - 1)
                    End Using
                End If

                e.Handled = True

                Exit Sub
            End If

            ' ─── Normal schedule cell ───
            e.Paint(e.CellBounds, DataGridViewPaintParts.Background Or DataGridViewPaintParts.ContentBackground Or DataGridViewPaintParts.ContentForeground Or DataGridViewPaintParts.ErrorIcon Or DataGridViewPaintParts.Focus Or DataGridViewPaintParts.SelectionBackground)

            ' Highlight selected cells with blue border
            Dim cellPos As New Point(e.ColumnIndex, e.RowIndex)
            If _selectedCells.Contains(cellPos) Then
                Using pen As New Pen(Color.Blue, 3)
                    Dim rect = e.CellBounds
                    rect.Inflate(-1, -1)
                    e.Graphics.DrawRectangle(pen, rect)
                End Using
            End If

            ' Show warning indicator for cells with warnings
            Dim cellKey = $"{e.RowIndex},{e.ColumnIndex}"
            ' The orange corner triangle is 10 px, inset 2 px from the top and right edges.
            If _cellWarnings.ContainsKey(cellKey) AndAlso _cellWarnings(cellKey).Count > 0 Then
                ' Draw triangle in top-right corner
                Dim triangleSize As Integer = 10
                Dim points() As Point = {
                    New Point(e.CellBounds.Right - triangleSize - 2, e.CellBounds.Top + 2),
                    New Point(e.CellBounds.Right - 2, e.CellBounds.Top + 2),
                    New Point(e.CellBounds.Right - 2, e.CellBounds.Top + triangleSize + 2)
                }
                e.Graphics.FillPolygon(Brushes.Orange, points)
            End If

            e.Paint(e.CellBounds, DataGridViewPaintParts.Border)
            Call DrawWeekendSeparator(e)

            ' Highlight employee row when highlighted
            If Not String.IsNullOrEmpty(_highlightedEmpId) AndAlso
               row.Tag IsNot Nothing AndAlso
               row.Tag.ToString() = _highlightedEmpId Then
                Using pen As New Pen(Color.DodgerBlue, 4)
                    e.Graphics.DrawLine(pen, e.CellBounds.Left, e.CellBounds.Top + 1, e.CellBounds.Right, e.CellBounds.Top + 1)

                    ' When the next row is an extra row of the same employee, the bottom line is
                    ' skipped so the frame continues around that extra row.
                    Dim nextRowIsExtra As Boolean = False
                    If e.RowIndex + 1 < DGV.Rows.Count Then
                        nextRowIsExtra = IsExtraRow(DGV.Rows(e.RowIndex + 1)) AndAlso GetExtraRowEmpId(DGV.Rows(e.RowIndex + 1)) = _highlightedEmpId
                    End If
                    If Not nextRowIsExtra Then
                        e.Graphics.DrawLine(pen, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right, e.CellBounds.Bottom - 1)
                    End If
                End Using
            End If

            ' Handled must stay set for every branch that paints manually, or the default painting
            ' draws over it.
            e.Handled = True
        Catch
            ' Swallow exceptions - cell painting should never crash the app
        End Try
    End Sub

    ''' <summary>
    ''' Returns the holiday/helligum color for a column header cell, or Color.Empty.
    ''' </summary>
    Private Function GetHolidayHeaderColor(columnIndex As Integer) As Color
        ' An unset start date means no column can be mapped to a date.
        If _dgvStartDate = Date.MinValue OrElse columnIndex < 0 Then Return Color.Empty
        Try
            Dim cellDate As Integer = CInt(_dgvStartDate.AddDays(columnIndex).ToString("yyyyMMdd"))
            ' The set lookup avoids a DataTable.Select for dates that are not holidays.
            If Not SD_HolydaySet.Contains(cellDate) Then Return Color.Empty
            Dim rows = SD_Holyday.Tables(0).Select("Date = " & cellDate)
            If rows.Length > 0 Then
                Dim holidayType As String = Convert.ToString(rows(0)("Type"))
                ' Type "10" is gold, and any other type found in the table is light green.
                If holidayType = "10" Then Return Color.Gold
                Return Color.LightGreen
            End If
        Catch
        End Try
        Return Color.Empty
    End Function

    ''' <summary>
    ''' Builds the header text for a day column (week/holiday line, day name, date).
    ''' </summary>
    Public Shared Function BuildHeaderText(dayInWeek As Integer, weekNum As Integer,
                                            dagNavn As String, datoStr As String,
                                            holyName As String) As String
        ' Week prefix on first day of week; a holiday name replaces or extends it
        Dim headerText As String = If(dayInWeek = 0, $"Uge {weekNum}", "")
        If holyName <> "" Then
            If headerText <> "" Then
                headerText = $"U{weekNum} {holyName}"
            Else
                headerText = holyName
            End If
        End If
        ' Day name and date on their own lines
        Return (If(headerText <> "", headerText & vbCrLf, "")) & dagNavn & vbCrLf & datoStr
    End Function

    ''' <summary>
    ''' Returns the holiday/helligum name for a given date, or empty string if none.
    ''' </summary>
    Public Shared Function GetHolidayName(dateInt As Integer) As String
        Try
            ' Any missing table, missing date or error gives an empty name, which BuildHeaderText
            ' treats as no holiday.
            If SD_Holyday Is Nothing Then Return ""
            If Not SD_HolydaySet.Contains(dateInt) Then Return ""
            Dim rows = SD_Holyday.Tables(0).Select("Date = " & dateInt)
            If rows.Length > 0 Then
                Return Convert.ToString(rows(0)("NAME")).Trim()
            End If
        Catch
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Draws thick lines on the left edge of the sixth column and the right edge
    ''' of the seventh column of each week to frame the weekend.
    ''' </summary>
    Private Sub DrawWeekendSeparator(e As DataGridViewCellPaintingEventArgs)
        If e.ColumnIndex < 0 Then Return
        ' Columns 5 and 6 of every seven are framed as the weekend. This assumes column 0 is the
        ' first day of a week.
        Dim columnInWeek As Integer = e.ColumnIndex Mod 7

        Using cellBorder As New Pen(Color.FromArgb(80, 90, 120), 2)
            ' Column index 5 of the week: left side
            If columnInWeek = 5 Then
                e.Graphics.DrawLine(cellBorder, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Left, e.CellBounds.Bottom - 1)
            End If

            ' Column index 6 of the week: right side
            If columnInWeek = 6 Then
                e.Graphics.DrawLine(cellBorder, e.CellBounds.Right - 1, e.CellBounds.Top, e.CellBounds.Right - 1, e.CellBounds.Bottom - 1)
            End If
        End Using
    End Sub

#End Region

    Private Sub DGVOptal_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DGVOptal.CellPainting
        If e.ColumnIndex >= 0 Then
            Dim columnInWeek As Integer = e.ColumnIndex Mod 7
            ' Only these two columns, plus holiday headers, are painted here. All other cells keep
            ' default painting.
            Dim isFridaySaturday As Boolean = (columnInWeek = 5 OrElse columnInWeek = 6)

            ' Draw holiday/helligum colors on header rows
            Dim holidayColor As Color = Color.Empty
            ' Holiday color applies only to the header row, never to data cells.
            If e.RowIndex = -1 Then
                holidayColor = GetHolidayHeaderColor(e.ColumnIndex)
            End If

            ' Draw weekend/holiday background
            If isFridaySaturday OrElse holidayColor <> Color.Empty Then
                If holidayColor <> Color.Empty Then
                    Using br As New SolidBrush(holidayColor)
                        e.Graphics.FillRectangle(br, e.CellBounds)
                    End Using
                    e.Paint(e.CellBounds, DataGridViewPaintParts.Border Or DataGridViewPaintParts.ContentBackground Or DataGridViewPaintParts.ContentForeground Or DataGridViewPaintParts.ErrorIcon Or DataGridViewPaintParts.Focus Or DataGridViewPaintParts.SelectionBackground)
                Else
                    e.Paint(e.CellBounds, DataGridViewPaintParts.All)
                End If
                ' Draw weekend separator lines
                Call DrawWeekendSeparator(e)
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws a blue left-edge accent bar on the DGV row header for the currently selected row.
    ''' Uses the existing row header (no extra column) to show which row is active.
    ''' </summary>
    Private Sub DGV_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles DGV.RowPostPaint
        Dim headerRect As New Rectangle(e.RowBounds.Left, e.RowBounds.Top, DGV.RowHeadersWidth, e.RowBounds.Height)

        ' --- Use the row header's own color (employee active/inactive determines color) ---
        Dim headerBg As Color = If(DGV.Rows(e.RowIndex).HeaderCell.Style.BackColor <> Color.Empty,
                                   DGV.Rows(e.RowIndex).HeaderCell.Style.BackColor,
                                   DGV.RowHeadersDefaultCellStyle.BackColor)
        If headerBg = Color.Empty Then headerBg = DGV.DefaultCellStyle.BackColor
        If headerBg = Color.Empty Then headerBg = SystemColors.Control
        Using bgBrush As New SolidBrush(headerBg)
            e.Graphics.FillRectangle(bgBrush, headerRect)
        End Using

        ' --- Highlight selected row: blue left-edge accent bar ---
        If DGV.CurrentCell IsNot Nothing AndAlso DGV.CurrentCell.RowIndex = e.RowIndex Then
            Dim barRect As New Rectangle(headerRect.Left, headerRect.Top, 4, headerRect.Height)
            Using selBrush As New SolidBrush(Color.DodgerBlue)
                e.Graphics.FillRectangle(selBrush, barRect)
            End Using
        End If

        ' --- Draw text with left padding for the accent bar ---
        Dim v = DGV.Rows(e.RowIndex).HeaderCell.Value
        If v IsNot Nothing Then
            ' A 22 px left inset keeps the text clear of the 4 px selection bar.
            Dim textBounds As New Rectangle(headerRect.Left + 22, headerRect.Top + 1, headerRect.Width - 24, headerRect.Height - 2)
            TextRenderer.DrawText(e.Graphics, v.ToString(),
                DGV.RowHeadersDefaultCellStyle.Font, textBounds, Color.Black, TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter)
        End If

        ' Separator line at bottom of the whole row
        Using p As New Pen(DGV.GridColor)
            e.Graphics.DrawLine(p, headerRect.Left, headerRect.Bottom - 1, headerRect.Right - 1, headerRect.Bottom - 1)
        End Using
    End Sub

End Class
