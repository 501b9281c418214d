' Holds the per-day checks that decide whether an employee may fill a function spec on a given day
' index, along with the data classes for employment periods, competence periods, weekday blocking
' preferences and the employee record. Competence checks turn the day index into an absolute date
' number through DayToDate and _schedulingFromDate, while the per-weekday count arrays are read
' with a 14-day wrap that falls back to a 7-day wrap. The count checks tally staff whose
' ScheduleVagtID already holds the spec's ID on that day, so an assignment counts toward later
' checks only once it is written there. Blocking preferences work on calendar dates and optional
' clock-time windows instead.
Partial Public Module SchedulerModuleV2

    ''' <summary>
    ''' A blank FunktionId needs no competence. Otherwise the first period in list order that covers
    ''' the date and names the spec, by FunktionId or by Name, decides the result. For example, with
    ''' a 0% period listed before an overlapping 100% period, a date in both gives False.
    ''' </summary>
    Public Function HasBasicFunctionCompetency(emp As EmployeeInfo, spec As FunctionSpec, dayIdx As Integer) As Boolean
        If String.IsNullOrEmpty(spec.FunktionId) Then Return True
        If emp.CompetencyPeriods Is Nothing OrElse emp.CompetencyPeriods.Count = 0 Then Return False

        Dim absDate As Integer = DayToDate(dayIdx, _schedulingFromDate)
        For Each cp As CompetencePeriod In emp.CompetencyPeriods
            If absDate >= cp.FromDate AndAlso absDate <= cp.ToDate Then
                If cp.FunktionId = spec.FunktionId OrElse cp.FunktionId = spec.Name Then
                    Return cp.Percent > 0
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Reads the day's limit with the same 14-then-7 wrap as IsSpecActiveOnDay. With a 7-entry
    ''' array, dayIdx 23 gives 23 Mod 14 = 9, which is out of range, so it falls back to 23 Mod 7 =
    ''' 2. An index still out of range means no limit, while a limit of 0 or less blocks the day
    ''' outright.
    ''' </summary>
    Public Function IsWithinMaxCountLimit(spec As FunctionSpec, staff As List(Of EmployeeInfo), dayIdx As Integer) As Boolean
        If spec.MaxCountsPerWeekday Is Nothing OrElse spec.MaxCountsPerWeekday.Length = 0 Then Return True

        Dim idx As Integer = dayIdx Mod 14
        If idx >= spec.MaxCountsPerWeekday.Length Then idx = dayIdx Mod 7
        If idx >= spec.MaxCountsPerWeekday.Length Then Return True

        Dim maxCount As Integer = spec.MaxCountsPerWeekday(idx)
        If maxCount <= 0 Then Return False

        Dim count As Integer = 0
        For Each emp As EmployeeInfo In staff
            If emp.ScheduleVagtID.ContainsKey(dayIdx) AndAlso emp.ScheduleVagtID(dayIdx) = spec.ID Then
                count += 1
            End If
        Next
        ' The count covers only staff already holding this spec on the day. With a limit of 3 and
        ' 2 assigned, it returns True, so one more may be added.
        Return count < maxCount
    End Function

    ''' <summary>
    ''' An out-of-range or missing level gives False, the opposite of CanWorkCompetencyLevel, which
    ''' asks for nothing in that case.
    ''' </summary>
    Private Function IsNiveauSlotAvailable(spec As FunctionSpec, staff As List(Of EmployeeInfo), dayIdx As Integer, niveau As Integer) As Boolean
        If niveau < 0 OrElse spec.CompetencyLevelRequirements Is Nothing OrElse niveau >= spec.CompetencyLevelRequirements.Count Then Return False

        Dim req As CompetencyLevelRequirement = spec.CompetencyLevelRequirements(niveau)
        Dim count As Integer = 0
        For Each emp As EmployeeInfo In staff
            ' Only staff whose best level match on the day is exactly this level fill its slots,
            ' so someone covering through fallback at a more preferred level is counted under that
            ' other level.
            If emp.ScheduleVagtID.ContainsKey(dayIdx) AndAlso emp.ScheduleVagtID(dayIdx) = spec.ID AndAlso GetBestCompetencyLevelMatch(emp, spec, dayIdx) = niveau Then
                count += 1
            End If
        Next
        ' With RequiredCount 2 and one matching employee, this gives 1 < 2, so the slot is still
        ' open.
        Return count < req.RequiredCount
    End Function

    Public Function IsSpecActiveOnDay(spec As FunctionSpec, dayIdx As Integer) As Boolean
        If Not spec.Activ Then Return False

        Dim idx As Integer = dayIdx Mod 14
        ' The min and max arrays pick their index separately, so a 14-entry min array and a
        ' 7-entry max array can read different positions on the same day.
        Dim minIdx As Integer = If(spec.MinCountsPerWeekday IsNot Nothing AndAlso idx >= spec.MinCountsPerWeekday.Length, dayIdx Mod 7, idx)
        Dim maxIdx As Integer = If(spec.MaxCountsPerWeekday IsNot Nothing AndAlso idx >= spec.MaxCountsPerWeekday.Length, dayIdx Mod 7, idx)
        ' A spec is active on a day when either the minimum or the maximum for that weekday is
        ' above zero. Missing arrays or out-of-range entries count as zero.
        If spec.MinCountsPerWeekday IsNot Nothing AndAlso minIdx < spec.MinCountsPerWeekday.Length AndAlso spec.MinCountsPerWeekday(minIdx) > 0 Then Return True
        If spec.MaxCountsPerWeekday IsNot Nothing AndAlso maxIdx < spec.MaxCountsPerWeekday.Length AndAlso spec.MaxCountsPerWeekday(maxIdx) > 0 Then Return True
        Return False
    End Function

    Public Class EmploymentPeriod
        Public Property FromDate As Integer         ' Absolut datonummer (ANSI)
        Public Property ToDate As Integer           ' Absolut datonummer (ANSI)
        Public Property HoursPerWeek As Decimal     ' Ugentligt timetal
        Public Property IsHourly As Boolean         ' Om der er tale om en timeløn aftale

        Public Sub New(fromDate As Integer, toDate As Integer, hoursPerWeek As Decimal, Optional isHourly As Boolean = False)
            Me.FromDate = fromDate
            Me.ToDate = toDate
            Me.HoursPerWeek = hoursPerWeek
            Me.IsHourly = isHourly
        End Sub

        Public Overrides Function ToString() As String
            ' HoursPerWeek is printed with two decimals, and " (timeløn)" is added only for hourly
            ' agreements.
            Return $"{FromDate}-{ToDate}, {HoursPerWeek:F2}t/uge{If(IsHourly, " (timeløn)", "")}"
        End Function
    End Class

    ''' <summary>
    ''' Percent above 0 counts as holding the competence. HasBasicFunctionCompetency also checks
    ''' FromDate and ToDate against the day, but CanWorkCompetencyLevel ignores them.
    ''' </summary>
    Public Class CompetencePeriod
        Public Property FunktionId As String      ' Funktionens unikke identifikation
        Public Property FromDate As Integer       ' Absolut datonummer (ANSI)
        Public Property ToDate As Integer         ' Absolut datonummer (ANSI)
        Public Property Percent As Integer        ' Kompetenceprocent (f.eks. 100, 50)

        Public Sub New(funktionId As String, fromDate As Integer, toDate As Integer, percent As Integer)
            Me.FunktionId = funktionId
            Me.FromDate = fromDate
            Me.ToDate = toDate
            Me.Percent = percent
        End Sub

        Public Overrides Function ToString() As String
            Return $"FunktionId={FunktionId}, {FromDate}-{ToDate}, {Percent}%"
        End Function
    End Class

    Public Class BlockWeekDayPreference
        Public Property Interval As Integer                     ' Ugeinterval (1=hver uge, 2=hver 2. uge, 3=hver 3. uge, osv.)
        Public Property Offset As Integer                       ' Ugeoffset i cyklussen regnet fra StartDate
        Public Property StartDate As Date                       ' Startdato for cyklusstart
        Public Property DayOfWeek As Integer                    ' Ugedag (0=Mandag ... 6=Søndag)
        Public Property FromTime As TimeSpan?                   ' Blokeringens fratidspunkt (valgfri tid)
        Public Property ToTime As TimeSpan?                     ' Blokeringens tiltidspunkt (valgfri tid)
        Public Property ActiveWeeksInCycle As List(Of Integer)  ' Matchende ugenumre ift. cyklus (valgfri)
        Public Property SourceConfigID As Integer = -1           ' ID for kilde Assign_Cfg håndtering (-1 = ikke tilknyttet)
        Public Property SourceConfigName As String = ""          ' Navn på kilde-vagthåndtering
        Public Property Periods As List(Of Tuple(Of Date, Date))

        ''' <summary>
        ''' Returnerer True hvis denne præference blokerer en vagt på given dato.
        ''' </summary>
        Public Function ShouldBlock(dato As Date) As Boolean
            ' A non-empty Periods list narrows the preference to dates inside at least one
            ' inclusive range. A missing or empty list leaves every date possible.
            If Periods IsNot Nothing AndAlso Periods.Count > 0 Then
                Dim inPeriod As Boolean = False
                For Each p In Periods
                    If dato >= p.Item1 AndAlso dato <= p.Item2 Then
                        inPeriod = True
                        Exit For
                    End If
                Next
                If Not inPeriod Then Return False
            End If
            ' Tjek ugedag
            Dim weekday As Integer = (CInt(dato.DayOfWeek) + 6) Mod 7
            If weekday <> Me.DayOfWeek Then Return False

            ' Whole weeks since StartDate, with Floor rounding down. Ten days after StartDate
            ' gives week 1, and three days before gives week -1.
            Dim weekNo As Integer = CInt(Math.Floor((dato.Date - StartDate.Date).TotalDays / 7))

            ' Tjek ugematch
            If ActiveWeeksInCycle IsNot Nothing AndAlso ActiveWeeksInCycle.Count > 0 Then
                ' With Interval 3, week 7 gives 7 Mod 3 + 1 = 2, so it blocks only if
                ' ActiveWeeksInCycle contains 2. VB's Mod keeps the sign, so weeks before
                ' StartDate give 0 or less.
                Dim cycleWeek As Integer = (weekNo Mod Interval) + 1   ' 1-baseret
                Return ActiveWeeksInCycle.Contains(cycleWeek)
            Else
                ' Offset is compared 0-based. With Interval 2 and Offset 1, weeks 1, 3, 5 and so
                ' on are blocked.
                Return (weekNo Mod Interval = Offset)
            End If
        End Function

        ''' <summary>
        ''' Kontekstafhængig overload: tjekker at vagtens tid overlapper blokeringstiden.
        ''' </summary>
        Public Function ShouldBlock(dato As Date, shiftStartTime As TimeSpan, shiftEndTime As TimeSpan) As Boolean
            If Not ShouldBlock(dato) Then Return False
            ' A missing or zero-length time window blocks the whole day once the date matches.
            If Not FromTime.HasValue OrElse Not ToTime.HasValue Then Return True
            If FromTime.Value = ToTime.Value Then Return True

            ' ToTime earlier than FromTime means the window runs past midnight, as with
            ' 22:00-06:00.
            Dim blockCrossesMidnight As Boolean = ToTime.Value < FromTime.Value
            Dim shiftCrossesMidnight As Boolean = shiftEndTime < shiftStartTime
            If blockCrossesMidnight Then
                If shiftCrossesMidnight Then Return True
                ' For a 22:00-06:00 block, a 05:00-09:00 shift overlaps because it starts before
                ' 06:00. Any shift that also crosses midnight overlaps by definition.
                Return (shiftStartTime < ToTime.Value OrElse shiftEndTime > FromTime.Value)
            End If

            ' For an 08:00-12:00 block, a shift from 11:00 to 02:00 overlaps because it starts
            ' before 12:00, while a shift from 20:00 to 04:00 does not.
            If shiftCrossesMidnight Then Return (shiftStartTime < ToTime.Value OrElse shiftEndTime > FromTime.Value)

            ' The comparisons are strict, so touching ends don't count. A 12:00-16:00 shift is not
            ' blocked by an 08:00-12:00 window.
            Return (shiftStartTime < ToTime.Value AndAlso shiftEndTime > FromTime.Value)
        End Function

        Public Overrides Function ToString() As String
            Dim dayNames() As String = {"Man", "Tir", "Ons", "Tor", "Fre", "Lør", "Søn"}
            ' A DayOfWeek outside 0-6 is printed as its number.
            Dim dayStr As String = If(Me.DayOfWeek >= 0 AndAlso Me.DayOfWeek < dayNames.Length, dayNames(Me.DayOfWeek), Me.DayOfWeek.ToString())
            Dim timeStr As String = If(FromTime IsNot Nothing AndAlso ToTime IsNot Nothing, $" kl. {FromTime.Value:hh\:mm}-{ToTime.Value:hh\:mm}", "")

            ' Interval 999 is printed as a single date, found by adding DayOfWeek days to
            ' StartDate.
            If Me.Interval = 999 Then
                Dim eksaktDato As Date = Me.StartDate.AddDays(Me.DayOfWeek)
                Return $"Blokerer {dayStr}{timeStr} d. {eksaktDato.ToShortDateString()}"
            Else
                Return $"Blokerer {dayStr}{timeStr} hver {Me.Interval}. uge (offset {Me.Offset}) fra {Me.StartDate.ToShortDateString()}"
            End If
        End Function
    End Class

    Partial Public Class EmployeeInfo
        Public Property ID As String
        Public Property Name As String
        Public Property TargetHoursPerWeek As Integer
        Public Property EmploymentPeriods As List(Of EmploymentPeriod)
        Public Property CompetencyPercent As Dictionary(Of String, Integer)
        Public Property CompetencyPeriods As List(Of CompetencePeriod)
        Public Property TotalAssignedHours As Decimal
        Public Property WeeklyAssignedHours As Decimal()   ' Array for hver uge i perioden (f.eks. 52/53 uger)
        Public Property WeeklyBFCount As Integer()
        Public Property Schedule As String()               ' Dato-array -> vagtkode
        ''' <summary>
        ''' Maps a day index to the spec ID assigned that day. The count checks and
        ''' IsAssignedToFunctionOnDay read it.
        ''' </summary>
        Public Property ScheduleVagtID As Dictionary(Of Integer, String)
        Public Property ScheduleUgeplanKodeId As Dictionary(Of Integer, String)
        Public Property ScheduleTooltip As Dictionary(Of Integer, String)
        Public Property CalculatedNormHours As Decimal        ' Estimateret norm
        Public Property ExpectedNormHours As Decimal
        Public Property NormBalance As Decimal
        Public Property NormBFCount As Integer
        Public Property NormTekst As String
        Public Property TargetHoursTotal As Integer        ' Samlet målnorm for perioden
        Public Property MaxWeeklyHoursHard As Integer      ' Hård ugentlig maksimumsgrænse
        Public Property HourSlackPerWeek As Integer        ' Hvor mange timer medarbejderen *ikke* behøver at dække samlet
        Public Property HourSlackTotal As Integer
        Public Property MaxBFPerWeek As Integer            ' Maks antal blokfridage pr. uge (0-7)
        Public Property FunctionQuota As Dictionary(Of String, Integer)
        Public Property FunctionAssigned As Dictionary(Of String, Integer)
        Public Property WeekendWorkedWeek As Boolean()
        Public Property WeekendWorkedWeeksCount As Integer
        Public Property WeekendBlocksQuota As Integer
        Public Property WeekendBlocksAssigned As Integer
        Public Property ProtectedBF As HashSet(Of Integer)
        Public Property AssignmentBlocks As List(Of AssignmentConstraint)
        Public Property WeeklyLoadHistory As List(Of Double)
        Public Property WeekendTypeCount As Dictionary(Of String, Integer)  ' Historik over weekend-typer (f.eks. "FT"->5, "ET"->2)

        Public Function IsAssignedToFunctionOnDay(dayIdx As Integer, specID As String) As Boolean
            ' False when no map exists or the day has no entry, so unassigned days never match.
            Return ScheduleVagtID IsNot Nothing AndAlso ScheduleVagtID.ContainsKey(dayIdx) AndAlso ScheduleVagtID(dayIdx) = specID
        End Function

        Public Function HasBlockOnDate(dayIdx As Integer, specID As String) As Boolean
            ' Gives the same answer as IsAssignedToFunctionOnDay for the day and spec ID.
            Return IsAssignedToFunctionOnDay(dayIdx, specID)
        End Function

        ''' <summary>
        ''' The shift name on the day, without the "*" that marks a pre-scheduled shift.
        ''' </summary>
        Public Function GetShiftOnDay(dayIdx As Integer) As String
            ' A missing schedule or an index outside it gives an empty string. TrimStart removes
            ' every leading "*", not just one.
            If Schedule Is Nothing OrElse dayIdx < 0 OrElse dayIdx >= Schedule.Length Then Return ""
            Return Schedule(dayIdx).TrimStart("*"c)
        End Function

        Public Function CanDoFunction(spec As FunctionSpec) As Boolean
            ' Looks the competence up by the spec's Name, not its FunktionId.
            Return Competency(spec.Name) > 0
        End Function

        ''' <summary>
        ''' True when the best level the employee holds on the day is the level, or, where the spec
        ''' allows fallback, a more preferred one.
        ''' </summary>
        Public Function HasCompetencyAtLevelWithFallback(spec As FunctionSpec, dayIdx As Integer, level As Integer) As Boolean
            Dim best As Integer = GetBestCompetencyLevelMatch(Me, spec, dayIdx)
            ' Per the summary, a lower level index is more preferred. With fallback on, level 2 is
            ' met by a best match of 0 or 1, but a best of -1 never meets it.
            Return best = level OrElse (spec.AllowCompetencyFallback AndAlso best >= 0 AndAlso best < level)
        End Function

        ''' <summary>
        ''' Employed on at least one day of the schedule.
        ''' </summary>
        Public ReadOnly Property IsEmployed As Boolean
            Get
                ' Stops at the first day IsEmployedOnDay accepts. Schedule must be set, since its
                ' length gives the day range.
                Return Enumerable.Range(0, Schedule.Length).Any(Function(d) IsEmployedOnDay(Me, d))
            End Get
        End Property
    End Class

    Public Function HasFunctionOnDay(emp As EmployeeInfo, specID As String, dayIdx As Integer) As Boolean
        Return emp.IsAssignedToFunctionOnDay(dayIdx, specID)
    End Function

    Public Function CanWorkFunctionByCompetency(emp As EmployeeInfo, spec As FunctionSpec) As Boolean
        ' Both ShouldSchedule and the Name-based competence lookup must pass. No day or date is
        ' checked here.
        Return emp.ShouldSchedule AndAlso emp.CanDoFunction(spec)
    End Function

    ''' <summary>
    ''' Staff to schedule, with competence for the function and an hour target above 0.
    ''' </summary>
    Public Function CanWorkThisFunction(emp As EmployeeInfo, spec As FunctionSpec) As Boolean
        Return CanWorkFunctionByCompetency(emp, spec) AndAlso emp.TargetHoursTotal > 0
    End Function

    ''' <summary>
    ''' True when the employee holds the competency of requirement levelIdx in some period, or in
    ''' CompetencyPercent. A level outside the list or a blank competency asks for nothing.
    ''' </summary>
    Public Function CanWorkCompetencyLevel(emp As EmployeeInfo, spec As FunctionSpec, levelIdx As Integer) As Boolean
        ' An index outside the requirement list asks for nothing, unlike IsNiveauSlotAvailable,
        ' which refuses it.
        If levelIdx < 0 OrElse spec.CompetencyLevelRequirements Is Nothing OrElse levelIdx >= spec.CompetencyLevelRequirements.Count Then Return True
        Dim id As String = spec.CompetencyLevelRequirements(levelIdx).CompetencyId
        If String.IsNullOrWhiteSpace(id) Then Return True
        ' Period dates are not checked here, so a positive period for the ID anywhere in time is
        ' enough.
        If emp.CompetencyPeriods IsNot Nothing AndAlso emp.CompetencyPeriods.Any(Function(p) p.FunktionId = id AndAlso p.Percent > 0) Then Return True
        ' Falls back to the CompetencyPercent map when no period grants the competency, needing a
        ' value above 0.
        Return emp.CompetencyPercent IsNot Nothing AndAlso emp.CompetencyPercent.ContainsKey(id) AndAlso emp.CompetencyPercent(id) > 0
    End Function

End Module
