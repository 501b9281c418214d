' Two grids are filled from saved schedules: DGV, with one row per employee and one column per
' day, and DGVOptal, with one row per spec whose cells compare assigned staff with weekday
' minimums and competency requirements. RefreshDGVOptal repeats the same coverage rules against
' currentStaff and relies on DGVOptal rows being in the same order as SchedulerModuleV2.specs.
' StyleControls places custom pill, toggle, slider and navigator controls over the designer
' controls and moves the originals off-screen, so the originals keep their values and event
' handlers. Event wiring keeps each original and its replacement in sync. The Load handler fixes
' the order of layout, styling, data loading and background worker setup.
Option Strict Off

Imports System.IO
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Globalization
Imports System.Net.Mail
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json
Imports Microsoft.IdentityModel.Tokens
Imports System.Xml.Serialization

Partial Public Class AutoStart
    Inherits Form

    ''' <summary>
    ''' Builds the employee×weekday schedule grid in DGV (and the needs grid
    ''' in DGVOptal) from saved staff schedules.
    ''' <para>
    ''' This does NOT run the autoscheduler – it only shows what was stored.
    ''' </para>
    ''' </summary>
    ''' <param name="staff">Employees in display order.</param>
    ''' <param name="weeks">Number of week-blocks to display.</param>
    ''' <param name="fromDate">FromDate as yyyyMMdd integer.</param>
    Private Sub PopulateDGVFromSavedStaff(staff As List(Of SchedulerModuleV2.EmployeeInfo),
                                          weeks As Integer,
                                          fromDate As Integer)
        ' SuspendLayout is paired with ResumeLayout after the rows are filled. Clearing both
        ' grids' columns discards any previous layout, so calling this again rebuilds everything
        ' from the arguments.
        DGV.SuspendLayout()
        DGV.ReadOnly = True
        DGV.Rows.Clear()
        DGV.Columns.Clear()
        DGVOptal.Rows.Clear()
        DGVOptal.Columns.Clear()
        DGVOptal.EnableHeadersVisualStyles = False

        ' Every employee's Schedule must hold at least weeks*7 entries, because it is indexed by
        ' day offset below and a shorter list makes the lookup throw. For example, 3 weeks gives
        ' 21 columns, indexed 0 to 20.
        Dim days As Integer = weeks * 7
        ' Labels are picked by column position Mod 7, not by the real weekday, so column 0 is
        ' always labelled "Man". The labels match the dates only when fromDate is a Monday.
        Dim DayNames(6) As String
        DayNames(0) = "Man" : DayNames(1) = "Tir" : DayNames(2) = "Ons"
        DayNames(3) = "Tor" : DayNames(4) = "Fre" : DayNames(5) = "Lør"
        DayNames(6) = "Søn"

        ' Parse start date
        Dim _savedStartDate As Date
        ' The yyyyMMdd integer is split by integer arithmetic: \ 10000 leaves the year, Mod 10000
        ' \ 100 the month, and Mod 100 the day. Any value that forms no valid date, such as month
        ' 0 or day 32, makes New Date throw and falls back to today.
        Try
            Dim y = fromDate \ 10000
            Dim m = (fromDate Mod 10000) \ 100
            Dim d = fromDate Mod 100
            _savedStartDate = New Date(y, m, d)
        Catch
            _savedStartDate = Date.Today
        End Try
        ' Stores the start date actually used, including the today fallback, so other members of
        ' the class see the same first column date.
        _dgvStartDate = _savedStartDate

        ' ── Add DGV columns (week-based headers) ─────────────────
        For dayCounter As Integer = 0 To days - 1
            Dim CurrentDate As Date = _savedStartDate.AddDays(dayCounter)
            Dim DateValueInt As Integer = dayCounter Mod 7
            ' The date is rebuilt as a yyyyMMdd integer, the same encoding as fromDate, before the
            ' holiday lookup.
            Dim holidayName As String = GetHolidayName(CInt(CurrentDate.ToString("yyyyMMdd")))

            Dim NewCol As New DataGridViewTextBoxColumn
            NewCol.Width = 55
            NewCol.SortMode = DataGridViewColumnSortMode.NotSortable
            ' Week numbers follow ISO numbering: Monday to Wednesday are moved to the same week's
            ' Thursday before the first-four-day rule with Monday as the first day is applied.
            Dim isoWeekDate As Date = CurrentDate
            If CurrentDate.DayOfWeek >= DayOfWeek.Monday AndAlso CurrentDate.DayOfWeek <= DayOfWeek.Wednesday Then isoWeekDate = CurrentDate.AddDays(3)
            ' The DGV headers compute the week number per column here. The DGVOptal headers
            ' further down get theirs from SchedulerModuleV2.GetWeekNumber instead.
            Dim dgvKalWeek As Integer = Globalization.CultureInfo.CurrentCulture.Calendar.GetWeekOfYear(isoWeekDate, Globalization.CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Monday)
            Dim dgvDayMonth As String = CurrentDate.Day & "/" & CurrentDate.Month
            ' Positions 5 and 6 of each block are the weekend columns and get a tinted body and a
            ' bold header.
            NewCol.HeaderText = BuildHeaderText(DateValueInt, dgvKalWeek, DayNames(DateValueInt), dgvDayMonth, holidayName)
            If DateValueInt = 5 OrElse DateValueInt = 6 Then
                NewCol.DefaultCellStyle.BackColor = Color.FromArgb(232, 240, 254)
                NewCol.HeaderCell.Style.BackColor = Color.FromArgb(180, 200, 230)
                NewCol.HeaderCell.Style.Font = New Font("Segoe UI", 8, FontStyle.Bold)
            End If
            DGV.Columns.Add(NewCol)
        Next dayCounter

        ' ── Populate DGV rows ────────────────────────────────────
        For Each emp In staff
            ' Rows are added in the order of the staff list. The row Tag keeps the employee ID so
            ' code can map a row back to its employee even when the header shows a name.
            Dim rowIndex As Integer = DGV.Rows.Add()
            DGV.Rows(rowIndex).Height = BASE_ROW_HEIGHT

            ' Store ID in row Tag
            DGV.Rows(rowIndex).Tag = emp.ID

            ' Blank or whitespace names fall back to the ID, so every row header has text.
            Dim displayName As String = If(String.IsNullOrWhiteSpace(emp.Name), emp.ID, emp.Name)
            DGV.Rows(rowIndex).HeaderCell.Value = displayName

            ' Fill cells from the Schedule list.
            For dayCounter As Integer = 0 To days - 1
                Dim vagtStr As String = emp.Schedule(dayCounter)
                ' Blank entries and "-" leave the cell empty and uncoloured.
                If Not String.IsNullOrWhiteSpace(vagtStr) AndAlso vagtStr <> "-" Then
                    ' The cell shows the raw string, but the colour lookup trims it and drops one
                    ' leading "*". For example, "*Nat " is matched as "Nat".
                    DGV.Rows(rowIndex).Cells(dayCounter).Value = vagtStr
                    Dim vagt As String = vagtStr.Trim()
                    If vagt.StartsWith("*") Then vagt = vagt.Substring(1).Trim()
                    If SchedulerModuleV2.specs IsNot Nothing Then
                        ' The first spec whose Name equals the cleaned shift supplies the colour.
                        ' A shift with no matching spec keeps the column's default background.
                        For Each spec In SchedulerModuleV2.specs
                            If spec.Name = vagt Then
                                DGV.Rows(rowIndex).Cells(dayCounter).Style.BackColor = spec.Color
                                Exit For
                            End If
                        Next
                    End If
                End If
            Next dayCounter
        Next emp

        DGV.ResumeLayout()
        ' The 200 px header width is copied to DGVOptal further down, so the day columns of both
        ' grids line up.
        DGV.RowHeadersWidth = 200

        ' ── Populate DGVOptal (needs grid) ───────────────────────
        ' Spec rows + coverage-status columns for each day.
        ' Orange = understaffed competency, green = enough,
        ' red = nobody, yellow = too few.
        If SchedulerModuleV2.specs IsNot Nothing AndAlso SchedulerModuleV2.specs.Count > 0 Then
            ' Create columns matching DGV day columns
            For dayCounter As Integer = 0 To days - 1
                Dim colName As String = $"d{dayCounter}"
                DGVOptal.Columns.Add(colName, "")
                ' Each needs column copies the width of the matching DGV column, which is 55 px as
                ' built above, so the two grids scroll in step.
                DGVOptal.Columns(DGVOptal.Columns.Count - 1).Width =
                    If(dayCounter < DGV.Columns.Count, DGV.Columns(dayCounter).Width, 55)
                DGVOptal.Columns(DGVOptal.Columns.Count - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                Dim colDayOfWeek As Integer = dayCounter Mod 7
                If colDayOfWeek = 5 OrElse colDayOfWeek = 6 Then
                    DGVOptal.Columns(DGVOptal.Columns.Count - 1).DefaultCellStyle.BackColor = Color.LightBlue
                End If
            Next dayCounter

            ' The column headers (month/week) are set below inside the
            ' coverage loop, using cc*7+pp as the column index.

            For Each spc As SchedulerModuleV2.FunctionSpec In SchedulerModuleV2.specs
                ' Rows are added in specs order, so row index equals spec index. RefreshDGVOptal
                ' depends on that.
                DGVOptal.Rows.Add()
                Dim optaCounter As Integer = DGVOptal.Rows.Count - 1
                DGVOptal.Rows(optaCounter).HeaderCell.Value = spc.Name
                DGVOptal.Rows(optaCounter).HeaderCell.Style.BackColor = spc.Color

                ' Coverage coloring per week block
                For cc As Integer = 0 To weeks - 1
                    For pp As Integer = 0 To 6
                        Dim dayCounter As Integer = cc * 7 + pp
                        If dayCounter >= days Then Exit For

                        Dim cSpc = spc   ' capture for lambda
                        ' Counts employees whose entry for the day equals the spec name exactly.
                        ' Unlike the colouring above, nothing is trimmed and no "*" is stripped,
                        ' so "*Dag" does not count toward "Dag".
                        Dim qualifiedEmps As Integer = (From ppl As SchedulerModuleV2.EmployeeInfo In staff
                                                        Where ppl.Schedule(dayCounter) = cSpc.Name).Count
                        Dim pDayOfWeek As Integer = dayCounter Mod 7
                        Dim needCount As Integer = 0
                        ' The minimum is taken by position Mod 7. If MinCountsPerWeekday is
                        ' missing or too short, the need is 0.
                        If cSpc.MinCountsPerWeekday IsNot Nothing AndAlso pDayOfWeek < cSpc.MinCountsPerWeekday.Length Then
                            needCount = cSpc.MinCountsPerWeekday(pDayOfWeek)
                        End If

                        Dim compWarning As Boolean = False
                        ' Requirements are filled greedily, in list order. Each one takes up to
                        ' RequiredCount competent people from the pool and removes them, so no
                        ' employee covers two requirements. Example: A has Y and X, B has X, and
                        ' the requirements are Y:1 then X:2. Y takes A, X finds only B, and the
                        ' warning is set.
                        If needCount > 0 AndAlso cSpc.CompetencyLevelRequirements IsNot Nothing AndAlso cSpc.CompetencyLevelRequirements.Count > 0 Then
                            ' Check level-scaled competency requirements
                            Dim remainingPool As List(Of SchedulerModuleV2.EmployeeInfo) = (From ppl As SchedulerModuleV2.EmployeeInfo In staff
                                                                                             Where ppl.Schedule(dayCounter) = cSpc.Name).ToList()
                            For Each req In cSpc.CompetencyLevelRequirements
                                Dim compId As String = req.CompetencyId
                                Dim reqCount As Integer = req.RequiredCount

                                Dim competentList As List(Of SchedulerModuleV2.EmployeeInfo) =
                                (From ppl As SchedulerModuleV2.EmployeeInfo In remainingPool
                                 Where HasCompetencyId(ppl, compId)).ToList

                                ' Takes the first competent people in pool order. The warning is
                                ' raised only when fewer competent people are found than required.
                                Dim toRemove As Integer = Math.Min(reqCount, competentList.Count)

                                For r As Integer = 0 To toRemove - 1
                                    remainingPool.Remove(competentList(r))
                                Next

                                If toRemove < reqCount Then
                                    compWarning = True
                                End If
                            Next
                        End If

                        ' Text is assigned/needed, for example "2/3", with a ⚠ prefix when a
                        ' competency requirement is short.
                        Dim displayText As String = $"{qualifiedEmps}/{needCount}"
                        If compWarning Then
                            displayText = $"⚠ {qualifiedEmps}/{needCount}"
                        End If

                        DGVOptal.Rows(optaCounter).Cells(dayCounter).Value = displayText
                        DGVOptal.Rows(optaCounter).Cells(dayCounter).ToolTipText = SchedulerModuleV2.BuildCompetencyTooltip(cSpc, staff, dayCounter)

                        ' Colour precedence: a competency warning shows orange whatever the count.
                        ' Otherwise count >= need is green (0/0 also counts as green), a count of
                        ' 0 is coral (0/2), and anything between is yellow (1/2).
                        If compWarning Then
                            DGVOptal.Rows(optaCounter).Cells(dayCounter).Style.BackColor = Color.Orange
                            DGVOptal.Rows(optaCounter).Cells(dayCounter).Style.ForeColor = Color.Black
                        ElseIf qualifiedEmps >= needCount Then
                            DGVOptal.Rows(optaCounter).Cells(dayCounter).Style.BackColor = Color.LightGreen
                        ElseIf qualifiedEmps = 0 Then
                            DGVOptal.Rows(optaCounter).Cells(dayCounter).Style.BackColor = Color.LightCoral
                        Else
                            DGVOptal.Rows(optaCounter).Cells(dayCounter).Style.BackColor = Color.LightYellow
                        End If

                        ' Populate the column header (month/week) once per day,
                        ' while filling the first DGVOptal row only.
                        If optaCounter = 0 Then
                            ' The function receives the offset of the block's first day, so all
                            ' seven columns of a block share one week number.
                            Dim kalWeek As Integer = SchedulerModuleV2.GetWeekNumber(cc * 7)
                            Dim optaDate As Date = _savedStartDate.AddDays(dayCounter)
                            Dim optaDayMonth As String = optaDate.Day & "/" & optaDate.Month
                            ' pp equals dayCounter Mod 7 here, so the weekday labels follow the
                            ' same position rule as DGV.
                            Dim optaDayOfWeek As Integer = pp
                            Dim dayDateInt As Integer = CInt(optaDate.ToString("yyyyMMdd"))
                            Dim optaHolidayName As String = GetHolidayName(dayDateInt)
                            DGVOptal.Columns(dayCounter).HeaderText = BuildHeaderText(optaDayOfWeek, kalWeek, DayNames(optaDayOfWeek), optaDayMonth, optaHolidayName)
                            If optaDayOfWeek = 5 OrElse optaDayOfWeek = 6 Then
                                DGVOptal.Columns(dayCounter).HeaderCell.Style.BackColor = Color.FromArgb(180, 200, 230)
                                DGVOptal.Columns(dayCounter).HeaderCell.Style.Font = New Font("Segoe UI", 8, FontStyle.Bold)
                            End If
                        End If
                    Next pp
                Next cc
            Next spc
            DGVOptal.RowHeadersWidth = DGV.RowHeadersWidth

        End If

        ' ── Tooltips ─────────────────────────────────────────────
        ApplyScheduleTooltips()

    End Sub

    ''' <summary>
    ''' Recalculates the DGVOptal coverage numbers from the current staff
    ''' without running the full autoscheduler.
    ''' </summary>
    Private Sub RefreshDGVOptal()
        ' Does nothing until currentStaff and specs exist and DGVOptal has been built.
        If currentStaff Is Nothing OrElse SchedulerModuleV2.specs Is Nothing Then Return
        If DGVOptal.Rows.Count = 0 OrElse DGVOptal.Columns.Count = 0 Then Return

        ' The day count comes from the existing columns, so every employee in currentStaff needs
        ' at least that many Schedule entries.
        Dim days As Integer = DGVOptal.Columns.Count

        For specIdx As Integer = 0 To SchedulerModuleV2.specs.Count - 1
            ' Row i is taken to belong to specs(i), as built by PopulateDGVFromSavedStaff. Extra
            ' specs without a row are skipped, and row headers and column headers are not touched.
            If specIdx >= DGVOptal.Rows.Count Then Exit For
            Dim spc = SchedulerModuleV2.specs(specIdx)

            For dayCounter As Integer = 0 To days - 1
                Dim cSpc = spc
                ' Same exact-name count and competency check as when the grid was built, so
                ' refreshed cells match a full rebuild for the same staff.
                Dim qualifiedEmps As Integer = (From ppl As SchedulerModuleV2.EmployeeInfo In currentStaff
                                                Where ppl.Schedule(dayCounter) = cSpc.Name).Count
                Dim pDayOfWeek As Integer = dayCounter Mod 7
                Dim needCount As Integer = 0
                If cSpc.MinCountsPerWeekday IsNot Nothing AndAlso pDayOfWeek < cSpc.MinCountsPerWeekday.Length Then
                    needCount = cSpc.MinCountsPerWeekday(pDayOfWeek)
                End If

                Dim compWarning As Boolean = False
                If needCount > 0 AndAlso cSpc.CompetencyLevelRequirements IsNot Nothing AndAlso cSpc.CompetencyLevelRequirements.Count > 0 Then
                    Dim remainingPool As List(Of SchedulerModuleV2.EmployeeInfo) = (From ppl As SchedulerModuleV2.EmployeeInfo In currentStaff
                                                                                     Where ppl.Schedule(dayCounter) = cSpc.Name).ToList()
                    For Each req In cSpc.CompetencyLevelRequirements
                        Dim compId As String = req.CompetencyId
                        Dim reqCount As Integer = req.RequiredCount
                        Dim competentList As List(Of SchedulerModuleV2.EmployeeInfo) =
                            (From ppl As SchedulerModuleV2.EmployeeInfo In remainingPool
                             Where HasCompetencyId(ppl, compId)).ToList
                        Dim toRemove As Integer = Math.Min(reqCount, competentList.Count)
                        For r As Integer = 0 To toRemove - 1
                            remainingPool.Remove(competentList(r))
                        Next
                        If toRemove < reqCount Then
                            compWarning = True
                        End If
                    Next
                End If

                Dim displayText As String = $"{qualifiedEmps}/{needCount}"
                If compWarning Then
                    displayText = $"⚠ {qualifiedEmps}/{needCount}"
                End If

                DGVOptal.Rows(specIdx).Cells(dayCounter).Value = displayText
                DGVOptal.Rows(specIdx).Cells(dayCounter).ToolTipText = SchedulerModuleV2.BuildCompetencyTooltip(cSpc, currentStaff, dayCounter)

                ' The same colour order as the build, but cells can be refreshed repeatedly here.
                ' Each non-orange branch resets ForeColor to Empty, so text made black by an
                ' earlier warning returns to the default.
                If compWarning Then
                    DGVOptal.Rows(specIdx).Cells(dayCounter).Style.BackColor = Color.Orange
                    DGVOptal.Rows(specIdx).Cells(dayCounter).Style.ForeColor = Color.Black
                ElseIf qualifiedEmps >= needCount Then
                    DGVOptal.Rows(specIdx).Cells(dayCounter).Style.BackColor = Color.LightGreen
                    DGVOptal.Rows(specIdx).Cells(dayCounter).Style.ForeColor = System.Drawing.Color.Empty
                ElseIf qualifiedEmps = 0 Then
                    DGVOptal.Rows(specIdx).Cells(dayCounter).Style.BackColor = Color.LightCoral
                    DGVOptal.Rows(specIdx).Cells(dayCounter).Style.ForeColor = System.Drawing.Color.Empty
                Else
                    DGVOptal.Rows(specIdx).Cells(dayCounter).Style.BackColor = Color.LightYellow
                    DGVOptal.Rows(specIdx).Cells(dayCounter).Style.ForeColor = System.Drawing.Color.Empty
                End If
            Next dayCounter
        Next specIdx
    End Sub

    ''' <summary>
    ''' The needs grid is sized to its rows. For example, 5 rows of 22 px, a 30 px header and a 17
    ''' px scrollbar give 5*24+30+17+4 = 171 px. An empty grid gets 100 px.
    ''' </summary>
    Private Sub AutoStart_Resize() Handles Me.Resize
        Dim neededHeight As Integer = 100
        If DGVOptal.Rows.Count > 0 Then
            neededHeight = (DGVOptal.RowCount * (DGVOptal.Rows(0).Height + 2)) + DGVOptal.ColumnHeadersHeight + SystemInformation.HorizontalScrollBarHeight + 4
        End If

        DGVOptal.Height = neededHeight
        ' DGVOptal sits 50 px above the form's bottom edge, and DGV takes the remaining height
        ' between its own top and DGVOptal.
        DGVOptal.Top = Me.Height - DGVOptal.Height - 50
        DGV.Height = Me.Height - DGV.Top - 65 - DGVOptal.Height

        ' The width leaves a right margin equal to DGV's left offset, and the needs grid copies it
        ' so the columns stay aligned.
        DGV.Width = Me.ClientSize.Width - DGV.Left * 2
        DGVOptal.Width = DGV.Width

        ' Keep top pill buttons aligned to DGV's right edge
        If _pillSavedSchedules IsNot Nothing Then
            ' The saved-schedules pill is not in the pill row laid out by StyleControls, so it is
            ' right-aligned here. It is Nothing before StyleControls runs, hence the check.
            _pillSavedSchedules.Left = DGV.Right - _pillSavedSchedules.Width
        End If

    End Sub

    Function TilfaeldigtTal() As Integer
        ' Høje tal hænger med oftere i lister end lave tal, lav tilfældig liste

        Dim HojeTal() As Integer = {20, 25, 30, 35, 37, 37, 37, 37} 'tilføj tal der ønskes er ting af

        ' With a uniform draw of index 0 to 7, 37 fills four of the eight slots and comes back
        ' half the time. Each other value has a one in eight chance.
        Dim tal As Integer = rnd.Next(0, HojeTal.Length) 'find tilfældig index i listen

        Return HojeTal(tal) 'returner værdien på denne index

    End Function

    Private Sub DGV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellContentClick

    End Sub

    ''' <summary>
    ''' Styles the existing WinForms controls — pill job buttons, toggle switches,
    ''' navigator, sliders, progress bar.  Called once from Load.
    ''' </summary>
    Private Sub StyleControls()
        BackColor = VagtplanColors.PageBg

        ' ═══ Pill Job Buttons (top control bar) ════════════════
        ' Create PillButtons positioned on the real buttons' locations,
        ' move the real buttons out of sight, show the PillButtons instead.
        Dim pillBtnDefs As New List(Of Tuple(Of Button, Color)) From {
            Tuple.Create(ButtonV3, VagtplanColors.PillGreen),
            Tuple.Create(Button3, VagtplanColors.PillBlue),
            Tuple.Create(C, VagtplanColors.PillOrange),
            Tuple.Create(ButtonPrint, VagtplanColors.PillBlue),
            Tuple.Create(ButtonUndo, VagtplanColors.PillBlue),
            Tuple.Create(ButtonRedo, VagtplanColors.PillBlue),
            Tuple.Create(ButtonSavedSchedules, VagtplanColors.PillBlue)
        }

        Dim topPillButtons As New Dictionary(Of Button, PillButton)
        For Each td In pillBtnDefs
            Dim realBtn = td.Item1
            ' Each pill copies the real button's location, size and anchor, and keeps the real
            ' button in its Tag.
            Dim pill As New PillButton() With {
                .Text = realBtn.Text,
                .Location = realBtn.Location,
                .Size = realBtn.Size,
                .Anchor = realBtn.Anchor,
                .Tag = realBtn,
                .IsToggle = False,
                .ActiveColor = td.Item2,
                .IsActive = True,
                .Font = New Font("Segoe UI", 11, FontStyle.Regular)
            }
            ' Button3 is the settings gear – make it bigger like the other buttons
            If realBtn Is Button3 Then
                pill.Text = "⚙"
                pill.Font = New Font("Segoe UI", 14, FontStyle.Regular)
            End If

            ' Click forwarding: delegate to real button
            AddHandler pill.Click, Sub(s, ev) realBtn.PerformClick()

            ' Visibility and enabled sync: the real button drives the pill.
            Dim capturedPill = pill
            AddHandler realBtn.VisibleChanged, Sub(s, ev) capturedPill.Visible = DirectCast(s, Button).Visible
            AddHandler realBtn.EnabledChanged, Sub(s, ev) capturedPill.Enabled = DirectCast(s, Button).Enabled

            Me.Controls.Add(pill)
            pill.BringToFront()

            ' Move the original button out of sight (pill takes its place)
            realBtn.Location = New Point(0 - realBtn.Width, 0 - realBtn.Height)
            ' This map from real button to pill is used to reorder the pills and to size the
            ' holiday pill.
            topPillButtons(realBtn) = pill

            ' Store references for later use (e.g. AutoStart_Resize)
            If realBtn Is ButtonSavedSchedules Then
                _pillSavedSchedules = pill
            End If
        Next
        ' Store for later use
        _topPillButtons = topPillButtons

        ' ═══ Toggle Switches for checkboxes ════════════════════
        Dim chkDefs As New List(Of Tuple(Of CheckBox, Color)) From {
            Tuple.Create(CheckBoxCustomSort, VagtplanColors.PillBlue),
            Tuple.Create(CheckBoxOnlyWeekendShift, VagtplanColors.PillPurple),
            Tuple.Create(CheckBox_EnableDebugLog, VagtplanColors.PillTeal),
            Tuple.Create(CheckBoxShowComments, VagtplanColors.PillOrange)
        }

        For Each cd In chkDefs
            Dim chk = cd.Item1

            ' The toggle is at least 200 px wide and adds 30 px to the checkbox width, so the
            ' label fits.
            Dim sw As New ToggleSwitch() With {
                .ToggleWidth = 24,
                .ToggleHeight = 12,
                .LabelFontSize = 8,
                .LabelText = chk.Text,
                .Location = chk.Location,
                .Size = New Size(Math.Max(chk.Width + 30, 200), 16),
                .Anchor = chk.Anchor,
                .Tag = chk,
                .AccentColor = cd.Item2,
                .IsOn = chk.Checked
            }

            ' Two-way sync between toggle and checkbox
            AddHandler sw.Toggled, Sub(s, ev) chk.Checked = sw.IsOn
            AddHandler chk.CheckedChanged, Sub(s, ev) sw.IsOn = chk.Checked

            ' Visibility sync: when the checkbox is hidden, hide the toggle too.
            Dim capturedSw = sw
            AddHandler chk.VisibleChanged, Sub(s, ev) capturedSw.Visible = DirectCast(s, CheckBox).Visible

            Me.Controls.Add(sw)
            sw.BringToFront()

            ' Hide checkbox (toggle replaces it)
            chk.Location = New Point(0 - chk.Width, 0 - chk.Height)
        Next

        ' ═══ PillDateNavigator (replaces DateTimePicker1) ═══════
        _pillDato = VagtplanUI.MakeDateNavigator(220, VagtplanColors.PillBlue)
        ' Position below progress bar, left of where weeks slider sits
        _pillDato.Location = New Point(DateTimePicker1.Left, ProgressBar1.Bottom + 5)
        _pillDato.DisplayText = GetUgeText(DateTimePicker1.Value)
        _pillDato.CalendarDate = DateTimePicker1.Value

        ' Every navigator action writes DateTimePicker1.Value, so the hidden picker stays the
        ' single source of the selected date. Back and forward move exactly seven days.
        AddHandler _pillDato.NavigateBack, Sub(s, ev)
                                               DateTimePicker1.Value = DateTimePicker1.Value.AddDays(-7)
                                           End Sub
        AddHandler _pillDato.NavigateForward, Sub(s, ev)
                                                  DateTimePicker1.Value = DateTimePicker1.Value.AddDays(7)
                                              End Sub
        AddHandler _pillDato.GoToToday, Sub(s, ev)
                                            DateTimePicker1.Value = DateTime.Today
                                        End Sub
        AddHandler _pillDato.CalendarDateSelected, Sub(s, ev)
                                                       DateTimePicker1.Value = ev.Start
                                                   End Sub
        AddHandler _pillDato.WeekSelected, Sub(s, ev)
                                               Dim pnDato = DirectCast(s, PillDateNavigator)
                                               DateTimePicker1.Value = pnDato.SelectedWeekDate
                                           End Sub

        ' Sync PillDateNavigator when DateTimePicker1.Value changes programmatically
        AddHandler DateTimePicker1.ValueChanged, Sub(s, ev)
                                                     If _pillDato IsNot Nothing Then
                                                         _pillDato.DisplayText = GetUgeText(DateTimePicker1.Value)
                                                         _pillDato.CalendarDate = DateTimePicker1.Value
                                                     End If
                                                     UpdateHolidayPill()
                                                 End Sub

        Me.Controls.Add(_pillDato)
        _pillDato.BringToFront()
        DateTimePicker1.Location = New Point(0 - DateTimePicker1.Width, 0 - DateTimePicker1.Height)
        Label2.Location = New Point(0 - Label2.Width, 0 - Label2.Height)

        ' PillDateNavigator is the sole visible date control – DateTimePicker1 stays hidden.

        ' ═══ VagtplanSlider (replaces Weeks NumericUpDown) ═════
        Dim pSlider As PillSlider = VagtplanUI.MakeSlider("Uger", 150, VagtplanColors.PillTeal, 1, 20, CInt(Weeks.Value))

        ' Position to the right of PillDateNavigator
        pSlider.Location = New Point(_pillDato.Right + 10, _pillDato.Top)

        ' Sync NumericUpDown → Slider and Slider → NumericUpDown
        AddHandler pSlider.ValueChanged, Sub(s, ev)
                                             ' The inequality checks in both handlers stop the
                                             ' two-way sync from echoing values back and forth.
                                             Dim sl = DirectCast(s, PillSlider)
                                             If CInt(Weeks.Value) <> sl.Value Then
                                                 Weeks.Value = sl.Value
                                             End If
                                         End Sub
        AddHandler Weeks.ValueChanged, Sub(s, ev)
                                           Dim sl = pSlider
                                           If sl.Value <> CInt(Weeks.Value) Then
                                               sl.Value = CInt(Weeks.Value)
                                           End If
                                       End Sub

        Me.Controls.Add(pSlider)
        pSlider.BringToFront()
        Weeks.Location = New Point(0 - Weeks.Width, 0 - Weeks.Height)
        Label3.Location = New Point(0 - Label3.Width, 0 - Label3.Height)

        ' ═══ Zoom Slider ═════════════════════════════════════
        _pillZoom = VagtplanUI.MakeSlider("Zoom", 180, VagtplanColors.PillBlue, 3, 12, 5)
        _pillZoom.HasToggle = True
        _pillZoom.ToggleText = "TB"
        _pillZoom.Location = New Point(pSlider.Right + 10, pSlider.Top)

        AddHandler _pillZoom.ValueChanged, AddressOf PillZoom_ValueChanged
        AddHandler _pillZoom.ToggleChanged, AddressOf PillZoom_ToggleChanged

        Me.Controls.Add(_pillZoom)
        _pillZoom.BringToFront()

        ' ═══ Week Zoom Pills (2, 4, 6, 8 weeks per screen) ═══
        Dim zoomPillX As Integer = _pillZoom.Right + 10
        Dim zoomPillW As Integer = 60
        Dim zoomPillH As Integer = 26
        Dim zoomPillGap As Integer = 4
        Dim weekZoomValues As Integer() = {2, 4, 6, 8}

        For Each wv In weekZoomValues
            Dim weekPill As PillButton = VagtplanUI.MakePill($"{wv} uger", zoomPillW, False)
            ' Each 26 px week pill is centred vertically on the zoom slider, and pills are spaced
            ' 64 px apart.
            weekPill.Location = New Point(zoomPillX, _pillZoom.Top + (_pillZoom.Height - zoomPillH) \ 2)
            weekPill.Size = New Size(zoomPillW, zoomPillH)
            weekPill.ActiveColor = VagtplanColors.PillBlue
            weekPill.IsToggle = False
            ' Copies the loop value so each pill's click handler passes its own week count.
            Dim capturedWk = wv
            AddHandler weekPill.Click, Sub(s, evt) SetWeekZoom(capturedWk)
            Me.Controls.Add(weekPill)
            weekPill.BringToFront()
            zoomPillX += zoomPillW + zoomPillGap
        Next

        ' ═══ Holiday Period Pill (far right of top pill row) ═════════════
        ' Line up the top pills from the weeks slider's left edge,
        ' then place the holiday pill at the right end of the row.
        If _topPillButtons IsNot Nothing Then
            ' Pills are laid out left to right from the weeks slider's left edge with a 6 px gap.
            ' ButtonSavedSchedules is not in the list, and its pill is placed by AutoStart_Resize
            ' instead.
            Dim pillOrder As Button() = {Button3, ButtonV3, ButtonUndo, ButtonRedo, ButtonPrint, C}
            Dim pillX As Integer = pSlider.Left
            Dim pillGap As Integer = 6
            For Each orderBtn In pillOrder
                If _topPillButtons.ContainsKey(orderBtn) Then
                    Dim orderPill As PillButton = _topPillButtons(orderBtn)
                    orderPill.Left = pillX
                    pillX += orderPill.Width + pillGap
                End If
            Next

            _pillHolidayPeriod = New PillButton()
            _pillHolidayPeriod.Text = "Ferie..."
            _pillHolidayPeriod.Font = New Font("Segoe UI", 11, FontStyle.Regular)
            ' The pill takes ButtonV3's pill height plus 1 px and sits 2 px above it. ButtonV3 is
            ' always present in the map because it is in the list used to build it.
            _pillHolidayPeriod.Size = New Size(90, _topPillButtons(ButtonV3).Height + 1)
            _pillHolidayPeriod.Location = New Point(pillX, _topPillButtons(ButtonV3).Top - 2)
            _pillHolidayPeriod.IsToggle = False
            _pillHolidayPeriod.ActiveColor = VagtplanColors.PillTeal
            _pillHolidayPeriod.IsActive = True
            ' This pill calls the dialog directly rather than forwarding to ButtonHolidayPeriod,
            ' which is only moved off-screen.
            AddHandler _pillHolidayPeriod.Click, AddressOf ShowHolidayPeriodDialog
            Me.Controls.Add(_pillHolidayPeriod)
            _pillHolidayPeriod.BringToFront()
            ButtonHolidayPeriod.Location = New Point(0 - ButtonHolidayPeriod.Width, 0 - ButtonHolidayPeriod.Height)
        End If

        ' ═══ Progress Bar Replacement (hidden, custom one created but kept for Resume/Timer logic) ═══
        Dim pbarMod As New ModernProgressBar() With {
            .Location = ProgressBar1.Location,
            .Size = ProgressBar1.Size,
            .Visible = False,
            .AccentColor = VagtplanColors.PillGreen
        }
        Me.Controls.Add(pbarMod)
        pbarMod.BringToFront()

        ' ProgressBar animation timer
        Dim pbarTimer As New Timer() With {.Interval = 50}
        AddHandler pbarTimer.Tick, Sub(s, ev)
                                       If pbarMod.Value < 100 Then
                                           pbarMod.Value = Math.Min(100, pbarMod.Value + 3)
                                       End If
                                   End Sub

        ' Sync ProgressBar1 visibility and value to modern one
        AddHandler ProgressBar1.VisibleChanged, Sub(s, ev)
                                                    Dim pb = DirectCast(s, ProgressBar)
                                                    pbarMod.Visible = pb.Visible
                                                    ' The animation restarts from 0 only when the timer
                                                    ' is not already running, so repeated VisibleChanged
                                                    ' events do not reset it midway.
                                                    If pb.Visible AndAlso Not pbarTimer.Enabled Then
                                                        pbarMod.Value = 0
                                                        pbarTimer.Start()
                                                    ElseIf Not pb.Visible AndAlso pbarTimer.Enabled Then
                                                        pbarTimer.Stop()
                                                    End If
                                                End Sub

        ' Hide original (don't remove - Resume/Timer rely on it)
        ProgressBar1.Location = New Point(0 - ProgressBar1.Width, 0 - ProgressBar1.Height)
    End Sub

    ''' <summary>
    ''' Formats a date as "Uge: NN - dd-MM-yyyy" for the PillDateNavigator DisplayText.
    ''' </summary>
    Private Function GetUgeText(d As Date) As String
        ' Uses the same Monday-to-Wednesday shift as the DGV headers, so the navigator and the
        ' grid show the same week number. The week number is not zero-padded, so week 7 shows as
        ' "7".
        Dim kalWeek As Integer = Globalization.CultureInfo.CurrentCulture.Calendar.GetWeekOfYear(If(d.DayOfWeek >= DayOfWeek.Monday AndAlso d.DayOfWeek <= DayOfWeek.Wednesday, d.AddDays(3), d), Globalization.CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Monday)
        Return String.Format("Uge: {0} - {1:dd-MM-yyyy}", kalWeek, d)
    End Function

    ''' <summary>Applies the current zoom value to DGV and DGVOptal column widths.</summary>
    Private Sub PillZoom_ValueChanged(sender As Object, e As EventArgs)
        ApplyColumnWidth()
    End Sub

    ''' <summary>Handles TB (toggle full-width) mode for column widths.</summary>
    Private Sub PillZoom_ToggleChanged(sender As Object, e As EventArgs)
        ApplyColumnWidth()
    End Sub

    ''' <summary>
    ''' Sets DGV column widths based on the current zoom slider value or toggle state.
    ''' Column width = slider value * 15 px.  In toggle (TB) mode, DGV auto-fills.
    ''' </summary>
    Private Sub ApplyColumnWidth()
        ' Returns before StyleControls has created the slider or while DGV has no columns.
        If _pillZoom Is Nothing OrElse DGV.Columns.Count = 0 Then Return

        ' In TB mode both grids fill the available width and the slider value is ignored.
        If _pillZoom.IsToggleActive Then
            DGV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            DGVOptal.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        Else
            DGV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            DGVOptal.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            ' For example, a slider value of 5 gives 75 px. DGVOptal columns beyond DGV's count
            ' are left alone.
            Dim colWidth As Integer = _pillZoom.Value * 15
            For i As Integer = 0 To DGV.Columns.Count - 1
                DGV.Columns(i).Width = colWidth
                If i < DGVOptal.Columns.Count Then
                    DGVOptal.Columns(i).Width = colWidth
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fits exactly <paramref name="weeks"/> weeks on the visible DGV screen.
    ''' Column width = available width / (weeks * 7).  Disables toggle mode
    ''' so the new column widths take effect immediately.
    ''' </summary>
    Private Sub SetWeekZoom(weeks As Integer)
        If DGV.Columns.Count = 0 Then Return

        ' Disable TB toggle if it was active
        If _pillZoom IsNot Nothing AndAlso _pillZoom.IsToggleActive Then
            ' The toggle is cleared first so Fill mode does not override the widths set below. The
            ' loop sets the final widths whatever that change triggers.
            _pillZoom.IsToggleActive = False
        End If

        DGV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        DGVOptal.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

        ' Example: 1400 px grid, 200 px row headers and a 17 px scrollbar leave 1183 px. For 4
        ' weeks, 1183 \ 28 gives 42 px columns, and widths never drop below 10 px. The pills pass
        ' only 2, 4, 6 or 8, so weeks is never 0 here.
        Dim availableWidth As Integer = DGV.Width - DGV.RowHeadersWidth - SystemInformation.VerticalScrollBarWidth
        Dim colWidth As Integer = Math.Max((availableWidth) \ (weeks * 7), 10)
        For i As Integer = 0 To DGV.Columns.Count - 1
            DGV.Columns(i).Width = colWidth
            If i < DGVOptal.Columns.Count Then
                DGVOptal.Columns(i).Width = colWidth
            End If
        Next
    End Sub

    Private Sub AutoStart_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The first resize lays out the grids before the custom controls exist. The second one
        ' runs after StyleControls, so the saved-schedules pill gets right-aligned.
        AutoStart_Resize()
        StyleControls()
        AutoStart_Resize()
        LoadVagterFromDatabase()
        LoadProfiler()
        LoadV3Config()
        LoadAutoroasterSettings()
        LoadHolidayPeriods()
        UpdateUndoRedoButtons()
        ' ── BackgroundWorker for async autoroaster (UI stays responsive) ──
        _normWorker = New BackgroundWorker()
        _normWorker.WorkerSupportsCancellation = True
        _normWorker.WorkerReportsProgress = False
        AddHandler _normWorker.DoWork, AddressOf NormWorker_DoWork
        AddHandler _normWorker.RunWorkerCompleted, AddressOf NormWorker_Completed
    End Sub

End Class
