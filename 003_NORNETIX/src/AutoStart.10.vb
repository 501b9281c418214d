' Lets a user put one shift code into one or more schedule grid cells on the same row, and records
' each change so it can be undone and redone. ShowShiftPickerDialog reads the row's employee and
' the selected columns, then opens ShiftPickerDialog. That dialog lists roster shifts and other
' codes and returns the choice through its Selected properties. The method then writes the choice
' into the employee's Schedule, ScheduleVagtID and ScheduleUgeplanKodeId, the grid cells and one
' SwapAction on the undo stack. CreateReverse turns such an action into its inverse, and a few
' small record classes hold comment, request and copied-cell data.
Imports System.Data.SqlClient
Imports System.Math
Imports System.Drawing.Printing
Imports SVM = SchedulerModuleV2
Imports Independentsoft.Exchange

Partial Public Class AutoStart
    Inherits System.Windows.Forms.Form

    ' Multi-select cell state (X = column, Y = row)
    ' Undo/Redo stacks for swap actions

    ''' <summary>
    ''' Shows the shift picker and applies the chosen code to the current or selected cells
    ''' </summary>
    Private Sub ShowShiftPickerDialog(rowIdx As Integer, colIdx As Integer)
        ' Any exception is only logged to the console, so a failure partway through the column
        ' loop can leave some cells changed with no undo entry pushed.
        Try
            If currentStaff Is Nothing Then Return

            Dim row As DataGridViewRow = DGV.Rows(rowIdx)
            ' The row Tag holds the employee ID; rows without one are not employee rows and are
            ' ignored.
            If row.Tag Is Nothing Then Return
            Dim employeeId As String = row.Tag.ToString()

            ' Find employee once for whole selection
            Dim employee = currentStaff.FirstOrDefault(Function(emp) emp.ID = employeeId)
            If employee Is Nothing Then Return

            ' Map selected column indices (only when the selection is on this row)
            Dim columnIndices As New List(Of Integer)
            ' All selected columns are used only when the first selected cell lies on the clicked
            ' row; otherwise just the clicked column is edited.
            If _selectedCells.Count > 0 AndAlso _selectedCells(0).Y = rowIdx Then
                For Each pt In _selectedCells
                    columnIndices.Add(pt.X)
                Next
            Else
                columnIndices.Add(colIdx)
            End If

            ' Guard: reject if any selected column falls in a locked week
            For Each colIndex In columnIndices
                ' Columns are laid out seven per week, so integer division gives the week index:
                ' column 9 gives week 1, shown to the user as week 2.
                Dim weekIdx As Integer = colIndex \ 7
                ' One locked week anywhere in the selection rejects the whole edit before anything
                ' is changed.
                If IsWeekLocked(weekIdx) Then
                    MessageBox.Show("Kan ikke ændre vagter i en låst uge (uge " & CStr(weekIdx + 1) & ").", "Låst",
                            MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Return
                End If
            Next

            ' The dialog is built for the first selected column only, so its date, weekday,
            ' capacity counts and codes all refer to that day even when several columns get the
            ' result.
            Dim dayIdx As Integer = columnIndices(0)
            Dim dato As DateTime = _schedulingStartDate.AddDays(dayIdx)
            ' Weekday position within the week: column 9 gives 9 Mod 7 = 2.
            Dim dayOfWeekIdx As Integer = dayIdx Mod 7

            Using dlg As New ShiftPickerDialog(employee, dayIdx, dayOfWeekIdx, dato, currentStaff)
                If dlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    Dim shiftName As String = dlg.SelectedShiftName
                    ' An empty vagtId means an "other" code was chosen rather than a roster spec;
                    ' cells then get a white background.
                    Dim vagtId As String = If(dlg.SelectedSpec IsNot Nothing, dlg.SelectedSpec.ID, "")
                    Dim ugeplanKodeId As String = dlg.SelectedUgeplanKodeId
                    Dim cellColor As Color = If(dlg.SelectedSpec IsNot Nothing, dlg.SelectedSpec.Color, Color.White)

                    ' Build undo action
                    Dim action As New SwapAction With {
                        .SourceRowIndex = rowIdx, .TargetRowIndex = rowIdx,
                        .SourceEmployeeId = employeeId, .TargetEmployeeId = employeeId
                    }

                    For Each col In columnIndices
                        ' A Nothing schedule entry is recorded as "-" so undo has a concrete value
                        ' to restore.
                        Dim oldValue As String = If(employee.Schedule(col), "-")
                        ' Missing dictionary keys are recorded as empty strings, matching how
                        ' empty IDs are treated below.
                        Dim oldVagtId As String = If(employee.ScheduleVagtID.ContainsKey(col), employee.ScheduleVagtID(col), "")
                        Dim oldKodeId As String = If(employee.ScheduleUgeplanKodeId.ContainsKey(col), employee.ScheduleUgeplanKodeId(col), "")

                        action.ColumnIndices.Add(col)
                        action.SourceValues.Add(oldValue)
                        action.TargetValues.Add(shiftName)
                        action.SourceVagtIDs.Add(oldVagtId)
                        action.TargetVagtIDs.Add(vagtId)
                        action.SourceUgeplanKodeIds.Add(oldKodeId)
                        action.TargetUgeplanKodeIds.Add(ugeplanKodeId)

                        ' Absence of a key in the ID dictionaries is the "no ID" state, so empty
                        ' IDs remove the key rather than storing an empty string.
                        employee.Schedule(col) = shiftName
                        If Not String.IsNullOrEmpty(vagtId) Then
                            employee.ScheduleVagtID(col) = vagtId
                        Else
                            employee.ScheduleVagtID.Remove(col)
                        End If
                        If Not String.IsNullOrEmpty(ugeplanKodeId) Then
                            employee.ScheduleUgeplanKodeId(col) = ugeplanKodeId
                        Else
                            employee.ScheduleUgeplanKodeId.Remove(col)
                        End If

                        ' The text is left-aligned and padded to 12 characters, so "D" is stored
                        ' as "D" followed by 11 spaces.
                        DGV.Rows(rowIdx).Cells(col).Value = String.Format("{0,-12}", shiftName)
                        DGV.Rows(rowIdx).Cells(col).Style.BackColor = cellColor
                    Next

                    ' All columns form one action, so a single undo reverts the whole multi-cell
                    ' insert.
                    _undoStack.Push(action)
                    ' A new edit invalidates the redo history.
                    _redoStack.Clear()
                    UpdateUndoRedoButtons()
                    ' Hours are recalculated after the schedule is updated so they reflect the new
                    ' codes.
                    RecalculateEmployeeHours(employee, rowIdx)

                    ' Clear current selection
                    _selectedCells.Clear()
                    DGV.Invalidate()
                    ' Norm calculation runs after all data and grid changes are in place.
                    StartNormCalculation()
                    Console.WriteLine($"[F5] Vagtkode indsat: {shiftName} for {employee.Name} på {columnIndices.Count} dage")
                End If
            End Using

        Catch ex As Exception
            ' Errors are swallowed here, so the caller is never told that the insert failed.
            Console.WriteLine($"[F5 ERROR] ShowShiftPickerDialog: {ex.Message}")
        End Try
    End Sub

    ' ---- Comment Record ----
    Private Class CommentRecord
        ''' <summary>
        ''' Plain data holder with no behaviour; both date fields are held as integers, not DateTime
        ''' values.
        ''' </summary>
        Public Id1 As Integer
        Public Id11 As String
        Public Dato As Integer
        Public EndDato As Integer
        Public Text As String
        Public CreateId11 As String
        Public ColorHtml As String
    End Class

    ' ---- Foresporgsel Record ----
    Private Class ForesporgselRecord
        ''' <summary>
        ''' Plain data holder with no behaviour; Dato is held as an integer.
        ''' </summary>
        Public Id1 As Integer
        Public Id11 As String
        Public Dato As Integer
        Public Art As String
        Public SetUdfoert As String
        Public Tekst As String
    End Class

    ''' <summary>
    ''' Holds one copied cell with its text, both IDs and background colour, positioned by offset
    ''' instead of absolute column.
    ''' </summary>
    Private Class CopiedCellData
        Public ColumnOffset As Integer  ' Relative to copy start column
        Public Value As String
        Public VagtID As String
        Public UgeplanKodeId As String
        Public BackColor As Color
    End Class

    ' ---- Undo/Redo SwapAction ----
    ' Action for undo/redo of schedule changes
    Private Class SwapAction
        ' Position information
        Public SourceRowIndex As Integer
        ''' <summary>
        ''' ShowShiftPickerDialog sets source and target to the same row; they differ only for
        ''' actions that span two rows.
        ''' </summary>
        Public TargetRowIndex As Integer

        ' Affected columns
        Public ColumnIndices As New List(Of Integer)

        ' Old values (for source row)
        Public SourceValues As New List(Of String)
        ''' <summary>
        ''' Every value list is parallel to ColumnIndices: entry i of each list belongs to column
        ''' ColumnIndices(i). Source lists hold the values before the change and Target lists the
        ''' values after it.
        ''' </summary>
        Public TargetValues As New List(Of String)

        Public SourceVagtIDs As New List(Of String)
        Public TargetVagtIDs As New List(Of String)

        Public SourceUgeplanKodeIds As New List(Of String)
        Public TargetUgeplanKodeIds As New List(Of String)

        ' Employee identification
        Public SourceEmployeeId As String
        Public TargetEmployeeId As String

        ''' <summary>
        ''' Builds the inverse action by swapping rows, employee IDs and each Source/Target list
        ''' pair while keeping the column order. Applying the result's Target values restores the
        ''' original state, and reversing twice gives back equivalent contents.
        ''' </summary>
        Public Function CreateReverse() As SwapAction
            Dim reverse As New SwapAction()

            ' Swap position information
            reverse.SourceRowIndex = Me.TargetRowIndex
            reverse.TargetRowIndex = Me.SourceRowIndex
            reverse.SourceEmployeeId = Me.TargetEmployeeId
            reverse.TargetEmployeeId = Me.SourceEmployeeId

            ' Copy column indices
            reverse.ColumnIndices.AddRange(Me.ColumnIndices)

            ' Swap old/new values
            reverse.SourceValues.AddRange(Me.TargetValues)
            reverse.TargetValues.AddRange(Me.SourceValues)
            reverse.SourceVagtIDs.AddRange(Me.TargetVagtIDs)
            reverse.TargetVagtIDs.AddRange(Me.SourceVagtIDs)
            reverse.SourceUgeplanKodeIds.AddRange(Me.TargetUgeplanKodeIds)
            reverse.TargetUgeplanKodeIds.AddRange(Me.SourceUgeplanKodeIds)

            Return reverse
        End Function
    End Class

    ' ---- Shift Picker Dialog ----
    ' Modal dialog showing roster vagter + other vagtkoder (not in current specs).
    ' Returns the selected FunctionSpec (roster vagt) or SelectedUgeplanKodeId (other vagt).
    Private Class ShiftPickerDialog
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Set only by AcceptSelection; stays Nothing when an "other" code is picked or the dialog
        ''' is cancelled.
        ''' </summary>
        Public Property SelectedSpec As SchedulerModuleV2.FunctionSpec = Nothing
        Public Property SelectedUgeplanKodeId As String = ""
        Public Property SelectedShiftName As String = ""

        Private _lvRoster As ListView
        Private _lvOther As ListView
        ''' <summary>
        ''' PillButton is a custom control used for both action buttons.
        ''' </summary>
        Private _pillInsert As PillButton
        Private _pillCancel As PillButton
        ''' <summary>
        ''' Kept parallel to _lvRoster.Items so a selected item's index finds its spec.
        ''' </summary>
        Private _rosterSpecs As New List(Of SchedulerModuleV2.FunctionSpec)

        ''' <summary>
        ''' Builds the layout top-down with a running y offset, fills both lists, then wires events.
        ''' The selection reaches the caller only through the Selected properties and DialogResult
        ''' OK.
        ''' </summary>
        Public Sub New(emp As SchedulerModuleV2.EmployeeInfo, dayIdx As Integer, dayOfWeek As Integer, dato As Date, staff As List(Of SchedulerModuleV2.EmployeeInfo))
            MyBase.New()

            ' Date formatting follows the current culture for day and month names.
            Text = $"Vælg vagtkode - {emp.Name} - {dato:ddd d. MMM}"
            Size = New Size(540, 540)
            StartPosition = FormStartPosition.CenterParent
            FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            KeyPreview = True
            BackColor = VagtplanColors.PageBg
            Font = New Font("Segoe UI", 9)

            Dim y = 16
            Dim margin = 16
            ' With 16 pixels of margin on each side, both lists share the same usable width.
            Dim panelW = ClientSize.Width - margin * 2

            ' Roster vagter ListView
            Dim lblRoster As New Label With {
                .Text = "Roster-vagter", .Location = New Point(margin, y), .AutoSize = True,
                .Font = New Font("Segoe UI", 10, FontStyle.Bold), .ForeColor = VagtplanColors.TextPrimary
            }
            Controls.Add(lblRoster)
            y += 26

            _lvRoster = New ListView With {
                .Location = New Point(margin, y), .Size = New Size(panelW, 170),
                .View = View.Details, .FullRowSelect = True, .MultiSelect = False,
                .GridLines = False, .Font = New Font("Segoe UI", 9),
                .BorderStyle = BorderStyle.FixedSingle, .BackColor = Color.White,
                .ForeColor = VagtplanColors.TextPrimary
            }
            _lvRoster.Columns.Add("Vagt", 120)
            _lvRoster.Columns.Add("Tid", 110)
            _lvRoster.Columns.Add("Dækning", 100)
            ' The fixed columns take 120 + 110 + 100 = 330 pixels, and the last column gets the
            ' rest minus 12 pixels.
            _lvRoster.Columns.Add("Kode", panelW - 342)
            Controls.Add(_lvRoster)
            y += 170 + 8

            ' Øvrige vagtkoder ListView
            Dim lblOther As New Label With {
                .Text = "Øvrige vagtkoder", .Location = New Point(margin, y), .AutoSize = True,
                .Font = New Font("Segoe UI", 10, FontStyle.Bold), .ForeColor = VagtplanColors.TextPrimary
            }
            Controls.Add(lblOther)
            y += 26

            _lvOther = New ListView With {
                .Location = New Point(margin, y), .Size = New Size(panelW, 150),
                .View = View.Details, .FullRowSelect = True, .MultiSelect = False,
                .GridLines = False, .Font = New Font("Segoe UI", 9),
                .BorderStyle = BorderStyle.FixedSingle, .BackColor = Color.White,
                .ForeColor = VagtplanColors.TextPrimary
            }
            _lvOther.Columns.Add("Navn", 200)
            ' Name takes 200 pixels; the code column fills the rest minus 12.
            _lvOther.Columns.Add("Kode", panelW - 212)
            Controls.Add(_lvOther)
            y += 150 + 8

            ' Action buttons
            _pillCancel = New PillButton With {
                .Text = "Annuller", .Size = New Size(100, 34),
                .Location = New Point(ClientSize.Width - margin - 100, y),
                .IsActive = False, .IsToggle = False
            }
            ' Placed 110 pixels left of Cancel, leaving a 10-pixel gap between the 100-pixel
            ' buttons.
            _pillInsert = New PillButton With {
                .Text = "Indsæt", .Size = New Size(100, 34),
                .Location = New Point(_pillCancel.Left - 110, y),
                .IsActive = True, .ActiveColor = VagtplanColors.PillGreen, .IsToggle = False
            }
            Controls.Add(_pillInsert)
            Controls.Add(_pillCancel)

            ' Populate ListViews
            PopulateRosterList(emp, dayIdx, dayOfWeek, staff)
            ' Both lists are filled in the constructor, so their contents reflect the schedule
            ' state when the dialog opens.
            PopulateOtherCodesList()

            ' Events
            AddHandler _lvRoster.DoubleClick, Sub(s, ev) AcceptSelection()
            AddHandler _lvOther.DoubleClick, Sub(s, ev) AcceptSelection()
            ' Selecting in one list clears the other, so at most one list has a selection when
            ' AcceptSelection runs.
            AddHandler _lvRoster.SelectedIndexChanged, Sub(s, ev)
                                                           If _lvRoster.SelectedItems.Count > 0 Then _lvOther.SelectedItems.Clear()
                                                       End Sub
            AddHandler _lvOther.SelectedIndexChanged, Sub(s, ev)
                                                          If _lvOther.SelectedItems.Count > 0 Then _lvRoster.SelectedItems.Clear()
                                                      End Sub
            AddHandler _pillInsert.Click, Sub(s, ev) AcceptSelection()
            AddHandler _pillCancel.Click, Sub(s, ev)
                                              DialogResult = System.Windows.Forms.DialogResult.Cancel
                                              Close()
                                          End Sub
        End Sub

        ''' <summary>
        ''' Reads whichever list has a selection, sets the three Selected properties, and closes
        ''' with OK. With nothing selected it returns and the dialog stays open.
        ''' </summary>
        Private Sub AcceptSelection()
            ' Prefer roster list selection if any
            If _lvRoster.SelectedItems.Count > 0 Then
                ' The item index doubles as the index into _rosterSpecs because both are filled
                ' together in PopulateRosterList.
                Dim idx = _lvRoster.SelectedItems(0).Index
                If idx >= 0 AndAlso idx < _rosterSpecs.Count Then
                    SelectedSpec = _rosterSpecs(idx)
                    SelectedShiftName = SelectedSpec.Name
                    ' The Tag holds the weekday index stored by PopulateRosterList, so the code is
                    ' resolved for that weekday.
                    Dim dowIdx As Integer = CInt(_lvRoster.SelectedItems(0).Tag)
                    SelectedUgeplanKodeId = SelectedSpec.GetUgeplanKodeIdForDay(dowIdx)
                End If
            ElseIf _lvOther.SelectedItems.Count > 0 Then
                Dim item = _lvOther.SelectedItems(0)
                SelectedSpec = Nothing
                SelectedUgeplanKodeId = If(item.Tag IsNot Nothing, item.Tag.ToString(), "")
                SelectedShiftName = item.Text
            Else
                Return
            End If

            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        End Sub

        ''' <summary>
        ''' Lists each active spec that passes the day and competency checks, with its time,
        ''' current/maximum coverage and weekday code. Full specs are still listed but greyed.
        ''' </summary>
        Private Sub PopulateRosterList(emp As SchedulerModuleV2.EmployeeInfo, dayIdx As Integer, dayOfWeek As Integer, staff As List(Of SchedulerModuleV2.EmployeeInfo))
            _rosterSpecs.Clear()
            _lvRoster.Items.Clear()

            If SchedulerModuleV2.specs Is Nothing Then Return

            For Each spec In SchedulerModuleV2.specs
                If Not spec.Activ Then Continue For
                ' Specs failing either the day check or the employee competency check are left out
                ' entirely rather than shown disabled.
                If Not SchedulerModuleV2.IsSpecActiveOnDay(spec, dayIdx) Then Continue For
                If Not SchedulerModuleV2.HasBasicFunctionCompetency(emp, spec, dayIdx) Then Continue For

                ' Count existing assignments on this day
                Dim currentCount = 0
                ' Counts staff whose assignment for this column matches the spec ID, so the
                ' coverage includes the employee being edited if they already hold it.
                For Each e As SchedulerModuleV2.EmployeeInfo In staff
                    If e.ScheduleVagtID.ContainsKey(dayIdx) AndAlso e.ScheduleVagtID(dayIdx) = spec.ID Then
                        currentCount += 1
                    End If
                Next

                ' Get max count
                Dim weekDayIdx = dayIdx Mod 14
                ' The per-weekday maxima are first indexed over a 14-day cycle, then over a 7-day
                ' one. With seven entries, day 10 gives 10 Mod 14 = 10, which is out of range, so
                ' 10 Mod 7 = 3 is used. A zero or missing maximum means no limit.
                Dim maxCount = 0
                If spec.MaxCountsPerWeekday IsNot Nothing Then
                    If weekDayIdx < spec.MaxCountsPerWeekday.Length Then
                        maxCount = spec.MaxCountsPerWeekday(weekDayIdx)
                    ElseIf dayIdx Mod 7 < spec.MaxCountsPerWeekday.Length Then
                        maxCount = spec.MaxCountsPerWeekday(dayIdx Mod 7)
                    End If
                End If

                ' A spec is full only when it has a limit: 3 of 3 shows "FULD (3/3)", while 2 of 3
                ' shows "2/3".
                Dim isFull = (maxCount > 0 AndAlso currentCount >= maxCount)

                ' Build count display
                Dim countDisplay As String
                If maxCount > 0 Then
                    countDisplay = If(isFull, $"FULD ({currentCount}/{maxCount})", $"{currentCount}/{maxCount}")
                Else
                    countDisplay = $"{currentCount}"
                End If

                ' Time display
                Dim timeDisplay = ""
                ' Time is shown as hh:mm-hh:mm unless both times are zero, in which case the
                ' column stays blank.
                If spec.StartTime <> TimeSpan.Zero OrElse spec.EndTime <> TimeSpan.Zero Then
                    timeDisplay = $"{spec.StartTime:hh\:mm}-{spec.EndTime:hh\:mm}"
                End If

                ' Get the ugeplan kode for this specific day
                Dim code = spec.GetUgeplanKoder(dayOfWeek)

                Dim item As New ListViewItem(spec.Name)
                item.SubItems.Add(timeDisplay)
                item.SubItems.Add(countDisplay)
                item.SubItems.Add(code)
                ' Stores the weekday so AcceptSelection can resolve the same weekday code later.
                item.Tag = dayOfWeek
                ' Needed so the item colours below apply to the item itself and not to all
                ' subitems by default.
                item.UseItemStyleForSubItems = False
                item.ForeColor = Color.Black
                item.Font = New Font(_lvRoster.Font, FontStyle.Bold)
                ' Only non-empty, non-white spec colours are painted as row backgrounds.
                If spec.Color <> Color.Empty AndAlso spec.Color <> Color.White Then
                    item.BackColor = spec.Color
                End If
                If isFull Then item.ForeColor = Color.Gray

                _lvRoster.Items.Add(item)
                _rosterSpecs.Add(spec)
            Next
        End Sub

        ''' <summary>
        ''' Lists the ugeplan codes not used by any active spec, ordered by their configured order
        ''' and then by name.
        ''' </summary>
        Private Sub PopulateOtherCodesList()
            _lvOther.Items.Clear()

            ' Check if UgeplanKoderData is populated
            If SchedulerModuleV2.UgeplanKoderData Is Nothing OrElse SchedulerModuleV2.UgeplanKoderData.Count = 0 Then Return

            ' Get set of ugeplan kode IDs already in specs (roster vagter)
            Dim usedIds As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            ' Both the single ID and the ID list of each active spec count as used; the set
            ' ignores case, so IDs differing only in case are treated as one.
            If SchedulerModuleV2.specs IsNot Nothing Then
                For Each spec In SchedulerModuleV2.specs
                    If spec.Activ Then
                        If Not String.IsNullOrEmpty(spec.UgeplanKodeId) Then usedIds.Add(spec.UgeplanKodeId)
                        If spec.UgeplanKodeIds IsNot Nothing Then
                            For Each kode In spec.UgeplanKodeIds
                                If Not String.IsNullOrEmpty(kode) Then usedIds.Add(kode)
                            Next
                        End If
                    End If
                Next
            End If

            ' Filter UgeplanKoderData to codes NOT in specs
            Dim otherCodes = SchedulerModuleV2.UgeplanKoderData.Where(Function(kvp) Not usedIds.Contains(kvp.Key))

            ' Sort by UgeplanKoderOrder
            Dim sorted = otherCodes.OrderBy(Function(kvp) If(SchedulerModuleV2.UgeplanKoderOrder.ContainsKey(kvp.Key), SchedulerModuleV2.UgeplanKoderOrder(kvp.Key), 999999)).
                       ThenBy(Function(kvp) If(SchedulerModuleV2.UgeplanKoderNavne.ContainsKey(kvp.Key), SchedulerModuleV2.UgeplanKoderNavne(kvp.Key), "")).
                       ToList()

            ' Codes with no configured order sort after ordered ones through the 999999 fallback.
            ' Codes with no name get an empty first column, and the Tag keeps the ID for
            ' AcceptSelection.
            For Each kvp In sorted
                Dim navn = ""
                If SchedulerModuleV2.UgeplanKoderNavne.ContainsKey(kvp.Key) Then
                    navn = SchedulerModuleV2.UgeplanKoderNavne(kvp.Key)
                End If

                Dim item As New ListViewItem(navn)
                item.SubItems.Add(kvp.Value)
                item.Tag = kvp.Key
                _lvOther.Items.Add(item)
            Next
        End Sub

        ''' <summary>
        ''' Escape cancels the dialog before any child control handles the key, and returns True to
        ''' mark the key as consumed.
        ''' </summary>
        Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, keyData As Keys) As Boolean
            If keyData = Keys.Escape Then
                DialogResult = System.Windows.Forms.DialogResult.Cancel
                Close()
                Return True
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function
    End Class
End Class
