' Checks one employee's shift plan against the working-time rules of the agreement in force on
' each date. Each breach is reported as a record "Id|date|week|text" ended by Chr(255) in
' ArbejdsTiderKonflikter, plus a readable line in ArbejdsregelText, unless FejlAcceptCheck finds
' that line accepted in AcceptDataset. The plan is padded with dummy 07:00–15:00 Normal rows about
' fifty days outside the period and then sorted, so every checked row has neighbours. One pass
' over the rows carries shared running state: continuous work minutes, rest ends, run starts and
' allowance dates. Reduced rests gathered during the pass are checked per day afterwards.
Imports NORNETIX.OverenskomstModule

Partial Public Class ArbejdsTidsRegler

    ''' <summary>
    ''' Plan rows have eight columns: start and end as date-time text, rule kind ("Normal",
    ''' "Undtagelse", "UdenTider", "AndenKode"), activity code, three further fields, and a text
    ''' such as "FEA". Of the three further fields, column 6 = "True" suppresses the rest-time
    ''' message. FraDato and TilDato are integer dates that DatoHelper.datetodato turns into Date
    ''' values. ArbejdsTiderKonflikter is cleared on entry, while ArbejdsregelText keeps what the
    ''' caller passed and is only appended to.
    ''' </summary>
    Sub arbejdtidsreglerV3(ByVal enkelts_plan(,) As String, ByVal PlanNr As Integer, ByVal Id11 As Integer, ByVal PlanAnsat As String, ByVal SingleRegler As String, ByVal FraDato As Integer, ByVal TilDato As Integer, ByRef ArbejdsTiderKonflikter As String, ByRef ArbejdsregelText As String, ByVal Overenskomster(,) As String, ByVal OverenskomstRegler(,) As String, ByVal AllCoderFremmodeKategori0 As String, ByVal SingleUser As SingleUser, ByVal dsSHF As DataSet, Optional ByVal StopAtError As Boolean = True, Optional AcceptDataset As DataSet = Nothing)

        ' Lowercased copy of the local key. It is compared with a fixed key to clear BFText and is
        ' passed to I8_11timerV2. The later key test in the minimum-work check reads
        ' ParameterGrouddata.Lokalnogle directly, so that test is case-sensitive.
        Dim Lokalnogle As String = ParameterGrouddata.Lokalnogle.ToLower
        Dim Ln As String = ParameterGrouddata.Ln

        ' Fra2, Til2, ArbSorSlut1 and hvilestart live outside the row loop, so each keeps the
        ' value from an earlier row whenever a later search finds no qualifying row.
        Dim Fra2 As Date
        Dim Til2 As Date
        Dim ArbSorSlut1 As Date
        Dim hvilestart As Date

        ' A positive SingleUser.Id1 makes the user's own PlanAnsat override the argument for every
        ' lookup below.
        If SingleUser.Id1 > 0 Then
            PlanAnsat = SingleUser.PlanAnsat
        End If

        Dim ts As TimeSpan
        Dim periodeFra As Date
        Dim periodeTil As Date

        ' Marker placed after the person id in most readable texts; StopAtError False turns it
        ' into a single space.
        Dim FraCellString As String = "* "

        If StopAtError = False Then
            FraCellString = " "
        End If

        Dim results As Integer

        ' ts spans the whole period, and ts.Days bounds the day-by-day scans used by the overlap
        ' messages and by the checks after the row loop. Example: FraDato and TilDato 28 days
        ' apart give ts.Days = 28, so those scans cover 29 dates.
        ts = DatoHelper.datetodato(TilDato, "").Subtract(DatoHelper.datetodato(FraDato, ""))
        periodeFra = DatoHelper.datetodato(FraDato, "")
        periodeTil = DatoHelper.datetodato(TilDato, "")

        ' Every check below first searches this string for its own record, so clearing it here
        ' limits that duplicate test to records produced by this call.
        ArbejdsTiderKonflikter = ""

        Dim Vagter(12) As String

        ' BF, FSH and RenBF are shared code lists, and a value of just "," means not yet set, in
        ' which case comma-wrapped defaults are filled in. The outer commas let InStr match a
        ' whole code as ",code," rather than a fragment, so "70" can never match inside "700".
        If BF = "," Then
            BF = ",903,700,PF,FSH,SHF,SH,FO,BFE,"
        End If
        If FSH = "," Then
            FSH = ",SHF,FSH,640,SH,FO,"
        End If
        If RenBF = "," Then
            RenBF = ",700,903,PF,BFE,"
        End If

        ' Codes that may not fall on Saturday, Sunday or a holiday; wrapped in commas where it is
        ' searched.
        Dim NormFridæg As String = NonCodesWeekendsHolydays
        Dim ArbejdsCodes As String
        Dim samletMAAT As Integer
        ' NedsatADIT gathers reduced rests as "date-time|minutes&" records for the per-day check
        ' after the loop.
        Dim NedsatADIT As String
        Dim Lastvagt As String
        Dim Nulstil01 As String
        Dim max11timer As String

        ' Codes exempt from the too-short-work-time message; comma-wrapped for whole-code
        ' matching.
        ArbejdsCodes = ",577,"
        samletMAAT = 0
        NedsatADIT = ""
        Lastvagt = ""
        ' Nulstil01 and max11timer are "|"-delimited date lists that begin with the delimiter, so
        ' a date can be found as "|date|". max11timer collects the dates whose free time was long
        ' enough.
        Nulstil01 = "|"
        max11timer = "|"

        Dim ArbejdsTid As OverenskomstReglerStrukture

        Dim thishvd As Date
        ' A start three thousand years ahead makes Til minus thishvd negative, so the
        ' consecutive-work-days check cannot fire until a real rest has set thishvd.
        thishvd = Now.AddYears(3000)

        ' Ten slots holding integer dates, as text, on which the longer ADIT_Ekstra run was
        ' granted. The slots are managed only inside the consecutive-days check.
        Dim arr11dage(9) As String

        Array.Clear(Vagter, 0, Vagter.Length)
        samletMAAT = 0

        ' Fields of the "|"-separated result used below: 0 is the employment fraction (times 37
        ' gives weekly hours), 1 is compared with "1" and "2", 3 is the rule id, and 6 = "1" marks
        ' fmaKode675. Field 9 is passed to FindAllCodes and Find_Helligdage and matched against a
        ' number list in the minimum-work check.
        Dim stni As String() = Plan_Wish_Module.FindNorm_Overenskomst(PlanNr, PlanAnsat, FraDato, True, "xx", Overenskomster, OverenskomstRegler, SingleUser).ToString.Split("|")
        Dim OvRegelID As String = stni(3)
        ' True when stni(6) is "1"; it turns off the missing-BF-day and streg/sove checks.
        Dim fmaKode675 As Boolean = False

        If stni(6) = "1" Then
            fmaKode675 = True
        End If

        ' Rules are fetched here for the whole period and replaced later, per row, once the row
        ' date reaches AndreReglerDato.
        ArbejdsTid = GetUserOverenskostRegler(FraDato, TilDato, OvRegelID, SingleRegler, "", PlanAnsat, PlanNr, Overenskomster, OverenskomstRegler, SingleUser)

        FindAllCodes(Plan_funk.FindPayrolesystem(FraDato), stni(9), FraDato)

        ' A date counts as a holiday when its integer form occurs anywhere in this text, which is
        ' a substring test.
        Dim HelligDageString As String = Find_Helligdage(stni(9), FraDato, TilDato, SingleUser, stni(0))

        ' The larger of MAAT and MAAT_Ekstra becomes the maximum continuous work time; the same
        ' lift is repeated after every reload of the rules.
        If ArbejdsTid.MAAT_Ekstra > ArbejdsTid.MAAT Then
            ArbejdsTid.MAAT = ArbejdsTid.MAAT_Ekstra
        End If
        ' Thresholds in minutes for the rest before a row: 3300 is 55 hours, 2100 is 35 hours and
        ' 1920 is 32 hours. A rest reaching the threshold that applies starts a new run of work
        ' days in thishvd.
        Dim TimerIn4Uger = 3300

        Dim modularTimerIn4Uger = 2100
        Dim modularTimerIn4UgerNat = 1920

        Dim ArbStartDato As Date = Now.AddDays(-1000)

        ' With two or more rows (more than 14 cells), the BF interval starts at 23:59:59 two days
        ' before row 0 of the unsorted input. Otherwise the fallback a thousand days back applies,
        ' so the first interval measures as very long.
        If enkelts_plan.Length > 14 Then
            ArbStartDato = CDate(enkelts_plan(1, 0))
            ArbStartDato = ArbStartDato.AddDays(-2)
            ArbStartDato = CDate(ArbStartDato.ToShortDateString & " 23:59:59")
        End If

        ' An empty plan skips every check and leaves ArbejdsTiderKonflikter empty.
        If enkelts_plan.Length > 0 Then
            Dim FraCellAdd As Integer = -50
            Dim ToCellAdd As Integer = 50

            ' The dummy rows go fifty days outside the period, or fifty-two when fifty would land
            ' on a weekend, so they fall on a weekday. Example: a Saturday start moved two more
            ' days back becomes a Thursday, and a Saturday end moved two more days ahead becomes a
            ' Monday.
            If periodeFra.AddDays(FraCellAdd).DayOfWeek = DayOfWeek.Saturday OrElse periodeFra.AddDays(FraCellAdd).DayOfWeek = DayOfWeek.Sunday Then
                FraCellAdd = -52
            End If
            If periodeTil.AddDays(ToCellAdd).DayOfWeek = DayOfWeek.Saturday OrElse periodeTil.AddDays(ToCellAdd).DayOfWeek = DayOfWeek.Sunday Then
                ToCellAdd = 52
            End If

            Dim fradatoString As String = periodeFra.AddDays(FraCellAdd).ToShortDateString
            Dim tildatoString As String = periodeTil.AddDays(ToCellAdd).ToShortDateString

            ' Find skuffe antal
            Dim NytAntalSkuffer As Integer = (enkelts_plan.Length / 8) - 1

            ' Two extra rows: one for the leading dummy and one for the trailing dummy.
            Dim NyPlan(NytAntalSkuffer + 2, 7) As String

            ' Array.Copy treats both two-dimensional arrays as flat row-major sequences, so the
            ' input rows land unchanged in rows 0 to NytAntalSkuffer.
            Array.Copy(enkelts_plan, NyPlan, ((NytAntalSkuffer) * 8) + 8)

            ' Rows move down by one starting from the bottom, so no row is overwritten before it
            ' is copied; this frees row 0 for the leading dummy.
            For n As Integer = NytAntalSkuffer To 0 Step -1
                NyPlan(n + 1, 0) = NyPlan(n, 0)
                NyPlan(n + 1, 1) = NyPlan(n, 1)
                NyPlan(n + 1, 2) = NyPlan(n, 2)
                NyPlan(n + 1, 3) = NyPlan(n, 3)
                NyPlan(n + 1, 4) = NyPlan(n, 4)
                NyPlan(n + 1, 5) = NyPlan(n, 5)
                NyPlan(n + 1, 6) = NyPlan(n, 6)
                NyPlan(n + 1, 7) = NyPlan(n, 7)
            Next
            ' The leading dummy is a plain Normal shift with code "0", so backward scans find a
            ' Normal row before the first real one.
            NyPlan(0, 0) = fradatoString & " 07:00:00"
            NyPlan(0, 1) = fradatoString & " 15:00:00"
            NyPlan(0, 2) = "Normal"
            NyPlan(0, 3) = "0"
            NyPlan(0, 4) = "0"
            NyPlan(0, 5) = "0"
            NyPlan(0, 6) = "0"
            NyPlan(0, 7) = ""

            ' The trailing dummy is Normal with code "0". The forward search for the next Normal
            ' row therefore ends here at the latest, and Fra2 and Til2 get a value for every
            ' checked row.
            NyPlan(NytAntalSkuffer + 2, 0) = tildatoString & " 07:00:00"
            NyPlan(NytAntalSkuffer + 2, 1) = tildatoString & " 15:00:00"
            NyPlan(NytAntalSkuffer + 2, 2) = "Normal"
            NyPlan(NytAntalSkuffer + 2, 3) = "0"
            NyPlan(NytAntalSkuffer + 2, 4) = ""
            NyPlan(NytAntalSkuffer + 2, 5) = ""
            NyPlan(NytAntalSkuffer + 2, 6) = ""
            NyPlan(NytAntalSkuffer + 2, 7) = ""
            ' From here on, enkelts_plan refers to the local copy, so the caller's array is never
            ' written to.
            enkelts_plan = NyPlan

            'Sortere Plan 
            Dim NewSorteretPlan(enkelts_plan.Length / 8 - 1, 7) As String
            ' Selection sort by start time. Each pass takes the earliest row that still holds a
            ' start, copies it, then blanks that start so later passes skip it. With equal starts,
            ' the later row in the array is taken first because of <=. Every row needs a parseable
            ' start in column 0.
            For n As Integer = 0 To (enkelts_plan.Length / 8 - 1)
                Dim MinDato As Date = Now.AddYears(1000)
                Dim MinDatoIndex As Integer = -1
                For k As Integer = 0 To enkelts_plan.Length / 8 - 1
                    If enkelts_plan(k, 0) <> "" AndAlso CDate(enkelts_plan(k, 0)) <= MinDato Then
                        MinDato = CDate(enkelts_plan(k, 0))
                        MinDatoIndex = k
                    End If
                Next
                NewSorteretPlan(n, 0) = enkelts_plan(MinDatoIndex, 0)
                NewSorteretPlan(n, 1) = enkelts_plan(MinDatoIndex, 1)
                NewSorteretPlan(n, 2) = enkelts_plan(MinDatoIndex, 2)
                NewSorteretPlan(n, 3) = enkelts_plan(MinDatoIndex, 3)
                NewSorteretPlan(n, 4) = enkelts_plan(MinDatoIndex, 4)
                NewSorteretPlan(n, 5) = enkelts_plan(MinDatoIndex, 5)
                NewSorteretPlan(n, 6) = enkelts_plan(MinDatoIndex, 6)
                NewSorteretPlan(n, 7) = enkelts_plan(MinDatoIndex, 7)
                enkelts_plan(MinDatoIndex, 0) = ""
            Next
            enkelts_plan = NewSorteretPlan

            ' Last row index that has a successor. The loop never reaches the trailing dummy, so t
            ' + 1 is always a valid index. Example: three input rows give five rows and results =
            ' 3.
            results = (enkelts_plan.Length / 8 - 2)
            For t As Integer = 0 To results

                ' Once a row's date reaches AndreReglerDato, the agreement, rules, code lists and
                ' holidays are looked up again for that row's date before the row is checked.
                If DatoHelper.datotodate(enkelts_plan(t, 0)) >= ArbejdsTid.AndreReglerDato Then
                    stni = Plan_Wish_Module.FindNorm_Overenskomst(PlanNr, PlanAnsat, DatoHelper.datotodate(enkelts_plan(t, 0)), True, "xx", Overenskomster, OverenskomstRegler, SingleUser).ToString.Split("|")
                    OvRegelID = stni(3)
                    fmaKode675 = False

                    If stni(6) = "1" Then
                        fmaKode675 = True
                    End If

                    ArbejdsTid = GetUserOverenskostRegler(FraDato, TilDato, OvRegelID, SingleRegler, "", PlanAnsat, PlanNr, Overenskomster, OverenskomstRegler, SingleUser)
                    If ArbejdsTid.MAAT_Ekstra > ArbejdsTid.MAAT Then
                        ArbejdsTid.MAAT = ArbejdsTid.MAAT_Ekstra
                    End If

                    FindAllCodes(Plan_funk.FindPayrolesystem(DatoHelper.datotodate(enkelts_plan(t, 0))), stni(9), DatoHelper.datotodate(enkelts_plan(t, 0)))
                    HelligDageString = Find_Helligdage(stni(9), FraDato, TilDato, SingleUser, stni(0))
                End If

                ' Weekly hours of at most 12 under the fixed local key clear BFText. An empty
                ' BFText turns off the missing-BF-day check further down.
                If CInt((stni(0)) * 37) <= 12 AndAlso Lokalnogle.ToLower = "belsavo100" Then
                    BFText = ""
                End If

                ' Rows on days where the employee is not employed are not checked; their start
                ' only restarts the BF interval.
                If Plan_funk.Ansat_denne_dag(PlanNr, PlanAnsat, DatoHelper.datotodate(enkelts_plan(t, 0)), "") = "Ja" Then

                    ' This repeated lookup passes the row date, not FraDato, to
                    ' GetUserOverenskostRegler, so these rules replace the ones loaded just above.
                    If ArbejdsTid.AndreReglerDato <= DatoHelper.datotodate(enkelts_plan(t, 0)) Then

                        stni = Plan_Wish_Module.FindNorm_Overenskomst(PlanNr, PlanAnsat, DatoHelper.datotodate(enkelts_plan(t, 0)), True, "xx", Overenskomster, OverenskomstRegler, SingleUser).ToString.Split("|")
                        OvRegelID = stni(3)
                        ArbejdsTid = GetUserOverenskostRegler(DatoHelper.datotodate(enkelts_plan(t, 0)), TilDato, OvRegelID, SingleRegler, "", PlanAnsat, PlanNr, Overenskomster, OverenskomstRegler, SingleUser)
                        If ArbejdsTid.MAAT_Ekstra > ArbejdsTid.MAAT Then
                            ArbejdsTid.MAAT = ArbejdsTid.MAAT_Ekstra
                        End If
                        fmaKode675 = False
                        If stni(6) = "1" Then
                            fmaKode675 = True
                        End If
                        FindAllCodes(Plan_funk.FindPayrolesystem(DatoHelper.datotodate(enkelts_plan(t, 0))), stni(9), DatoHelper.datotodate(enkelts_plan(t, 0)))
                    End If

                    Dim Fra As Date = CDate(enkelts_plan(t, 0))
                    Dim Daynumber As Integer = DatoHelper.datotodate(enkelts_plan(t, 0))
                    Dim Til As Date = CDate(enkelts_plan(t, 1))

                    ' t + 1 exists because the loop stops before the trailing dummy. FraNext is
                    ' the immediate successor row whatever its rule kind, unlike Fra2, which comes
                    ' from the next Normal row.
                    Dim FraNext As Date = CDate(enkelts_plan(t + 1, 0))
                    Dim TilNext As Date = CDate(enkelts_plan(t + 1, 1))

                    Dim hvEfterAktivitetText As String = ""
                    Dim hvEfterAktivitetRegel As String = ""
                    Dim hvEfterAktivitetCode As String = ""

                    ' Looks backward for the nearest Normal row and sets ArbSorSlut1 to its end;
                    ' the minimum-work check uses this as the gap before the current row. Codes
                    ' x853 and 410 are skipped, and an x900 row is skipped when it ends exactly
                    ' where the following row starts.
                    For w As Integer = t - 1 To 0 Step -1

                        ' Codes 333 and 330 under rule ids 1 or 2, and 330 under rule id 3, are
                        ' relabelled Undtagelse in place. The plan is shared by all iterations, so
                        ' later rows see the new label.
                        If InStr(",333,330,", "," & enkelts_plan(w, 3) & ",") > 0 AndAlso InStr(",1,2,", "," & OvRegelID & ",") > 0 Then
                            enkelts_plan(w, 2) = "Undtagelse"
                        End If
                        If InStr(",330,", "," & enkelts_plan(w, 3) & ",") > 0 AndAlso InStr(",3,", "," & OvRegelID & ",") > 0 Then
                            enkelts_plan(w, 2) = "Undtagelse"
                        End If
                        If enkelts_plan(w, 2) = "Normal" Then
                            If enkelts_plan(w, 3) <> "x853" AndAlso enkelts_plan(w, 3) <> "410" Then
                                ' w + 1 never passes t here, so reading the following row stays
                                ' inside the array.
                                If enkelts_plan(w, 3) <> "x900" OrElse enkelts_plan(w, 1) <> enkelts_plan(w + 1, 0) Then
                                    Dim FraW As Date = CDate(enkelts_plan(w, 0))
                                    ArbSorSlut1 = CDate(enkelts_plan(w, 1))

                                    Exit For
                                End If
                            End If

                        End If

                    Next

                    ' Forward search for the next Normal row. Its start and end become Fra2 and
                    ' Til2, and its text, rule kind and code are kept for the overlap and BF
                    ' checks. Codes x110 and 410 are skipped, as is an x900 row that runs straight
                    ' into the row after it.
                    For nx As Integer = t + 1 To (enkelts_plan.Length / 8 - 1)
                        If InStr(",333,330,", "," & enkelts_plan(nx, 3) & ",") > 0 AndAlso InStr(",1,2,", "," & OvRegelID & ",") > 0 Then
                            enkelts_plan(nx, 2) = "Undtagelse"
                        End If

                        If InStr(",330,", "," & enkelts_plan(nx, 3) & ",") > 0 AndAlso InStr(",3,", "," & OvRegelID & ",") > 0 Then
                            enkelts_plan(nx, 2) = "Undtagelse"
                        End If

                        If enkelts_plan(nx, 2) = "Normal" Then
                            If enkelts_plan(nx, 3) <> "x110" AndAlso enkelts_plan(nx, 3) <> "410" Then
                                ' For the trailing dummy the code is "0", so OrElse stops before
                                ' the row beyond the array is read.
                                If enkelts_plan(nx, 3) <> "x900" OrElse enkelts_plan(nx, 1) <> enkelts_plan(nx + 1, 0) Then
                                    Fra2 = CDate(enkelts_plan(nx, 0))
                                    Til2 = CDate(enkelts_plan(nx, 1))

                                    hvEfterAktivitetText = enkelts_plan(nx, 7)
                                    hvEfterAktivitetRegel = enkelts_plan(nx, 2)
                                    hvEfterAktivitetCode = enkelts_plan(nx, 3)
                                    Exit For

                                End If
                            End If

                        End If

                    Next

                    ' Without PlanAnsatSD, a code is invalid when its converted form is not listed
                    ' in AllCoder as "-code-" (empty and "0" are exempt). It is also invalid when
                    ' FSH or FO appears while stni(1) is "1", or 640 or SH while stni(1) is "2".
                    ' AndAlso binds tighter than OrElse, so the three AllCoder tests form one
                    ' group.
                    If SingleUser.PlanAnsatSD = "" Then

                        If Plan_funk.ConvertToNewCode(enkelts_plan(t, 3)) <> "" AndAlso InStr(AllCoder.ToLower, "-" & Plan_funk.ConvertToNewCode(enkelts_plan(t, 3)).ToLower & "-") = 0 AndAlso Plan_funk.ConvertToNewCode(enkelts_plan(t, 3)) <> "0" OrElse (InStr(",FSH,FO,", "," & enkelts_plan(t, 3) & ",") > 0 AndAlso stni(1) = "1" OrElse InStr(",640,SH,", "," & enkelts_plan(t, 3) & ",") > 0 AndAlso stni(1) = "2") Then
                            Dim ErrorTekst1 As String = ""
                            Dim ErrorTekst As String = ""

                            ' The readable text leads with the date and person id. The record is
                            ' "Id11|integer date|week number|id text…" and is what the duplicate
                            ' test searches for.
                            ErrorTekst1 = Fra.ToShortDateString & " - " & DatoHelper.Id1toID(Id11, "") & " * Kan ikke have kode " & Plan_funk.ConvertToNewCode(enkelts_plan(t, 3)) & " Ugyldig!!!"
                            ErrorTekst = Id11 & "|" & DatoHelper.datotodate(Fra.ToShortDateString()) & "|" & DatoHelper.Date2Weeknumber(CDate(Fra.ToShortDateString)) & "|" & DatoHelper.Id1toID(Id11, "") & "* - Kan ikke have kode " & Plan_funk.ConvertToNewCode(enkelts_plan(t, 3)) & " Ugyldig!!!"

                            ' This pattern is shared by nearly every message. The record is added
                            ' only if this call has not already produced the same record.
                            ' FejlAcceptCheck returning True for the readable text marks the
                            ' breach as accepted, and then nothing is added.
                            If InStr(ArbejdsTiderKonflikter, ErrorTekst) = 0 Then
                                If FejlAcceptCheck(AcceptDataset, ErrorTekst1) Then

                                Else
                                    ArbejdsTiderKonflikter = ArbejdsTiderKonflikter & ErrorTekst & Chr(255)
                                    ArbejdsregelText = ArbejdsregelText & ErrorTekst1 & vbCrLf
                                End If
                            End If
                        End If
                    End If

                    'Kontrollere asatSD SH timer og months

                    If SingleUser.PlanAnsatSD <> "" Then
                        ' With PlanAnsatSD, codes SHF, 878, 876 and 875 are counted through
                        ' AnsatSDRegel_SH_timerAndMonth. A count of 2 is reported unless SHFDays
                        ' already holds a row for this date with the user's Inst, AfsCode and
                        ' Tjnr.
                        If Plan_funk.ConvertToNewCode(enkelts_plan(t, 3)) <> "" AndAlso InStr("-SHF-878-876-875-".ToLower, "-" & Plan_funk.ConvertToNewCode(enkelts_plan(t, 3)).ToLower & "-") > 0 AndAlso Plan_funk.ConvertToNewCode(enkelts_plan(t, 3)) <> "0" Then

                            Dim Codecount As Integer = Plan_funk.AnsatSDRegel_SH_timerAndMonth(SingleUser.PlanAnsatSD, DatoHelper.datotodate(CStr(CDate(enkelts_plan(t, 0)))))

                            If Codecount = 2 Then
                                ' Da der kun må være 2 måneder mellemrum eller mere

                                Dim Sameday As Boolean = False

                                ' dsSHF must contain an SHFDays table whenever this branch runs;
                                ' the first matching row ends the search.
                                For dsi As Integer = 0 To dsSHF.Tables("SHFDays").Rows.Count - 1
                                    If dsSHF.Tables("SHFDays").Rows(dsi).Item("PlannedDat") = DatoHelper.datotodate(CStr(CDate(enkelts_plan(t, 0)))) Then
                                        If dsSHF.Tables("SHFDays").Rows(dsi).Item("Inst") = SingleUser.Inst Then
                                            If dsSHF.Tables("SHFDays").Rows(dsi).Item("Afdcode") = SingleUser.AfsCode Then
                                                If dsSHF.Tables("SHFDays").Rows(dsi).Item("Tjnr") = SingleUser.Tjnr Then
                                                    Sameday = True
                                                    Exit For
                                                End If
                                            End If
                                        End If
                                    End If
                                Next

                                If Sameday = False Then
                                    Dim RegelTekst As String = ""
                                    Dim ErrorTekst As String = ""

                                    RegelTekst = CDate(enkelts_plan(t, 0)) & " - " & DatoHelper.Id1toID(Id11, "") & " * Kan ikke have kode " & Plan_funk.ConvertToNewCode(enkelts_plan(t, 3)) & " - Afviklet/udbetalt for meget SHF!!!"
                                    ErrorTekst = Id11 & "|" & DatoHelper.datotodate(CStr(CDate(enkelts_plan(t, 0)))) & "|" & DatoHelper.Date2Weeknumber(CDate(enkelts_plan(t, 0))) & "|" & DatoHelper.Id1toID(Id11, "") & "* - Kan ikke have kode " & Plan_funk.ConvertToNewCode(enkelts_plan(t, 3)) & " Afviklet/udbetalt for meget SHF!!!"

                                    If InStr(ArbejdsTiderKonflikter, ErrorTekst) = 0 Then
                                        If FejlAcceptCheck(AcceptDataset, RegelTekst) Then
                                        Else
                                            ArbejdsTiderKonflikter = ArbejdsTiderKonflikter & ErrorTekst & Chr(255)
                                            ArbejdsregelText = ArbejdsregelText & RegelTekst & vbCrLf
                                        End If
                                    End If
                                End If

                            End If

                        End If

                    End If

                    ' Codes 730 and 752 on a holiday, found by ErDetEnHelligdag or in
                    ' HelligDageString, produce a note worded as advice. Any exception in these
                    ' lookups drops the note for this row, and the remaining checks still run.
                    Try

                        If Plan_funk.ConvertToNewCode(enkelts_plan(t, 3)) <> "" Then
                            If InStr(",730,752,", "," & Plan_funk.ConvertToNewCode(enkelts_plan(t, 3)) & ",") > 0 Then

                                If Norm_SUB.ErDetEnHelligdag(Fra, DatoHelper.datotodate(CStr(Fra)), ArbejdsTid.OverenskomstHellidage, "", False) = True OrElse InStr(HelligDageString, CStr(DatoHelper.datotodate(CStr(Fra)))) > 0 Then

                                    Dim ErrorTekst1 As String = ""
                                    Dim ErrorTekst As String = ""

                                    ErrorTekst1 = Fra.ToShortDateString & " - " & DatoHelper.Id1toID(Id11, "") & " - Der bør ikke bruges kode " & Plan_funk.ConvertToNewCode(enkelts_plan(t, 3)) & " på helligdage"
                                    ErrorTekst = Id11 & "|" & DatoHelper.datotodate(Fra.ToShortDateString()) & "|" & DatoHelper.Date2Weeknumber(CDate(Fra.ToShortDateString)) & "|" & DatoHelper.Id1toID(Id11, "") & " - Der bør ikke bruges kode " & Plan_funk.ConvertToNewCode(enkelts_plan(t, 3)) & " på helligdage"

                                    If InStr(ArbejdsTiderKonflikter, ErrorTekst) = 0 Then
                                        If FejlAcceptCheck(AcceptDataset, ErrorTekst1) Then
                                        Else
                                            ArbejdsTiderKonflikter = ArbejdsTiderKonflikter & ErrorTekst & Chr(255)
                                            ArbejdsregelText = ArbejdsregelText & ErrorTekst1 & vbCrLf
                                        End If
                                    End If
                                End If

                            End If
                        End If

                    Catch ex As Exception

                    End Try

                    ' Codes listed in NormFridæg are refused on Saturday, Sunday and on holidays
                    ' from the agreement's holiday list; HelligDageString is not consulted here.
                    If Plan_funk.ConvertToNewCode(enkelts_plan(t, 3)) <> "" AndAlso InStr("," & NormFridæg & ",", "," & Plan_funk.ConvertToNewCode(enkelts_plan(t, 3)) & ",") > 0 Then

                        If Fra.DayOfWeek = DayOfWeek.Saturday OrElse Fra.DayOfWeek = DayOfWeek.Sunday OrElse Norm_SUB.ErDetEnHelligdag(Fra, DatoHelper.datotodate(CStr(Fra)), ArbejdsTid.OverenskomstHellidage, "", False) = True Then

                            Dim ErrorTekst1 As String = ""
                            Dim ErrorTekst As String = ""

                            ErrorTekst1 = Fra.ToShortDateString & " - " & DatoHelper.Id1toID(Id11, "") & " * Kan ikke have kode " & Plan_funk.ConvertToNewCode(enkelts_plan(t, 3)) & " på lørdag/søndag/helligdage"
                            ErrorTekst = Id11 & "|" & DatoHelper.datotodate(Fra.ToShortDateString()) & "|" & DatoHelper.Date2Weeknumber(CDate(Fra.ToShortDateString)) & "|" & DatoHelper.Id1toID(Id11, "") & "* - Kan ikke have kode " & Plan_funk.ConvertToNewCode(enkelts_plan(t, 3)) & " på lørdag/søndag/helligdage"

                            If InStr(ArbejdsTiderKonflikter, ErrorTekst) = 0 Then
                                If FejlAcceptCheck(AcceptDataset, ErrorTekst1) Then
                                Else
                                    ArbejdsTiderKonflikter = ArbejdsTiderKonflikter & ErrorTekst & Chr(255)
                                    ArbejdsregelText = ArbejdsregelText & ErrorTekst1 & vbCrLf
                                End If
                            End If
                        End If

                    End If

                    ' The weekday check runs only for logged-on users whose name starts with
                    ' "admin" in any case. It applies only to code 640 when the employment
                    ' fraction is below 1 and stni(1) is "1", and it compares the same weekday
                    ' over earlier weeks.
                    If Plan_funk.Logon_user IsNot Nothing AndAlso Plan_funk.Logon_user.Navn.ToLower.IndexOf("admin") = 0 Then
                        If InStr(",640,", "," & enkelts_plan(t, 3) & ",") > 0 AndAlso CDec(stni(0)) < 1 AndAlso stni(1) = "1" Then
                            ' Start af check for fast Ansat tjek

                            Dim RevHverDag As Integer = 0
                            ' The look-back window starts three months before Fra, or later if
                            ' FirstDate shows the employee became permanent inside that window.
                            Dim RevStartMonth As Integer = DatoHelper.datotodate(CStr(Fra.AddMonths(-3)))
                            Dim FirstDate As Integer = Plan_funk.Ansat_Find_First_Date_as_Fast_Ansat_In_Period(PlanNr, PlanAnsat, DatoHelper.datotodate(CStr(Fra.AddMonths(-3))), DatoHelper.datotodate(CStr(Fra)))

                            If FirstDate > DatoHelper.datotodate(CStr(Fra.AddMonths(-3))) Then
                                RevStartMonth = FirstDate
                            End If

                            Dim RevDageAsString As String = ""
                            Dim RevAntalSlet As Integer = 0
                            Dim RevDageAsStringAlle As String = ""
                            Dim RevStep As Integer = 0
                            Dim RevAntalAlleSlet As Integer = 0
                            Dim RevAntalFælles As Integer = 0
                            Dim RevAntalFællesF As Integer = 0
                            Dim RevAntalFællesM As Integer = 0
                            Dim RevUge As Integer = 0

                            ' Collects the same weekday 0 to 15 weeks back that falls inside the
                            ' window, and RevAntalSlet counts these dates. Example: if three
                            ' months back is 90 days, weeks 0 to 12 (up to 84 days back) qualify
                            ' and 13 dates are listed.
                            Do
                                If DatoHelper.datotodate(CStr(Fra.AddDays(0 - (RevUge * 7)))) >= RevStartMonth AndAlso DatoHelper.datotodate(CStr(Fra.AddDays(0 - (RevUge * 7)))) >= DatoHelper.datotodate(CStr(Fra.AddMonths(-3))) Then

                                    RevDageAsString &= "," & Fra.AddDays(0 - (RevUge * 7)).ToShortDateString

                                    RevAntalSlet += 1

                                End If
                                RevUge += 1
                            Loop Until RevUge > 15

                            Dim RevUgeInterval As Integer = 3

                            ' The every-third-week pattern (RevUgeInterval 3) is tried first, then every
                            ' second week (RevUgeInterval 2); once RevHverDag is above 0 the search ends.
                            ' RevAntalAlleSlet counts the step dates (0, 3, 6 ... or 0, 2, 4 ...
                            ' weeks back) that lie in the window. RevAntalFælles counts working
                            ' rows on those step dates. RevAntalFællesF and RevAntalFællesM count
                            ' working rows on the other weeks; for step 3, F uses 1, 4, 7, 10 and
                            ' 13 weeks back, and M uses 2, 5, 8, 11 and 14.
                            Do
                                RevAntalFællesF = 0
                                RevAntalFælles = 0
                                RevAntalAlleSlet = 0
                                RevDageAsStringAlle = ""
                                RevAntalFællesM = 0

                                ' RevStep follows the interval being tried: 3 on the first pass
                                ' and 2 on the second.
                                If RevUgeInterval = 2 Then
                                    RevStep = 2
                                End If

                                If RevUgeInterval = 3 Then
                                    RevStep = 3
                                End If

                                ' Builds the step-date list for the current interval; offset 0 is
                                ' Fra itself.
                                For RevG As Integer = 0 To 15 Step RevStep
                                    If DatoHelper.datotodate(CStr(Fra.AddDays(0 - (RevG * 7)))) >= RevStartMonth AndAlso DatoHelper.datotodate(CStr(Fra.AddDays(0 - (RevG * 7)))) >= DatoHelper.datotodate(CStr(Fra.AddMonths(-3))) Then
                                        RevDageAsStringAlle &= "," & Fra.AddDays(0 - (RevG * 7)).ToShortDateString
                                        RevAntalAlleSlet += 1
                                    End If
                                Next

                                ' Antal fælles
                                For RevD As Integer = t To 0 Step -1
                                    ' The date lists are searched as ",date," after wrapping, so
                                    ' one date can never match part of another.
                                    If InStr("," & RevDageAsStringAlle & ",", "," & CDate(enkelts_plan(RevD, 0)).ToShortDateString & ",") > 0 AndAlso InStr(",730,760,752,790,900,903,680,550,950,100,851,853,866,370,", "," & enkelts_plan(RevD, 3) & ",") > 0 AndAlso enkelts_plan(RevD, 2) <> "UdenTider" Then
                                        If Plan_funk.Ansat_denne_dag(PlanNr, PlanAnsat, DatoHelper.datotodate(enkelts_plan(RevD, 0)), "") = "Ja" Then
                                            RevAntalFælles += 1
                                        End If
                                    Else
                                        If RevUgeInterval = 2 Then
                                            If InStr("," & RevDageAsString & ",", "," & CDate(enkelts_plan(RevD, 0)).ToShortDateString & ",") > 0 AndAlso InStr(",730,760,752,790,900,903,,680,550,950,100,851,853,866,853,370,", "," & enkelts_plan(RevD, 3) & ",") > 0 AndAlso enkelts_plan(RevD, 2) <> "UdenTider" Then
                                                RevAntalFællesF += 1
                                            End If
                                        Else
                                            For RevF As Integer = 1 To 15 Step 3
                                                If Fra.AddDays(0 - (RevF * 7)).ToShortDateString = CDate(enkelts_plan(RevD, 0)).ToShortDateString Then
                                                    If InStr("," & RevDageAsString & ",", "," & Fra.AddDays(0 - (RevF * 7)).ToShortDateString & ",") > 0 Then
                                                        If InStr("," & RevDageAsString & ",", "," & CDate(enkelts_plan(RevD, 0)).ToShortDateString & ",") > 0 AndAlso InStr(",730,760,752,790,900,680,550,950,100,851,853,866,853,", "," & enkelts_plan(RevD, 3) & ",") > 0 AndAlso enkelts_plan(RevD, 2) <> "UdenTider" Then
                                                            RevAntalFællesF += 1
                                                        End If
                                                    End If
                                                End If
                                            Next
                                            For RevF As Integer = 2 To 15 Step 3
                                                If Fra.AddDays(0 - (RevF * 7)).ToShortDateString = CDate(enkelts_plan(RevD, 0)).ToShortDateString Then
                                                    If InStr("," & RevDageAsString & ",", "," & Fra.AddDays(0 - (RevF * 7)).ToShortDateString & ",") > 0 Then
                                                        If InStr("," & RevDageAsString & ",", "," & CDate(enkelts_plan(RevD, 0)).ToShortDateString & ",") > 0 AndAlso InStr(",730,760,752,790,900,680,550,950,100,851,853,866,853,", "," & enkelts_plan(RevD, 3) & ",") > 0 AndAlso enkelts_plan(RevD, 2) <> "UdenTider" Then
                                                            RevAntalFællesM += 1
                                                        End If
                                                    End If
                                                End If
                                            Next
                                        End If

                                    End If

                                Next
                                ' Interval 3 is accepted when there are at least three step dates,
                                ' none of them worked, and work falls on only one of the two other
                                ' phases, with at least half as many hits as step dates. CInt
                                ' rounds half to even, so five step dates need CInt(2.5) = 2 hits.
                                If RevUgeInterval = 3 AndAlso RevAntalAlleSlet >= 3 AndAlso RevAntalFællesF >= CInt(RevAntalAlleSlet * 0.5) AndAlso RevAntalFælles = 0 AndAlso RevAntalFællesM = 0 OrElse RevUgeInterval = 3 AndAlso RevAntalAlleSlet >= 3 AndAlso RevAntalFællesM >= CInt(RevAntalAlleSlet * 0.5) AndAlso RevAntalFælles = 0 AndAlso RevAntalFællesF = 0 Then
                                    RevHverDag = 3
                                End If
                                ' Interval 2 needs at least four step dates, none worked, and hits
                                ' on other dates of at least 60 percent of that count. Example:
                                ' seven step dates need CInt(4.2) = 4 hits.
                                If RevUgeInterval = 2 AndAlso RevAntalAlleSlet >= 4 AndAlso RevAntalFællesF >= CInt(RevAntalAlleSlet * 0.6) AndAlso RevAntalFælles = 0 Then
                                    RevHverDag = 2
                                End If
                                ' A value of 1 means the interval-3 pass found no work at all on
                                ' this weekday in the window. The loop stops at the first nonzero
                                ' result, so interval 2 is tried only when interval 3 found work
                                ' without a clean pattern.
                                If RevUgeInterval = 3 AndAlso RevHverDag = 0 AndAlso RevAntalFællesF = 0 AndAlso RevAntalFælles = 0 AndAlso RevAntalFællesM = 0 Then
                                    RevHverDag = 1
                                End If

                                If RevHverDag > 0 Then
                                    Exit Do
                                End If

                                RevUgeInterval -= 1
                            Loop Until RevUgeInterval < 2
                            ' The "(Hver n. ugedag hits/steps)" suffix appears only for patterns 2
                            ' and 3, with the hits being F plus M.
                            If RevHverDag > 0 Then
                                Dim hver3Dag As String = ""
                                If RevHverDag >= 2 Then
                                    hver3Dag = " (Hver " & CStr(RevHverDag) & ". ugedag  " & CStr(RevAntalFællesF + RevAntalFællesM) & "/" & CStr(RevAntalAlleSlet) & ")"
                                End If

                                Dim ErrorTekst1 As String = ""
                                Dim ErrorTekst2 As String = ""
                                ErrorTekst1 = Fra.ToShortDateString & " - " & DatoHelper.Id1toID(Id11, "") & " * Kan ikke have kode " & Plan_funk.ConvertToNewCode(enkelts_plan(t, 3)) & " Ugyldig!!!, da den ansatte ikke normalt arbejde på denne ugedag" & hver3Dag
                                ErrorTekst2 = Id11 & "|" & DatoHelper.datotodate(Fra.ToShortDateString()) & "|" & DatoHelper.Date2Weeknumber(CDate(Fra.ToShortDateString)) & "|" & DatoHelper.Id1toID(Id11, "") & "* - Kan ikke have kode " & Plan_funk.ConvertToNewCode(enkelts_plan(t, 3)) & " Ugyldig!!!, da den ansatte ikke normalt arbejde på denne ugedag" & hver3Dag
                                If InStr(ArbejdsTiderKonflikter, ErrorTekst2) = 0 Then
                                    If FejlAcceptCheck(AcceptDataset, ErrorTekst1) Then

                                    Else
                                        ArbejdsTiderKonflikter = ArbejdsTiderKonflikter & ErrorTekst2 & Chr(255)
                                        ArbejdsregelText = ArbejdsregelText & ErrorTekst1 & vbCrLf
                                    End If
                                End If

                            End If
                            ' Slut af check for fast Ansat tjek

                        End If
                    End If

                    For hv As Integer = t - 1 To 0 Step -1

                        If enkelts_plan(hv, 2) = "Normal" Then
                            Dim TilForrige As Date = CDate(enkelts_plan(hv, 1))

                            Exit For
                        End If

                    Next

                    ' Sets hvilestart to the end of the nearest earlier Normal or Undtagelse row
                    ' that is not FEA and not x900, 410, 903 or 640, or to an x900 row not chained
                    ' to the row before it. The first Normal or Undtagelse row failing both ends
                    ' the search unchanged, leaving the value from an earlier row.
                    For hv As Integer = t - 1 To 0 Step -1

                        If enkelts_plan(hv, 2) = "Normal" OrElse enkelts_plan(hv, 2) = "Undtagelse" Then
                            If enkelts_plan(hv, 7) <> "FEA" AndAlso enkelts_plan(hv, 3) <> "x900" AndAlso enkelts_plan(hv, 3) <> "410" AndAlso enkelts_plan(hv, 3) <> "903" AndAlso enkelts_plan(hv, 3) <> "640" Then
                                hvilestart = CDate(enkelts_plan(hv, 1))
                                Exit For
                            ElseIf enkelts_plan(hv, 3) = "x900" AndAlso enkelts_plan(hv - 1, 1) <> enkelts_plan(hv, 0) Then
                                hvilestart = CDate(enkelts_plan(hv, 1))
                                Exit For
                            Else
                                Exit For
                            End If
                        End If

                    Next

                    ' For a BF-family or 640 code, unless the next Normal row is marked FEA, the
                    ' free time from hvilestart to the start of the next Normal row must reach a
                    ' length. That length is derived from the run of free-day codes ending at this
                    ' row.
                    If enkelts_plan(t, 3).ToString <> "" AndAlso InStr("," & BF.ToLower & ",640,", "," & Plan_funk.ConvertToNewCode(enkelts_plan(t, 3)).ToString.ToLower & ",") > 0 AndAlso hvEfterAktivitetText <> "FEA" Then

                        'Start check, hvor mange BF/640 der er med i træk !!

                        Dim FriTs As TimeSpan = Fra2.Subtract(hvilestart)
                        ' Default lower limit in minutes: 24 hours plus NedsatHVTtimer, or 32
                        ' hours (1920) when no reduction is set. BFNatInfo holds the full
                        ' requirement, 35 hours by default.
                        Dim BFNatAltIndenforAdit As Integer = 1440 + ArbejdsTid.NedsatHVTtimer
                        If ArbejdsTid.NedsatHVTtimer = 0 Then
                            BFNatAltIndenforAdit = 1920
                        End If
                        Dim BFNatInfo As Integer = 2100
                        Dim BFNatAntalKodetFeriedage As Integer = 0
                        Dim BFNatSidsteVagt As String = "-"
                        Dim BFNatIndenforAdit As Boolean = False
                        Dim ferieStartDate As String = ""

                        ' Walks back from this row over consecutive free-day rows, at most 20, and
                        ' builds BFNatSidsteVagt oldest first as "-code-code-". SHF and 640 are
                        ' read as FSH, and BFE and 903 as 700. UdenTider rows are counted and
                        ' stepped over without adding a code; the first other row outside the list
                        ' ends the walk.
                        For BFNatIndex As Integer = t To 0 Step -1
                            Dim temp11 As String = enkelts_plan(BFNatIndex, 3).Replace("SHF", "FSH").Replace("640", "FSH").Replace("BFE", "700").Replace("903", "700")
                            Dim CheckDate As Date = CDate(enkelts_plan(BFNatIndex, 0))

                            ' A 640 on a date already met in this walk contributes no code, so two
                            ' 640 rows on one day count once.
                            If InStr(enkelts_plan(BFNatIndex, 3), "640") > 0 AndAlso InStr(ferieStartDate, CheckDate.ToShortDateString) > 0 Then
                                temp11 = ""
                            End If

                            If InStr(enkelts_plan(BFNatIndex, 3), "640") > 0 Then
                                ferieStartDate &= CheckDate.ToShortDateString & ","
                            End If

                            If InStr("," & BF & ",640,", "," & temp11 & ",") = 0 AndAlso enkelts_plan(BFNatIndex, 2) <> "UdenTider" Then
                                Exit For

                            Else
                                BFNatAntalKodetFeriedage += 1

                                If InStr("," & BF & ",640,", "," & temp11 & ",") > 0 Then
                                    BFNatSidsteVagt = "-" & temp11 & BFNatSidsteVagt
                                End If

                                If BFNatAntalKodetFeriedage = 20 Then
                                    Exit For
                                End If
                            End If
                        Next

                        ' A lone FSH or a lone 700 needs at least 32 hours (35 in full). A 700
                        ' together with an FSH, in either order, needs 56 hours (59 in full).
                        If BFNatSidsteVagt = "-FSH-" Then
                            BFNatAltIndenforAdit = 1920
                            BFNatInfo = 2100
                            BFNatIndenforAdit = True
                        End If
                        If BFNatSidsteVagt = "-700-" Then
                            BFNatAltIndenforAdit = 1920
                            BFNatInfo = 2100
                            BFNatIndenforAdit = True
                        End If
                        If BFNatSidsteVagt = "-700-FSH-" Then
                            BFNatAltIndenforAdit = 3360
                            BFNatInfo = 3540
                            BFNatIndenforAdit = True
                        End If
                        If BFNatSidsteVagt = "-FSH-700-" Then
                            BFNatAltIndenforAdit = 3360
                            BFNatInfo = 3540
                            BFNatIndenforAdit = True
                        End If

                        ' Any other sequence is turned into hours per day and summed. A leading
                        ' FSH counts 35 and every other FSH 24. A run of 700s counts 35, then 20,
                        ' then 24 for each further day; a leading single 700 counts 35 and any
                        ' other single 700 counts 24. Both limits become that sum in minutes.
                        If BFNatIndenforAdit = False Then
                            If BFNatSidsteVagt.IndexOf("-FSH-") = 0 Then
                                ' Substring(4) drops the leading "-FSH" and keeps the dash before
                                ' the next code. Example: "-FSH-700-700-" becomes "-35-700-700-",
                                ' and the run rule then gives "-35-35-20-", which is 90 hours.
                                BFNatSidsteVagt = BFNatSidsteVagt.Substring(4, BFNatSidsteVagt.Length - 4)
                                BFNatSidsteVagt = "-35" & BFNatSidsteVagt
                            End If
                            ' Replace cannot match two codes that share a dash, so in
                            ' "-FSH-FSH-FSH-" one pass converts only every other code. Repeating
                            ' the pass catches the ones left in between.
                            For i As Integer = 0 To 10
                                BFNatSidsteVagt = BFNatSidsteVagt.Replace("-FSH-", "-24-")
                            Next
                            ' The longest runs are replaced first, so a shorter pattern never
                            ' splits a longer run into pieces.
                            BFNatSidsteVagt = BFNatSidsteVagt.Replace("-700-700-700-700-700-700-700-700-700-700-700-700-700-700-", "-35-20-24-24-24-24-24-24-24-24-24-24-24-24-")
                            BFNatSidsteVagt = BFNatSidsteVagt.Replace("-700-700-700-700-700-700-700-700-700-700-700-700-700-", "-35-20-24-24-24-24-24-24-24-24-24-24-24-")
                            BFNatSidsteVagt = BFNatSidsteVagt.Replace("-700-700-700-700-700-700-700-700-700-700-700-700-", "-35-20-24-24-24-24-24-24-24-24-24-24-")
                            BFNatSidsteVagt = BFNatSidsteVagt.Replace("-700-700-700-700-700-700-700-700-700-700-700-", "-35-20-24-24-24-24-24-24-24-24-24-")
                            BFNatSidsteVagt = BFNatSidsteVagt.Replace("-700-700-700-700-700-700-700-700-700-700-", "-35-20-24-24-24-24-24-24-24-24-")
                            BFNatSidsteVagt = BFNatSidsteVagt.Replace("-700-700-700-700-700-700-700-700-700-", "-35-20-24-24-24-24-24-24-24-")
                            BFNatSidsteVagt = BFNatSidsteVagt.Replace("-700-700-700-700-700-700-700-700-", "-35-20-24-24-24-24-24-24-")
                            BFNatSidsteVagt = BFNatSidsteVagt.Replace("-700-700-700-700-700-700-700-", "-35-20-24-24-24-24-24-")
                            BFNatSidsteVagt = BFNatSidsteVagt.Replace("-700-700-700-700-700-700-", "-35-20-24-24-24-24-")
                            BFNatSidsteVagt = BFNatSidsteVagt.Replace("-700-700-700-700-700-", "-35-20-24-24-24-")
                            BFNatSidsteVagt = BFNatSidsteVagt.Replace("-700-700-700-700-", "-35-20-24-24-")
                            BFNatSidsteVagt = BFNatSidsteVagt.Replace("-700-700-700-", "-35-20-24-")
                            BFNatSidsteVagt = BFNatSidsteVagt.Replace("-700-700-", "-35-20-")
                            ' The same leading-code rule as for FSH, applied to a single 700 that
                            ' no run pattern consumed.
                            If BFNatSidsteVagt.IndexOf("-700-") = 0 Then
                                BFNatSidsteVagt = BFNatSidsteVagt.Substring(4, BFNatSidsteVagt.Length - 4)
                                BFNatSidsteVagt = "-35" & BFNatSidsteVagt
                            End If
                            For i As Integer = 0 To 10
                                BFNatSidsteVagt = BFNatSidsteVagt.Replace("-700-", "-24-")
                            Next

                            BFNatAltIndenforAdit = 0
                            BFNatInfo = 0
                            ' Trim drops the outer dashes. Any part that is not numeric, such as
                            ' an untranslated code, adds nothing to the total.
                            Dim DWarr() As String = BFNatSidsteVagt.Trim("-").Split("-")

                            For dw As Integer = 0 To DWarr.Length - 1
                                If IsNumeric(DWarr(dw)) Then
                                    ' Example: "-35-20-24-" gives 35 + 20 + 24 = 79 hours, so both
                                    ' limits become 4740 minutes.
                                    BFNatAltIndenforAdit = BFNatAltIndenforAdit + (CInt(DWarr(dw)) * 60)
                                    BFNatInfo = BFNatInfo + (CInt(DWarr(dw)) * 60)
                                End If
                            Next
                            BFNatIndenforAdit = True
                        End If

                        If BFNatIndenforAdit = False Then
                            For bfit As Integer = t - BFNatAntalKodetFeriedage + 1 To t

                                If bfit = t - BFNatAntalKodetFeriedage + 1 Then
                                    BFNatInfo = 2100
                                    If ArbejdsTid.NedsatHVTtimer > 0 Then
                                        BFNatAltIndenforAdit = 1440 + ArbejdsTid.NedsatHVTtimer
                                    End If
                                    If ArbejdsTid.HVT = ArbejdsTid.NedsatHVTtimer AndAlso ArbejdsTid.NedsatIndenBFdag Then
                                        BFNatAltIndenforAdit = BFNatAltIndenforAdit - (60 * 3)
                                    End If

                                    If enkelts_plan(bfit, 3).ToString <> "" AndAlso InStr("," & FSH.ToLower & ",", "," & enkelts_plan(bfit, 3).ToLower & ",") > 0 Then
                                        BFNatAltIndenforAdit = 2100
                                    End If
                                End If

                                If bfit = t - BFNatAntalKodetFeriedage + 2 Then
                                    If enkelts_plan(bfit, 3).ToString <> "" AndAlso InStr("," & RenBF.ToLower & ",", "," & enkelts_plan(bfit, 3).ToLower & ",") > 0 Then
                                        If BFNatAltIndenforAdit < 2100D Then
                                            BFNatAltIndenforAdit = BFNatAltIndenforAdit + (60 * 23)
                                        Else
                                            BFNatAltIndenforAdit = BFNatAltIndenforAdit + (60 * 20)
                                        End If
                                        BFNatInfo = BFNatInfo + (60 * 20)

                                    End If
                                    If enkelts_plan(bfit, 3).ToString <> "" AndAlso InStr("," & FSH.ToLower & ",", "," & enkelts_plan(bfit, 3).ToLower & ",") > 0 Then
                                        If BFNatAltIndenforAdit < 2100D Then
                                            BFNatAltIndenforAdit = BFNatAltIndenforAdit + (60 * 23)
                                        Else
                                            BFNatAltIndenforAdit = BFNatAltIndenforAdit + (60 * 20)
                                        End If
                                        BFNatInfo = BFNatInfo + (60 * 20)

                                    End If
                                End If
                                If bfit >= t - BFNatAntalKodetFeriedage + 3 Then
                                    BFNatAltIndenforAdit = BFNatAltIndenforAdit + (60 * 24)
                                    BFNatInfo = BFNatInfo + (60 * 24)

                                End If
                            Next
                        End If

                        ' A positive MinRestHourWeekly replaces both limits when the full
                        ' requirement is at most 55 hours (3300 minutes); longer multi-day
                        ' requirements are kept.
                        If ArbejdsTid.MinRestHourWeekly > 0 AndAlso BFNatInfo <= 3300 Then
                            BFNatInfo = ArbejdsTid.MinRestHourWeekly
                            BFNatAltIndenforAdit = ArbejdsTid.MinRestHourWeekly
                        End If
                        ' Without NedsatIndenBFdag, no reduction is allowed and the full
                        ' requirement applies. With it, a free time between the two limits is
                        ' logged in NedsatADIT for the per-day reduced-rest check.
                        If ArbejdsTid.NedsatIndenBFdag = False Then
                            BFNatAltIndenforAdit = BFNatInfo
                        Else
                            If FriTs.TotalMinutes >= BFNatAltIndenforAdit AndAlso FriTs.TotalMinutes < BFNatInfo Then
                                NedsatADIT = NedsatADIT & Fra2.ToString & "|" & CInt(FriTs.TotalMinutes) & "&"
                            End If
                        End If

                        ' A free time that is too short is reported with the actual hours and
                        ' minutes, against the full requirement in hours, or against the lower
                        ' limit to two decimals when NedsatHVTAktiv is set. Otherwise the row date
                        ' is added to max11timer.
                        If FriTs.TotalMinutes < BFNatAltIndenforAdit Then

                            ' FriTs.Minutes is only the minute part of the span; one digit gets a
                            ' leading zero, so 31 h 5 min prints as "31:05".
                            Dim tekst5 As String = FriTs.Minutes
                            If tekst5.Length = 1 Then
                                tekst5 = "0" & tekst5
                            End If
                            Dim tekst6 As Decimal = BFNatInfo / 60

                            If ArbejdsTid.NedsatHVTAktiv = True Then
                                tekst6 = FormatNumber((BFNatAltIndenforAdit) / 60, 2)
                            End If
                            Dim ADITtimerErrorText2 As String = Fra.ToShortDateString & " - " & DatoHelper.Id1toID(Id11, "") & FraCellString & " Fridøgn ikke langt nok (" & Int(FriTs.TotalHours) & ":" & tekst5 & ") - burde være " & tekst6 & " timer"
                            Dim ADITtimerErrorText1 As String = Id11 & "|" & DatoHelper.datotodate(Fra.ToShortDateString()) & "|" & DatoHelper.Date2Weeknumber(CDate(Fra.ToShortDateString)) & "|" & DatoHelper.Id1toID(Id11, "") & "* - Fridøgn ikke langt nok (" & Int(FriTs.TotalHours) & ":" & tekst5 & ") - burde være " & tekst6 & " timer"
                            If InStr(ArbejdsTiderKonflikter, ADITtimerErrorText1) = 0 Then
                                If FejlAcceptCheck(AcceptDataset, ADITtimerErrorText2) Then
                                Else
                                    ArbejdsTiderKonflikter = ArbejdsTiderKonflikter & ADITtimerErrorText1 & Chr(255)
                                    ArbejdsregelText = ArbejdsregelText & ADITtimerErrorText2 & vbCrLf
                                End If

                            End If

                        Else
                            max11timer &= Fra.ToShortDateString & "|"
                        End If

                    End If

                    ' A RenBF code on any row of this calendar day restarts the BF interval at
                    ' 23:59:59 of that day. The rows are sorted, so rows of the same day follow
                    ' row t directly.
                    Dim naesteDagErRenBF As Boolean = False

                    For FinddageMXD As Integer = t To results

                        If CDate(enkelts_plan(t, 0)).ToShortDateString <> CDate(enkelts_plan(FinddageMXD, 0)).ToShortDateString Then
                            Exit For
                        Else
                            If InStr("," & RenBF.ToLower & ",", "," & Plan_funk.ConvertToNewCode(enkelts_plan(FinddageMXD, 3)).ToString.ToLower & ",") > 0 Then
                                naesteDagErRenBF = True
                            End If
                        End If
                    Next

                    If naesteDagErRenBF = True Then
                        ArbStartDato = CDate(CDate(enkelts_plan(t, 0)).ToShortDateString & " 23:59:59")

                        ' Next, this row and up to ADIT + 1 following rows (never past results)
                        ' are checked. A timed row starting on the same day no later than 20:59:59
                        ' moves the start to 00:00:01. Example: a 21:30 start leaves 23:59:59 in
                        ' place, while an 08:00 start moves it to 00:00:01.
                        Dim DitAntalDageAdit11timer As Integer = ArbejdsTid.ADIT + 1

                        If DitAntalDageAdit11timer > results - t Then
                            DitAntalDageAdit11timer = results - t
                        End If
                        For f As Integer = t To t + DitAntalDageAdit11timer

                            If enkelts_plan(f, 2) <> "UdenTider" Then
                                If CDate(enkelts_plan(t, 0)).ToShortDateString = CDate(enkelts_plan(f, 0)).ToShortDateString AndAlso
                                CDate(enkelts_plan(f, 0)) <= ArbStartDato.AddHours(-3) Then
                                    ArbStartDato = CDate(CDate(enkelts_plan(t, 0)).ToShortDateString & " 00:00:01")
                                    Exit For
                                End If
                            End If
                        Next
                    End If

                    ' The missing-BF-day check applies to rule ids other than 1 and 2. It also
                    ' applies to every rule id once the row date passes the integer cutoff in the
                    ' code while TopInst is set, because AndAlso binds tighter than OrElse.
                    If OvRegelID <> "1" AndAlso OvRegelID <> "2" OrElse DatoHelper.datotodate(CStr(CDate(enkelts_plan(t, 0)))) > 20220301 AndAlso ParameterGrouddata.TopInst <> "" Then

                        If BFText <> "" Then

                            If Not fmaKode675 Then

                                Dim ADITtimerStartDato As Date = CDate(enkelts_plan(t, 0))
                                ' BFTs is the time since the BF interval started. Exceeding ADIT
                                ' days, or ADIT_Ekstra days when that is nonzero, makes this row a
                                ' candidate. Example: ADIT 6 gives 6 × 24 × 60 = 8640 minutes.
                                Dim BFTs As TimeSpan = ADITtimerStartDato.Subtract(ArbStartDato)

                                Dim tempADIT As Integer = ArbejdsTid.ADIT
                                If ArbejdsTid.ADIT_Ekstra <> 0 Then
                                    tempADIT = ArbejdsTid.ADIT_Ekstra
                                End If

                                If BFTs.TotalMinutes > (tempADIT * 24 * 60) Then
                                    Dim tempADITbf As Boolean = False
                                    Dim tempADITbf2 As Boolean = False
                                    ' The message needs planned activity both within ADIT + 4 days
                                    ' before this row and within ADIT + 4 days after it. Near the
                                    ' start of the plan, the look-back day count is capped at t -
                                    ' 1.
                                    Dim tempADITTJEKS As Integer = ArbejdsTid.ADIT + 4
                                    If ArbejdsTid.ADIT_Ekstra <> 0 Then
                                        tempADITTJEKS = ArbejdsTid.ADIT_Ekstra + 4
                                    End If

                                    If t < tempADITTJEKS + 1 Then
                                        tempADITTJEKS = t - 1
                                    End If

                                    ' bfTJEKTil is the earliest date searched backward. The loop
                                    ' stops at row 1, so the leading dummy never counts as
                                    ' activity.
                                    Dim bfTJEKTil As Date = CDate(enkelts_plan(t, 0)).AddDays(-tempADITTJEKS)

                                    For w As Integer = t - 1 To 1 Step -1
                                        If CInt(DatoHelper.datotodate(CDate(enkelts_plan(w, 0)).ToShortDateString)) < CInt(DatoHelper.datotodate(bfTJEKTil.ToShortDateString)) Then

                                            Exit For
                                        Else

                                            ' A row counts as activity unless it is UdenTider with
                                            ' code "/".
                                            If enkelts_plan(w, 2) <> "UdenTider" OrElse (enkelts_plan(w, 2) = "UdenTider" AndAlso enkelts_plan(w, 3) <> "/") Then

                                                tempADITbf = True
                                                Exit For
                                            End If
                                        End If

                                    Next

                                    Dim tempADITTJEK As Integer = ArbejdsTid.ADIT + 4
                                    If ArbejdsTid.ADIT_Ekstra <> 0 Then
                                        tempADITTJEK = ArbejdsTid.ADIT_Ekstra + 4
                                    End If

                                    ' bfTJEKfra is the latest date searched forward; this search
                                    ' starts at row t itself.
                                    Dim bfTJEKfra As Date = CDate(enkelts_plan(t, 0)).AddDays(tempADITTJEK)
                                    For w As Integer = t To results
                                        ' Integer dates are compared as text here, which follows
                                        ' numeric order only while both have the same number of
                                        ' digits.
                                        If CStr(DatoHelper.datotodate(CStr(CDate(enkelts_plan(w, 0))))) > CStr(DatoHelper.datotodate(CStr(bfTJEKfra))) Then
                                            Exit For

                                        Else

                                            If enkelts_plan(w, 2) <> "UdenTider" OrElse (enkelts_plan(w, 2) = "UdenTider" AndAlso enkelts_plan(w, 3) <> "/") Then
                                                tempADITbf2 = True
                                                Exit For
                                            End If
                                        End If
                                    Next

                                    ' Weekly hours rounded to a whole number; eight or fewer
                                    ' suppresses the message.
                                    Dim ugeTimer As Integer = stni(0) * 37

                                    If tempADITbf Then
                                        If tempADITbf2 Then
                                            If fmaKode675 = False AndAlso ugeTimer > 8 Then

                                                Dim ErrorTekst1 As String = ""
                                                Dim ErrorTekst2 As String = ""

                                                ErrorTekst1 = ADITtimerStartDato.ToShortDateString & " - " & DatoHelper.Id1toID(Id11, "") & FraCellString & " Burde have en kode " & BFText
                                                ErrorTekst2 = Id11 & "|" & DatoHelper.datotodate(ADITtimerStartDato.ToShortDateString) & "|" & DatoHelper.Date2Weeknumber(CDate(ADITtimerStartDato.ToShortDateString)) & "|" & DatoHelper.Id1toID(Id11, "") & " - Burde have en kode " & BFText

                                                If InStr(ArbejdsTiderKonflikter, ErrorTekst2) = 0 Then
                                                    If FejlAcceptCheck(AcceptDataset, ErrorTekst1) Then

                                                    Else
                                                        ArbejdsTiderKonflikter = ArbejdsTiderKonflikter & ErrorTekst2 & Chr(255)
                                                        ArbejdsregelText = ArbejdsregelText & ErrorTekst1 & vbCrLf

                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' The interval restarts at this row whether or not a message
                                    ' was produced, so the next stretch is measured from here.
                                    ArbStartDato = CDate(enkelts_plan(t, 0))
                                End If
                            End If

                        End If

                    End If

                    '## Find alle aktiviteter i en overensskomst med Streg/sove dage

                    If OvRegelID = "1" OrElse OvRegelID = "2" Then
                        If fmaKode675 = False AndAlso InStr(AllCoderFremmodeKategori0, CStr(Plan_funk.ConvertToNewCode(enkelts_plan(t, 3)))) > 0 AndAlso (Til.Hour > 23 AndAlso InStr(",Normal,Undtagelse,", "," & enkelts_plan(t, 2) & ",") > 0 AndAlso InStr(StregdagEfterVagt, "-" & CInt(Til.DayOfWeek) & "-") > 0 OrElse Fra.Date <> Til.Date AndAlso InStr(",Normal,Undtagelse,", "," & enkelts_plan(t, 2) & ",") > 0 AndAlso InStr(StregdagEfterVagt, "-" & CInt(Til.DayOfWeek) & "-") > 0) Then

                            Dim tempTime3 As TimeSpan = Til.Subtract(Fra)

                            ' TimeSpan.Hours is the hour component, from 0 to 23, not the total
                            ' length.
                            If tempTime3.Hours > 1 Then

                                ' The first later row dated the day after Fra with code "*", "/",
                                ' "000", "AD" or a BF code satisfies the rule. Rows before that
                                ' day are passed over. If the first row dated beyond that day is
                                ' reached without such a row, the message is raised.
                                For xw As Integer = t + 1 To (enkelts_plan.Length / 8 - 1)

                                    Dim vagtStart As Date = CDate(enkelts_plan(xw, 0))
                                    Dim vagtDag As Date = CDate(vagtStart.ToShortDateString)
                                    Dim naesteDag As Date = CDate(Fra.AddDays(1).ToShortDateString)

                                    If vagtDag = naesteDag AndAlso (Plan_funk.ConvertToNewCode(enkelts_plan(xw, 3)) = "*" OrElse Plan_funk.ConvertToNewCode(enkelts_plan(xw, 3)) = "/" OrElse Plan_funk.ConvertToNewCode(enkelts_plan(xw, 3)) = "000" OrElse Plan_funk.ConvertToNewCode(enkelts_plan(xw, 3)) = "AD" OrElse InStr("," & BF.ToLower & ",", "," & Plan_funk.ConvertToNewCode(enkelts_plan(xw, 3)).ToString.ToLower & ",") > 0) Then
                                        Exit For
                                    End If

                                    If vagtDag > naesteDag Then

                                        ' The message is dated the day after Fra, the day that
                                        ' lacks the streg/sove entry.
                                        Dim ErrorTekst3 As String = Fra.AddDays(1).ToShortDateString & " - " & DatoHelper.Id1toID(Id11, "") & FraCellString & " Burde have en streg/sove dag"
                                        Dim ErrorTekst4 As String = Id11 & "|" & DatoHelper.datotodate(Fra.AddDays(1).ToShortDateString) & "|" & DatoHelper.Date2Weeknumber(CDate(Fra.AddDays(1).ToShortDateString)) & "|" & DatoHelper.Id1toID(Id11, "") & " - Burde have en streg/sove dag"

                                        If InStr(ArbejdsTiderKonflikter, ErrorTekst4) = 0 Then
                                            If FejlAcceptCheck(AcceptDataset, ErrorTekst3) Then
                                            Else
                                                ArbejdsTiderKonflikter = ArbejdsTiderKonflikter & ErrorTekst4 & Chr(255)
                                                ArbejdsregelText = ArbejdsregelText & ErrorTekst3 & vbCrLf
                                            End If
                                        End If

                                        Exit For
                                    End If

                                Next
                            End If
                        End If
                    Else

                        Dim tempTime4 As String = ""
                        If Til.Hour > 23 AndAlso InStr(",Normal,Undtagelse,", "," & enkelts_plan(t, 2) & ",") > 0 AndAlso InStr(tempTime4, "-" & CInt(Til.DayOfWeek) & "-") > 0 OrElse Fra.Date <> Til.Date AndAlso InStr(",Normal,Undtagelse,", "," & enkelts_plan(t, 2) & ",") > 0 AndAlso InStr(tempTime4, "-" & CInt(Til.DayOfWeek) & "-") > 0 Then

                            Dim tempTime3 As TimeSpan = Til.Subtract(Fra)

                            If tempTime3.Hours > 1 Then
                                For xw As Integer = t + 1 To (enkelts_plan.Length / 8 - 1)

                                    If CDate(enkelts_plan(xw, 0)) <= Fra.AddDays(1) Then
                                        If Plan_funk.ConvertToNewCode(enkelts_plan(xw, 3)) = "/" Then
                                            Exit For
                                        End If
                                        If InStr(max11timer, "," & Plan_funk.ConvertToNewCode(enkelts_plan(xw, 3)) & ",") = 0 Then
                                            Continue For
                                        End If
                                        Exit For
                                    End If

                                    Dim ErrorTekst3 As String = Fra.AddDays(5).ToShortDateString & " - " & DatoHelper.Id1toID(Id11, "") & " Burde have en streg dag"
                                    Dim ErrorTekst44 As String = Id11 & "|" & DatoHelper.datotodate(Fra.AddDays(1).ToShortDateString) & "|" & DatoHelper.Date2Weeknumber(CDate(Fra.AddDays(1).ToShortDateString)) & "|" & DatoHelper.Id1toID(Id11, "") & " - Burde have en streg dag"
                                    If InStr(ArbejdsTiderKonflikter, ErrorTekst44) = 0 Then
                                        If FejlAcceptCheck(AcceptDataset, ErrorTekst3) Then

                                        Else
                                            ArbejdsTiderKonflikter = ArbejdsTiderKonflikter & ErrorTekst44 & Chr(255)
                                            ArbejdsregelText = ArbejdsregelText & ErrorTekst3 & vbCrLf
                                        End If
                                    End If
                                    Exit For
                                Next
                            End If
                        End If

                    End If

                    ' A negative gap to the next Normal row is an overlap. TimeSpan.Days truncates
                    ' toward zero, so an overlap shorter than a day has Days = 0 and gets through.
                    ' Example: an end at 15:00 and a next start at 14:00 give -60 minutes.
                    Dim TSE As TimeSpan = Fra2.Subtract(Til)

                    If TSE.TotalMinutes < 0 AndAlso TSE.Days >= 0 Then

                        '---- Skal tjekke, at der ikke overlap af vagter

                        For f As Integer = 0 To ts.Days
                            If periodeFra.AddDays(f).ToShortDateString <> Fra2.ToShortDateString OrElse enkelts_plan(t, 2) = "Undtagelse" OrElse hvEfterAktivitetRegel = "Undtagelse" OrElse enkelts_plan(t, 2) = "UdenTider" OrElse hvEfterAktivitetRegel = "AndenKode" OrElse enkelts_plan(t, 2) = "AndenKode" OrElse hvEfterAktivitetRegel = "UdenTider" OrElse
                            hvEfterAktivitetCode = "290" OrElse hvEfterAktivitetCode = "280" OrElse hvEfterAktivitetCode = "270" Then
                                If periodeFra.AddDays(f).ToShortDateString <> Fra2.ToShortDateString OrElse hvEfterAktivitetCode <> "100" OrElse InStr(",290,280,380,", "," & enkelts_plan(t, 3) & ",") <= 0 Then
                                    If periodeFra.AddDays(f).ToShortDateString <> Fra2.ToShortDateString OrElse enkelts_plan(t, 3) <> "100" OrElse InStr(",290,280,380,", "," & hvEfterAktivitetCode & ",") <= 0 Then
                                        Continue For
                                    End If
                                End If
                            End If
                            Dim RegelTekst As String = ""
                            Dim KonfliktTekst As String = ""

                            RegelTekst = Fra2.ToShortDateString & " - " & DatoHelper.Id1toID(Id11, "") & FraCellString & " Der er overlap af arbejdstid"
                            KonfliktTekst = Id11 & "|" & DatoHelper.datotodate(Fra2.ToShortDateString()) & "|" & DatoHelper.Date2Weeknumber(CDate(Fra2.ToShortDateString)) & "|" & DatoHelper.Id1toID(Id11, "") & " - Der er overlap af arbejdstid"

                            If InStr(ArbejdsTiderKonflikter, KonfliktTekst) = 0 Then
                                If FejlAcceptCheck(AcceptDataset, RegelTekst) Then
                                Else

                                    ArbejdsTiderKonflikter = ArbejdsTiderKonflikter & KonfliktTekst & Chr(255)
                                    ArbejdsregelText = ArbejdsregelText & RegelTekst & vbCrLf

                                End If
                            End If
                            Exit For
                        Next
                    End If

                    ' Gap, current length and next length for the rest rule. ts4 becomes a
                    ' non-negative span when the next row's end is not after its start.
                    Dim ts2 As TimeSpan = Fra2.Subtract(Til)
                    Dim ts3 As TimeSpan = Til.Subtract(Fra)
                    Dim ts4 As TimeSpan = Til2.Subtract(Fra2)

                    If Til2 <= Fra2 Then
                        ts4 = Fra2.Subtract(Til2)
                    End If

                    ' When this row starts on a later date than Fra2, the gap and the length are
                    ' measured the other way round.
                    If Fra >= Fra2 AndAlso Fra.Date <> Fra2.Date Then
                        ts2 = Til.Subtract(Fra2)
                        ts3 = Fra.Subtract(Til)
                    End If

                    Dim ts5 As TimeSpan = Fra2.Subtract(Til)

                    ' Rest rule for Normal and Undtagelse rows whose gap to the next Normal row is
                    ' at most HVT minutes. A gap of exactly zero is a continuous chain and is not
                    ' checked.
                    If InStr(",Normal,Undtagelse,", "," & enkelts_plan(t, 2) & ",") > 0 AndAlso ts2.TotalMinutes <= ArbejdsTid.HVT Then
                        If ts2.TotalMinutes <> 0 Then
                            If ts2.TotalMinutes < 0 Then

                                ' A negative gap is reported as an overlap only when both this row
                                ' and the row after it are Normal. It uses the same record text as
                                ' the overlap check above, so the duplicate test blocks a second
                                ' copy.
                                For f As Integer = 0 To ts.Days
                                    If periodeFra.AddDays(f).ToShortDateString = Fra2.ToShortDateString AndAlso enkelts_plan(t, 2) = "Normal" AndAlso enkelts_plan(t + 1, 2) = "Normal" Then
                                        Dim RegelTekst As String = Fra2.ToShortDateString & " - " & DatoHelper.Id1toID(Id11, "") & FraCellString & " Der er overlap af arbejdstid"
                                        Dim KonfliktTekst As String = Id11 & "|" & DatoHelper.datotodate(Fra2.ToShortDateString) & "|" & DatoHelper.Date2Weeknumber(CDate(Fra2.ToShortDateString)) & "|" & DatoHelper.Id1toID(Id11, "") & " - Der er overlap af arbejdstid"

                                        If InStr(ArbejdsTiderKonflikter, KonfliktTekst) = 0 Then
                                            If FejlAcceptCheck(AcceptDataset, RegelTekst) Then
                                            Else
                                                ArbejdsTiderKonflikter = ArbejdsTiderKonflikter & KonfliktTekst & Chr(255)
                                                ArbejdsregelText = ArbejdsregelText & RegelTekst & vbCrLf
                                            End If
                                        End If
                                        Exit For
                                    End If
                                Next
                            Else
                                ' ts2.Minutes supplies the minute part printed with the gap,
                                ' padded to two digits.
                                Dim minuts As Integer = ts2.Minutes
                                Dim tekst7 As String = minuts.ToString
                                If tekst7.Length = 1 Then
                                    tekst7 = "0" & tekst7
                                End If
                                ' saldo is the whole span from this row's start to the next row's
                                ' end: own length + next length + gap. A gap over two hours sets
                                ' saldo to 10000, which exceeds any MAAT below 10000 minutes.
                                ' Example: 07:00–15:00 then 17:00–23:00 give 480 + 360 + 120 = 960
                                ' minutes.
                                Dim saldo As Integer = ts3.TotalMinutes + ts4.TotalMinutes + ts5.TotalMinutes

                                If ts5.TotalMinutes > 120 Then
                                    saldo = 10000
                                End If
                                ' Sart check for Reset af saldføring 

                                Dim tempResetsaldo As Boolean = False

                                ' If a row after this one, up to and including the next Normal
                                ' row, ends exactly when that Normal row starts, tempResetsaldo
                                ' suppresses the message. Parse errors in this scan are swallowed
                                ' and leave it False.
                                Try
                                    For f As Integer = t + 1 To results
                                        If Fra2 = CDate(enkelts_plan(f, 1)) Then
                                            tempResetsaldo = True
                                            Exit For
                                        End If
                                        If enkelts_plan(f, 2) = "Normal" Then
                                            Exit For
                                        End If
                                    Next

                                Catch ex As Exception

                                End Try

                                ' A gap of exactly HVT passes here because the message needs it
                                ' strictly below HVT, even though the outer test allowed up to and
                                ' including it.
                                If ts2.TotalMinutes < ArbejdsTid.HVT AndAlso saldo > ArbejdsTid.MAAT Then

                                    ' Only Normal rows report, and column 6 = "True" suppresses
                                    ' the message. With NedsatHVTAktiv, a gap of at least
                                    ' NedsatHVTtimer is logged in NedsatADIT as a reduced rest
                                    ' instead of being reported. This message skips the duplicate
                                    ' test and uses only the acceptance check.
                                    If enkelts_plan(t, 2) = "Normal" Then
                                        If enkelts_plan(t, 6) = "True" Then

                                        Else
                                            If tempResetsaldo = False Then

                                                If ArbejdsTid.NedsatHVTAktiv = True AndAlso ts2.TotalMinutes >= ArbejdsTid.NedsatHVTtimer Then
                                                    NedsatADIT = NedsatADIT & Fra2.ToString & "|" & ts2.TotalMinutes & "&"
                                                Else

                                                    ' HVT / 60 prints the rule in hours, and ts2.Hours
                                                    ' with the padded minutes prints the gap; a gap of 9
                                                    ' h 5 min shows as "9:05".
                                                    Dim temp2 As String = Fra2.ToShortDateString & " - " & DatoHelper.Id1toID(Id11, "") & FraCellString & " " & ArbejdsTid.HVT / 60 & " timer regel: " & ts2.Hours & ":" & tekst7 & " er for lidt hviletid"

                                                    Dim ErrorTekst199 As String = Id11 & "|" & DatoHelper.datotodate(Fra2.ToShortDateString()) & "|" & DatoHelper.Date2Weeknumber(CDate(Fra2.ToShortDateString)) & "|" & DatoHelper.Id1toID(Id11, "") & " - " & ArbejdsTid.HVT / 60 & " timer regel: " & ts2.Hours & ":" & tekst7 & " er for lidt hviletid"

                                                    If FejlAcceptCheck(AcceptDataset, temp2) Then
                                                    Else

                                                        ArbejdsregelText = ArbejdsregelText & temp2 & vbCrLf
                                                        ArbejdsTiderKonflikter = ArbejdsTiderKonflikter & ErrorTekst199 & Chr(255)
                                                    End If
                                                End If

                                            End If

                                        End If
                                    End If
                                End If
                            End If
                        End If

                    End If

                    ' samletMAAT adds this row's length for Normal rows whose code is not in the
                    ' listed set. It keeps growing across back-to-back rows and is cleared at the
                    ' end of the row once the chain breaks.
                    If enkelts_plan(t, 2) = "Normal" OrElse enkelts_plan(t, 2) = "Undtagelse" Then
                        If enkelts_plan(t, 2) <> "Undtagelse" AndAlso InStr(",720,110,200,210,300,310,322,371,390,", "," & enkelts_plan(t, 3) & ",") = 0 Then
                            samletMAAT = samletMAAT + ts3.TotalMinutes
                        End If

                        ' Weektimer is the rest before this row. A rest of 35 hours or more always
                        ' starts a new run of work days at Fra. With NedsatHVTAktiv, a rest from
                        ' 32 up to 35 hours also starts one, unless the day before Fra2 is listed
                        ' in Nulstil01.
                        Dim Weektimer As TimeSpan = Fra.Subtract(hvilestart)

                        If Weektimer.TotalMinutes >= TimerIn4Uger Then
                            thishvd = Fra
                        End If

                        If ArbejdsTid.NedsatHVTAktiv = False Then

                            If Weektimer.TotalMinutes < TimerIn4Uger And Weektimer.TotalMinutes >= modularTimerIn4Uger Then
                                thishvd = Fra
                            End If

                        Else
                            If Weektimer.TotalMinutes < TimerIn4Uger AndAlso Weektimer.TotalMinutes >= modularTimerIn4UgerNat AndAlso Weektimer.TotalMinutes < modularTimerIn4Uger Then

                                ' Nulstil01 is searched for the date text of the day before the
                                ' next Normal row's start.
                                If InStr(Nulstil01, Fra2.AddDays(-1).ToShortDateString) = 0 Then

                                    thishvd = Fra

                                End If
                            End If

                            If Weektimer.TotalMinutes < TimerIn4Uger And Weektimer.TotalMinutes >= modularTimerIn4Uger Then
                                thishvd = Fra
                            End If
                        End If

                        ' FEA rows are left out of the consecutive-days check. HVTtimer runs from
                        ' the start of the current run to this row's end. The limit is ADIT days
                        ' in minutes, 660 minutes shorter for rule ids 1 and 2. Example: ADIT 6
                        ' gives 8640, or 7980 for rule ids 1 and 2.
                        If enkelts_plan(t, 7) <> "FEA" Then
                            Dim HVTtimer As TimeSpan = Til.Subtract(thishvd)

                            Dim hvilestart1 As Integer = ArbejdsTid.ADIT * 24 * 60

                            If OvRegelID = "1" OrElse OvRegelID = "2" Then
                                hvilestart1 = (ArbejdsTid.ADIT * 24 * 60) - (660)
                            End If

                            ' Over the limit, the allowance slots are tidied first. Dates older
                            ' than ADIT_Ekstra_Antal_Gange_over_tid days before Fra are dropped.
                            ' Dates on or after thishvd belong to the current run and are dropped
                            ' too, so after each pass at most one date from the current run
                            ' remains.
                            If (HVTtimer.TotalMinutes > ArbejdsTid.ADIT * 24 * 60 AndAlso InStr("-1-2-", "-" & OvRegelID & "-") = 0) OrElse (HVTtimer.TotalMinutes > ArbejdsTid.ADIT * 24 * 60 - 660 AndAlso InStr("-1-2-", "-" & OvRegelID & "-") > 0) Then

                                For f As Integer = 0 To 9

                                    If DatoHelper.datetodato(arr11dage(f), "") < CDate(Fra.AddDays(0 - ArbejdsTid.ADIT_Ekstra_Antal_Gange_over_tid).ToShortDateString) OrElse DatoHelper.datetodato(arr11dage(f), "") >= thishvd Then
                                        arr11dage(f) = ""

                                    End If

                                Next
                                ' Compaction keeps the order of the surviving dates; naesteIndex
                                ' is the next free position at the front.
                                Dim naesteIndex As Integer = 0
                                For f As Integer = 0 To 9
                                    If arr11dage(f) <> "" Then
                                        If naesteIndex <> f Then
                                            arr11dage(naesteIndex) = arr11dage(f)
                                            arr11dage(f) = ""

                                        End If
                                        naesteIndex += 1
                                    End If
                                Next

                                ' A free slot among the first ADIT_Ekstra_Antal_Gange takes Fra's
                                ' date and raises the limit to ADIT_Ekstra days (less 660 minutes
                                ' for rule ids 1 and 2); ADIT_Ekstra_Antal_Gange must not exceed
                                ' ten. Example: ADIT 6, ADIT_Ekstra 8, two uses: a seven-day run
                                ' takes a slot and is judged against 11520 minutes. A third such
                                ' run in the window finds both slots taken and is judged against
                                ' 8640.
                                For f As Integer = 0 To ArbejdsTid.ADIT_Ekstra_Antal_Gange - 1
                                    If arr11dage(f) = "" Then
                                        arr11dage(f) = DatoHelper.datotodate(CStr(Fra))
                                        If InStr("-1-2-", "-" & OvRegelID & "-") > 0 Then
                                            hvilestart1 = (ArbejdsTid.ADIT_Ekstra * 24 * 60) - 660

                                            Exit For
                                        Else
                                            hvilestart1 = ArbejdsTid.ADIT_Ekstra * 24 * 60

                                            Exit For
                                        End If

                                    End If
                                Next
                                ' Fra's date is stored in the first free slot of all ten when the
                                ' allowance step did not already store it.
                                Dim fundetx As Boolean = False
                                For f As Integer = 0 To 9
                                    If arr11dage(f) = DatoHelper.datotodate(CStr(Fra)) Then
                                        fundetx = True

                                        Exit For
                                    End If
                                Next
                                If fundetx = False Then
                                    For f As Integer = 0 To 9
                                        If arr11dage(f) = "" Then
                                            arr11dage(f) = DatoHelper.datotodate(CStr(Fra))

                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                            ' When the run is still over the limit, it restarts at this row's end,
                            ' so the following rows are measured afresh. The stated maximum is the
                            ' limit in days, e.g. 8640 / 60 / 24 = 6. For rule ids 1 and 2 the
                            ' minute limit is not a whole number of days (7980 gives 5.54), so
                            ' ADIT + 1 is shown instead.
                            If HVTtimer.TotalMinutes > hvilestart1 Then

                                thishvd = Til

                                Dim antalGange As String = CStr(hvilestart1 / 60 / 24)
                                If OvRegelID = "1" OrElse OvRegelID = "2" Then
                                    antalGange = CStr(ArbejdsTid.ADIT + 1)
                                End If
                                Dim datoer As String = ""

                                ' Lists the other dates on which the longer allowance was used,
                                ' and only when ADIT_Ekstra is set.
                                For xy As Integer = 0 To 9
                                    If arr11dage(xy) IsNot Nothing AndAlso arr11dage(xy).ToString <> "" AndAlso DatoHelper.datotodate(Fra.ToShortDateString) <> arr11dage(xy).ToString AndAlso ArbejdsTid.ADIT_Ekstra <> 0 Then

                                        If datoer = "" Then
                                            datoer = "(" & CStr(ArbejdsTid.ADIT_Ekstra) & " dage i træk er tidligere brugt:"
                                        End If
                                        datoer &= " " & CStr(DatoHelper.datetodato(arr11dage(xy).ToString, "")) & " /"
                                    End If

                                Next
                                ' Trim("/") removes the trailing slash, and the closing
                                ' parenthesis is added only when dates were listed.
                                datoer = datoer.Trim("/").Trim
                                If datoer <> "" Then
                                    datoer &= ")"
                                End If
                                Dim ErrorTekst1 As String = Fra.ToShortDateString & " - " & DatoHelper.Id1toID(Id11, "") & FraCellString & " Mangler en " & BFText & "-dag. For mange arbejdsdage i træk (max " & antalGange & ") " & datoer
                                Dim ErrorTekst2 As String = Id11 & "|" & DatoHelper.datotodate(Fra.ToShortDateString()) & "|" & DatoHelper.Date2Weeknumber(CDate(Fra.ToShortDateString)) & "|" & DatoHelper.Id1toID(Id11, "") & " - Mangler en " & BFText & "-dag. For mange arbejdsdage i træk (max " & antalGange & ") " & datoer
                                ' Rule ids 1 and 2 word the message as a missing free day within
                                ' the day count rather than a missing BF day.
                                If OvRegelID = "1" OrElse OvRegelID = "2" Then
                                    ErrorTekst1 = Fra.ToShortDateString & " - " & DatoHelper.Id1toID(Id11, "") & FraCellString & " Mangler et fridøgn. For mange arbejdsdage i træk (skal holde fridøgn indenfor " & antalGange & " dage) " & datoer
                                    ErrorTekst2 = Id11 & "|" & DatoHelper.datotodate(Fra.ToShortDateString()) & "|" & DatoHelper.Date2Weeknumber(CDate(Fra.ToShortDateString)) & "|" & DatoHelper.Id1toID(Id11, "") & " - Mangler et fridøgn. For mange arbejdsdage i træk (skal holde fridøgn indenfor " & antalGange & " dage) " & datoer

                                End If

                                If InStr(ArbejdsTiderKonflikter, ErrorTekst2) = 0 Then
                                    If FejlAcceptCheck(AcceptDataset, ErrorTekst1) Then
                                    Else
                                        ArbejdsTiderKonflikter = ArbejdsTiderKonflikter & ErrorTekst2 & Chr(255)
                                        ArbejdsregelText = ArbejdsregelText & ErrorTekst1 & vbCrLf
                                    End If
                                End If
                            End If
                        End If

                        ' Continuous work over MAAT, or over a positive MAAT_Ekstra, is reported.
                        ' There is no duplicate test, so each row of a chain that is still over
                        ' adds its own message.
                        If samletMAAT > ArbejdsTid.MAAT OrElse (ArbejdsTid.MAAT_Ekstra > 0 AndAlso samletMAAT > ArbejdsTid.MAAT_Ekstra) Then

                            ' The hours are cut at the first comma, which relies on a culture that
                            ' writes decimals with a comma, and the minutes are the remainder.
                            ' Example: 785 minutes gives 13,08… → "13", and 785 − 780 = 5 → "05",
                            ' printed as "13:05".
                            Dim tekst1 As String = samletMAAT / 60
                            If InStr(tekst1, ",") > 0 Then
                                tekst1 = tekst1.Substring(0, InStr(tekst1, ",") - 1)
                            End If
                            Dim tekst3 As String = samletMAAT - (CInt(tekst1) * 60)

                            If tekst3.Length = 1 Then
                                tekst3 = "0" & tekst3
                            End If

                            Dim ErrorTekst1 As String = Fra.ToShortDateString & " - " & DatoHelper.Id1toID(Id11, "") & FraCellString & " For lang arbejdstid: " & tekst1 & ":" & tekst3 & " timer"
                            Dim ErrorTekst2 As String = Id11 & "|" & DatoHelper.datotodate(Fra.ToShortDateString) & "|" & DatoHelper.Date2Weeknumber(CDate(Fra.ToShortDateString)) & "|" & DatoHelper.Id1toID(Id11, "") & " - For lang arbejdstid: " & tekst1 & ":" & tekst3 & " timer"
                            If FejlAcceptCheck(AcceptDataset, ErrorTekst1) Then
                            Else
                                ArbejdsregelText = ArbejdsregelText & ErrorTekst1 & vbCrLf
                                ArbejdsTiderKonflikter = ArbejdsTiderKonflikter & ErrorTekst2 & Chr(255)

                            End If
                        End If
                    End If

                    ' The minimum-work rule needs a numeric employment fraction. The chain must
                    ' end here: the next row starts after Til and Fra2 differs from Til. Weekly
                    ' hours must be at least 30, the chain total must lie strictly between zero
                    ' and MIAT, and listed codes and texts are excluded.
                    If IsNumeric(stni(0)) Then

                        ' UgeSum is weekly hours. Example: a fraction of 0.81 gives 29.97, which
                        ' stays below 30 after rounding to two decimals, while 0.82 gives 30.34.
                        Dim UgeSum As Decimal = CDbl(stni(0)) * 37

                        Dim diff1 As New TimeSpan
                        ' diff1 is the gap since the previous Normal row ended; diff2 is the gap
                        ' to the successor row's start.
                        diff1 = Fra.Subtract(ArbSorSlut1)
                        Dim diff2 As New TimeSpan
                        diff2 = FraNext.Subtract(Til)

                        If diff2.TotalMinutes > 0 AndAlso Math.Round(UgeSum, 2) >= 30 AndAlso samletMAAT < ArbejdsTid.MIAT AndAlso samletMAAT <> 0 AndAlso Fra2 <> Til AndAlso InStr(",fea,x900,903,410,430,790,752,730,680,", "," & enkelts_plan(t, 3).ToLower & ",") = 0 AndAlso InStr(",fea,x900,903,410,430,790,752,730,680,920,", "," & enkelts_plan(t, 7).ToLower & ",") = 0 Then
                            Dim DiffCheck As Boolean = True

                            Dim rungeOR As Boolean = False

                            ' For stni(9) values in the list, or values beginning with 44141 or
                            ' 47001, the rule is skipped when the gap before or after is 30
                            ' minutes or less. For every other value it applies. The local key
                            ' test below skips it in all cases.
                            If InStr("-33215-33223-33237-33401-33402-33403-33221-33237 nat-33216-33318-33221 nat-48890-", "-" & stni(9) & "-") > 0 OrElse InStr("-" & stni(9) & "-", "-44141") > 0 OrElse InStr("-" & stni(9) & "-", "-47001") > 0 Then

                                If diff2.TotalMinutes <= 30 OrElse diff1.TotalMinutes <= 30 Then
                                    DiffCheck = True
                                Else
                                    DiffCheck = False
                                End If
                            Else
                                DiffCheck = False
                            End If
                            ' rungeOR skips the rule for codes 900, 752, 730 and 650 placed on the
                            ' same date directly against an SHF row before or after. The dates are
                            ' compared through the first ten characters of the stored date-time
                            ' text.
                            If t > 1 Then

                                If InStr(",900,752,730,650,", "," & enkelts_plan(t, 3).ToLower & ",") > 0 AndAlso InStr(",shf,", "," & enkelts_plan(t - 1, 3).ToLower & ",") > 0 AndAlso enkelts_plan(t, 0).Substring(0, 10) = enkelts_plan(t - 1, 1).Substring(0, 10) OrElse t > 1 AndAlso InStr(",900,752,730,650,", "," & enkelts_plan(t, 3).ToLower & ",") > 0 AndAlso InStr(",shf,", "," & enkelts_plan(t + 1, 3).ToLower & ",") > 0 AndAlso enkelts_plan(t, 1).Substring(0, 10) = enkelts_plan(t + 1, 0).Substring(0, 10) Then
                                    rungeOR = True
                                End If

                            End If

                            If InStr(ParameterGrouddata.Lokalnogle, "xGALNELIA") > 0 Then
                                DiffCheck = True
                            End If

                            If rungeOR = False Then
                                ' Only shifts starting after the present moment are reported, and
                                ' never codes listed in ArbejdsCodes.
                                If DiffCheck = False AndAlso Fra > Now AndAlso InStr(ArbejdsCodes, "," & enkelts_plan(t, 3) & ",") = 0 Then
                                    ' Uses the same comma-based hour split as the long-work
                                    ' message, applied to both the actual total and MIAT. Example:
                                    ' MIAT 180 prints as "3:00".
                                    Dim timerSamlet As String = samletMAAT / 60
                                    If InStr(timerSamlet, ",") > 0 Then
                                        timerSamlet = timerSamlet.Substring(0, InStr(timerSamlet, ",") - 1)
                                    End If
                                    Dim minutterSamlet As String = samletMAAT - (CInt(timerSamlet) * 60)

                                    If minutterSamlet.Length = 1 Then
                                        minutterSamlet = "0" & minutterSamlet
                                    End If
                                    Dim timerMIAT As String = ArbejdsTid.MIAT / 60
                                    If InStr(timerMIAT, ",") > 0 Then
                                        timerMIAT = timerMIAT.Substring(0, InStr(timerMIAT, ",") - 1)
                                    End If
                                    Dim minutterMIAT As String = ArbejdsTid.MIAT - (CInt(timerMIAT) * 60)

                                    If minutterMIAT.Length = 1 Then
                                        minutterMIAT = "0" & minutterMIAT
                                    End If

                                    Dim ErrorTekst1 As String = Fra.ToShortDateString & " - " & DatoHelper.Id1toID(Id11, "") & FraCellString & " For kort arbejdstid: " & timerSamlet & ":" & minutterSamlet & " timer. Skal min. være: " & timerMIAT & ":" & minutterMIAT
                                    Dim ErrorTekst2 As String = Id11 & "|" & DatoHelper.datotodate(Fra.ToShortDateString()) & "|" & DatoHelper.Date2Weeknumber(CDate(Fra.ToShortDateString)) & "|" & DatoHelper.Id1toID(Id11, "") & " - For kort arbejdstid: " & timerSamlet & ":" & minutterSamlet & " timer. Skal min. være: " & timerMIAT & ":" & minutterMIAT

                                    If FejlAcceptCheck(AcceptDataset, ErrorTekst1) Then
                                    Else

                                        ArbejdsregelText = ArbejdsregelText & ErrorTekst1 & vbCrLf
                                        ArbejdsTiderKonflikter = ArbejdsTiderKonflikter & ErrorTekst2 & Chr(255)

                                    End If
                                End If
                            End If

                        End If

                        ' The running total survives only while the next Normal row starts exactly
                        ' at this row's end and this row is Normal.
                        If Til <> Fra2 OrElse enkelts_plan(t, 2) <> "Normal" Then
                            samletMAAT = 0
                        End If
                    End If
                Else
                    ' Days without employment restart the BF interval at the row's start.
                    ArbStartDato = CDate(enkelts_plan(t, 0))

                End If

            Next t

            ' Check for nedsat ADIT

            CheckNedsatFridøgn(Nulstil01, Lastvagt, NedsatADIT, ts, periodeFra, ArbejdsTid.ADIT)

            ' For each period day that has a reduced-rest record, the record's date-time (the 19
            ' characters from the match) goes to I8_11timerV2 together with the agreement's count
            ' and time window for reduced rest. A non-empty answer is reported and quoted after
            ' "Nedsat tidligere".
            For i11timer As Integer = 0 To ts.Days
                If InStr(NedsatADIT, CStr(periodeFra.AddDays(i11timer))) > 0 Then
                    Dim timerstart As String = NedsatADIT.Substring(NedsatADIT.IndexOf(CStr(periodeFra.AddDays(i11timer))), 19)
                    ' The length difference counts this day's records, since each occurrence of a
                    ' ten-character short date is replaced by nine characters. The calls for the
                    ' second and later records discard their results.
                    For antaltimer As Integer = NedsatADIT.Length - NedsatADIT.Replace(periodeFra.AddDays(i11timer).ToShortDateString, "00-00-000").Length To 2 Step -1

                        Dim NedsatHVT As Object = I8_11timerV2(Lokalnogle, Vagter, CDate(timerstart), ArbejdsTid.NedsatHVTantalGange, ArbejdsTid.NedsatHVToverTid, ArbejdsTid.MindstAntalDognEfterHiandenNedTil8timer)
                    Next
                    Dim NedsatHVT3 As String = I8_11timerV2(Lokalnogle, Vagter, CDate(timerstart), ArbejdsTid.NedsatHVTantalGange, ArbejdsTid.NedsatHVToverTid, ArbejdsTid.MindstAntalDognEfterHiandenNedTil8timer)
                    If NedsatHVT3 <> "" Then
                        ' Records are "date-time|minutes" joined by "&". The message shows the
                        ' last matching record's rest as h:mm (600 minutes prints "10:00") and the
                        ' number of that day's records plus one. A record that fails to parse ends
                        ' the loop, and no further records are counted.
                        Dim holdpå11timer() As String = NedsatADIT.Trim("&").Split("&")

                        Dim fejlkonkatenering As String = ""
                        Dim antalFejl As Integer = 0

                        Try
                            For h As Integer = 0 To holdpå11timer.Length - 1
                                Dim hvileDele As String() = holdpå11timer(h).Split("|")
                                If CDate(hvileDele(0)).ToShortDateString = periodeFra.AddDays(i11timer).ToShortDateString Then
                                    fejlkonkatenering = CInt(hvileDele(1))
                                    Dim TimeSpans = TimeSpan.FromMinutes(CInt(hvileDele(1)))
                                    Dim tekst5 As String = TimeSpans.Minutes
                                    If tekst5.Length = 1 Then
                                        tekst5 = "0" & tekst5
                                    End If
                                    fejlkonkatenering = Int(TimeSpans.TotalHours) & ":" & tekst5
                                    antalFejl = antalFejl + 1
                                End If
                            Next
                        Catch ex As Exception

                        End Try

                        Dim ErrorTekst13 As String = periodeFra.AddDays(i11timer).ToShortDateString & " - " & DatoHelper.Id1toID(Id11, "") & FraCellString & " " & fejlkonkatenering & " er for lidt hviletid (" & antalFejl + 1 & ") - Nedsat tidligere: " & NedsatHVT3
                        Dim ErrorTekst14 As String = Id11 & "|" & DatoHelper.datotodate(periodeFra.AddDays(i11timer).ToShortDateString) & "|" & DatoHelper.Date2Weeknumber(CDate(periodeFra.AddDays(i11timer).ToShortDateString)) & "|" & DatoHelper.Id1toID(Id11, "") & " - " & fejlkonkatenering & " er for lidt hviletid (" & antalFejl + 1 & ") - Nedsat tidligere: " & NedsatHVT3

                        If FejlAcceptCheck(AcceptDataset, ErrorTekst13) Then
                        Else
                            ArbejdsregelText = ArbejdsregelText & ErrorTekst13 & vbCrLf
                            ArbejdsTiderKonflikter = ArbejdsTiderKonflikter & ErrorTekst14 & Chr(255)
                        End If
                    End If
                End If
            Next i11timer
            ' Runs only when Ln is "yy". Unlisted period days add to antalAGYD, and a day listed
            ' in Nulstil01 resets it. On every second listed day the index jumps back to the
            ' previous listed day, so the stretch after it is counted again; the duplicate test
            ' keeps the repeated messages out.
            If Ln = "yy" Then

                Dim startz As Integer = 0
                Dim tag As Integer = 0
                Dim agyc As Integer = 0
                Dim antalAGYD As Integer = 0
                For f As Integer = 0 To ts.Days
                    ' Check om der er streg dag inden for ADIT

                    Dim start As String = ""

                    start = periodeFra.AddDays(f)
                    If InStr(Nulstil01, "|" & start & "|") > 0 Then
                        antalAGYD = 0
                        tag = tag + 1
                        If tag = 1 Then
                            startz = f

                        End If

                        If tag = 2 Then
                            f = startz
                            tag = 0
                            agyc = 0
                        End If

                    Else
                        agyc = agyc + 1
                        antalAGYD = antalAGYD + 1

                    End If

                    ' Nu skal vi tjekke om der er indenfor ADIT

                    If antalAGYD > ArbejdsTid.ADIT Then
                        Dim ErrorTekst1 As String = periodeFra.AddDays(f).ToShortDateString & " - " & DatoHelper.Id1toID(Id11, "") & FraCellString & " For mange arbejdsdage i træk (max " & ArbejdsTid.ADIT & ")"
                        Dim ErrorTekst2 As String = Id11 & "|" & DatoHelper.datotodate(periodeFra.AddDays(f).ToShortDateString()) & "|" & DatoHelper.Date2Weeknumber(CDate(periodeFra.AddDays(f).ToShortDateString)) & "|" & DatoHelper.Id1toID(Id11, "") & " - For mange arbejdsdage i træk (max " & ArbejdsTid.ADIT & ")"

                        If InStr(ArbejdsTiderKonflikter, ErrorTekst2) = 0 Then
                            If FejlAcceptCheck(AcceptDataset, ErrorTekst1) Then
                            Else

                                ArbejdsTiderKonflikter = ArbejdsTiderKonflikter & ErrorTekst2 & Chr(255)
                                ArbejdsregelText = ArbejdsregelText & ErrorTekst1 & vbCrLf
                            End If
                        End If

                        antalAGYD = 0

                    End If
                Next f
            End If

        End If

    End Sub
End Class
