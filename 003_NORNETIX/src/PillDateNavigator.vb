' A custom-painted pill control that draws back/forward arrows, a week label, a date label and a
' today button, and turns mouse input on them into navigation events for its host. OnPaint both
' draws and recomputes the five hit rectangles, which the mouse handlers test to track hover and
' press state and to decide which event to raise or which picker to open. A single click on the
' date part starts a timer set to the system double-click time and opens a MonthCalendar popup
' when it fires. A double-click cancels that timer and shows an inline textbox whose digits are
' parsed into the Monday of an ISO week. The week part opens an owner-drawn list of 57 weeks
' around CalendarDate, and both a list click and a valid typed week store a Monday in
' _selectedWeekDate before raising WeekSelected.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Windows.Forms

''' <summary>
''' Custom-painted date navigation display styled as a pill.
''' Layout: [◂ arrow] [week part] [date part ▾] [▸ arrow] [I dag]
'''
''' Interactions:
'''   [◂]/[▸] arrows        → navigate back/forward by period
'''   [I dag] button         → go to today
'''   [week part]            → click shows scrollable ISO week picker
'''   [date part ▾]          → click shows MonthCalendar (onMouseUp); double-click opens week # input
'''
''' Week input accepts 1-4 digits:
'''   1-2 digits: week number in current year  ("22" → Uge 22, current year)
'''   4 digits:   WWYY = week + year            ("2226" → week 22, 2026)
''' Uses 'da-DK' culture for week numbers (FirstFourDayWeek, Monday start).
''' </summary>
Public Class PillDateNavigator
    Inherits Control

#Region "Fields"

    ''' <summary>
    ''' OnPaint splits this at the first " - " into the week part and the date part; empty text
    ''' leaves only "---" in the date part.
    ''' </summary>
    Private _displayText As String = ""
    ''' <summary>
    ''' Fill color of the today button; OnPaint darkens it while pressed and lightens it while
    ''' hovered.
    ''' </summary>
    Private _activeColor As Color = VagtplanColors.PillBlue
    Private _isHovered As Boolean = False

    ' Per-region hit testing
    Private leftRect, rightRect, todayRect, weekRect, datePartRect As RectangleF
    ''' <summary>
    ''' Recomputed on every mouse move against the rectangles OnPaint last stored, so before the
    ''' first paint all rectangles are empty and nothing reports hover.
    ''' </summary>
    Private _leftHovered, _rightHovered, _todayHovered, _weekHovered, _datePartHovered As Boolean
    ''' <summary>
    ''' Set only for the three buttons; OnMouseUp raises a button's event only if its hover flag is
    ''' still true, so moving off a button before release cancels it, and OnMouseUp and OnMouseLeave
    ''' both clear these flags.
    ''' </summary>
    Private _leftPressed, _rightPressed, _todayPressed As Boolean

    ' Calendar popup
    Private calendar As New MonthCalendar
    ''' <summary>
    ''' Hosts the MonthCalendar; it is closed from the calendar's DateSelected handler after that
    ''' event is forwarded.
    ''' </summary>
    Private popup As New ToolStripDropDown

    ' Week list popup (scrollable list of weeks)
    Private weekListBox As New ListBox
    Private weekPopup As New ToolStripDropDown
    ''' <summary>
    ''' Monday of the week last chosen from the list or typed into the inline box; it is left
    ''' unchanged when typed input fails to parse.
    ''' </summary>
    Private _selectedWeekDate As Date

    ' Inline week input
    Private txtWeekInput As New TextBox

    ' Timer delays calendar open so a double-click can cancel it
    Private dateClickTimer As New Timer
    ''' <summary>
    ''' True between a date-part click and either the timer tick or the double-click that cancels
    ''' it.
    ''' </summary>
    Private _dateClickPending As Boolean = False

#End Region

#Region "Events"

    Public Event NavigateBack As EventHandler
    Public Event NavigateForward As EventHandler
    Public Event GoToToday As EventHandler
    ''' <summary>
    ''' Forwards the MonthCalendar's own range args; with MaxSelectionCount 1 the start and end are
    ''' the same day.
    ''' </summary>
    Public Event CalendarDateSelected As DateRangeEventHandler
    ''' <summary>
    ''' Raised just before either popup opens, so a handler can still set CalendarDate, which
    ''' PopulateWeekList reads to position the week list.
    ''' </summary>
    Public Event CalendarOpening As EventHandler
    ''' <summary>
    ''' Raised only after _selectedWeekDate has been set, so handlers read the new week through
    ''' SelectedWeekDate.
    ''' </summary>
    Public Event WeekSelected As EventHandler

#End Region

#Region "Cached fonts"

    ''' <summary>
    ''' Shared across all instances; the inline textbox uses it too, so typed digits match the
    ''' painted date text.
    ''' </summary>
    Private Shared ReadOnly DateFont As New Font("Segoe UI", 8.5F, FontStyle.Bold)
    Private Shared ReadOnly BtnFont As New Font("Segoe UI", 7.5F, FontStyle.Bold)

    ' Week list fonts
    Private Shared ReadOnly WeekListFont As New Font("Segoe UI", 9.0F)
    Private Shared ReadOnly WeekListBoldFont As New Font("Segoe UI", 9.0F, FontStyle.Bold)

    ''' <summary>
    ''' Supplies the calendar and the month names; week numbers are computed with an explicit
    ''' FirstFourDayWeek and Monday rule rather than the culture's defaults.
    ''' </summary>
    Private Shared ReadOnly DaCulture As New Globalization.CultureInfo("da-DK")

#End Region

#Region "Week list internals"

    ''' <summary>
    ''' Row data for the week list; WeekListBox_DrawItem paints WeekNum and MonthAbbr in separate
    ''' columns instead of using Text.
    ''' </summary>
    Private Class WeekListItem
        Public Text As String
        Public WeekNum As Integer
        Public MonthAbbr As String
        Public MondayDate As Date
        ''' <summary>
        ''' IsCurrent marks the week containing today and IsSelected the week containing
        ''' CalendarDate; both can be true for the same row.
        ''' </summary>
        Public IsCurrent As Boolean
        Public IsSelected As Boolean

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

#End Region

#Region "Public properties"

    Public Property DisplayText As String
        Get
            Return _displayText
        End Get
        Set(value As String)
            ' Repaints only on an actual change; Refresh paints synchronously, so the hit
            ' rectangles match the new text before the next mouse event.
            If _displayText <> value Then
                _displayText = value
                Refresh()
            End If
        End Set
    End Property

    Public Property CalendarDate As Date
        Get
            ' Returns the start of the selection, which is also its end because the setter and
            ' MaxSelectionCount keep the selection to one day.
            Return calendar.SelectionStart
        End Get
        Set(value As Date)
            ' Both ends are set so the calendar selects exactly one day.
            calendar.SelectionStart = value
            calendar.SelectionEnd = value
        End Set
    End Property

    Public ReadOnly Property SelectedWeekDate As Date
        Get
            Return _selectedWeekDate
        End Get
    End Property

    Public Property ActiveColor As Color
        Get
            Return _activeColor
        End Get
        Set(value As Color)
            _activeColor = value
            Invalidate()
        End Set
    End Property

#End Region

#Region "Constructor"

    Public Sub New()
        ' UserPaint with AllPaintingInWmPaint and double buffering lets OnPaint draw the whole
        ' pill without flicker, and ResizeRedraw repaints on resize so the layout rectangles are
        ' recomputed.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        BackColor = VagtplanColors.PageBg
        Size = New Size(250, 28)
        Cursor = Cursors.Default

        ' Calendar popup setup
        calendar.ShowWeekNumbers = True
        calendar.MaxSelectionCount = 1
        calendar.FirstDayOfWeek = System.Windows.Forms.Day.Monday

        ' A ToolStripDropDown holds only ToolStripItems, so the calendar is wrapped in a
        ' ToolStripControlHost with no margin or padding.
        Dim calHost As New ToolStripControlHost(calendar)
        calHost.Margin = Padding.Empty
        calHost.Padding = Padding.Empty
        popup.Padding = Padding.Empty
        popup.Items.Add(calHost)

        ' Re-raising with the calendar's own args lets the host read the picked day from ev.Start;
        ' the popup closes only after the handlers have run.
        AddHandler calendar.DateSelected, Sub(s, ev)
                                              RaiseEvent CalendarDateSelected(Me, ev)
                                              popup.Close()
                                          End Sub

        ' Week list popup - shows weeks from 4 weeks before to 52 weeks after
        ' the selected week, scrolled so the selected week is near the top.
        weekListBox.DrawMode = DrawMode.OwnerDrawFixed
        ' 28px rows in the 420px-high box give exactly 15 visible rows, and IntegralHeight keeps
        ' the box from showing a partial row.
        weekListBox.ItemHeight = 28
        weekListBox.IntegralHeight = True
        weekListBox.Font = WeekListFont
        weekListBox.BorderStyle = BorderStyle.None
        weekListBox.BackColor = Color.White
        weekListBox.Size = New Size(180, 420)  ' 15 items visible

        AddHandler weekListBox.DrawItem, AddressOf WeekListBox_DrawItem
        AddHandler weekListBox.Click, AddressOf WeekListBox_Click
        AddHandler weekListBox.MouseMove, AddressOf WeekListBox_MouseMove

        Dim wlHost As New ToolStripControlHost(weekListBox)
        ' With AutoSize off, the host keeps the list box's size instead of being resized by the
        ' drop-down.
        wlHost.AutoSize = False
        wlHost.Size = weekListBox.Size
        wlHost.Margin = Padding.Empty
        wlHost.Padding = Padding.Empty
        weekPopup.AutoSize = True
        ' The drop-down's background shows through its 1px padding, drawing a frame in BorderColor
        ' around the list.
        weekPopup.Padding = New Padding(1)  ' 1px border frame
        weekPopup.BackColor = VagtplanColors.BorderColor
        weekPopup.Items.Add(wlHost)

        ' Inline week input textbox (covers the date-part region)
        txtWeekInput.BorderStyle = BorderStyle.FixedSingle
        txtWeekInput.Font = DateFont
        txtWeekInput.TextAlign = HorizontalAlignment.Center
        txtWeekInput.BackColor = Color.White
        txtWeekInput.ForeColor = VagtplanColors.TextPrimary
        txtWeekInput.Visible = False
        ' Four characters is the longest form ParseWeekInput accepts (WWYY).
        txtWeekInput.MaxLength = 4
        AddHandler txtWeekInput.KeyDown, AddressOf TxtWeekInput_KeyDown
        AddHandler txtWeekInput.LostFocus, AddressOf TxtWeekInput_LostFocus
        ' Rejects typed characters other than digits; ChrW(8) is Backspace, which arrives here as
        ' a character and must be let through.
        AddHandler txtWeekInput.KeyPress,
            Sub(s, ev)
                ' Allow digits and Backspace only
                If Not Char.IsDigit(ev.KeyChar) AndAlso ev.KeyChar <> ChrW(8) Then
                    ev.Handled = True
                End If
            End Sub
        Controls.Add(txtWeekInput)

        ' With the system double-click time as interval, the timer fires only once a second click
        ' can no longer count as a double-click, so a single click opens the calendar after that
        ' delay.
        Dim sysTime = SystemInformation.DoubleClickTime
        dateClickTimer.Interval = sysTime
        AddHandler dateClickTimer.Tick, AddressOf DateClickTimer_Tick
    End Sub

#End Region

#Region "Week list population"

    ''' <summary>Get the Monday of the week containing the given date (Monday start).</summary>
    Private Shared Function GetMondayOfWeek(d As Date) As Date
        ' DayOfWeek numbers Sunday 0 and Monday 1, so subtracting 1 gives Monday 0 through
        ' Saturday 5 and Sunday -1; for a Wednesday, 3 - 1 = 2 and the date moves back two days to
        ' Monday.
        Dim daysFromMonday As Integer = CInt(d.DayOfWeek) - 1  ' Monday=0 ... Sunday=6
        If daysFromMonday = -1 Then daysFromMonday = 6         ' Sunday belongs to the week started by the previous Monday
        Return d.AddDays(-daysFromMonday)
    End Function

    ''' <summary>
    ''' Populate the weekListBox with a range of weeks around the selected week.
    ''' The selected week sits at index 4, and the list is scrolled so it appears
    ''' with two items of breathing room above it.
    ''' </summary>
    Private Sub PopulateWeekList()
        ' Rebuilt on every open, so today and CalendarDate are read afresh each time.
        weekListBox.Items.Clear()
        Dim cal As Globalization.Calendar = DaCulture.Calendar
        Dim today = GetMondayOfWeek(Date.Today)
        Dim currentMonday = GetMondayOfWeek(CalendarDate)

        ' Range: 4 weeks before the selected week → 52 weeks after = 57 items total
        Const pastWeeks As Integer = 4
        Const futureWeeks As Integer = 52
        ' 4 + 1 + 52 = 57 rows; because the range starts four weeks before the selected Monday,
        ' the selected week always lands at index 4.
        Dim totalCount As Integer = pastWeeks + 1 + futureWeeks

        Dim startMonday = currentMonday.AddDays(-pastWeeks * 7)
        Dim selectedIndex As Integer = -1

        For i As Integer = 0 To totalCount - 1
            Dim mondayDate = startMonday.AddDays(i * 7)
            ' Measured on the Thursday, which under FirstFourDayWeek with a Monday start always
            ' lies in the week's numbering year, so weeks straddling New Year get the right
            ' number: the week starting Monday 29 Dec 2025 has Thursday 1 Jan 2026 and gets week
            ' 1.
            Dim weekNum = cal.GetWeekOfYear(mondayDate.AddDays(3), Globalization.CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Monday)
            ' Month and two-digit year come from the Monday, so a week spanning two months is
            ' labeled with the month it starts in.
            Dim monthAbbr = mondayDate.ToString("MMM", DaCulture) & " '" & mondayDate.ToString("yy")

            Dim item As New WeekListItem With {
                .WeekNum = weekNum,
                .MonthAbbr = monthAbbr,
                .Text = "Uge " & weekNum & " - " & monthAbbr,
                .MondayDate = mondayDate,
                .IsCurrent = (mondayDate = today),
                .IsSelected = (mondayDate = currentMonday)
            }
            weekListBox.Items.Add(item)

            If item.IsSelected Then selectedIndex = i
        Next

        ' TopIndex = selected item minus a little breathing room above (2 items)
        If selectedIndex >= 0 Then
            ' With the selected row at index 4 the list opens scrolled to row 2, leaving two rows
            ' visible above it; Math.Max keeps the value from going below 0.
            Dim topIdx As Integer = Math.Max(0, selectedIndex - 2)
            weekListBox.TopIndex = topIdx
        End If
    End Sub

    Private Sub ShowWeekList()
        ' Raised before PopulateWeekList, so a handler that updates CalendarDate is reflected in
        ' the list built next.
        RaiseEvent CalendarOpening(Me, EventArgs.Empty)
        PopulateWeekList()
        ' Position below the week region
        Dim screenPt = PointToScreen(New Point(CInt(weekRect.X), Height))
        weekPopup.Show(screenPt)
    End Sub

    Private Sub ShowCalendar()
        RaiseEvent CalendarOpening(Me, EventArgs.Empty)
        Dim screenPt = PointToScreen(New Point(CInt(datePartRect.X), Height))
        popup.Show(screenPt)
    End Sub

    Private Sub ShowWeekInput()
        txtWeekInput.Text = ""
        ' Covers the date part inset 2px on each side and 4px top and bottom, so the pill edge
        ' stays visible around the box.
        txtWeekInput.Location = New Point(CInt(datePartRect.X) + 2, 4)
        txtWeekInput.Size = New Size(CInt(datePartRect.Width) - 4, Height - 8)
        txtWeekInput.Visible = True
        txtWeekInput.BringToFront()
        ' Focus sends the next keys to the box; losing focus hides it again through
        ' TxtWeekInput_LostFocus.
        txtWeekInput.Focus()
    End Sub

    Private Sub DateClickTimer_Tick(sender As Object, e As EventArgs)
        ' Stopped on the first tick, so each pending click opens the calendar only once.
        dateClickTimer.Stop()
        _dateClickPending = False
        ShowCalendar()
    End Sub

#End Region

#Region "Inline input"

    ''' <summary>
    ''' Raised on Enter whether or not the text parsed, and on Escape, but not when the box hides
    ''' through focus loss.
    ''' </summary>
    Public Event InputCompleted(sender As Object, e As EventArgs)

    Private Sub TxtWeekInput_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            ' Marks the Enter key as handled so the textbox does not process it further as a
            ' character.
            e.SuppressKeyPress = True
            Dim parsed = ParseWeekInput(txtWeekInput.Text)
            txtWeekInput.Visible = False
            ' Date.MinValue is ParseWeekInput's failure marker; on failure the box still closes,
            ' but WeekSelected is not raised.
            If parsed <> Date.MinValue Then
                _selectedWeekDate = parsed
                RaiseEvent WeekSelected(Me, EventArgs.Empty)
            End If
            RaiseEvent InputCompleted(Me, EventArgs.Empty)
        ElseIf e.KeyCode = Keys.Escape Then
            e.SuppressKeyPress = True
            txtWeekInput.Visible = False
            RaiseEvent InputCompleted(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub TxtWeekInput_LostFocus(sender As Object, e As EventArgs)
        ' Hides without raising InputCompleted; whatever was typed is cleared the next time
        ' ShowWeekInput runs.
        txtWeekInput.Visible = False
    End Sub

#End Region

#Region "Input parsing"

    ''' <summary>
    ''' Returns the Monday of the typed ISO week, or Date.MinValue. "22" gives week 22 of the
    ''' current year, "7" works like "07", and "2226" gives week 22 of 2026; lengths 0 or 3 and
    ''' weeks 0 or above 53 fail.
    ''' </summary>
    Private Function ParseWeekInput(input As String) As Date
        input = input.Trim()
        If input.Length >= 1 AndAlso input.Length <= 2 Then
            Dim w As Integer
            If Not Integer.TryParse(input, w) Then Return Date.MinValue
            If w < 1 OrElse w > 53 Then Return Date.MinValue
            Dim isoYear = Date.Today.Year
            Return GetMondayOfISOWeek(isoYear, w)
        ElseIf input.Length = 4 Then
            Dim w, y As Integer
            If Not Integer.TryParse(input.Substring(0, 2), w) Then Return Date.MinValue
            If Not Integer.TryParse(input.Substring(2, 2), y) Then Return Date.MinValue
            ' The last two digits always map into 2000–2099, so "2299" means 2099.
            Dim isoYear = 2000 + y
            If w < 1 OrElse w > 53 Then Return Date.MinValue
            Return GetMondayOfISOWeek(isoYear, w)
        End If
        Return Date.MinValue
    End Function

    Private Shared Function GetMondayOfISOWeek(year As Integer, week As Integer) As Date
        ' 4 January always lies in ISO week 1, so the Monday of its week is the Monday of week 1.
        ' For 2026, 4 January is a Sunday: 0 - 1 = -1 becomes 6, giving Monday 29 Dec 2025, and
        ' week 22 adds 21 × 7 = 147 days to reach Monday 25 May 2026.
        Dim jan4 As New Date(year, 1, 4)
        Dim offset As Integer = CInt(jan4.DayOfWeek) - 1
        If offset = -1 Then offset = 6
        Return jan4.AddDays(-offset).AddDays((week - 1) * 7)
    End Function

#End Region

#Region "Week list selection"

    ' Hover index tracked manually for the owner-drawn list
    Private _weekListHoverIndex As Integer = -1

    Private Sub WeekListBox_MouseMove(sender As Object, e As MouseEventArgs)
        ' IndexFromPoint returns -1 over empty space below the last row, which clears the hover.
        Dim idx = weekListBox.IndexFromPoint(e.Location)
        If idx <> _weekListHoverIndex Then
            Dim oldIdx = _weekListHoverIndex
            _weekListHoverIndex = idx
            ' Only invalidate the changed items
            Dim h = weekListBox.ItemHeight
            ' A row's top edge is its index minus TopIndex times the 28px item height, so only the
            ' old and new rows are repainted.
            If oldIdx >= 0 Then weekListBox.Invalidate(New Rectangle(0, (oldIdx - weekListBox.TopIndex) * h, weekListBox.Width, h))
            If idx >= 0 Then weekListBox.Invalidate(New Rectangle(0, (idx - weekListBox.TopIndex) * h, weekListBox.Width, h))
        End If
    End Sub

    Private Sub WeekListBox_DrawItem(sender As Object, e As DrawItemEventArgs)
        ' DrawItem can be called with index -1, for which there is no item to draw.
        If e.Index < 0 Then Return
        Dim item As WeekListItem = CType(weekListBox.Items(e.Index), WeekListItem)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit

        Dim isHovered As Boolean = (e.Index = _weekListHoverIndex)
        ' This is the ListBox's own selection state, set by clicks and arrow keys, and is separate
        ' from WeekListItem.IsSelected.
        Dim isFocused As Boolean = (e.State And DrawItemState.Selected) <> 0  ' ListBox selection = keyboard focus here
        g.FillRectangle(Brushes.White, e.Bounds)

        ' Pill highlight for selected item (blue pill with rounded corners)
        If item.IsSelected Then
            ' A radius of half the inset height makes the ends fully round: 28 - 6 = 22px tall
            ' with an 11px radius.
            Using pillPath = VagtplanColors.RoundedRectPath(
                New RectangleF(e.Bounds.X + 4, e.Bounds.Y + 3, e.Bounds.Width - 8, e.Bounds.Height - 6),
                (e.Bounds.Height - 6) / 2)
                Using b As New SolidBrush(VagtplanColors.PillBlue)
                    g.FillPath(b, pillPath)
                End Using
            End Using
        ElseIf isHovered OrElse isFocused Then
            ' Hover / keyboard-focused highlight: subtle gray rounded rect
            Using hovPath = VagtplanColors.RoundedRectPath(
                New RectangleF(e.Bounds.X + 4, e.Bounds.Y + 2, e.Bounds.Width - 8, e.Bounds.Height - 4), 4.0F)
                Using hb As New SolidBrush(VagtplanColors.PillInactiveBg)
                    g.FillPath(hb, hovPath)
                End Using
            End Using
        End If

        ' Week number text (bold when selected or current)
        Dim weekText = "Uge " & item.WeekNum.ToString()
        ' Bold for the selected week and for today's week, so the current week stands out even
        ' when another week is selected.
        Dim labelFont = If(item.IsSelected OrElse item.IsCurrent, WeekListBoldFont, WeekListFont)
        Dim weekColor = If(item.IsSelected, Color.White, VagtplanColors.TextPrimary)
        Using wb As New SolidBrush(weekColor)
            Dim wsf As New StringFormat With {.LineAlignment = StringAlignment.Center}
            g.DrawString(weekText, labelFont, wb,
                         New RectangleF(e.Bounds.X + 12, e.Bounds.Y, 60, e.Bounds.Height), wsf)
            wsf.Dispose()
        End Using

        ' Month abbreviation (right part)
        Dim monthColor = If(item.IsSelected, Color.FromArgb(200, 220, 255), VagtplanColors.TextSecondary)
        Using mb As New SolidBrush(monthColor)
            Dim msf As New StringFormat With {.LineAlignment = StringAlignment.Center}
            g.DrawString(item.MonthAbbr, WeekListFont, mb,
                         New RectangleF(e.Bounds.X + 72, e.Bounds.Y, 75, e.Bounds.Height), msf)
            msf.Dispose()
        End Using

        ' Current week indicator dot (small blue dot on the right)
        If item.IsCurrent AndAlso Not item.IsSelected Then
            ' Dot centered 20px from the right edge, 6px across; blue on plain rows and white on
            ' the blue pill.
            Const dotSize As Single = 3
            Dim dotX As Integer = e.Bounds.Right - 20
            Dim dotY As Single = e.Bounds.Y + e.Bounds.Height / 2
            Using db As New SolidBrush(VagtplanColors.PillBlue)
                g.FillEllipse(db, dotX - dotSize, dotY - dotSize, dotSize * 2, dotSize * 2)
            End Using
        ElseIf item.IsCurrent AndAlso item.IsSelected Then
            ' Current AND selected: small white dot
            Const dotSize As Single = 3
            Dim dotX As Integer = e.Bounds.Right - 20
            Dim dotY As Single = e.Bounds.Y + e.Bounds.Height / 2
            Using db As New SolidBrush(Color.White)
                g.FillEllipse(db, dotX - dotSize, dotY - dotSize, dotSize * 2, dotSize * 2)
            End Using
        End If

        ' Skipped on the selected row so the line does not cut through the rounded pill.
        If Not item.IsSelected Then
            ' Separator line at bottom
            Using sepPen As New Pen(Color.FromArgb(20, 0, 0, 0), 0.5F)
                g.DrawLine(sepPen, e.Bounds.X + 10, e.Bounds.Bottom - 1, e.Bounds.Right - 10, e.Bounds.Bottom - 1)
            End Using
        End If
    End Sub

    Private Sub WeekListBox_Click(sender As Object, e As EventArgs)
        ' Click fires after the ListBox has updated SelectedIndex, so it names the clicked row; it
        ' is -1 when nothing is selected.
        If weekListBox.SelectedIndex >= 0 Then
            Dim item As WeekListItem = CType(weekListBox.Items(weekListBox.SelectedIndex), WeekListItem)
            _selectedWeekDate = item.MondayDate
            ' Closed before raising WeekSelected, so the popup is already gone when handlers run.
            weekPopup.Close()
            RaiseEvent WeekSelected(Me, EventArgs.Empty)
        End If
    End Sub

#End Region

#Region "Mouse handling"

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        _isHovered = True
        Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        ' Clears every hover and press flag, so nothing stays highlighted or pressed once the
        ' pointer leaves.
        _isHovered = False
        _leftHovered = False : _rightHovered = False
        _todayHovered = False : _weekHovered = False : _datePartHovered = False
        _leftPressed = False : _rightPressed = False : _todayPressed = False
        Cursor = Cursors.Default
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        Dim oldLeft = _leftHovered, oldRight = _rightHovered
        Dim oldToday = _todayHovered, oldWeek = _weekHovered, oldDatePart = _datePartHovered

        _leftHovered = leftRect.Contains(e.Location)
        _rightHovered = rightRect.Contains(e.Location)
        _todayHovered = todayRect.Contains(e.Location)
        _weekHovered = weekRect.Contains(e.Location)
        _datePartHovered = datePartRect.Contains(e.Location)

        ' Hand cursor over any of the five active regions.
        Cursor = If(_leftHovered OrElse _rightHovered OrElse _todayHovered OrElse
                    _weekHovered OrElse _datePartHovered, Cursors.Hand, Cursors.Default)

        ' Repaints only when a hover flag changes, not on every mouse move.
        If oldLeft <> _leftHovered OrElse oldRight <> _rightHovered OrElse
           oldToday <> _todayHovered OrElse oldWeek <> _weekHovered OrElse
           oldDatePart <> _datePartHovered Then Invalidate()

        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        ' In a single-line If, both statements after the colon run only when the condition holds.
        If _leftHovered Then _leftPressed = True : Invalidate()
        If _rightHovered Then _rightPressed = True : Invalidate()
        If _todayHovered Then _todayPressed = True : Invalidate()
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        If _leftPressed AndAlso _leftHovered Then
            RaiseEvent NavigateBack(Me, EventArgs.Empty)
        End If
        If _rightPressed AndAlso _rightHovered Then
            RaiseEvent NavigateForward(Me, EventArgs.Empty)
        End If
        If _todayPressed AndAlso _todayHovered Then
            RaiseEvent GoToToday(Me, EventArgs.Empty)
        End If

        ' Week region / date part click opens pickers (only when no button press pending)
        Dim noOtherPress = Not _leftPressed AndAlso Not _rightPressed AndAlso Not _todayPressed
        If _weekHovered AndAlso noOtherPress Then
            ShowWeekList()
        End If
        If _datePartHovered AndAlso noOtherPress Then
            ' During a double-click the second MouseUp follows OnMouseDoubleClick, which has
            ' already shown the textbox, so this check keeps that release from restarting the
            ' timer; clicks while the box is open also do nothing.
            If Not txtWeekInput.Visible Then
                _dateClickPending = True
                dateClickTimer.Start()
            End If
        End If

        _leftPressed = False : _rightPressed = False : _todayPressed = False
        Invalidate()
        MyBase.OnMouseUp(e)
    End Sub

    ' Double-click on date part opens week input
    Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
        If datePartRect.Contains(e.Location) Then
            ' Cancels the calendar the first click scheduled, so a double-click opens only the
            ' week input.
            dateClickTimer.Stop()
            _dateClickPending = False
            ShowWeekInput()
        End If
        MyBase.OnMouseDoubleClick(e)
    End Sub

#End Region

#Region "Painting"

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
        ' Clearing with BackColor paints the corners outside the rounded pill.
        g.Clear(BackColor)

        ' Full pill border
        Dim outerRect As New RectangleF(0, 0, Width - 1, Height - 1)
        ' A radius of half the height rounds both ends into semicircles.
        Dim pillRadius As Single = Height / 2
        Dim pillBg As Color = If(_isHovered, VagtplanColors.PillHoverBg, VagtplanColors.PillInactiveBg)

        Using pillPath = VagtplanColors.RoundedRectPath(outerRect, pillRadius)
            Using b As New SolidBrush(pillBg)
                g.FillPath(b, pillPath)
            End Using
        End Using

        ' Split display text at the first " - " into week part and date part
        Dim weekPart As String = ""
        Dim datePart As String = ""
        If Not String.IsNullOrEmpty(_displayText) Then
            ' "Uge 22 - 25.05" gives week part "Uge 22" and date part "25.05"; text without the
            ' separator becomes all week part.
            Dim sepIdx = _displayText.IndexOf(" - ")
            If sepIdx >= 0 Then
                weekPart = _displayText.Substring(0, sepIdx)
                datePart = _displayText.Substring(sepIdx + 3)
            Else
                weekPart = _displayText
            End If
        End If

        ' Layout regions
        Dim arrowW As Single = 20
        Dim todayW As Single = 44
        Dim sepW As Single = 1
        ' The two arrows, the today button and three 1px separators have fixed widths, and the
        ' week and date parts share the rest; at the default width of 250 that is 250 - 40 - 44 -
        ' 3 = 163px.
        Dim contentW As Single = Width - arrowW * 2 - todayW - sepW * 3

        ' Week part: flexible width based on content; date part gets the rest
        Dim weekW As Single = 0
        If weekPart.Length > 0 Then
            ' The trailing space adds a little padding to the measured width.
            Dim measured = g.MeasureString(weekPart & " ", DateFont)
            weekW = measured.Width
        End If
        ' Cap week width to 60% of available space
        If weekW > contentW * 0.6F Then weekW = contentW * 0.6F
        Dim dateW As Single = contentW - weekW

        ' Stored in fields for the mouse handlers, so hit testing follows the layout of the latest
        ' paint.
        leftRect = New RectangleF(0, 0, arrowW, Height)
        weekRect = New RectangleF(arrowW + sepW, 0, weekW, Height)
        datePartRect = New RectangleF(arrowW + sepW + weekW, 0, dateW, Height)
        ' The right arrow sits just after the content area; todayRect is inset 3px top and bottom
        ' and 2px from the right edge.
        rightRect = New RectangleF(arrowW + sepW + contentW + sepW, 0, arrowW, Height)
        todayRect = New RectangleF(Width - todayW - 2, 3, todayW, Height - 6)

        DrawArrowRegion(g, leftRect, True, _leftHovered, _leftPressed)

        ' Hover background for week region
        If _weekHovered Then
            Using hp = VagtplanColors.RoundedRectPath(
                New RectangleF(weekRect.X, 3, weekRect.Width, Height - 6), 4.0F)
                Using hb As New SolidBrush(VagtplanColors.PillPressedBg)
                    g.FillPath(hb, hp)
                End Using
            End Using
        End If

        ' Week text - centered
        If weekPart.Length > 0 Then
            Dim wsf As New StringFormat With {
                .Alignment = StringAlignment.Center,
                .LineAlignment = StringAlignment.Center,
                .FormatFlags = StringFormatFlags.NoWrap
            }
            Dim weekColor As Color = If(_weekHovered, VagtplanColors.PillBlue, VagtplanColors.TextPrimary)
            Using tb As New SolidBrush(weekColor)
                g.DrawString(weekPart, DateFont, tb, weekRect, wsf)
            End Using
            wsf.Dispose()
        End If

        ' Date part region background (hover) — plain area, no chevron
        If _datePartHovered Then
            Using dp = VagtplanColors.RoundedRectPath(
                New RectangleF(datePartRect.X, 3, datePartRect.Width, Height - 6), 4.0F)
                Using hb As New SolidBrush(VagtplanColors.PillPressedBg)
                    g.FillPath(hb, dp)
                End Using
            End Using
        End If

        ' Date part text with ▾ suffix signaling a clickable dropdown.
        ' Shows the date part (or "---" when empty) followed by " ▾".
        Dim displayDatePart = (If(datePart.Length > 0, datePart, "---")) & " ▾"
        Dim sf As New StringFormat With {
            .Alignment = StringAlignment.Center,
            .LineAlignment = StringAlignment.Center,
            .FormatFlags = StringFormatFlags.NoWrap
        }
        Using tb As New SolidBrush(VagtplanColors.TextPrimary)
            g.DrawString(displayDatePart, DateFont, tb, datePartRect, sf)
        End Using
        sf.Dispose()

        DrawArrowRegion(g, rightRect, False, _rightHovered, _rightPressed)

        ' "I dag" - uses ActiveColor, pill shape
        Dim btnColor As Color
        If _todayPressed Then
            ' Darkened by 10% while pressed and lightened by 15% while hovered.
            btnColor = ControlPaint.Dark(_activeColor, 0.1F)
        ElseIf _todayHovered Then
            btnColor = ControlPaint.Light(_activeColor, 0.15F)
        Else
            btnColor = _activeColor
        End If
        ' Same half-height radius as the pill rows, giving the button round ends.
        Using btnPath = VagtplanColors.RoundedRectPath(todayRect, (Height - 6) / 2)
            Using b As New SolidBrush(btnColor)
                g.FillPath(b, btnPath)
            End Using
        End Using
        Dim sf2 As New StringFormat With {
            .Alignment = StringAlignment.Center,
            .LineAlignment = StringAlignment.Center,
            .FormatFlags = StringFormatFlags.NoWrap
        }
        Using tb As New SolidBrush(Color.White)
            g.DrawString("I dag", BtnFont, tb, todayRect, sf2)
        End Using
        sf2.Dispose()
    End Sub

    Private Sub DrawArrowRegion(g As Graphics, arrowRect As RectangleF, isLeft As Boolean,
                                 hovered As Boolean, pressed As Boolean)
        If hovered Then
            Using ctrlPath = VagtplanColors.RoundedRectPath(
                New RectangleF(arrowRect.X + 2, 3, arrowRect.Width - 4, Height - 6), 4.0F)
                Using hb As New SolidBrush(
                    If(pressed, VagtplanColors.PillPressedBg, Color.FromArgb(40, 0, 0, 0)))
                    g.FillPath(hb, ctrlPath)
                End Using
            End Using
        End If

        Dim cx As Single = arrowRect.X + arrowRect.Width / 2
        Dim cy As Single = arrowRect.Y + arrowRect.Height / 2
        Dim a As Single = 4
        Dim c As Color = If(hovered, VagtplanColors.TextPrimary, VagtplanColors.TextSecondary)

        Dim pts As PointF()
        If isLeft Then
            ' Triangle with its tip 4px left of center and its base 2.4px (0.6 × 4) right of
            ' center, 8px tall; the right arrow mirrors the x offsets.
            pts = {New PointF(cx - a, cy), New PointF(cx + a * 0.6F, cy - a), New PointF(cx + a * 0.6F, cy + a)}
        Else
            pts = {New PointF(cx + a, cy), New PointF(cx - a * 0.6F, cy - a), New PointF(cx - a * 0.6F, cy + a)}
        End If
        Using b As New SolidBrush(c)
            g.FillPolygon(b, pts)
        End Using
    End Sub

#End Region

End Class
