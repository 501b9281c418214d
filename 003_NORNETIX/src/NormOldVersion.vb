' Builds a per-day work schedule for one plan and supplies the norm-period arithmetic used with
' it. The constructor loads the plan's norm-period rules and saldo rows, then works out the date
' span those periods cover around the start date. It fills WorkSchedule for each day of that span,
' taking wish-plan codes first when allowed and falling back to the plan. The helpers convert
' wish-plan code strings, find weekly or monthly period bounds, compute earned time off with
' rounding, and rewrite code strings. The shared functions read only the global MTTKoder table, so
' they can be called without an instance.
Imports System.Math
Public Class NormOldVersion
    Dim Id1 As Integer
    ''' <summary>
    ''' One row per day, indexed by the offset from the first loaded date: column 0 holds the date,
    ''' column 1 the codes, column 2 the source ("W" for wish plan, "H" for plan), and column 3 the
    ''' transferred norm saldo (plan rows only). The constructor writes indexes up to ts.Days + 3,
    ''' so the loaded span may be at most 797 days for those indexes to fit in 0..800.
    ''' </summary>
    Dim WorkSchedule(800, 3) As String
    ''' <summary>
    ''' Set by the constructor, and compared in GetPeriodeData against the first field of each
    ''' PlanAnsat entry and each AfspLocal entry.
    ''' </summary>
    Dim Plannr As Integer
    Dim NormTimerAdminDS As DataSet
    ''' <summary>
    ''' Column 0 holds a code from MTTKoder column 1, and column 1 holds that code's MTTKoder column
    ''' 7 value. FindNormCodes fills it, and Koder_antal counts the rows used, with room for 301.
    ''' </summary>
    Dim Norm_koder(300, 1) As String
    ''' <summary>
    ''' Starts with "-" and gets each code plus "-" appended, so every code has a dash on both
    ''' sides, e.g. "-700-640-".
    ''' </summary>
    Dim nkoder As String = "-"
    Dim Koder_antal As Integer = 0
    Dim DSSaldi As DataSet = Nothing
    ''' <summary>
    ''' Set by the constructor to the day count between the min and max dates plus 2, and used as
    ''' the upper bound of the day loop.
    ''' </summary>
    Dim AntalDageLoaded As Integer = 0
    ''' <summary>
    ''' The fields repeat in groups for Ferie, Ferie6uge, Seniortimer, Afsp and Omsg, each with a
    ''' value string, a count-from date, a this-period value, a count-to date and a log.
    ''' </summary>
    Public Structure ReturnStruct
        Dim Id1 As Integer
        Dim AktuelIUgen As Long
        Dim Ballance As String
        Dim HourInPeriode As Long
        Dim NormInPeriode As Long
        Dim ToolTipText As String
        Dim NormTekst As String
        Dim NormStart As String
        Dim NormSlut As String
        Dim CountToEndOfPeriod As Integer
        Dim BeregnetAntalBFDage As Integer
        Dim BFDageAntal As Integer
        Dim AntalFSHDage As Long
        Dim BeregnetAntalFSHDage As Long
        Dim PlanAnsat As String
        Dim AfspLocal As String
        Dim EnkeltUgeNorm As Long
        Dim Weekendtimer As String
        Dim Dagtimer As String
        Dim Aftentimer As String
        Dim Nattimer As String
        Dim Ferie As String
        Dim FerieCountFromDate As Integer
        Dim FerieThisPeriode As String
        Dim FerieCountToDate As Integer
        Dim FerieLog As String
        Dim FerieOptjentLog As String
        Dim Ferie6uge As String
        Dim Ferie6ugeCountFromDate As Integer
        Dim Ferie6ugeThisPeriode As String
        Dim Ferie6ugeCountToDate As Integer
        Dim Ferie6ugeLog As String
        Dim Seniortimer As String
        Dim SeniortimerCountFromDate As Integer
        Dim SeniortimerThisPeriode As String
        Dim SeniortimerCountToDate As Integer
        Dim SeniorLog As String
        Dim Afsp As String
        Dim AfsptimerCountFromDate As Integer
        Dim AfsptimerThisPeriode As String
        Dim AfsptimerCountToDate As Integer
        Dim AfspLog As String
        Dim Omsg As String
        Dim OmsgtimerCountFromDate As Integer
        Dim OmsgtimerThisPeriode As String
        Dim OmsgtimerCountToDate As Integer
        Dim OmsgLog As String
        Dim SQLInsertUpdateSaldi As String
    End Structure

    ''' <summary>
    ''' Describes one counted type: its codes, its counting dates, its saldo values, a saldo carried
    ''' from another period and the matching logs.
    ''' </summary>
    Structure DivCount
        Dim TypeName As String
        Dim TypeDB As String
        Dim Codes As String
        Dim CountFromDate As String
        Dim CountToDate As String
        Dim Saldo As Long
        Dim SaldoOpgorelse As Long
        Dim LastDate As Integer
        Dim SaldoFromAnotherPeriode As Long
        Dim Log As String
        Dim LogFromAnotherPeriode As String
        Dim MTTSaldoOpgorelseDate As Integer
        Dim DatePerioder As String
    End Structure
    ''' <summary>
    ''' The order of steps matters: norm codes, admin rows and saldi are loaded first, the date span
    ''' is derived from the admin periods, and only then are the plan and wish-plan rows read and
    ''' copied day by day into WorkSchedule.
    ''' </summary>
    Public Sub New(ByVal DatoStart As Date, ByVal Plannr_ As Integer, ByVal NormCodes_(,) As String, Optional WorkSchedule_(,) As String = Nothing,
                   Optional ByVal AllowCountFromWishPlan As Boolean = True, Optional ByVal FromPlan As String = "", Optional ByVal Datoslut As Integer = 0)
        Plannr = Plannr_
        'henter alle NormKoder
        FindNormCodes(NormCodes_)
        ' Doubles every single quote so the key can sit inside the quoted SQL literals built
        ' below.
        Dim LokalnogleSql As String = Replace(ParameterGrouddata.Lokalnogle, "'", "''")
        'henter alle relevante NormKoder
        Dim SQLTxt As String = "SELECT * FROM Plan_Norm_Admin where Lnogle = '" & LokalnogleSql &
                               "' and Aplan = " & Plannr_
        ' All norm-admin rows for this key and plan, read below from the "Norm" table.
        NormTimerAdminDS = SQL_con(SQLTxt, "Norm", "NormWorkRules", Nothing, False, True, "", "")

        ' AND binds tighter than OR, so each OR group is a full key, plan and year condition.
        ' Together they take the previous, current and next year around DatoStart, plus rows
        ' stored with Year = 0, sorted by CountFromDate.
        SQLTxt = "SELECT * FROM Saldi where Lnogle = '" & LokalnogleSql & "' and Aplan = " & Plannr_ & " and Year = " & DatoStart.Year - 1 &
            " or  Lnogle = '" & LokalnogleSql & "' and Aplan = " & Plannr_ & " and Year = " & DatoStart.Year & " or  Lnogle = '" &
            LokalnogleSql & "' and Aplan = " & Plannr_ & " and Year = " & DatoStart.Year + 1 &
            " or  Lnogle = '" & LokalnogleSql & "' and Aplan = " & Plannr_ & " and Year = 0 order by CountFromDate"

        DSSaldi = SQL_con(SQLTxt, "Saldi", "NormWorkRules", Nothing, False, True, "", "")

        'finder max og min datoer
        Dim DatoMin As Integer = 30000101
        ' The minimum starts high and the maximum low, so the first matching period replaces both.
        ' If no period matches, both sentinels stay, Dato1 ends up after Dato2 and the day count
        ' goes negative.
        Dim DatoMax As Integer = 19000101
        ' With no explicit end date, the span is the union of every admin period that covers the
        ' whole week starting at DatoStart. With an end date, the span runs from DatoStart to
        ' Datoslut.
        If Datoslut = 0 Then
            For I As Integer = 0 To NormTimerAdminDS.Tables("Norm").Rows.Count - 1
                ' "Tid" holds periods separated by "|". Each period is comma-separated: field 0 is
                ' the period start, field 1 the cycle length passed to StartStopNormtid, and field
                ' 2 the period end.
                Dim Perioder() As String = NormTimerAdminDS.Tables("Norm").Rows(I)("Tid").ToString.Split("|")
                For Y As Integer = 0 To Perioder.Count - 1
                    Dim Periode() As String = Perioder(Y).Split(",")
                    ' A period counts only if it starts on or before DatoStart and ends on or
                    ' after DatoStart + 6, so it must cover all seven days.
                    If Periode(0) <= DatoHelper.datotodate(DatoStart.AddDays(0)) And Periode(2) >= DatoHelper.datotodate(DatoStart.AddDays(6)) Then
                        ' StartStopNormtid returns the current cycle's start and end joined by
                        ' Chr(255), which is split here.
                        Dim Datoer() As String = StartStopNormtid(Periode(0), Periode(1), DatoStart.AddDays(0)).ToString.Split(Chr(255))
                        Dim DatoMin1 As String = Datoer(0)
                        Dim DatoMax1 As String = Datoer(1)
                        If DatoMin1 < DatoMin Then DatoMin = DatoMin1
                        If DatoMax1 > DatoMax Then DatoMax = DatoMax1
                    End If
                Next
            Next
        Else
            DatoMin = DatoHelper.datotodate(DatoStart)
            DatoMax = Datoslut
        End If
        Dim DSPlan As New DataSet
        Dim DSWishPlan As New DataSet
        Dim DSNormtimerPeriode As New DataSet
        Dim Dato1 As Date = DatoHelper.datetodato(DatoMin, "")
        Dim Dato2 As Date = DatoHelper.datetodato(DatoMax, "")
        Dim ts As TimeSpan = Dato2.Subtract(Dato1)
        ' The + 2, together with the loop running to AntalDageLoaded + 1, carries the day loop
        ' three days past Dato2.
        AntalDageLoaded = ts.Days + 2
        ' Plan and wish-plan rows are read from the day before Dato1 to the day after Dato2,
        ' ordered by date.
        DSPlan = SQL_con("select OverfortNormSaldo,Dato, Koder_I_Nornetix from Ugeplan where Dato >= " & DatoHelper.datotodate(Dato1.AddDays(-1)) & " and  Dato <= " & DatoHelper.datotodate(Dato2.AddDays(1)) & " and Lnogle = '" & LokalnogleSql & "' and Aplan = " & Plannr_ & " order by Dato", "Plan", "backWorker_DoWork nornmtimer", Nothing, False, False, "", "")

        DSWishPlan = SQL_con("select Dato, Koder,Lock from WishPlan where Dato >= " & DatoHelper.datotodate(Dato1.AddDays(-1)) & " and  Dato <= " & DatoHelper.datotodate(Dato2.AddDays(1)) & " and Lnogle = '" & LokalnogleSql & "' and Aplan = " & Plannr_ & " order by Dato", "OnskePlan", "backWorker_DoWork nornmtimer", Nothing, False, False, "", "")

        ' The resulting table is passed unchanged to KonvertereFraWishplan2 for every wish-plan
        ' day.
        Dim FunktionValue(,) As String = GetFunktionInVariable(Plannr_, DatoHelper.datotodate(Dato1), DatoHelper.datotodate(Dato2))


        For I As Integer = 0 To AntalDageLoaded + 1
            Dim CalcDate As Integer = DatoHelper.datotodate(Dato1.AddDays(I))
            ' The wish plan takes precedence. The plan is read only for days the wish plan did not
            ' fill.
            If AllowCountFromWishPlan = True Then
                '  Kopierer ønskeplan til Plan arbejds arrayet
                For i1 As Integer = 0 To DSWishPlan.Tables("OnskePlan").Rows.Count - 1
                    If CalcDate = DSWishPlan.Tables("OnskePlan").Rows(i1)("Dato").ToString Then
                        ' A wish row whose Lock contains "-1000-" is passed over, and the search
                        ' continues, so the day falls back to the plan unless another unlocked row
                        ' has the same date.
                        If InStr(DSWishPlan.Tables("OnskePlan").Rows(i1)("Lock").ToString, "-1000-") = 0 Then
                            WorkSchedule(I, 0) = DSWishPlan.Tables("OnskePlan").Rows(i1)("Dato").ToString
                            WorkSchedule(I, 1) = KonvertereFraWishplan2(DSWishPlan.Tables("OnskePlan").Rows(i1)("Koder").ToString, DSWishPlan.Tables("OnskePlan").Rows(i1)("Dato").ToString, FunktionValue, Plannr_)
                            ' Marks the day as coming from the wish plan. Column 3 stays empty for
                            ' such days.
                            WorkSchedule(I, 2) = "W"

                            Exit For
                        End If
                    End If
                Next
            End If

            ' kopierer fra plan hvis ikke fra ønskeplan
            If WorkSchedule(I, 0) Is Nothing OrElse WorkSchedule(I, 0) = "" Then
                '  Kopierer plan til Plan arbejds arrayet
                For i1 As Integer = 0 To DSPlan.Tables("Plan").Rows.Count - 1
                    ' The first plan row with the same date wins. Column 3 receives the saldo
                    ' transferred from that row.
                    If CalcDate = DSPlan.Tables("Plan").Rows(i1)("Dato").ToString Then
                        WorkSchedule(I, 0) = DSPlan.Tables("Plan").Rows(i1)("Dato").ToString
                        WorkSchedule(I, 1) = DSPlan.Tables("Plan").Rows(i1)("Koder_I_Nornetix").ToString
                        WorkSchedule(I, 2) = "H"
                        WorkSchedule(I, 3) = DSPlan.Tables("Plan").Rows(i1)("OverfortNormSaldo").ToString
                        Exit For
                    End If
                Next
            End If

        Next
    End Sub
    ''' <summary>
    ''' Converts a wish-plan day string into the plan's code format. Entries are comma-separated,
    ''' and each is an id, Chr(255), then parts separated by Chr(254). The result starts with ","
    ''' and gets "[id]|" plus the converted parts and a trailing "," for each entry. Entries without
    ''' Chr(255) are dropped.
    ''' </summary>
    Private Function KonvertereFraWishplan2(ByVal DagKoder As String, ByVal Dat As String, ByVal FunktionValue(,) As String, ByVal Plannr_ As String)
        Dim Codes As String = ","


        Dim DatoAktuel As Date = DatoHelper.datetodato(Dat, "")
        ' Outer commas are trimmed first so the split gives no empty first or last entry.
        Dim DageKode() As String = DagKoder.Trim(",").Split(",")
        For I As Integer = 0 To DageKode.Count - 1
            ' hvis der er er noget i koden der skal den tages
            If DageKode(I).Trim = "" Then
                Continue For
            End If

            Dim BrudKode() As String = DageKode(I).Split(Chr(255))
            If BrudKode.Length > 1 Then
                Dim KoderForEnBrud As String = ""

                ' The id before Chr(255) is used to look up the user, whose PlanAnsat value is
                ' needed to resolve function codes.
                Dim CurrentUser As Object = New SingleUser
                All_Users.GetSingelUserFromId1(CurrentUser, BrudKode(0))

                Dim BrudKodeArr() As String = BrudKode(1).Split(Chr(254))
                For ii As Integer = 0 To BrudKodeArr.Length - 1
                    ' A non-negative numeric part is resolved through GetStandardCodeFromFunk2,
                    ' and the part's own text plus one separator character are cut from the front
                    ' of the result. Example: part "12" (length 2) drops the first three
                    ' characters. An empty result adds nothing, not even the "|".
                    If IsNumeric(BrudKodeArr(ii)) AndAlso BrudKodeArr(ii) > -1 Then
                        Dim KoderTxt As String = GetStandardCodeFromFunk2(BrudKodeArr(ii), DatoAktuel.DayOfWeek, FunktionValue, Dat, CurrentUser.PlanAnsat, Plannr_)
                        If KoderTxt <> "" Then KoderForEnBrud = KoderForEnBrud & "|"
                        If KoderTxt <> "" Then KoderForEnBrud = KoderForEnBrud & KoderTxt.Substring(BrudKodeArr(ii).Length + 1, KoderTxt.Length - BrudKodeArr(ii).Length - 1)
                    ElseIf BrudKodeArr(ii) <> "" AndAlso BrudKodeArr(ii) <> "-1" Then
                        ' Any other text except "-1" keeps what follows its first "|". Example:
                        ' "X|a|b" adds "|a|b". Without a "|", IndexOf gives -1 and the whole text
                        ' is kept.
                        KoderForEnBrud = KoderForEnBrud & "|"
                        KoderForEnBrud = KoderForEnBrud & BrudKodeArr(ii).Substring(BrudKodeArr(ii).IndexOf("|") + 1, BrudKodeArr(ii).Length - BrudKodeArr(ii).IndexOf("|") - 1)
                    Else
                        ' Empty or "-1" parts add "|||" as an empty slot.
                        KoderForEnBrud = KoderForEnBrud & "|||"
                    End If
                Next
                ' An entry whose parts all resolved to nothing still gets one empty slot.
                If KoderForEnBrud = "" Then KoderForEnBrud = "|||"
                Codes = Codes & "[" & BrudKode(0) & "]|" & KoderForEnBrud & ","
            End If
        Next
        Return Codes
    End Function
    ''' <summary>
    ''' Collects every MTTKoder row whose column 7 is set and not "0", in table order, into
    ''' Norm_koder and nkoder. The NormCodes_ array passed in plays no part in the selection.
    ''' </summary>
    Private Sub FindNormCodes(ByVal NormCodes_(,) As String)

        For I As Integer = 0 To maxMTTKoder - 1
            If MTTKoder(I, 7) <> "" AndAlso MTTKoder(I, 7) <> "0" Then
                Norm_koder(Koder_antal, 0) = MTTKoder(I, 1)
                Norm_koder(Koder_antal, 1) = MTTKoder(I, 7)
                nkoder += MTTKoder(I, 1) & "-"
                Koder_antal += 1
            End If

        Next
    End Sub
    ''' <summary>
    ''' Works as a cached lookup across successive dates. Nothing is recomputed while Dat is before
    ''' Normtimer_frem_til_dato, and on recompute that boundary is moved to the next date where the
    ''' result can change. All outputs are ByRef, so callers keep the previous values between
    ''' boundaries.
    ''' </summary>
    Private Sub GetPeriodeData(ByVal Dat As Integer, ByVal PlanAnsat As String, ByVal IkkeHelligdageFraPlan As String, ByRef Normtimer_frem_til_dato As Integer, ByRef Normtimer_ansat As Decimal, ByRef NedskrivHelligdage As Integer, ByRef Overenskomst As Integer, ByRef OverenskomstHelligdage As Integer, ByRef IkkeHelligdageForOverenskomst As String, ByRef List As Object, ByVal AfspLocal As String)
        Dim DateCode As Date = DatoHelper.datetodato(Dat, "")
        Dim DatoInteger As Integer = Dat
        ' PlanAnsat entries are comma-separated, each "|"-separated: plan number, from date, to
        ' date, then at index 5 a factor and at index 6 a holiday write-down value.
        Dim PlanAnsatArr() As String = PlanAnsat.Split(",")

        If DatoInteger >= Normtimer_frem_til_dato Then

            ' Reset before the search, so if no entry for this plan covers the date, the factor
            ' stays 0.
            Normtimer_ansat = 0.0
            For I As Integer = 0 To PlanAnsatArr.Count - 1
                ' hvis der er er noget i koden der skal den tages
                If PlanAnsatArr(I) <> "" Then
                    Dim Koder() As String = PlanAnsatArr(I).Split("|")
                    ' The loop does not stop at a match, so when several entries cover the date,
                    ' the last one in PlanAnsat sets the values.
                    If Koder(0) = Plannr AndAlso DatoInteger >= Koder(1) AndAlso DatoInteger <= Koder(2) Then
                        Normtimer_frem_til_dato = Koder(2)
                        If Koder.Count >= 6 Then
                            ' The stored factor uses "." and is turned into "," before conversion
                            ' to Decimal. Entries with fewer than six fields count as factor 1.
                            Normtimer_ansat = Koder(5).Replace(".", ",")
                        Else
                            Normtimer_ansat = 1
                        End If
                        If Koder.Count >= 7 Then
                            NedskrivHelligdage = Koder(6)
                        Else
                            NedskrivHelligdage = 0
                        End If


                        ' Fields 3, 4, 5 and 7 of the "|"-separated result give the agreement
                        ' number, its holiday setting, the excluded holidays and, for agreement 3,
                        ' the entry list used below.
                        Dim TAnsatArr() As String = Plan_Wish_Module.FindNorm_Overenskomst(Plannr, PlanAnsat, Dat, False, IkkeHelligdageFraPlan, OverenskomstModule.Overenskomst, OverenskomstModule.OverenskomstRegler, New SingleUser).ToString.Split("|")
                        Overenskomst = TAnsatArr(3)
                        OverenskomstHelligdage = TAnsatArr(4)
                        IkkeHelligdageForOverenskomst = TAnsatArr(5)


                        Dim AfspLocalArr() As String = AfspLocal.Split("#")
                        Dim FTekst As String = ""
                        ' Only agreement 3 rebuilds List. For any other agreement, List keeps
                        ' whatever the caller passed in.
                        If Overenskomst = 3 Then 'Faktus

                            Dim NewFarr As String = ""
                            ' Entries are "#"-separated, each "fields¤text". Field 2 of the
                            ' ":"-separated part is a from date and field 3 a to date.
                            Dim FArr() As String = TAnsatArr(7).Split("#")
                            For i1 As Integer = 0 To FArr.Length - 1
                                If FArr(i1) = "" Then Continue For
                                Dim FTxt() As String = FArr(i1).Split("¤")
                                Dim FVa() As String = FTxt(0).Split(":")
                                ' A later entry start pulls the boundary forward. Example:
                                ' boundary 20240331, Dat 20240201, entry start 20240215 moves the
                                ' boundary to 20240215, so the next call on or after that date
                                ' recomputes.
                                If FVa(2) < Normtimer_frem_til_dato AndAlso FVa(2) > Dat Then Normtimer_frem_til_dato = FVa(2)
                                ' Only entries covering Dat are kept in FTekst, and their end
                                ' dates can also shorten the boundary.
                                If Dat >= FVa(2) AndAlso Dat <= FVa(3) Then
                                    If FVa(3) < Normtimer_frem_til_dato Then Normtimer_frem_til_dato = FVa(3)
                                    NewFarr = NewFarr & FTxt(0) & "¤" & FTxt(1) & "#"
                                End If
                            Next
                            FTekst = NewFarr


                            For i2 As Integer = 0 To AfspLocalArr.Length - 1
                                If AfspLocalArr(i2) = "" Then Continue For
                                Dim AfspLocalPeriodeArr() As String = AfspLocalArr(i2).Split(":")
                                ' finder den maksimale normtimer_frem_til_dato
                                If AfspLocalPeriodeArr(4) < Normtimer_frem_til_dato AndAlso AfspLocalPeriodeArr(4) > Dat Then Normtimer_frem_til_dato = AfspLocalPeriodeArr(4)
                                ' AfspLocal entries are "plan:agreement:code:T or P:from:to". An
                                ' earlier end date lowers the boundary even when the entry belongs
                                ' to another plan or does not cover Dat.
                                If AfspLocalPeriodeArr(5) < Normtimer_frem_til_dato Then Normtimer_frem_til_dato = AfspLocalPeriodeArr(5)
                                ' A matching local entry overrides the agreement's flag for its
                                ' code, switching "code:T:" to "code:P:" or the reverse.
                                If AfspLocalPeriodeArr(0) = Plannr AndAlso Overenskomst = AfspLocalPeriodeArr(1) AndAlso Dat >= AfspLocalPeriodeArr(4) AndAlso Dat <= AfspLocalPeriodeArr(5) Then
                                    If InStr(FTekst, AfspLocalPeriodeArr(2) & ":T:") > 0 AndAlso AfspLocalPeriodeArr(3) = "P" Then
                                        FTekst = FTekst.Replace(AfspLocalPeriodeArr(2) & ":T:", AfspLocalPeriodeArr(2) & ":" & AfspLocalPeriodeArr(3) & ":")
                                    End If
                                    If InStr(FTekst, AfspLocalPeriodeArr(2) & ":P:") > 0 AndAlso AfspLocalPeriodeArr(3) = "T" Then
                                        FTekst = FTekst.Replace(AfspLocalPeriodeArr(2) & ":P:", AfspLocalPeriodeArr(2) & ":" & AfspLocalPeriodeArr(3) & ":")
                                    End If

                                End If
                            Next
                            ' List is refilled with the text after "¤" of every kept entry still
                            ' flagged ":T:".
                            List.clear()
                            Dim FTekstArr() As String = FTekst.Trim("#").Split("#")
                            For i1 As Integer = 0 To FTekstArr.Count - 1
                                Dim FTekstArr2() As String = FTekstArr(i1).Split("¤")

                                If InStr(FTekstArr(i1), ":T:") > 0 Then
                                    List.Add(FTekstArr2(1))
                                End If
                            Next
                        End If
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Finder afspadseringsdato og tid og afspadseringsprocent
    ''' </summary>
    ''' <param name="StHour">Dato og tid for start 2019:05:06|13:00:00</param>
    ''' <param name="SlHour">Dato og tid for slut 2019:05:06|13:00:00</param>
    ''' <param name="Procent">Procent der skal tages fra</param>
    ''' <param name="StartCode">Dato og tid for start</param>
    ''' <param name="SlutCode">Dato og tid for slut</param>
    ''' <param name="DaysToCount">Hvilke dage optælles 1-7</param>
    Private Function OptjentAfspadsering1(ByVal StHour As String, ByVal SlHour As String, ByVal Procent As Long, ByVal StartCode As Date, ByVal SlutCode As Date, ByVal DaysToCount As String, ByVal IsItAHoliday As Boolean, ByVal RoundUp As String)

        Dim StartDato As Date
        Dim SlutDato As Date

        ' DaysToCount is a dash-delimited list such as "-1-2-3-" matched against DayOfWeek
        ' numbers, with Sunday as 0. A non-holiday counts if either the start or the end weekday
        ' is listed, and an empty list counts every day. Exiting early returns Nothing.
        If IsItAHoliday = False AndAlso DaysToCount <> "" AndAlso InStr(DaysToCount, "-" & CInt(StartCode.DayOfWeek) & "-") = 0 AndAlso InStr(DaysToCount, "-" & CInt(SlutCode.DayOfWeek) & "-") = 0 Then
            Exit Function
        End If

        ' On a holiday, the day counts only if DaysToCount contains "-H-" or is empty.
        If IsItAHoliday = True AndAlso DaysToCount <> "" AndAlso InStr(DaysToCount, "-H-") = 0 Then
            Exit Function
        End If


        StartDato = StartCode
        ' The window start is built by joining the code's date and StHour as text, then converting
        ' back to Date, so the parse follows the current culture's date format.
        StartDato = StartDato.ToShortDateString & " " & StHour
        ' A midnight start on a Saturday is moved to the following Sunday midnight.
        If StHour = "00:00:00" AndAlso StartCode.DayOfWeek = DayOfWeek.Saturday Then StartDato = StartDato.AddDays(1)

        ' If the code ends at or before the window start, there is no overlap and nothing is
        ' returned.
        If SlutCode <= StartDato Then
            Exit Function
        End If
        SlutDato = StartDato
        SlutDato = SlutDato.ToShortDateString & " " & SlHour
        ' An end time not after the start time means the window crosses midnight. Example: 22:00
        ' to 06:00 becomes 22:00 to 06:00 the next day.
        If StartDato >= SlutDato Then SlutDato = SlutDato.AddDays(1)

        ' Clipping the window to the code's own interval leaves only the overlap to be counted.
        If StartCode > StartDato Then StartDato = StartCode
        If SlutCode < SlutDato Then SlutDato = SlutCode
        Dim ts As TimeSpan = SlutDato.Subtract(StartDato)


        If ts.TotalMinutes <= 0 Then Exit Function

        ' For "0.5", minutes 1 to 29 round up to 30 and minutes 31 to 59 up to the next hour.
        ' Example: 2h10 becomes 2h30, and 2h40 becomes 3h00. Exact 0 or 30 minutes stay as they
        ' are.
        If RoundUp = "0.5" Then
            If ts.Minutes > 0 AndAlso ts.Minutes < 30 Then
                Dim ts1 As New TimeSpan(0, 0, 30 - ts.Minutes, 0)
                ts = ts.Add(ts1)
            End If

            If ts.Minutes > 30 Then
                Dim ts1 As New TimeSpan(0, 0, 60 - ts.Minutes, 0)
                ts = ts.Add(ts1)
            End If
        End If

        ' For "1", any part hour rounds up to the next whole hour, e.g. 1h05 becomes 2h00.
        If RoundUp = "1" AndAlso ts.Minutes > 0 Then
            Dim ts1 As New TimeSpan(0, 0, 60 - ts.Minutes, 0)
            ts = ts.Add(ts1)
        End If


        ' Scales minutes by the percentage, then divides by 100. Example: 150 minutes at 50
        ' percent gives 150 × 0.5 / 100 = 0.75.
        Return ts.TotalMinutes * (Procent / 100) / 100

    End Function
    Private Function Timespan_codes(ByVal Id1 As Integer, ByVal t1 As Date, ByVal t2 As Date, ByVal Code As String, ByVal dec As Decimal, ByVal s As Integer) As TimeSpan
        ' Example: 08:00 to 16:30 gives 8 hours 30 minutes.
        Return t2.Subtract(t1)
    End Function
    Public Function ConvertTo2Dec(ByVal Value As Integer)
        ' Treats the integer as thousandths. Example: 7500 gives 7.50, with the decimal separator
        ' taken from the current culture.
        Return FormatNumber(Value / 1000, 2)
    End Function

    ''' <summary>
    ''' Finder start og stop dato for en normperiode
    ''' </summary>
    ''' <param name="Norm_dato_start">Startdato for hele normperioden dato i integer format</param>
    ''' <param name="Norm_antal_uger">Antal uger eller måneder. "3" betyder hver 3 uger eller "M3" hver 3 måned.</param>
    Public Function StartStopNormtid(ByVal Norm_dato_start As String, ByVal Norm_antal_uger As String, ByVal AktuelDato As Date)
        Dim StartDate As Date = AktuelDato


        Dim NormStartDato As Date
        Dim NormSlutDato As Date
        ' A numeric length means cycles of that many weeks counted from the start date. Example:
        ' start 20240101, "3", date 2024-02-05 gives 35 days, 5 weeks and Int(5/3) = 1 cycle, so
        ' the period runs 2024-01-22 to 2024-02-11. Int floors negative values too, so a date
        ' before the start falls into an earlier cycle.
        If IsNumeric(Norm_antal_uger) Then
            Dim ts2 As TimeSpan = StartDate.Subtract(DatoHelper.datetodato(Norm_dato_start, ""))
            Dim antaluger As Integer = Int(Int(ts2.Days / 7) / Norm_antal_uger)

            NormStartDato = DatoHelper.datetodato(Norm_dato_start, "").AddDays(antaluger * Norm_antal_uger * 7)
            NormSlutDato = NormStartDato.AddDays(7 * Norm_antal_uger - 1)
        ElseIf InStr(Norm_antal_uger, "M") > 0 AndAlso InStr(Norm_antal_uger, "M") > 0 Then
            Dim antaluger As Date = DatoHelper.datetodato(Norm_dato_start, "")

            ' Whole cycles are floored from the month difference, and one cycle is taken off when
            ' the date falls before that cycle's start day. Example: start 20240115, "M3", date
            ' 2024-05-10: 4 months, Int(4/3) = 1, so the period runs 2024-04-15 to 2024-07-14.
            Dim months As Integer = Math.Floor((12 * (AktuelDato.Year - antaluger.Year) + AktuelDato.Month - antaluger.Month) / CInt(Norm_antal_uger.Replace("M", "")))
            If antaluger.AddMonths(months * CInt(Norm_antal_uger.Replace("M", ""))) > AktuelDato.Date Then months -= 1

            NormStartDato = DatoHelper.datetodato(Norm_dato_start, "").AddMonths(months * CInt(Norm_antal_uger.Replace("M", "")))
            ' The end is the day before the next cycle's start. If the length is neither numeric
            ' nor contains "M", neither branch runs and both dates keep the Date default.
            NormSlutDato = NormStartDato.AddMonths(Norm_antal_uger.Replace("M", "")).AddDays(-1)
        End If

        ' The Chr(255) separator matches the split done in the constructor.
        Return DatoHelper.datotodate(NormStartDato) & Chr(255) & DatoHelper.datotodate(NormSlutDato)

    End Function
    ''' <summary>
    ''' Denne funktion laver en ny tekststring hvor den allerede angivende stat bliver slettet hvis den samme kode
    ''' findes igen. Funktionen "normaliserer" hermed tekststrengen.
    ''' Denne funktion finder også helligdage i tekststrengen og ændre dem til den kode som der konverteres til
    ''' </summary>
    Public Shared Function ConvertToCode(ByVal Org As String, ByVal Code As String)
        Dim Afspadsering As String = ""
        ' Org is read as "|"-separated triples whose third element is the code, so I1 steps over
        ' 2, 5, 8 and so on. Triples starting with "777" are left out of the result.
        Dim OrgArr() As String = Org.Split("|")

        For I1 As Integer = 2 To OrgArr.Count - 1 Step 3
            Dim Gennemført As Boolean = False

            If OrgArr(I1 - 2) <> "777" Then
                Dim OK = True
                ' With code 900 present, these four new codes are not merged. Instead the original
                ' triple is kept and ",777,," plus the new code is appended after it.
                If OrgArr(I1) = "900" AndAlso Code = "929" Then OK = False 'Tjenesterejse og Efteruddannelse kan ikke være samtidig
                If OrgArr(I1) = "900" AndAlso Code = "790" Then OK = False 'Tjenesterejse og Læreruddannelse kan ikke være samtidig
                If OrgArr(I1) = "900" AndAlso Code = "910" Then OK = False 'Tjenesterejse og Fravær med ID kan ikke være samtidig
                If OrgArr(I1) = "900" AndAlso Code = "525" Then OK = False 'Tjenesterejse og Barns sygdom kan ikke være samtidig
                If OK = True Then

                    ' disse koder holdes ude fra At bliver konverteret
                    If Gennemført = False AndAlso InStr(",,700,/,640,,", OrgArr(I1)) > 0 AndAlso InStr(",730,752,790,910,929,780,", "," & Code & ",") > 0 Then
                        ' For an original 700, / or 640 and a new code from the short list, the
                        ' new code is put in front of everything built so far. Example: Org
                        ' "x|y|700" with Code "910" gives ",,910,x,y,700".
                        If Afspadsering <> "" Then Afspadsering = Afspadsering & ","
                        Afspadsering = Afspadsering & OrgArr(I1 - 2) & "," & OrgArr(I1 - 1) & "," & OrgArr(I1)
                        Afspadsering = ",," & Code & "," & Afspadsering
                        Gennemført = True
                    End If

                    ' A code from the full-norm list, meaning every MTTKoder code whose column 7
                    ' is "1", is replaced by the new code. The exception is 333 combined with 790.
                    If Gennemført = False AndAlso InStr("," & FindNormCodesByKat("", "1", True) & ",", "," & OrgArr(I1) & ",") > 0 AndAlso InStr(",333,", "," & OrgArr(I1) & ",") = 0 OrElse Gennemført = False AndAlso InStr("," & FindNormCodesByKat("", "1", True) & ",", "," & OrgArr(I1) & ",") > 0 AndAlso InStr(",333,", "," & OrgArr(I1) & ",") > 0 AndAlso Code <> "790" Then
                        If Afspadsering <> "" Then Afspadsering = Afspadsering & ","
                        Afspadsering = Afspadsering & OrgArr(I1 - 2) & "," & OrgArr(I1 - 1) & "," & Code
                        Gennemført = True
                    End If
                    ' Fractional-norm codes of category "0", and 333 combined with 790, keep their
                    ' triple and get "777,," plus the new code added. Triples matching none of the
                    ' branches are dropped.
                    If Gennemført = False AndAlso InStr("," & FindNormCodesByKat("0", "0.5", True) & ",", "," & OrgArr(I1) & ",") > 0 OrElse InStr(",333,", "," & OrgArr(I1) & ",") > 0 AndAlso Code = "790" Then
                        If Afspadsering <> "" Then Afspadsering = Afspadsering & ","
                        Afspadsering = Afspadsering & OrgArr(I1 - 2) & "," & OrgArr(I1 - 1) & "," & OrgArr(I1)
                        If Afspadsering <> "" Then Afspadsering = Afspadsering & ","
                        Afspadsering = Afspadsering & "777,," & Code
                        Gennemført = True
                    End If

                Else
                    If Afspadsering <> "" Then Afspadsering = Afspadsering & ","
                    Afspadsering = Afspadsering & OrgArr(I1 - 2) & "," & OrgArr(I1 - 1) & "," & OrgArr(I1) & ",777,," & Code
                End If
            End If
        Next
        ' These four codes replace the whole result, whatever Org contained.
        If Code = "700" Then Afspadsering = ",,700"
        If Code = "/" Then Afspadsering = ",,/"
        If Code = "000" Then Afspadsering = ",,000"
        If Code = "*" Then Afspadsering = ",,*"
        Return Afspadsering
    End Function

    ''' <summary>
    ''' Finder alle normkoder i samme kategori eller alle normkoder uanset kategori
    ''' </summary>
    ''' <param name="Kat">Kategori som skal ledes efter. "0' for standard koder og "1" for afspadsering</param>
    ''' <param name="Normbrok">Er den Normbrok "0", "0.5" eller "1"</param>
    ''' <returns>Kommasepareret streng</returns>
    ''' <remarks>Hvis Kat = "" bilvet alle koder inde</remarks>
    Public Shared Function FindNormCodesByKat(ByVal Kat As String, Optional ByVal Normbrok As String = "0", Optional ByVal Converting As Boolean = False)
        Dim Norm_koder As String = ""
        For I As Integer = 0 To maxMTTKoder - 1
            ' AndAlso binds tighter than OrElse. With Normbrok "0", every code in category Kat is
            ' taken regardless of column 7. With "1", only codes whose column 7 is "1" are taken,
            ' in category Kat or in any category when Kat is "". With "0.5", codes in category Kat
            ' are taken whose column 7 is set but neither "0" nor "1".
            If MTTKoder(I, 4) = Kat AndAlso Normbrok = "0" OrElse
                (MTTKoder(I, 7) <> "" AndAlso MTTKoder(I, 7) <> "0" AndAlso MTTKoder(I, 7) = "1" AndAlso MTTKoder(I, 4) = Kat AndAlso Normbrok = "1" OrElse
                 MTTKoder(I, 7) <> "" AndAlso MTTKoder(I, 7) <> "0" AndAlso MTTKoder(I, 7) <> "1" AndAlso MTTKoder(I, 4) = Kat AndAlso Normbrok = "0.5" OrElse
                 MTTKoder(I, 7) <> "" AndAlso MTTKoder(I, 7) <> "0" AndAlso MTTKoder(I, 7) = "1" AndAlso Kat = "" AndAlso Normbrok = "1") Then
                ' hvis det ved konvertering af gamle koder ikke det en norm kode eller ikke er en gammel redigeret på
                If (Converting = False AndAlso (InStr(",/,*,000,900,790,700,520,730,525,770,750,910,929,100,280,290,680,760,", "," & MTTKoder(I, 1) & ",") > 0) OrElse Converting = True) Then
                    ' Unless Converting is True, a code is only added if it is in the fixed list
                    ' above.
                    Norm_koder = Norm_koder & MTTKoder(I, 1) & ","
                End If

            End If
        Next
        ' With no codes found, the split yields one empty element and the result is "".
        Dim NormArr() As String = Norm_koder.Trim(",").Split(",")
        ' Category "3" keeps MTTKoder table order, and every other category is sorted as strings,
        ' so "1000" sorts before "200".
        If Kat <> "3" Then Array.Sort(NormArr)
        Norm_koder = Join(NormArr, ",")
        Return Norm_koder.Trim(",")
    End Function
End Class
