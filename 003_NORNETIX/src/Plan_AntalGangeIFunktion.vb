' Counts, over a chosen period and chosen week days, how many days people stand in plan functions
' or how many hours their codes cover, and keeps named counting setups per user. SogPersonFuktion
' loads the plan's Ugeplan rows into the cached ds1 and overlays the week shown in the plan grid
' through FillDSFromDGV1. For hour counts it calls CountHours, which clips each code span to the
' function's or the window's times and hands it to Norm for the hours. SaveSettings, GetSettings,
' GetStdSettings, ValgSettings, SletSettings and SetStd all read or rewrite one text column,
' CountInRoomsSet, holding records split by Chr(&HFF) whose fields are split by Chr(&HFE). Every
' method that writes that column calls GetSettings afterwards to refresh the list on Plan_new.
Imports System.Data.SqlClient
Imports NORNETIX.Plan_Wish_Module

Module Plan_AntalGangeIFunktion
    Public [Type] As String = ""
    Public copy_dgv_1 As New DataGridView
    ''' <summary>
    ''' Cached Ugeplan rows for one plan, site and date range, reused by SogPersonFuktion until the
    ''' key held in LoadPlannr, LoadLokalnogle, LoadDatoFra and LoadDatoTil changes; FillDSFromDGV1
    ''' writes the grid's week into these rows.
    ''' </summary>
    Dim ds1 As New DataSet
    ''' <summary>
    ''' Function rows (Nr, Skabelon, period) loaded by SogPersonFuktion in "Person" mode;
    ''' LookUpKompetence reads the same table and, like DsRegler, needs it loaded before it is
    ''' called.
    ''' </summary>
    Public DsSkabelon As DataSet = Nothing
    Public DsRegler As DataSet = Nothing
    ''' <summary>
    ''' The count type of the last search; SaveSettings stores it and, when it is "Fuktion", stores
    ''' the ticked function numbers in place of the person.
    ''' </summary>
    Private LoadType As String = ""
    Private LoadSogFunkPerson As String = ""
    Public ComboboxPersonFunktionSelectedValue As Integer
    Public ComboboxGrupperSelectedValue As String
    Public ComboboxGrupperSelectedtext As String
    Private LoadPlannr As String = ""
    Private LoadLokalnogle As String = ""
    Public OptaelMedregUgedageSelectedValue As String
    Public OptaelTimerFra As String
    Public OptaelTimerTil As String
    Private LoadDatoFra As Integer
    Private LoadDatoTil As Integer
    ''' <summary>
    ''' Filled by SogPersonFuktion: Values(i, 0, 0) holds the date of day i (from 1), Values(i, r,
    ''' 2) the count of row r on day i, and Values(0, r, 1) / Values(0, r, 2) the row's name and
    ''' total.
    ''' </summary>
    Public Values As String(,,)
    Public Loader As Boolean = False
    ''' <summary>
    ''' True when the person is in the function's template (a "[Person]" tag in its Skabelon) or in
    ''' a rule that lists both. Only the first row whose Nr matches Funk is checked, and the loop
    ''' stops there whether or not it matches. Example: Skabelon "[3][12]" gives True for Person 12;
    ''' a rule with Funktioner "-5-7-" and Id11 "-12-" gives True for Funk 7.
    ''' </summary>
    Private Function LookUpKompetence(Person As Integer, Funk As Integer) As Boolean
        Dim Val = False
        For i = 0 To DsSkabelon.Tables("UgeplanAdmin").Rows.Count - 1
            If DsSkabelon.Tables("UgeplanAdmin").Rows(i)("Nr").ToString = Funk Then
                If InStr(DsSkabelon.Tables("UgeplanAdmin").Rows(i)("Skabelon").ToString, "[" & Person & "]") > 0 Then
                    Val = True
                Else
                    Exit For
                End If
                Exit For
            End If
        Next i
        ' The rule table is only searched when the template did not already grant the function.
        If Val = False Then
            For i = 0 To DsRegler.Tables("Regler").Rows.Count - 1
                If InStr(DsRegler.Tables("Regler").Rows(i)("Funktioner").ToString, "-" & Funk & "-") > 0 Then
                    If InStr(DsRegler.Tables("Regler").Rows(i)("Id11").ToString, "-" & Person & "-") > 0 Then
                        Val = True
                        Exit For
                    End If
                End If
            Next i
        End If
        Return Val
    End Function
    ''' <summary>
    ''' Returns False unless Count_Days_as_FSH is set. Otherwise the person's agreement for the plan
    ''' is looked up, and ErDetEnHelligdag decides whether day Dat is a holiday under it.
    ''' </summary>
    Private Function FSHDay(Count_Days_as_FSH As Boolean, Dat As Integer, one_user As SingleUser, Plannr As Integer, PlannedDat As Integer)
        Dim toret = False
        If Count_Days_as_FSH Then
            ' The agreement name is the fifth "|" field (index 4) of the string returned by
            ' FindNorm_Overenskomst.
            Dim NormOverenskomst = FindNorm_Overenskomst(Plannr, GetPlanAnsatFromPlanAnsatSD_Plustid(Plannr, one_user.PlanAnsat, one_user.PlanAnsatSD, one_user.TopInst, one_user.Inst, one_user.AfsCode, one_user.Plustid), PlannedDat, False, "", Overenskomst, OverenskomstRegler, one_user).ToString.Split("|")(4)
            toret = ErDetEnHelligdag(datetodato(Dat), Dat, NormOverenskomst)
        End If
        Return toret
    End Function
    ''' <summary>
    ''' The result is Codes with its leading and trailing "|" removed; for example
    ''' "|[7]||0800|1600|A|" becomes "[7]||0800|1600|A".
    ''' </summary>
    Private Function CodeToCount(Codes As String, Id1 As String)
        Dim Codes1 = Codes.Split("|")
        Dim toret As String = "[" & Id1 & "]||"
        If toret <> "[" & Id1 & "]||" Then
            For C = 2 To Codes1.Length - 1 Step 3
                toret = toret & Codes1(C) & "|" & Codes1(C + 1) & "|" & Codes1(C + 2) & "|"
            Next
        Else
            toret = Codes
        End If
        Return toret.Trim("|")
    End Function
    ''' <summary>
    ''' Measures one person's codes on one day. Koder_I_Nornetix is split on "|", and from index 2
    ''' every three fields form a start time, an end time and a code. With CountNumberOfTimes &gt;=
    ''' 0 it counts the spans with a listed code inside the window. With -1 it clips each qualifying
    ''' span to the function's times or to the TaelTimerFra–TaelTimerTil window and adds the hours
    ''' Norm computes for it. A function with no Fremmode_kategori ends the call early and returns
    ''' Nothing, which the caller's CDbl turns into 0.
    ''' </summary>
    Private Function CountHours(CellValue As String, NormPeriodeClass As Norm, Id1 As Integer, PlanAnsat As String, Koder_I_Nornetix As String, Plan_newDGV As DataGridView, Fnr As Integer, Dat As Integer, Dato As Date, Ugedag As Integer, OptaelKode As String, TaelTimerFra As String, TaelTimerTil As String, CountNumberOfTimes As String, Overenskomst As String)
        ' Times arrive as "07:30" from the text boxes and are compared as "0730" with the
        ' four-digit span times below.
        TaelTimerFra = TaelTimerFra.Replace(":", "")
        TaelTimerTil = TaelTimerTil.Replace(":", "")
        Dim AvanceretModeTider As String = ""
        Dim Fremmode_kategori As String = ""
        Dim cell_fnr = -1
        Dim cell_fnr1 = -1
        ' Plan_new.DGV1ST is searched with the grid's row count as its bound, so it has to hold at
        ' least as many entries as Plan_newDGV has rows.
        If Fnr > 0 Then
            For c = 0 To Plan_newDGV.RowCount - 1
                If Plan_new.DGV1ST(c).Nr = Fnr Then
                    AvanceretModeTider = Plan_new.DGV1ST(c).Avanceret_modetider
                    Fremmode_kategori = Plan_new.DGV1ST(c).Fremmode_kategori
                    Exit For
                End If
            Next
            If Fremmode_kategori = "" Then
                Exit Function
            End If
        End If
        ' Avanceret_modetider holds one entry per week day, split by Chr(&HFF); entries 0–6 are
        ' for one week and, where present, 7–13 for the alternate week.
        Dim AvancretModeGrund = AvanceretModeTider.ToString.Split(Chr(&HFF))
        If Fnr > 0 Then
            ' True for odd week numbers: week 7 gives 3.5 against 3, week 8 gives 4 against 4. An
            ' odd week moves to the second set of day entries, but only if that set exists.
            If Int(Date2Weeknumber(Dato)) / 2 <> Int(Date2Weeknumber(Dato) / 2) Then
                If AvancretModeGrund.Count > Ugedag + 7 Then
                    Ugedag = Ugedag + 7
                End If
            End If
        End If
        Dim FMT As String()
        If Fnr > 0 Then
            ' FMT(0) and FMT(1) are the function's start and end for the day. FMT stays Nothing
            ' when Fnr is 0, and the code below checks Fnr or FMT before reading it.
            FMT = AvancretModeGrund(Ugedag).Split(Chr(&HFE))
        End If
        Dim Body = Koder_I_Nornetix.ToString.Split("|")
        Dim CountNumberOfTimesReturn As Integer = 0
        Dim last_OL_value As String = ""
        ' Body(0) and Body(1) are the "[Id1]" header and an empty field; the triplets start at
        ' index 2.
        For j = 2 To Body.Length - 1 Step 3
            ' This first pass turns each four-digit span into a continuous time line. Codes whose
            ' category is -1 or -2 are left as they are.
            If Body(j).Length = 4 AndAlso Body(j + 1).Length = 4 Then
                If InStr("|-1|-2|", "|" & MTTKode2Kat(ConvertToNewCode(Body(j + 2))) & "|") = 0 Then
                    ' A span that ends at or before its start runs past midnight, so its end is
                    ' moved into the next day: 2200–0600 becomes 2200–3000.
                    If Body(j) >= Body(j + 1) Then
                        Body(j + 1) = Body(j + 1) + 2400
                    End If
                    ' A span that starts before the previous span ended must lie after midnight,
                    ' so both of its times are shifted by 2400 to keep the day in order.
                    If last_OL_value <> "" Then
                        If Int(last_OL_value) > Int(Body(j)) Then
                            Body(j) = Body(j) + 2400
                            Body(j + 1) = Body(j + 1) + 2400
                        End If
                    End If
                    last_OL_value = Body(j + 1)
                    ' For codes 270, 280, 290, 281 and 291 the next span is compared with this
                    ' span's start rather than its end.
                    If InStr(",270,280,290,281,291,", "," & ConvertToNewCode(Body(j + 2)) & ",") > 0 Then
                        last_OL_value = Body(j)
                    End If
                End If
            End If
            ' CountNumberOfTimes is text; comparing it with a number converts it, so "0" and above
            ' selects counting occurrences.
            If CountNumberOfTimes >= 0 Then
                ' TaelTimerTil is changed in place here, so after the first triplet a wrapping
                ' window is already shifted (e.g. 2200–0600 becomes 2200–3000) and is not shifted
                ' again.
                If TaelTimerFra >= TaelTimerTil Then
                    TaelTimerTil = TaelTimerTil + 2400
                End If
                If Body(j) < TaelTimerTil AndAlso Body(j + 1) > TaelTimerFra Then
                    ' A span that overlaps the window counts once if its converted code is in
                    ' OptaelKode. The list may be split by commas or spaces and is matched in
                    ' upper case.
                    If InStr("," & OptaelKode.ToUpper.Replace(" ", ",") & ",", "," & ConvertToNewCode(Body(j + 2)) & ",") > 0 Then CountNumberOfTimesReturn = CountNumberOfTimesReturn + 1
                End If
            End If
            ' AndAlso binds tighter than OrElse: hours are counted when CountNumberOfTimes is -1
            ' and either the code's category matches the function's Fremmode_kategori or no
            ' function is given (Fnr 0).
            If CountNumberOfTimes = -1 AndAlso MTTKode2Kat(ConvertToNewCode(Body(j + 2))) = Fremmode_kategori OrElse CountNumberOfTimes = -1 AndAlso Fnr = 0 Then
                If Body(j).Length = 4 AndAlso Body(j + 1).Length = 4 Then
                    ' A code qualifies when OptaelKode is empty, when the code is listed, or when
                    ' "ALLE" is listed and "-code" is not; "alle -F1" counts every code except F1.
                    If (OptaelKode.Trim = "" OrElse InStr("," & OptaelKode.ToUpper.Replace(" ", ",") & ",", "," & ConvertToNewCode(Body(j + 2)) & ",") > 0) OrElse (OptaelKode.Trim <> "" AndAlso InStr("," & OptaelKode.ToUpper.Replace(" ", ",") & ",", ",ALLE,") > 0 AndAlso InStr("," & OptaelKode.ToUpper.Replace(" ", ",") & ",", ",-" & ConvertToNewCode(Body(j + 2)) & ",") = 0) Then
                        ' For a function, clipping needs both of its times to be numeric; without
                        ' them cell_fnr stays -1 and the span is not clipped.
                        If Fnr = 0 OrElse (IsNumeric(FMT(0)) AndAlso IsNumeric(FMT(1))) Then
                            If FMT IsNot Nothing Then cell_fnr = FMT(0)
                            If FMT IsNot Nothing Then cell_fnr1 = FMT(1)
                            Dim Celletekst = Get_text_after_userId1(CellValue, Id1)
                            ' For a function whose category is not "2", a cell entry for the
                            ' person containing "#" and "-" carries its own start and end from
                            ' GetInsertTimeForId1, and those replace the function's times.
                            If Fremmode_kategori <> "2" Then
                                If InStr(Celletekst, "#") > 0 AndAlso InStr(Celletekst, "-") > 0 Then
                                    Dim InsertTime() = GetInsertTimeForId1(CellValue, Id1).ToString.Split("|")
                                    If IsNumeric(InsertTime(0)) AndAlso IsNumeric(InsertTime(1)) Then
                                        cell_fnr = InsertTime(0)
                                        cell_fnr1 = InsertTime(1)
                                    End If
                                End If
                            End If
                        End If
                        If Body(j).Length = 4 AndAlso Body(j + 1).Length = 4 Then
                            ' With no counting window, the span is clipped to the function's
                            ' times. Example: span 0700–1500 with function 0800–1400 becomes
                            ' 0800–1400. A function starting at or after the span's end blanks the
                            ' span.
                            If TaelTimerFra = "" AndAlso TaelTimerTil = "" Then
                                If Fnr <> 0 Then
                                    ' cell_fnr is an Integer, so these comparisons with the text
                                    ' times are numeric; assigning it back stores 800 as "800",
                                    ' which the next step pads to "0800".
                                    If cell_fnr > -1 Then
                                        If cell_fnr > Body(j) Then
                                            If cell_fnr < Body(j + 1) Then
                                                Body(j) = cell_fnr
                                            Else
                                                Body(j) = ""
                                                Body(j + 1) = ""
                                            End If
                                        End If
                                    End If
                                End If
                                If Body(j).Length = 3 Then
                                    Body(j) = "0" & Body(j)
                                End If
                                ' This clips the end to the function's end. If the span starts at
                                ' or after that end, the span is blanked and is not counted.
                                If Body(j) <> "" AndAlso Body(j + 1) <> "" AndAlso Fnr <> 0 AndAlso cell_fnr1 > -1 AndAlso cell_fnr1 < Body(j + 1) Then
                                    If Body(j) < cell_fnr1 Then
                                        Body(j + 1) = cell_fnr1
                                    Else
                                        Body(j) = ""
                                        Body(j + 1) = ""
                                    End If
                                End If
                                If Body(j + 1).Length = 3 Then Body(j + 1) = "0" & Body(j + 1)
                            Else
                                ' If only one side of the window is given, the other is opened:
                                ' the start goes to 0000 and the end to 6000, which lies past
                                ' times shifted by 2400.
                                If TaelTimerFra = "" Then TaelTimerFra = "0000"
                                If TaelTimerTil = "" Then TaelTimerTil = "6000"
                                If Body(j) >= Body(j + 1) Then Body(j + 1) = Body(j + 1) + 2400
                                Dim d_c_fra As String = "-1"
                                Dim d_c_til As String = "-1"
                                Dim TaelTimerTil_dag As String = TaelTimerTil
                                ' A window that wraps midnight is split. d_c_fra–d_c_til is its
                                ' early-morning part on this day, and TaelTimerTil is moved into
                                ' the next day for the main part.
                                If TaelTimerFra >= TaelTimerTil Then
                                    d_c_fra = "0000"
                                    d_c_til = TaelTimerTil
                                    TaelTimerTil = TaelTimerTil + 2400
                                End If
                                ' The span counts if it overlaps the main window, or if it
                                ' overlaps the early-morning part on the matching week day. The
                                ' second week-day test covers an Ugedag already moved to 7–13 for
                                ' an odd week.
                                If (TaelTimerFra < Body(j + 1) AndAlso TaelTimerTil >= Body(j)) OrElse
                                    (CInt(d_c_fra) > -1 AndAlso CInt(d_c_til) > -1 AndAlso d_c_fra < Body(j + 1) AndAlso d_c_til >= Body(j) AndAlso Ugedag = DagNrIugen(Dat)) OrElse
                                    (CInt(d_c_fra) > -1 AndAlso CInt(d_c_til) > -1 AndAlso d_c_fra < Body(j + 1) AndAlso d_c_til >= Body(j) AndAlso Ugedag = DagNrIugen(Dat) + 7) Then
                                    Dim new_minutes As Integer = 0
                                    ' Minutes of overlap with the early-morning part. Example:
                                    ' window 2200–0600 and span 0400–0800 give d_c_f 0400 and
                                    ' d_c_t 0600, so new_minutes is 120. With no wrap d_c_fra
                                    ' stays "-1", which sorts before any four-digit time, so no
                                    ' minutes are found.
                                    If d_c_fra < Body(j + 1) AndAlso d_c_til >= Body(j) Then
                                        Dim d_c_f = Body(j)
                                        Dim d_c_t = Body(j + 1)
                                        If d_c_fra > d_c_f Then d_c_f = d_c_fra
                                        If d_c_til < d_c_t Then d_c_t = d_c_til
                                        Dim Fra_dt = CDate("1/1/2013 " & d_c_f.Substring(0, 2) & ":" & d_c_f.Substring(2, 2) & ":00")
                                        Dim next_day As Boolean = False
                                        ' An end of 2400 or later is moved back to a clock time in
                                        ' the next day so that CDate can parse it; Til_dt then
                                        ' gets one day added.
                                        If IsNumeric(d_c_t) AndAlso d_c_t >= 2400 Then
                                            If d_c_t = 2400 Then d_c_t = "0000"
                                            If d_c_t > 2400 Then d_c_t = d_c_t - 2400
                                            d_c_t = ("0000" & d_c_t).Substring(("0000" & d_c_t).Length - 4, 4)
                                            next_day = True
                                        End If
                                        Dim Til_dt = CDate("1/1/2013 " & d_c_t.Substring(0, 2) & ":" & d_c_t.Substring(2, 2) & ":00")
                                        If next_day Then Til_dt = Til_dt.AddDays(1)
                                        Dim Diff_t = Til_dt.Subtract(Fra_dt)
                                        new_minutes = Diff_t.TotalMinutes
                                    End If
                                    ' The span is clipped to the main window; a span outside it is
                                    ' blanked, and only the early-morning minutes, if any, are
                                    ' kept for it.
                                    If TaelTimerFra < Body(j + 1) AndAlso TaelTimerTil >= Body(j) AndAlso TaelTimerTil.Replace(":", "") > Body(j) Then
                                        If TaelTimerFra.Replace(":", "") > Body(j) Then Body(j) = TaelTimerFra.Replace(":", "")
                                        If TaelTimerTil.Replace(":", "") < Body(j + 1) Then Body(j + 1) = TaelTimerTil.Replace(":", "")
                                    Else
                                        Body(j) = ""
                                        Body(j + 1) = ""
                                    End If
                                    ' The early-morning minutes are added to the end of whatever
                                    ' remains. In the 2200–0600 and 0400–0800 example the span is
                                    ' blanked, becomes 0000–0000, and then 0000–0200, which keeps
                                    ' the 2 hours of overlap.
                                    If new_minutes > 0 Then
                                        Dim ts = TimeSpan.FromMinutes(new_minutes)
                                        If Body(j) = "" Then Body(j) = "0000"
                                        If Body(j + 1) = "" Then Body(j + 1) = "0000"
                                        ' The end is converted from HHMM to minutes, the extra
                                        ' minutes are added, and the result is converted back:
                                        ' "0000" plus 120 minutes gives 120, then 200, then
                                        ' "0200".
                                        Dim til_min As Integer = (CInt(Body(j + 1)) \ 100) * 60 + (CInt(Body(j + 1)) Mod 100) + (ts.Hours * 60) + ts.Minutes
                                        Body(j + 1) = ("0000" &
                                        ((til_min \ 60) * 100 + (til_min Mod 60))).ToString
                                        Body(j + 1) = Body(j + 1).Substring(Body(j + 1).Length - 4, 4)
                                    End If
                                Else
                                    Body(j) = ""
                                    Body(j + 1) = ""
                                End If
                                ' The day's end of the window is restored so the next triplet
                                ' starts from the unshifted window.
                                TaelTimerTil = TaelTimerTil_dag
                            End If
                            ' Shifted times are brought back to clock form and padded to four
                            ' digits: "2630" becomes 230 and then "0230".
                            If IsNumeric(Body(j)) AndAlso IsNumeric(Body(j + 1)) Then
                                If Body(j + 1) > 2359 Then
                                    Body(j + 1) = Body(j + 1) - 2400
                                End If
                                If Body(j) > 2359 Then
                                    Body(j) = Body(j) - 2400
                                End If
                                If Body(j).Length < 4 Then
                                    Body(j) = "000" & Body(j)
                                End If
                                If Body(j + 1).Length < 4 Then
                                    Body(j + 1) = "000" & Body(j + 1)
                                End If
                                Body(j) = Body(j).Substring(Body(j).Length - 4, 4)
                                Body(j + 1) = Body(j + 1).Substring(Body(j + 1).Length - 4, 4)
                            End If
                        End If
                        ' Only a span with two numeric times is measured; blanked spans are
                        ' skipped.
                        If IsNumeric(Body(j)) AndAlso IsNumeric(Body(j + 1)) Then
                            Dim aAvtalerFelterDay(0, 3) As String
                            aAvtalerFelterDay(0, 0) = Dat
                            ' The single span is wrapped as a one-day appointment entry for the
                            ' person, using the cell text layout, with "!xxx!" in place of the
                            ' code.
                            aAvtalerFelterDay(0, 1) = ",[" & Id1 & "]||" & Body(j) & "|" & Body(j + 1) & "|!xxx!,"
                            aAvtalerFelterDay(0, 2) = "W"
                            Dim one_user As Object = New SingleUser
                            GetSingelUserFromId1(one_user, Id1)
                            ' The Norm calculator works out the hours of that one span on day Dat,
                            ' and its HourInPeriode is added to the result.
                            Dim ReturnStructNorm As Norm.ReturnStruct = NormPeriodeClass.GetNormForId2(Lokalnogle, one_user, Dat, "xx", 30000101, 0, 0, aAvtalerFelterDay, True, False, True)
                            CountNumberOfTimesReturn += ReturnStructNorm.HourInPeriode
                        End If
                    End If
                End If
            End If
        Next j
        ' The result is held in an Integer and is the count of spans or the summed hours,
        ' depending on CountNumberOfTimes.
        Return CountNumberOfTimesReturn
    End Function

    ''' <summary>
    ''' Copies the seven days shown in the plan grid from Planstart into the cached ds1 rows, so
    ''' that edits not yet saved are counted. Grid column (d + 1) * 2 holds day d: column 2 for the
    ''' first day, column 14 for the seventh. Does nothing when ds1 has no Ugeplan table, and any
    ''' exception stops the copy without a message.
    ''' </summary>
    Private Sub FillDSFromDGV1(Planstart As Date, Plan_newDGV As DataGridView, Optional Funk As String = "")
        If ds1.Tables("Ugeplan") IsNot Nothing Then
            Try
                For d = 0 To 6
                    ' Days whose date has no row in the cached range are skipped.
                    Dim selDato As String = datotodate(Planstart.AddDays(d))
                    Dim RowPos = -1
                    For R = 0 To ds1.Tables("Ugeplan").Rows.Count - 1
                        If ds1.Tables("Ugeplan").Rows(R)("Dato").ToString = selDato Then
                            RowPos = R
                            Exit For
                        End If
                    Next
                    If RowPos > -1 Then
                        For R = 0 To Plan_newDGV.Rows.Count - 1
                            ' With no Funk, every grid row with a positive numeric Nr is copied
                            ' into column "r" & Nr. With Funk, only rows listed as ",r<Nr> " are
                            ' copied; for example ",r5 ,r9 " copies functions 5 and 9.
                            If (Plan_newDGV.Rows(R).Cells("Nr").Value IsNot Nothing AndAlso IsNumeric(Plan_newDGV.Rows(R).Cells("Nr").Value) AndAlso Plan_newDGV.Rows(R).Cells("Nr").Value.ToString > 0 AndAlso Funk = "") OrElse (Plan_newDGV.Rows(R).Cells("Nr").Value IsNot Nothing AndAlso IsNumeric(Plan_newDGV.Rows(R).Cells("Nr").Value) AndAlso InStr(Funk, ",r" & Plan_newDGV.Rows(R).Cells("Nr").Value.ToString & " ") > 0) Then
                                Dim kol As Integer = (d + 1) * 2
                                ds1.Tables("Ugeplan").Rows(RowPos)("r" & Plan_newDGV.Rows(R).Cells("Nr").Value.ToString) = Plan_newDGV.Rows(R).Cells(kol).Value.ToString
                            End If
                        Next
                    End If
                Next d
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' "Person" refills the person picker for the counting period and tries to keep the earlier
    ''' choice; any other value loads the plan's functions into the checklist.
    ''' </summary>
    Public Sub UdfyldPersonFunktion([Type] As String)
        If [Type] = "Person" Then
            Dim selected = Plan_new.ComboboxPersonFunktion.SelectedItem
            Dim selectedvalue As String = ""
            ' The current choice is read before the rebind, because setting DataSource replaces
            ' the items.
            If selected IsNot Nothing Then selectedvalue = selected.ID.ToString
            Plan_new.ComboboxPersonFunktion.DataSource = GetPersonItems(Plan_new.plannr, datotodate(Plan_new.DateTimePickerTaelFunktionStart.Value), datotodate(Plan_new.DateTimePickerTaelFunktionSlut.Value), False)
            Plan_new.ComboboxPersonFunktion.DisplayMember = "Name"
            Plan_new.ComboboxPersonFunktion.ValueMember = "ID"
            If Plan_new.ComboboxPersonFunktion.Items.Count > 0 Then
                Plan_new.ComboboxPersonFunktion.SelectedIndex = 0
            End If
            ' The earlier person is selected again, first by value and then by the exact display
            ' text; if neither is found, the selection stays on the first item.
            If selectedvalue <> "" Then
                Dim selectedvalue1 = Plan_new.ComboboxPersonFunktion.SelectedValue
                Plan_new.ComboboxPersonFunktion.SelectedValue = selectedvalue
                selectedvalue1 = Plan_new.ComboboxPersonFunktion.SelectedValue
                Plan_new.ComboboxPersonFunktion.SelectedIndex = Plan_new.ComboboxPersonFunktion.FindStringExact(selected.Name.ToString)
            End If
        Else
            Dim Db_sql1 = New DataSet
            ' AND binds tighter than OR, so two kinds of function are included: those whose period
            ' overlaps the counting period, and those with no period at all. Functions taken from
            ' another plan are left out of both.
            Db_sql1 = SQL_con("select * from Ugeplanadmin where Aplan = " & Plan_new.plannr & " and Lnogle = '" & Lokalnogle & "' and Funktions_Start <= " & datotodate(Plan_new.DateTimePickerTaelFunktionSlut.Value) & " and Funktions_Slut >= " & datotodate(Plan_new.DateTimePickerTaelFunktionStart.Value) & " and Hent_Fra_Anden_Plan <> 'True'  or Aplan = " & Plan_new.plannr & " and Lnogle = '" & Lokalnogle & "' and Funktions_Start is null and Funktions_Slut is null  and Hent_Fra_Anden_Plan <> 'True'  order by Gruppenr", "Koder", "Plan_AntalGangeIFunktion UdfyldPersonFunktion", Nothing, False, True, "", "")
            With Plan_new.CheckedListBox1
                .DataSource = Db_sql1.Tables("Koder")
                .DisplayMember = "Navn"
                .ValueMember = "Nr"
            End With
        End If
    End Sub
    ''' <summary>
    ''' Lists the users employed on the plan at some point between Dat and Dat1. The display text is
    ''' "Name (id)", or "id (father's name)" when ID is set; the value is UserID.
    ''' </summary>
    Public Function GetPersonItems(plannr As Integer, Dat As Integer, Optional Dat1 As Integer = 0, Optional ID As Boolean = False) As List(Of ComboboxItem)
        Dim sqlstr = "SELECT FatherID, Id1, id, Navn,Plan_Ansat,UserID FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = FatherID where Lnogle = '" & Lokalnogle & "'  and ID <> '' and Plan_Ansat like '%," & plannr & "|%'   order by Navn"
        ' In ID mode the join uses UserID instead of FatherID and the rows are ordered by id.
        If ID Then
            sqlstr = "SELECT FatherID, Id1, id, Navn,Plan_Ansat,UserID FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID where Lnogle = '" & Lokalnogle & "'  and ID <> '' and Plan_Ansat like '%," & plannr & "|%'   order by id"
        End If

        Dim Db_sql1 = New DataSet
        Db_sql1 = SQL_con(sqlstr, "Bruger", "Henter alle navne og Id1..plan_new . udfyld", Nothing, False, True, "", "")
        Dim bn As Integer = Db_sql1.Tables("Bruger").Rows.Count
        ' 19000101 stands for no date; the first date of the current week is used instead.
        If Dat = 19000101 Then
            Dat = datotodate(FindFirstDateInWeek(Now))
        End If
        Dim TotalItems As List(Of ComboboxItem) = New List(Of ComboboxItem)()
        Dim d1 = Dat1
        ' With no Dat1, the period covers the 90 days after Dat.
        If Dat1 = 0 Then d1 = datotodate(datetodato(Dat, "").AddDays(90))
        For A = 0 To bn - 1
            Dim one_user As Object = New SingleUser
            GetSingelUserFromId1(one_user, Db_sql1.Tables("Bruger").Rows(A)("UserID").ToString)
            ' Each user is loaded in full to get PlanAnsat, and only those employed at some point
            ' in the period are listed.
            If Ansat_I_En_Del_Af_Perioden(plannr, one_user.PlanAnsat, Dat, d1) = "Ja" Then
                If Not ID Then
                    TotalItems.Add(New ComboboxItem(Db_sql1.Tables("Bruger").Rows(A)("Navn").ToString & " (" & Db_sql1.Tables("Bruger").Rows(A)("id").ToString & ")", Db_sql1.Tables("Bruger").Rows(A)("UserID").ToString))
                Else
                    TotalItems.Add(New ComboboxItem(Db_sql1.Tables("Bruger").Rows(A)("id").ToString & " (" & Id1toNavn(Db_sql1.Tables("Bruger").Rows(A)("FatherID").ToString) & ")", Db_sql1.Tables("Bruger").Rows(A)("UserID").ToString))
                End If
            End If
        Next
        Return TotalItems
    End Function
    ''' <summary>
    ''' Lists active users who are employed on the plan within 90 days of Dat, or whose Super field
    ''' names the plan as "-plannr-". The item value is Id1.
    ''' </summary>
    Public Function GetPersonItemsAnsatAndRediger(plannr As Integer, Dat As Integer, Optional ID As Boolean = False) As List(Of ComboboxItem)
        Dim sqlstr = "SELECT FatherID, Id1, id, Navn, Super,Plan_Ansat FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID where Lnogle = '" & Lokalnogle & "' and Aktive = 1 and ID <> '' and Plan_Ansat like '%," & plannr & "|%' or Lnogle = '" & Lokalnogle & "' and Aktive = 1 and ID <> '' and Super like '%-" & plannr & "-%'   order by id"

        Dim Db_sql1 = New DataSet
        Db_sql1 = SQL_con(sqlstr, "Bruger", "Henter alle navne og Id1..plan_new . udfyld", Nothing, False, True, "", "")
        Dim bn As Integer = Db_sql1.Tables("Bruger").Rows.Count
        Dim TotalItems As List(Of ComboboxItem) = New List(Of ComboboxItem)()
        For A = 0 To bn - 1
            ' Users matched by Super are listed even when they are not employed in the period.
            If Ansat_I_En_Del_Af_Perioden(plannr, Db_sql1.Tables("Bruger").Rows(A)("Plan_Ansat").ToString, Dat, datotodate(datetodato(Dat, "").AddDays(90))) = "Ja" OrElse InStr(Db_sql1.Tables("Bruger").Rows(A)("Super").ToString, "-" & plannr & "-") > 0 Then
                If Not ID Then
                    TotalItems.Add(New ComboboxItem(Db_sql1.Tables("Bruger").Rows(A)("Navn").ToString, Db_sql1.Tables("Bruger").Rows(A)("Id1").ToString))
                Else
                    TotalItems.Add(New ComboboxItem(Db_sql1.Tables("Bruger").Rows(A)("id").ToString & " (" & Id1toNavn(Db_sql1.Tables("Bruger").Rows(A)("FatherID").ToString) & ")", Db_sql1.Tables("Bruger").Rows(A)("Id1").ToString))
                End If
            End If
        Next
        Return TotalItems
    End Function
    ''' <summary>
    ''' Adds the current counting setup as a new record in the user's CountInRoomsSet. Fields split
    ''' by Chr(&amp;HFE) are: 0 plan, 1 name, 2–3 dates, 4 follow-week flag, 5–6 day offsets, 7 show
    ''' competence, 8 count, 9 type, 10 person or functions, 11 hours flag, 12 codes, 13 standard
    ''' flag, 14 group, 15–16 window, 17 week days.
    ''' </summary>
    Public Sub SaveSettings()
        If Plan_new.GemOpsaetningText.Text.Trim = "" Then
            MsgBox("Indsæt navn på opsætningen")
            Exit Sub
        End If
        ' Field 13 starts as Chr(&HFD) & "No"; SetStd switches it to "Std" to mark the default
        ' setup.
        Dim aktindstillinger As String = Plan_new.plannr & Chr(&HFE) & Plan_new.GemOpsaetningText.Text & Chr(&HFE) & datotodate(Plan_new.DateTimePickerTaelFunktionStart.Value) & Chr(&HFE) & datotodate(Plan_new.DateTimePickerTaelFunktionSlut.Value) & Chr(&HFE) & Plan_new.CheckBoxFolgUgeIAntalFunktion.Checked & Chr(&HFE) & Plan_new.IforholdStartUge & Chr(&HFE) & Plan_new.IforholdSlutUge & Chr(&HFE) & Plan_new.CheckBoxVisKompIAntalIFunktion.Checked & Chr(&HFE) & Plan_new.NumericUpDownVisAntal.Value & Chr(&HFE) & LoadType & Chr(&HFE) & ComboboxPersonFunktionSelectedValue & Chr(&HFE) & Plan_new.OptaelTimer.Checked & Chr(&HFE) & Plan_new.OptaelKode.Text & Chr(&HFE) & Chr(&HFD) & "No" & Chr(&HFE) & ComboboxGrupperSelectedtext & Chr(&HFE) & Plan_new.TaelTimerFra.Text & Chr(&HFE) & Plan_new.TaelTimerTil.Text & Chr(&HFE) & Plan_new.OptaelMedregUgedage.Text
        ' For a function count, field 10 holds the ticked function numbers joined by "-", for
        ' example "4-9-12", instead of the person's value.
        If LoadType = "Fuktion" Then
            Dim tmp = ""
            For Each item As DataRowView In Plan_new.CheckedListBox1.CheckedItems
                Dim f_nr As String = item("nr")
                tmp = tmp & "-" & f_nr
            Next
            aktindstillinger = Plan_new.plannr & Chr(&HFE) & Plan_new.GemOpsaetningText.Text & Chr(&HFE) & datotodate(Plan_new.DateTimePickerTaelFunktionStart.Value) & Chr(&HFE) & datotodate(Plan_new.DateTimePickerTaelFunktionSlut.Value) & Chr(&HFE) & Plan_new.CheckBoxFolgUgeIAntalFunktion.Checked & Chr(&HFE) & Plan_new.IforholdStartUge & Chr(&HFE) & Plan_new.IforholdSlutUge & Chr(&HFE) & Plan_new.CheckBoxVisKompIAntalIFunktion.Checked & Chr(&HFE) & Plan_new.NumericUpDownVisAntal.Value & Chr(&HFE) & LoadType & Chr(&HFE) & tmp.Trim("-") & Chr(&HFE) & Plan_new.OptaelTimer.Checked & Chr(&HFE) & Plan_new.OptaelKode.Text & Chr(&HFE) & Chr(&HFD) & "No" & Chr(&HFE) & ComboboxGrupperSelectedtext & Chr(&HFE) & Plan_new.TaelTimerFra.Text & Chr(&HFE) & Plan_new.TaelTimerTil.Text & Chr(&HFE) & Plan_new.OptaelMedregUgedage.Text
        End If
        ' The true flag asks SQL_con for the data set together with its adapter, so the changed
        ' row can be written back with SQL_SaveDataset.
        Dim db_sql1 As Object() = SQL_con("select top 1 AdminId1,CountInRoomsSet from Bruger_planer where UserID = " & Logon_user.Id1 & "  and Lnogle = '" & Lokalnogle & "' ", "Bruger", "Plan_AntalGangeIFunktion SaveSettings", Nothing, True, True, "", "")
        Dim dsBruger As DataSet = db_sql1(0)
        Dim daBruger As SqlDataAdapter = db_sql1(1)
        ' A separator is added only when records already exist, so the list never starts with an
        ' empty record.
        If dsBruger.Tables("Bruger").Rows(0)("CountInRoomsSet").ToString <> "" Then
            dsBruger.Tables("Bruger").Rows(0)("CountInRoomsSet") += Chr(&HFF)
        End If
        dsBruger.Tables("Bruger").Rows(0)("CountInRoomsSet") += aktindstillinger
        SQL_SaveDataset(dsBruger, daBruger, "Bruger", "Plan_AntalGangeIFunktion SaveSettings", Nothing, True, "", "", "")
        Plan_new.GemOpsaetningText.Text = ""
        GetSettings()
    End Sub
    ''' <summary>
    ''' Lists the saved setups for the current plan. Each record's name is shown, and the whole
    ''' record is kept in the item's Tag, which ValgSettings, SletSettings and SetStd use to find it
    ''' again.
    ''' </summary>
    Public Sub GetSettings()
        Plan_new.LaesSavedListView.Items.Clear()
        Dim db_sql1 As DataSet = SQL_con("select top 1 CountInRoomsSet from Bruger_planer where UserID = " & Logon_user.Id1 & "  and Lnogle = '" & Lokalnogle & "' ", "Bruger", "Plan_AntalGangeIFunktion GetSettings", Nothing, False, True, "", "")
        Dim sindstillinger = db_sql1.Tables("Bruger").Rows(0)("CountInRoomsSet").ToString.Split(Chr(&HFF))
        For i = 0 To sindstillinger.Count - 1
            Dim sindstilidis = sindstillinger(i).Split(Chr(&HFE))
            ' Records for other plans, and empty records left by deletions, do not match the plan
            ' number and are skipped.
            If sindstilidis(0) = CStr(Plan_new.plannr) Then
                Dim lvi As New ListViewItem
                lvi.Text = sindstilidis(1)
                lvi.Tag = sindstillinger(i)
                Plan_new.LaesSavedListView.Items.Add(lvi)
                Try
                    ' Records with fewer than 14 fields keep the standard flag at index 11, longer
                    ' ones at index 13; the default setup is shown in yellow. A record too short
                    ' for either index is listed without colour.
                    If sindstilidis.Length < 14 AndAlso sindstilidis(11) = Chr(&HFD) & "Std" Then Plan_new.LaesSavedListView.Items(Plan_new.LaesSavedListView.Items.Count - 1).BackColor = Color.Yellow
                    If sindstilidis.Length >= 14 AndAlso sindstilidis(13) = Chr(&HFD) & "Std" Then Plan_new.LaesSavedListView.Items(Plan_new.LaesSavedListView.Items.Count - 1).BackColor = Color.Yellow
                Catch ex As Exception
                End Try
            End If
        Next
    End Sub
    ''' <summary>
    ''' Applies the first saved setup for the current plan that is marked as standard, using the
    ''' same field positions as GetSettings; with none marked, nothing changes.
    ''' </summary>
    Public Sub GetStdSettings()
        Dim db_sql1 As DataSet = SQL_con("select top 1 CountInRoomsSet from Bruger_planer where UserID = " & Logon_user.Id1 & "  and Lnogle = '" & Lokalnogle & "' ", "Bruger", "Plan_AntalGangeIFunktion GetSettings", Nothing, False, True, "", "")
        Dim sindstillinger = db_sql1.Tables("Bruger").Rows(0)("CountInRoomsSet").ToString.Split(Chr(&HFF))
        For i = 0 To sindstillinger.Count - 1
            Dim sindstilidis = sindstillinger(i).Split(Chr(&HFE))
            If (sindstilidis.Length < 14 AndAlso sindstilidis(0) = CStr(Plan_new.plannr) AndAlso sindstilidis(11) = Chr(&HFD) & "Std") OrElse (sindstilidis.Length >= 14 AndAlso sindstilidis(0) = CStr(Plan_new.plannr) AndAlso sindstilidis(13) = Chr(&HFD) & "Std") Then
                ValgSettings(sindstillinger(i))
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Restores a saved setup onto Plan_new's controls and starts a recount. Without a tag, the
    ''' selected list item's Tag is used; if several are selected, the last one wins.
    ''' </summary>
    Public Sub ValgSettings(Optional tag As String = "")
        If tag = "" Then
            For i = 0 To Plan_new.LaesSavedListView.Items.Count - 1
                If Plan_new.LaesSavedListView.Items(i).Selected Then
                    tag = Plan_new.LaesSavedListView.Items(i).Tag
                End If
            Next
        End If
        If tag <> "" Then
            ' Chr("254") is the same separator as Chr(&HFE) used when saving.
            Dim sindstil = tag.Split(Chr("254"))
            Dim plannr = CInt(sindstil(0))
            Dim sindNavn As String = sindstil(1)
            Dim sindDat1 = datetodato(sindstil(2))
            Dim sindDat2 = datetodato(sindstil(3))
            Dim sindulig As Boolean = CBool(sindstil(4))
            Dim sindStartUge As Integer = sindstil(5)
            Dim sindSlutUge As Integer = sindstil(6)
            Dim sindKomp As Boolean = CBool(sindstil(7))
            Dim sindVisAntal As Integer = sindstil(8)
            Dim sindLoadType As String = sindstil(9)
            Dim sindCBFSID As String = sindstil(10)
            Dim sindValgtGruppe As String = sindstil(12)
            Dim sindOptaelTimer As Boolean = False
            Dim sindOptaelKode As String = ""
            Dim sindOptaelTimerFra As String = ""
            Dim sindOptaelTimerTil As String = ""
            Dim sindOptaelMedregUgedage As String = ""
            ' Records with more than 13 fields have the hours flag, the codes and the group at 11,
            ' 12 and 14. Shorter records keep the group at 12 and leave hour counting off. The
            ' window and the week days are read only when the record is long enough to hold them.
            If sindstil.Count > 13 Then
                sindOptaelTimer = CBool(sindstil(11))
                sindOptaelKode = sindstil(12)
                sindValgtGruppe = sindstil(14)
            End If
            If sindstil.Count > 16 Then
                sindOptaelTimerFra = sindstil(15)
                sindOptaelTimerTil = sindstil(16)
            End If
            If sindstil.Count > 17 Then
                sindOptaelMedregUgedage = sindstil(17)
            End If
            ' With follow-week set, the counting dates are the plan's shown start and end moved by
            ' the stored number of days, so the setup follows whatever period is on screen.
            If sindulig Then
                Plan_new.DateTimePickerTaelFunktionStart.Value = Plan_new.Datestart.Value.AddDays(sindStartUge)
                Plan_new.DateTimePickerTaelFunktionSlut.Value = Plan_new.Dateslut.Value.AddDays(sindSlutUge)
                Plan_new.IforholdStartUge = sindStartUge
                Plan_new.IforholdSlutUge = sindSlutUge
            Else
                Plan_new.DateTimePickerTaelFunktionStart.Value = sindDat1
                Plan_new.DateTimePickerTaelFunktionSlut.Value = sindDat2
            End If
            Plan_new.CheckBoxFolgUgeIAntalFunktion.Checked = sindulig
            ' A person setup selects the stored value as an integer; a function setup ticks
            ' exactly the functions whose number appears in the "-"-joined list and unticks the
            ' rest.
            If sindLoadType = "Person" Then
                Plan_new.Person.Checked = True
                Plan_new.ComboboxPersonFunktion.SelectedValue = CInt(sindCBFSID)
            Else
                Plan_new.Funktion.Checked = True
                Dim id = ""
                For i = 0 To Plan_new.CheckedListBox1.Items.Count - 1
                    id = CInt(CType(Plan_new.CheckedListBox1.Items(i), DataRowView)("nr"))
                    If InStr("-" & sindCBFSID & "-", "-" & id & "-") > 0 Then
                        Plan_new.CheckedListBox1.SetItemChecked(i, True)
                    Else
                        Plan_new.CheckedListBox1.SetItemChecked(i, False)
                    End If
                Next
            End If
            Plan_new.OptaelTimer.Checked = sindOptaelTimer
            Plan_new.OptaelKode.Text = sindOptaelKode
            Plan_new.TaelTimerFra.Text = sindOptaelTimerFra
            Plan_new.TaelTimerTil.Text = sindOptaelTimerTil
            Plan_new.OptaelMedregUgedage.Text = sindOptaelMedregUgedage

            Plan_new.CheckBoxVisKompIAntalIFunktion.Checked = sindKomp
            Plan_new.NumericUpDownVisAntal.Value = sindVisAntal
            ' A stored group name switches group counting on; an empty one switches it off.
            If sindValgtGruppe <> "" Then
                Plan_new.CheckBoxGrupperOptael.Checked = True
            Else
                Plan_new.CheckBoxGrupperOptael.Checked = False
            End If
            Plan_new.ComboBoxGrupperOptael.Text = sindValgtGruppe
            ' The count is recalculated only after every control holds the restored values.
            Plan_new.Update_AntalFunktionPerson_traad()
        End If
    End Sub
    ''' <summary>
    ''' Deletes the selected setup by removing its record text from CountInRoomsSet. Any identical
    ''' record is removed with it. The doubled separator left behind is collapsed, and a separator
    ''' left at either end gives an empty record that GetSettings skips.
    ''' </summary>
    Public Sub SletSettings()
        Dim index = -1
        For i = 0 To Plan_new.LaesSavedListView.Items.Count - 1
            If Plan_new.LaesSavedListView.Items(i).Selected Then
                index = i
            End If
        Next
        If index > -1 Then
            Dim db_sql1 As Object() = SQL_con("select top 1 AdminId1,CountInRoomsSet from Bruger_planer where UserID = " & Logon_user.Id1 & "  and Lnogle = '" & Lokalnogle & "' ", "Bruger", "Plan_AntalGangeIFunktion SaveSettings", Nothing, True, True, "", "")
            Dim dsBruger As DataSet = db_sql1(0)
            Dim daBruger As SqlDataAdapter = db_sql1(1)
            dsBruger.Tables("Bruger").Rows(0)("CountInRoomsSet") = dsBruger.Tables("Bruger").Rows(0)("CountInRoomsSet").ToString.Replace(Plan_new.LaesSavedListView.Items(index).Tag, "").Replace(Chr(&HFF) & Chr(&HFF), Chr(&HFF))
            SQL_SaveDataset(dsBruger, daBruger, "Bruger", "Plan_AntalGangeIFunktion SaveSettings", Nothing, True, "", "", "")
            GetSettings()
        Else
            MsgBox("Der er ikke valgt en opsætning. Ingen sletning foretaget")
        End If
    End Sub
    ''' <summary>
    ''' Makes the selected setup the plan's only default. Every record of this plan is first reset
    ''' to "No", then the selected record is set to "Std"; the column is saved, the list reloaded
    ''' and the setup applied.
    ''' </summary>
    Public Sub SetStd()
        Dim index = -1
        For i = 0 To Plan_new.LaesSavedListView.Items.Count - 1
            If Plan_new.LaesSavedListView.Items(i).Selected Then
                index = i
            End If
        Next
        If index > -1 Then
            Dim db_sql1 As Object() = SQL_con("select top 1 AdminId1,CountInRoomsSet from Bruger_planer where UserID = " & Logon_user.Id1 & "  and Lnogle = '" & Lokalnogle & "' ", "Bruger", "Plan_AntalGangeIFunktion SaveSettings", Nothing, True, True, "", "")
            Dim dsBruger As DataSet = db_sql1(0)
            Dim daBruger As SqlDataAdapter = db_sql1(1)
            Dim all_settings = dsBruger.Tables("Bruger").Rows(0)("CountInRoomsSet").ToString.Split(Chr(&HFF))
            ' A record belongs to this plan when it starts with the plan number followed by
            ' Chr(&HFE); "12" followed by that separator does not match plan 123.
            For i = 0 To all_settings.Count - 1
                If all_settings(i).Length > 0 AndAlso all_settings(i).Substring(0, Plan_new.plannr.ToString.Length + 1) = Plan_new.plannr & Chr(&HFE) Then
                    Dim updatedsetting As String = all_settings(i).Replace(Chr(&HFD) & "Std", Chr(&HFD) & "No")
                    dsBruger.Tables("Bruger").Rows(0)("CountInRoomsSet") = dsBruger.Tables("Bruger").Rows(0)("CountInRoomsSet").ToString.Replace(all_settings(i), updatedsetting)
                End If
            Next
            ' The selected Tag may already carry "Std", which the loop above has just reset to
            ' "No" in the column. The search text is therefore the Tag in its "No" form, and it is
            ' replaced by the "Std" form.
            Dim tag As String = Plan_new.LaesSavedListView.Items(index).Tag.ToString.Replace(Chr(&HFE) & Chr(&HFD) & "No", Chr(&HFE) & Chr(&HFD) & "Std")
            dsBruger.Tables("Bruger").Rows(0)("CountInRoomsSet") = dsBruger.Tables("Bruger").Rows(0)("CountInRoomsSet").ToString.Replace(Plan_new.LaesSavedListView.Items(index).Tag.ToString.Replace(Chr(&HFD) & "Std", Chr(&HFD) & "No"), tag)
            SQL_SaveDataset(dsBruger, daBruger, "Bruger", "Plan_AntalGangeIFunktion SaveSettings", Nothing, True, "", "", "")
            GetSettings()
            ValgSettings(tag)
        Else
            MsgBox("Der er ikke valgt en opsætning. Ingen standard sat")
        End If
    End Sub

    ''' <summary>
    ''' Counts, from Fra to Til on the week days in Ugedage ("-0-" Monday .. "-6-" Sunday), the days
    ''' each person of the site employed on the plan stands in one of the functions ticked in
    ''' Funktioner ([Type] "Fuktion"), or the days the person Person stands in each function that
    ''' covers the period ([Type] "Person"). With OptaelTimer the hours of his codes that day
    ''' (OptaelKode, TaelTimerFra-TaelTimerTil, CountHours) are counted instead, and without
    ''' Funktioner all his hours of the day. The week from Planstart is read from Plan_newDGV, so
    ''' changes not yet saved count. Values keeps the count a day for
    ''' the detail view (Plan_new's Button3); the grid returned has a row a person (Tag Id1) or
    ''' function (Tag Nr) with "Navn" and "Antal".
    ''' </summary>
    Public Function SogPersonFuktion(NormParameter As Norm.NormParameter, [Type] As String, Funktioner As CheckedListBox, Person As String, Fra As Date, Til As Date, Genindlaes As Boolean, VisKomp As Boolean, Planstart As Date, Plan_newDGV As DataGridView, Ugedage As String, VisAntal As Integer, OptaelKode As String, OptaelTimer As Boolean, TaelTimerFra As String, TaelTimerTil As String, Count_Days_as_FSH As Boolean, CountNumberOfTimes As String, Gruppe As String) As DataGridView
        Dim Plannr As String = CStr(Plan_new.plannr)
        Dim DatFra As Integer = CInt(datotodate(Fra)), DatTil As Integer = CInt(datotodate(Til))
        ' A fresh parameter array is built for each query, because ADO.NET rejects an SqlParameter
        ' that already belongs to another command's collection.
        Dim P As Func(Of SqlParameter()) = Function() {New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Aplan", CInt(Plannr)), New SqlParameter("@Fra", DatFra), New SqlParameter("@Til", DatTil)}
        ' The Ugeplan rows are reloaded only when asked to, when nothing is cached, or when the
        ' plan, site or date range differs from the cached key; otherwise the cached rows,
        ' including earlier grid overlays, are reused.
        If Genindlaes OrElse ds1.Tables("Ugeplan") Is Nothing OrElse LoadPlannr <> Plannr OrElse LoadLokalnogle <> Lokalnogle OrElse LoadDatoFra <> DatFra OrElse LoadDatoTil <> DatTil Then
            ds1 = SQL_conV2("SELECT * FROM Ugeplan where Lnogle = @Lnogle and Aplan = @Aplan and Dato >= @Fra and Dato <= @Til order by Dato", "Ugeplan", "Plan_AntalGangeIFunktion SogPersonFuktion", P())
            LoadPlannr = Plannr : LoadLokalnogle = Lokalnogle : LoadDatoFra = DatFra : LoadDatoTil = DatTil
        End If
        LoadType = [Type] : LoadSogFunkPerson = Person
        ' The grid's week is written over the cached rows before counting, so both modes see
        ' unsaved edits.
        FillDSFromDGV1(Planstart, Plan_newDGV)
        ' Ugedage is matched as "-n-"; "-0-1-2-3-4-" keeps the days numbered 0 to 4.
        Dim Dage As List(Of DataRow) = ds1.Tables("Ugeplan").Rows.Cast(Of DataRow).Where(Function(d) InStr(Ugedage, "-" & DagNrIugen(d("Dato")) & "-") > 0).ToList
        Dim Funk As List(Of DataRow)
        Dim Raekker As New List(Of String()) ' {name, id} a row, Nothing for a row not counted
        If [Type] = "Person" Then
            ' In person mode the rows are the functions whose period covers the whole counting
            ' period and whose Fremmode_kategori is 0 or more; each row is {Navn, Nr}.
            DsSkabelon = SQL_conV2("select Navn, Funktions_Start, Funktions_Slut, Nr, Skabelon from Ugeplanadmin where Aplan = @Aplan and Lnogle = @Lnogle and Funktions_Start <= @Fra and Funktions_Slut >= @Til and Hent_Fra_Anden_Plan <> 'True' and Fremmode_kategori >= 0 order by Gruppenr", "UgeplanAdmin", "Plan_AntalGangeIFunktion SogPersonFuktion", P())
            Funk = DsSkabelon.Tables("UgeplanAdmin").Rows.Cast(Of DataRow).ToList
            Raekker.AddRange(Funk.Select(Function(f) {f("Navn").ToString, f("Nr").ToString}))
        Else
            ' With no checklist, nothing is ticked, so Funk is empty and only the hours counted
            ' without a function can be non-zero.
            Dim Valgt = If(Funktioner Is Nothing, New List(Of String), Funktioner.CheckedItems.Cast(Of DataRowView).Select(Function(v) v("Nr").ToString).ToList)
            Funk = CType(SQL_conV2("select Navn, Nr from Ugeplanadmin where Aplan = @Aplan and Lnogle = @Lnogle", "UgeplanAdmin", "Plan_AntalGangeIFunktion SogPersonFuktion", P()), DataSet).Tables("UgeplanAdmin").Rows.Cast(Of DataRow).Where(Function(f) Valgt.Contains(f("Nr").ToString)).ToList
            ' The site's users in the order of Plan_new's name list (Allemaxnavnid1 of them).
            For Each u As DataRow In SQL_conV2("SELECT Id1, Navn, Plan_Ansat FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID where Lnogle = @Lnogle order by id", "Bruger", "Plan_AntalGangeIFunktion SogPersonFuktion", P()).Tables("Bruger").Rows
                Raekker.Add(If(Ansat_I_En_Del_Af_Perioden(Plannr, u("Plan_Ansat").ToString, DatFra, DatTil) = "Ja", {u("Navn").ToString, u("Id1").ToString}, Nothing))
            Next
        End If
        ' The Norm calculator is only built for hour counts; day counts never call CountHours.
        Dim Beregner As Norm = If(OptaelTimer, New Norm(Lokalnogle, Fra, MTTKoder, NormParameter, Nothing, True, "", 0, "", 0, 0, ""), Nothing)
        ' The first dimension runs to Dage.Count so that index 0 can hold the names and totals,
        ' and days are stored from 1.
        ReDim Values(Dage.Count, Raekker.Count, 2)
        For i As Integer = 1 To Dage.Count
            Values(i, 0, 0) = datetodato(Dage(i - 1)("Dato")).ToShortDateString
        Next
        Dim Resultat As New DataGridView With {.AllowUserToAddRows = False}
        Resultat.Columns.Add("Navn", "Navn")
        Resultat.Columns.Add("Antal", "Antal")
        For r As Integer = 0 To Raekker.Count - 1
            If Raekker(r) Is Nothing Then Continue For
            ' In person mode every row counts the one chosen person, and the row stands for a
            ' function; in function mode the row's user is counted.
            Dim Id1 As String = If([Type] = "Person", Person, Raekker(r)(1))
            Dim Total As Double = 0
            For i As Integer = 1 To Dage.Count
                Dim Dag As DataRow = Dage(i - 1), Antal As Double = 0
                Dim Koder As String = Hent_Brugers_koder_i_dag(Id1, Dag("Koder_I_Nornetix").ToString).ToString
                ' Without a function list the person's hours of the day are counted in no function.
                If Funktioner Is Nothing AndAlso OptaelTimer Then Antal = CDbl(CountHours("", Beregner, CInt(Id1), "", Koder, Plan_newDGV, 0, CInt(Dag("Dato")), datetodato(Dag("Dato")), DagNrIugen(Dag("Dato")), OptaelKode, TaelTimerFra, TaelTimerTil, CountNumberOfTimes, ""))
                For Each f As DataRow In Funk
                    ' A person-mode row counts only its own function.
                    If [Type] = "Person" AndAlso f("Nr").ToString <> Raekker(r)(1) Then Continue For
                    If Not Dag.Table.Columns.Contains("r" & f("Nr").ToString) Then Continue For
                    Dim Celle As String = Dag("r" & f("Nr").ToString).ToString
                    If InStr(Celle, "[" & Id1 & "]") = 0 Then Continue For
                    ' A day count adds 1 for each function cell naming the person, so someone in
                    ' two ticked functions on one day counts 2 that day. An hour count adds the
                    ' CountHours result for that cell instead.
                    Antal += If(OptaelTimer, CDbl(CountHours(Celle, Beregner, CInt(Id1), "", Koder, Plan_newDGV, CInt(f("Nr")), CInt(Dag("Dato")), datetodato(Dag("Dato")), DagNrIugen(Dag("Dato")), OptaelKode, TaelTimerFra, TaelTimerTil, CountNumberOfTimes, "")), 1)
                Next
                ' Days with a zero count are left as Nothing in Values.
                If Antal <> 0 Then Values(i, r, 2) = CStr(Antal)
                Total += Antal
            Next
            ' Skipped rows keep their Values slots empty, so index r stays the same in Values and
            ' in Raekker.
            Values(0, r, 1) = Raekker(r)(0)
            Values(0, r, 2) = CStr(Total)
            Resultat.Rows.Add(Raekker(r)(0), Total)
            Resultat.Rows(Resultat.Rows.Count - 1).Tag = Raekker(r)(1)
        Next
        Return Resultat
    End Function
End Module
