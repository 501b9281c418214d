' Redoes drag-and-drop shift swaps on the schedule grid, drives the undo/redo buttons, and
' recalculates each employee's norm hours on a background worker. A redo click pops an action, and
' RedoSwap writes its values into the employee dictionaries and the DGV cells. It then
' recalculates hours, shows validation warnings and calls StartNormCalculation. The worker builds
' a per-day code array for every employee in currentStaff and asks Norm for the period's hours.
' NormWorker_Completed then rewrites the row headers. The _undoStack/_redoStack pair and the
' _normCalculationPending flag are shared by these members, and a request made while the worker is
' busy is queued as a single rerun.
Imports System.Data.SqlClient
Imports System.Linq

Partial Public Class AutoStart
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Worker that runs NormWorker_DoWork; while it is Nothing, StartNormCalculation returns
    ''' without doing anything.
    ''' </summary>
    Private _normWorker As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Set when a calculation is requested during a running one. Any number of such requests
    ''' collapse into this one flag, which NormWorker_Completed consumes to start exactly one more
    ''' run.
    ''' </summary>
    Private _normCalculationPending As Boolean


    ''' <summary>
    ''' Reapplies a recorded swap. For two employees, each listed column gets crossed over: source
    ''' takes TargetValues and target takes SourceValues. For example, with SourceValues(0)="D" and
    ''' TargetValues(0)="N" on column 3, the source ends with "N" and the target with "D". When both
    ''' IDs are the same, only the target is written, with TargetValues, so a second write to the
    ''' same object cannot overwrite the first.
    ''' </summary>
    Private Sub RedoSwap(action As SwapAction)
        Try
            If currentStaff Is Nothing Then
                Return
            End If

            ' If either employee is no longer in currentStaff, the action is dropped silently and
            ' nothing is changed.
            Dim sourceEmp = currentStaff.FirstOrDefault(Function(e) e.ID = action.SourceEmployeeId)
            Dim targetEmp = currentStaff.FirstOrDefault(Function(e) e.ID = action.TargetEmployeeId)

            If sourceEmp Is Nothing OrElse targetEmp Is Nothing Then
                Return
            End If

            Dim isSameEmployee As Boolean = (action.SourceEmployeeId = action.TargetEmployeeId)

            ' colIdx indexes the parallel lists stored in the action, while colIndex is the
            ' schedule/grid column (dictionary key) that entry applies to.
            For colIdx As Integer = 0 To action.ColumnIndices.Count - 1
                Dim colIndex As Integer = action.ColumnIndices(colIdx)

                If Not isSameEmployee Then
                    sourceEmp.Schedule(colIndex) = action.TargetValues(colIdx)
                End If
                targetEmp.Schedule(colIndex) = If(isSameEmployee, action.TargetValues(colIdx), action.SourceValues(colIdx))

                If Not isSameEmployee Then
                    ' An empty vagt ID removes the key instead of storing an empty string, so
                    ' ContainsKey checks elsewhere treat the day as having no shift.
                    If Not String.IsNullOrEmpty(action.TargetVagtIDs(colIdx)) Then
                        sourceEmp.ScheduleVagtID(colIndex) = action.TargetVagtIDs(colIdx)
                    Else
                        sourceEmp.ScheduleVagtID.Remove(colIndex)
                    End If
                End If
                Dim vagtIdRedo As String = If(isSameEmployee, action.TargetVagtIDs(colIdx), action.SourceVagtIDs(colIdx))
                If Not String.IsNullOrEmpty(vagtIdRedo) Then
                    targetEmp.ScheduleVagtID(colIndex) = vagtIdRedo
                Else
                    targetEmp.ScheduleVagtID.Remove(colIndex)
                End If

                If Not isSameEmployee Then
                    ' The Ugeplan code lists are bounds-checked because they may hold fewer
                    ' entries than ColumnIndices. A missing entry is treated like an empty one,
                    ' and the key is removed.
                    If action.TargetUgeplanKodeIds.Count > colIdx AndAlso Not String.IsNullOrEmpty(action.TargetUgeplanKodeIds(colIdx)) Then
                        sourceEmp.ScheduleUgeplanKodeId(colIndex) = action.TargetUgeplanKodeIds(colIdx)
                    Else
                        sourceEmp.ScheduleUgeplanKodeId.Remove(colIndex)
                    End If
                End If
                Dim kodeIdRedo As String = If(isSameEmployee,
                    If(action.TargetUgeplanKodeIds.Count > colIdx, action.TargetUgeplanKodeIds(colIdx), Nothing),
                    If(action.SourceUgeplanKodeIds.Count > colIdx, action.SourceUgeplanKodeIds(colIdx), Nothing))
                If Not String.IsNullOrEmpty(kodeIdRedo) Then
                    targetEmp.ScheduleUgeplanKodeId(colIndex) = kodeIdRedo
                Else
                    targetEmp.ScheduleUgeplanKodeId.Remove(colIndex)
                End If

                If Not isSameEmployee Then
                    ' Cells show the value left-aligned and padded to 12 characters.
                    DGV.Rows(action.SourceRowIndex).Cells(colIndex).Value =
                        String.Format("{0,-12}", action.TargetValues(colIdx))
                End If

                DGV.Rows(action.TargetRowIndex).Cells(colIndex).Value =
                    String.Format("{0,-12}", If(isSameEmployee, action.TargetValues(colIdx), action.SourceValues(colIdx)))

                ' The colour comes from the spec whose ID matches the cell's vagt ID. If there is
                ' an ID but no matching spec, the existing colour is left unchanged; if there is
                ' no ID, the colour is reset to the default.
                If Not isSameEmployee Then
                    Dim srcVagtId As String = If(sourceEmp.ScheduleVagtID.ContainsKey(colIndex), sourceEmp.ScheduleVagtID(colIndex), "")
                    If Not String.IsNullOrEmpty(srcVagtId) Then
                        Dim srcFunc = SchedulerModuleV2.specs?.FirstOrDefault(Function(f) f.ID = srcVagtId)
                        If srcFunc IsNot Nothing Then
                            DGV.Rows(action.SourceRowIndex).Cells(colIndex).Style.BackColor = srcFunc.Color
                        End If
                    Else
                        DGV.Rows(action.SourceRowIndex).Cells(colIndex).Style.BackColor = Color.Empty
                    End If
                End If
                Dim tgtVagtId As String = If(targetEmp.ScheduleVagtID.ContainsKey(colIndex), targetEmp.ScheduleVagtID(colIndex), "")
                If Not String.IsNullOrEmpty(tgtVagtId) Then
                    Dim tgtFunc = SchedulerModuleV2.specs?.FirstOrDefault(Function(f) f.ID = tgtVagtId)
                    If tgtFunc IsNot Nothing Then
                        DGV.Rows(action.TargetRowIndex).Cells(colIndex).Style.BackColor = tgtFunc.Color
                    End If
                Else
                    DGV.Rows(action.TargetRowIndex).Cells(colIndex).Style.BackColor = Color.Empty
                End If
            Next

            ' Hours are recalculated only after all columns are written, so the totals see the
            ' completed swap; the source row is skipped when it is the same row as the target.
            If Not isSameEmployee Then
                RecalculateEmployeeHours(sourceEmp, action.SourceRowIndex)
            End If
            RecalculateEmployeeHours(targetEmp, action.TargetRowIndex)

            ValidateSwapAndShowWarnings(sourceEmp, targetEmp, action.ColumnIndices)

            DGV.Invalidate()
            RefreshDGVOptal()

            ' The norm is recalculated in the background after every successful redo.
            StartNormCalculation()
        Catch ex As Exception
            Console.WriteLine($"[DND ERROR] RedoSwap: {ex.Message}")
            ' On failure it tries to revert with UndoSwap and then rethrows. The caller therefore
            ' skips pushing the action onto the undo stack and shows the error.
            UndoSwap(action)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns all selection and drag tracking to the "nothing selected" state, where -1 and
    ''' Point(-1,-1) mean no cell. It also empties both history stacks and the cell warnings, then
    ''' refreshes the buttons so they show as disabled.
    ''' </summary>
    Public Sub ResetDragDropState()
        _selectedCells.Clear()
        _selectionStartCell = New Point(-1, -1)
        _isDragging = False
        _dragSourceRow = -1
        _isSelectingByDrag = False
        _dragSelectStartColumn = -1
        _dragSelectRow = -1
        _undoStack.Clear()
        _redoStack.Clear()
        _cellWarnings.Clear()
        UpdateUndoRedoButtons()
    End Sub

    ''' <summary>
    ''' Enables each button only when its stack has entries and shows the count, e.g. three undo
    ''' entries give "↩ Fortryd (3)". Exceptions are swallowed so that a label refresh cannot break
    ''' the caller.
    ''' </summary>
    Private Sub UpdateUndoRedoButtons()
        Try
            ButtonUndo.Enabled = _undoStack.Count > 0
            ButtonRedo.Enabled = _redoStack.Count > 0
            ButtonUndo.Text = If(_undoStack.Count > 0, $"↩ Fortryd ({_undoStack.Count})", "↩ Fortryd")
            ButtonRedo.Text = If(_redoStack.Count > 0, $"Gentag ({_redoStack.Count}) ↪", "Gentag ↪")
        Catch
        End Try
    End Sub

    Private Sub ButtonUndo_Click(sender As Object, e As EventArgs) Handles ButtonUndo.Click
        Try
            If _undoStack.Count > 0 Then
                ' The action moves to the redo stack only after UndoSwap returns. If that call
                ' throws, the action is not pushed, and the error is shown in a message box.
                Dim action = _undoStack.Pop()
                UndoSwap(action)
                _redoStack.Push(action)
                Console.WriteLine($"[DND] Undo udført via knap - {_undoStack.Count} handlinger tilbage")
                UpdateUndoRedoButtons()
            End If
        Catch ex As Exception
            Console.WriteLine($"[DND ERROR] ButtonUndo_Click: {ex.Message}")
            MessageBox.Show($"Fejl ved fortryd: {ex.Message}", "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub ButtonRedo_Click(sender As Object, e As EventArgs) Handles ButtonRedo.Click
        Try
            If _redoStack.Count > 0 Then
                ' Mirror of undo: RedoSwap runs first, and only a successful redo is pushed back
                ' onto the undo stack.
                Dim action = _redoStack.Pop()
                RedoSwap(action)
                _undoStack.Push(action)
                Console.WriteLine($"[DND] Redo udført via knap - {_redoStack.Count} handlinger tilbage")
                UpdateUndoRedoButtons()
            End If
        Catch ex As Exception
            Console.WriteLine($"[DND ERROR] ButtonRedo_Click: {ex.Message}")
            MessageBox.Show($"Fejl ved gentag: {ex.Message}", "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Searches only the form's direct Controls, not nested containers, for a checkbox whose name
    ''' contains "anonym" in any case. It returns Nothing if none is found and repeats the search on
    ''' every access.
    ''' </summary>
    Private ReadOnly Property CheckBoxAnonymize As CheckBox
        Get
            Return Me.Controls.OfType(Of CheckBox)().FirstOrDefault(
                Function(cb) cb.Name.ToLower().Contains("anonym"))
        End Get
    End Property

    Private Sub StartNormCalculation()
        Try
            If _normWorker Is Nothing Then
                Return
            End If

            ' A busy worker cannot be started again, so the request is recorded and replayed from
            ' NormWorker_Completed.
            If _normWorker.IsBusy Then
                _normCalculationPending = True
                Console.WriteLine("[NORM] Beregning kører allerede - venter...")
                Return
            End If

            If currentStaff Is Nothing OrElse currentStaff.Count = 0 Then
                Console.WriteLine("[NORM] Ingen medarbejdere at beregne norm for")
                Return
            End If

            Console.WriteLine($"[NORM] Starter beregning for {currentStaff.Count} medarbejdere...")
            _normWorker.RunWorkerAsync()

        Catch ex As Exception
            Console.WriteLine($"[NORM ERROR] StartNormCalculation: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It writes results into the emp objects of currentStaff but leaves
    ''' the grid untouched, because header updates happen in NormWorker_Completed.
    ''' </summary>
    Private Sub NormWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        Try
            If currentStaff Is Nothing OrElse currentStaff.Count = 0 Then
                Return
            End If

            Dim startDate As Date = _schedulingStartDate
            Dim endDate As Date = _schedulingEndDate
            Dim diff1 As System.TimeSpan = endDate - startDate
            ' The period is inclusive of both ends: a start on the 1st and an end on the 7th gives
            ' 6 + 1 = 7 days.
            Dim createNumberOfDays As Integer = diff1.Days + 1

            Console.WriteLine($"[NORM] Beregner for periode: {startDate:yyyy-MM-dd} til {endDate:yyyy-MM-dd} ({createNumberOfDays} dage)")

            ' Fixed weekend-window parameters passed unchanged to Norm.
            Dim NParameter As New Norm.NormParameter
            NParameter.Plannr = Plannr
            NParameter.WeekendCountFromDay = 5
            NParameter.WeekendCountFromTime = "15:00"
            NParameter.WeekendCountToDay = 1
            NParameter.WeekendCountToTime = "07:00"

            Dim normObj As Norm = Nothing

            For Each emp In currentStaff
                Try
                    Dim singleUserLocal As New SingleUser
                    All_Users.GetSingelUserFromId1(singleUserLocal, emp.ID)

                    ' One row per day. Column 0 holds the date as yyyyMMdd, column 1 the code
                    ' string for Norm and column 2 the constant "W"; column 3 is not filled here.
                    Dim demoFilterOmsKoder(createNumberOfDays - 1, 3) As String

                    For dayCounter As Integer = 0 To createNumberOfDays - 1
                        Dim currentDate As Date = startDate.AddDays(dayCounter)
                        Dim FileDate = currentDate.ToString("yyyyMMdd")
                        demoFilterOmsKoder(dayCounter, 0) = FileDate

                        Dim kodeVærdi As String = ""
                        ' The code dictionary is read with day offsets from startDate as keys, the
                        ' same keys RedoSwap uses as column indices.
                        If emp.ScheduleUgeplanKodeId.ContainsKey(dayCounter) Then
                            Dim kodeId = emp.ScheduleUgeplanKodeId(dayCounter)
                            ' A value already in the ",[...]" form is used as is. Otherwise it is
                            ' looked up in UgeplanKoderData and prefixed with the user's Id1, with
                            ' trailing commas trimmed. For example, Id1 42 and the code "A,B,"
                            ' become ",[42]||A,B".
                            If kodeId.StartsWith(",[") Then
                                kodeVærdi = kodeId
                            ElseIf SchedulerModuleV2.UgeplanKoderData.ContainsKey(kodeId) Then
                                Dim timeKode = SchedulerModuleV2.UgeplanKoderData(kodeId)
                                If timeKode <> "" Then
                                    kodeVærdi = ",[" & singleUserLocal.Id1.ToString & "]||" & timeKode.TrimEnd(","c)
                                End If
                            End If
                        End If
                        demoFilterOmsKoder(dayCounter, 1) = kodeVærdi
                        demoFilterOmsKoder(dayCounter, 2) = "W"
                    Next

                    SchedulerModuleV2.WriteToLogFile($"[NORM-WORKER STATE] {emp.Name} (ID={emp.ID}): KodeId.Count={emp.ScheduleUgeplanKodeId.Count}, VagtID.Count={emp.ScheduleVagtID.Count}")
                    ' Diagnostic log of days that have any schedule value, code or vagt ID. Vagt
                    ' IDs are cut to 8 characters and code strings to 50.
                    For dbg As Integer = 0 To createNumberOfDays - 1
                        Dim schedVal = emp.Schedule(dbg)
                        Dim hasKodeId = emp.ScheduleUgeplanKodeId.ContainsKey(dbg)
                        Dim hasVagtId = emp.ScheduleVagtID.ContainsKey(dbg)
                        Dim kodeIdVal = If(hasKodeId, emp.ScheduleUgeplanKodeId(dbg), "")
                        Dim vagtIdVal = If(hasVagtId, emp.ScheduleVagtID(dbg), "")
                        Dim normKoder = demoFilterOmsKoder(dbg, 1)
                        If schedVal <> "-" OrElse hasKodeId OrElse hasVagtId OrElse normKoder <> "" Then
                            SchedulerModuleV2.WriteToLogFile($"[NORM-WORKER] {emp.Name} dag{dbg} dato={demoFilterOmsKoder(dbg, 0)} sched='{schedVal}' kodeId='{kodeIdVal}' vagtId='{If(vagtIdVal.Length > 8, vagtIdVal.Substring(0, 8), vagtIdVal)}' wsKoder='{If(normKoder.Length > 50, normKoder.Substring(0, 50), normKoder)}'")
                        End If
                    Next

                    ' Logs days where having a code ID disagrees with having a non-blank schedule
                    ' value other than "-".
                    For dbg As Integer = 0 To createNumberOfDays - 1
                        Dim hasKodeId = emp.ScheduleUgeplanKodeId.ContainsKey(dbg)
                        Dim hasSched = (emp.Schedule(dbg) <> "-" AndAlso Not String.IsNullOrWhiteSpace(emp.Schedule(dbg)))
                        If hasKodeId <> hasSched Then
                            SchedulerModuleV2.WriteToLogFile($"[NORM-WORKER MISMATCH!] {emp.Name} dag{dbg}: Schedule='{emp.Schedule(dbg)}' hasKodeId={hasKodeId} kodeId='{If(hasKodeId, emp.ScheduleUgeplanKodeId(dbg), "N/A")}' hasVagtId={emp.ScheduleVagtID.ContainsKey(dbg)}")
                        End If
                    Next

                    ' The Norm object is built once, from the first employee's code array. Later
                    ' employees reuse it and pass their own array to GetNormForId2.
                    If normObj Is Nothing Then
                        normObj = New Norm(ParameterGrouddata.Lokalnogle, startDate, ParameterMttKoder_Helligdage.MTTKoder, NParameter, demoFilterOmsKoder, True, "", CInt(endDate.ToString("yyyyMMdd")), "", 0, 0, "")
                    End If

                    ' normStrcObj is Object, so HourInPeriode, BFDageAntal and NormTekst are
                    ' resolved late, at run time.
                    Dim normStrcObj As Object = normObj.GetNormForId2(ParameterGrouddata.Lokalnogle, singleUserLocal, CInt(startDate.ToString("yyyyMMdd")), "xx", 30000101, 0, 0, demoFilterOmsKoder, True, False, True)

                    SchedulerModuleV2.WriteToLogFile($"[NORM-WORKER RESULT] {emp.Name}: HourInPeriode={normStrcObj.HourInPeriode}, Norm={CDec(normStrcObj.HourInPeriode) / 1000D:F2}")

                    ' HourInPeriode is scaled by 1000, so 148500 becomes 148.5 hours. The balance
                    ' is calculated minus expected, e.g. 150.0 − 148.5 = +1.5.
                    emp.CalculatedNormHours = CDec(normStrcObj.HourInPeriode) / 1000D
                    emp.NormBFCount = CInt(normStrcObj.BFDageAntal)
                    emp.NormTekst = CStr(normStrcObj.NormTekst)
                    emp.ExpectedNormHours = CDec(emp.TargetHoursTotal)
                    emp.NormBalance = emp.CalculatedNormHours - emp.ExpectedNormHours

                    Console.WriteLine($"[NORM] {emp.Name}: Beregnet={emp.CalculatedNormHours:F1}, Forventet={emp.ExpectedNormHours:F1} (=TargetHoursTotal), Balance={emp.NormBalance:F1}")

                Catch empEx As Exception
                    Console.WriteLine($"[NORM ERROR] {emp.Name}: {empEx.Message}")
                    ' A failing employee gets zeroed hours and balance, while NormBFCount and
                    ' NormTekst keep their earlier values. The loop then continues with the next
                    ' employee.
                    emp.CalculatedNormHours = 0
                    emp.ExpectedNormHours = 0
                    emp.NormBalance = 0
                End Try
            Next

            Console.WriteLine("[NORM] Beregning færdig")

        Catch ex As Exception
            Console.WriteLine($"[NORM ERROR] DoWork: {ex.Message}")
            Console.WriteLine($"[NORM ERROR] StackTrace: {ex.StackTrace}")
        End Try
    End Sub

    Private Sub NormWorker_Completed(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Try
            ' On error, both the header update and any pending rerun are skipped.
            If e.Error IsNot Nothing Then
                Console.WriteLine($"[NORM ERROR] Beregning fejlet: {e.Error.Message}")
                Console.WriteLine($"[NORM ERROR] StackTrace: {e.Error.StackTrace}")
                Return
            End If

            Console.WriteLine($"[NORM] Completed - opdaterer {currentStaff?.Count} row headers")

            UpdateRowHeadersWithNorm()

            ' The flag is cleared before restarting, so a request arriving during the new run sets
            ' it again rather than being lost.
            If _normCalculationPending Then
                _normCalculationPending = False
                Console.WriteLine("[NORM] Starter ventende beregning...")
                StartNormCalculation()
            End If

        Catch ex As Exception
            Console.WriteLine($"[NORM ERROR] Completed: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Matches each row to an employee through the row Tag string compared with emp.ID, and skips
    ''' rows with no Tag or no match. It writes headers such as "Name  150.0/+1.5".
    ''' </summary>
    Private Sub UpdateRowHeadersWithNorm()
        Try
            If DGV Is Nothing OrElse currentStaff Is Nothing Then
                Return
            End If

            For rowIdx As Integer = 0 To DGV.Rows.Count - 1
                Dim row = DGV.Rows(rowIdx)
                If row.Tag Is Nothing Then Continue For

                Dim empId As String = row.Tag.ToString()
                Dim emp = currentStaff.FirstOrDefault(Function(e) e.ID = empId)

                If emp Is Nothing Then Continue For

                Dim displayName = emp.Name
                If CheckBoxAnonymize IsNot Nothing AndAlso CheckBoxAnonymize.Checked Then
                    displayName = AnonymiserNavn(emp.Name)
                End If

                Dim balanceText As String
                ' Negative balances already carry a minus sign from formatting, so "+" is added
                ' only for zero or positive values; zero shows as "+0.0".
                If emp.NormBalance >= 0 Then
                    balanceText = $"+{emp.NormBalance:F1}"
                Else
                    balanceText = $"{emp.NormBalance:F1}"
                End If

                row.HeaderCell.Value = $"{displayName}  {emp.CalculatedNormHours:F1}/{balanceText}"

                ' The "(W) " marker is stripped from the tooltip. When NormTekst is empty, the
                ' existing tooltip is left unchanged.
                If Not String.IsNullOrEmpty(emp.NormTekst) Then
                    row.HeaderCell.ToolTipText = emp.NormTekst.Replace("(W) ", "").Trim()
                End If

            Next

            DGV.Invalidate()
            Console.WriteLine("[NORM] Row headers opdateret")

        Catch ex As Exception
            Console.WriteLine($"[NORM ERROR] UpdateRowHeadersWithNorm: {ex.Message}")
        End Try
    End Sub

End Class
