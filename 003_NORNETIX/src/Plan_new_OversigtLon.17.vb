' Computes and shows the norm hours and balances for the person being edited, and handles the
' toolbar, balance panels, week stepping and keyboard shortcuts of the overview form.
' BackgroundWorker1_DoWork turns the rows of the code-editing grid into one code string and runs
' it through Norm and, when the person has PlanAnsatSD, through SaldiTest. It passes both results
' back in an ArgumentTypeUserCode, which BackgroundWorker1_Completed draws into the norm label and
' DGVSaldi. LastCode is shared form state that lets DoWork skip a person and code string it has
' just computed. The big balance grid, dgvSaldiBig, is filled by GetSaldi and keeps its row
' heights in step with DataGridView1.
Imports System.Data.SqlTypes
Imports Independentsoft
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Forms.ContextMenuStrip
Imports Independentsoft.Exchange
Imports Message = System.Windows.Forms.Message
Imports System.Data.SqlClient
Imports vb = Microsoft.VisualBasic

Partial Public Class Plan_new_OversigtLon
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds MTTKODalle as ",[Id1]||" followed by Fra|Til|Kode triples, with a "|" before every
    ''' row after the first even when that row is skipped. Example: Id1 12, row 0
    ''' "08:00","16:00","ABC" and row 1 "","","XYZ" gives ",[12]||0800|1600|ABC|||XYZ".
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim arg As ArgumentTypeUserCode = e.Argument
        Dim Id1 As Integer = arg.Id1
        Dim arr(,) As String = New String(1, 3) {}
        ' The date comes from the Tag of the column holding the current cell of arg.DGV1, not from
        ' arg.DGV.
        Dim AktuelDato As Date = datetodato(arg.DGV1.Columns(arg.DGV1.CurrentCell.ColumnIndex).Tag, "")
        Dim datoAS As Date = AktuelDato
        Dim Param As New Norm.NormParameter
        Param.Plannr = Plannr
        ' The fixed text splits into four parts, used in order as weekend from-day, from-time,
        ' to-day and to-time.
        Dim GetWeekendParameters = "5|15:00|1|07:00".Split("|")
        Param.WeekendCountFromDay = GetWeekendParameters(0)
        Param.WeekendCountFromTime = GetWeekendParameters(1)
        Param.WeekendCountToDay = GetWeekendParameters(2)
        Param.WeekendCountToTime = GetWeekendParameters(3)

        Dim MTTKODalle As String = ",[" & Id1 & "]||"

        Dim DoneATF As Boolean

        For d1 As Integer = 0 To arg.DGV.Rows.Count - 1

            If d1 > 0 Then
                MTTKODalle += "|"
            End If
            ' Applied to the row before its Fra, Til and Kode values are read with string methods
            ' below.
            TommeCellerSomTekst(arg.DGV, d1)
            ' AndAlso binds tighter than OrElse, so three row shapes are accepted, each needing a
            ' Kode: numeric Fra and Til; empty Fra and Til; or numeric Fra whose raw text is 3
            ' characters long with empty Til, such as "800".
            If IsNumeric(arg.DGV.Rows(d1).Cells("Fra").Value.replace(":", "")) AndAlso
               IsNumeric(arg.DGV.Rows(d1).Cells("Til").Value.replace(":", "")) AndAlso
               arg.DGV.Rows(d1).Cells("Kode").Value <> "" _
               OrElse (arg.DGV.Rows(d1).Cells("Fra").Value = "" AndAlso arg.DGV.Rows(d1).Cells("Til").Value = "" AndAlso arg.DGV.Rows(d1).Cells("Kode").Value <> "") OrElse
               IsNumeric(arg.DGV.Rows(d1).Cells("Fra").Value.replace(":", "")) AndAlso arg.DGV.Rows(d1).Cells("Fra").Value.ToString.Length = 3 AndAlso arg.DGV.Rows(d1).Cells("Til").Value = "" AndAlso arg.DGV.Rows(d1).Cells("Kode").Value <> "" Then
                ' The dashes on both sides make only whole codes match, so "01" is not caught by
                ' "001".
                If InStr("-001-002-099-ØNSKE-", "-" & arg.DGV.Rows(d1).Cells("Kode").Value.ToString & "-") = 0 Then
                    ' Colons are removed from the times and backslashes from the code before the
                    ' triple is appended.
                    MTTKODalle += arg.DGV.Rows(d1).Cells("Fra").Value.ToString.Trim.Replace(":", "") & "|" & arg.DGV.Rows(d1).Cells("Til").Value.ToString.Trim.Replace(":", "") & "|" & arg.DGV.Rows(d1).Cells("Kode").Value.ToString.Trim.Replace("\", "")
                End If
            End If
            If Not DoneATF Then
                If (IsNumeric(arg.DGV.Rows(d1).Cells("Fra").Value.replace(":", "")) AndAlso
                    IsNumeric(arg.DGV.Rows(d1).Cells("Til").Value.replace(":", "")) AndAlso
                   arg.DGV.Rows(d1).Cells("Kode").Value <> "" AndAlso arg.DGV.Rows(d1).Cells("Kode").Value.ToString.Length > 2 AndAlso arg.DGV.Rows(d1).Cells("Kode").Value.ToString <> "001" _
                    ) Then
                    DoneATF = True
                End If
            End If
        Next

        arr(0, 0) = datotodate(AktuelDato)
        ' Trim removes the "|" characters at both ends (the leading comma keeps the start
        ' unchanged), and a comma closes the string.
        arr(0, 1) = MTTKODalle.Trim("|") & ","
        arr(0, 2) = "W"
        Dim NormBeregner As New Norm(Lokalnogle, AktuelDato.ToShortDateString, ParameterMttKoder_Helligdage.MTTKoder, Param, Nothing, False, "", CInt(datotodate(datoAS.ToShortDateString)), Id1, 0, 0, "")
        Dim pers As Object = New SingleUser
        'find den pågældende bruger!
        All_Users.GetSingelUserFromId1(pers, Id1)
        ' If the same person and code string were computed last time, nothing is returned;
        ' e.Result stays Nothing, so Completed exits and leaves the current display as it is.
        If LastCode.Trim("|") = "[" & pers.Id1 & "]" & MTTKODalle.Trim("|") Then
            Return
        End If


        LastCode = "[" & pers.Id1 & "]" & MTTKODalle.Trim("|")
        Dim planAnsat As String = pers.PlanAnsat
        Dim ProjektId As String = 0

        Dim sStruct As Norm.ReturnStruct
        ' The returned struct goes to Completed, which reads AktuelIUgen from it for the norm
        ' label.
        sStruct = NormBeregner.GetNormForId2(Lokalnogle, pers, CInt(datotodate(AktuelDato)), "xx", 30000101, 0, 0, arr, True, CountSaldi, True)

        Dim NormTime As Decimal = 7.4D

        Dim SaldiResult = New Object
        ' Without PlanAnsatSD, SaldiResult stays a bare Object whose ToString is "System.Object".
        ' Completed splits it into one part with no "|", so no balance rows are added.
        If pers.PlanAnsatSD <> "" Then
            ' A detached copy of the grid: cloned columns plus copied cell values row by row, with
            ' no new-row placeholder, so SaldiTest works on it and not on the form's grid.
            Dim DGVTestSD As New DataGridView
            DGVTestSD.Columns.Clear()
            DGVTestSD.AllowUserToAddRows = False
            For Each col As DataGridViewColumn In arg.DGV.Columns
                DGVTestSD.Columns.Add(CType(col.Clone, DataGridViewColumn))
            Next

            For r As Integer = 0 To arg.DGV.Rows.Count - 1
                DGVTestSD.Rows.Add((From c As DataGridViewCell In arg.DGV.Rows(r).Cells Select c.Value).ToArray)
            Next
            SaldiResult = SaldiTest.GetSaldiFromTest(DGVTestSD, datotodate(AktuelDato), pers.inst, pers.AfsCode, pers.Tjnr, findBeregningsRegel(datotodate(AktuelDato), pers.PlanAnsatSD), -1, Nothing, Nothing, True)
        End If

        ' A fresh carrier returns the norm struct and the balance result to Completed through
        ' e.Result.
        Dim res = New Plan_new_OversigtLon.ArgumentTypeUserCode
        res.PersonNorm = sStruct
        res.Result = SaldiResult
        e.Result = res

    End Sub
    ''' <summary>
    ''' Shows the norm hours and refills the small balance grid from the worker's result. A failed
    ''' worker leaves them as they are; an error here is shown in a message, and the balance grid
    ''' is shown again.
    ''' </summary>
    Private Sub BackgroundWorker1_Completed(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Try
            If e.Error IsNot Nothing Then
                Exit Sub
            End If
            Dim arg As Plan_new_OversigtLon.ArgumentTypeUserCode = e.Result
            If arg Is Nothing Then Exit Sub
            ' Both labels are hidden while the text changes and the value label is moved to sit
            ' just right of NormLabel.
            NormtimerLabel.Visible = False
            NormLabel.Visible = False
            ' AktuelIUgen is divided by 1000 and shown with two decimals, e.g. 37000 shows as 37
            ' with two decimals in the current culture.
            NormtimerLabel.Text = FormatNumber(arg.PersonNorm.AktuelIUgen / 1000, 2)
            NormtimerLabel.Left = NormLabel.Left + NormLabel.Width
            NormtimerLabel.Visible = True
            NormLabel.Visible = True

            DGVSaldi.Columns.Clear()
            DGVSaldi.Rows.Clear()
            DGVSaldi.ColumnHeadersHeight = 20
            DGVSaldi.Columns.Add("Navn", "Navn")
            DGVSaldi.Columns.Add("Optj", "Optj")
            DGVSaldi.Columns.Add("Forbr.", "Forbr.")
            DGVSaldi.Columns("Navn").Width = 70
            DGVSaldi.Columns("Optj").Width = 35
            DGVSaldi.Columns("Forbr.").Width = 35
            ' Entries are split on "#" and fields on "|" as name, earned and used. The grid stays
            ' hidden while rows are added and is shown again at the end or in the Catch.
            Dim all As String() = arg.Result.ToString.Split("#")
            DGVSaldi.Visible = False
            For a As Integer = 0 To all.Length - 1
                If all(a) = "" Then Continue For
                Dim saldi As String() = all(a).Split("|")
                If saldi.Length > 2 Then
                    ' A row is added when it has a name and either earned or used is not "0",
                    ' "0,00" or empty.
                    If Not (saldi(0) = "" OrElse (saldi(1) = "0" OrElse saldi(1) = "0,00" OrElse saldi(1) = "")) OrElse
                        Not (saldi(0) = "" OrElse (saldi(2) = "0" OrElse saldi(2) = "0,00" OrElse saldi(2) = "")) Then
                        ' Values are minutes shown as hours. Example "Ferie|450|-120" gives 7,50
                        ' earned and 2,00 used once the minus is removed. An empty field next to a
                        ' non-zero one fails in CDbl and lands in the Catch.
                        Dim optj As String = FormatNumber(CDbl(saldi(1)) / 60, 2)
                        Dim Forbr As String = FormatNumber(CDbl(saldi(2)) / 60, 2)
                        ' Zero is shown as a blank cell; the compare uses the comma-decimal text
                        ' "0,00".
                        If optj = "0,00" Then optj = ""
                        If Forbr = "0,00" Then Forbr = ""
                        DGVSaldi.Rows.Add(saldi(0), optj, Forbr.Replace("-", ""))
                    End If
                End If
            Next
            DGVSaldi.Visible = True
        Catch ex As Exception
            DGVSaldi.Visible = True
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Though named for leaving a cell, it runs on every value change; only column 3, while
    ''' GemKoder1 is visible, triggers GetNormForDay.
    ''' </summary>
    Private Sub MTTKoderRetteDGV_CellLeave1(sender As Object, e As DataGridViewCellEventArgs) Handles MTTKoderRetteDGV.CellValueChanged
        If e.ColumnIndex = 1 OrElse e.ColumnIndex = 2 OrElse e.ColumnIndex = 3 Then
            If GemKoder1.Visible AndAlso e.ColumnIndex = 3 Then GetNormForDay()
        End If
    End Sub

    ''' <summary>
    ''' Switches between single-day and week view. Single-day hides zoom and week controls and shows
    ''' minute interval and sort; week view does the reverse and unchecks both. Every optional pill
    ''' is checked for Nothing, layout is suspended during the changes, and the overview reloads
    ''' afterwards.
    ''' </summary>
    Private Sub VisEnDag_CheckedChanged(sender As Object, e As EventArgs) Handles VisEnDag.CheckedChanged
        If Not pillVisEnDag Is Nothing Then pillVisEnDag.IsActive = VisEnDag.Checked
        Me.SuspendLayout()
        If Not filterBar Is Nothing Then filterBar.SuspendLayout()
        DataGridView1.SuspendLayout()
        If VisEnDag.Checked Then
            TrackBar1.Visible = False
            If Not pillZoom Is Nothing Then pillZoom.Visible = False
            Panel3.Visible = False
            If Not pillUger Is Nothing Then pillUger.Visible = False
            MD.Visible = False
            MinutInterval.Visible = True
            If Not pillMinutInterval Is Nothing Then pillMinutInterval.Visible = True
            SortTime.Visible = True
            If Not pillSortTime Is Nothing Then pillSortTime.Visible = True
        Else
            TrackBar1.Visible = True
            If Not pillZoom Is Nothing Then pillZoom.Visible = True
            ' Panel3 comes back only when there is no pillUger to stand in for it.
            If pillUger Is Nothing Then Panel3.Visible = True
            If Not pillUger Is Nothing Then pillUger.Visible = True
            MD.Visible = True
            MinutInterval.Visible = False
            If Not pillMinutInterval Is Nothing Then pillMinutInterval.Visible = False
            MinutInterval.Checked = False
            ' Hiding SortTime before unchecking it means its CheckedChanged handler sees it
            ' invisible and does not reload. Likewise MinutInterval's handler skips its reload
            ' because VisEnDag is already unchecked, leaving one reload at the end.
            SortTime.Visible = False
            If Not pillSortTime Is Nothing Then pillSortTime.Visible = False
            SortTime.Checked = False
        End If
        If Not filterBar Is Nothing Then filterBar.ResumeLayout(True)
        DataGridView1.ResumeLayout(True)
        Me.ResumeLayout(True)
        Plan_new_Oversigt_Load(True, 0, False, True)
    End Sub
    Private Sub MinutInterval_CheckedChanged(sender As Object, e As EventArgs) Handles MinutInterval.CheckedChanged
        If Not pillMinutInterval Is Nothing Then pillMinutInterval.IsActive = MinutInterval.Checked
        If VisEnDag.Checked Then Plan_new_Oversigt_Load(True, 0, False, True)
    End Sub

    ''' <summary>
    ''' When sort-by-time is checked while SorterChecked is on, this handler only clears
    ''' SorterChecked and does not reload itself. In every other visible case it reloads, except on
    ''' uncheck while SorterChecked is on.
    ''' </summary>
    Private Sub SortTime_CheckedChanged(sender As Object, e As EventArgs) Handles SortTime.CheckedChanged
        If Not pillSortTime Is Nothing Then pillSortTime.IsActive = SortTime.Checked
        If SortTime.Visible Then
            If SortTime.Checked Then
                If SorterChecked.Checked = True Then
                    SorterChecked.Checked = False
                Else
                    Plan_new_Oversigt_Load(True, 0, False, True)
                End If
            Else
                If SorterChecked.Checked = True Then
                Else
                    Plan_new_Oversigt_Load(True, 0, False, True)
                End If

            End If
        End If
    End Sub


    Private Sub UniTestConvertToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UniTestConvertToolStripMenuItem.Click
        UnitestConvert.Show()
    End Sub


    Private Sub Afbryd_Click(sender As Object, e As EventArgs) Handles Afbryd.Click
        TransCodePanel.Visible = False
    End Sub


    Private Sub TextBoxNormFremTil_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNormFremTil.TextChanged
        ' Recalculates when the text, with spaces and dashes removed, is empty or four digits:
        ' "12-34" becomes "1234" and triggers it, "123" does not.
        If IsNumeric(TextBoxNormFremTil.Text.Replace(" ", "").Replace("-", "")) AndAlso TextBoxNormFremTil.Text.Replace(" ", "").Replace("-", "").Length = 4 OrElse TextBoxNormFremTil.Text.Replace(" ", "").Replace("-", "") = "" Then
            Normtimer(False, 0, "0", True)
        End If
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Sigma.Click
        ' The panel is placed 18 pixels below the Sigma button and toggled.
        SaldiPanel.Top = Sigma.Top + 18
        If SaldiPanel.Visible Then
            SaldiPanel.Visible = False
        Else
            SaldiPanel.Visible = True
        End If
    End Sub


    ''' <summary>
    ''' Each balance button sets dgvSaldiBig.Tag to the balance kind GetSaldi loads and a width for
    ''' that kind. It aligns the grid 20 pixels from the form's right edge and with the top of
    ''' DataGridView1, makes it visible, and then fills it. It must be visible before ShowSaldiDGV,
    ''' which loads only a visible grid.
    ''' </summary>
    Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles OmsSeniorButton.Click
        SaldiPanel.Visible = False
        dgvSaldiBig.Tag = "OmsorgSenior"
        dgvSaldiBig.Width = 385
        dgvSaldiBig.Left = Me.Width - 20 - dgvSaldiBig.Width
        dgvSaldiBig.Top = DataGridView1.Top
        dgvSaldiBig.Visible = True
        Plan_new_Oversigt_Resize()
        ShowSaldiDGV()
        dgvSaldiBig.Visible = True
    End Sub

    Private Sub PictureBox5_Click(sender As Object, e As EventArgs) Handles Fe6Button.Click
        SaldiPanel.Visible = False
        dgvSaldiBig.Tag = "6Ferie"
        dgvSaldiBig.Width = 400
        dgvSaldiBig.Left = Me.Width - 20 - dgvSaldiBig.Width
        dgvSaldiBig.Top = DataGridView1.Top
        dgvSaldiBig.Visible = True
        Plan_new_Oversigt_Resize()
        ShowSaldiDGV()
        dgvSaldiBig.Visible = True

    End Sub

    Private Sub PictureBox6_Click(sender As Object, e As EventArgs) Handles FeButton.Click
        SaldiPanel.Visible = False
        dgvSaldiBig.Tag = "Ferie"
        dgvSaldiBig.Width = 630
        dgvSaldiBig.Left = Me.Width - 20 - dgvSaldiBig.Width
        dgvSaldiBig.Top = DataGridView1.Top
        dgvSaldiBig.Visible = True
        Plan_new_Oversigt_Resize()
        ShowSaldiDGV()
        dgvSaldiBig.Visible = True


    End Sub

    Private Sub AfspButton_Click(sender As Object, e As EventArgs) Handles AfspButton.Click
        SaldiPanel.Visible = False
        dgvSaldiBig.Tag = "Afsp"
        dgvSaldiBig.Width = 460
        dgvSaldiBig.Left = Me.Width - 20 - dgvSaldiBig.Width
        dgvSaldiBig.Top = DataGridView1.Top
        dgvSaldiBig.Visible = True
        Plan_new_Oversigt_Resize()
        ShowSaldiDGV()

    End Sub

    Private Sub SHFSaldiKnap(sender As Object, e As EventArgs) Handles SHFSaldi.Click
        SaldiPanel.Visible = False
        dgvSaldiBig.Tag = "SHF"
        dgvSaldiBig.Width = 354
        dgvSaldiBig.Left = Me.Width - 20 - dgvSaldiBig.Width
        dgvSaldiBig.Top = DataGridView1.Top
        dgvSaldiBig.Visible = True
        Plan_new_Oversigt_Resize()
        ShowSaldiDGV()

    End Sub

    ''' <summary>
    ''' Uses the Tag of the current cell's column when that column is on screen, otherwise the first
    ''' displayed column's Tag. Example: with columns 10 to 16 shown and the current cell in column
    ''' 3, column 10's Tag is used.
    ''' </summary>
    Private Sub ShowSaldiDGV()

        Dim colIndex As Integer = 0
        If Not (DataGridView1.CurrentCell Is Nothing) AndAlso
            DataGridView1.CurrentCell.ColumnIndex >= DataGridView1.FirstDisplayedScrollingColumnIndex AndAlso DataGridView1.CurrentCell.ColumnIndex <= GetLastDisplayedScrollingColumnIndex(DataGridView1) Then
            colIndex = DataGridView1.Columns(DataGridView1.CurrentCell.ColumnIndex).Tag
        Else
            colIndex = DataGridView1.Columns(DataGridView1.FirstDisplayedScrollingColumnIndex).Tag
        End If
        If dgvSaldiBig.Visible Then GetSaldi.GetSaldiBackGround(dgvSaldiBig.Tag, colIndex, 2, "0", Me)
    End Sub


    ''' <summary>
    ''' Copies height and visibility of one DataGridView1 row to the same row of dgvSaldiBig,
    ''' ignoring indexes outside the balance grid.
    ''' </summary>
    Private Sub dgvSaldiBig_AutoResizeRow(Row As Integer)
        If dgvSaldiBig.Visible AndAlso dgvSaldiBig IsNot Nothing AndAlso dgvSaldiBig.Rows.Count > Row AndAlso Row > -1 Then
            dgvSaldiBig.Rows(Row).Height = DataGridView1.Rows(Row).Height
            dgvSaldiBig.Rows(Row).Visible = DataGridView1.Rows(Row).Visible
        End If

    End Sub

    Private Sub ClosedgvSaldiBig_Click() Handles ClosedgvSaldiBig.Click
        dgvSaldiBig.Visible = False
        Plan_new_Oversigt_Resize()
    End Sub


    Private Sub Plan_new_OversigtLon_Scroll(sender As Object, e As ScrollEventArgs)

    End Sub

    ''' <summary>
    ''' Keeps the balance grid's rows aligned with DataGridView1 when a row there changes height.
    ''' </summary>
    Private Sub dgvSaldiBig_RowHeightChanged(sender As Object, e As DataGridViewRowEventArgs) Handles DataGridView1.RowHeightChanged
        If dgvSaldiBig IsNot Nothing AndAlso dgvSaldiBig.Rows.Count > e.Row.Index AndAlso dgvSaldiBig.Rows.Count - 1 >= e.Row.Index Then
            dgvSaldiBig.Rows(e.Row.Index).Height = DataGridView1.Rows(e.Row.Index).Height
        End If
    End Sub

    Private Sub GenberegnNormtimerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GenberegnNormtimerToolStripMenuItem.Click
        If DataGridView1.ColumnCount = 0 Then Exit Sub
        ' Allowed only for users whose Super contains "-Plannr-" or "-Plannr(", e.g. "-3-7-" for
        ' plan 7. Each side checks Logon_user for Nothing, since AndAlso binds before OrElse.
        If Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "-") > 0 OrElse Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "(") > 0 Then

            Dim GetDateFromForDeleteNorm As Integer = DataGridView1.Columns(0).Tag
            MsgBox("Genberegner normperioden, hvor datoen " & datetodato(GetDateFromForDeleteNorm, "") & " indgår")
            ' Deletes the norm for the period that contains the first column's date; Normtimer
            ' then computes it again.
            CodeToFromDB.DeleteNorm(0, GetDateFromForDeleteNorm, GetDateFromForDeleteNorm, Plannr, "", "", True, False, False, False)
            Normtimer(True, 0, "0", True)
        Else
            MsgBox("Kan ikke genberegne normtimer - Bruger er ikke planlægger!")
        End If
    End Sub

    Private Sub Frem_Click(sender As Object, Optional e As EventArgs = Nothing) Handles PictureBox2.MouseClick
        ' One week on (one day when a single day is shown); TimerWeekChange loads it.
        MonthCalendar1.SetDate(MonthCalendar1.SelectionStart.AddDays(If(VisEnDag.Checked, 1, 7)))
        TimerWeekChange.Stop() : TimerWeekChange.Start()
    End Sub
    Private Sub LeaveArrow(Optional sender As Object = Nothing, Optional e As EventArgs = Nothing) Handles PictureBox1.MouseLeave, PictureBox2.MouseLeave

    End Sub
    Private Sub Tilbage_Click(sender As Object, Optional e As EventArgs = Nothing) Handles PictureBox1.MouseClick
        MonthCalendar1.SetDate(MonthCalendar1.SelectionStart.AddDays(If(VisEnDag.Checked, -1, -7)))
        ' Stop then Start restarts the countdown, so several quick clicks lead to one load when
        ' the timer fires.
        TimerWeekChange.Stop() : TimerWeekChange.Start()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' "Gem" saves the open absence; "Omkod" recodes the days From..To of the current line to
        ' the chosen code (its number, before the explanation).
        If Button5.Text = "Gem" Then
            GemAabenstaaende_Click()
        ElseIf ListViewTransCode.SelectedItems.Count > 0 Then
            ' Fra is the first column dated on or after the from date and Til the last one on or
            ' before the to date. With columns for days 1 to 7 and a range of day 3 to day 5, Fra
            ' is 2 and Til is 4; either stays -1 if no column fits.
            Dim Fra As Integer = -1, Til As Integer = -1
            For c As Integer = 0 To DataGridView1.Columns.Count - 1
                Dim d As Date = datetodato(DataGridView1.Columns(c).Tag, "")
                If Fra = -1 AndAlso d >= DateTimePickerFrom.Value.Date Then Fra = c
                If d <= DateTimePicker2.Value.Date Then Til = c
            Next
            ' The code is the list item's text up to the first space.
            ChangeCodeV2(ListViewTransCode.SelectedItems(0).Text.Split(" "c)(0), Fra, Til)
            Normtimer(True, 0, "0", True)
        End If
        ' The recode panel closes after either action and also when no code is selected.
        TransCodePanel.Visible = False
    End Sub


    Private Sub TimerScroll_Tick(sender As Object, e As EventArgs) Handles TimerScroll.Tick
        TimerScroll.Enabled = False


        DataGridView1.Refresh()


    End Sub

    Private Sub DataGridViewProject_MouseHover(sender As Object, e As EventArgs) Handles DataGridViewProject.MouseHover
        ' PointToScreen of the control's own Location gives its screen origin plus Left/Top.
        ' Subtracting that and adding Left/Top back leaves the mouse position relative to the
        ' grid, which HitTest needs.
        Dim ctrlLocation = DataGridViewProject.PointToScreen(DataGridViewProject.Location)
        Dim mousePos = MousePosition
        Dim cursorPoint = New Point(mousePos.X - ctrlLocation.X + DataGridViewProject.Left, mousePos.Y - ctrlLocation.Y + DataGridViewProject.Top)

        Dim hti As System.Windows.Forms.DataGridView.HitTestInfo = DataGridViewProject.HitTest(cursorPoint.X, cursorPoint.Y)
        Dim rowIndex As Integer = hti.RowIndex
        Dim columnIndex As Integer = hti.ColumnIndex

        ' Hovering over a cell makes it current; hovering over headers or empty space clears the
        ' current cell.
        If hti.RowIndex > -1 AndAlso hti.ColumnIndex > -1 Then
            DataGridViewProject.CurrentCell = DataGridViewProject.Rows(hti.RowIndex).Cells(hti.ColumnIndex)
        Else
            DataGridViewProject.CurrentCell = Nothing
        End If

    End Sub


    Private Sub DataGridViewProject_MouseDoubleClick(sender As Object, e As Windows.Forms.MouseEventArgs) Handles DataGridViewProject.MouseDoubleClick
        Dim ctrlLocation = DataGridViewProject.PointToScreen(DataGridViewProject.Location)
        Dim mousePos = MousePosition
        Dim cursorPoint = New Point(mousePos.X - ctrlLocation.X + DataGridViewProject.Left, mousePos.Y - ctrlLocation.Y + DataGridViewProject.Top)


        Dim hti As System.Windows.Forms.DataGridView.HitTestInfo = DataGridViewProject.HitTest(cursorPoint.X, cursorPoint.Y)
        ' Needs a data row under the cursor and a current row in MTTKoderRetteDGV to copy into.
        If hti.RowIndex < 0 OrElse MTTKoderRetteDGV.CurrentRow Is Nothing Then Return


        ' The Product of the double-clicked row is written into column 6 of the row being edited.
        MTTKoderRetteDGV.Rows(MTTKoderRetteDGV.CurrentRow.Index).Cells(6).Value = DataGridViewProject.Rows(hti.RowIndex).Cells("Product").Value.ToString
    End Sub

    Protected Overloads Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, keyData As Keys) As Boolean
        ' With the menu strip hidden, Ctrl+C and Ctrl+V run the copy and paste menu items and are
        ' consumed here.
        If Not MenuStrip1.Visible Then


            If keyData = (Keys.Control Or Keys.C) Then
                KopierToolStripMenuItem.PerformClick()

                Return True

            End If
            If keyData = (Keys.Control Or Keys.V) Then
                PasteToolStripMenuItem.PerformClick()

                Return True
            End If

        End If
        If MTTKoderRetteDGV.IsCurrentCellInEditMode Then
            ' In edit mode, Enter or the other key combination commits the edit, switches to F2
            ' editing and puts the current cell back, so the caret stays on the edited cell.
            ' Returning True stops the grid's own Enter handling.
            If keyData = Keys.Enter OrElse keyData = (Keys.LButton Or Keys.MButton Or Keys.Back Or Keys.Shift) Then
                Dim RowIndex = MTTKoderRetteDGV.CurrentCell.RowIndex
                Dim ColIndex = MTTKoderRetteDGV.CurrentCell.ColumnIndex
                MTTKoderRetteDGV.EditMode = DataGridViewEditMode.EditOnF2
                MTTKoderRetteDGV.EndEdit()
                MTTKoderRetteDGV.CurrentCell = MTTKoderRetteDGV(ColIndex, RowIndex)
                Return True
            End If
        End If

        ' Other keys get the form's normal processing.
        Return MyBase.ProcessCmdKey(msg, keyData)

    End Function

End Class
