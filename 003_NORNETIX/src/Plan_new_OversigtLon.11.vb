' Runs the planner overview's background norm calculation and keeps its three grids in step with
' each other. BGWorker.DoWork walks the staff rows of DataGridView1 and asks Norm for each
' permitted employee's balances. It writes the results back into the row Tags and tooltips on the
' UI thread and runs the collected saldo SQL in one batch. RunWorkerCompleted then reports any
' error and refreshes the grid. The scroll, mouse and checkbox handlers keep DataGridView2 and
' dgvSaldiBig aligned with DataGridView1, show or hide the function and time rows, and save each
' display choice with Write_value_to_txt.
Partial Public Class Plan_new_OversigtLon
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the worker thread. e.Argument is "startdate|ids", where ids is "0" for every row or
    ''' a comma list of Id1 values.
    ''' </summary>
    Private Sub backWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGWorker.DoWork
        ' With no logged-on user the worker does nothing, so no SQL is run and RunWorkerCompleted
        ' still fires with no error.
        If Logon_user IsNot Nothing Then
            Dim UpdateDB As Boolean

            UpdateDB = True
            ' When WishGroundVersion is set, Norm is created with its update flag off, so the
            ' calculation does not write back to the database itself.
            If WishGroundVersion = True Then
                UpdateDB = False
            End If

            Dim arr As String() = e.Argument.ToString.Split("|")
            ' One Norm instance, keyed to the start date in arr(0), serves every row in the loop
            ' below.
            Dim Norm As New Norm(Lokalnogle, datetodato(arr(0), ""), ParameterMTTKoder_Helligdage.MTTKoder, NormParameter, Nothing, UpdateDB, "Planner", 0, "", 0, 0, "")
            ' Each row's SQLInsertUpdateSaldi is appended here, so the database is hit once after
            ' the loop instead of once per employee.
            Dim SQLText As String = ""

            ' Rows come in groups of three, and the loop visits index 1, 4, 7 and so on, the row
            ' that holds the employee's ReturnStruct in its DefaultCellStyle.Tag; the row above it
            ' shares the tooltip.
            For row As Integer = 1 To DataGridView1.Rows.Count - 1 Step 3
                If row > DataGridView1.Rows.Count Then Exit For
                ' The empty Catch blocks mean one failing row, for example a Tag that is not a
                ' ReturnStruct, is skipped and the rest are still calculated.
                Try
                    Dim ID As Norm.ReturnStruct = DataGridView1.Rows(row).DefaultCellStyle.Tag

                    Try
                        If DataGridView1.Rows(row).DefaultCellStyle.Tag IsNot Nothing Then
                            ' Example: arr(1) = "3,7" and ID.Id1 = 7 gives ",3,7," containing
                            ' ",7,", so the row is included; the added commas stop 7 from matching
                            ' 17. Rows with Id1 of 0 or less are never included.
                            If (ID.Id1 > 0 AndAlso arr(1) = "0") OrElse (ID.Id1 > 0 AndAlso InStr("," & arr(1) & ",", "," & ID.Id1 & ",") > 0) Then
                                ' The row is processed if the user is super for this plan
                                ' ("-Plannr-" or "-Plannr(" in Super), or holds AllCode, B2 or C2
                                ' in their own or the global overview permission together with
                                ' ",Plannr;" and Ansat_I_Fremtid returns "Ja", or the row is the
                                ' user's own Id1.
                                If InStr(Logon_user.Super, "-" & Plannr & "-") > 0 OrElse InStr(Logon_user.Super, "-" & Plannr & "(") > 0 OrElse (InStr(Logon_user.OverviewPermission, "AllCode") > 0 AndAlso InStr("," & Logon_user.OverviewPermission, "," & Plannr & ";") > 0 AndAlso Ansat_I_Fremtid(Logon_user.PlanAnsat, Plannr, "", 0) = "Ja") OrElse
                                   (InStr(Logon_user.OverviewPermission, "B2") > 0 AndAlso InStr("," & Logon_user.OverviewPermission, "," & Plannr & ";") > 0 AndAlso Ansat_I_Fremtid(Logon_user.PlanAnsat, Plannr, "", 0) = "Ja") OrElse
                                   (InStr(Logon_user.OverviewPermission, "C2") > 0 AndAlso InStr("," & Logon_user.OverviewPermission, "," & Plannr & ";") > 0 AndAlso Ansat_I_Fremtid(Logon_user.PlanAnsat, Plannr, "", 0) = "Ja") OrElse
                                   (InStr(OverviewAllPermission, "AllCode") > 0 AndAlso InStr("," & Logon_user.OverviewPermission, "," & Plannr & ";") > 0 AndAlso Ansat_I_Fremtid(Logon_user.PlanAnsat, Plannr, "", 0) = "Ja") OrElse
                                   (InStr(OverviewAllPermission, "B2") > 0 AndAlso InStr("," & Logon_user.OverviewPermission, "," & Plannr & ";") > 0 AndAlso Ansat_I_Fremtid(Logon_user.PlanAnsat, Plannr, "", 0) = "Ja") OrElse
                                   (InStr(OverviewAllPermission, "C2") > 0 AndAlso InStr("," & Logon_user.OverviewPermission, "," & Plannr & ";") > 0 AndAlso Ansat_I_Fremtid(Logon_user.PlanAnsat, Plannr, "", 0) = "Ja") OrElse Logon_user.Id1 = ID.Id1 Then
                                    Dim Id1 As Integer = ID.Id1
                                    Dim PeriodeSlut As Integer = 0
                                    ' TextBoxNormFremTil holds an optional end week as "ww-yy".
                                    ' Example: "12-25" becomes "1225" (four digits), so d = 12 and
                                    ' y = 25.
                                    If IsNumeric(TextBoxNormFremTil.Text.Replace(" ", "").Replace("-", "")) AndAlso TextBoxNormFremTil.Text.Replace(" ", "").Replace("-", "").Length = 4 Then
                                        Dim mystring As String = TextBoxNormFremTil.Text.Replace("-", "").Replace(" ", "")
                                        Dim UseNorm As Boolean = True
                                        Dim d As Integer = CInt(mystring.Substring(0, 2))
                                        Dim y As Integer = CInt(mystring.Substring(2, 2))
                                        Dim tmpdate As DateTime = Date.Now
                                        ' Week numbers above 53 or years outside 22–99 leave
                                        ' UseNorm False, and PeriodeSlut stays 0.
                                        If Not IsNumeric(d) OrElse (d < 0 OrElse d > 53) OrElse Not IsNumeric(y) OrElse (y < 22 OrElse y > 99) Then
                                            UseNorm = False
                                        Else
                                            ' The date GetWeekStartDate returns for week d of year
                                            ' 20yy, plus six days, is the last day of that week.
                                            tmpdate = GetWeekStartDate(d, CInt("20" & y))
                                            tmpdate = tmpdate.AddDays(6)
                                        End If
                                        ' The end week is only used when it falls after the start
                                        ' date, so an earlier week is ignored.
                                        If UseNorm AndAlso datotodate(tmpdate) > arr(0) Then
                                            PeriodeSlut = datotodate(tmpdate)
                                        End If
                                    End If

                                    ' The version number is read from the Tag of the last grid
                                    ' column.
                                    Dim VersionForArbejdspladsen As Integer = DataGridView1.Columns(DataGridView1.Columns.Count - 1).Tag

                                    Dim FerieFloat As Integer = 0
                                    ' This call does the actual calculation for the employee;
                                    ' FerieFloat is passed as an integer that starts at 0, and the
                                    ' saldo SQL comes back in the result.
                                    Dim StruktForecastFeriePerioder As Norm.ReturnStruct = Norm.GetNormForId2(Lokalnogle, ID.SingleUser, arr(0), "xx", VersionForArbejdspladsen, FerieFloat, PeriodeSlut, Nothing, False, CountSaldi, True)

                                    ' The hours values are rounded to two decimals through
                                    ' Norm.ConvertTo2Dec before being stored; the remaining fields
                                    ' are copied unchanged.
                                    ID.HourInPeriode = Norm.ConvertTo2Dec(StruktForecastFeriePerioder.HourInPeriode)
                                    ID.AktuelIUgen = Norm.ConvertTo2Dec(StruktForecastFeriePerioder.AktuelIUgen)
                                    ID.NormStart = StruktForecastFeriePerioder.NormStart
                                    ID.NormSlut = StruktForecastFeriePerioder.NormSlut
                                    ID.NormInPeriode = Norm.ConvertTo2Dec(StruktForecastFeriePerioder.NormInPeriode)
                                    ID.Ballance = StruktForecastFeriePerioder.Ballance
                                    ID.NormTekst = StruktForecastFeriePerioder.NormTekst
                                    ID.CountToEndOfPeriod = StruktForecastFeriePerioder.CountToEndOfPeriod
                                    ID.BFDageAntal = StruktForecastFeriePerioder.BFDageAntal
                                    ID.BeregnetAntalBFDage = StruktForecastFeriePerioder.BeregnetAntalBFDage
                                    ID.BeregnetAntalFSHDage = StruktForecastFeriePerioder.BeregnetAntalFSHDage
                                    ID.AntalFSHDage = StruktForecastFeriePerioder.AntalFSHDage
                                    ID.Dagtimer = StruktForecastFeriePerioder.Dagtimer
                                    ID.Aftentimer = StruktForecastFeriePerioder.Aftentimer
                                    ID.Nattimer = StruktForecastFeriePerioder.Nattimer
                                    ID.Weekendtimer = StruktForecastFeriePerioder.Weekendtimer
                                    ID.Omsg = StruktForecastFeriePerioder.Omsg
                                    ID.OmsgLog = StruktForecastFeriePerioder.OmsgLog
                                    ID.Afsp = StruktForecastFeriePerioder.Afsp
                                    ID.AfspLog = StruktForecastFeriePerioder.AfspLog
                                    ID.Seniortimer = StruktForecastFeriePerioder.Seniortimer
                                    ID.SeniorLog = StruktForecastFeriePerioder.SeniorLog
                                    ID.Ferie6uge = StruktForecastFeriePerioder.Ferie6uge
                                    ID.Ferie6ugeLog = StruktForecastFeriePerioder.Ferie6ugeLog
                                    ID.Ferie = StruktForecastFeriePerioder.Ferie
                                    ID.FerieBallanceAllYear = StruktForecastFeriePerioder.FerieBallanceAllYear
                                    ID.FerieFromLastYear = StruktForecastFeriePerioder.FerieFromLastYear
                                    ID.FerieLog = StruktForecastFeriePerioder.FerieLog
                                    ID.FerieOptjentLog = StruktForecastFeriePerioder.FerieOptjentLog
                                    ID.SHF = StruktForecastFeriePerioder.SHF
                                    ' The SQL is only collected here and runs after the loop.
                                    SQLText &= StruktForecastFeriePerioder.SQLInsertUpdateSaldi

                                    ' tipRow holds this pass's row index, so the lambda below uses
                                    ' the same row the values were calculated for.
                                    Dim tipRow As Integer = row
                                    ' Grid controls may only be changed on the UI thread, so the
                                    ' tooltip and Tag updates go through Me.Invoke, which blocks
                                    ' the worker until they are done.
                                    Me.Invoke(New MethodInvoker(Sub()
                                                                    DataGridView1.Rows(tipRow).HeaderCell.ToolTipText = StruktForecastFeriePerioder.NormTekst
                                                                    DataGridView1.Rows(tipRow - 1).HeaderCell.ToolTipText = StruktForecastFeriePerioder.NormTekst
                                                                    ' The updated ID is stored back into the Tag, and
                                                                    ' the grid later reads the new balances from there.
                                                                    DataGridView1.Rows(tipRow).DefaultCellStyle.Tag = ID
                                                                End Sub))
                                End If
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                Catch ex As Exception

                End Try
            Next
            ' Any failure in the batch SQL is rethrown, so it reaches RunWorkerCompleted as
            ' e.Error.
            Try
                If SQLText <> "" Then
                    SQL_command(SQLText, "", Nothing, True, "")
                End If
            Catch ex As Exception
                Throw
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork, including after a rethrown SQL error.
    ''' </summary>
    Private Sub backWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWorker.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            MessageBox.Show(e.Error.Message)
        End If

        ' The norm-transfer fill only runs for this one Lokalnogle value.
        If Lokalnogle = "Ralvodor_055" Then
            OverForeNorm.UdfyldNormOverførsel(DataGridView1, TransfereNormToNextPeriode, Plannr, 0)
        End If
        ' The width is set one up and back, so it ends unchanged, but the grid still handles two
        ' header-width changes and redraws with the new tooltips and Tags.
        DataGridView1.RowHeadersWidth += 1
        DataGridView1.RowHeadersWidth -= 1

    End Sub

    ''' <summary>
    ''' Snaps the horizontal scroll so the first visible column is not left half cut off, then
    ''' copies the offset to DataGridView2.
    ''' </summary>
    Private Sub hScroll_MouseLeave(sender As Object, e As System.EventArgs)

        Try
            If DataGridView1.Rows.Count > 0 Then
                ' r is the visible part of the first scrolled column in row 0; its width shows how
                ' much of that column is on screen.
                Dim r As Rectangle = DataGridView1.GetCellDisplayRectangle(DataGridView1.FirstDisplayedScrollingColumnIndex, 0, False)
                Dim nWidth As Integer = 0
                For Each c As DataGridViewColumn In DataGridView1.Columns
                    nWidth += c.Width
                Next
                ' When the offset already exceeds the total column width minus the grid width, the
                ' view is at its right end and no snapping is done.
                If nWidth - DataGridView1.Width < DataGridView1.HorizontalScrollingOffset Then
                    Exit Sub
                End If
                ' Snapping only happens when the first column is partly visible and the last
                ' column is not yet shown.
                If r.Width < DataGridView1.Columns(DataGridView1.FirstDisplayedScrollingColumnIndex).Width AndAlso r.Width > 0 AndAlso GetLastDisplayedScrollingColumnIndex(DataGridView1) <> DataGridView1.Columns.Count - 1 Then
                    ' Example: a column 80 pixels wide with 30 visible (under 40) moves on to the
                    ' next column; with 50 visible it stays.
                    If r.Width < (DataGridView1.Columns(DataGridView1.FirstDisplayedScrollingColumnIndex).Width / 2) Then
                        DataGridView1.FirstDisplayedScrollingColumnIndex += 1
                    Else
                        ' Stepping forward and back sets the same column again as first displayed,
                        ' which scrolls it fully into view.
                        DataGridView1.FirstDisplayedScrollingColumnIndex += 1
                        DataGridView1.FirstDisplayedScrollingColumnIndex -= 1
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

        If DataGridView2.RowCount > 0 Then
            DataGridView2.HorizontalScrollingOffset = DataGridView1.HorizontalScrollingOffset
        End If

    End Sub

    ''' <summary>
    ''' sender is late-bound, so any DataGridView can be passed. The result is never below
    ''' FirstDisplayedScrollingColumnIndex.
    ''' </summary>
    Public Function GetLastDisplayedScrollingColumnIndex(ByVal sender) As Integer

        Dim lastDisplayed As Integer = sender.FirstDisplayedScrollingColumnIndex
        ' Columns are checked from left to right after the first displayed one; cutOverflow True
        ' means a partly shown column still has a non-empty rectangle.
        For i As Integer = sender.FirstDisplayedScrollingColumnIndex + 1 To sender.ColumnCount - 1
            Dim r As System.Drawing.Rectangle = sender.GetColumnDisplayRectangle(i, True)
            ' The first column with no display rectangle ends the search, and the last column
            ' before it is returned.
            If r = System.Drawing.Rectangle.Empty Then
                Exit For
            End If
            lastDisplayed = i
        Next

        Return lastDisplayed

    End Function

    ''' <summary>
    ''' Handles an edit in DataGridView2; during loading (LoadPage True) changes are ignored.
    ''' </summary>
    Private Sub DataGridView2_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView2.CellValueChanged
        If LoadPage = False Then
            ' The new value is read from the editing control's text rather than from the cell.
            Dim Value As String = DirectCast(sender, DataGridView).EditingControl.Text


            ' In one-day view the date comes from column 0's Tag and the column index is passed
            ' on; otherwise each column's Tag identifies its own period.
            If VisEnDag.Checked = True Then 'Dag-visning
                UpdateDiffCountOneDay(DataGridView2.Rows(e.RowIndex).Tag, Plannr, DataGridView1.Columns(0).Tag, Value, e.ColumnIndex)
            Else
                Try
                    UpdateDiffCount(DataGridView2.Rows(e.RowIndex).Tag, Plannr, DataGridView1.Columns(e.ColumnIndex).Tag, Value)
                Catch ex As Exception

                End Try
            End If
            Try
                ' Headcounts are recalculated for the edited column only.
                CountPeople("Oversigt", e.ColumnIndex, -1, False)
            Catch ex As Exception

            End Try
            DataGridView2.Rows(e.RowIndex).Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Shared by three grids. TimerScroll is paused while DataGridView1 scrolls and restarted at
    ''' the end.
    ''' </summary>
    Private Sub DataGridView1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles DataGridView1.Scroll, DataGridView2.Scroll, dgvSaldiBig.Scroll

        If sender.name = "DataGridView1" Then
            TimerScroll.Enabled = False
        End If
        If e.ScrollOrientation = ScrollOrientation.VerticalScroll AndAlso sender.name = "DataGridView1" Then
            ' When the top visible row carries the Chr(254) header marker, the row above it is
            ' resized one pixel up and back, and its saldo row resized to match.
            If DataGridView1.FirstDisplayedScrollingRowIndex > 1 AndAlso DataGridView1.Rows(DataGridView1.FirstDisplayedScrollingRowIndex).HeaderCell.Value = Chr(254) AndAlso DataGridView1.Rows.Count > 2 Then
                DataGridView1.Rows(DataGridView1.FirstDisplayedScrollingRowIndex - 1).Height += 1
                DataGridView1.Rows(DataGridView1.FirstDisplayedScrollingRowIndex - 1).Height -= 1
                dgvSaldiBig_AutoResizeRow(DataGridView1.FirstDisplayedScrollingRowIndex - 1)
            End If
        End If
        ' DataGridView2 is kept at its first row, so vertical scrolling there has no effect.
        If sender.name = "DataGridView2" AndAlso e.ScrollOrientation = ScrollOrientation.VerticalScroll Then
            DataGridView2.FirstDisplayedScrollingRowIndex = 0
        End If
        Try
            ' Vertical scrolling is mirrored both ways between DataGridView1 and dgvSaldiBig while
            ' the saldo grid is visible; DataGridView1 only follows if the target row is visible.
            If dgvSaldiBig.Visible AndAlso dgvSaldiBig.Rows.Count >= DataGridView1.FirstDisplayedScrollingRowIndex AndAlso sender.name = "DataGridView1" AndAlso e.ScrollOrientation = ScrollOrientation.VerticalScroll Then dgvSaldiBig.FirstDisplayedScrollingRowIndex = DataGridView1.FirstDisplayedScrollingRowIndex
            If dgvSaldiBig.Visible AndAlso dgvSaldiBig.Rows.Count >= DataGridView1.FirstDisplayedScrollingRowIndex AndAlso sender.name = "dgvSaldiBig" AndAlso e.ScrollOrientation = ScrollOrientation.VerticalScroll AndAlso DataGridView1.Rows(dgvSaldiBig.FirstDisplayedScrollingRowIndex).Visible Then DataGridView1.FirstDisplayedScrollingRowIndex = dgvSaldiBig.FirstDisplayedScrollingRowIndex
        Catch ex As Exception

        End Try
        Try
            ' Horizontal offsets are copied between DataGridView2 and DataGridView1 so their
            ' columns stay aligned.
            If sender.name = "DataGridView2" AndAlso e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then
                DataGridView1.HorizontalScrollingOffset = e.NewValue
            End If
            If DataGridView1.Columns.Count > 0 Then
                Dim FastDisplayedCell = DataGridView1.Columns(0).Width
                If sender.name = "DataGridView1" AndAlso DataGridView2.RowCount > 0 AndAlso e.ScrollOrientation = ScrollOrientation.HorizontalScroll OrElse sender.name = "DataGridView1" AndAlso DataGridView2.RowCount > 0 AndAlso e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then
                    DataGridView2.HorizontalScrollingOffset = e.NewValue
                End If

            End If
            Try
                ' After any scroll the headcounts are recalculated for all columns.
                CountPeople("Oversigt", -1, -1, True)
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try

        If sender.name = "DataGridView1" Then
            TimerScroll.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Over a column header this shows that column's header tooltip, with a 30-second display and
    ''' almost no delay.
    ''' </summary>
    Private Sub DataGridView1_CellMouseEnter(sender As System.Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellMouseEnter
        If e.RowIndex = -1 Then
            ToolTip4.RemoveAll()
            If e.RowIndex = -1 AndAlso e.ColumnIndex > -1 Then
                ToolTip4.SetToolTip(DataGridView1, String.Empty)
                ToolTip4.AutoPopDelay = 30000
                ToolTip4.InitialDelay = 1
                ToolTip4.ReshowDelay = 1
                ToolTip4.ShowAlways = True
                ToolTip4.SetToolTip(sender, DataGridView1.Columns(e.ColumnIndex).HeaderCell.ToolTipText)
            End If
        End If


        ' Holding Ctrl over a data cell whose row header Tag is numeric shows the wish-plan text
        ' for that cell, if there is any.
        If e.ColumnIndex > -1 AndAlso e.RowIndex > -1 AndAlso IsNumeric(DataGridView1.Rows(e.RowIndex).HeaderCell.Tag) AndAlso My.Computer.Keyboard.CtrlKeyDown Then
            Dim ToolWh As String = ""
            ToolTip1.RemoveAll()
            If CellWhisText IsNot Nothing Then
                ' CellWhisText is indexed as (column, row), the same order as the grid's cell
                ' indexer.
                If CellWhisText(e.ColumnIndex, e.RowIndex) IsNot Nothing AndAlso CellWhisText(e.ColumnIndex, e.RowIndex) <> "" Then
                    ToolWh = ToolWh & "Tekst fra ØnskePlan:" & vbNewLine & CellWhisText(e.ColumnIndex, e.RowIndex)
                    ToolTip1.SetToolTip(DataGridView1, String.Empty)
                    ToolTip1.AutoPopDelay = 3000
                    ToolTip1.InitialDelay = 100
                    ToolTip1.ReshowDelay = 100
                    ToolTip1.ShowAlways = True
                    ToolTip1.SetToolTip(DataGridView1, ToolWh)
                End If
            End If
        End If
    End Sub

    Private Sub Back_Click(sender As Object, e As EventArgs) Handles Tilbage.Click
    End Sub

    Private Sub Forward_Click(sender As Object, e As EventArgs) Handles Frem.Click
    End Sub


    Private Sub FarveFunktionChecked_CheckedChanged(sender As Object, e As EventArgs) Handles FarveFunktionChecked.CheckedChanged
        ' The pill control mirrors the checkbox. The overview is only reloaded and the setting
        ' saved once the grid has columns.
        If pillFarveFunktion IsNot Nothing Then pillFarveFunktion.IsActive = FarveFunktionChecked.Checked
        If DataGridView1.ColumnCount <> 0 Then
            Plan_new_Oversigt_Load(1, 0, False, True)
            Write_value_to_txt("Oversigt_Color_Function", CStr(FarveFunktionChecked.Checked))
        End If
    End Sub
    ''' <summary>
    ''' Handles both checkboxes and keeps at least one of them checked. Unchecking the last one
    ''' checks the other, which raises this handler again for the real update.
    ''' </summary>
    Private Sub VisArbejdstider_CheckedChanged(sender As Object, e As EventArgs) Handles VisArbejdstider.CheckedChanged, VisFunktioner.CheckedChanged
        If pillVisArbejdstider IsNot Nothing Then pillVisArbejdstider.IsActive = VisArbejdstider.Checked
        If pillVisFunktioner IsNot Nothing Then pillVisFunktioner.IsActive = VisFunktioner.Checked
        If DataGridView1.ColumnCount <> 0 AndAlso LoadPage = False Then
            If VisArbejdstider.Checked = False AndAlso VisFunktioner.Checked = False Then
                If sender.name = "VisArbejdstider" Then
                    VisFunktioner.Checked = True
                Else
                    VisArbejdstider.Checked = True
                End If
            Else
                ' In each group of three, row-1 is the function row and row is the time row; the
                ' saldo grid rows are resized to match each change.
                For row As Integer = 1 To DataGridView1.Rows.Count - 1 Step 3
                    ' A time row is shown only when times are on and its function row is visible.
                    If VisArbejdstider.Checked = True AndAlso DataGridView1.Rows(row - 1).Visible Then
                        DataGridView1.Rows(row).Visible = True
                        dgvSaldiBig_AutoResizeRow(row)
                    Else
                        DataGridView1.Rows(row).Visible = False
                        dgvSaldiBig_AutoResizeRow(row)
                    End If
                    If VisFunktioner.Checked = True Then
                        ' With functions off the function row is collapsed to 4 pixels rather than
                        ' hidden, so the group stays together.
                        DataGridView1.Rows(row - 1).Height = 20
                        DataGridView1.AutoResizeRow(row - 1)
                        dgvSaldiBig_AutoResizeRow(row - 1)
                    Else
                        DataGridView1.Rows(row - 1).Height = 4
                        dgvSaldiBig_AutoResizeRow(row - 1)
                    End If
                Next
                ' Both choices are saved, so the next load of the overview uses the same view.
                Write_value_to_txt("Oversigt_Show_Time", CStr(VisArbejdstider.Checked))
                Write_value_to_txt("Oversigt_Show_Funktion", CStr(VisFunktioner.Checked))
            End If

        End If

    End Sub
    ''' <summary>
    ''' Changing the colour option only needs a repaint, done with Refresh.
    ''' </summary>
    Private Sub VisFarverForArbejdstid_CheckedChanged(sender As Object, e As EventArgs) Handles VisFarverForArbejdstid.CheckedChanged
        If pillFarveArbejdstid IsNot Nothing Then pillFarveArbejdstid.IsActive = VisFarverForArbejdstid.Checked
        If DataGridView1.ColumnCount <> 0 Then
            DataGridView1.Refresh()
            Write_value_to_txt("Oversigt_Show_Color_Time", CStr(VisFarverForArbejdstid.Checked))
            ' Colours for working hours need the time rows, so turning colours on also checks
            ' VisArbejdstider, which shows those rows through its own handler.
            If VisArbejdstider.Checked = False AndAlso VisFarverForArbejdstid.Checked = True Then
                VisArbejdstider.Checked = True
            End If
        End If
    End Sub

End Class
