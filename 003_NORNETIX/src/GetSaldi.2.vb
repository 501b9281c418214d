' Builds a detached, one-row grid of balance figures for one employee on a background worker
' thread and hands it back as the worker's result. BackgroundWorker1_DoWork copies only the column
' names and headers from the grid passed in the argument, then branches on the argument's Type.
' The SHF branch tallies entries returned by SHFDaysFunction.SHFSaldi. OmsorgSenior, 6Ferie, Ferie
' and Afsp each parse the JSON text from calculateBalance and read fixed paths from it. Each
' branch writes formatted figures into a row and puts detail text, such as "Opgjort" settlement
' figures or planned-event lists from GetPlannedEventsV2, into cell tooltips.
Imports NORNETIX.Common.DagligeTools
Imports NORNETIX.Common.EasyTools
Imports System.Data.SqlClient
Imports NORNETIX.Common.GetFravearTools
Imports System.ComponentModel
Imports NORNETIX.Common
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Module GetSaldi

    ''' <summary>
    ''' Runs as the worker's DoWork handler. The finished grid goes out through e.Result. A Type
    ''' matching none of the branches yields a grid with columns but no rows.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' e.Argument is assigned to ArgumentType without an explicit cast, so any other argument
        ' type fails here at run time.
        Dim p As ArgumentType = e.Argument

        ' The grid is never placed on a form. Turning off AllowUserToAddRows keeps the new-row
        ' placeholder out, so Rows.Count - 1 below always points at the row just added.
        Dim DGV2 As New DataGridView
        DGV2.AllowUserToAddRows = False
        ' Only Name and HeaderText are copied. Rows are filled by position, so the column order of
        ' p.DGV decides which column each value lands in.
        For i = 0 To p.DGV.Columns.Count - 1
            DGV2.Columns.Add(p.DGV.Columns(i).Name, p.DGV.Columns(i).HeaderText)
        Next
        If p.Type = "SHF" Then

            '0.0 SHFNormal
            Dim ShfData As New SHFDaysFunction.SHFStructure
            ' Each element of AlleHelligdage is read as "|"-separated text. Field 0 is a day's
            ' date, field 2 its text, field 4 a planned date or "0", and field 7 a latest-planning
            ' date.
            ShfData = SHFDaysFunction.SHFSaldi(p)
            Dim TotalSHFNormal As Integer = 0
            Dim alle As String = ""
            Dim TotalBooket As Integer = 0
            Dim bok As String = ""
            Dim TotalPaid As Integer = 0
            Dim betalt As String = ""
            Dim notPlaned As String = ""
            Dim TotalNotPlaned As Integer = 0
            Dim warning As String = ""
            ' When the list is Nothing, no row is added at all and the grid comes back empty.
            If Not ShfData.AlleHelligdage Is Nothing Then
                For i = 0 To ShfData.AlleHelligdage.Length - 1
                    Dim tem() As String = ShfData.AlleHelligdage(i).ToString.Split("|")
                    ' Elements that split into a single field are skipped. Any element with more
                    ' fields is read up to index 7, so it needs at least eight fields.
                    If tem.Length > 1 Then
                        TotalSHFNormal = TotalSHFNormal + 1

                        ' A "0" in field 4 marks the day as not yet planned. The tooltip then
                        ' shows the latest-planning date from field 7 instead of a planned date.
                        If tem(4) = "0" Then
                            alle = alle + CStr(DatoHelper.datetodato(tem(0), "")) + " " + tem(2) & " #### Planlægges senest: " & CStr(DatoHelper.datetodato(tem(7), "")) & " ####" + vbNewLine
                            ' An unplanned day whose field 7 compares below the converted date 56
                            ' days from now is also listed in the warning tooltip and counted in
                            ' TotalNotPlaned.
                            If tem(7) < DatoHelper.datotodate(CStr(Now.AddDays(56))) Then
                                warning = warning + CStr(DatoHelper.datetodato(tem(0), "")) + " " + tem(2) & " #### Planlægges senest: " & CStr(DatoHelper.datetodato(tem(7), "")) & " ####" + vbNewLine
                                TotalNotPlaned = TotalNotPlaned + 1
                            End If

                        Else
                            alle = alle + CStr(DatoHelper.datetodato(tem(0), "")) + " " + tem(2) & " Planlagt: " & CStr(DatoHelper.datetodato(tem(4), "")) + vbNewLine
                        End If
                        ' Booked count and booked list are the complement of the unplanned test
                        ' above: every counted day lands in exactly one of bok or notPlaned.
                        If tem(4) <> "0" Then
                            TotalBooket = TotalBooket + 1
                            bok = bok + CStr(DatoHelper.datetodato(tem(0), "")) + " " + tem(2) & " Planlagt: " & CStr(DatoHelper.datetodato(tem(4), "")) + vbNewLine
                        Else
                            notPlaned = notPlaned + CStr(DatoHelper.datetodato(tem(0), "")) + " " + tem(2) & "#### Planlægges senest: " & CStr(DatoHelper.datetodato(tem(7), "")) & " ####" + vbNewLine
                        End If
                        ' A day counts as paid when its raw text contains "PaidOut" anywhere,
                        ' independently of whether it is planned.
                        If InStr(ShfData.AlleHelligdage(i), "PaidOut") Then
                            TotalPaid = TotalPaid + 1
                            betalt = betalt + CStr(DatoHelper.datetodato(tem(0), "")) + " " + tem(2) & " Planlagt: " & CStr(DatoHelper.datetodato(tem(4), "")) + vbNewLine
                        End If
                    End If
                Next
                ' notPlanned counts all unplanned days, while TotalNotPlaned counts only those due
                ' within the 56-day window. For example, 5 days with 3 booked give 2 here, of
                ' which perhaps 1 is in the warning count.
                Dim notPlanned As Integer = TotalSHFNormal - TotalBooket
                Dim tempDato As String = "Dec "
                Dim tempDato2 As String = "Jun "
                ' Characters 4–7 of p.Dat's text are taken as month and day, and characters 2–3 as
                ' a two-digit year. For "20240315", 0315 is below 1001, so the label becomes "Dec
                ' 23 - Jun 24". For "20241115" it becomes "Dec 24 - Jun 25".
                If CDbl(p.Dat.ToString.Substring(4, 4)) < 1001 Then
                    ' CInt drops a leading zero, so "05" minus one yields "4" rather than "04".
                    tempDato = tempDato + CStr(CInt(p.Dat.ToString.Substring(2, 2)) - 1)
                    tempDato2 = tempDato2 + p.Dat.ToString.Substring(2, 2)
                Else
                    tempDato = tempDato + p.Dat.ToString.Substring(2, 2)
                    tempDato2 = tempDato2 + CStr(CInt(p.Dat.ToString.Substring(2, 2)) + 1)
                End If
                ' Cells 2 to 6 hold total, booked, paid, unplanned and unplanned-within-56-days,
                ' matching the tooltips set below.
                If TotalSHFNormal > 0 Then
                    DGV2.Rows.Add(p.Id1, tempDato + " - " + tempDato2, TotalSHFNormal, TotalBooket, TotalPaid, notPlanned, TotalNotPlaned)
                Else
                    ' With no counted days, the row carries only the Id and blanks. The tooltips
                    ' below are still set, all to empty text.
                    DGV2.Rows.Add(p.Id1, "", "", "", "", "")
                End If
                DGV2.Rows(DGV2.Rows.Count - 1).Cells(2).ToolTipText = alle
                DGV2.Rows(DGV2.Rows.Count - 1).Cells(3).ToolTipText = bok
                DGV2.Rows(DGV2.Rows.Count - 1).Cells(4).ToolTipText = betalt
                DGV2.Rows(DGV2.Rows.Count - 1).Cells(5).ToolTipText = notPlaned
                DGV2.Rows(DGV2.Rows.Count - 1).Cells(6).ToolTipText = warning


            End If
        ElseIf p.Type = "OmsorgSenior" Then
            ' The text calculateBalance returns for this type, institution codes, employee and
            ' date is parsed as a JSON object. A missing section makes SelectToken return Nothing,
            ' and the next member access on it throws.
            Dim Indhold = JObject.Parse(CStr(calculateBalance(p.Type, p.TopInst, p.Inst, p.AfdCode, p.EmployeeId, p.Dat)))
            Dim senior As JToken = Indhold.SelectToken("seniorHours")
            Dim settlement As JToken = senior.SelectToken("settlement")
            Dim settlement_date As String = settlement.SelectToken("date")
            Dim settlement_balance As Decimal = settlement.SelectToken("balance")
            Dim settlement_balancePostReg As Decimal = settlement.SelectToken("balancePostRegulated")
            Dim event_planned As Decimal = senior.SelectToken("eventSums").SelectToken("planned")
            Dim endOfYear_balance As Decimal = senior.SelectToken("endOfYear").SelectToken("balance")
            Dim settlement_date_str As String = settlement_date.Substring(6, 2) + "/" + settlement_date.Substring(4, 2)
            Dim settlement_balancePostReg_str As String = FormatNumber(settlement_balancePostReg, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Dim event_planned_str As String = FormatNumber(event_planned, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Dim endOfYear_balance_str As String = FormatNumber(endOfYear_balance, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Dim senior_year As String = settlement_date.Substring(0, 4)
            Dim events As JToken = senior.SelectToken("events")
            Dim ToolTipTekst1 As String = CStr(GetPlannedEventsV2(events, p.Type, "All", False, -999999D))
            Dim care = Indhold.SelectToken("caredays")
            Dim settlementCare As JToken = care.SelectToken("settlement")
            Dim settlementBalancePostReg As Decimal = settlementCare.SelectToken("balancePostRegulated")
            Dim settlementBalance As Decimal = settlementCare.SelectToken("balance")

            Dim settlementCare_date As String = settlementCare.SelectToken("date")
            Dim settlementCare_balance As Decimal = settlementCare.SelectToken("balance")
            Dim settlementCare_balancePostReg As Decimal = settlementCare.SelectToken("balancePostRegulated")
            Dim event_plannedCare As Decimal = care.SelectToken("eventSums").SelectToken("planned")
            Dim endOfYear_balanceCare As Decimal = care.SelectToken("endOfYear").SelectToken("balance")
            Dim SettlementCare_date_str As String = settlementCare_date.Substring(6, 2) + "/" + settlementCare_date.Substring(4, 2)
            Dim settlementCare_balancePostReg_str As String = FormatNumber(settlementCare_balancePostReg, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Dim event_planned_str2 As String = FormatNumber(event_plannedCare, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Dim endOfYear_balance_strCare As String = FormatNumber(endOfYear_balanceCare, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Dim events2 As JToken = care.SelectToken("events")
            Dim ToolTipTekst2 As String = CStr(GetPlannedEventsV2(events2, p.Type, "All", False, -999999D))

            ' Columns 1–5 describe senior hours and columns 6–9 care days. Each group holds
            ' settlement date, post-regulated settlement, planned sum and end-of-year balance.
            DGV2.Rows.Add(p.Id1, settlement_date_str, settlement_balancePostReg_str, event_planned_str, endOfYear_balance_str, senior_year,
                           SettlementCare_date_str, settlementCare_balancePostReg_str, event_planned_str2, endOfYear_balance_strCare)
            ' Cells 2 and 7 display the post-regulated settlement, while their tooltips show the
            ' unregulated settlement balance after "Opgjort".
            DGV2.Rows(DGV2.Rows.Count - 1).Cells(2).ToolTipText = "Opgjort " + FormatNumber(settlement_balance, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            DGV2.Rows(DGV2.Rows.Count - 1).Cells(3).ToolTipText = ToolTipTekst1
            DGV2.Rows(DGV2.Rows.Count - 1).Cells(7).ToolTipText = "Opgjort " + FormatNumber(settlementCare_balance, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            DGV2.Rows(DGV2.Rows.Count - 1).Cells(8).ToolTipText = ToolTipTekst2
        ElseIf p.Type = "6Ferie" Then
            Dim Indhold = JObject.Parse(CStr(calculateBalance(p.Type, p.TopInst, p.Inst, p.AfdCode, p.EmployeeId, p.Dat)))
            Dim weekSix = Indhold.SelectToken("sixthVacationWeek")
            Dim settlement = weekSix.SelectToken("settlement")
            Dim settlementDate As String = settlement.SelectToken("date").ToString.Substring(0, 4)
            Dim settlement_datelong As String = CStr(settlement.SelectToken("date"))
            Dim endOfYear = weekSix.SelectToken("endOfYear")


            Dim settlement_balanceWO1 As Decimal = settlement.SelectToken("sixthVacationWeekWithoutSalary1")
            Dim settlement_balanceWO1PostReg As Decimal = settlement.SelectToken("sixthVacationWeekWithoutSalary1PostRegulated")
            Dim settlement_balanceWO2 As Decimal = settlement.SelectToken("sixthVacationWeekWithoutSalary2")
            Dim settlement_balanceWO2PostReg As Decimal = settlement.SelectToken("sixthVacationWeekWithoutSalary2PostRegulated")

            Dim settlement_WithSalary As Decimal = settlement.SelectToken("sixthVacationWeekWithSalary")
            Dim settlement_WithSalaryPostReg As Decimal = settlement.SelectToken("sixthVacationWeekWithSalaryPostRegulated")

            Dim settlement_weekSix As Decimal = settlement.SelectToken("sixthVacationWeek")
            Dim settlement_weekSixPostReg As Decimal = settlement.SelectToken("sixthVacationWeekPostRegulated")
            Dim endOfYear_weekSix As Decimal = endOfYear.SelectToken("sixthVacationWeek")
            Dim endOfYear_weekSixTransferred As Decimal = endOfYear.SelectToken("sixthVacationWeekTransferred")

            Dim settlement_transferredweekSixPostReg As Decimal = settlement.SelectToken("transferredSixthVacationWeekPostRegulated")
            Dim event_planned As Decimal = weekSix.SelectToken("eventSums").SelectToken("planned")
            Dim event_planned_str2 As String = FormatNumber(event_planned, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            ' transferredSixthVacationWeekPostRegulated fills the first balance column.
            Dim transferredWeekSixPostReg_str As String = FormatNumber(settlement_transferredweekSixPostReg, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            ' Despite the variable name, the value formatted here is
            ' sixthVacationWeekPostRegulated from the settlement, not the with-salary figure.
            Dim settlement_WithSalaryPostReg_str As String = FormatNumber(settlement_weekSixPostReg, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            ' The end-of-year column adds the year's sixth week and the transferred sixth week.
            ' For example, 3.5 and 1.5 give 5 shown with two decimals.
            Dim settlementWO As String = FormatNumber((endOfYear_weekSix + endOfYear_weekSixTransferred), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            ' This Decimal, and the sum on the next line, are turned into text by plain conversion
            ' rather than FormatNumber. They are therefore not padded to two decimals like the
            ' other columns.
            Dim settlementWithSalary As String = settlement_WithSalaryPostReg
            ' The two without-salary post-regulated balances are summed as Decimal before the
            ' conversion to text.
            Dim settlementWOPostReg As String = settlement_balanceWO1PostReg + settlement_balanceWO2PostReg
            Dim settlement_year As String = settlementDate
            Dim settlement_date As String = settlement_datelong.Substring(6, 2) + "/" + settlement_datelong.Substring(4, 2)
            Dim ToolTipTekst1 As String = ""
            Dim events As JToken = weekSix.SelectToken("events")
            ToolTipTekst1 = CStr(GetPlannedEventsV2(events, p.Type, "All", False, -999999D))
            Dim ComValue As JToken = Indhold.SelectToken("compensationHours")
            Dim ComBalance As String = FormatNumber(CDec(ComValue.SelectToken("endOfMonth").SelectToken("balance")), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Dim ComEvent As JToken = ComValue.SelectToken("events")
            ' CDec parses with the current culture. Swapping "." for "," matches cultures that
            ' read a comma as the decimal separator.
            Dim compensationSettlementBalance As Decimal = CDec(ComValue.SelectToken("settlement").SelectToken("balance").ToString.Replace(".", ","))
            Dim weekSixEvent As String = CStr(GetPlannedEventsV2(ComEvent, p.Type, "All", False, -999999D))

            ' Cell 7 receives the end-of-month compensation balance. Its tooltip, set below, adds
            ' the settlement balance and the compensation events.
            DGV2.Rows.Add(p.Id1, transferredWeekSixPostReg_str, settlement_WithSalaryPostReg_str, event_planned_str2, settlementWO, settlementWithSalary, settlementWOPostReg,
                                     ComBalance, settlement_year, settlement_date)
            ' Each "Opgjort" tooltip shows the unregulated settlement figure behind the
            ' post-regulated value in its cell. Cell 6 sums both without-salary parts.
            DGV2.Rows(DGV2.Rows.Count - 1).Cells(2).ToolTipText = "Opgjort " + FormatNumber(settlement_weekSix, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            DGV2.Rows(DGV2.Rows.Count - 1).Cells(5).ToolTipText = "Opgjort " + FormatNumber(settlement_WithSalary, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            DGV2.Rows(DGV2.Rows.Count - 1).Cells(6).ToolTipText = "Opgjort " + FormatNumber(settlement_balanceWO1 + settlement_balanceWO2, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            DGV2.Rows(DGV2.Rows.Count - 1).Cells(3).ToolTipText = ToolTipTekst1
            DGV2.Rows(DGV2.Rows.Count - 1).Cells(7).ToolTipText = "Opgjort " + FormatNumber(compensationSettlementBalance, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault) + vbCrLf + weekSixEvent

        ElseIf p.Type = "Ferie" Then
            ' The Ferie row combines vacationBalances with the sixthVacationWeek section of the
            ' same JSON, so both sections must be present.
            Dim Indhold = JObject.Parse(CStr(calculateBalance(p.Type, p.TopInst, p.Inst, p.AfdCode, p.EmployeeId, p.Dat)))
            Dim vacationBalances = Indhold.SelectToken("vacationBalances")
            Dim settlement = vacationBalances.SelectToken("settlement")
            Dim settlement_PayedVacationPostReg As Decimal = settlement.SelectToken("payedVacationPostRegulated")
            Dim settlement_datelong As String = CStr(settlement.SelectToken("date"))
            Dim settlement_balance As Decimal = settlement.SelectToken("payedVacationPostRegulated")

            Dim settlement_PayedVacation As Decimal = settlement.SelectToken("payedVacation")
            Dim settlement_transferredVacation As Decimal = settlement.SelectToken("transferredVacation")
            Dim settlement_notPayedVacationPostReg As Decimal = settlement.SelectToken("notPayedVacationPostRegulated")
            Dim settlement_notPayedVacation As Decimal = settlement.SelectToken("notPayedVacation")
            Dim remainingVacation = settlement.SelectToken("remainingVacation")
            Dim settlement_remainingVacationPostReg As Decimal = remainingVacation.SelectToken("remainingVacationPostRegulated")
            Dim remainingVacation_remainingVacation As Decimal = remainingVacation.SelectToken("remainingVacation")
            Dim endOfYear = vacationBalances.SelectToken("endOfYear")
            Dim endOfYear_transferredVacation As Decimal = endOfYear.SelectToken("transferredVacation")
            Dim endOfYear_balance As Decimal = endOfYear.SelectToken("balance")
            Dim endOfMonth = vacationBalances.SelectToken("endOfMonth")
            Dim endOfMonth_monthsearnings As Decimal = endOfMonth.SelectToken("earningsByEndOfMonth")
            Dim endOfMonth_monthsEndBalance As Decimal = endOfMonth.SelectToken("endOfMonthBalance")
            Dim endOfMonth_date As String = endOfMonth.SelectToken("date")
            Dim remaningBalance As Decimal = vacationBalances.SelectToken("remainingVacation").SelectToken("balance")
            Dim event_planned As Decimal = vacationBalances.SelectToken("eventSums").SelectToken("planned")
            Dim event_plannedStr As String = FormatNumber(event_planned, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Dim remaningBalanceStr As String = FormatNumber(remaningBalance, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Dim monthsearnings_str As String = FormatNumber(endOfMonth_monthsearnings, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Dim monthsearnings_trans_str As String = FormatNumber(endOfYear_transferredVacation, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Dim monthsearnings_balance_str As String = FormatNumber(CDec(settlement_PayedVacationPostReg + settlement_notPayedVacationPostReg), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Dim monthsearnings_payed_str As String = FormatNumber(endOfMonth_monthsEndBalance, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            ' The end-of-month date is shown as month/year. "20240331" becomes "03/24".
            Dim monthsearnings_date As String = endOfMonth_date.Substring(4, 2) + "/" + endOfMonth_date.Substring(2, 2)
            Dim endOfYearBalanceStr As String = FormatNumber(endOfYear_balance, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Dim settlement_PayedVacationPostStr As String = FormatNumber(settlement_PayedVacationPostReg, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Dim settlement_notPayedStr As String = FormatNumber(settlement_notPayedVacationPostReg, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Dim SixthVacationWeek = Indhold.SelectToken("sixthVacationWeek")
            Dim SixthVacationWeekSettlement = SixthVacationWeek.SelectToken("settlement")
            ' The year column comes from the sixth-week settlement date, not from the
            ' vacationBalances settlement date used for the day/month column.
            Dim VacationBalanceSettlementDate As String = SixthVacationWeekSettlement.SelectToken("date").ToString.Substring(0, 4)
            Dim SixthVacationWeekYear = SixthVacationWeek.SelectToken("endOfYear")
            Dim planSixth As Decimal = SixthVacationWeekYear.SelectToken("sixthVacationWeek")
            Dim transferSixth As Decimal = SixthVacationWeekYear.SelectToken("sixthVacationWeekTransferred")
            Dim monthsearnings_5 As String = FormatNumber(CDec(CDec(SixthVacationWeek.SelectToken("eventSums").SelectToken("planned"))), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            ' The sixth-week end-of-year column adds the year's sixth week and the transferred
            ' sixth week, as the 6Ferie branch does.
            Dim monthsearnings_6 As String = FormatNumber(CDec(planSixth + transferSixth), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Dim settlement_year As String = VacationBalanceSettlementDate
            Dim settlement_date As String = settlement_datelong.Substring(6, 2) + "/" + settlement_datelong.Substring(4, 2)
            Dim ToolTipTekst1 As String = ""
            Dim ToolTipTekst2 As String = ""
            Dim events As JToken = vacationBalances.SelectToken("events")
            ToolTipTekst2 = CStr(GetPlannedEventsV2(events, p.Type, "All", False, -999999D))
            Dim events2 As JToken = SixthVacationWeek.SelectToken("events")
            ToolTipTekst1 = CStr(GetPlannedEventsV2(events2, p.Type, "All", False, -999999D))

            ' The 15 values fill cells 0–14 in order. Cells 11 and 12 carry the sixth-week planned
            ' sum and end-of-year total, and cells 13 and 14 the year and settlement day/month.
            DGV2.Rows.Add(p.Id1, monthsearnings_balance_str, monthsearnings_trans_str, monthsearnings_str, remaningBalanceStr, event_plannedStr,
                          monthsearnings_payed_str, monthsearnings_date, endOfYearBalanceStr, settlement_PayedVacationPostStr, settlement_notPayedStr, monthsearnings_5, monthsearnings_6, settlement_year, settlement_date)

            ' Any exception while the tooltips are set is discarded. Tooltips set before the
            ' failure stay, and the row is still returned.
            Try


                ' Cell 11, the sixth-week planned column, gets the sixth-week events. Cell 5, the
                ' vacation planned column, gets the vacationBalances events.
                DGV2.Rows(DGV2.Rows.Count - 1).Cells(11).ToolTipText = ToolTipTekst1
                DGV2.Rows(DGV2.Rows.Count - 1).Cells(5).ToolTipText = ToolTipTekst2
                DGV2.Rows(DGV2.Rows.Count - 1).Cells(4).ToolTipText = "Opgjort " + FormatNumber(remainingVacation_remainingVacation, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                DGV2.Rows(DGV2.Rows.Count - 1).Cells(1).ToolTipText = "Opgjort " + FormatNumber(CDec(settlement_PayedVacation + settlement_notPayedVacation), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                DGV2.Rows(DGV2.Rows.Count - 1).Cells(2).ToolTipText = "Opgjort " + FormatNumber(settlement_transferredVacation, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)

            Catch ex As Exception

            End Try
        ElseIf p.Type = "Afsp" Then
            ' Indhold is typed Object, so every SelectToken call in this branch is resolved late
            ' at run time on the JSON tree that DeserializeObject returns.
            Dim Indhold As Object = Newtonsoft.Json.JsonConvert.DeserializeObject(CStr(calculateBalance(p.Type, p.TopInst, p.Inst, p.AfdCode, p.EmployeeId, p.Dat)))
            Dim leave = Indhold.SelectToken("leave")
            Dim settlement = leave.SelectToken("settlement")
            Dim settlement_date As String = settlement.SelectToken("date")
            Dim settlement_balance As Decimal = settlement.SelectToken("balance").ToString.Replace(".", ",")
            Dim settlement_balancePostReg As Decimal = settlement.SelectToken("balancePostRegulated").ToString.Replace(".", ",")
            Dim endOfMonth = leave.SelectToken("endOfMonth")
            Dim endOfMonth_Balance As Decimal = endOfMonth.SelectToken("balance").ToString.Replace(".", ",")
            Dim endOfMonth_criticalBalance As Decimal = endOfMonth.SelectToken("criticalBalance").ToString.Replace(".", ",")
            Dim endOfMonth_lostCriticalBalance As Decimal = endOfMonth.SelectToken("lostCriticalBalance").ToString.Replace(".", ",")
            Dim eventSums = leave.SelectToken("eventSums")
            Dim event_plannedEarnings As Decimal = eventSums.SelectToken("plannedEarnings").ToString.Replace(".", ",")
            Dim event_plannedSpends As Decimal = eventSums.SelectToken("plannedSpends").ToString.Replace(".", ",")
            Dim flex = Indhold.SelectToken("flex")
            Dim flex_balance As Decimal = flex.SelectToken("endOfMonth").SelectToken("balance").ToString.Replace(".", ",")
            Dim aftN = Indhold.SelectToken("aftenNat337")
            Dim aftn_balance As Decimal = aftN.SelectToken("endOfMonth").SelectToken("balance")

            ' This branch expects a dashed date such as "2024-04-30", cut to "30/04". The other
            ' branches cut an eight-digit date at other positions.
            Dim settlement_date_str As String = settlement_date.Substring(8, 2) + "/" + settlement_date.Substring(5, 2)
            Dim settlement_balancePostReg_str As String = FormatNumber(settlement_balancePostReg, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            ' The month column is built from p.Dat, not from the JSON: "20240315" gives "03/24".
            Dim monthBalance_str As String = p.Dat.ToString.Substring(4, 2) + "/" + p.Dat.ToString.Substring(2, 2)
            Dim balanceEndOFMonth_str As String = FormatNumber(endOfMonth_Balance, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Dim criticalBalance_str As String = FormatNumber(endOfMonth_criticalBalance, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Dim plannedEarnings_str As String = FormatNumber(event_plannedEarnings, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            ' The planned-spends sum is shown with its sign flipped, so -7.5 is displayed as 7.50.
            Dim plannedSpends_str As String = FormatNumber(CDec(-event_plannedSpends), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Dim FlexBalance_str As String = FormatNumber(flex_balance, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            ' Only the aftenNat337 balance is divided by 100 before formatting, so 750 is shown as
            ' 7.50.
            Dim aftn_str As String = FormatNumber(CDec(aftn_balance / 100), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Dim events = leave.SelectToken("events")
            Dim FlexEvents = flex.SelectToken("events")
            Dim settlementFlex As Decimal = flex.SelectToken("settlement").SelectToken("balance").ToString.Replace(".", ",")
            Dim asftn337Events = aftN.SelectToken("events")
            Dim settlementAftn337 As Decimal = aftN.SelectToken("settlement").SelectToken("balance").ToString.Replace(".", ",")
            Dim earnd As String = ""
            Dim spent As String = ""
            Dim earndFlex As String = ""
            Dim spentFlex As String = ""

            ' Leave events are split into earned and spent lists for separate tooltips. Flex and
            ' aftenNat337 each join their earned and spent lists into one text.
            earnd = GetPlannedEventsV2(events, p.Type, "earnd", False, -999999D)
            spent = GetPlannedEventsV2(events, p.Type, "spent", False, -999999D)
            earndFlex = GetPlannedEventsV2(FlexEvents, p.Type, "earnd", False, -999999D)
            earndFlex = earndFlex + GetPlannedEventsV2(FlexEvents, p.Type, "spent", False, -999999D)

            Dim earndFlex337 As String = GetPlannedEventsV2(asftn337Events, p.Type, "earnd", False, -999999D)
            earndFlex337 = earndFlex337 + GetPlannedEventsV2(asftn337Events, p.Type, "spent", False, -999999D)


            ' Cells 8 and 9 show the flex and aftenNat337 end-of-month balances. Their tooltips
            ' show the settlement balance followed by the joined event lists.
            DGV2.Rows.Add(p.Id1, settlement_date_str, settlement_balancePostReg_str, monthBalance_str, balanceEndOFMonth_str, criticalBalance_str, plannedEarnings_str, plannedSpends_str, FlexBalance_str, aftn_str)
            DGV2.Rows(DGV2.Rows.Count - 1).Cells(2).ToolTipText = "Opgjort " + FormatNumber(settlement_balance, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            DGV2.Rows(DGV2.Rows.Count - 1).Cells(6).ToolTipText = earnd
            DGV2.Rows(DGV2.Rows.Count - 1).Cells(7).ToolTipText = spent
            DGV2.Rows(DGV2.Rows.Count - 1).Cells(8).ToolTipText = "Opgjort " + FormatNumber(settlementFlex, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault) + vbCrLf + earndFlex
            DGV2.Rows(DGV2.Rows.Count - 1).Cells(9).ToolTipText = "Opgjort " + FormatNumber(settlementAftn337, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault) + vbCrLf + earndFlex337
            ' The critical-balance cell's tooltip shows the lost critical balance for the month.
            DGV2.Rows(DGV2.Rows.Count - 1).Cells(5).ToolTipText = "Mistet krit.: " + FormatNumber(endOfMonth_lostCriticalBalance, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)

        End If

        ' The grid carries p.Sender in its Tag and is handed back as the worker's result.
        DGV2.Tag = p.Sender
        e.Result = DGV2


    End Sub

End Module
