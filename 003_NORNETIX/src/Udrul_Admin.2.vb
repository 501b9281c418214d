' Computes one person's norm and balance figures for a chosen day, and keeps the code-editing
' grid's keys and time cells in order. BackgroundWorker2_DoWork takes the worker argument and
' packs that person's rows into an Angiv array. It moves the date forward when the person is not
' employed on it, and asks a Norm object for the result. When PlanAnsatSD is set, it also passes a
' copied grid to GetSaldiFromTest. BackgroundWorker2_Completed reads the returned
' ArgumentTypeUserCode to show the norm hours and rebuild DGVSaldi. The MTTKoderRetteDGV handlers
' route Enter to GemKoder and reformat time columns 1 and 2 after editing.
Partial Public Class Udrul_Admin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Passed to GetNormForId2 as its eleventh argument; as a Boolean field it is False until
    ''' assigned.
    ''' </summary>
    Dim CountSaldi As Boolean

    Private Sub BackgroundWorker2_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)

        Dim gArgument As Plan_new_OversigtLon.ArgumentTypeUserCode = DirectCast(e.Argument, Plan_new_OversigtLon.ArgumentTypeUserCode)

        Dim brugerId As Integer = gArgument.Id1

        Dim Angiv(1, 3) As String
        ' Week index of the current DataGridView2 column, assuming seven columns per week: column
        ' 9 gives Floor(9/7) = 1.
        Dim antaluger As Integer = Math.Floor(DataGridView2.CurrentCell.ColumnIndex / 7)

        ' Day offset from DateTimePicker3: column Tag minus one plus seven per week; Tag 3 in week
        ' 1 gives 2 + 7 = 9 days.
        Dim dagOffset As Object = gArgument.DGV1.Columns(gArgument.DGV1.CurrentCell.ColumnIndex).Tag - 1 + (antaluger * 7)
        Dim IndtastetDato = DateTimePicker3.Value.AddDays(gArgument.DGV1.Columns(gArgument.DGV1.CurrentCell.ColumnIndex).Tag - 1 + (antaluger * 7))

        IndtastetDato = IndtastetDato

        Dim NormParm As New Norm.NormParameter
        NormParm.Plannr = CInt(Udrul_Admin.Plannr)

        ' Fixed weekend window, split into from-day 5 at 15:00 and to-day 1 at 07:00.
        Dim args As String() = "5|15:00|1|07:00".Split("|")

        NormParm.WeekendCountFromDay = args(0)
        NormParm.WeekendCountFromTime = args(1)
        NormParm.WeekendCountToDay = args(2)
        NormParm.WeekendCountToTime = args(3)

        ' For id 42 this starts as ",[42]||"; each row after the first adds a "|" separator even
        ' when the row itself is rejected.
        Dim TimerString As String = "," & "[" & brugerId & "]||"
        Dim harAnden As Boolean = False
        For Linie As Integer = 0 To (gArgument.DGV.Rows.Count - 1)
            If Linie > 0 Then
                TimerString += "|"
            End If
            ' Runs before the cells are compared with "" and given .replace below, which needs
            ' string values.
            TommeCellerSomTekst(gArgument.DGV, Linie)

            ' A row is accepted in three shapes: both times numeric once colons are removed, plus
            ' a code; both times blank, plus a code; or a three-character numeric Fra with blank
            ' Til, plus a code.
            If (
                (IsNumeric(gArgument.DGV.Rows(Linie).Cells("Fra").Value.replace(":", "")) AndAlso IsNumeric(gArgument.DGV.Rows(Linie).Cells("Til").Value.replace(":", "")) AndAlso gArgument.DGV.Rows(Linie).Cells("Kode").Value <> "") _
               OrElse
                (gArgument.DGV.Rows(Linie).Cells("Fra").Value = "" AndAlso gArgument.DGV.Rows(Linie).Cells("Til").Value = "" AndAlso gArgument.DGV.Rows(Linie).Cells("Kode").Value <> "") _
                OrElse
                (IsNumeric(gArgument.DGV.Rows(Linie).Cells("Fra").Value.replace(":", "")) AndAlso gArgument.DGV.Rows(Linie).Cells("Fra").Value.ToString.Length = 3 AndAlso gArgument.DGV.Rows(Linie).Cells("Til").Value = "" AndAlso gArgument.DGV.Rows(Linie).Cells("Kode").Value <> "")
            ) Then
                ' Wrapping the code in dashes makes the match whole-code only, so "01" does not
                ' match inside "-001-", while 001, 002, 099 and ØNSKE are left out.
                If InStr("-001-002-099-ØNSKE-", "-" & gArgument.DGV.Rows(Linie).Cells("Kode").Value.ToString & "-") = 0 Then
                    ' Colons are removed from the times and backslashes from the code: 07:00,
                    ' 15:00 and ABC become "0700|1500|ABC".
                    TimerString += gArgument.DGV.Rows(Linie).Cells("Fra").Value.ToString.Trim.Replace(":", "") _
                    & "|" & gArgument.DGV.Rows(Linie).Cells("Til").Value.ToString.Trim.Replace(":", "") _
                    & "|" & gArgument.DGV.Rows(Linie).Cells("Kode").Value.ToString.Trim.Replace("\", "")
                End If

            End If
            ' harAnden becomes True at the first row with two numeric times and a code longer than
            ' two characters that is not 001.
            If Not harAnden AndAlso
                IsNumeric(gArgument.DGV.Rows(Linie).Cells("Fra").Value.replace(":", "")) AndAlso IsNumeric(gArgument.DGV.Rows(Linie).Cells("Til").Value.replace(":", "")) _
               AndAlso gArgument.DGV.Rows(Linie).Cells("Kode").Value <> "" _
               AndAlso gArgument.DGV.Rows(Linie).Cells("Kode").Value.ToString.Length > 2 _
               AndAlso gArgument.DGV.Rows(Linie).Cells("Kode").Value.ToString <> "001" Then
                harAnden = True
            End If

        Next

        Dim PersonNorm As Object = New SingleUser

        ' Fills the late-bound PersonNorm, whose PlanAnsat, PlanAnsatSD, inst, AfsCode and Tjnr
        ' are read below.
        GetSingelUserFromId1(PersonNorm, brugerId)

        ' When Ansat_denne_dag does not answer "Ja", the first PlanAnsat entry for this plan whose
        ' field 2 is not before today's datotodate value moves the date. The new date is the first
        ' day of the week of that entry's field 1, plus dagOffset + 7, so an offset of 9 lands 16
        ' days in.
        If Ansat_denne_dag(Udrul_Admin.Plannr, PersonNorm.PlanAnsat, datotodate(IndtastetDato), "") <> "Ja" Then
            ' PlanAnsat is comma-separated entries, each pipe-separated with the plan number in
            ' field 0.
            Dim PlanAnsatArray As String() = PersonNorm.PlanAnsat.ToString.Split(",")
            For InnerLoop As Integer = 0 To PlanAnsatArray.Length - 1
                Dim InnerPlanAnsatArray As String() = PlanAnsatArray(InnerLoop).Split("|")
                If PlanAnsatArray(InnerLoop) <> "" AndAlso InnerPlanAnsatArray(0) = Udrul_Admin.Plannr AndAlso InnerPlanAnsatArray(2) >= datotodate(Date.Now) Then
                    IndtastetDato = datetodato(InnerPlanAnsatArray(1), "")
                    IndtastetDato = FindFirstDateInWeek(IndtastetDato).AddDays(dagOffset + 7)
                    Exit For
                End If
            Next
        End If


        ' Angiv row 0 holds the date, the times and "W". Trim removes only pipes at the ends, so
        ' ",[42]||0700|1500|ABC|" becomes ",[42]||0700|1500|ABC,".
        Angiv(0, 0) = datotodate(IndtastetDato)
        Angiv(0, 1) = TimerString.Trim("|"c) & ","
        Angiv(0, 2) = "W"

        ' The date goes in both as a short date string and through datotodate.
        Dim gemmenormobj = New Norm(
                                    ParameterGrouddata.Lokalnogle,
                                    IndtastetDato.ToShortDateString,
                                    ParameterMttKoder_Helligdage.MTTKoder,
                                    NormParm,
                                    Nothing,
                                    False,
                                                "",
                                    datotodate(IndtastetDato.ToShortDateString),
                                    brugerId,
                                    0,
                                    0,
                                    "")
        Dim ggruppe As String = PersonNorm.PlanAnsat
        Dim mFordelUdMedlemmer As String = 0

        Dim uu As Object = gemmenormobj.GetNormForId2(
                                                ParameterGrouddata.Lokalnogle,
                                                PersonNorm,
                                                datotodate(IndtastetDato),
                                                "xx",
                                                30000101,
                                                0,
                                                0, Angiv, True, CountSaldi, True)


        Dim GemPersonNorm As Norm.ReturnStruct
        ' A Nothing result is replaced by an empty ReturnStruct, so the completion handler still
        ' reads AktuelIUgen from it.
        If uu Is Nothing Then
            GemPersonNorm = New Norm.ReturnStruct
        Else
            GemPersonNorm = DirectCast(uu, Norm.ReturnStruct)
        End If
        Dim PersonNorm_AktuelIUgen = 0

        Dim nTimerChar As Decimal = 7.4D

        Dim result As Object = New Object

        ' Balances are only computed when PlanAnsatSD is non-empty. Columns are cloned and row
        ' values copied into a detached grid, so GetSaldiFromTest works on a copy.
        ' AllowUserToAddRows is False so the copy gets no blank new row.
        If PersonNorm.PlanAnsatSD <> "" Then
            Dim dgvTempSaldi = New DataGridView
            dgvTempSaldi.Columns.Clear()
            dgvTempSaldi.AllowUserToAddRows = False
            For Each column As DataGridViewColumn In gArgument.DGV.Columns
                dgvTempSaldi.Columns.Add(DirectCast(column.Clone(), DataGridViewColumn))
            Next
            For Counter As Integer = 0 To (gArgument.DGV.Rows.Count - 1)
                dgvTempSaldi.Rows.Add(gArgument.DGV.Rows(Counter).Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value).ToArray())
            Next

            ' The calculation rule passed in is looked up from PlanAnsatSD for the chosen date.
            result = GetSaldiFromTest(dgvTempSaldi, datotodate(IndtastetDato), PersonNorm.inst, PersonNorm.AfsCode, PersonNorm.Tjnr, findBeregningsRegel(datotodate(IndtastetDato), PersonNorm.PlanAnsatSD), -1, Nothing, Nothing, False)
        End If

        ' Without balances, result is a plain Object whose ToString has no Chr(255), so Result
        ' holds one element and the completion loop adds no rows for it.
        Dim em = New ArgumentTypeUserCode With {
        .PersonNorm = GemPersonNorm,
        .Result = result.ToString.Split(Chr(255))
                    }
        e.Result = em
    End Sub

    Private Sub BackgroundWorker2_Completed(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Try
            ' A Nothing result, or one cast from Nothing, ends here without touching the labels or
            ' grid.
            Dim em As ArgumentTypeUserCode = e.Result
            If em Is Nothing Then
                Return
            End If

            NormtimerLabel.Visible = False
            NormLabel.Visible = False
            ' AktuelIUgen is divided by 1000 and shown with two decimals: 37000 shows as 37 with
            ' two decimals. The label is then placed directly right of NormLabel.
            NormtimerLabel.Text = FormatNumber(em.PersonNorm.AktuelIUgen / 1000, 2)
            NormtimerLabel.Left = NormLabel.Left + NormLabel.Width
            NormtimerLabel.Visible = True
            NormLabel.Visible = True

            ' The balance grid is rebuilt from scratch with three fixed-width columns each time.
            DGVSaldi.Columns.Clear()
            DGVSaldi.Rows.Clear()
            DGVSaldi.ColumnHeadersHeight = 20
            DGVSaldi.Columns.Add("Navn", "Navn")
            DGVSaldi.Columns.Add("Optj", "Optj")
            DGVSaldi.Columns.Add("Forbr.", "Forbr.")
            DGVSaldi.Columns("Navn").Width = 70
            DGVSaldi.Columns("Optj").Width = 35
            DGVSaldi.Columns("Forbr.").Width = 35
            ' Result(0) holds "#"-separated entries, each "name|earned|used".
            Dim temparr As String() = em.Result(0).ToString.Split("#")

            ' Hidden while filling; the Catch makes it visible again and shows the inner
            ' exception's message when there is one.
            DGVSaldi.Visible = False
            For Loop1 As Integer = 0 To temparr.Length - 1
                If temparr(Loop1) <> "" Then
                    Dim temparr2 As String() = temparr(Loop1).Split("|")

                    If temparr2.Length > 1 Then
                        ' An entry becomes a row only when it has a name and a nonzero earned or
                        ' used value; the "0,00" checks match a comma decimal separator.
                        If (temparr2(0) <> "" AndAlso temparr2(1) <> "0" AndAlso temparr2(1) <> "0,00" AndAlso temparr2(1) <> "") OrElse (temparr2(0) <> "" AndAlso temparr2(2) <> "0" AndAlso temparr2(2) <> "0,00" AndAlso temparr2(2) <> "") Then
                            ' Values are divided by 60: 450 shows as 7,50. Zero results become
                            ' blank, and the minus sign is dropped from the used value.
                            Dim optjent As String = FormatNumber(CDbl(temparr2(1)) / 60, 2)
                            Dim forbrugt As String = FormatNumber(CDbl(temparr2(2)) / 60, 2)
                            If optjent = "0,00" Then optjent = ""
                            If forbrugt = "0,00" Then forbrugt = ""
                            DGVSaldi.Rows.Add(temparr2(0),
                                              optjent,
                                              forbrugt.Replace("-", "")
                                              )
                        End If
                    End If
                End If
            Next
            DGVSaldi.Visible = True
        Catch ex As Exception
            DGVSaldi.Visible = True
            MsgBox(If(ex.InnerException, ex).Message)
        End Try
    End Sub

    Private Sub MTTKoderRetteDGV_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles MTTKoderRetteDGV.CellValueChanged
    End Sub

    Private Sub MTTKoderRetteDGV_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles MTTKoderRetteDGV.EditingControlShowing
        Try
            ' The editing control can be reused between edits, so the handlers are removed before
            ' being added to keep each one attached once.
            RemoveHandler e.Control.KeyPress, AddressOf MTTKoderRetteDGV_txtTelNo_KeyPress
            RemoveHandler e.Control.KeyUp, AddressOf MTTKoderRetteDGV_KeyUp
        Catch ex As Exception

        End Try
        AddHandler e.Control.KeyPress, AddressOf MTTKoderRetteDGV_txtTelNo_KeyPress
        AddHandler e.Control.KeyUp, AddressOf MTTKoderRetteDGV_KeyUp
    End Sub

    ''' <summary>
    ''' Enter in a cell being edited saves the codes, as Enter on the grid does.
    ''' </summary>
    Private Sub MTTKoderRetteDGV_KeyUp(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then GemKoder.PerformClick()
    End Sub

    ''' <summary>
    ''' This runs on CellEndEdit and CellContentClick. Time columns 1 and 2 are normalised with FormaterTid.
    ''' </summary>
    Private Sub MTTKoderRetteDGV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles MTTKoderRetteDGV.CellEndEdit, MTTKoderRetteDGV.CellContentClick
        ' Under Mono a line typed into the new row is still the new row here, and its cells read as empty.
        If e.RowIndex = MTTKoderRetteDGV.NewRowIndex Then Exit Sub
        ' Uses the current cell rather than the event's column, reformatting time columns 1 and 2
        ' in place with FormaterTid.
        If MTTKoderRetteDGV.CurrentCellAddress.X = 1 Or MTTKoderRetteDGV.CurrentCellAddress.X = 2 Then
            MTTKoderRetteDGV.Rows(MTTKoderRetteDGV.CurrentCellAddress.Y).Cells(MTTKoderRetteDGV.CurrentCellAddress.X).Value = FormaterTid(MTTKoderRetteDGV.Rows(MTTKoderRetteDGV.CurrentCellAddress.Y).Cells(MTTKoderRetteDGV.CurrentCellAddress.X).Value)
        End If
        ' The column 6 check only runs when DataGridViewProject has rows; a Nothing value counts
        ' as empty.
        If e.ColumnIndex = 6 Then
            If DataGridViewProject.Rows.Count > 0 Then
                Dim lastkode As String = ""
                If MTTKoderRetteDGV.Rows(MTTKoderRetteDGV.CurrentCellAddress.Y).Cells(6).Value IsNot Nothing Then
                    lastkode = MTTKoderRetteDGV.Rows(MTTKoderRetteDGV.CurrentCellAddress.Y).Cells(6).Value.ToString.Trim
                End If
                If lastkode <> "" Then
                    If MTTKoderRetteDGV.Rows(MTTKoderRetteDGV.CurrentCellAddress.Y).Cells(6).Value = "" Then
                        MTTKoderRetteDGV.Rows(MTTKoderRetteDGV.CurrentCellAddress.Y).Cells(6).Value = lastkode
                        MsgBox("Ikke en gyldig betaler!!")
                        DataGridViewProject.Visible = False
                    End If

                End If
            End If
        End If
    End Sub


    Private Sub MTTKoderRetteDGV_CellContentClick_2(sender As Object, e As KeyPressEventArgs) Handles MTTKoderRetteDGV.KeyPress
        ' Character 13 is Enter, which saves the codes through GemKoder, as the editing-control
        ' KeyUp handler does.
        If Asc(e.KeyChar) = 13 Then
            GemKoder.PerformClick()
        End If
    End Sub

End Class
