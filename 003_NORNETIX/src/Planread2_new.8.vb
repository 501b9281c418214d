' Event handlers for a weekly plan view form. They show background Outlook import progress, poll
' the Ugeplan table to reload or repaint the grid, filter DataGridView1 rows by type, build
' tooltips and a Ctrl-hover timeline chart, and open related forms with the current plannr.
' Several handlers share state. HideFunctionDatagridview1 records whether rows are hidden.
' CheckBox1 is checked only while no type is selected. PlanAendret and CheckInCodes are compared
' with fresh database values to decide when to reload with Plan_udfyld or just repaint.
' CancelOutlookAftaler stops the Outlook handlers from showing results.
Imports NORNETIX.Module1
Imports System.Web


Partial Public Class Planread2_new
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs when the Outlook background work ends and does nothing once CancelOutlookAftaler is
    ''' set. exchange(1) becomes the icon's Tag and tooltip and exchange(2) becomes
    ''' OutlookImportetWeek; the grid is refreshed so it repaints with the new symbol.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        'end redirect outlookaftaler to table

        If CancelOutlookAftaler = False Then
            ' InStr returns 0 only when the symbol is absent, so a symbol already in the list is
            ' not appended again.
            If InStr(SogtextSymbolExchange, exchange(0)) = 0 Then SogtextSymbolExchange += exchange(0) 'f.eks.   e-1 / e-2 
            If exchange.Count > 1 Then
                ExchangePIX.Tag = exchange(1)
                ToolTip1.SetToolTip(ExchangePIX, exchange(1))
            End If

            ExchangePIX.Visible = True
            DataGridView1.Refresh()

            If exchange.Count > 2 Then
                OutlookImportetWeek = exchange(2)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads progress from OutlookAftalerHentet split on Chr(255). A first field of "-1" shows the
    ''' last update time from the second field. Otherwise "3" &amp; Chr(255) &amp; "10" shows "3 /
    ''' 10 udført", and a single empty field clears the label.
    ''' </summary>
    Private Sub bw_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        If CancelOutlookAftaler = False Then
            ' sendes fra bwoutlook2.reportprogress()
            If OutlookAftalerHentet IsNot Nothing Then
                Dim progressArray As String() = OutlookAftalerHentet.Split(Chr(255))
                If progressArray(0) = "-1" Then 'Outlook Hentes
                    OutlookLabel.Text = "Sidst opdateret: " + progressArray(1)
                Else
                    If progressArray.Count > 1 Then
                        OutlookLabel.Text = progressArray(0) + " / " + progressArray(1) + " udført"
                    End If
                    If progressArray.Count = 1 AndAlso progressArray(0) = "" Then
                        OutlookLabel.Text = ""
                    End If

                End If
            End If
        End If

        ' After cancelling, a label still showing the fetching text is changed to the failure
        ' text; any other text is cleared.
        If CancelOutlookAftaler = True Then
            If OutlookLabel.Text = "Henter aftaler i Outlook" Then
                OutlookLabel.Text = "Ikke muligt at hente Outlook aftaler"
            Else
                OutlookLabel.Text = ""
            End If

        End If
    End Sub

    ''' <summary>
    ''' One-shot timer: it repaints whichever grid is visible and then disables itself, so each
    ''' enable gives a single refresh.
    ''' </summary>
    Private Sub TimerScroll_Tick(sender As Object, e As EventArgs) Handles TimerScroll.Tick
        If DataGridView1.Visible = True Then
            DataGridView1.Refresh()
        Else
            DataGridView2.Refresh()
        End If

        TimerScroll.Enabled = False
    End Sub

    Private Sub ØnskePlanToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OenskePlanToolStripMenuItem.Click, ØnskePlanToolStripMenuItem.Click
        ' The form instance is closed before Plannr is set and it is shown again, so it opens on
        ' the current plan.
        Plan_wish.Close()
        Plan_wish.Plannr = CInt(plannr)
        Plan_wish.Show()
        Plan_wish.BringToFront()
    End Sub
    ''' <summary>
    ''' Polls up to seven "andret" values for the shown week, ordered by Dato. It reloads the plan
    ''' at the first value that differs from PlanAendret at the same index.
    ''' </summary>
    Private Sub TimerUpdate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerUpdate.Tick
        Dim sqlSelect As String = "SELECT TOP 7 andret FROM Ugeplan where Dato >= " + Ugedato.ToString + " and Dato <= " + Ugedato2.ToString + " and Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Aplan = " & CInt(plannr) & " order by Dato"

        Dim empDataSet As New DataSet
        empDataSet = SQL_con(sqlSelect, "Plan", "Planread1 - timerupdate", Nothing, False, True, "", "")
        ' With no rows for the week there is nothing to compare, so the Monday rollover below is
        ' also skipped.
        If empDataSet.Tables("Plan").Rows.Count = 0 Then
            Exit Sub
        Else
            Try
                ' During hour 0 on a Monday, a view whose Ugedato differs from today's value jumps
                ' the calendar to today, rebuilds the week header and reloads. Exceptions here are
                ' swallowed and the change check still runs.
                If DateTime.Now.DayOfWeek = DayOfWeek.Monday Then
                    If DateTime.Now.Hour = 0 AndAlso Ugedato <> datotodate(DateTime.Now) Then
                        MonthCalendar1.SelectionStart = DateTime.Now
                        MonthCalendar1.SelectionEnd = MonthCalendar1.SelectionStart
                        nyplan = 0
                        Datotop.Text = "Uge:" & Date2Weeknumber(MonthCalendar1.SelectionStart.Date) & " - " & MonthCalendar1.SelectionStart.Date
                        Ugedato = Datomandag(MonthCalendar1.SelectionStart.Date)
                        Plan_udfyld()
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
            End Try

            ' The loop body runs at least once, which is safe because Rows.Count is at least 1
            ' here; t stops at 6 or at the last row.
            Dim t As Integer = 0
            Do
                If empDataSet.Tables("Plan").Rows(t).Item("andret").ToString <> PlanAendret(t) Then
                    ' The scroll position is saved because Plan_udfyld rebuilds the grid.
                    ' Restoring it can throw if fewer rows come back, and that error is ignored.
                    Dim scroll As Integer = DataGridView1.FirstDisplayedScrollingRowIndex
                    Plan_udfyld()
                    Try
                        DataGridView1.FirstDisplayedScrollingRowIndex = scroll
                    Catch ex As Exception
                    End Try

                    Exit Do
                End If
                t = t + 1
            Loop While t <= 6 AndAlso t < empDataSet.Tables("Plan").Rows.Count

        End If
    End Sub
    ''' <summary>
    ''' Opens the type filter panel at PictureBox7's position on a click, or when the pointer enters
    ''' CheckBox1 or TypeListBox1.
    ''' </summary>
    Private Sub PictureBox7_Click() Handles PictureBox7.MouseClick, CheckBox1.MouseEnter, TypeListBox1.MouseEnter
        TypePanel.Visible = True
        TypePanel.Height = 156
        TypePanel.Top = PictureBox7.Top
        TypePanel.Left = PictureBox7.Left
        TypePanel.BringToFront()
    End Sub
    ''' <summary>
    ''' Hides the type panel once the pointer is outside its rectangle. This only happens while the
    ''' mouse moves over the grid or the form.
    ''' </summary>
    Private Sub Mouse_form() Handles DataGridView1.MouseMove, Me.MouseMove
        If TypePanel.Visible = True Then
            ' MousePosition is in screen coordinates, so it is converted to this form's client
            ' coordinates before comparing with TypePanel's Left and Top.
            Dim MusPunkt As Point = Me.PointToClient(Windows.Forms.Control.MousePosition)
            Dim x As Integer = MusPunkt.X
            Dim y As Integer = MusPunkt.Y
            If x < TypePanel.Left OrElse x > TypePanel.Left + TypePanel.Width OrElse y < TypePanel.Top OrElse y > TypePanel.Top + TypePanel.Height Then
                TypePanel.Visible = False
            End If
        End If
    End Sub


    ''' <summary>
    ''' Shows a row only if its Type cell contains "|value|" for at least one checked item. For
    ''' example, Type "|2|5|" with item 5 checked finds "|5|" and stays visible. Hidden rows change
    ''' the Rum header and set HideFunctionDatagridview1.
    ''' </summary>
    Private Sub TypeListBox1_SelectedIndexChanged() Handles TypeListBox1.MouseUp
        Dim visfremmede As Boolean = False
        TypeListBox1.Visible = False
        For t = 0 To DataGridView1.Rows.Count - 1
            Dim visrow As Boolean = False
            For p = 0 To TypeListBox1.Items.Count - 1
                If TypeListBox1.GetItemCheckState(p) = CheckState.Checked Then
                    ' SelectedValue only gives the value of the selected item, so each checked
                    ' item is selected in turn before its value is read.
                    TypeListBox1.SelectedIndex = p
                    InStr(DataGridView1.Rows(t).Cells("Type").Value.ToString, "|" & TypeListBox1.SelectedValue & "|")
                    If InStr(DataGridView1.Rows(t).Cells("Type").Value.ToString, "|" & TypeListBox1.SelectedValue & "|") > 0 Then
                        visrow = True
                        Exit For
                    End If
                End If
            Next
            If visrow = True Then
                DataGridView1.Rows(t).Visible = True
            Else
                DataGridView1.Rows(t).Visible = False
                visfremmede = True
            End If
        Next
        TypeListBox1.Visible = True
        If visfremmede = True Then
            DataGridView1.Columns("Rum").HeaderText = "Funktioner (Skjulte funktioner)"
            HideFunctionDatagridview1 = True
        Else
            DataGridView1.Columns("Rum").HeaderText = "Funktioner"
            HideFunctionDatagridview1 = False
        End If

        ' CheckBox1 ends up checked only when no item is checked. In that case the loop above hid
        ' every row, and the reset handler makes them all visible again.
        CheckBox1.Checked = True
        For i As Integer = 0 To TypeListBox1.Items.Count - 1
            If TypeListBox1.GetItemCheckState(i) = CheckState.Checked Then
                CheckBox1.Checked = False
                Exit For
            End If
        Next i
        If CheckBox1.Checked = True Then
            CheckBox1_CheckedChanged_1()
        End If

        Dim scrollpos As Integer = DataGridView1.FirstDisplayedScrollingRowIndex
        ' FirstDisplayedScrollingRowIndex is -1 when no row is displayed, so selection is only set
        ' when one exists.
        If scrollpos > -1 Then
            DataGridView1.Rows(scrollpos).Cells(0).Selected = True

        End If
    End Sub

    ''' <summary>
    ''' Clears the type filter: every row is shown, the header and flag are reset, and every checked
    ''' item is unchecked (0 converts to False).
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged_1() Handles CheckBox1.MouseUp
        For t = 0 To DataGridView1.Rows.Count - 1
            DataGridView1.Rows(t).Visible = True
        Next
        CheckBox1.Checked = True
        DataGridView1.Columns("Rum").HeaderText = "Funktioner"
        HideFunctionDatagridview1 = False
        For p = 0 To TypeListBox1.Items.Count - 1
            If TypeListBox1.GetItemCheckState(p) = CheckState.Checked Then
                TypeListBox1.SelectedIndex = p
                TypeListBox1.SetItemChecked(p, 0)
            End If
        Next

    End Sub
    Private Sub DataGridView1_CellMousedobbultClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDoubleClick
        ' Only a double-click on the header cell of column 0 toggles the hide flag.
        If e.ColumnIndex = 0 Then
            If e.RowIndex = -1 Then
                If HideFunctionDatagridview1 = False Then
                    HideFunctionDatagridview1 = True
                Else
                    HideFunctionDatagridview1 = False
                End If
                Hide_Function()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Always resets the header text. Rows are shown and checks cleared only when the flag is
    ''' False; when it is True, row visibility is left unchanged.
    ''' </summary>
    Private Sub Hide_Function()
        DataGridView1.Columns("Rum").HeaderText = "Funktioner"
        For t = 0 To DataGridView1.Rows.Count - 1
            If HideFunctionDatagridview1 = False Then
                DataGridView1.Rows(t).Visible = True
                CheckBox1.Checked = True
                For p = 0 To TypeListBox1.Items.Count - 1
                    If TypeListBox1.GetItemCheckState(p) = CheckState.Checked Then
                        TypeListBox1.SelectedIndex = p
                        TypeListBox1.SetItemChecked(p, 0)
                    End If
                Next

            End If
        Next
    End Sub
    ''' <summary>
    ''' Passes TjekStatus the inverse of HideFunctionDatagridview1.
    ''' </summary>
    Public Sub PictureBox4_Click() Handles PictureBox4.Click
        If HideFunctionDatagridview1 = True Then
            TjekStatus("0", False)
        Else
            TjekStatus("0", True)
        End If
    End Sub
    ''' <summary>
    ''' Both date properties receive the shown week's Ugedato, and the wait cursor covers only the
    ''' form's Show call.
    ''' </summary>
    Private Sub OversigtToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OversigtToolStripMenuItem.Click,
        OversigtToolStripMenuItem1.Click
        Cursor = Cursors.WaitCursor
        Plan_new_OversigtLon.Plannr = plannr
        Plan_new_OversigtLon.Dat = Ugedato.ToString
        Plan_new_OversigtLon.DatoPaaEksternPlan = Ugedato.ToString
        Plan_new_OversigtLon.ShowOnlyAcceptPlans = ShowOnlyAcceptPlans
        Plan_new_OversigtLon.Show()
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Requires a logged-in user. Open instances of both forms are closed and their tags cleared,
    ''' then AfvigerV2 opens with plannr as its Tag.
    ''' </summary>
    Private Sub VagtsedlerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VagtsedlerToolStripMenuItem.Click
        If Logon_user IsNot Nothing Then
            If AfvigerSkema.Created Then
                AfvigerSkema.Close()
            End If
            AfvigerSkema.Tag = ""
            If AfvigerV2.Created Then
                AfvigerV2.Close()
            End If
            AfvigerV2.Tag = ""
            AfvigerV2.Tag = plannr
            AfvigerV2.Show()
        Else
            MsgBox("Du skal logge ind, for at bruge denne funktion")
            Loginform.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Builds the grid tooltip for the hovered cell. The cell to the right holds the data for a day
    ''' column. Any exception is swallowed, for example from a missing right-hand column or a null
    ''' cell value.
    ''' </summary>
    Private Sub DataGridView1_CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellMouseEnter
        Try
            Dim skrivTekst As String = ""
            If e.RowIndex > -1 AndAlso e.ColumnIndex > 0 Then
                ' A numeric header Tag marks a date column. For a logged-in user, that user's
                ' non-empty wish text for the date and plan is appended.
                If Logon_user IsNot Nothing AndAlso IsNumeric(DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag) Then 'dagsplan
                    Dim Sqltekst As String = "SELECT Top 1 * FROM WishPlanTekst where  " &
                                             " Dato = " & DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag & " and Id11 = " & Logon_user.Id1 & " and Tekst <> '' and " &
                                             "Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Aplan = " & CInt(plannr)
                    Dim empDataSet As New DataSet
                    empDataSet = SQL_con(Sqltekst, "PlanWishTekst", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")
                    If empDataSet.Tables("PlanWishTekst").Rows.Count = 1 Then
                        skrivTekst = vbNewLine & vbNewLine & "Din tekst fra ØnskePlan:" & vbNewLine & empDataSet.Tables("PlanWishTekst").Rows(0).Item("Tekst").ToString
                    End If
                End If
                ' Only a non-empty value without "[*" is translated through SorterCelle and
                ' nr2navn; otherwise the cell's own ToolTipText is used.
                If DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex + 1).Value.ToString <> "" AndAlso
                    InStr(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex + 1).Value.ToString, "[*") = 0 Then
                    Dim mld As String
                    mld = SorterCelle(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex + 1).Value, SortI_Fravaer, "")
                    ' LookBackDays defaults to 1 and can be overridden per row. With 1, a column
                    ' dated two days ago gives Days = 2, so the tooltip is not updated; future
                    ' dates give negative Days and are always shown.
                    Dim LookBackDays As Integer = 1
                    If IsNumeric(DGV1ST(e.RowIndex).LookBackDays) = True Then
                        LookBackDays = CInt(DGV1ST(e.RowIndex).LookBackDays)
                    End If
                    If DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag IsNot Nothing Then
                        Dim Dayscount As TimeSpan = Date.Now.Subtract(datetodato(DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag, ""))
                        If Dayscount.Days <= LookBackDays Then
                            ToolTip1.SetToolTip(DataGridView1, nr2navn(mld, DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag.ToString, DataGridView1.Rows(e.RowIndex).Cells("Fremmode_kategori").Value.ToString, True) & skrivTekst)
                        End If
                    End If
                Else
                    ToolTip1.SetToolTip(DataGridView1, DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText + skrivTekst)
                End If
            End If

            ' Column 0 always uses its own ToolTipText plus any wish text.
            If e.RowIndex > -1 AndAlso e.ColumnIndex = 0 Then
                ToolTip1.SetToolTip(DataGridView1, DataGridView1.Rows(e.RowIndex).Cells(0).ToolTipText + skrivTekst)
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each click opens a new instance owned by this form, with the plan number in Tag.
    ''' </summary>
    Private Sub PrintPersonligPlanToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles PrintPersonligPlanToolStripMenuItem1.Click
        Dim a = New Plan_Personlig()
        a.Owner = Me
        a.Tag = plannr
        a.Show()
    End Sub

    Private Sub KompetenceOversigtToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KompetenceOversigtToolStripMenuItem.Click
        ' The form is closed before its properties are set and it is reopened read-only for this
        ' plan.
        Kompetence.Close()
        Kompetence.Plannr = plannr
        Kompetence.ReadonlyPlan = True
        Kompetence.Show()
        Kompetence.BringToFront()
    End Sub

    Private Sub CheckIndToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckIndToolStripMenuItem.Click
        ' A new CheckIn window is placed 130 pixels from the top and 40 pixels in from this form's
        ' right edge.
        Dim f2 = New CheckIn()
        f2.Owner = Me
        f2.Show()
        f2.Top = 130
        f2.Left = Me.Width - CheckIn.Width - 40
    End Sub

    ''' <summary>
    ''' Both grids are repainted so they reflect the new setting.
    ''' </summary>
    Private Sub CheckBoxFremmodte_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxFremmodte.CheckedChanged
        DataGridView1.Refresh()
        DataGridView2.Refresh()
    End Sub

    ''' <summary>
    ''' While CheckBoxFremmodte is checked, it runs if today is on or after column 1's date or on or
    ''' before column 13's date. It reads today's CheckIn field and repaints only when that field
    ''' differs from CheckInCodes.
    ''' </summary>
    Private Sub TimerCheckIn_Tick(sender As Object, e As EventArgs) Handles TimerCheckIn.Tick
        Try
            If (CheckBoxFremmodte.Checked = True AndAlso datotodate(DateTime.Now) >= DataGridView1.Columns(1).HeaderCell.Tag) OrElse
                (CheckBoxFremmodte.Checked = True AndAlso datotodate(DateTime.Now) <= DataGridView1.Columns(13).HeaderCell.Tag) Then
                Dim sqlSelect As String = "SELECT TOP 1 * FROM Ugeplan where Dato = " & datotodate(DateTime.Now) & " and Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Aplan = " & CInt(plannr) & " order by Dato"
                Dim empDataSet As New DataSet
                empDataSet = SQL_con(sqlSelect, "Ugeplan", "plan_new udfyld henter plan ind 7 dage", Nothing, False, False, "", "")
                If empDataSet.Tables("Ugeplan").Rows.Count = 1 Then
                    If CheckInCodes <> empDataSet.Tables("Ugeplan").Rows(0).Item("CheckIn").ToString Then
                        CheckInCodes = empDataSet.Tables("Ugeplan").Rows(0).Item("CheckIn").ToString
                        DataGridView1.Refresh()
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' With Ctrl held over a day column's header, it builds and positions the timeline chart for
    ''' that day; otherwise it hides the chart.
    ''' </summary>
    Private Sub DataGridView1_CellMouseMove(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseMove
        If e.RowIndex = -1 And e.ColumnIndex > 0 And My.Computer.Keyboard.CtrlKeyDown = True Then

            Plan_New_TimeLine.Dato = DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag
            Plan_New_TimeLine.NewChart(Chart1)
            Dim col As Integer = e.ColumnIndex
            ' Day columns are the odd indices 1, 3, ..., 13, so this maps them to day 0 to 6 for
            ' NorneTix_Koder. For example, column 5 gives (6 / 2) - 1 = 2.
            col = (col + 1) / 2 - 1
            ' "AllNames" is sent when no type filter is active. Otherwise the list holds the Nr of
            ' visible rows with Fremmode_kategori "0", so rows 4 and 9 give "-4-9-".
            Dim COUNTString As String = ""
            If CheckBox1.Checked = True Then
                COUNTString = "AllNames"
            Else
                COUNTString = "-"
                For t As Integer = 0 To DataGridView1.Rows.Count - 1
                    If DataGridView1.Rows(t).Visible = True Then
                        If DataGridView1.Rows(t).Cells("Fremmode_kategori").Value = "0" Then
                            COUNTString += DataGridView1.Rows(t).Cells("Nr").Value & "-"

                        End If
                    End If
                Next
            End If

            Cursor = Cursors.WaitCursor
            ' Only Nr is filled in each structure, indexed by grid row.
            Dim timeLineRows(400) As Plan_new.Datagridview1Structure
            For t As Integer = 0 To DataGridView1.Rows.Count - 1
                timeLineRows(t).Nr = DataGridView1.Rows(t).Cells("NR").Value.ToString
            Next
            Plan_New_TimeLine.Count(Chart1, DataGridView1, timeLineRows, plannr, CStr(DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag), Helligdage, NorneTix_Koder(col), COUNTString)
            Chart1.Width = 800
            Chart1.Top = DataGridView1.Top + 25
            ' The chart is aligned with the hovered column and kept 800 pixels wide. If it would
            ' pass the form's right edge, it is moved left to end at the form width.
            Dim PicReg As Rectangle = DataGridView1.GetCellDisplayRectangle(e.ColumnIndex, 1, True)
            Dim chartLeft As Integer = PicReg.Left + DataGridView1.Left
            If chartLeft + Chart1.Width <= Me.Width Then
                Chart1.Left = chartLeft
            Else
                Chart1.Left = Me.Width - 800
            End If

            Cursor = Cursors.Default
            Chart1.Visible = True
        Else
            Chart1.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' The same button logs in or out. The text "Login" opens a new login window with plannr; any
    ''' other text resets it to "Login" and sets CheckInCardReg to -1.
    ''' </summary>
    Private Sub LoginButton_click() Handles LoginButton.Click
        If LoginButton.Visible Then
            If LoginButton.Text = "Login" Then
                Dim a = New Planread_new_login
                a.Owner = Me
                a.Tag = plannr
                a.Show()

            Else
                LoginButton.Text = "Login"
                CheckInCardReg = -1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the whole plan on demand through Plan_udfyld.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Plan_udfyld()
    End Sub
End Class
