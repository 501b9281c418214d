Imports System.IO
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Threading
Imports System.Text.RegularExpressions

Partial Public Class AutoStart
    Inherits System.Windows.Forms.Form

    ' DEBUG: Separat log for kompetencetjek (til debugging)
    Private Shared Sub WriteCompetencyDebugLog(message As String)
        ' Logging errors are swallowed so a locked or unwritable temp file never interrupts the
        ' competency check.
        Try
            Dim logPath As String = Path.Combine(Path.GetTempPath(), "AutoStart_Competency_Debug.log")
            File.AppendAllText(logPath, $"{DateTime.Now:HH:mm:ss.fff} {message}{vbCrLf}")
        Catch
            ' Ignorer fejl ved logging
        End Try
    End Sub

    ' Normaliserer vagtnavn ved at fjerne leading # og * (markerer vagt for oplæring)
    Private Shared Function NormalizeShiftName(shiftName As String) As String
        If String.IsNullOrEmpty(shiftName) Then Return ""
        Dim clean As String = shiftName.Trim()
        ' "# " is removed as two characters, otherwise a single "#". Only one hash is removed,
        ' e.g. "##X" becomes "#X", while all leading asterisks go, e.g. "# **Nat " becomes "Nat".
        If clean.StartsWith("# ") Then
            clean = clean.Substring(2)
        ElseIf clean.StartsWith("#") Then
            clean = clean.Substring(1)
        End If
        ' Fjern også foranstillede * fra vagtnavnet
        clean = clean.TrimStart("*"c)
        ' The final Trim also removes any space left between the asterisks and the name.
        Return clean.Trim()
    End Function

    ' Tjekker om en medarbejder har den nødvendige kompetence for en specialfunktion vagt
    Private Function HasSpecialCompetencyForVagt(emp As SchedulerModuleV2.EmployeeInfo, spec As SchedulerModuleV2.FunctionSpec) As Boolean
        ' Hvis ingen kompetencekrav angivet, er der ingen specialkompetence at matche
        If spec.CompetencyLevelRequirements Is Nothing OrElse spec.CompetencyLevelRequirements.Count = 0 Then
            ' False here means "nothing special to match", not "lacks a competency". Callers must
            ' not read it as a failed requirement.
            Return False ' Ingen specialkompetence nødvendig
        End If

        ' DEBUG: Log kompetencekrav for denne vagt (kun én gang per medarbejder)
        Static loggedCombos As New HashSet(Of String)
        Dim comboKey As String = emp.ID & "_" & spec.ID
        Dim shouldLog As Boolean = Not loggedCombos.Contains(comboKey)
        If shouldLog Then
            loggedCombos.Add(comboKey)
            Dim requirements As String = String.Join(",", spec.CompetencyLevelRequirements.Select(Function(r) r.CompetencyId))
            Dim empCompIds As String = If(emp.CompetencyPeriods Is Nothing, "N/A", String.Join(",", emp.CompetencyPeriods.Select(Function(c) c.FunktionId)))
            WriteCompetencyDebugLog($"[SPECIAL] {emp.Name}: kræver=[{requirements}], har=[{empCompIds}]")
        End If

        ' Tjek om medarbejder har mindst én af de påkrævede kompetencer
        For Each requirement In spec.CompetencyLevelRequirements
            ' Holding any one of the listed competencies is enough; the requirements are
            ' alternatives, not all required.
            If HasCompetencyId(emp, requirement.CompetencyId) Then
                If shouldLog Then
                    WriteCompetencyDebugLog($"[SPECIAL] {emp.Name}: HAR special kompetence {requirement.CompetencyId}")
                End If
                Return True ' Medarbejderen har specialkompetence
            End If
        Next

        Return False ' Mangler alle specialkompetencer
    End Function

    ' Tjekker om en medarbejder har en EKSPLICIT kompetence (FunktionId) baseret på CompetencePeriods
    ' CompetencyPercent bruges kun som fallback
    Private Function HasCompetencyId(emp As SchedulerModuleV2.EmployeeInfo, competencyId As String) As Boolean
        If String.IsNullOrWhiteSpace(competencyId) Then Return False

        ' Brug nuværende dato til tjek af aktivitet
        Dim currentDate As Integer = CInt(DateTime.Now.ToString("yyyyMMdd"))

        ' DEBUG: Log competency tjek (kun én gang per medarbejder/kompetence kombination)
        Static loggedCombos As New HashSet(Of String)
        Dim comboKey As String = emp.ID & "_" & competencyId
        Dim shouldLog As Boolean = Not loggedCombos.Contains(comboKey)
        If shouldLog Then
            loggedCombos.Add(comboKey)
            Dim empCompIds As String = If(emp.CompetencyPeriods Is Nothing, "N/A", String.Join(",", emp.CompetencyPeriods.Where(Function(c) currentDate >= c.FromDate AndAlso currentDate <= c.ToDate).Select(Function(c) c.FunktionId)))
            WriteCompetencyDebugLog($"[COMP] {emp.Name}: søger '{competencyId}', aktive kompetencer=[{empCompIds}]")
        End If

        ' Tjek CompetencePeriods for eksplicit kompetence med Percent > 0
        If emp.CompetencyPeriods IsNot Nothing AndAlso emp.CompetencyPeriods.Count > 0 Then
            For Each period In emp.CompetencyPeriods
                ' The first active period with Percent > 0 wins. A matching period that is
                ' expired, not yet started or at 0 percent does not block the CompetencyPercent
                ' fallback below.
                If period.FunktionId = competencyId AndAlso period.Percent > 0 Then
                    ' Tjek aktivitetsperiode
                    If currentDate >= period.FromDate AndAlso currentDate <= period.ToDate Then
                        If shouldLog Then
                            WriteCompetencyDebugLog($"[COMP] {emp.Name}: MATCH på '{competencyId}' (aktiv {period.FromDate}-{period.ToDate})")
                        End If
                        Return True
                    End If
                End If
            Next
        End If

        ' FALLBACK: Tjek CompetencyPercent dictionary (bruges når CompetencePeriods ikke giver match)
        If emp.CompetencyPercent IsNot Nothing AndAlso emp.CompetencyPercent.ContainsKey(competencyId) Then
            Dim percent As Integer = emp.CompetencyPercent(competencyId)
            If percent > 0 Then
                If shouldLog Then
                    WriteCompetencyDebugLog($"[COMP] {emp.Name}: MATCH via CompetencyPercent")
                End If
                Return True
            End If
        End If

        Return False
    End Function

    ' UI Progress Functions for SchedulerModuleV2
    Private Shared _progressText As String
    Public Shared Sub ShowProgress(maxValue As Integer, initialText As String)
        Try
            Console.WriteLine($"[PROGRESS] ShowProgress called: max={maxValue}, text={initialText}")
            ' Shared methods reach the form through the My.Forms default instance, so they only
            ' update the bar on that instance. Minimum is set first so the new Maximum is
            ' accepted.
            My.Forms.AutoStart.ProgressBar1.Minimum = 0
            My.Forms.AutoStart.ProgressBar1.Maximum = maxValue
            My.Forms.AutoStart.ProgressBar1.Value = 0
            My.Forms.AutoStart.ProgressBar1.Style = ProgressBarStyle.Continuous
            My.Forms.AutoStart.ProgressBar1.Visible = True
            My.Forms.AutoStart.ProgressBar1.BringToFront()
            My.Forms.AutoStart.ProgressBar1.Refresh()
            ' DoEvents lets the bar repaint while work runs on the UI thread. Other queued input,
            ' such as clicks, is processed here too.
            Application.DoEvents()
            Console.WriteLine($"[PROGRESS] ShowProgress completed - Visible={My.Forms.AutoStart.ProgressBar1.Visible}")
        Catch ex As Exception
            Console.WriteLine($"[ERROR] ShowProgress: {ex.Message}")
            Console.WriteLine($"[ERROR] Stack: {ex.StackTrace}")
        End Try
    End Sub
    Public Shared Sub UpdateProgress(currentValue As Integer, text As String)
        Try
            Console.WriteLine($"[PROGRESS] UpdateProgress: value={currentValue}, text={text}")
            ' A value above Maximum is ignored without error. A negative value makes the Value
            ' setter throw, and the error is only written to the console.
            If currentValue <= My.Forms.AutoStart.ProgressBar1.Maximum Then
                My.Forms.AutoStart.ProgressBar1.Value = currentValue
                My.Forms.AutoStart.ProgressBar1.Visible = True
                _progressText = text
                My.Forms.AutoStart.ProgressBar1.Refresh()
                Application.DoEvents()
            End If
        Catch ex As Exception
            Console.WriteLine($"[ERROR] UpdateProgress: {ex.Message}")
            Console.WriteLine($"[ERROR] Stack: {ex.StackTrace}")
        End Try
    End Sub
    Public Shared Sub HideProgress()
        Try
            Console.WriteLine("[PROGRESS] HideProgress called")
            My.Forms.AutoStart.ProgressBar1.Visible = False
        Catch ex As Exception
            Console.WriteLine($"[ERROR] HideProgress: {ex.Message}")
        End Try
    End Sub

    Private Sub DGVOptal_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGVOptal.CellContentClick
    End Sub

    Private Sub DGV_MouseClick(sender As Object, e As MouseEventArgs) Handles DGV.MouseClick
    End Sub

    ' Debug logging toggle event handler
    Private Sub CheckBox_EnableDebugLog_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_EnableDebugLog.CheckedChanged
        ' Both scheduler modules follow the same checkbox, so their debug logging is always
        ' switched together.
        SchedulerModuleV2.EnableDebugLogging = CheckBox_EnableDebugLog.Checked
        SchedulerModuleV3.EnableDebugLogging = CheckBox_EnableDebugLog.Checked
        Console.WriteLine($"[INFO] Debug logging {If(CheckBox_EnableDebugLog.Checked, "ENABLED", "DISABLED")}")
    End Sub

    ' Advar før lukning hvis planen har ikke-gemte ændringer
    Private Sub AutoStart_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only a plan changed by a swap asks here. Answering No cancels the close; Yes closes and
        ' the current distribution is lost.
        If _planIsDirty AndAlso MessageBox.Show("Der er en plan som ikke er overført eller gemt." & vbCrLf & "Hvis du lukker vinduet, mister du den nuværende fordeling." & vbCrLf & vbCrLf & "Vil du lukke alligevel?",
                                                "Ikke-gemt plan", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
            e.Cancel = True
        End If
    End Sub

    ' Startdatoen flyttes altid til nærmeste mandag
    Private Sub DateTimePicker_StartDate_ValueChanged() Handles DateTimePicker1.ValueChanged
        ' Setting Value raises ValueChanged again. The second time the date is already a Monday,
        ' so it stops after one round.
        If DateTimePicker1.Value.DayOfWeek <> DayOfWeek.Monday Then
            Dim nearestMonday As DateTime = My.Forms.BlockPreferencesAdmin.FindNaermestMandag(DateTimePicker1.Value)
            DateTimePicker1.Value = nearestMonday
        End If
    End Sub

    ' Danish AddLog function for SchedulerModuleV2
    Public Shared Sub AddLog(message As String)
        ' No logging needed in AutoStart form
    End Sub

#Region "Drag-and-Drop Shift Swapping"

    ' Projekt preferences: Ctrl+Click og Shift+Click kun på samme række, gem i _selectedCells
    ' _selectedCells indeholder Point(X,Y) hvor X = kolonne-index, Y = række-index
    Private _selectedCells As New List(Of Point)
    Private _selectionStartCell As Point       ' For Shift+Click range selection (X=kolonne, Y=række)

    ' Drag state tracking
    Private _isDragging As Boolean
    Private _dragSourceRow As Integer

    ' Drag selection tracking (når bruger holder Ctrl/Shift og drager)
    Private _isSelectingByDrag As Boolean
    Private _dragSelectStartColumn As Integer  ' Kolonne hvor drag startede
    Private _dragSelectRow As Integer  ' Række hvor drag selection sker (skal være samme række!)

    ' ========== UNDO/REDO INFRASTRUCTURE ==========

    ' Swap history for undo/redo
    Private _undoStack As New Stack(Of SwapAction)
    Private _redoStack As New Stack(Of SwapAction)

    ' Dirty flag for unsaved changes warning

    ' Vælg celle eller række via Ctrl/Shift klik
    Private Sub DGV_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DGV.CellMouseDown
        Try
            ' Ignorer klik uden for cellerne
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub

            ' Højreklik viser kontekstmenu (Slå op / Kopier vagt / Flyt vagt)
            If e.Button = MouseButtons.Right Then
                ShowCellContextMenu(e.RowIndex, e.ColumnIndex)
                Exit Sub
            End If

            If IsExtraRow(DGV.Rows(e.RowIndex)) Then Exit Sub
            If currentStaff Is Nothing Then Exit Sub

            Dim clickedPoint As New Point(e.ColumnIndex, e.RowIndex)
            Dim modifierKeys = Control.ModifierKeys

            If (modifierKeys And Keys.Control) = Keys.Control Then
                ' Ctrl+Click: Toggle selection (add/remove from selection)
                ' SIMPLIFICERET projekt preference: BLOKER cross-row selection
                ' Check om vi allerede har selection fra anden række
                If _selectedCells.Count > 0 Then
                    Dim firstCell As Point = _selectedCells(0)
                    If firstCell.Y <> e.RowIndex Then
                        ' Forskellige rækker - ryd selection og start ny på denne række
                        _selectedCells.Clear()
                    End If
                End If

                ' Toggle selection
                If _selectedCells.Contains(clickedPoint) Then
                    _selectedCells.Remove(clickedPoint)
                Else
                    _selectedCells.Add(clickedPoint)
                End If
                _selectionStartCell = clickedPoint  ' Update start cell for Shift-click
                _isSelectingByDrag = True  ' Enable drag selection mode
                _dragSelectStartColumn = e.ColumnIndex
                _dragSelectRow = e.RowIndex  ' Lås til denne række!
            ElseIf (modifierKeys And Keys.Shift) = Keys.Shift Then
                ' Shift+Click: Range select (from _selectionStartCell to clicked cell)
                ' BEGRÆNSET TIL SAMME RÆKKE (projekt preference)
                If _selectionStartCell.X >= 0 AndAlso _selectionStartCell.Y = e.RowIndex Then
                    ' Samme række - OK til range select
                    Dim startColumn As Integer = Math.Min(_selectionStartCell.X, e.ColumnIndex)
                    Dim endColumn As Integer = Math.Max(_selectionStartCell.X, e.ColumnIndex)

                    For col As Integer = startColumn To endColumn
                        Dim cell As New Point(col, e.RowIndex)
                        If Not _selectedCells.Contains(cell) Then
                            _selectedCells.Add(cell)
                        End If
                    Next
                Else
                    ' Forskellige rækker eller ingen aktiv selection - start ny selection fra denne celle
                    _selectedCells.Clear()
                    _selectedCells.Add(clickedPoint)
                    _selectionStartCell = clickedPoint
                End If
                _isSelectingByDrag = True  ' Enable drag selection mode
                _dragSelectStartColumn = e.ColumnIndex
                _dragSelectRow = e.RowIndex  ' Lås til denne række!
            Else
                ' Normale klik: Hvis vi klikker på allerede-selekteret celle, behold selection
                ' Dette muliggør multi-select drag selv uden at holde keys ned
                If _selectedCells.Contains(clickedPoint) Then
                    ' Klik på eksisterende selection - behold for multi-select drag
                    _isSelectingByDrag = False  ' Ikke drag selection mode, bare klik
                    _dragSelectStartColumn = -1
                    _dragSelectRow = -1
                Else
                    ' Klik på ikke-selekteret celle - clear og marker kun denne
                    _selectedCells.Clear()
                    _selectedCells.Add(clickedPoint)
                    _selectionStartCell = clickedPoint
                    ' A fresh click enters drag-selection mode, so moving the mouse extends the
                    ' selection instead of starting a drag. A drag-and-drop only starts from a
                    ' plain press on a cell that is already selected.
                    _isSelectingByDrag = True  ' Enable drag selection for denne nye cell
                    _dragSelectStartColumn = e.ColumnIndex
                    _dragSelectRow = e.RowIndex  ' Lås til denne række!
                End If
            End If

            ' Vis selection visuelt (highlight selekterede celler)
            ' For simplicitet: vi ændrer ikke cell.Selected, kun _selectedCells tracking
            DGV.Invalidate()  ' Trigger repaint for at vise selection

            ' Forbered drag (registrer hvilken række der trækkes fra)
            _dragSourceRow = e.RowIndex
        Catch ex As Exception
            Console.WriteLine($"[DND ERROR] CellMouseDown: {ex.Message}")
        End Try
    End Sub

    ' Ryd drag selection state når bruger slipper musen
    Private Sub DGV_CellMouseUp(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DGV.CellMouseUp
        Try
            ' Clear drag selection flags
            _isSelectingByDrag = False
            _dragSelectStartColumn = -1
            _dragSelectRow = -1

            ' Hvis der var en drag selection, behold _selectedCells (skal ikke clear)
        Catch ex As Exception
            Console.WriteLine($"[DND ERROR] CellMouseUp: {ex.Message}")
        End Try
    End Sub

    ' Start drag ved mouse move når venstre knap er nedtrykket og vi har selekterede celler
    Private Sub DGV_MouseMove_DND(sender As Object, e As MouseEventArgs) Handles DGV.MouseMove
        Try
            ' Tjek om venstre museknap er nedtrykket (held down)
            If (e.Button And MouseButtons.Left) <> MouseButtons.Left Then Exit Sub

            ' DRAG SELECTION: Hvis bruger holder Ctrl/Shift og drager, select alle celler undervejs
            If currentStaff Is Nothing Then Exit Sub

            ' Hit test for at finde nuværende cell under musen
            Dim hitTest = DGV.HitTest(e.X, e.Y)

            ' DRAG SELECTION MODE: Vi er i gang med at markere cells
            If _isSelectingByDrag Then
                ' Tjek at hitTest giver gyldig celle OG tilhører samme række som drag startede!
                If hitTest.ColumnIndex >= 0 AndAlso hitTest.RowIndex = _dragSelectRow Then
                    ' Fanger nuværende modifier keys (for at support både Ctrl+Drag og Shift+Drag)
                    Dim modifierKeys = Control.ModifierKeys
                    ' The range runs from the start column to the column under the mouse, e.g.
                    ' start 3 and mouse at 6 gives columns 3, 4, 5 and 6.
                    Dim minColumn As Integer = Math.Min(_dragSelectStartColumn, hitTest.ColumnIndex)
                    Dim maxColumn As Integer = Math.Max(_dragSelectStartColumn, hitTest.ColumnIndex)

                    ' Batch update: Hvis Ctrl holdes, ADD range til existing selection
                    ' Hvis kun Shift holdes, også ADD range (behave som Excel)
                    ' Hvis ingen keys holdes, CLEAR + RANGE NEW
                    If (modifierKeys And Keys.Control) = Keys.Control Then
                        ' Ctrl+Drag: ADD det underliggende område til selection
                        For col As Integer = minColumn To maxColumn
                            Dim pt As New Point(col, _dragSelectRow)  ' Brug _dragSelectRow, ikke hitTest.RowIndex!
                            If Not _selectedCells.Contains(pt) Then
                                _selectedCells.Add(pt)
                            End If
                        Next
                    ElseIf (modifierKeys And Keys.Shift) = Keys.Shift Then
                        ' Shift+Drag: ADD det underliggende område (Excel behavior)
                        For col As Integer = minColumn To maxColumn
                            Dim pt As New Point(col, _dragSelectRow)  ' Brug _dragSelectRow, ikke hitTest.RowIndex!
                            If Not _selectedCells.Contains(pt) Then
                                _selectedCells.Add(pt)
                            End If
                        Next
                    Else
                        ' Ingen keys: CLEAR + RANGE NEW
                        _selectedCells.Clear()
                        For col As Integer = minColumn To maxColumn
                            Dim pt As New Point(col, _dragSelectRow)  ' Brug _dragSelectRow, ikke hitTest.RowIndex!
                            _selectedCells.Add(pt)
                        Next
                    End If

                    ' Visual update: Trigger repaint for at vise nye selection
                    DGV.Invalidate()
                End If
                Exit Sub  ' In drag selection mode, don't process regular drag
            End If

            ' NORMAL DRAG-and-DROP: Check om brugeren trækker fra en række med selektion
            If _selectedCells.Count = 0 Then Exit Sub
            ' A drag only starts while the mouse is still over the row that was pressed. Dragging
            ' off that row does nothing here.
            If hitTest.RowIndex <> _dragSourceRow Then Exit Sub  ' Ingen drag hvis ikke her fra source row

            ' Tjek om trækket er på en celle der er del af selectionen
            Dim dragPoint As New Point(hitTest.ColumnIndex, hitTest.RowIndex)
            If Not _selectedCells.Contains(dragPoint) Then Exit Sub

            ' Start drag hvis vi ikke allerede i gang
            If Not _isDragging AndAlso Not _isSelectingByDrag Then
                _isDragging = True

                ' Opret DragData (alle selekterede celler)
                Dim dragData As New DataObject()
                ' ToList hands DoDragDrop its own copy, so clearing _selectedCells after the drop
                ' does not empty the payload.
                dragData.SetData("DGV_ShiftSwap", _selectedCells.ToList())

                ' Note: Dette er simpel drag uden cursor feedback - cursor feedback håndteres af Windows

                ' Start drag operation
                DGV.DoDragDrop(dragData, DragDropEffects.Move)
                _isDragging = False
            End If
        Catch ex As Exception
            Console.WriteLine($"[DND ERROR] MouseMove: {ex.Message}")
            _isDragging = False
        End Try
    End Sub

    ' DragEnter: Kontroller at data er korrekt format
    Private Sub DGV_DragEnter(sender As Object, e As DragEventArgs) Handles DGV.DragEnter
        Try
            If e.Data.GetDataPresent("DGV_ShiftSwap") Then
                ' Valid drop data
                e.Effect = DragDropEffects.Move
            Else
                e.Effect = DragDropEffects.None
            End If
        Catch ex As Exception
            Console.WriteLine($"[DND ERROR] DragEnter: {ex.Message}")
            e.Effect = DragDropEffects.None
        End Try
    End Sub

    ' DragOver: Vis cursor feedback baseret på validering
    Private Sub DGV_DragOver(sender As Object, e As DragEventArgs) Handles DGV.DragOver
        Try
            If Not e.Data.GetDataPresent("DGV_ShiftSwap") Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

            Dim pt As Point = DGV.PointToClient(New Point(e.X, e.Y))
            Dim hitTest = DGV.HitTest(pt.X, pt.Y)

            ' Check 1: Destination row exists
            If hitTest.RowIndex < 0 OrElse hitTest.RowIndex >= DGV.Rows.Count Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

            ' Check 2: Cannot drop on same source row
            If hitTest.RowIndex = _dragSourceRow Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

            ' Check 3: Target column is not locked and column is valid
            If hitTest.ColumnIndex >= 0 Then
                ' Only the column under the cursor is checked here. The columns actually swapped
                ' are the dragged cells' own, and PerformShiftSwap checks those again.
                Dim targetWeek As Integer = hitTest.ColumnIndex \ 7
                If IsWeekLocked(targetWeek) Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
            End If

            ' All checks pass - allow drop
            e.Effect = DragDropEffects.Move
        Catch ex As Exception
            Console.WriteLine($"[DND ERROR] DragOver: {ex.Message}")
            e.Effect = DragDropEffects.None
        End Try
    End Sub

    ' DragDrop: Udfør shift swap ved slip
    Private Sub DGV_DragDrop(sender As Object, e As DragEventArgs) Handles DGV.DragDrop
        Try
            If Not e.Data.GetDataPresent("DGV_ShiftSwap") Then Exit Sub

            Dim pt As Point = DGV.PointToClient(New Point(e.X, e.Y))
            Dim hitTest = DGV.HitTest(pt.X, pt.Y)

            ' Validate destination
            If hitTest.RowIndex < 0 OrElse hitTest.RowIndex >= DGV.Rows.Count Then Exit Sub
            If hitTest.RowIndex = _dragSourceRow Then Exit Sub
            ' Extra rows are rejected only at drop time; DragOver still shows the Move cursor over
            ' them.
            If IsExtraRow(DGV.Rows(hitTest.RowIndex)) Then Exit Sub

            ' Hent dragData
            Dim cells = CType(e.Data.GetData("DGV_ShiftSwap"), List(Of Point))
            ' An empty or unreadable payload ends the drop without changing anything.
            If cells Is Nothing OrElse cells.Count = 0 Then Exit Sub

            ' Udfør swap
            PerformShiftSwap(_dragSourceRow, hitTest.RowIndex, cells)

            ' Clear selection og drag state
            _selectedCells.Clear()
            _dragSourceRow = -1
            DGV.Invalidate()
        Catch ex As Exception
            Console.WriteLine($"[DND ERROR] DragDrop: {ex.Message}")
            MessageBox.Show($"Fejl ved vagtbytte: {ex.Message}", "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' Perform shift swap mellem to rækker og opdater datastruktur
    Private Sub PerformShiftSwap(sourceRowIdx As Integer, targetRowIdx As Integer, cells As List(Of Point))
        Try
            If currentStaff Is Nothing Then Exit Sub

            ' Check 1: Forbyd bytte hvis mål-uge er låst
            For Each cell In cells
                ' Each swapped cell keeps its own column and only the row changes, so the lock
                ' check runs on the dragged cells' columns. Every 7 columns from column 0 form one
                ' week, e.g. column 15 \ 7 = week 2, shown to the user as "uge 3".
                Dim weekNum As Integer = cell.X \ 7
                If IsWeekLocked(weekNum) Then
                    MessageBox.Show("Kan ikke bytte vagter i en låst uge (uge " & (weekNum + 1) & ").",
                                     "Låst", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            Next

            ' Check 2: Simpel tag-based lookup (ingen positionel mapping)
            Dim sourceRow As DataGridViewRow = DGV.Rows(sourceRowIdx)
            Dim targetRow As DataGridViewRow = DGV.Rows(targetRowIdx)

            ' Employees are found by the ID in the row Tag, not by row position, so sorting or
            ' extra rows cannot pair the wrong person.
            If sourceRow.Tag Is Nothing OrElse targetRow.Tag Is Nothing Then
                MessageBox.Show("Kan ikke identificere medarbejdere - prøv at generere planen igen.",
                                 "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            Dim sourceEmpId As String = sourceRow.Tag.ToString()
            Dim targetEmpId As String = targetRow.Tag.ToString()

            Dim sourceEmp = currentStaff.FirstOrDefault(Function(e) e.ID = sourceEmpId)
            Dim targetEmp = currentStaff.FirstOrDefault(Function(e) e.ID = targetEmpId)

            If sourceEmp Is Nothing OrElse targetEmp Is Nothing Then
                MessageBox.Show("Kunne ikke finde medarbejder data.", "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Byt: Opdater EmployeeInfo data-struktur OG DGV
            ' Record undo action for swapping operation
            Dim swapAction As New SwapAction() With {
                .SourceRowIndex = sourceRowIdx,
                .TargetRowIndex = targetRowIdx,
                .SourceEmployeeId = sourceEmpId,
                .TargetEmployeeId = targetEmpId
            }

            For Each cell As Point In cells
                Dim columnIdx As Integer = cell.X

                ' Hent nuværende vagt værdier FØR bytte
                Dim sourceShiftValue As String = If(sourceEmp.Schedule(columnIdx), "-")
                Dim targetShiftValue As String = If(targetEmp.Schedule(columnIdx), "-")

                ' Hent også VagtID'er og UgeplanKodeId for korrekt data-struktur opdatering
                Dim sourceGrunddata As String = If(sourceEmp.ScheduleVagtID.ContainsKey(columnIdx), sourceEmp.ScheduleVagtID(columnIdx), "")
                Dim targetGrunddata As String = If(targetEmp.ScheduleVagtID.ContainsKey(columnIdx), targetEmp.ScheduleVagtID(columnIdx), "")
                Dim sourceUgeplanKode As String = If(sourceEmp.ScheduleUgeplanKodeId.ContainsKey(columnIdx), sourceEmp.ScheduleUgeplanKodeId(columnIdx), "")
                Dim targetUgeplanKode As String = If(targetEmp.ScheduleUgeplanKodeId.ContainsKey(columnIdx), targetEmp.ScheduleUgeplanKodeId(columnIdx), "")

                ' Record swap pair for undo
                swapAction.ColumnIndices.Add(columnIdx)
                swapAction.SourceValues.Add(sourceShiftValue)
                swapAction.TargetValues.Add(targetShiftValue)
                swapAction.SourceVagtIDs.Add(sourceGrunddata)
                swapAction.TargetVagtIDs.Add(targetGrunddata)
                swapAction.SourceUgeplanKodeIds.Add(sourceUgeplanKode)
                swapAction.TargetUgeplanKodeIds.Add(targetUgeplanKode)

                ' UPDATE DATA-STRUKTUR (EmployeeInfo)
                ' 1. Opdater Schedule values
                sourceEmp.Schedule(columnIdx) = targetShiftValue
                targetEmp.Schedule(columnIdx) = sourceShiftValue

                ' 2. Opdater Grunddata (VagtID)
                If Not String.IsNullOrEmpty(targetGrunddata) Then
                    sourceEmp.ScheduleVagtID(columnIdx) = targetGrunddata
                Else
                    sourceEmp.ScheduleVagtID.Remove(columnIdx)
                End If

                If Not String.IsNullOrEmpty(sourceGrunddata) Then
                    targetEmp.ScheduleVagtID(columnIdx) = sourceGrunddata
                Else
                    targetEmp.ScheduleVagtID.Remove(columnIdx)
                End If

                ' 3. Opdater UgeplanKodeId
                If Not String.IsNullOrEmpty(targetUgeplanKode) Then
                    sourceEmp.ScheduleUgeplanKodeId(columnIdx) = targetUgeplanKode
                Else
                    sourceEmp.ScheduleUgeplanKodeId.Remove(columnIdx)
                End If

                If Not String.IsNullOrEmpty(sourceUgeplanKode) Then
                    targetEmp.ScheduleUgeplanKodeId(columnIdx) = sourceUgeplanKode
                Else
                    targetEmp.ScheduleUgeplanKodeId.Remove(columnIdx)
                End If

                ' UPDATE DGV (visual)
                DGV.Rows(sourceRowIdx).Cells(columnIdx).Value = $"{targetShiftValue,-12}"
                DGV.Rows(targetRowIdx).Cells(columnIdx).Value = $"{sourceShiftValue,-12}"

                ' Swap background colors
                Dim sourceBackColor As Color = DGV.Rows(sourceRowIdx).Cells(columnIdx).Style.BackColor
                Dim targetBackColor As Color = DGV.Rows(targetRowIdx).Cells(columnIdx).Style.BackColor
                DGV.Rows(sourceRowIdx).Cells(columnIdx).Style.BackColor = targetBackColor
                DGV.Rows(targetRowIdx).Cells(columnIdx).Style.BackColor = sourceBackColor
            Next

            ' Add swap to undo stack, clear redo stack
            _undoStack.Push(swapAction)
            _redoStack.Clear()
            UpdateUndoRedoButtons()

            ' Opdater timer for begge medarbejdere
            RecalculateEmployeeHours(sourceEmp, sourceRowIdx)
            RecalculateEmployeeHours(targetEmp, targetRowIdx)

            ' Validate swap and show warnings for newly violated rules
            ValidateSwapAndShowWarnings(sourceEmp, targetEmp, swapAction.ColumnIndices)

            ' Mark plan as dirty (unsaved changes)
            _planIsDirty = True

            Console.WriteLine($"[DND] Swap udført: {sourceEmp.Name} <-> {targetEmp.Name} for {cells.Count} celler")
            ' These run only after every cell is swapped, so hours, warnings and totals see the
            ' final state of both rows.
            RefreshDGVOptal()

            ' Trigger plan evaluation
            StartNormCalculation()
        Catch ex As Exception
            Console.WriteLine($"[DND ERROR] PerformShiftSwap: {ex.Message}")
            ' Rethrown so DGV_DragDrop shows the error to the user. Changes already made before
            ' the failure stay in place.
            Throw
        End Try
    End Sub

#End Region

End Class
