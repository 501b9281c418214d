' Handles a shift-plan grid's mouse and keyboard editing for one employee row at a time: toggling
' a row highlight, opening a comment form for a day cell, locking weeks, and delete, copy, cut,
' paste, undo and redo of shifts. Each column is one day from _dgvStartDate, and groups of seven
' columns form a week whose lock state is one bit in _lockedWeeksBitmap. Edits change the
' employee's Schedule, ScheduleVagtID and ScheduleUgeplanKodeId first and then the grid cell. Each
' edit is recorded as a SwapAction on _undoStack and clears _redoStack. Afterwards the code
' recalculates hours, sets _planIsDirty, refreshes the grid and starts the norm calculation.
Partial Public Class AutoStart
    Inherits Form

    ' DND Undo/Redo system

    ' Plan highlighting

    ' Lock week

    ' Dirty flag — sat når brugeren foretager ændringer der ikke er pushet til váginfo

    Private _clipboard As List(Of CopiedCellData)


    ''' <summary>
    ''' Toggle valgt medarbejder — klik på samme række igen fjerner highlight
    ''' </summary>
    Private Sub DGV_RowHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DGV.RowHeaderMouseClick
        ' Negative row indexes are ignored. Extra rows get their employee ID from GetExtraRowEmpId
        ' and normal rows from Tag. A row that yields no ID leaves the current highlight
        ' unchanged.
        If e.RowIndex >= 0 Then
            Dim rowEmpId As String = ""
            Dim row = DGV.Rows(e.RowIndex)

            If IsExtraRow(row) Then
                rowEmpId = GetExtraRowEmpId(row)
            ElseIf row.Tag IsNot Nothing Then
                rowEmpId = row.Tag.ToString()
            End If

            If Not String.IsNullOrEmpty(rowEmpId) Then
                ' Clicking the row that is already highlighted clears _highlightedEmpId to an
                ' empty string. Clicking any other row moves the highlight there. Either way the
                ' grid is invalidated so the paint code redraws with the new value.
                If _highlightedEmpId = rowEmpId Then
                    _highlightedEmpId = ""
                Else
                    _highlightedEmpId = rowEmpId
                End If
                DGV.Invalidate()
            End If
        End If
    End Sub

    ''' <summary>Viser context menu ved højreklik på en celle</summary>
    Private Sub ShowCellContextMenu(rowIndex As Integer, colIndex As Integer)
        Dim row = DGV.Rows(rowIndex)
        Dim empIdStr As String = ""

        ' The employee ID is resolved the same way as in DGV_RowHeaderMouseClick. Without an ID
        ' there is nothing to attach a comment to, so the method exits.
        If IsExtraRow(row) Then
            empIdStr = GetExtraRowEmpId(row)
        ElseIf row.Tag IsNot Nothing Then
            empIdStr = row.Tag.ToString()
        End If

        If String.IsNullOrEmpty(empIdStr) Then Exit Sub
        ' An unset start date equals the default Date value. Without a start date no day can be
        ' derived for the column, so no menu is shown.
        If _dgvStartDate = Nothing Then Exit Sub

        ' Beregn dato og vagt-info
        Dim colDate = _dgvStartDate.AddDays(colIndex)
        ' The column index is a day offset from the grid's start date. Column 3 is therefore the
        ' start date plus three days, turned into an eight-digit year-month-day integer.
        Dim dateInt = CInt(colDate.ToString("yyyyMMdd"))

        Dim contextMenu As New ContextMenuStrip()
        Dim menuItem As New ToolStripMenuItem("Opret kommentar...")
        ' Employee ID and date are packed as "id|date" in the menu item's Tag.
        ' CreateCommentFromMenu splits the Tag on "|" to recover both values.
        menuItem.Tag = empIdStr & "|" & dateInt.ToString()
        AddHandler menuItem.Click, AddressOf CreateCommentFromMenu
        contextMenu.Items.Add(menuItem)

        ' MousePosition is in screen coordinates. It is converted to grid client coordinates
        ' because Show places the menu relative to the DGV control.
        Dim location = DGV.PointToClient(MousePosition)
        contextMenu.Show(DGV, location)
    End Sub

    ''' <summary>Opretter kommentar fra context menu</summary>
    Private Sub CreateCommentFromMenu(sender As Object, e As EventArgs)
        ' This reverses the packing done in ShowCellContextMenu: part 0 is the employee ID and
        ' part 1 the yyyyMMdd date. CInt fails if either part is not numeric.
        Dim parts = sender.Tag.ToString().Split("|"c)
        Dim empIdStr = parts(0)
        Dim dateInt = CInt(parts(1))

        Dim openForms = My.Application.OpenForms()
        ' Scans open forms from the last one down and closes the first one named Plan_Comment. At
        ' most one comment form is closed before a new one opens, and Exit For stops the loop
        ' right after Close.
        For j As Integer = openForms.Count - 1 To 0 Step -1
            If openForms(j).Name = "Plan_Comment" Then
                openForms(j).Close()
                Exit For
            End If
        Next

        Dim nyhed As New Plan_Comment()
        nyhed.Aplan = Plannr.ToString
        nyhed.Dato = dateInt
        nyhed.Id11 = CInt(empIdStr)
        ' Id1 is set to -1 and Id11 to the employee ID taken from the menu Tag.
        nyhed.Id1 = -1
        nyhed.Owner = Me
        nyhed.Show()

        ' The form is placed near the mouse, offset by row-height units. If its right edge would
        ' pass this form's right edge, it is moved to the left of the cursor instead. If its
        ' bottom would pass this form's bottom, it is moved above the cursor.
        Dim location = Me.PointToClient(MousePosition)
        nyhed.Top = Me.Top + location.Y + BASE_ROW_HEIGHT * 2
        nyhed.Left = Me.Left + location.X + BASE_ROW_HEIGHT
        If nyhed.Left + nyhed.Width > Me.Left + Me.Width Then
            nyhed.Left = Me.Left + location.X - nyhed.Width
        End If
        If nyhed.Top + nyhed.Height > Me.Top + Me.Height Then
            nyhed.Top = Me.Top + location.Y - nyhed.Height
        End If
    End Sub


    ' ============================================================================
    ' LOCK WEEK — right-click context menu on column header
    ' ============================================================================

    ''' <summary>Returnerer true hvis den angivne uge-index er låst</summary>
    Private Function IsWeekLocked(weekIdx As Integer) As Boolean
        ' Each week index maps to one bit of a 64-bit Long. Week index 2 tests mask 4. VB masks
        ' Long shift counts to six bits, so only indices 0 through 63 map to distinct bits.
        Return (_lockedWeeksBitmap And (1L << weekIdx)) <> 0
    End Function

    ''' <summary>Håndterer højreklik på kolonneheader — viser "Lås uge" context menu for den klikkede uge</summary>
    Private Sub DGV_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DGV.ColumnHeaderMouseClick
        ' Only a right-click on a real column opens the lock menu. Left clicks and out-of-range
        ' columns are ignored.
        If e.Button <> MouseButtons.Right Then Exit Sub
        If e.ColumnIndex < 0 OrElse e.ColumnIndex >= DGV.ColumnCount Then Exit Sub

        ' Find hvilken uge kolonnen tilhører
        Dim weekIdx As Integer = e.ColumnIndex \ 7
        Dim locked = IsWeekLocked(weekIdx)

        Dim weekOffset = weekIdx * 7
        Dim weekNum = GetWeekNumber(weekOffset)
        ' GetWeekNumber is asked for the week number at the week's first column. If it returns
        ' zero or less, the label falls back to the one-based week index, for example "3" for
        ' index 2.
        Dim weekLabel = If(weekNum > 0, weekNum.ToString(), (weekIdx + 1).ToString())

        ' The single shared menu is cleared and rebuilt on every click, so only the item for the
        ' clicked week is shown.
        _lockWeekContextMenu.Items.Clear()

        Dim titleItem = If(locked, $"Lås uge {weekLabel} op", $"Lås uge {weekLabel}")

        Dim mi = New ToolStripMenuItem(titleItem)
        mi.Tag = weekIdx
        AddHandler mi.Click, Sub(s, ev)
                                 ' The week index is read back from the item's Tag instead of the
                                 ' enclosing variable. XOR with the bit then flips that week:
                                 ' locked becomes unlocked and the other way round.
                                 Dim idx As Integer = CInt(DirectCast(s, ToolStripMenuItem).Tag)
                                 ' Bit-toggle låsning
                                 _lockedWeeksBitmap = _lockedWeeksBitmap Xor (1L << idx)
                                 UpdateLockedWeekHeaders()
                                 DGV.Invalidate()
                             End Sub
        _lockWeekContextMenu.Items.Add(mi)

        ' Vis context menu ved musposition relativt til DGV
        Dim cellRect As Rectangle = DGV.GetColumnDisplayRectangle(e.ColumnIndex, True)
        ' The column's display rectangle is in grid client coordinates. The mouse offset inside
        ' the header cell is added to it so the menu opens at the click point.
        _lockWeekContextMenu.Show(DGV, New Point(cellRect.Left + e.X, cellRect.Top + e.Y))
    End Sub

    ''' <summary>Trigger DGV re-paint for at opdatere låst-uge visning</summary>
    Private Sub UpdateLockedWeekHeaders()
        ' Lock state has no separate header update step. Repainting the grid is the only thing
        ' done here.
        DGV.Invalidate()
    End Sub

    ''' <summary>Konverterer låst-uger bitmap til komma-separeret streng for webservice</summary>
    Private Function LockedWeeksBitmapToString() As String
        ' An empty bitmap gives an empty string. Otherwise the method lists the zero-based indices
        ' of the set bits in ascending order: bitmap 5 (bits 0 and 2) gives "0,2".
        If _lockedWeeksBitmap = 0 Then Return ""
        Dim parts As New List(Of String)
        For i As Integer = 0 To 63
            If (_lockedWeeksBitmap And (1L << i)) <> 0 Then
                parts.Add(i.ToString())
            End If
        Next
        Return String.Join(",", parts)
    End Function

    ''' <summary>Håndterer Ctrl+Z (undo), Ctrl+Y (redo), Escape, Delete, Ctrl+C/X/V og F5 shortcuts</summary>
    Private Sub DGV_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
        Try
            If e.Control AndAlso e.KeyCode = Keys.Z Then
                ' Ctrl+Z: Undo
                If _undoStack.Count > 0 Then
                    ' The popped action is reverted with UndoSwap and then pushed onto the redo
                    ' stack. This lets Ctrl+Y apply the same SwapAction object again.
                    Dim action = _undoStack.Pop()
                    UndoSwap(action)
                    _redoStack.Push(action)
                    Console.WriteLine($"[DND] Undo udført - {_undoStack.Count} handlinger tilbage")
                    UpdateUndoRedoButtons()
                End If
                e.Handled = True

            ElseIf e.Control AndAlso e.KeyCode = Keys.Y Then
                ' Ctrl+Y: Redo
                If _redoStack.Count > 0 Then
                    ' Mirrors undo: RedoSwap reapplies the action and it goes back onto the undo
                    ' stack. A new edit clears the redo stack, so redo only works straight after
                    ' undo.
                    Dim action = _redoStack.Pop()
                    RedoSwap(action)
                    _undoStack.Push(action)
                    Console.WriteLine($"[DND] Redo udført - {_redoStack.Count} handlinger tilbage")
                    UpdateUndoRedoButtons()
                End If
                e.Handled = True

            ElseIf e.KeyCode = Keys.Escape Then
                ' Escape: Clear selection
                _selectedCells.Clear()
                ' Escape drops the multi-cell selection and resets the drag source row to -1,
                ' ending any pending drag selection state.
                _dragSourceRow = -1
                DGV.Invalidate()
                e.Handled = True

            ElseIf e.KeyCode = Keys.Delete Then
                ' Delete: Fjern valgte vagter
                If _selectedCells.Count > 0 Then
                    DeleteSelectedShifts()
                End If
                e.Handled = True

            ElseIf e.Control AndAlso e.KeyCode = Keys.C Then
                ' Ctrl+C: Kopier valgte vagter
                CopySelectedShifts()
                e.Handled = True

            ElseIf e.Control AndAlso e.KeyCode = Keys.X Then
                ' Ctrl+X: Klip (kopier + slet)
                CopySelectedShifts()
                DeleteSelectedShifts()
                e.Handled = True

            ElseIf e.Control AndAlso e.KeyCode = Keys.V Then
                ' Ctrl+V: Indsæt vagter
                PasteShifts()
                e.Handled = True

            ElseIf e.KeyCode = Keys.F5 Then
                ' F5: Åbn vagt picker til valgt celle
                If DGV.CurrentCell IsNot Nothing Then
                    ShowShiftPickerDialog(DGV.CurrentCell.RowIndex, DGV.CurrentCell.ColumnIndex)
                End If
                e.Handled = True
            End If
        Catch ex As Exception
            ' Exceptions from any shortcut are only written to the console. The key event is then
            ' not marked handled.
            Console.WriteLine($"[DND ERROR] KeyDown: {ex.Message}")
        End Try
    End Sub

    ''' <summary>Sletter alle valgte celler - fjerner vagter på valgte datoer for non-working employees</summary>
    Private Sub DeleteSelectedShifts()
        Try
            ' Every selected cell is checked for a locked week before anything changes, so one
            ' locked cell cancels the whole delete. The message shows the one-based week index,
            ' not the calendar week number.
            If currentStaff Is Nothing OrElse _selectedCells.Count = 0 Then Exit Sub
            ' Forbyd sletning i låste uger
            For Each ci In _selectedCells
                Dim weekIdx = ci.X \ 7
                If IsWeekLocked(weekIdx) Then
                    MessageBox.Show($"Kan ikke slette vagter i en låst uge (uge {weekIdx + 1}).", "Låst", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            Next
            ' Only the row of the first selected cell is used. Each selected column is applied to
            ' that row's employee, so the selection is treated as lying in one row.
            Dim firstCell = _selectedCells(0)
            Dim rowIndex = firstCell.Y

            Dim row = DGV.Rows(rowIndex)
            ' Only rows with a Tag are handled here. A row whose Tag is empty, or that has no
            ' matching employee in currentStaff, exits without a change.
            If row.Tag Is Nothing Then Exit Sub

            Dim empIdStr = row.Tag.ToString()
            Dim emp = currentStaff.FirstOrDefault(Function(e) e.Id = empIdStr)
            If emp Is Nothing Then Exit Sub

            ' Gem original værdier for undo
            Dim deleteAction As New SwapAction With {
                .SourceRowIndex = rowIndex,
                .TargetRowIndex = rowIndex,
                .SourceEmployeeId = empIdStr,
                .TargetEmployeeId = empIdStr
            }

            For Each cell In _selectedCells
                Dim colIdx = cell.X

                ' Gem original værdier til undo
                Dim originalVal As String = If(emp.Schedule(colIdx), "-")
                Dim originalVagtId As String = If(emp.ScheduleVagtID.ContainsKey(colIdx), emp.ScheduleVagtID(colIdx), "")
                Dim originalUgeplanKodeId As String = If(emp.ScheduleUgeplanKodeId.ContainsKey(colIdx), emp.ScheduleUgeplanKodeId(colIdx), "")

                deleteAction.ColumnIndices.Add(colIdx)
                deleteAction.SourceValues.Add(originalVal)
                deleteAction.TargetValues.Add("-")
                deleteAction.SourceVagtIDs.Add(originalVagtId)
                deleteAction.TargetVagtIDs.Add("")
                deleteAction.SourceUgeplanKodeIds.Add(originalUgeplanKodeId)
                deleteAction.TargetUgeplanKodeIds.Add("")

                ' Sæt schedule til "-" og fjern vagt-tilknytning
                emp.Schedule(colIdx) = "-"
                emp.ScheduleVagtID.Remove(colIdx)
                emp.ScheduleUgeplanKodeId.Remove(colIdx)

                ' Cell text is left-aligned and padded to 12 characters, the same format the paste
                ' and undo paths write.
                DGV.Rows(rowIndex).Cells(colIdx).Value = $"{"-",-12}"
                DGV.Rows(rowIndex).Cells(colIdx).Style.BackColor = Color.Empty
            Next

            ' A new edit invalidates any redo history, so the redo stack is cleared after the
            ' action is pushed.
            _undoStack.Push(deleteAction)
            _redoStack.Clear()
            UpdateUndoRedoButtons()

            ' Hours are recalculated before the dirty flag, count refresh and norm calculation
            ' run, so those later steps see the updated model.
            RecalculateEmployeeHours(emp, rowIndex)
            _planIsDirty = True
            _selectedCells.Clear()
            DGV.Invalidate()
            RefreshDGVOptal()
            StartNormCalculation()

            Console.WriteLine($"[DND] Slettet {deleteAction.ColumnIndices.Count} vagter for {emp.Name}")
        Catch ex As Exception
            Console.WriteLine($"[DND ERROR] DeleteSelectedShifts: {ex.Message}")
            MessageBox.Show($"Fejl ved sletning af vagter: {ex.Message}", "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>Kopier valgte vagter til clipboard med relative kolonne-offsets</summary>
    Private Sub CopySelectedShifts()
        Try
            If currentStaff Is Nothing OrElse _selectedCells.Count = 0 Then Exit Sub
            Dim firstCell = _selectedCells(0)
            Dim rowIndex = firstCell.Y

            Dim row = DGV.Rows(rowIndex)
            If row.Tag Is Nothing Then Exit Sub

            Dim empIdStr = row.Tag.ToString()
            Dim emp = currentStaff.FirstOrDefault(Function(e) e.Id = empIdStr)
            If emp Is Nothing Then Exit Sub

            ' Offsets are measured from the leftmost selected column. Selecting columns 5, 7 and 8
            ' stores offsets 0, 2 and 3, which keeps the gaps between shifts when pasting.
            Dim minCol = _selectedCells.Min(Function(p) p.X)

            ' Each copy replaces the clipboard instead of adding to it. The clipboard is an
            ' in-memory list, not the system clipboard.
            _clipboard = New List(Of CopiedCellData)

            For Each cell In _selectedCells.OrderBy(Function(p) p.X)
                Dim colIdx = cell.X
                Dim shiftVal As String = If(emp.Schedule(colIdx), "-")
                Dim vagtId As String = If(emp.ScheduleVagtID.ContainsKey(colIdx), emp.ScheduleVagtID(colIdx), "")
                Dim ugeplanKodeId As String = If(emp.ScheduleUgeplanKodeId.ContainsKey(colIdx), emp.ScheduleUgeplanKodeId(colIdx), "")

                Dim cellData As New CopiedCellData With {
                    .ColumnOffset = colIdx - minCol,
                    .Value = shiftVal,
                    .VagtID = vagtId,
                    .UgeplanKodeId = ugeplanKodeId,
                    .BackColor = DGV.Rows(rowIndex).Cells(colIdx).Style.BackColor
                }

                _clipboard.Add(cellData)
            Next

            Console.WriteLine($"[DND] Kopieret {_clipboard.Count} vagter fra {emp.Name}")
        Catch ex As Exception
            Console.WriteLine($"[DND ERROR] CopySelectedShifts: {ex.Message}")
        End Try
    End Sub

    ''' <summary>Indsæt vagter fra clipboard på fokuseret celle med relative offsets</summary>
    Private Sub PasteShifts()
        Try
            ' A paste needs a clipboard with content, a current cell, and a tagged row whose
            ' employee exists in currentStaff. If any is missing, nothing happens.
            If currentStaff Is Nothing OrElse _clipboard Is Nothing OrElse _clipboard.Count = 0 Then Exit Sub
            If DGV.CurrentCell Is Nothing Then Exit Sub

            Dim rowIndex = DGV.CurrentCell.RowIndex
            If rowIndex < 0 Then Exit Sub

            Dim row = DGV.Rows(rowIndex)
            If row.Tag Is Nothing Then Exit Sub

            Dim empIdStr = row.Tag.ToString()
            Dim emp = currentStaff.FirstOrDefault(Function(e) e.Id = empIdStr)
            If emp Is Nothing Then Exit Sub

            Dim pasteList As New List(Of Tuple(Of Integer, CopiedCellData))

            ' Fill mode: one copied shift with several selected cells in the current cell's row
            ' puts that shift into every selected column. Only the first selected cell's row is
            ' compared with the current row.
            If _clipboard.Count = 1 AndAlso _selectedCells.Count > 1 Then
                Dim firstSel = _selectedCells(0)
                If firstSel.Y = rowIndex Then
                    Dim data = _clipboard(0)
                    For Each selCell In _selectedCells
                        pasteList.Add(Tuple.Create(selCell.X, data))
                    Next
                    GoTo ValidateAndPaste
                End If
            End If

            ' Normal mode anchors the clipboard at the current column. Offsets 0, 2 and 3 pasted
            ' at column 10 land in columns 10, 12 and 13.
            Dim startColumn = DGV.CurrentCell.ColumnIndex
            For Each data As CopiedCellData In _clipboard
                pasteList.Add(Tuple.Create(startColumn + data.ColumnOffset, data))
            Next

ValidateAndPaste:

            ' Every target column is validated before any change. A column outside the schedule,
            ' or one in a locked week, cancels the whole paste with no partial writes.
            For Each item In pasteList
                Dim targetColIdx = item.Item1
                If targetColIdx < 0 OrElse targetColIdx >= emp.Schedule.Length Then
                    MessageBox.Show("Kan ikke indsætte - vagterne rammer uden for planen.", "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
                Dim pasteWeekIdx = targetColIdx \ 7
                If IsWeekLocked(pasteWeekIdx) Then
                    MessageBox.Show($"Kan ikke indsætte vagter i en låst uge (uge {pasteWeekIdx + 1}).", "Låst", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            Next

            ' Like delete, a paste is recorded as a self action on one employee. The Source lists
            ' hold the overwritten values and the Target lists the pasted ones.
            Dim pasteAction As New SwapAction With {
                .SourceRowIndex = rowIndex,
                .TargetRowIndex = rowIndex,
                .SourceEmployeeId = empIdStr,
                .TargetEmployeeId = empIdStr
            }

            For Each item In pasteList
                Dim targetColIdx = item.Item1
                Dim data = item.Item2

                ' Gem original værdier til undo
                Dim originalVal As String = If(emp.Schedule(targetColIdx), "-")
                Dim originalVagtId As String = If(emp.ScheduleVagtID.ContainsKey(targetColIdx), emp.ScheduleVagtID(targetColIdx), "")
                Dim targetUgeplanKodeId As String = If(emp.ScheduleUgeplanKodeId.ContainsKey(targetColIdx), emp.ScheduleUgeplanKodeId(targetColIdx), "")

                pasteAction.ColumnIndices.Add(targetColIdx)
                pasteAction.SourceValues.Add(originalVal)
                pasteAction.TargetValues.Add(data.Value)
                pasteAction.SourceVagtIDs.Add(originalVagtId)
                pasteAction.TargetVagtIDs.Add(data.VagtID)
                pasteAction.SourceUgeplanKodeIds.Add(targetUgeplanKodeId)
                pasteAction.TargetUgeplanKodeIds.Add(data.UgeplanKodeId)

                ' Apply changes
                emp.Schedule(targetColIdx) = data.Value
                ' An empty copied shift ID or week-plan code removes the key instead of storing an
                ' empty string. This matches how delete and undo represent a cell with no shift.
                If Not String.IsNullOrEmpty(data.VagtID) Then
                    emp.ScheduleVagtID(targetColIdx) = data.VagtID
                Else
                    emp.ScheduleVagtID.Remove(targetColIdx)
                End If
                If Not String.IsNullOrEmpty(data.UgeplanKodeId) Then
                    emp.ScheduleUgeplanKodeId(targetColIdx) = data.UgeplanKodeId
                Else
                    emp.ScheduleUgeplanKodeId.Remove(targetColIdx)
                End If

                ' Update DGV
                DGV.Rows(rowIndex).Cells(targetColIdx).Value = $"{data.Value,-12}"
                If data.BackColor <> Color.Empty Then
                    DGV.Rows(rowIndex).Cells(targetColIdx).Style.BackColor = data.BackColor
                Else
                    DGV.Rows(rowIndex).Cells(targetColIdx).Style.BackColor = Color.Empty
                End If
            Next

            ' The action is pushed only after all cells are written. An exception partway through
            ' is caught below and leaves no undo entry for the cells already changed.
            _undoStack.Push(pasteAction)
            _redoStack.Clear()
            UpdateUndoRedoButtons()

            RecalculateEmployeeHours(emp, rowIndex)
            _planIsDirty = True
            DGV.Invalidate()
            RefreshDGVOptal()
            StartNormCalculation()

            Console.WriteLine($"[DND] Indsat {pasteList.Count} vagter til {emp.Name}")
        Catch ex As Exception
            Console.WriteLine($"[DND ERROR] PasteShifts: {ex.Message}")
            MessageBox.Show($"Fejl ved indsættelse af vagter: {ex.Message}", "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>Fortryder en handling og opdaterer UI (flytter vagt-farver/indhold i DGV)</summary>
    Private Sub UndoSwap(action As SwapAction)
        Try
            ' Both employees must still be in currentStaff. If either is missing, the action is
            ' dropped, but it has already been taken off the undo stack.
            If currentStaff Is Nothing Then Exit Sub

            Dim sourceEmp = currentStaff.FirstOrDefault(Function(e) e.Id = action.SourceEmployeeId)
            Dim targetEmp = currentStaff.FirstOrDefault(Function(e) e.Id = action.TargetEmployeeId)
            If sourceEmp Is Nothing OrElse targetEmp Is Nothing Then Exit Sub

            ' A self action comes from a delete or paste on one employee. Only the Source side is
            ' restored and the Target values stay unused, because writing them to the same
            ' employee would overwrite the restored values.
            Dim isSelfAction = (action.SourceEmployeeId = action.TargetEmployeeId)
            Console.WriteLine($"[DND] UndoSwap: isSelfAction={isSelfAction}, SourceEmpId={action.SourceEmployeeId}, TargetEmpId={action.TargetEmployeeId}")

            ' ColumnIndices and the Source/Target value and shift ID lists are parallel, so entry
            ' i of each list belongs to column ColumnIndices(i).
            For i As Integer = 0 To action.ColumnIndices.Count - 1
                Dim colIdx = action.ColumnIndices(i)

                ' Restore data to original employees
                Dim beforeTarget = sourceEmp.Schedule(colIdx)
                Console.WriteLine($"[DND] UndoSwap col={colIdx}: Before={beforeTarget}, RestoreTo={action.SourceValues(i)}")
                sourceEmp.Schedule(colIdx) = action.SourceValues(i)
                If Not isSelfAction Then
                    targetEmp.Schedule(colIdx) = action.TargetValues(i)
                End If
                Console.WriteLine($"[DND] UndoSwap col={colIdx}: After={sourceEmp.Schedule(colIdx)}")

                If Not String.IsNullOrEmpty(action.SourceVagtIDs(i)) Then
                    sourceEmp.ScheduleVagtID(colIdx) = action.SourceVagtIDs(i)
                Else
                    sourceEmp.ScheduleVagtID.Remove(colIdx)
                End If

                If Not isSelfAction Then
                    If Not String.IsNullOrEmpty(action.TargetVagtIDs(i)) Then
                        targetEmp.ScheduleVagtID(colIdx) = action.TargetVagtIDs(i)
                    Else
                        targetEmp.ScheduleVagtID.Remove(colIdx)
                    End If
                End If

                ' The week-plan code lists are guarded by Count > i, so an action with shorter
                ' code lists can still be undone. A missing or empty code removes the key.
                If action.SourceUgeplanKodeIds.Count > i AndAlso Not String.IsNullOrEmpty(action.SourceUgeplanKodeIds(i)) Then
                    sourceEmp.ScheduleUgeplanKodeId(colIdx) = action.SourceUgeplanKodeIds(i)
                Else
                    sourceEmp.ScheduleUgeplanKodeId.Remove(colIdx)
                End If

                If Not isSelfAction Then
                    If action.TargetUgeplanKodeIds.Count > i AndAlso Not String.IsNullOrEmpty(action.TargetUgeplanKodeIds(i)) Then
                        targetEmp.ScheduleUgeplanKodeId(colIdx) = action.TargetUgeplanKodeIds(i)
                    Else
                        targetEmp.ScheduleUgeplanKodeId.Remove(colIdx)
                    End If
                End If

                ' Update DGV cells
                DGV.Rows(action.SourceRowIndex).Cells(colIdx).Value = $"{action.SourceValues(i),-12}"
                If Not isSelfAction Then
                    DGV.Rows(action.TargetRowIndex).Cells(colIdx).Value = $"{action.TargetValues(i),-12}"
                End If

                ' Update colors
                Dim sourceVagtId As String = If(sourceEmp.ScheduleVagtID.ContainsKey(colIdx), sourceEmp.ScheduleVagtID(colIdx), "")
                If Not String.IsNullOrEmpty(sourceVagtId) Then
                    Dim sourceFuncSpec = specs?.FirstOrDefault(Function(s) s.ID = sourceVagtId)
                    If sourceFuncSpec IsNot Nothing Then
                        DGV.Rows(action.SourceRowIndex).Cells(colIdx).Style.BackColor = sourceFuncSpec.Color
                    End If
                Else
                    DGV.Rows(action.SourceRowIndex).Cells(colIdx).Style.BackColor = Color.Empty
                End If

                If Not isSelfAction Then
                    Dim targetVagtId As String = If(targetEmp.ScheduleVagtID.ContainsKey(colIdx), targetEmp.ScheduleVagtID(colIdx), "")
                    If Not String.IsNullOrEmpty(targetVagtId) Then
                        Dim targetFuncSpec = specs?.FirstOrDefault(Function(s) s.ID = targetVagtId)
                        If targetFuncSpec IsNot Nothing Then
                            DGV.Rows(action.TargetRowIndex).Cells(colIdx).Style.BackColor = targetFuncSpec.Color
                        End If
                    Else
                        DGV.Rows(action.TargetRowIndex).Cells(colIdx).Style.BackColor = Color.Empty
                    End If
                End If
            Next

            ' Recalculate hours
            RecalculateEmployeeHours(sourceEmp, action.SourceRowIndex)
            If Not isSelfAction Then
                RecalculateEmployeeHours(targetEmp, action.TargetRowIndex)
            End If

            ' Remove warnings for affected cells
            For Each idx In action.ColumnIndices
                ' Warnings are keyed as "row,column". Warnings for every restored column on both
                ' rows are dropped because they described the state being undone.
                _cellWarnings.Remove($"{action.SourceRowIndex},{idx}")
                _cellWarnings.Remove($"{action.TargetRowIndex},{idx}")
            Next

            ' Refresh display
            DGV.Invalidate()
            RefreshDGVOptal()
            StartNormCalculation()

        Catch ex As Exception
            Console.WriteLine($"[DND ERROR] UndoSwap: {ex.Message}")
        End Try
    End Sub

End Class
