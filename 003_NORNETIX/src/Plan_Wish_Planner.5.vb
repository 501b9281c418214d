' Recomputes the broken work rules and norm hours of the planner's persons on a background worker
' and writes them into Id1_Timer and the row tags; the event handlers edit cells, undo and redo
' changes, copy and paste day codes and move accepted wishes into the week plan. Back_Click pops
' stackTable or stackTableForward and puts the old code back into both this grid and the overview
' grid before saving it through GemKoder. The Lock text of each column controls editing: a day
' must contain "-0-" and loses editing once the transfer adds "-1000-". The grid, plannr,
' Id1_Timer, Copy and the two stacks are form-wide state shared by these handlers.
Imports System.Data.SqlClient
Imports NORNETIX.OverenskomstModule
Imports Newtonsoft.Json
Partial Public Class Plan_Wish_Planner
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When ticked, the worker calculates every row for the shown period, from the first to the
    ''' last shown day, instead of using stored norms.
    ''' </summary>
    Public WithEvents CheckBoxNOrmThisPeriod As CheckBox

    ''' <summary>
    ''' The worker argument is split on "|". The first part is a date and the second is a
    ''' comma-wrapped list of person ids, where ",0," selects every row. The steps run in order:
    ''' broken work rules, stored norms, then per-row norm calculation, with one batched saldi write
    ''' at the end.
    ''' </summary>
    Private Sub backWorker_DoWork(ByVal sender As Object,
    ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGWorker.DoWork
        Dim str() As String = e.Argument.ToString.Split(New Char() {"|"c})
        Dim cc As Integer = 0
        ' With all rows selected, the norm date is the first shown day; otherwise it is the date
        ' given in the argument.
        If str(1) = ",0," Then
            DateForCountNorm = DataGridView1.Columns(0).HeaderCell.Tag
        Else
            DateForCountNorm = str(0)
        End If
        ' lastDate ends as the date of the first column whose Lock lacks "-1000-", which is the
        ' first day not yet transferred. If every column is transferred, it stays the last shown
        ' day.
        Dim lastDate As Integer = DataGridView1.Columns(DataGridView1.Columns.Count - 1).HeaderCell.Tag
        For c As Integer = 0 To DataGridView1.Columns.Count - 1
            If InStr(Lock(c), "-1000-") = 0 Then
                lastDate = DataGridView1.Columns(c).HeaderCell.Tag
                Exit For
            End If
        Next c
        ' There is one slot per row. Rows that are not selected stay Nothing and are serialized as
        ' null in the JSON sent to GetWorkBreaks.
        Dim Ansat(DataGridView1.Rows.Count - 1) As Object

        For cc = 0 To DataGridView1.Rows.Count - 1
            Dim SingleUserNorm As Norm.ReturnStruct = Nothing
            SingleUserNorm = DataGridView1.Rows(cc).Tag
            Dim Id1 As String = SingleUserNorm.SingleUser.Id1
            ' This selection test is used throughout. A row counts when the argument is ",0,",
            ' when it is a single number equal to the row's Id1, or when the row's Id1 is in the
            ' list. For ",12,34," the search text becomes ",,12,34,," and row 34 matches on
            ' ",34,".
            If DataGridView1.Rows.Count > 0 AndAlso
                    str(1) = ",0," OrElse
                    (IsNumeric((str(1)).Trim(New Char() {","})) AndAlso
                    RowValue(cc, 0) = (str(1)).Trim(New Char() {","})) OrElse
                    (DataGridView1.Rows.Count > 0 AndAlso InStr("," & str(1) & ",", "," & RowValue(cc, 0) & ",") > 0) Then
                Ansat(cc) = New With {.Id1 = RowValue(cc, 0), .PlanAnsat = RowValue(cc, 1), .LocalSingleRules = RowValue(cc, 6),
                                      .ID = DataGridView1.Rows(cc).HeaderCell.Tag, .SingleUser = SingleUserNorm.SingleUser}
            End If
        Next

        ' Work rules are checked from the first shown day to forty days past the last, with
        ' lastDate and the last shown day also passed on. The answer comes back as JSON and is
        ' read into Id1_PlanAnsat entries.
        Dim BrudteArbejdsregler As List(Of Get_Broken_Rules.Id1_PlanAnsat) =
                        JsonConvert.DeserializeObject(Of List(Of Get_Broken_Rules.Id1_PlanAnsat))(Get_Broken_Rules.GetWorkBreaks(JsonConvert.SerializeObject(Ansat),
                                                                    ParameterGrouddata.Lokalnogle, plannr, DataGridView1.Columns(0).HeaderCell.Tag,
                                                                    DatoHelper.datotodate(DatoHelper.datetodato(DataGridView1.Columns(DataGridView1.Columns.Count - 1).HeaderCell.Tag, "").AddDays(40)),
                                                                                    lastDate, DataGridView1.Columns(DataGridView1.Columns.Count - 1).HeaderCell.Tag,
                                                                    ParameterMttKoder_Helligdage.MTTKoder, Overenskomst, OverenskomstRegler, True, Nothing))
        For c As Integer = 0 To DataGridView1.Rows.Count - 1
            ' Columns 49 and 50 of Id1_Timer take the rule text and time conflicts of the matching
            ' entry. A selected row is cleared on each entry that does not match, so it ends empty
            ' when nothing matches. Unselected rows keep their earlier values, and an empty result
            ' list changes nothing.
            For cc = 0 To BrudteArbejdsregler.Count - 1
                If BrudteArbejdsregler(cc) IsNot Nothing AndAlso
                        BrudteArbejdsregler(cc).Id1 = RowValue(c, 0) Then
                    Id1_Timer(c, 49) = BrudteArbejdsregler(cc).ArbejdsregelText
                    Id1_Timer(c, 50) = BrudteArbejdsregler(cc).ArbejdsTiderKonflikter
                    Exit For
                ElseIf DataGridView1.Rows.Count > 0 AndAlso
                str(1) = ",0," OrElse
                (IsNumeric((str(1)).Trim(New Char() {","})) AndAlso
                RowValue(c, 0) = (str(1)).Trim(New Char() {","})) OrElse
                (DataGridView1.Rows.Count > 0 AndAlso InStr("," & str(1) & ",", "," & RowValue(c, 0) & ",") > 0) Then
                    Id1_Timer(c, 49) = ""
                    Id1_Timer(c, 50) = ""
                End If
            Next
        Next

        ' This timing checkpoint is written only while a timing run is active (the tag is not
        ' empty), and only once, because of the InStr check.
        If StopWatch_tag <> "" Then
            If InStr(StopWatch_tag, "WR") = 0 Then
                StopWatch_tag += StopWatch.Elapsed.TotalSeconds.ToString & "WR|"
            End If
        End If
        Dim NormBeregner As Norm = Nothing
        Dim aDataset As New DataSet
        ' Stored norms for the whole plan are read once here and searched per row below.
        aDataset = Norm.GetNormForPlan(plannr, ParameterGrouddata.Lokalnogle, DateForCountNorm)
        Dim SQLInsertupdateSaldi As String = ""
        cc = 0
        ' SelectedAnsatID collects every row's Id1, giving for example ",5,7,9,". A row whose
        ' stored norm is found is taken out again, so with 7 found the list becomes ",5,9," and
        ' the calculator receives "5,9".
        Dim SelectedAnsatID As String = ","
        Dim NormListe(DataGridView1.Rows.Count - 1) As Norm.ReturnStruct
        For c As Integer = 0 To DataGridView1.Rows.Count - 1
            SelectedAnsatID = SelectedAnsatID & RowValueSingleUser(c).Id1 & ","
            ' With the period checkbox ticked, no stored norm is looked up, so every row is
            ' calculated afresh.
            If Not CheckBoxNOrmThisPeriod.Checked Then
                If DataGridView1.Rows.Count > 0 AndAlso
                str(1) = ",0," OrElse
                (IsNumeric((str(1)).Trim(New Char() {","})) AndAlso
                RowValue(c, 0) = (str(1)).Trim(New Char() {","})) OrElse
                (DataGridView1.Rows.Count > 0 AndAlso InStr("," & str(1) & ",", "," & RowValue(c, 0) & ",") > 0) Then
                    Dim Test As Object = Norm.findNormFromDBDat(aDataset, RowValueSingleUser(c).Id1, DateForCountNorm,
                                                            RowValueSingleUser(c).PlanAnsat, RowValueSingleUser(c).PlanAnsatSD,
                                                            ParameterGrouddata.Lokalnogle, plannr, RowValueSingleUser(c).TopInst, RowValueSingleUser(c).Inst,
                                                            RowValueSingleUser(c).AfsCode,
                                                            RowValueSingleUser(c).Plustid)
                    If Test IsNot Nothing Then
                        NormListe(c) = Test
                        SelectedAnsatID = SelectedAnsatID.Replace("," & RowValueSingleUser(c).Id1 & ",", ",")
                    End If
                End If
            End If
        Next

        While cc < DataGridView1.Rows.Count
            ' Cancelling leaves at once: the saldi SQL gathered so far is not sent and no timing
            ' checkpoint is written.
            If BGWorker.CancellationPending = True Then
                e.Cancel = True
                Exit Sub
            Else
                If DataGridView1.Rows.Count > 0 AndAlso
                    str(1) = ",0," OrElse
                    (IsNumeric((str(1)).Trim(New Char() {","})) AndAlso
                    RowValue(cc, 0) = (str(1)).Trim(New Char() {","})) OrElse
                    (DataGridView1.Rows.Count > 0 AndAlso InStr("," & str(1) & ",", "," & RowValue(cc, 0) & ",") > 0) Then
                    Dim BFVagt As Integer = 0
                    Dim SaldoAend As Integer = 0
                    ' A ticked checkbox passes the first and last shown days as BFVagt and
                    ' SaldoAend; otherwise both stay 0.
                    If CheckBoxNOrmThisPeriod.Checked Then
                        BFVagt = DataGridView1.Columns(0).HeaderCell.Tag
                        SaldoAend = DataGridView1.Columns(DataGridView1.Columns.Count - 1).HeaderCell.Tag
                    End If
                    Dim NormReturn As New Norm.ReturnStruct
                    ' A stored norm is used only when one was found and no period bounds are set;
                    ' otherwise the row is calculated.
                    If NormListe(cc).Ballance IsNot Nothing AndAlso BFVagt = 0 AndAlso SaldoAend = 0 Then
                        NormReturn = NormListe(cc)
                    Else
                        ' NormBeregner is built once, on the first row that needs calculation, and
                        ' reused for the rest. It receives the ids left in SelectedAnsatID.
                        If NormBeregner Is Nothing Then
                            If BFVagt = 0 AndAlso SaldoAend = 0 Then
                                NormBeregner = New Norm(ParameterGrouddata.Lokalnogle, DatoHelper.datetodato(DateForCountNorm, ""), ParameterMttKoder_Helligdage.MTTKoder, NormParameter, Nothing, True, "Planner", 0, SelectedAnsatID.Trim(New Char() {","}), 0, 0, "")
                            Else
                                NormBeregner = New Norm(ParameterGrouddata.Lokalnogle, DatoHelper.datetodato(DateForCountNorm, ""), ParameterMttKoder_Helligdage.MTTKoder, NormParameter, Nothing, True, "Planner", 0, SelectedAnsatID.Trim(New Char() {","}), BFVagt, SaldoAend, "")
                            End If
                        End If

                        NormReturn = NormBeregner.GetNormForId2(ParameterGrouddata.Lokalnogle, RowValueSingleUser(cc), DateForCountNorm, IkkeHelligdage, DataGridView1.Columns(DataGridView1.Columns.Count - 1).HeaderCell.Tag, BFVagt, SaldoAend, Nothing, False, CountSaldi, True)
                    End If
                    ' The row tag gets the new result, which the next run reads back at the start
                    ' of its row loop.
                    NormReturn.SingleUser = RowValueSingleUser(cc)
                    DataGridView1.Rows(cc).Tag = NormReturn
                    Id1_Timer(cc, 0) = RowValue(cc, 0)
                    ' Hours and norm are held in thousandths, so 37500 shows as 37.5, with the
                    ' decimal mark of the current culture.
                    Id1_Timer(cc, 1) = CStr(NormReturn.HourInPeriode / 1000)
                    Id1_Timer(cc, 2) = NormReturn.Ballance
                    Id1_Timer(cc, 3) = CStr(NormReturn.NormInPeriode / 1000)
                    Id1_Timer(cc, 4) = NormReturn.ToolTipText
                    Id1_Timer(cc, 5) = NormReturn.NormTekst
                    Id1_Timer(cc, 6) = NormReturn.Weekendtimer
                    Id1_Timer(cc, 7) = NormReturn.BFDageAntal & "/" & NormReturn.BeregnetAntalBFDage
                    ' FSH days are also held in thousandths and shown with two decimals; for
                    ' example, 2500 and 3000 give "2.50/3.00".
                    Id1_Timer(cc, 8) = FormatNumber(NormReturn.AntalFSHDage / 1000, 2) & "/" & FormatNumber(NormReturn.BeregnetAntalFSHDage / 1000, 2)
                    Id1_Timer(cc, 9) = NormReturn.Dagtimer
                    Id1_Timer(cc, 10) = NormReturn.Aftentimer
                    Id1_Timer(cc, 11) = NormReturn.Nattimer
                    ' Each row's saldi statements are joined and sent in one call after the loop,
                    ' and only when there is any text.
                    SQLInsertupdateSaldi &= NormReturn.SQLInsertUpdateSaldi
                End If
            End If
            cc = cc + 1
        End While
        If SQLInsertupdateSaldi <> "" Then
            connect_db.SQL_command(SQLInsertupdateSaldi, "", Nothing, True, "")
        End If


        If StopWatch_tag <> "" Then
            If InStr(StopWatch_tag, "Norm") = 0 Then
                StopWatch_tag += StopWatch.Elapsed.TotalSeconds.ToString & "Norm|"
            End If
        End If


        ' The number of "|" characters in the tag is its length minus its length without them.
        ' When that count equals StopWatchCheckpointNumbers, every checkpoint is in and the timing
        ' test is saved.
        If (StopWatch_tag.Length - StopWatchCheckpointNumbers) = StopWatch_tag.Replace("|", "").Length Then
            HastighedsTest.SaveTest(Me)
        End If
    End Sub
    Private Sub DataGridView1_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDoubleClick
        ' Ctrl+double-click flips the cell's hidden flag (CellValue slot 3) and stores it in
        ' WishPlanTekst for that day, plan and person. Any value other than "False", empty
        ' included, becomes "False". This path never opens the editor.
        If My.Computer.Keyboard.CtrlKeyDown AndAlso e.RowIndex > -1 AndAlso e.ColumnIndex > -1 Then
            If CellValue(e.RowIndex, e.ColumnIndex, 3) <> "False" Then
                CellValue(e.RowIndex, e.ColumnIndex, 3) = "False"
            Else
                CellValue(e.RowIndex, e.ColumnIndex, 3) = "True"
            End If
            connect_db.SQL_command("Update WishPlanTekst Set Hide = '" & CellValue(e.RowIndex, e.ColumnIndex, 3) & "' where Dato =" &
                                     DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag &
                                     " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & plannr & " and Id11 = " & DataGridView1.Rows(e.RowIndex).HeaderCell.Tag, "", Nothing, True, "")
            Plan_Wish_Planner_Overview.DataGridView1.Refresh()
            Exit Sub
        End If

        ' While WishPlanOptaget is set, a plain double-click does nothing.
        If WishPlanOptaget Then Exit Sub

        If e.ColumnIndex <> -1 AndAlso e.RowIndex <> -1 Then
            SelectedCol = e.ColumnIndex
            SelectedRow = e.RowIndex
            ' Editing needs a locked day ("-0-" in the column's Lock) that has not been
            ' transferred ("-1000-"). Each failing case shows a message and stops.
            If InStr(Lock(SelectedCol), "-0-") = 0 Then
                MsgBox("Planen er ikke låst")
                Exit Sub
            End If
            If InStr(Lock(SelectedCol), "-1000-") > 0 Then
                MsgBox("Planen er overført til NorneTix")
                Exit Sub
            End If
            ' After the modal change dialog closes, the people count of that column is redone.
            UpdateOneOrMoreDays(e.ColumnIndex, e.RowIndex)
            Dim FrmVagtPlaBeregningskriterie As New Plan_Wish_Change
            FrmVagtPlaBeregningskriterie.ShowDialog(Me)
            Plan_Count_People.CountPeople("Onskeplan", e.ColumnIndex, -1, False)
        End If
    End Sub

    ''' <summary>
    ''' Undo and redo share this method: "Back" pops stackTable, and any other value pops
    ''' stackTableForward. Each entry holds a person, a date and the previous code text, which is
    ''' put back into both grids and saved.
    ''' </summary>
    Sub Back_Click(Optional Retning As String = "Back")
        Dim Stakken As Stack(Of Plan_wish.StakIndhold) = If(Retning = "Back", stackTable, stackTableForward)
        Try
            If Stakken.Count > 0 Then
                Dim stak As Plan_wish.StakIndhold = Nothing
                stak = Stakken.Pop
                Dim DayCol As Integer = -1
                For c As Integer = 0 To DataGridView1.Columns.Count - 1
                    If DataGridView1.Columns(c).HeaderCell.Tag = stak.Dateint Then
                        DayCol = c
                        Exit For
                    End If
                Next
                Dim fundet As Boolean = False
                ' The old code holds Id1, then Chr(255), then functions separated by Chr(254),
                ' each possibly followed by "|" and further fields. A function counts when it is
                ' preceded by Chr(255) or Chr(254) and followed by Chr(254) or "|"; the Chr(254)
                ' added to the end lets the last function match. Matching overview rows get the
                ' person, and all other rows lose them.
                For r As Integer = 0 To Plan_Wish_Planner_Overview.DataGridView1.Rows.Count - 1
                    If InStr(stak.OldCode & Chr(254), Chr(255) & FunktionValue(r, 0) & Chr(254)) > 0 OrElse InStr(stak.OldCode & Chr(254), Chr(254) & FunktionValue(r, 0) & Chr(254)) > 0 OrElse
                       InStr(stak.OldCode, Chr(255) & FunktionValue(r, 0) & "|") > 0 OrElse InStr(stak.OldCode, Chr(254) & FunktionValue(r, 0) & "|") > 0 Then
                        Plan_Wish_Planner_Overview.InsertInCell(r, DayCol, stak.Id1, False, "")
                        fundet = True
                    Else
                        Plan_Wish_Planner_Overview.RemoveFromCell(r, DayCol, stak.Id1, False)
                    End If
                Next
                ' If no function matched and the person is not yet in the last overview row's
                ' Chr(255)-separated tag list, the person is added there. The shown value gets a
                ' line break and the id from Id1toID, and the tag gets Chr(255) and Id1, each
                ' separator only when the cell was not empty.
                If fundet = False AndAlso InStr(Chr(255) & Plan_Wish_Planner_Overview.DataGridView1.Rows(Plan_Wish_Planner_Overview.DataGridView1.Rows.Count - 1).Cells(DayCol).Tag & Chr(255), Chr(255) & stak.Id1 & Chr(255)) = 0 Then

                    If Plan_Wish_Planner_Overview.DataGridView1.Rows(Plan_Wish_Planner_Overview.DataGridView1.Rows.Count - 1).Cells(DayCol).Value IsNot Nothing Then
                        Plan_Wish_Planner_Overview.DataGridView1.Rows(Plan_Wish_Planner_Overview.DataGridView1.Rows.Count - 1).Cells(DayCol).Value += vbNewLine
                    End If
                    Plan_Wish_Planner_Overview.DataGridView1.Rows(Plan_Wish_Planner_Overview.DataGridView1.Rows.Count - 1).Cells(DayCol).Value += DatoHelper.Id1toID(stak.Id1, "")
                    If Plan_Wish_Planner_Overview.DataGridView1.Rows(Plan_Wish_Planner_Overview.DataGridView1.Rows.Count - 1).Cells(DayCol).Tag IsNot Nothing AndAlso
                        Plan_Wish_Planner_Overview.DataGridView1.Rows(Plan_Wish_Planner_Overview.DataGridView1.Rows.Count - 1).Cells(DayCol).Tag.ToString <> "" Then
                        Plan_Wish_Planner_Overview.DataGridView1.Rows(Plan_Wish_Planner_Overview.DataGridView1.Rows.Count - 1).Cells(DayCol).Tag += Chr(255)
                    End If
                    Plan_Wish_Planner_Overview.DataGridView1.Rows(Plan_Wish_Planner_Overview.DataGridView1.Rows.Count - 1).Cells(DayCol).Tag += stak.Id1
                End If
                Dim colRemove As Integer = -1
                ' colRemove holds a row index: the planner row whose Id1 equals the entry's
                ' person.
                For c As Integer = 0 To DataGridView1.Rows.Count - 1
                    If RowValue(c, 0) = stak.Id1 Then
                        colRemove = c
                        Exit For
                    End If
                Next
                Dim tempDate As Date = DatoHelper.datetodato(stak.Dateint, "")

                ' The tag and tooltip are rebuilt from the old code for that person and weekday.
                DataGridView1.Rows(colRemove).Cells(DayCol).Tag = Plan_Wish_Module.GetKode2(stak.OldCode, stak.Id1, tempDate.DayOfWeek, FunktionValue, stak.Dateint, RowValue(colRemove, 1), plannr)
                DataGridView1.Rows(colRemove).Cells(DayCol).ToolTipText = Plan_Wish_Module.PresentCode(DataGridView1.Rows(colRemove).Cells(DayCol).Tag, NormSats(colRemove, DayCol, 0), stak.Dateint, False)

                ' The text is redrawn only for a cell that already shows something. With short
                ' names on, the tooltip text starts after two line breaks, the second added
                ' because the value is then no longer empty; with short names off, it starts at
                ' once. MinRows overrides any height set before it.
                If DataGridView1.Rows(colRemove).Cells(DayCol).Value IsNot Nothing AndAlso DataGridView1.Rows(colRemove).Cells(DayCol).Value.ToString <> "" Then
                    DataGridView1.Rows(colRemove).Cells(DayCol).Value = ""
                    If ShortnameCheckbox.Checked Then
                        DataGridView1.Rows(colRemove).Cells(DayCol).Value = vbNewLine
                    End If
                    If DataGridView1.Rows(colRemove).Cells(DayCol).Value.ToString <> "" Then
                        DataGridView1.Rows(colRemove).Cells(DayCol).Value += vbNewLine
                    End If
                    DataGridView1.Rows(colRemove).Cells(DayCol).Value += DataGridView1.Rows(colRemove).Cells(DayCol).ToolTipText
                    If VisOprindeligOnske.Checked Then
                        DataGridView1.Rows(colRemove).Cells(DayCol).Value += vbNewLine
                    End If
                    DataGridView1.AutoResizeRow(colRemove)
                    If ShortnameCheckbox.Checked AndAlso DataGridView1.Rows(colRemove).Height = 20 Then
                        DataGridView1.Rows(colRemove).Height = 33
                    End If
                    If MinRows.Checked Then
                        DataGridView1.Rows(colRemove).Height = 15
                    End If
                End If
                DataGridView1.Refresh()

                ' The old code is written back with Retning ("Back" for undo, "Forward" for redo),
                ' which keeps the stored plan in line with the grid and files the replaced code on
                ' the other stack.
                Plan_Wish_Module.GemKoder("Planner", stak.OldCode, stak.Dateint, stak.Plannr, stak.Id1, FunktionValue, Retning, stak.PakkeInsert, -1, "")

                ' After an entry flagged PakkeInsert, the next entry is popped as well, so a
                ' package is undone or redone together. The chain stops after the first entry
                ' without the flag, which is still handled.
                If Stakken.Count > 0 AndAlso stak.PakkeInsert Then Back_Click(Retning)
                ' Norms are recomputed for the person of each handled entry, inner recursive calls
                ' first.
                Normtimer(stak.Id1, 0)
            End If
        Catch ex As Exception
        End Try
        ' The count runs even when the stack was empty or the body failed.
        Plan_Count_People.CountPeople("Onskeplan", -1, -1, False)
    End Sub

    ''' <summary>
    ''' Ctrl+Z undoes the last change of the wish plan.
    ''' </summary>
    Private Sub Plan_Wish_Planner_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.Z Then Back_Click()
    End Sub

    ''' <summary>
    ''' The overview belongs to the planner and closes with it.
    ''' </summary>
    Private Sub Plan_Wish_Planner_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Plan_Wish_Planner_Overview.Created Then Plan_Wish_Planner_Overview.Close()
    End Sub

    Private Sub Tilbage_Click() Handles Tilbage.Click
        Back_Click()
    End Sub

    Private Sub Frem_Click() Handles Frem.Click
        Back_Click("Forward")
    End Sub

    Private Sub AdminPerioderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AdminPerioderToolStripMenuItem.Click
        Dim f As New WishAdmin_Perioder
        f.ShowDialog(Me)
    End Sub

    Private Sub ÅbenPeriodeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ÅbenPeriodeToolStripMenuItem.Click
        ValgPeriodePanel.Visible = True
        ValgPeriodePanel.BringToFront()
    End Sub

    Private Sub UdrulRulleplanerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UdrulRulleplanerToolStripMenuItem.Click
        Dim f As New UdrulUserPlaner
        UdrulUserPlaner.PlanType = "WishPlan"
        UdrulUserPlaner.Plannr = plannr
        f.ShowDialog(Me)
        ' The planner reloads once the modal dialog closes.
        Plan_Wish_Planner_Load()
    End Sub

    Private Sub RedigerRulleplanerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RedigerRulleplanerToolStripMenuItem.Click
        Dim f As New Udrul_Admin
        Udrul_Admin.PlanType = "WishPlan"
        Udrul_Admin.Plannr = plannr
        Udrul_Admin.NonCodesWeekendsHolydays = NonCodesWeekendsHolydays
        Udrul_Admin.StregdagEfterVagt = StregdagEfterVagt
        Udrul_Admin.ShowCodeAndPay = ShowCodeAndPay
        f.ShowDialog(Me)
    End Sub

    ''' <summary>"Genberegn normtimer" counts the hours and norms of every person again, as a change does for the persons it touches.</summary>
    Private Sub GenberegnNormtimerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GenberegnNormtimerToolStripMenuItem.Click
        Normtimer("0")
    End Sub

    Private Sub RækkefølgeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RækkefølgeToolStripMenuItem.Click
        Dim f As New Plan_new_Oversigt_sort With {.Plannr = plannr}
        f.ShowDialog(Me)
        Plan_Wish_Planner_Load()
    End Sub

    Private Sub ManualArbejdsplanerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ManualArbejdsplanerToolStripMenuItem.Click
        Plan_new_OversigtLon.OpenManualHelpFile(Me, False)
    End Sub

    Private Sub SeOpdateringerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SeOpdateringerToolStripMenuItem.Click
        ViewOpdates.Close()
        ViewOpdates.Kategori = "P"
        ViewOpdates.Show()
    End Sub

    ''' <summary>
    ''' Copies the wishes of the selected cells, day by day, in the form PasteToolStripMenuItem reads.
    ''' </summary>
    Private Sub KopierToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KopierToolStripMenuItem.Click
        ' Cells are taken in column order, and from each tag only the part after its last Chr(255)
        ' is kept, which drops the person id. The parts are joined with Chr(253): tags
        ' "7"&Chr(255)&"3|a" and "7"&Chr(255)&"5" give "3|a"&Chr(253)&"5".
        Copy = String.Join(Chr(253), DataGridView1.SelectedCells.Cast(Of DataGridViewCell).OrderBy(Function(c) c.ColumnIndex).Select(Function(c) If(c.Tag, "").ToString.Split(Chr(255)).Last))
        PasteToolStripMenuItem.Enabled = True
    End Sub

    ''' <summary>
    ''' Puts the copied days, in turn, into the selected cells and saves each through GemKoder, so
    ''' undo follows; a day already transferred to NorneTix is left as it is.
    ''' </summary>
    Private Sub PasteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteToolStripMenuItem.Click
        ' Copied days are reused in a cycle, so three selected cells and two copied days take days
        ' 0, 1, 0. n advances even when a save is refused, which keeps the pattern tied to cell
        ' position.
        Dim Dage() As String = Copy.Split(Chr(253))
        Dim n As Integer = 0
        For Each c As DataGridViewCell In DataGridView1.SelectedCells.Cast(Of DataGridViewCell).OrderBy(Function(x) x.ColumnIndex).ToList
            Dim Id1 As Integer = CInt(RowValue(c.RowIndex, 0))
            Dim Ny As String = Id1 & Chr(255) & Dage(n Mod Dage.Length)
            ' The extra filter keeps GemKoder from touching a transferred day. The cell and both
            ' grids are updated only when its result is above zero.
            If CInt(Plan_Wish_Module.GemKoder("Planner", Ny, CInt(DataGridView1.Columns(c.ColumnIndex).HeaderCell.Tag), plannr, Id1, FunktionValue, "", False, c.ColumnIndex, " and Lock not like '%-1000-%'")) > 0 Then
                c.Tag = Ny
                CellValue(c.RowIndex, c.ColumnIndex, 0) = Ny
                UdfyldKoder(c.RowIndex, CStr(c.ColumnIndex))
                Plan_Wish_Planner_Overview.UdfyldDGV(CStr(c.ColumnIndex))
            End If
            n += 1
        Next
    End Sub

    ''' <summary>
    ''' Moves the accepted wishes (WishPlan.Koder) of the shown period's days not yet transferred into
    ''' the week plan: each person into the Ugeplan column r[Nr] of the NorneTix function that the
    ''' wish function follows (GetInsertNrToPlan) and the day's times and codes into User_Codes. The
    ''' day's Lock then holds "-1000-", which closes it in both wish-plan windows.
    ''' </summary>
    Private Sub OverførePlanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OverførePlanToolStripMenuItem.Click
        If MsgBox("Overfør ønskeplanen " & Periode.Text & " til NorneTix?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
        Cursor = Cursors.WaitCursor
        ' P builds a fresh parameter array on each call, because a SqlParameter can belong to only
        ' one command's collection at a time.
        Dim P As Func(Of Integer, SqlClient.SqlParameter()) = Function(Dato) {New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@Aplan", plannr), New SqlClient.SqlParameter("@Dato", Dato)}
        ' Only days from Start to Slut whose Lock lacks "-1000-" are read, so this loop never
        ' transfers a day twice.
        Dim ds As DataSet = SQL_conV2("SELECT Dato, Koder FROM WishPlan WHERE Lnogle = @Lnogle AND Aplan = @Aplan AND Dato >= @Dato AND Dato <= @Til AND Lock NOT LIKE '%-1000-%'", "Plan", "Plan_Wish_Planner Overfør",
            P(CInt(datotodate(Start))).Concat({New SqlClient.SqlParameter("@Til", CInt(datotodate(Slut)))}).ToArray)
        For Each d As DataRow In ds.Tables("Plan").Rows
            Dim Dato As Integer = CInt(d("Dato"))
            ' This makes sure a week-plan row for the day exists before the column updates below.
            SQL_command("IF NOT EXISTS (SELECT * FROM Ugeplan WHERE Dato = @Dato AND Lnogle = @Lnogle AND Aplan = @Aplan) INSERT INTO Ugeplan (Dato,Lnogle,Aplan,Log_Function,log,CheckIn) VALUES(@Dato,@Lnogle,@Aplan,'','','')", "Plan_Wish_Planner Overfør", P(Dato))
            For r As Integer = 0 To DataGridView1.Rows.Count - 1
                ' GetKode2 gives the person's code for that day. Without a part after Chr(255)
                ' there is no wish, and the person is skipped.
                Dim Kode() As String = GetKode2(d("Koder").ToString, RowValue(r, 0), datetodato(Dato, "").DayOfWeek, FunktionValue, Dato, RowValue(r, 1), plannr).ToString.Split(Chr(255))
                If Kode.Length < 2 Then Continue For
                Dim Koder As String = ""
                ' Only parts whose first "|" field is a number, the function, are used.
                For Each Del As String In Kode(1).Split(Chr(254)).Where(Function(x) IsNumeric(x.Split("|"c)(0)))
                    Dim f() As String = Del.Split("|"c)
                    Dim Nr As String = GetInsertNrToPlan(CInt(f(0))).ToString.TrimEnd("|"c)
                    ' The column number enters the column name only through CInt. The id is
                    ' appended as "[42]" unless the column already holds it. In the LIKE pattern
                    ' "%[[]42]%", "[[]" stands for a literal "[", so running again adds no
                    ' duplicate.
                    If IsNumeric(Nr) Then SQL_command("UPDATE Ugeplan SET [r" & CInt(Nr) & "] = ISNULL([r" & CInt(Nr) & "], '') + @Id WHERE Dato = @Dato AND Lnogle = @Lnogle AND Aplan = @Aplan AND ISNULL([r" & CInt(Nr) & "], '') NOT LIKE @Soeg", "Plan_Wish_Planner Overfør",
                        P(Dato).Concat({New SqlClient.SqlParameter("@Id", "[" & RowValue(r, 0) & "]"), New SqlClient.SqlParameter("@Soeg", "%[[]" & RowValue(r, 0) & "]%")}).ToArray)
                    ' Parts with at least four fields pass everything after the function on:
                    ' "3|a|b|c" adds "|a|b|c", and several parts are concatenated.
                    If f.Length >= 4 Then Koder &= "|" & String.Join("|", f.Skip(1))
                Next
                If Koder <> "" Then CodeToFromDB.SaveCodeToUserCodeDBV2(plannr, CInt(RowValue(r, 0)), Dato, Koder)
            Next
            ' The "-1000-" mark closes the day for editing, pasting and later transfers, and the
            ' worker's lastDate scan skips it.
            SQL_command("UPDATE WishPlan SET Lock = ISNULL(Lock, '') + '-1000-' WHERE Dato = @Dato AND Lnogle = @Lnogle AND Aplan = @Aplan", "Plan_Wish_Planner Overfør", P(Dato))
        Next
        Cursor = Cursors.Default
        Plan_Wish_Planner_Load()
    End Sub
End Class
