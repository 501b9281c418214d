' Computes, for one employee and one norm period, the required norm hours, the hours planned in
' the work schedule, the balance between them and a readable report of both, returned in a
' ReturnStruct. Hour figures are carried as integer thousandths (Factor 1000) until they are
' formatted for display. The method first settles the period and the daily norm, with holiday
' reductions, by calling GetPeriodeDataV2 day by day. It then walks the class field WorkSchedule
' week by week to sum planned hours, adjusts SHF day notes and, when CountSaldi is set, derives
' vacation and other saldi and builds an update script for the Saldi table. It reads and writes
' class state such as Plannr, WorkSchedule, AntalDageLoaded and nkoder, so the schedule passed in,
' or the one loaded earlier, decides which days are counted.
Partial Public Class Norm
    ''' <summary>
    ''' Returns Nothing when SingleUser is Nothing, otherwise a ReturnStruct. DatStart and the other
    ''' Integer dates are yyyymmdd values converted through DatoHelper. Without WorkSchedule_ the
    ''' norm period comes from the employee's norm setup; with it, the period spans the schedule's
    ''' rows from DatStart on. WishPlanFrom/WishPlanTo narrow or replace the period, FromRullePlan
    ''' suppresses transfers, holiday reductions and the period header, and CountSaldi enables the
    ''' saldo section.
    ''' </summary>
    Public Function GetNormForId2(ByVal Lokalnogle As String, ByVal SingleUser As SingleUser, ByVal DatStart As Integer, ByVal IkkeHelligdageFraPlan As String, ByVal LastViewDate As Integer, Optional ByVal WishPlanFrom As Integer = 0, Optional ByVal WishPlanTo As Integer = 0, Optional ByVal WorkSchedule_ As String(,) = Nothing, Optional ByVal FromRullePlan As Boolean = False, Optional ByVal CountSaldi As Boolean = False, Optional ByVal CountSHF As Boolean = True)
        ' CountSaldi = false pr. 05-03-2025

        If SingleUser Is Nothing Then
            Return Nothing
        End If

        ' PlanAnsat is rebuilt here before it is copied into AplanAnsat, so the employment checks
        ' below use the string returned by GetPlanAnsatFromPlanAnsatSD_Plustid rather than the one
        ' the caller set.
        SingleUser.PlanAnsat = Plan_funk.GetPlanAnsatFromPlanAnsatSD_Plustid(Plannr, SingleUser.PlanAnsat.ToString, SingleUser.PlanAnsatSD.ToString, SingleUser.TopInst.ToString, SingleUser.Inst.ToString, SingleUser.AfsCode.ToString, SingleUser.Plustid.ToString)
        Dim PlanAnsat_ As String = ""
        Dim HoursDayStart As Decimal = 0
        Dim Id1 As Integer = SingleUser.Id1
        Dim AplanAnsat As String = SingleUser.PlanAnsat
        Dim AplanAfspLocal As String = SingleUser.AfspLocal
        Dim RowNo As Integer = 1
        Dim ReturnValues As New ReturnStruct
        ReturnValues.ToolTipText = ""

        ' DatePlanTo is the last day of DatStart's month; a start on day 10 of a 30-day month
        ' gives day 30.
        Dim DatePlanFrom As Date = DatoHelper.datetodato(DatStart, "")
        Dim _FromDate As DateTime = DatePlanFrom
        Dim DatePlanTo As DateTime = New Date(_FromDate.Year, _FromDate.Month, DateTime.DaysInMonth(_FromDate.Year, _FromDate.Month))

        ' override LastViewDate
        If Lokalnogle = "amagerrtg088" Then
            ' For this one Lokalnogle, LastViewDate becomes the month end; it is passed to
            ' SetupSaldi and later bounds the afspadsering log entries summed in the saldo
            ' section.
            LastViewDate = DatoHelper.datotodate(DatePlanTo)
        End If

        Dim DtAgreementDR() As DataRow
        Dim AntalDageSHFDage As Integer
        Dim DagAntalInPeriod As Integer
        Dim FoundFSH As Long
        Dim AntalDageAfviketAfNorm As Long
        Dim WeekendTimerTotal As Long
        Dim FindSHFDays_return_array_s(,) As String = Nothing
        Dim EndOfMonth As Date

        ' A 1x1 array has Length 1, which the weekly loop reads as "user codes not loaded yet";
        ' once loaded it holds rows of (codes, date).
        Dim arrDivCodesEmp(0, 0) As Object
        Dim PlanAnsatFromToOrg As String = "0"
        Dim ReadPeriodeId As Integer = 2
        Dim Context_ParameterEntryDate As Integer = 2
        Dim Antalhours As Decimal = 0
        Dim StartRullepland As Integer = 19000101
        Dim TriggetActivationDateSaldo As Integer = 0
        ' Hour figures below are stored as hours times Factor, so 7.4 hours becomes 7400, and
        ' division by 1000 turns them back for display.
        Dim Factor As Integer = 1000
        Dim NormHours As Long = 0
        Dim CurrentDate As Integer = 0
        Dim CurrentDate_SHtype As Date
        Dim CountToEndOfPeriod As Integer = 0
        ' Dash-delimited so a code can be matched with InStr on "-code-" without hitting a longer
        ' code that merely contains it; a code from this list found in the weekly loop raises
        ' AntalDageSHFDage.
        Dim BFD_Type As String = "-700-BF-PF-"
        Dim FSHKoderString As String = "-FSH-640-SH-FO-SHF-"
        Dim SHFTimerSum As Long = 0
        ' Three shift definitions, rows separated by Chr(255) and fields by Chr(254): name, start
        ' time, end time and a dash list of weekday numbers. ArrayParam gets one row per
        ' definition, and its column 1 is read at the end as Dagtimer, Aftentimer and Nattimer.
        Dim Params() As String = ("Dag" & Chr(254) & "07:00:00" & Chr(254) & "15:00:00" & Chr(254) & "-0-1-2-3-4-5-6-" & Chr(255) & "Aften" & Chr(254) & "15:00:00" & Chr(254) & "23:00:00" & Chr(254) & "-0-1-2-3-4-5-6-" & Chr(255) & "Nat" & Chr(254) & "23:00:00" & Chr(254) & "07:00:00" & Chr(254) & "-0-1-2-3-4-5-6-").Split(Chr(255))
        Dim ArrayParam(Params.Length - 1, 2) As String
        Dim FromDepNormFToT As String = ""
        Dim WorkPeriodeStart As Integer = 19000101
        Dim SalgnetKodeDag As String = "1"
        Dim DatFrom As Integer = 19000101
        Dim DatTo As Integer = 19000101
        Dim PlanAnsatFromTo As Integer = -1
        Dim Dates As String = ""
        Dim DtAgreementDT As String = ""

        ' A supplied schedule fixes the period: AntalDageLoaded is its last row index, so 35 rows
        ' give index 34 and DatTo is DatStart plus 34 days. The array is also stored in the
        ' WorkSchedule field, which the weekly loop reads.
        If Not WorkSchedule_ Is Nothing Then

            AntalDageLoaded = WorkSchedule_.GetLength(0) - 1
            WorkPeriodeStart = DatStart

            Dim DatoEnd As Integer = DatoHelper.datotodate(DatePlanFrom.AddDays(AntalDageLoaded))
            DatFrom = WorkPeriodeStart
            DatTo = DatoEnd
            WorkSchedule = WorkSchedule_
        End If

        ' Passed to GetPeriodeDataV2 on every call, so whatever it collects is shared across all
        ' days of both loops.
        Dim KollegaerAfdeling As New List(Of String)
        Dim EmpFoundAgreement As String = ""
        Dim Empholydayhours As String = ""
        Dim CountTimerInWeekend As Boolean = False
        Dim NormUger As Integer = 0
        Dim NormDage As Integer = 0
        Dim UsePlanDateFromTo As Boolean = False
        ' Shared by the CountSDnormHour calls of the weekly loop; its keys compare without regard
        ' to case.
        Dim EmpFromSamePlaceDict As New Dictionary(Of String, List(Of DataRow))(StringComparer.OrdinalIgnoreCase)

        ' Without a schedule, the period comes from the norm setup: either the employee's
        ' FromDepNormP list or the Tid column of the Norm row whose Id1 matches PlanAnsatFromTo.
        If WorkSchedule_ Is Nothing Then

            Dim DateFrom As Integer = -1
            Dim DateTo As Integer = 30000101
            Dim LogonDateFrom As Integer = 0
            If AplanAnsat Is Nothing Then
                AplanAnsat = ""
            End If
            ' DateTo, LogonDateFrom and PlanAnsatFromTo are read after this call to clamp the
            ' period and pick the norm row, so the values they hold once it returns decide both.
            FindAnsatFromToV2(DateTo, LogonDateFrom, DateFrom, DatePlanFrom, PlanAnsatFromTo, AplanAnsat, SingleUser, Plannr)

            ' FromDepNormP takes precedence over the norm id: when it is set, the Norm table is
            ' not consulted in this branch.
            If PlanAnsatFromTo > 0 OrElse Not SingleUser.FromDepNormP = "" Then
                If Not SingleUser.FromDepNormP = "" Then
                    ' Entries are separated by "|" and each holds "from,code,to" with yyyymmdd
                    ' dates; the first entry whose range contains DatePlanFrom supplies
                    ' WorkPeriodeStart and SalgnetKodeDag. Comparing the text fields with Integer
                    ' values converts them to numbers.
                    Dim FromDepNormP_s() As String = SingleUser.FromDepNormP.ToString.Split("|")
                    FromDepNormFToT = SingleUser.FromDepNormP.ToString
                    ' DateTo and LogonDateFrom are reset to the widest bounds before
                    ' FindAnsatFromToV2 runs again, this time against the department schema built
                    ' below.
                    DateTo = 30000101
                    LogonDateFrom = 19000101
                    For x = 0 To FromDepNormP_s.Count - 1
                        If FromDepNormP_s(x) <> "" Then
                            Dim Dep_s() As String = FromDepNormP_s(x).ToString.Split(",")
                            ' We need to find the first Period
                            If Dep_s(0) <= DatoHelper.datotodate(DatePlanFrom.AddDays(0)) _
                            AndAlso Dep_s(2) >= DatoHelper.datotodate(DatePlanFrom.AddDays(0)) Then
                                WorkPeriodeStart = Dep_s(0)
                                SalgnetKodeDag = Dep_s(1)
                                If SingleUser.FromDepNormP = "" Then
                                    Exit For
                                Else
                                    ' StartStopNormtid yields two yyyymmdd values joined by
                                    ' Chr(255), used as start and end of the norm period around
                                    ' DatePlanFrom.
                                    Dim StartStopdate_s() As String = StartStopNormtid(WorkPeriodeStart, SalgnetKodeDag, DatePlanFrom.AddDays(0)).ToString.Split(Chr(255))
                                    ' A PlanAnsat string is built from Plannr, that start and
                                    ' stop, a zero and an "M" marker; a non-empty PlanAnsat_ later
                                    ' lets days count as employed under this department schema and
                                    ' keeps the weekly loop running even without a norm id.
                                    PlanAnsat_ = ((Plan_funk.GetPlanAnsatFromPlanAnsatSD_Plustid(Plannr, Plannr & "|" & StartStopdate_s(0) & "|" & StartStopdate_s(1) & "|0||||||" & "M", SingleUser.PlanAnsatSD.ToString, SingleUser.TopInst.ToString, SingleUser.Inst.ToString, SingleUser.AfsCode.ToString, SingleUser.Plustid.ToString)))
                                    PlanAnsatFromTo = -1 ' -1 is only to indicating that there is found a spezial shema from Nedskrivning... . No action in here
                                    FindAnsatFromToV2(DateTo, LogonDateFrom, DateFrom, DatePlanFrom, PlanAnsatFromTo, PlanAnsat_, SingleUser, Plannr)
                                    ' Setting PlanAnsatFromTo back to -1 after the call keeps it
                                    ' out of the PlanAnsatFromTo > 0 tests, so the department path
                                    ' is tracked by PlanAnsat_ alone.
                                    PlanAnsatFromTo = -1
                                    Exit For
                                End If
                            End If 'Dep
                        End If
                    Next
                Else
                    ' There is no Exit For after a match, so when several Norm rows share the Id1
                    ' the values from the last matching row overwrite earlier ones.
                    For i As Integer = 0 To NormTimerAdminDS.Tables("Norm").Rows.Count - 1
                        If PlanAnsatFromTo = NormTimerAdminDS.Tables("Norm").Rows(i)("Id1").ToString Then
                            ' Tid uses the same "from,code,to" entries as FromDepNormP, and the
                            ' first entry covering DatePlanFrom gives the period start and day
                            ' code.
                            Dim id1s() As String = NormTimerAdminDS.Tables("Norm").Rows(i)("Tid").ToString.Split("|")
                            FromDepNormFToT = NormTimerAdminDS.Tables("Norm").Rows(i)("Tid").ToString
                            For k = 0 To id1s.Count - 1
                                If id1s(k) <> "" Then
                                    Dim Dep_s() As String = id1s(k).ToString.Split(",")
                                    ' We need to find the first Period
                                    If Dep_s(0) <= DatoHelper.datotodate(DatePlanFrom.AddDays(0)) _
                                    AndAlso Dep_s(2) >= DatoHelper.datotodate(DatePlanFrom.AddDays(0)) Then
                                        WorkPeriodeStart = Dep_s(0)
                                        SalgnetKodeDag = Dep_s(1)
                                        Exit For
                                    End If
                                End If
                            Next

                            ' OmregnNorm switches the norm into conversion mode, where a weekday's
                            ' norm is scaled by NormUger / NormDage instead of being a fifth of
                            ' the weekly hours.
                            If NormTimerAdminDS.Tables("Norm").Rows(i)("OmregnNorm").ToString = "True" Then
                                CountTimerInWeekend = True
                            End If
                            If IsNumeric(NormTimerAdminDS.Tables("Norm").Rows(i)("OmregnNorm_Uger").ToString) Then
                                NormUger = NormTimerAdminDS.Tables("Norm").Rows(i)("OmregnNorm_Uger")
                            End If
                            If IsNumeric(NormTimerAdminDS.Tables("Norm").Rows(i)("OmregnNorm_Dage").ToString) Then
                                NormDage = NormTimerAdminDS.Tables("Norm").Rows(i)("OmregnNorm_Dage")
                            End If
                        End If
                    Next
                End If

                ' The period starts out as StartStopNormtid's range; UsePlanDateFromTo stays True
                ' only while neither a wish date nor the department cut-off below has altered it.
                Dim StartStopdate() As String = StartStopNormtid(WorkPeriodeStart, SalgnetKodeDag, DatePlanFrom.AddDays(0)).ToString.Split(Chr(255))
                DatFrom = StartStopdate(0)
                DatTo = StartStopdate(1)
                UsePlanDateFromTo = True
                ' Both wish dates together replace the period; a WishPlanTo alone only shortens
                ' it, and only when it ends earlier than the period.
                If WishPlanFrom <> 0 AndAlso WishPlanTo <> 0 Then
                    DatFrom = WishPlanFrom
                    DatTo = WishPlanTo
                    UsePlanDateFromTo = False
                End If
                If WishPlanFrom = 0 AndAlso WishPlanTo <> 0 Then
                    If DatTo > WishPlanTo Then
                        DatTo = WishPlanTo
                        UsePlanDateFromTo = False
                    End If
                End If
                ' Here DateTo, as left by FindAnsatFromToV2, acts as a lower bound for DatFrom,
                ' and LogonDateFrom as an upper bound for DatTo.
                If DatFrom < DateTo Then
                    DatFrom = DateTo
                End If
                If DatTo > LogonDateFrom Then
                    DatTo = LogonDateFrom
                End If
                ' For a department schema the period cannot start before a fixed cut-off date, and
                ' the plan-derived flag is cleared.
                If Not PlanAnsat_ = "" AndAlso DatFrom < 20220831 Then
                    DatFrom = 20220831
                    UsePlanDateFromTo = False
                End If

                Dim DatStartdate As Date = DatoHelper.datetodato(DatFrom, "")
                Dim DatTodate As Date = DatoHelper.datetodato(DatTo, "")
                Dim MaskworkDays As TimeSpan = DatTodate.Subtract(DatStartdate)
                ' Inclusive day count: a DatFrom on day 1 and a DatTo on day 28 differ by 27 days,
                ' giving 28 loop passes.
                Dim DatoEnd2 As Integer = MaskworkDays.Days + 1
                ' Collects each distinct employment fraction once, as "fraction(weekly hours) /",
                ' for the "Brøk" part of the header.
                Dim CalcNormHourlyReduceFactorDic As String = ""
                Dim Addtext As String = ""
                ' Filled with "date|hours|name;" entries for holidays reduced in the non-agreement
                ' case, which are then listed as "Nedskrevet" lines in the header.
                Dim AllreadyHandleBK_DayKey As String = ""   ' Key + ; + Date + ;

                ' One pass per calendar day of the norm period, independent of the schedule; this
                ' loop builds NormInPeriode and the holiday list Empholydayhours that the weekly
                ' loop reuses.
                For i As Integer = 0 To DatoEnd2 - 1 Step 1
                    Dim CurrentDay As Date = DatStartdate.AddDays(i)
                    Dim TestDate As Integer = DatoHelper.datotodate(DatStartdate.AddDays(i))
                    ' The value held before GetPeriodeDataV2 runs is kept, so the agreement and
                    ' holiday scan below runs only for days past it; the value after the call caps
                    ' the holiday window.
                    Dim AvragementSaveStartRullePlanDate As Integer = StartRullepland
                    ' Refreshes for TestDate Antalhours (the multiplier applied to 37 weekly
                    ' hours), TriggetActivationDateSaldo, DtAgreementDT, PlanAnsatFromToOrg and
                    ' DtAgreementDR, all read in the rest of this pass.
                    GetPeriodeDataV2(TestDate, SingleUser, IkkeHelligdageFraPlan, StartRullepland, Antalhours, TriggetActivationDateSaldo, ReadPeriodeId, Context_ParameterEntryDate, DtAgreementDT, KollegaerAfdeling, AplanAfspLocal.ToString, PlanAnsatFromToOrg, DtAgreementDR, Plannr, False)

                    If TestDate > AvragementSaveStartRullePlanDate Then
                        ' GetAgreementsIDs yields ";"-separated agreement ids; an empty result
                        ' sends the employee through the plain holiday rules further down.
                        EmpFoundAgreement = NormClassSD.GetAgreementsIDs(PlanAnsatFromToOrg)
                        ' The agreement path needs an agreement id and an SH_timer rule of 1 or 2
                        ' on this day.
                        If EmpFoundAgreement <> "" AndAlso Plan_funk.AnsatSDRegel_SH_timer(SingleUser.PlanAnsatSD, TestDate) = 1 _
                        OrElse (EmpFoundAgreement <> "" AndAlso Plan_funk.AnsatSDRegel_SH_timer(SingleUser.PlanAnsatSD, TestDate) = 2) _
                        OrElse (EmpFoundAgreement <> "" AndAlso Plan_funk.AnsatSDRegel_SH_timer(SingleUser.PlanAnsatSD, TestDate) = 2) Then
                            ' *** Holyday and into this period and agreementId normid
                            Dim AgreementTmp As String = ""
                            Dim GetAgreementID() As String = EmpFoundAgreement.Split(";")
                            ' Agreement validity in Agreement_Norm is compared in minutes counted
                            ' from DateTime.MinValue, so the day is turned into that count.
                            Dim DateBasedCurrentDate As TimeSpan = DatoHelper.datetodato(TestDate, "").Subtract(CDate("01-01-0001 00:00:00"))
                            For Agr = 0 To GetAgreementID.Length - 1
                                If GetAgreementID(Agr) <> "" Then
                                    If AgreementTmp <> "" Then
                                        AgreementTmp += " or "
                                    End If
                                    ' Builds a DataTable.Select filter with one clause per id
                                    ' joined by "or"; ids "12;34;" give "AGREEMENTID = 12 and m >=
                                    ' VALIDITYSTART and m <= VALIDITYEND or AGREEMENTID = 34 and
                                    ' ...", and since "and" binds tighter than "or", each clause
                                    ' stays whole.
                                    AgreementTmp += "AGREEMENTID = " & GetAgreementID(Agr) & " and " &
                                    CStr(DateBasedCurrentDate.TotalMinutes) & " >=  VALIDITYSTART and " &
                                    CStr(DateBasedCurrentDate.TotalMinutes) & " <=  VALIDITYEND "
                                End If
                            Next
                            ' Sorted by AGREEMENTID descending, so the highest matching id is
                            ' examined first.
                            Dim AgreementS_DR() As DataRow = ParameterGrouddata.Agreement_Norm.Tables(0).Select(AgreementTmp, "AGREEMENTID desc")
                            If AgreementS_DR.Length > 0 Then
                                Dim AfflictionCode As String = ""
                                Dim ReductionsAddFullWeekCheckNeskrivnekrav As String = ""
                                ' Both branches leave the loop, so the first row alone supplies
                                ' REDUCTIONS and FULLWEEK; a first row with "[]" leaves
                                ' AfflictionCode empty and no holiday is reduced.
                                For nrr = 0 To AgreementS_DR.Length - 1
                                    If AgreementS_DR(nrr)("REDUCTIONS") <> "[]" Then
                                        AfflictionCode += AgreementS_DR(nrr)("REDUCTIONS").ToString.Replace("[", "").Replace("]", "") & ";"
                                        ReductionsAddFullWeekCheckNeskrivnekrav = AgreementS_DR(nrr)("FULLWEEK")
                                        ' When PlanAnsatFromToOrg starts with one of the ids
                                        ' listed in NeskrivOverenskomst1til081, FULLWEEK is
                                        ' multiplied by 1.2333 before it sizes holiday hours.
                                        For Each AgreementIdUsegNskravNew_Str As String In ParameterGrouddata.NeskrivOverenskomst1til081.Trim(",").Split(",")
                                            If AgreementIdUsegNskravNew_Str <> "" Then
                                                If PlanAnsatFromToOrg.StartsWith(AgreementIdUsegNskravNew_Str) Then
                                                    ReductionsAddFullWeekCheckNeskrivnekrav = ReductionsAddFullWeekCheckNeskrivnekrav * 1.2333
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                        Exit For
                                    Else ' []
                                        Exit For
                                    End If
                                Next
                                ' Reductions look like
                                ' "normfctref(5,reduce,real(2)),normfctref(6,reduce,real(3))";
                                ' turning ")," into ");" splits them into whole entries, and
                                ' splitting an entry on "," gives "normfctref(5", "reduce" and
                                ' "real(2))".
                                Dim ReductionsDY() As String = AfflictionCode.Replace("),", ");").Trim(";").Split(";")
                                For Redu_NR = 0 To ReductionsDY.Length - 1
                                    Dim ReductionsItem() As String = ReductionsDY(Redu_NR).Split(",")
                                    If InStr(ReductionsItem(0), "normfctref") > 0 Then
                                        If ReductionsItem(1) = "reduce" Then

                                            ' From "normfctref(5" this leaves 5, and from
                                            ' "real(2))" trimming ")" and removing "real(" leaves
                                            ' "2".
                                            Dim NormFctRefNo As Integer = ReductionsItem(0).Replace("normfctref(", "")
                                            Dim FactorValue As String = ReductionsItem(2).Trim(")").Replace("real(", "")
                                            ' The period definition text decides which holidays
                                            ' qualify; "daytypes([3])" yields day type 3, while
                                            ' other texts keep the default 10.
                                            Dim NormFctRefText As String = ParameterGrouddata.SD_Period.Tables(0).Select("PERIODID = " & NormFctRefNo.ToString, "")(0)("PERIODDEFN")
                                            Dim DayTypeNo As Integer = 10
                                            If InStr(NormFctRefText, "daytypes") > 0 Then
                                                DayTypeNo = NormFctRefText.Replace("daytypes([", "").Replace("])", "")
                                            End If
                                            Dim CurrentHoliday_DR() As DataRow
                                            Dim ToDateHoliday As Integer = DatoHelper.datotodate(DatTodate)
                                            ' The holiday window runs from TestDate to the period
                                            ' end or StartRullepland, whichever is earlier.
                                            If StartRullepland < ToDateHoliday Then
                                                ToDateHoliday = StartRullepland
                                            End If

                                            CurrentHoliday_DR = ParameterGrouddata.SD_Holyday.Tables(0).Select("Date >= " & TestDate & " And Date <= " & ToDateHoliday)
                                            For PPr = 0 To CurrentHoliday_DR.Length - 1

                                                ' A holiday qualifies when its Type equals DayTypeNo
                                                ' and the definition is "holys()", or a "holy(" list
                                                ' containing the holiday's DayInWeek, or a
                                                ' "daytypes(" definition.
                                                If (NormFctRefText = "holys()" AndAlso CurrentHoliday_DR(PPr)("Type") = DayTypeNo) OrElse
                                                (InStr(NormFctRefText, "holy(") > 0 AndAlso InStr(NormFctRefText, CStr(CurrentHoliday_DR(PPr)("DayInWeek"))) > 0 AndAlso CurrentHoliday_DR(PPr)("Type") = DayTypeNo) OrElse
                                                (InStr(NormFctRefText, "daytypes(") > 0 AndAlso CurrentHoliday_DR(PPr)("Type") = DayTypeNo) Then

                                                    Dim ReductionsAddFullWeekCheck_num As Decimal = CDec(FactorValue)
                                                    ' Reduction hours are FULLWEEK / 5 / factor ×
                                                    ' Antalhours; FULLWEEK 37, factor 1 and Antalhours
                                                    ' 0.5 give 3.7 hours, stored unscaled.
                                                    Dim ReductionsAddFullWeekCheckFaktor As Decimal = CDec(ReductionsAddFullWeekCheckNeskrivnekrav) / 5 / ReductionsAddFullWeekCheck_num * Antalhours

                                                    Plan_funk.AnsatSDRegel_SH_timer(SingleUser.PlanAnsatSD, TestDate)
                                                    ' Entries are "date|hours|name;"; the later InStr
                                                    ' and GetHolydayHourName lookups search this string
                                                    ' by date.
                                                    Empholydayhours += CurrentHoliday_DR(PPr)("Date") & "|" & ReductionsAddFullWeekCheckFaktor & "|" & CurrentHoliday_DR(PPr)("NAME") & ";"
                                                End If

                                            Next

                                        End If
                                    End If

                                Next
                            End If
                        End If
                    End If

                    ' The "Brøk" entry shows the fraction with its weekly hours, so Antalhours 0.8
                    ' shows 0.8 with 29.60 in brackets, added once however many days share that
                    ' fraction.
                    If InStr(CalcNormHourlyReduceFactorDic, Antalhours &
                           "(" & FormatNumber(Antalhours * 37, 2) & ") /") = 0 Then
                        CalcNormHourlyReduceFactorDic += Antalhours &
                            "(" & FormatNumber(Antalhours * 37, 2) & ") /"
                        If CountTimerInWeekend Then
                            ' In conversion mode the header also shows the converted weekly hours,
                            ' 37 × Antalhours × NormUger / NormDage × 5; Antalhours 1, NormUger 4
                            ' and NormDage 24 give 30.83.
                            Addtext += FormatNumber(37 * Factor * Antalhours * NormUger / NormDage * 5 / 1000, 2) & " Timer"
                        End If
                    End If

                    ' A day counts toward the norm when the employee is employed that day under
                    ' AplanAnsat, or under the department schema PlanAnsat_ after a fixed date.
                    If Plan_funk.Ansat_denne_dag(Plannr, AplanAnsat, TestDate, SingleUser.PlanAnsatSD) = "Ja" OrElse
                    (PlanAnsat_ <> "" AndAlso TestDate >= 20221031 AndAlso Plan_funk.Ansat_denne_dag(Plannr, PlanAnsat_, TestDate, "") = "Ja") Then

                        ' Norm is added for Monday to Friday; DayOfWeek value 0 is Sunday.
                        If CurrentDay.DayOfWeek <> 0 AndAlso
                    CurrentDay.DayOfWeek <> DayOfWeek.Saturday Then

                            If Not CountTimerInWeekend Then
                                ' Standard weekday norm is 37 × 1000 / 5 × Antalhours thousandths:
                                ' 7400 for Antalhours 1, 3700 for 0.5.
                                ReturnValues.NormInPeriode += FormatNumber(37 * Factor / 5 * Antalhours, 2)
                            Else
                                ' Conversion mode spreads NormUger weeks over NormDage days:
                                ' Antalhours 1, NormUger 4 and NormDage 24 give 37000 × 4 / 24 ≈
                                ' 6166.67 per weekday.
                                ReturnValues.NormInPeriode += FormatNumber(37 * Factor * Antalhours, 2) * NormUger / NormDage
                            End If
                        End If
                        If TriggetActivationDateSaldo = 2 Then
                            Dates += DatoHelper.datotodate(CurrentDay) & ","
                        End If
                        ' Employed Saturdays and Sundays are counted into DagAntalInPeriod,
                        ' returned as BeregnetAntalBFDage.
                        If CurrentDay.DayOfWeek = DayOfWeek.Saturday OrElse
                    CurrentDay.DayOfWeek = 0 Then
                            DagAntalInPeriod += 1
                        End If
                        ' With an agreement the reduction is the hours stored in Empholydayhours
                        ' and applies only when TriggetActivationDateSaldo is 2; without one, a
                        ' holiday found by ErDetEnHelligdag removes a standard 7.4 × Antalhours
                        ' day under the same flag.
                        If EmpFoundAgreement <> "" Then
                            If Empholydayhours <> "" AndAlso InStr(Empholydayhours, CStr(TestDate)) > 0 Then
                                Dim holydayhourname() As String = NormClassSD.GetHolydayHourName(Empholydayhours, TestDate).ToString.Split("|")
                                If holydayhourname.Length = 2 AndAlso TriggetActivationDateSaldo = 2 Then
                                    ReturnValues.NormInPeriode -= FormatNumber(CDec(holydayhourname(0)) * Factor, 2)
                                End If
                            End If
                        ElseIf TriggetActivationDateSaldo = 2 AndAlso Norm_SUB.ErDetEnHelligdag(CurrentDay, CStr(TestDate), CStr(Context_ParameterEntryDate), DtAgreementDT, False) = True Then
                            ReturnValues.NormInPeriode -= FormatNumber(7.4 * Antalhours * Factor, 2)
                            ' The reduced day is logged as "date|hours|name;" so the header can
                            ' list it.
                            AllreadyHandleBK_DayKey += TestDate & "|" & FormatNumber(7.4 * Antalhours, 2) & "|" & Norm_SUB.HelligdagNavn(CStr(TestDate)) & ";"
                        End If
                    End If
                    ' Counts period days later than today, returned as CountToEndOfPeriod.
                    If DatoHelper.datotodate(CurrentDay) > DatoHelper.datotodate(Now) Then
                        CountToEndOfPeriod += 1
                    End If
                Next

                Dim Text_ As String = ""
                ' The header sign reflects TriggetActivationDateSaldo as last set by
                ' GetPeriodeDataV2, that is, for the last day of the period: 2 gives "+Nedskriv
                ' helligdage", any other value "-Nedskriv helligdage".
                If EmpFoundAgreement = "" Then
                    Text_ = "+Nedskriv helligdage"
                    If TriggetActivationDateSaldo <> 2 Then
                        Text_ = "-Nedskriv helligdage"
                    End If
                    ReturnValues.NormTekst = DatoHelper.Id1toNavn(Id1).ToString.Replace("'", "").Replace("""", "") & "(Brøk:    " & CalcNormHourlyReduceFactorDic.Trim("/") & ")  " & Text_ & vbNewLine
                    If CountTimerInWeekend Then
                        ReturnValues.NormTekst &= "Omregnet i normopsætning: " & Addtext & vbNewLine
                    End If
                    ' Non-agreement reductions from AllreadyHandleBK_DayKey become one
                    ' "Nedskrevet: hours - name - date" line each.
                    Dim HolydayNameDY() As String = AllreadyHandleBK_DayKey.Trim(";").Split(";")
                    For wwg = 0 To HolydayNameDY.Length - 1
                        If HolydayNameDY(wwg) <> "" Then
                            Dim HKW() As String = HolydayNameDY(wwg).Split("|")
                            ReturnValues.NormTekst &= "Nedskrevet: " & FormatNumber(CDec(HKW(1)), 2) & " - " & HKW(2) & " - " & CStr(DatoHelper.datetodato(HKW(0), "")) & vbNewLine
                        End If
                    Next
                Else
                    Text_ = "+Nedskriv helligdage"
                    If TriggetActivationDateSaldo <> 2 Then
                        Text_ = "-Nedskriv helligdage"
                    End If
                    ReturnValues.NormTekst = DatoHelper.Id1toNavn(Id1).ToString.Replace("'", "").Replace("""", "") & "(Brøk:    " & CalcNormHourlyReduceFactorDic.Trim("/") & ")  " & Text_ & vbNewLine
                    If CountTimerInWeekend Then
                        ReturnValues.NormTekst &= "Omregnet i normopsætning: " & Addtext & vbNewLine
                    End If
                End If
                If SingleUser.AfsCode.ToString <> "" Then
                    ReturnValues.NormTekst &= "Tjnr: " & SingleUser.Tjnr.ToString & " (" & SingleUser.AfsCode.ToString & ") " & SingleUser.LDAPTitle.ToString & vbNewLine
                End If
            End If

            ' Agreement holidays are listed after sorting the "date|hours|name" strings, which
            ' orders yyyymmdd entries by date.
            If Not EmpFoundAgreement = "" Then
                If Not Empholydayhours = "" Then
                    Dim Emphol() As String = Empholydayhours.Trim(";").Split(";")
                    Array.Sort(Emphol)
                    For wwq = 0 To Emphol.Length - 1
                        If Emphol(wwq) <> "" Then
                            Dim er() As String = Emphol(wwq).Split("|")
                            ' A holiday is listed on days of employment and once: an existing
                            ' "Nedskrevet" or "Helligdag" line with the same hours, name and date
                            ' suppresses it. SH_timer rule 1 labels it "Nedskrevet", any other
                            ' rule "Helligdag".
                            If Plan_funk.Ansat_denne_dag(Plannr, AplanAnsat, er(0), "") = "Ja" Then
                                If InStr(ReturnValues.NormTekst, "Nedskrevet: " & FormatNumber(CDec(er(1)), 2) & " - " & er(2) & " - " & CStr(DatoHelper.datetodato(er(0), ""))) = 0 Then
                                    If InStr(ReturnValues.NormTekst, "Helligdag: " & FormatNumber(CDec(er(1)), 2) & " - " & er(2) & " - " & CStr(DatoHelper.datetodato(er(0), ""))) = 0 Then
                                        If Plan_funk.AnsatSDRegel_SH_timer(SingleUser.PlanAnsatSD, er(0)) = 1 Then
                                            ReturnValues.NormTekst &= "Nedskrevet: " & FormatNumber(CDec(er(1)), 2) & " - " & er(2) & " - " & CStr(DatoHelper.datetodato(er(0), "")) & vbNewLine
                                        Else
                                            Dim Slet As Integer = 1
                                            Dim NormUdtagetTekst__ As String = ""
                                            Dim NormUdtagetTekst_add As String = ""
                                            If Slet <> 0 Then
                                                ReturnValues.NormTekst &= NormUdtagetTekst_add & "Helligdag: " & FormatNumber(CDec(er(1)), 2) & " - " & er(2) & " - " & CStr(DatoHelper.datetodato(er(0), "")) & " " & NormUdtagetTekst__ & vbNewLine
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Else

            ' With a schedule supplied, DatFrom and DatTo stay at the schedule range and only the
            ' conversion settings are read, from the first Norm row matching PlanAnsatFromTo.
            Dim DateFrom As Integer = -1
            Dim DateTo As Integer = 30000101
            Dim LogonDateFrom As Integer = 0
            If AplanAnsat Is Nothing Then
                AplanAnsat = ""
            End If
            FindAnsatFromToV2(DateTo, LogonDateFrom, DateFrom, DatePlanFrom, PlanAnsatFromTo, AplanAnsat, SingleUser, Plannr)

            For i As Integer = 0 To NormTimerAdminDS.Tables("Norm").Rows.Count - 1
                If PlanAnsatFromTo = NormTimerAdminDS.Tables("Norm").Rows(i)("Id1").ToString Then
                    If NormTimerAdminDS.Tables("Norm").Rows(i)("OmregnNorm").ToString = "True" Then
                        CountTimerInWeekend = True
                    End If
                    If IsNumeric(NormTimerAdminDS.Tables("Norm").Rows(i)("OmregnNorm_Uger").ToString) Then
                        NormUger = NormTimerAdminDS.Tables("Norm").Rows(i)("OmregnNorm_Uger")
                    End If
                    If IsNumeric(NormTimerAdminDS.Tables("Norm").Rows(i)("OmregnNorm_Dage").ToString) Then
                        NormDage = NormTimerAdminDS.Tables("Norm").Rows(i)("OmregnNorm_Dage")
                    End If
                    Exit For
                End If
            Next
        End If

        ' Reset so GetPeriodeDataV2 in the weekly loop starts without the value left by the
        ' norm-period loop.
        StartRullepland = 19000101
        Dim OverfortTilDennePeriodeSumma_1 As Long = 0
        Dim EmpSkema As Boolean = True
        ' Five saldo slots, filled by NormSaldi.SetupSaldi; when it is not called they keep their
        ' defaults and the saldo section works on those.
        Dim DivCount(4) As NormSaldi.DivCount
        Dim SaldoKeys As String = ""
        Dim SaldoStartDate As Date = Nothing
        Dim SaldoEndDate As Date = Nothing
        Dim LastUsedSaldo As String = ""

        ReturnValues.NormStart = CStr(DatFrom)

        ReturnValues.NormSlut = CStr(DatTo)

        ' Saldi are set up for this one Lokalnogle; for others DivCount, SaldoKeys and the saldo
        ' dates stay unset.
        If Lokalnogle = "amagerrtg088" Then
            NormSaldi.SetupSaldi(DivCount, SaldoKeys, Id1, SingleUser.PlanAnsat, CountSaldi, Plannr, EmpSkema, DatStart, LastViewDate, DSSaldi, DatFrom, DatTo, ReturnValues, SaldoStartDate, SaldoEndDate, LastUsedSaldo)
        End If

        Dim MidAftenNat As Long = 0
        Dim AfspLog As String = ""

        Dim KeyLokaldatakode As String = "," & DivCount(0).Codes & "," & DivCount(1).Codes & "," & DivCount(2).Codes & "," & DivCount(3).Codes & "," & DivCount(4).Codes & AfspOptjen

        Dim IsAllValueOkOverenskomst As Boolean = True
        Dim KredTimer As Long = 0

        ' The consent period is stored as "from-to" yyyymmdd values and shown as two dates.
        If SingleUser.samtykke48timer <> "" Then
            Dim samtykke48timer_s() As String = SingleUser.samtykke48timer.Split("-")
            ReturnValues.NormTekst &=
                vbNewLine & "Samtykke 48 timer fraskrevet: " &
                CStr(DatoHelper.datetodato(samtykke48timer_s(0), "")) & "-" &
                CStr(DatoHelper.datetodato(samtykke48timer_s(1), "")) & vbNewLine
        End If

        ' A placeholder replaced after the weekly loop with the planned and norm totals, which are
        ' known only once every day has been summed; it keeps those totals above the weekly lines.
        ReturnValues.NormTekst &= vbNewLine & "##########" & vbNewLine


        ' The weekly loop runs when a norm id was found, a schedule was supplied or a department
        ' schema exists. It reads WorkSchedule rows 0 to AntalDageLoaded: column 0 the yyyymmdd
        ' date, 1 the day's codes, 2 a row type letter, 3 ";"-separated "[id]:value" transfer
        ' entries and 4 a value checked by NormAllowToTransfere.
        If PlanAnsatFromTo > 0 OrElse Not WorkSchedule_ Is Nothing OrElse Not PlanAnsat_ = "" Then

            Dim SumtimerWeekend As Long = 0
            Dim neskrivskema31_marts_2021 As Long = 0
            Dim FirstDayFound As Boolean = False
            Dim FoundNewDateFromHolyday As Boolean = False

            ' The first day of the week containing DatFrom, where a transferred balance may also
            ' be stored.
            Dim DateCheckLastNextsaturday As Integer = DatoHelper.datotodate(DatoHelper.FindFirstDateInWeek(DatoHelper.datetodato(DatFrom, "")))
            For LoopUse = 0 To AntalDageLoaded
                CurrentDate = WorkSchedule(LoopUse, 0)
                CurrentDate_SHtype = DatoHelper.datetodato(CurrentDate, "")   'aktuel dato (int) omsættet til en datatype

                ' AndAlso binds tighter than OrElse, giving three alternatives: the period's first
                ' day, or the week's first day, holding an allowed "[Id1]" entry outside a rolling
                ' plan; or the week's first day for a department schema outside a rolling plan.
                If CurrentDate = DatFrom AndAlso InStr(WorkSchedule(LoopUse, 3), "[" & Id1 & "]") > 0 AndAlso
                        NormSaldi.NormAllowToTransfere(Id1, WorkSchedule(LoopUse, 4), Lokalnogle) = True AndAlso
                        Not FromRullePlan OrElse (
                        CurrentDate = DateCheckLastNextsaturday AndAlso
                        InStr(WorkSchedule(LoopUse, 3), "[" & Id1 & "]") > 0 AndAlso
                        NormSaldi.NormAllowToTransfere(Id1, WorkSchedule(LoopUse, 4), Lokalnogle) = True AndAlso
                        Not FromRullePlan) OrElse (
                        Not SingleUser.FromDepNormP = "" AndAlso
                        Not FromRullePlan AndAlso
                        CurrentDate = DateCheckLastNextsaturday) Then
                    Dim FlexSatArray() As String = WorkSchedule(LoopUse, 3).Split(";")
                    Dim FlexHoursNow As Integer = Id1
                    ' For a department schema the transfer entries come from Ugeplan instead of
                    ' the schedule. FromDepLnogle is split on "/" into Lnogle, Aplan, the id to
                    ' look for and a second date; the row at the week start is read and, when that
                    ' second date is later, its row too, joining both strings with ";".
                    If Not SingleUser.FromDepNormP = "" Then
                        Dim OverfortSaldo As String = ""
                        Dim Depon() As String = SingleUser.FromDepLnogle.Split("/")
                        Dim DsDep As DataSet
                        DsDep = connect_db.SQL_con("select top 1 OverfortNormSaldo,Dato from Ugeplan where Dato = " & DateCheckLastNextsaturday & "   and Lnogle = '" & Depon(0).Replace("'", "''") & "' and Aplan = " & Val(Depon(1)) & " order by Dato", "Plan", "backWorker_DoWork nornmtimer", Nothing, False, False, "", "")
                        FlexHoursNow = Depon(2)
                        If DsDep.Tables("Plan").Rows.Count = 1 Then
                            OverfortSaldo = DsDep.Tables("Plan").Rows(0).Item("OverfortNormSaldo").ToString
                        End If
                        ' Failures here, such as a FromDepLnogle with fewer than four parts or a
                        ' non-numeric date, are swallowed and leave the first row's entries alone.
                        Try
                            If DateCheckLastNextsaturday < CInt((Depon(3))) Then
                                Dim sqlNext As String = "select top 1 OverfortNormSaldo,Dato from Ugeplan where Dato = " & CInt(Depon(3)) & "   and Lnogle = '" & Depon(0).Replace("'", "''") & "' and Aplan = " & Val(Depon(1)) & " order by Dato"
                                DsDep.Clear()
                                DsDep = connect_db.SQL_con(sqlNext, "Plan", "backWorker_DoWork nornmtimer", Nothing, False, False, "", "")
                                If DsDep.Tables("Plan").Rows.Count = 1 Then
                                    If OverfortSaldo <> "" Then
                                        OverfortSaldo += ";"
                                    End If
                                    OverfortSaldo += DsDep.Tables("Plan").Rows(0).Item("OverfortNormSaldo").ToString
                                End If
                            End If
                        Catch ex As Exception

                        End Try
                        FlexSatArray = OverfortSaldo.Split(";")
                    End If


                    ' Each entry is "[id]:value" with value in thousandths; "[123]:-4500" for id
                    ' 123 shows -4.50 and sets the carried-over amount to -4500. A later matching
                    ' entry overwrites an earlier one.
                    For sa = 0 To FlexSatArray.Length - 1
                        Dim Kplan_s() As String = FlexSatArray(sa).Split(":")
                        If Kplan_s(0) = "[" & FlexHoursNow & "]" Then
                            ReturnValues.NormTekst &= vbNewLine & "Overført fra sidste periode: " & FormatNumber(Convert.ToInt64(Kplan_s(1)) / Factor, 2)
                            OverfortTilDennePeriodeSumma_1 = Convert.ToInt64(Kplan_s(1))
                        End If
                    Next

                End If

                ' A day is summed when it lies inside DatFrom..DatTo and the employee is employed
                ' that day, directly or, after a fixed date, under the department schema.
                If CurrentDate >= DatFrom AndAlso
                        CurrentDate <= DatTo AndAlso
                        Plan_funk.Ansat_denne_dag(Plannr, AplanAnsat, CurrentDate, "") = "Ja" OrElse
                        (PlanAnsat_ <> "" AndAlso CurrentDate >= 20220831 AndAlso
                        CurrentDate >= DatFrom AndAlso
                        CurrentDate <= DatTo AndAlso
                        Plan_funk.Ansat_denne_dag(Plannr, PlanAnsat_, CurrentDate, "") = "Ja") Then
                    ' Marks that the week had a counted day, so its line is written even if no
                    ' hours were planned.
                    FoundNewDateFromHolyday = True
                    ' Reloads Antalhours, TriggetActivationDateSaldo and DtAgreementDR for this
                    ' day, since they can change within the period.
                    GetPeriodeDataV2(CurrentDate, SingleUser, IkkeHelligdageFraPlan, StartRullepland, Antalhours, TriggetActivationDateSaldo, ReadPeriodeId, Context_ParameterEntryDate, DtAgreementDT, KollegaerAfdeling, AplanAfspLocal, PlanAnsatFromToOrg, DtAgreementDR, Plannr, False)

                    If CurrentDate_SHtype.DayOfWeek <> 0 AndAlso
                            CurrentDate_SHtype.DayOfWeek <> DayOfWeek.Saturday Then

                        ' neskrivskema31_marts_2021 holds the current week's norm: 7400 ×
                        ' Antalhours per weekday, minus the holiday reductions below.
                        neskrivskema31_marts_2021 += FormatNumber(7.4 * Antalhours * Factor, 2)
                    End If

                    Dim BooOldHoliday As Boolean = False
                    ' Holidays adjust both the week norm and AntalDageAfviketAfNorm (returned as
                    ' BeregnetAntalFSHDage), and neither in a rolling plan. With an agreement,
                    ' rule 1 reduces the week norm by the stored holiday hours and any rule other
                    ' than 2 adds those hours to the deviation count.
                    If EmpFoundAgreement <> "" Then
                        If Empholydayhours <> "" AndAlso InStr(Empholydayhours, CStr(CurrentDate)) > 0 Then
                            BooOldHoliday = True
                            Dim holydayhourname() As String = NormClassSD.GetHolydayHourName(Empholydayhours, CurrentDate).ToString.Split("|")
                            If holydayhourname.Length = 2 Then
                                If BooOldHoliday AndAlso
                                        Not FromRullePlan Then
                                    If Plan_funk.AnsatSDRegel_SH_timer(SingleUser.PlanAnsatSD, CurrentDate) <> 2 Then
                                        AntalDageAfviketAfNorm += CDec(holydayhourname(0)) * 1000
                                    End If
                                    If Plan_funk.AnsatSDRegel_SH_timer(SingleUser.PlanAnsatSD, CurrentDate) = 1 Then
                                        neskrivskema31_marts_2021 -= FormatNumber(CDec(holydayhourname(0)) * Factor, 2)
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' Without an agreement a holiday adds 7.4 × Antalhours hours to the
                        ' deviation count, and reduces the week norm by the same amount when
                        ' TriggetActivationDateSaldo is 2.
                        BooOldHoliday = Norm_SUB.ErDetEnHelligdag(CurrentDate_SHtype,
                                          CStr(CurrentDate),
                                          CStr(Context_ParameterEntryDate), DtAgreementDT, False)
                        If BooOldHoliday AndAlso
                               Not FromRullePlan Then
                            AntalDageAfviketAfNorm += 7.4 * Antalhours * 1000
                        End If
                        If BooOldHoliday AndAlso
                            TriggetActivationDateSaldo = 2 AndAlso
                               Not FromRullePlan Then
                            neskrivskema31_marts_2021 -= FormatNumber(7.4 * Antalhours * Factor, 2)
                        End If
                    End If
                    ' EndOfMonth holds the date of the last week heading, not a month end; it
                    ' starts at Date's default value.
                    Dim TimeSpanDiff As TimeSpan = CurrentDate_SHtype.Subtract(EndOfMonth)
                    ' A heading "(type) " opens on a Monday, on the first counted day, or when
                    ' more than six days have passed since the last heading, which covers weeks
                    ' whose Monday was not counted.
                    If CurrentDate_SHtype.DayOfWeek = DayOfWeek.Monday OrElse
                            Not FirstDayFound OrElse
                            TimeSpanDiff.TotalDays > 6 Then
                        ReturnValues.NormTekst &= vbNewLine & "(" & WorkSchedule(LoopUse, 2) & ") "
                        EndOfMonth = CurrentDate_SHtype
                        ' For "w" rows from the user-code table date on, the stored codes from the
                        ' current day to DatTo are loaded once, while arrDivCodesEmp still has its
                        ' 1x1 starting shape; 20 days between the current day and DatTo request 21
                        ' rows.
                        If WorkSchedule(LoopUse, 2).ToLower = "w" AndAlso
                            ParameterGrouddata.UserCodeTableFromDate <= CurrentDate AndAlso
                                Not FromRullePlan AndAlso
                                arrDivCodesEmp.Length = 1 Then
                            Dim NewCodeFromTjnr As TimeSpan = DatoHelper.datetodato(DatTo, "").Subtract(CurrentDate_SHtype)
                            ReDim arrDivCodesEmp(NewCodeFromTjnr.Days + 1, 1)
                            arrDivCodesEmp = CodeToFromDB.GetUserCodeFromDB(NewCodeFromTjnr.Days + 1, Id1.ToString.Split("-"), CurrentDate, True, True)
                        End If
                    End If
                    FirstDayFound = True
                    If Antalhours > HoursDayStart Then
                        HoursDayStart = Antalhours
                    End If

                    Dim Kodeheleuge As String = ""
                    ' Without a wish period, or with WishPlanTo alone, the day's codes are used
                    ' whole. Otherwise the text is split on Chr(254): the first part is kept and
                    ' each later part contributes its text from its first "|" onward.
                    If (WishPlanFrom = 0 AndAlso WishPlanTo = 0) OrElse
                            (WishPlanFrom = 0 AndAlso WishPlanTo > 0) Then
                        If WorkSchedule(LoopUse, 1) Is Nothing Then
                            UsePlanDateFromTo = False
                        End If
                        Kodeheleuge = Plan_funk.Hent_Brugers_koder_i_dag(Id1, WorkSchedule(LoopUse, 1)).ToString

                    Else
                        Dim KodeDele() As String = Plan_funk.Hent_Brugers_koder_i_dag(Id1, WorkSchedule(LoopUse, 1)).ToString.Split(Chr(254))
                        If KodeDele.Length > 0 Then
                            Kodeheleuge = KodeDele(0)
                        End If
                        For koi = 1 To KodeDele.Count - 1
                            If InStr(KodeDele(koi), "|") > 0 Then
                                Dim findsign As String = CStr(KodeDele(koi).IndexOf("|"))
                                Kodeheleuge += KodeDele(koi).Substring(CInt((findsign)), CInt((KodeDele(koi).Length - findsign)))
                            End If
                        Next
                    End If
                    If InStr(Kodeheleuge, "[14275]") > 0 Then
                    End If
                    ' arrDivCodesEmp rows hold (codes, date), so Length / 2 is its row count. When
                    ' the stored codes for this date differ from the schedule's, "T" durations are
                    ' resolved with Ttime and the schedule codes, without the "[Id1]|" prefix, are
                    ' saved through SaveCodeToUserCodeDBV2; equal codes, or both sides empty,
                    ' leave the store untouched.
                    If arrDivCodesEmp.Length > 1 AndAlso WorkSchedule(LoopUse, 2).ToLower = "w" Then
                        For YY = 0 To (arrDivCodesEmp.Length / 2) - 1
                            If arrDivCodesEmp(YY, 1) = CurrentDate Then
                                If (arrDivCodesEmp(YY, 0).ToString.Trim(",").Trim("|").Trim(",") = Kodeheleuge.Trim("|")) OrElse
                                    (Kodeheleuge.Replace("[" & Id1 & "]|", "").Trim("|") = "" AndAlso arrDivCodesEmp(YY, 0).ToString.Trim(",") = "") Then

                                    Exit For
                                Else
                                    If InStr(Kodeheleuge, "T") > 0 Then
                                        Dim UseCodeIndayTypeHH() As String = Kodeheleuge.Split("|")
                                        ' Fields are read from index 2 in steps of 3; when the
                                        ' field after a step holds a "T" code, Ttime recalculates
                                        ' it from the field at the step and Antalhours.
                                        For jud = 2 To UseCodeIndayTypeHH.Length - 1 Step 3
                                            If InStr(UseCodeIndayTypeHH(jud + 1), "T") > 0 Then
                                                UseCodeIndayTypeHH(jud + 1) = Plan_Wish_Module.Ttime(UseCodeIndayTypeHH(jud), UseCodeIndayTypeHH(jud + 1), Antalhours)
                                            End If
                                        Next
                                        Kodeheleuge = ""
                                        For yg = 0 To UseCodeIndayTypeHH.Length - 1
                                            If Kodeheleuge <> "" Then
                                                Kodeheleuge &= "|"
                                            End If
                                            Kodeheleuge &= UseCodeIndayTypeHH(yg)
                                        Next
                                    End If
                                    CodeToFromDB.SaveCodeToUserCodeDBV2(Plannr, Id1.ToString.Replace("[", "").Replace("]", ""), CurrentDate, Kodeheleuge.Replace("[" & Id1 & "]|", ""), "", True, True, True, True)
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                    Dim AddHourly19 As Boolean = False
                    ' For one Lokalnogle in plan 2 with ReadPeriodeId 2, weekday "h" rows more
                    ' than 60 days ahead whose codes end in four empty fields receive a default
                    ' 0800 entry sized by Ttime from Antalhours. This needs
                    ' TriggetActivationDateSaldo 1, or 2 on a non-holiday, a positive Antalhours
                    ' and an employee not hourly paid that day.
                    If Not FromRullePlan AndAlso
                            Lokalnogle.ToLower.TrimEnd = "hghjerte_61" AndAlso
                            ReadPeriodeId = 2 AndAlso
                            Plannr = 2 AndAlso
                            WorkSchedule(LoopUse, 2).ToLower = "h" AndAlso
                            Kodeheleuge.Substring(Kodeheleuge.Length - 4, 4) = "||||" AndAlso
                            CurrentDate_SHtype.DayOfWeek <> DayOfWeek.Saturday AndAlso
                            CurrentDate_SHtype.DayOfWeek <> 0 Then

                        If CurrentDate_SHtype > Now.AddDays(60) Then
                            If (TriggetActivationDateSaldo = 2 AndAlso
                            Not BooOldHoliday) OrElse
                            TriggetActivationDateSaldo = 1 Then
                                If Plan_funk.Ansat_denne_dag_som_Timelonnede(Plannr, AplanAnsat, CurrentDate) <> "Ja" Then
                                    Dim kodelængde As String = Kodeheleuge.Replace("||||", "")
                                    If Antalhours > 0 Then
                                        If ReadPeriodeId = 1 Then
                                            Kodeheleuge = kodelængde & "||0800|" & Plan_Wish_Module.Ttime("0800", "T0724", Antalhours) & "|100"
                                        Else
                                            Kodeheleuge = kodelængde & "||0800|" & Plan_Wish_Module.Ttime("0800", "T0724", Antalhours) & "|100"
                                        End If
                                        AddHourly19 = True
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' Code fields are visited at positions 4, 7, 10 and so on; the check above
                    ' flags a day whose field count minus 2 is not a multiple of 3, e.g. 7 fields
                    ' give 5, and puts an error line at the top of NormTekst.
                    Dim TelftUse As Integer = 4
                    Dim UseCodeIndayType_dd() As String = Kodeheleuge.Split("|")
                    Dim xx As Integer = UseCodeIndayType_dd.Count - 2
                    If (xx) / 3 <> Int(xx / 3) Then
                        ReturnValues.NormTekst = "* Fejl i koder: " & CStr(DatoHelper.datetodato(CurrentDate, "")) & vbNewLine & ReturnValues.NormTekst
                    End If
                    Dim Break As Boolean = False
                    While TelftUse < UseCodeIndayType_dd.Count
                        UseCodeIndayType_dd(TelftUse) = Plan_funk.ConvertToNewCode(UseCodeIndayType_dd(TelftUse).ToString)

                        Try
                            If InStr(Kodeheleuge, "[858]") > 0 Then
                            End If

                            ' A code in BFD_Type adds to AntalDageSHFDage, returned as
                            ' BFDageAntal; the comparison ignores case.
                            If InStr(BFD_Type.ToLower, "-" & Plan_funk.ConvertToNewCode(UseCodeIndayType_dd(TelftUse).ToString).ToLower & "-") > 0 Then
                                AntalDageSHFDage += 1
                            End If

                            ' With ReadPeriodeId 1, code 370 is added once to the shared nkoder
                            ' list.
                            If ReadPeriodeId = 1 AndAlso
                                UseCodeIndayType_dd(TelftUse) = "370" AndAlso
                                InStr(nkoder, "-370-") = 0 Then
                                nkoder += "370-"
                            End If
                        Catch ex As Exception
                            ' A conversion failure marks IsAllValueOkOverenskomst False, starts
                            ' the tooltip with an error heading and appends the day's date to the
                            ' report; the loop then moves on to the next field.
                            IsAllValueOkOverenskomst = False

                            If ReturnValues.ToolTipText = "" Then
                                ReturnValues.ToolTipText = "Fejl i koder: " & vbNewLine
                            End If
                            ReturnValues.NormTekst &= CStr(DatoHelper.datetodato(CurrentDate, "")) & vbNewLine
                        End Try
                        TelftUse += 3
                    End While
                    TelftUse = 0
                    ' Planned hours are counted with agreement rows loaded and without the "!xxx!"
                    ' marker in the codes.
                    If DtAgreementDR IsNot Nothing AndAlso
                        InStr(Kodeheleuge, "!xxx!") = 0 Then

                        ' Societetsdage

                        If CountSHF AndAlso
                            InStr(Kodeheleuge.ToLower, "shf") > 0 Then
                            Dim findFound As Boolean = False
                            If FindSHFDays_return_array_s IsNot Nothing Then
                                For mm = 0 To FindSHFDays_return_array_s.GetLength(0) - 1
                                    If CDbl(FindSHFDays_return_array_s(mm, 1)) = CurrentDate Then
                                        findFound = True
                                        Exit For
                                    End If
                                Next
                            End If
                            If Not findFound Then SHFDaysFunction.FindAll_Best_SHFDaysV2(Id1, CurrentDate, Plannr, True)
                        End If

                        ' CountSDnormHour returns the day's planned hours in thousandths from the
                        ' codes and the agreement rows; NormHours is reset to 0 after use, so each
                        ' day starts from zero.
                        NormHours = NormClassSD.CountSDnormHour(Kodeheleuge, DtAgreementDR, CurrentDate, NormHours, Antalhours, PlanAnsatFromToOrg, EmpFromSamePlaceDict)

                    End If
                    If NormHours = 18417 Then
                        TelftUse = TelftUse
                    End If

                    Dim TextToadd As String = CStr(FormatNumber(NormHours / 1000, 2) * 1000)
                    ' Planned hours go into the period total, into the first week from DatStart
                    ' through DatStart + 6 days (AktuelIUgen, with EnkeltUgeNorm holding that
                    ' week's running norm) and into the current week sum.
                    ReturnValues.HourInPeriode += NormHours
                    Dim DatStartUgeSlut = DatoHelper.datotodate(DatePlanFrom.AddDays(6))

                    If CurrentDate >= DatStart AndAlso CurrentDate <= DatoHelper.datotodate(DatePlanFrom.AddDays(6)) Then
                        ReturnValues.AktuelIUgen += NormHours
                        ReturnValues.EnkeltUgeNorm = neskrivskema31_marts_2021
                    End If
                    SumtimerWeekend += NormHours
                    NormHours = 0

                End If

                ' A week closes on Sunday or on the last row, whichever comes first.
                If CurrentDate_SHtype.DayOfWeek = 0 OrElse LoopUse = AntalDageLoaded Then

                    ' If the last row has no date (0), the latest positive date above it gives the
                    ' week for the heading.
                    If LoopUse = AntalDageLoaded Then
                        If CurrentDate > 0 Then
                            CurrentDate_SHtype = DatoHelper.datetodato(CurrentDate, "")
                        Else
                            For prev = AntalDageLoaded - 1 To 0 Step -1
                                If IsNumeric(WorkSchedule(prev, 0)) Then
                                    If CDbl(WorkSchedule(prev, 0)) > 0 Then
                                        CurrentDate_SHtype = DatoHelper.datetodato(WorkSchedule(prev, 0), "")
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    End If

                    If SumtimerWeekend > 0 OrElse FoundNewDateFromHolyday Then

                        Dim PlusMinus As String = ""

                        ' The balance compares rounded week hours with the rounded week norm;
                        ' 40000 planned against 37000 norm gives 40.00 − 37.00 = 3.00, shown as
                        ' "+3.00", while negative results keep their own minus sign.
                        If Format(FormatNumber(FormatNumber(SumtimerWeekend / 1000, 2), 2) - FormatNumber(FormatNumber(neskrivskema31_marts_2021 / 1000, 2), 2), "##,##0.00") > 0 Then
                            PlusMinus = "+"
                        End If
                        Dim ErrorTxt As String = ""
                        If Not CountTimerInWeekend Then
                            ErrorTxt = PlusMinus & Format(FormatNumber(FormatNumber(SumtimerWeekend / 1000, 2), 2) - FormatNumber(FormatNumber(neskrivskema31_marts_2021 / 1000, 2), 2), "##,##0.00")
                        Else
                            ' In conversion mode the week norm is scaled by NormUger / NormDage ×
                            ' 5; with NormUger 4 and NormDage 20 the factor is 1, so 37000 stays
                            ' 37.00.
                            ErrorTxt = PlusMinus & Format(FormatNumber(FormatNumber(SumtimerWeekend / 1000, 2), 2) - FormatNumber(FormatNumber(neskrivskema31_marts_2021 * NormUger / NormDage * 5 / 1000, 2), 2), "##,##0.00")
                        End If
                        ' If more than 7 characters follow the last ")", the text does not end in
                        ' a fresh "(type) " heading and the week line starts on a new line;
                        ' otherwise it continues the heading.
                        If ReturnValues.NormTekst <> "" AndAlso ReturnValues.NormTekst.Length - ReturnValues.NormTekst.LastIndexOf(")") > 7 Then
                            ReturnValues.NormTekst &= vbNewLine
                        End If
                        ReturnValues.NormTekst &=
                        "uge: " & CStr(DatoHelper.Date2Weeknumber(DatoHelper.FindFirstDateInWeek(CurrentDate_SHtype))) & " (" &
                    FormatNumber(FormatNumber(SumtimerWeekend / 1000, 2), 2) & ") Balance: " &
                        ErrorTxt

                        If FromRullePlan Then
                            RowNo += 1
                        End If
                    End If
                    ' Week accumulators are cleared at every week end, whether or not a line was
                    ' written.
                    neskrivskema31_marts_2021 = 0
                    FoundNewDateFromHolyday = False
                    SumtimerWeekend = 0
                End If
            Next

        End If

        ' SHF days are checked for schedules with AntalDageLoaded above 1, outside a rolling plan.
        ' The array's column 0 is the day the SHF belongs to, column 1 the day it is planned on
        ' and column 2 "True" or "False".
        If AntalDageLoaded > 1 AndAlso
        Not FromRullePlan Then
            If CountSHF Then
                ' The list is built when the SH_timer rule for the month is 2; otherwise the array
                ' stays Nothing and the SHF part below is skipped.
                If Plan_funk.AnsatSDRegel_SH_timerAndMonth(SingleUser.PlanAnsatSD, DatStart) = 2 Then
                    FindSHFDays_return_array_s = SHFDaysFunctions.ReturnFSHDays(DatFrom, DatTo, DSshf, SingleUser, NormTimerAdminDS, Empholydayhours, Plannr)

                End If

                If FindSHFDays_return_array_s IsNot Nothing Then
                    For SHf_R = 0 To FindSHFDays_return_array_s.GetLength(0) - 1
                        Dim WeekendUpdate As String = ""
                        Dim WeekendUpdatetext As String = ""
                        Dim IsNotPlanned As Boolean = False
                        Dim ColUDBTIL As String = ""
                        ' This reads six rows back from the last row, or the first row when the
                        ' schedule has fewer than seven rows. Days later than that row are looked
                        ' up in the database by Tjnr rather than in WorkSchedule.
                        If FindSHFDays_return_array_s(SHf_R, 1) > WorkSchedule(Math.Max(0, AntalDageLoaded - 6), 0) Then  ' 17-04-2023 Kan være i en ny uge . Senest 2 dage inde i en ny uge er frist .
                            ' A planned day from six rows before the end onward is looked up in
                            ' the stored user codes by Tjnr; an empty result is retried with the
                            ' last flag set True.
                            Dim kolle As String(,) = CodeToFromDB.GetUserCodeFromDBFromTjnr(1, SingleUser.CPRSTR.ToString, SingleUser.Tjnr.ToString, CInt(FindSHFDays_return_array_s(SHf_R, 1)), ParameterGrouddata.TopInst, SingleUser.Inst.ToString, SingleUser.AfsCode.ToString, False, "")
                            If kolle(0, 0).Trim("|").Trim(",") = "" Then
                                kolle = CodeToFromDB.GetUserCodeFromDBFromTjnr(1, SingleUser.CPRSTR.ToString, SingleUser.Tjnr.ToString, CInt(FindSHFDays_return_array_s(SHf_R, 1)), ParameterGrouddata.TopInst, SingleUser.Inst.ToString, SingleUser.AfsCode.ToString, True, "")
                            End If
                            If SHFDaysFunction.IsSHFinCode("|" & kolle(0, 0)) Then
                                IsNotPlanned = True
                            End If
                        Else
                            ' Earlier planned days are found in the schedule; the day counts as
                            ' planned when its codes contain SHF.
                            For z = 0 To AntalDageLoaded
                                If WorkSchedule(z, 0) = FindSHFDays_return_array_s(SHf_R, 1) Then
                                    ColUDBTIL = Plan_funk.Hent_Brugers_koder_i_dag(Id1, WorkSchedule(z, 1)).ToString.ToLower
                                    If SHFDaysFunction.IsSHFinCode(ColUDBTIL) Then
                                        IsNotPlanned = True
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                        Dim RemoveThisDay As Boolean = False

                        If IsNotPlanned Then
                            ' For a planned SHF the note gives the planned date when it differs
                            ' from the day it belongs to, then "(OK)" when column 2 is "True",
                            ' plus "Udbetalt" when the code is paid out, or "(Fejl dato)"
                            ' otherwise.
                            If FindSHFDays_return_array_s(SHf_R, 1) <> FindSHFDays_return_array_s(SHf_R, 0) Then
                                WeekendUpdatetext = "Planlagt: " & CStr(DatoHelper.datetodato(FindSHFDays_return_array_s(SHf_R, 1), ""))
                            End If

                            If FindSHFDays_return_array_s(SHf_R, 2) = "True" Then

                                WeekendUpdate = "(OK) "
                                If SHFDaysFunction.IsSHFPaidOut(ColUDBTIL) Then
                                    WeekendUpdate &= " Udbetalt "
                                    ColUDBTIL = ColUDBTIL.Replace("878", "SHF").Replace("876", "SHF").Replace("875", "SHF")
                                End If
                            Else
                                WeekendUpdatetext &= " (Fejl dato)"
                            End If

                        ElseIf Not FindSHFDays_return_array_s(SHf_R, 1) = "0" Then   ' 1 nedskrivningsdage for SHL found

                            Dim parameters As SqlClient.SqlParameter() = {
                                New SqlClient.SqlParameter("@ReturnNedskrivningsdageKommune", FindSHFDays_return_array_s(SHf_R, 1).ToString),
                                New SqlClient.SqlParameter("@Inst", SingleUser.Inst.ToString),
                                New SqlClient.SqlParameter("@AfsCode", SingleUser.AfsCode.ToString),
                                New SqlClient.SqlParameter("@Tjnr", SingleUser.Tjnr.ToString),
                                New SqlClient.SqlParameter("@Logon_userId1", Plan_funk.Logon_user.Id1.ToString),
                                New SqlClient.SqlParameter("@Datnow", Now.ToString)
                            }

                            ' An unplanned SHF with a date refreshes the whole array: each
                            ' returned "|"-string whose field 0 matches column 0 puts field 4 into
                            ' column 1 and sets column 2 to "True" when that value is above 0.
                            Dim FoundSHDays_return_array_s() As String = SHFDaysFunction.FindAll_Best_SHFDaysV2(Id1, DatStart, Plannr, False)

                            For w = 0 To FindSHFDays_return_array_s.GetLength(0) - 1
                                For q = 0 To FoundSHDays_return_array_s.Length - 1
                                    Dim DateSave As String() = FoundSHDays_return_array_s(q).Split("|")
                                    If FindSHFDays_return_array_s(w, 0) = DateSave(0) Then
                                        If FindSHFDays_return_array_s(w, 1) <> DateSave(4) Then
                                            RemoveThisDay = True
                                        End If

                                        FindSHFDays_return_array_s(w, 1) = DateSave(4)

                                        If CDbl(DateSave(4)) > 0 Then
                                            FindSHFDays_return_array_s(w, 2) = "True"
                                        Else
                                            FindSHFDays_return_array_s(w, 2) = "False"
                                        End If
                                    End If
                                Next
                            Next

                        End If
                        ' Stepping the loop variable back makes Next revisit the same row with its
                        ' refreshed planned date instead of writing a note for the old one.
                        If RemoveThisDay Then
                            SHf_R -= 1
                        Else
                            ' The note is appended after each "- date" occurrence in the report,
                            ' that is, after the holiday lines ending with that day's date.
                            ReturnValues.NormTekst = ReturnValues.NormTekst.Replace("- " & CStr(DatoHelper.datetodato(FindSHFDays_return_array_s(SHf_R, 0), "")), "- " & CStr(DatoHelper.datetodato(FindSHFDays_return_array_s(SHf_R, 0), "")) & " " & WeekendUpdatetext & " " & WeekendUpdate)
                        End If
                    Next

                End If
                ' ReturnValues.SHF lists entries whose day or planned day falls in the period and
                ' whose planned day carries an SHF code in the schedule.
                If FindSHFDays_return_array_s IsNot Nothing Then
                    For z = 0 To FindSHFDays_return_array_s.GetLength(0) - 1
                        If (CDbl(FindSHFDays_return_array_s(z, 0)) >= DatFrom AndAlso CDbl(FindSHFDays_return_array_s(z, 0)) <= DatTo) OrElse (CDbl(FindSHFDays_return_array_s(z, 1)) >= DatFrom AndAlso CDbl(FindSHFDays_return_array_s(z, 1)) <= DatTo) Then
                            Dim IsfoundCode As Boolean = False
                            For wq = 0 To AntalDageLoaded
                                If WorkSchedule(wq, 0) = FindSHFDays_return_array_s(z, 1) Then
                                    If SHFDaysFunction.IsSHFinCode(Plan_funk.Hent_Brugers_koder_i_dag(Id1, WorkSchedule(wq, 1)).ToString) Then
                                        IsfoundCode = True
                                        Exit For
                                    End If
                                End If
                            Next
                            If IsfoundCode Then
                                ReturnValues.SHF &= FindSHFDays_return_array_s(z, 2) & " / Planlagt: " & CStr(DatoHelper.datetodato(FindSHFDays_return_array_s(z, 1), ""))
                                If FindSHFDays_return_array_s(z, 1) <> FindSHFDays_return_array_s(z, 0) Then
                                    ReturnValues.SHF &= " For: " & CStr(DatoHelper.datetodato(FindSHFDays_return_array_s(z, 0), ""))
                                End If
                                If FindSHFDays_return_array_s(z, 2) = "True" Then

                                    ReturnValues.SHF &= "(OK) "
                                Else
                                    ReturnValues.SHF &= " (Fejl dato)"
                                End If
                                ReturnValues.SHF &= vbNewLine
                            End If
                        End If
                    Next
                End If
            End If

        End If

        '*** Slut Forløb


        If Not FromRullePlan Then
            ' The period header is prefixed last so it sits above everything else in the report.
            ReturnValues.NormTekst = "Norm periode: " & CStr(DatoHelper.datetodato(DatFrom, "")) & " / " & CStr(DatoHelper.datetodato(DatTo, "")) & vbNewLine & ReturnValues.NormTekst & vbNewLine

        End If
        ReturnValues.HourInPeriode = ReturnValues.HourInPeriode

        ReturnValues.AktuelIUgen = ReturnValues.AktuelIUgen
        ReturnValues.NormInPeriode = ReturnValues.NormInPeriode
        ' Replaces the placeholder with planned and norm totals in hours; 148000 and 147200
        ' thousandths show as 148.00 / 147.20.
        ReturnValues.NormTekst = ReturnValues.NormTekst.Replace("##########", "Planlagt: " & FormatNumber(ReturnValues.HourInPeriode / 1000, 2) & " / " & FormatNumber(ReturnValues.NormInPeriode / 1000, 2))
        ReturnValues.CountToEndOfPeriod = CountToEndOfPeriod
        ' The balance is planned minus norm plus the amount carried over from the previous period.
        Dim Balance As Decimal = ConvertTo2Dec(ReturnValues.HourInPeriode) - ConvertTo2Dec(ReturnValues.NormInPeriode) + ConvertTo2Dec(OverfortTilDennePeriodeSumma_1)

        ' A residue of exactly 0.01 is shown as 0.
        If Balance = 0.01 Then
            Balance = 0
        End If
        ReturnValues.Ballance = FormatNumber(Balance, 2)
        ' A DatFrom still at its starting value means no period was found, and the balance becomes
        ' the marker "999999".
        If DatFrom = "19000101" Then
            ReturnValues.Ballance = "999999"
        End If


        ' For this one Lokalnogle the balance, multiplied by 1000, is passed with the carried-in
        ' amount to TransfereNormToNextPeriodeAuto.
        If Lokalnogle = "Varde_055" Then

            OverForeNorm.TransfereNormToNextPeriodeAuto(Id1, AplanAnsat, DatFrom, DatTo, Balance * 1000, OverfortTilDennePeriodeSumma_1, Plannr, FromDepNormFToT, Lokalnogle)

        End If
        ReturnValues.BeregnetAntalBFDage = DagAntalInPeriod
        ReturnValues.BFDageAntal = AntalDageSHFDage
        ReturnValues.BeregnetAntalFSHDage = AntalDageAfviketAfNorm
        ReturnValues.AntalFSHDage = FoundFSH
        ReturnValues.Weekendtimer = FormatNumber(WeekendTimerTotal / 1000, 2)
        ' Rows 0, 1 and 2 of ArrayParam map to Dagtimer, Aftentimer and Nattimer in the order of
        ' the shift definitions.
        For i_ = 0 To Params.Length - 1 Step 1
            If i_ = 0 Then
                ReturnValues.Dagtimer = FormatNumber(ArrayParam(i_, 1) / 1000, 2)
            End If
            If i_ = 1 Then
                ReturnValues.Aftentimer = FormatNumber(ArrayParam(i_, 1) / 1000, 2)
            End If
            If i_ = 2 Then
                ReturnValues.Nattimer = FormatNumber(ArrayParam(i_, 1) / 1000, 2)
            End If
        Next
        ReturnValues.Afsp = ""
        ReturnValues.Ferie = ""

        ReturnValues.Ferie6uge = ""
        ReturnValues.Seniortimer = ""

        ReturnValues.Afsp = ""
        ReturnValues.Omsg = ""




        ' Saldo figures are built when requested and a period exists; DivCount values are
        ' thousandths and are shown with two decimals.
        If CountSaldi AndAlso DatFrom <> "19000101" AndAlso DivCount IsNot Nothing Then
            ' Disse regler skal bruges ved dagsplanlæggelse så Timer Termin og afspadsering er i orden

            Dim SqlInsertUpdateSaldi As String = ""

            For K As Integer = 0 To DivCount.Length - 1
                Dim TypeIsFromDate As String = DivCount(K).TypeIsFromDate
                Dim TypeIsToDate As String = DivCount(K).TypeIsToDate
                ' dateyear is the year of DatStart; for "fe" and "fe6" a DatStart whose month and
                ' day read below 901 belongs to the year before, e.g. mmdd 0615 gives 615 and
                ' lowers the year by one.
                Dim dateyear As Integer = DatStart.ToString.Substring(0, 4)

                If DivCount(K).TypeDB.ToLower = "fe" Then

                    If CInt(DatStart.ToString.Substring(4, 4)) < 901 Then
                        dateyear -= 1
                    End If
                    Dim UsedFerieOverTheYear As Long = NormSaldi.UsedFerieFromLastYearFunk(DivCount(K))
                    Dim UsedFerieOverTheYearAll As Long = NormSaldi.UsedFerieFromLastYearFunk(DivCount(K))


                    ' Vacation left from last year is the carried amount minus what
                    ' UsedFerieFromLastYearFunk reports as used; the logs join year, count date,
                    ' entries and the other period's log with "¤".
                    ReturnValues.FerieFromLastYear = FormatNumber(DivCount(K).FerieFromLastYear / 1000, 2) - FormatNumber(UsedFerieOverTheYear / 1000, 2)
                    ReturnValues.Ferie = FormatNumber(FormatNumber(DivCount(K).SaldoOpgorelse / 1000, 2) - FormatNumber(DivCount(K).SaldoFerieToEndOfMonth / 1000, 2) - FormatNumber(DivCount(K).FerieOptjent / 1000, 2) + FormatNumber(UsedFerieOverTheYearAll / 1000, 2))
                    ReturnValues.FerieBallanceAllYear = FormatNumber(FormatNumber(DivCount(K).SaldoOpgorelse / 1000, 2) - FormatNumber(DivCount(K).Saldo / 1000, 2) - FormatNumber(DivCount(K).SaldoFromAnotherPeriode / 1000, 2) - FormatNumber(DivCount(0).FerieOpjentAllYear / 1000, 2) + FormatNumber(UsedFerieOverTheYear / 1000, 2))
                    ReturnValues.FerieCountFromDate = DivCount(K).CountFromDate
                    ReturnValues.FerieCountToDate = DivCount(K).CountToDate
                    ReturnValues.FerieLog = dateyear & "¤" & DivCount(K).MTTSaldoOpgorelseDate & "¤" & DivCount(K).Log.Trim("¤") & "¤" & DivCount(K).LogFromAnotherPeriode & "¤Opg|19000101|" & DivCount(K).SaldoOpgorelse
                    ReturnValues.FerieOptjentLog = SaldoKeys
                End If

                If DivCount(K).TypeDB.ToLower = "fe6" Then
                    If CInt(DatStart.ToString.Substring(4, 4)) < 901 Then
                        dateyear -= 1
                    End If
                    ReturnValues.Ferie6uge = FormatNumber(FormatNumber(DivCount(K).SaldoOpgorelse / 1000, 2) - FormatNumber(DivCount(K).Saldo / 1000, 2) - FormatNumber(DivCount(K).SaldoFromAnotherPeriode / 1000, 2))
                    ReturnValues.Ferie6ugeThisPeriode = DivCount(K).Saldo
                    ' The 6th-week span is clamped to the norm period before it is returned and
                    ' saved.
                    If DatFrom > CInt(DivCount(K).CountFromDate) Then
                        DivCount(K).CountFromDate = DatFrom
                    End If
                    If DatTo < CInt(DivCount(K).CountToDate) Then
                        DivCount(K).CountToDate = DatTo
                    End If
                    ReturnValues.Ferie6ugeCountToDate = DivCount(K).CountToDate
                    ReturnValues.Ferie6ugeCountFromDate = DivCount(K).CountFromDate
                    ReturnValues.Ferie6ugeLog = dateyear & "¤" & DivCount(K).MTTSaldoOpgorelseDate & "¤" & DivCount(K).Log.Trim("¤") & "¤" & DivCount(K).LogFromAnotherPeriode & "¤Opg|19000101|" & DivCount(K).SaldoOpgorelse
                End If
                If DivCount(K).TypeDB.ToLower = "senior" Then

                    ReturnValues.Seniortimer = FormatNumber(FormatNumber(DivCount(K).SaldoOpgorelse / 1000, 2) - FormatNumber(DivCount(K).Saldo / 1000, 2) - FormatNumber(DivCount(K).SaldoFromAnotherPeriode / 1000, 2))
                    ReturnValues.SeniortimerThisPeriode = DivCount(K).Saldo
                    ReturnValues.SeniortimerCountFromDate = DivCount(K).CountFromDate
                    ' The senior span takes DatTo and DatFrom as its ends when they share the year
                    ' of the stored dates.
                    If DivCount(K).CountToDate.Substring(0, 4) = DatTo.ToString.Substring(0, 4) Then
                        DivCount(K).CountToDate = DatTo
                    End If
                    If DivCount(K).CountFromDate.Substring(0, 4) = DatFrom.ToString.Substring(0, 4) Then
                        DivCount(K).CountFromDate = DatFrom
                    End If
                    ReturnValues.SeniortimerCountToDate = DivCount(K).CountToDate
                    ReturnValues.SeniortimerCountFromDate = DivCount(K).CountFromDate
                    ReturnValues.SeniorLog = dateyear & "¤" & DivCount(K).MTTSaldoOpgorelseDate & "¤" & DivCount(K).Log.Trim("¤") & "¤" & DivCount(K).LogFromAnotherPeriode & "¤Opg|19000101|" & DivCount(K).SaldoOpgorelse

                End If
                If DivCount(K).TypeDB.ToLower = "omsg" Then
                    ReturnValues.Omsg = FormatNumber(FormatNumber(DivCount(K).SaldoOpgorelse / 1000, 2) - FormatNumber(DivCount(K).Saldo / 1000, 2) - FormatNumber(DivCount(K).SaldoFromAnotherPeriode / 1000, 2))
                    ReturnValues.OmsgtimerThisPeriode = DivCount(K).Saldo
                    ReturnValues.OmsgtimerCountFromDate = DivCount(K).CountFromDate
                    If DivCount(4).CountToDate.Substring(0, 4) = DatTo.ToString.Substring(0, 4) Then
                        DivCount(K).CountToDate = DatTo
                    End If
                    If DivCount(4).CountFromDate.Substring(0, 4) = DatFrom.ToString.Substring(0, 4) Then
                        DivCount(K).CountFromDate = DatFrom
                    End If
                    ReturnValues.OmsgtimerCountToDate = DivCount(K).CountToDate
                    ReturnValues.OmsgtimerCountFromDate = DivCount(K).CountFromDate
                    ReturnValues.OmsgLog = dateyear & "¤" & DivCount(K).MTTSaldoOpgorelseDate & "¤" & DivCount(K).Log.Trim("¤") & "¤" & DivCount(K).LogFromAnotherPeriode & "¤Opg|19000101|" & DivCount(K).SaldoOpgorelse

                End If

                ' In a rolling plan the value is the negated MidAftenNat; with AntalDageLoaded 1
                ' it is KredTimer. Otherwise log entries "x|date|amount" dated from
                ' MTTSaldoOpgorelseDate to LastViewDate are summed: "+-" is removed, a text with
                ' "+" is subtracted and others are added, so "+500" and "-300" both lower kred, to
                ' -800.
                If DivCount(K).TypeDB.ToLower = "afsp" Then

                    If FromRullePlan Then
                        ReturnValues.Afsp = FormatNumber(-FormatNumber(MidAftenNat / 1000, 2), 2)
                    Else
                        If AntalDageLoaded = 1 Then
                            ReturnValues.Afsp = KredTimer
                        Else
                            Dim LogItems() As String = DivCount(K).Log.ToString.Trim("¤").Split("¤")
                            Dim kred As Integer = 0

                            For ij = 0 To LogItems.Length - 1
                                If LogItems(ij) <> "" Then
                                    Dim LogFields() As String = LogItems(ij).Split("|")

                                    If LogFields(1) <= LastViewDate AndAlso
                            LogFields(1) >= DivCount(K).MTTSaldoOpgorelseDate Then
                                        LogFields(2) = LogFields(2).Replace("+-", "")
                                        If InStr(LogFields(2), "+") <> 0 Then
                                            kred -= CInt(LogFields(2))
                                        Else
                                            kred += CInt(LogFields(2))
                                        End If
                                    End If
                                End If
                            Next

                            ' The shown balance is the counted balance minus kred minus the other
                            ' period's part, in hours; a kred of -800 adds 0.80.
                            ReturnValues.Afsp = FormatNumber(FormatNumber(DivCount(K).SaldoOpgorelse / 1000, 2) - FormatNumber(kred / 1000, 2) - FormatNumber(DivCount(K).SaldoFromAnotherPeriode / 1000, 2))
                        End If
                    End If
                    ' The afsp span is set to the norm period before it is logged and saved.
                    DivCount(K).CountToDate = DatTo
                    DivCount(K).CountFromDate = DatFrom
                    ReturnValues.AfsptimerCountToDate = DivCount(K).CountToDate
                    ReturnValues.AfsptimerCountFromDate = DivCount(K).CountFromDate
                    ReturnValues.AfspLog = dateyear & "¤" & DivCount(K).MTTSaldoOpgorelseDate & "¤" & AfspLog.Trim("¤") & "¤" & DivCount(K).LogFromAnotherPeriode & "¤Opg|19000101|" & DivCount(K).SaldoOpgorelse & "¤Krit|" & DivCount(K).AfspKrit
                End If
                ' DatePerioder collects "from,to" pairs; after this period is appended they are
                ' sorted as text, which orders yyyymmdd values by date, and each next start is
                ' expected on the day after the previous end.
                DivCount(K).DatePerioder &= DivCount(K).CountFromDate & "," & DivCount(K).CountToDate
                Dim Dates_ As String() = DivCount(K).DatePerioder.Trim(",").Split(",")
                Array.Sort(Dates_)
                ' Fejl starts True and is set False when an uncovered stretch is found in which
                ' the employee was employed part of the time; False then turns the saldo output
                ' into "Fejl". Pairs ending on day 14 and resuming on day 20 leave days 15 to 19
                ' to check.
                Dim Fejl As Boolean = True
                For ix = 2 To Dates_.Length - 1 Step 2
                    Dim DateUse As Integer = DatoHelper.datotodate(DatoHelper.datetodato(Dates_(ix - 1), "").AddDays(1))
                    If Dates_(ix) <> DateUse Then
                        ' TEst ansat i en del af perioden
                        If Plan_funk.Ansat_I_En_Del_Af_Perioden_Fast(Plannr, AplanAnsat, CStr(DateUse), DatoHelper.datotodate(DatoHelper.datetodato(Dates_(ix), "").AddDays(-1))) = "Ja" Then
                            Fejl = False
                        End If
                    End If
                Next
                ' TEst ansat i en del af perioden
                If Not TypeIsFromDate = Dates_(0) AndAlso
                    DivCount(K).TypeDB.ToLower <> "afsp" OrElse
                    Not TypeIsToDate = Dates_(Dates_.Length - 1) AndAlso
                    DivCount(K).TypeDB.ToLower <> "afsp" Then
                    If Not TypeIsFromDate = Dates_(0) Then
                        If Plan_funk.Ansat_I_En_Del_Af_Perioden_Fast(Plannr, AplanAnsat, TypeIsFromDate, DatoHelper.datotodate(DatoHelper.datetodato(Dates_(0), "").AddDays(-1))) = "Ja" Then
                            Fejl = False
                        End If
                    End If
                    If Not EmpSkema AndAlso
                        Not TypeIsToDate = Dates_(Dates_.Length - 1) Then
                        If Plan_funk.Ansat_I_En_Del_Af_Perioden_Fast(Plannr, AplanAnsat, DatoHelper.datotodate(DatoHelper.datetodato(Dates_(Dates_.Length - 1), "").AddDays(1)), TypeIsToDate) = "Ja" Then
                            Fejl = False
                        End If
                    End If
                End If

                Dim SaveTypeSaldidate As Integer = 0


                ' afsp saves MTTSaldoOpgorelseDate as its count date; other types save it when it
                ' is later than CountFromDate and 0 otherwise.
                If DivCount(K).TypeDB.ToLower = "afsp" Then
                    SaveTypeSaldidate = DivCount(K).MTTSaldoOpgorelseDate
                End If

                If DivCount(K).MTTSaldoOpgorelseDate > DivCount(K).CountFromDate Then
                    SaveTypeSaldidate = DivCount(K).MTTSaldoOpgorelseDate
                End If

                If DivCount(K).TypeDB.ToLower = "fe" Then
                End If

                If DivCount(K).LogFromThisPeriod Is Nothing Then
                    DivCount(K).LogFromThisPeriod = ""
                End If


                ' A row is written when the stored LogFromThisPeriod differs from Saldo followed
                ' by Log, so unchanged saldi add nothing to the script. The statement updates the
                ' open row (SaldiOpgjort 0) for this type and end date and inserts one when
                ' @@ROWCOUNT shows no match.
                If DivCount(K).LogFromThisPeriod.ToString <> DivCount(K).Saldo & DivCount(K).Log.ToString Then
                    If DivCount(K).TypeDB.ToLower = "afsp" Then
                        SqlInsertUpdateSaldi &= "Update Saldi set Saldo =" & DivCount(K).Saldo & "," &
                                            "CountFromDate = " & DivCount(K).CountFromDate & "," &
                                            " LogSaldo = '" & DivCount(K).Log.ToString.Replace("'", "''") & "', " &
                                            "Year = '" & dateyear & "', " &
                                            "CountFromDateOpgjortSaldi = " & SaveTypeSaldidate &
                                            "  where Id11=" & Id1 & " and aplan = " &
                                            Plannr & " and TypeSaldi = '" & DivCount(K).TypeDB.ToLower &
                                            "' and countToDate = " &
                                            DivCount(K).CountToDate & " and SaldiOpgjort = 0 IF @@ROWCOUNT=0 insert into Saldi (Id11,Lnogle,Aplan,Year,TypeSaldi,CountFromDate,CountToDate,SaldiOpgjort,Saldo,logSaldo,CountFromDateOpgjortSaldi) values(" & Id1 & ",'" & ParameterGrouddata.Lokalnogle.Replace("'", "''") & "'," & Plannr & ",'" & dateyear & "','" & DivCount(K).TypeDB.ToLower & "'," & DivCount(K).CountFromDate & "," & DivCount(K).CountToDate & ",'0'," & DivCount(K).Saldo & ",'" & DivCount(K).Log.ToString.Replace("'", "''") & "'," & SaveTypeSaldidate & ") "
                    Else


                        SqlInsertUpdateSaldi &= "Update Saldi set Saldo =" & DivCount(K).Saldo & "," &
                                     "CountFromDate = " & DivCount(K).CountFromDate & "," &
                                     " LogSaldo = '" & DivCount(K).Log.ToString.Replace("'", "''") & "', " &
                                     "Year = '" & dateyear & "', " &
                                     "CountFromDateOpgjortSaldi = " & SaveTypeSaldidate &
                                     "  where Id11=" & Id1 & " and aplan = " &
                                     Plannr & " and TypeSaldi = '" & DivCount(K).TypeDB.ToLower &
                                     "' and countToDate = " &
                                     DivCount(K).CountToDate & " and SaldiOpgjort = 0 IF @@ROWCOUNT=0 insert into Saldi (Id11,Lnogle,Aplan,Year,TypeSaldi,CountFromDate,CountToDate,SaldiOpgjort,Saldo,logSaldo,CountFromDateOpgjortSaldi) values(" & Id1 & ",'" & ParameterGrouddata.Lokalnogle.Replace("'", "''") & "'," & Plannr & ",'" & dateyear & "','" & DivCount(K).TypeDB.ToLower & "'," & DivCount(K).CountFromDate & "," & DivCount(K).CountToDate & ",'0'," & DivCount(K).Saldo & ",'" & DivCount(K).Log.ToString.Replace("'", "''") & "'," & SaveTypeSaldidate & ") "
                    End If
                End If


                ' While the vacation year is still running, a changed, non-negative all-year
                ' balance is written to the next year's row in OtherSaldi. The displayed text
                ' loses its "," and is multiplied by 10, so "12,50" becomes 1250 and then 12500;
                ' adding 10000 to a yyyymmdd value moves it one year on.
                If DivCount(K).TypeDB.ToLower = "fe" AndAlso
                    DatoHelper.datotodate(CStr(Now())) < DivCount(K).TypeIsToDate AndAlso
                    DivCount(0).FerieTransferedToNextYear <> CInt(Convert.ToInt64(ReturnValues.FerieBallanceAllYear.Replace(",", "")) * 10) AndAlso
                    CInt(Convert.ToInt64(ReturnValues.FerieBallanceAllYear.Replace(",", "")) * 10) >= 0 Then


                    SqlInsertUpdateSaldi &= "Update Saldi set OtherSaldi = " & CInt(Convert.ToInt64(ReturnValues.FerieBallanceAllYear.Replace(",", "")) * 10) & "," & "Saldo =0," &
                                            "CountFromDate = " & CInt(DivCount(K).TypeIsFromDate) + 10000 & ", " &
                                            "countToDate = " & CInt(DivCount(K).TypeIsToDate) + 10000 & ", " &
                                            "SaldiOpgjort = " & DivCount(K).TypeIsToDate.ToString.Substring(0, 4) & "0831 " &
                                            " where Id11=" & Id1 & " and aplan = " & Plannr & " and TypeSaldi = '" & DivCount(K).TypeDB & "' and Year = " & DivCount(K).TypeIsToDate.ToString.Substring(0, 4) & " and SaldiOpgjort <> 0" &
                                            " IF @@ROWCOUNT=0 insert into Saldi (Id11,Lnogle,Aplan,TypeSaldi,CountFromDate,CountToDate,SaldiOpgjort,Saldo,Year,OtherSaldi) values(" & Id1 & ",'" & ParameterGrouddata.Lokalnogle.Replace("'", "''") & "'," & Plannr & ",'" & DivCount(K).TypeDB & "'," & CInt(DivCount(K).TypeIsFromDate) + 10000 & "," & CInt(DivCount(K).TypeIsToDate) + 10000 & "," & DivCount(K).TypeIsToDate.ToString.Substring(0, 4) & "0831," & 0 & "," & DivCount(K).TypeIsToDate.ToString.Substring(0, 4) & "," & CInt(Convert.ToInt64(ReturnValues.FerieBallanceAllYear.Replace(",", "")) * 10) & ")"


                End If
                ' The sorted pairs are rewritten as "from-to | from-to" and attached to the "Fejl"
                ' result of the matching type; afsp is marked when AntalDageLoaded exceeds 1.
                If Fejl = False Then
                    DivCount(K).DatePerioder = ""
                    If Dates_.Length >= 2 Then
                        For ix = 0 To Dates_.Length - 1 Step 2
                            If DivCount(K).DatePerioder <> "" Then
                                DivCount(K).DatePerioder &= " | "
                            End If
                            DivCount(K).DatePerioder &= Dates_(ix) & "-" & Dates_(ix + 1)
                        Next
                    End If

                    If DivCount(K).TypeDB.ToLower = "fe" Then
                        ReturnValues.Ferie = "Fejl"
                        ReturnValues.FerieLog = "Fejl " & DivCount(K).DatePerioder
                    End If
                    If DivCount(K).TypeDB.ToLower = "fe6" Then
                        ReturnValues.Ferie6uge = "Fejl"
                        ReturnValues.Ferie6ugeLog = "Fejl " & DivCount(K).DatePerioder

                    End If
                    If DivCount(K).TypeDB.ToLower = "afsp" AndAlso
                        AntalDageLoaded > 1 Then
                        ReturnValues.Afsp = "Fejl"
                        ReturnValues.AfspLog = "Fejl " & DivCount(K).DatePerioder
                    End If
                    If DivCount(K).TypeDB.ToLower = "senior" Then
                        ReturnValues.Seniortimer = "Fejl"
                        ReturnValues.SeniorLog = "Fejl " & DivCount(K).DatePerioder
                    End If
                    If DivCount(K).TypeDB.ToLower = "omsg" Then
                        ReturnValues.Omsg = "Fejl"
                        ReturnValues.OmsgLog = "Fejl " & DivCount(K).DatePerioder
                    End If
                End If

            Next
            ' The script is handed back rather than run, and only outside a rolling plan with
            ' AntalDageLoaded above 1.
            If Not FromRullePlan Then
                If AntalDageLoaded > 1 Then
                    ReturnValues.SQLInsertUpdateSaldi = SqlInsertUpdateSaldi
                End If

            End If
        End If
        Return ReturnValues

    End Function

End Class
