Partial Public Module SchedulerModuleV2

    '  =========================================================================
    '  TASK 1: Timemål og funktionskvoter
    '  =========================================================================

    ''' <summary>
    ''' Parser ansættelsesperioder fra hover-texten.
    ''' Format: "1-26,37;27-28,37;29-52,37,1"
    ''' Tredje felt = "1": flag for perioden
    ''' Returnerer liste af EmploymentPeriod-objekter.
    ''' </summary>
    Public Function ParseEmploymentPeriods(periodsString As String) As List(Of EmploymentPeriod)
        Dim periods As New List(Of EmploymentPeriod)

        If String.IsNullOrWhiteSpace(periodsString) Then
            Return periods
        End If

        ' A malformed block is logged and skipped, and the other blocks are still returned. Empty
        ' input gives an empty list.
        Dim periodBlocks As String() = periodsString.Split(";"c)

        For Each block As String In periodBlocks
            If String.IsNullOrWhiteSpace(block) Then Continue For

            Dim parts As String() = block.Trim().Split(","c)
            If parts.Length < 2 Then
                Console.WriteLine($"[WARNING] Ugyldigt periode format: '{block}'")
                Continue For
            End If

            ' Parse datoer (uge-tal) - format "2-16"
            Dim weekNums As String() = parts(0).Trim().Split("-"c)
            ' Exactly one hyphen is required, so "2-16" parses and a block with a negative week
            ' does not.
            If weekNums.Length <> 2 Then
                Console.WriteLine($"[WARNING] Ugyldigt dato format: '{parts(0)}'")
                Continue For
            End If

            Dim startWeek As Integer, endWeek As Integer
            If Not Integer.TryParse(weekNums(0), startWeek) OrElse Not Integer.TryParse(weekNums(1), endWeek) Then
                Console.WriteLine($"[WARNING] Kunne ikke parse datoer: '{parts(0)}'")
                Continue For
            End If

            ' Parse timer
            Dim hoursStr As String = parts(1).Trim().Replace(",", ".")
            Dim hours As Decimal
            ' InvariantCulture makes "." the decimal separator whatever the Windows locale.
            If Not Decimal.TryParse(hoursStr, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, hours) Then
                Console.WriteLine($"[WARNING] Kunne ikke parse timer: '{parts(1)}'")
                Continue For
            End If

            ' Parse tredje felt (flag)
            Dim hFlag As Boolean = False
            If parts.Length >= 3 Then
                ' Only an exact "1" sets the flag; any other value leaves it False.
                hFlag = (parts(2).Trim() = "1")
            End If

            periods.Add(New EmploymentPeriod(startWeek, endWeek, hours, hFlag))
        Next

        Return periods
    End Function

    ''' <summary>
    ''' Beregner timemål for hver medarbejder over hele planperioden.
    ''' For hver dag findes den gældende EmploymentPeriod, og timer pr. uge ÷ 7 akkumuleres.
    ''' Pre-schedulerede dage tæller ikke med. Uden EmploymentPeriods bruges TargetHoursPerWeek × uger.
    ''' </summary>
    ''' <param name="weeks">Antal uger der planlægges</param>
    ''' <param name="fromDate">Fra-dato i integer YYMMDD-format (default = idag)</param>
    Public Sub ComputeTargets(staff As List(Of EmployeeInfo), weeks As Integer, Optional fromDate As Integer = 0)
        Dim totalDays As Integer = weeks * 7

        ' Konverter fromDate int til DateTime
        Dim planningStartDate As Date = If(fromDate > 0, IntToDate(fromDate), Date.Today)

        Console.WriteLine($"[INFO] ComputeTargets: Beregner timemål for {staff.Count} medarbejdere over {weeks} uger fra {planningStartDate:yyyy-MM-dd}")

        For Each s As EmployeeInfo In staff
            Dim totalHoursRaw As Decimal = 0D  ' RÅ beregning (ikke afrundet per dag)

            ' Without periods, the fallback below uses TargetHoursPerWeek × weeks and does not
            ' subtract pre-scheduled days.
            If s.EmploymentPeriods IsNot Nothing AndAlso s.EmploymentPeriods.Count > 0 Then
                ' Loop igennem ALLE dage og akkumuler rå timer; afrund kun én gang til sidst
                For dayIndex As Integer = 0 To totalDays - 1
                    Dim currentDate As Date = planningStartDate.AddDays(dayIndex)
                    ' PreScheduledDates holds day indexes relative to the planning start, so it is
                    ' checked with dayIndex rather than the date.
                    Dim dateInt As Integer = DateToInt(currentDate)

                    ' Pre-schedulerede dage springes over
                    If Not s.PreScheduledDates.Contains(dayIndex) Then
                        ' Find employment period for denne dato
                        Dim period = s.EmploymentPeriods.FirstOrDefault(Function(p) dateInt >= p.FromDate AndAlso dateInt <= p.ToDate)

                        If period IsNot Nothing Then
                            ' Timemål per dag = timer pr uge ÷ 7 dage
                            Dim dailyHours As Decimal = period.HoursPerWeek / 7D
                            ' Hours are summed unrounded and rounded once after the loop. 37 / 7 =
                            ' 5.2857 a day over 28 days gives 148, while rounding each day to 5
                            ' would give 140. Math.Round there rounds halves to even, so 148.5
                            ' becomes 148.
                            totalHoursRaw += dailyHours
                        End If
                    End If
                Next

                ' Afrund TargetHoursTotal én gang
                s.TargetHoursTotal = CInt(Math.Round(totalHoursRaw))

                System.Console.WriteLine($"[INFO] {s.Name} ({s.ID}): Target = {s.TargetHoursTotal}t (beregnet fra {s.EmploymentPeriods.Count} perioder)")
            Else
                ' FALLBACK: Hvis ingen EmploymentPeriods, brug TargetHoursPerWeek
                s.TargetHoursTotal = s.TargetHoursPerWeek * weeks
                System.Console.WriteLine($"[INFO] {s.Name} ({s.ID}): Target = {s.TargetHoursTotal}t (standard: {s.TargetHoursPerWeek}t/uge * {weeks} uger)")

                ' DEBUG: Log detaljeret info for medarbejdere der bruger fallback
                WriteToLogFile($"[360-DEBUG] {s.Name} ({s.ID}): FALLBACK BRUGT!")
                WriteToLogFile($"  TargetHoursTotal = {s.TargetHoursTotal} ({s.TargetHoursPerWeek}t/uge × {weeks} uger)")
                WriteToLogFile($"  EmploymentPeriods.Count = {If(s.EmploymentPeriods Is Nothing, "Nothing", s.EmploymentPeriods.Count.ToString())}")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Beregn funktionskvoter for alle aktive funktioner.
    ''' 1. Total behov = summen af MinCountsPerWeekday over alle dage i perioden
    ''' 2. For hver kompetent medarbejder: timer i perioden i forhold til en fuldtidsnorm (37t/uge)
    ''' 3. Vægt = timemål × kompetence% × tidsandel; kvote = behov × vægt / sum af vægte
    ''' 4. Afrundingsforskel fordeles på medarbejdere med flest timer
    ''' </summary>
    Public Sub ComputeFunctionQuotas(staff As List(Of EmployeeInfo), specs As List(Of FunctionSpec), weeks As Integer, Optional fromDate As Integer = 0)
        ' Gem fromDate så ComputeStaffBalance kan bruge den
        _schedulingFromDate = fromDate

        Console.WriteLine($"[INFO] ComputeFunctionQuotas: Beregner kvoter for {specs.Count} vagter (fromDate={fromDate})")

        Dim totalDays As Integer = weeks * 7

        ' For hver funktion: beregn hvor mange vagter der er behov for
        For Each spec In specs
            ' Quotas of inactive functions, and of functions with no demand or no competent staff,
            ' are left untouched.
            If Not spec.Activ Then Continue For

            '' ━━━ STEP 1: BEREGN TOTAL BEHOV FOR HELE PERIODEN ━━━
            Dim totalBehov As Integer = 0

            If spec.MinCountsPerWeekday IsNot Nothing Then
                For dayIndex As Integer = 0 To totalDays - 1
                    Dim weekdayIndex As Integer = DOW(dayIndex)
                    ' The demand array is cycled from the first planning day, so index 0 is day 0
                    ' whatever weekday that is. A 14-entry array gives a two-week cycle. An empty
                    ' array throws DivideByZeroException here.
                    Dim countIndex As Integer = dayIndex Mod spec.MinCountsPerWeekday.Length
                    If countIndex < spec.MinCountsPerWeekday.Length Then
                        ' For example, [2,2,2,2,2,1,1] over 4 weeks gives 12 × 4 = 48.
                        totalBehov += spec.MinCountsPerWeekday(countIndex)
                    End If
                Next
            End If

            If totalBehov = 0 Then Continue For

            Console.WriteLine($"[INFO]   {spec.Name}: Total behov = {totalBehov} vagter")

            '' ━━━ STEP 2: FIND KOMPETENTE MEDARBEJDERE ━━━
            Dim normHours As Decimal = spec.GetNormHours(0)
            Dim kompetenteStaff = staff.Where(Function(s) s.CanDoFunction(spec)).ToList()

            If kompetenteStaff.Count = 0 Then
                Console.WriteLine($"[WARNING]   {spec.Name}: Ingen medarbejdere har kompetence!")
                Continue For
            End If

            '' ━━━ STEP 3 OG 4: BEREGN TOTAL TID OG PRO-RATA VÆGTE ━━━
            Dim dailyNormByStaff As New Dictionary(Of String, Decimal)
            Dim totalTimeByStaff As New Dictionary(Of String, (totalTime As Decimal, totalMaxTime As Decimal, daysActive As Integer))

            ' The full-time maximum over the period is 37 × weeks hours, e.g. 148 for 4 weeks.
            Dim hoursPerPersonPerDay As Decimal = 37D / 7D '' Fuldtid 37t pr uge fordelt på 7 dage

            For Each s In kompetenteStaff
                ' ─ STEP 3: Find total tid denne person arbejder GENNEM HELE PERIODEN
                Dim personTotalTime As Decimal = 0
                Dim personDaysActive As Integer = 0

                For dayIndex As Integer = 0 To totalDays - 1
                    Dim hoursThisDay As Decimal = GetHoursPerDay(s, dayIndex)

                    ' Hvis personen arbejder denne dag, summér timerne
                    If hoursThisDay > 0 Then
                        personTotalTime += hoursThisDay
                        personDaysActive += 1
                    End If
                Next

                ' ─ STEP 4: Beregn tidsandel i forhold til fuldtid
                Dim maxPossibleTimeTotal As Decimal = hoursPerPersonPerDay * totalDays
                ' This is the share of a full-time norm of 37 hours a week. For example, 4 hours a
                ' day for 28 days is 112 / 148 = 0.757.
                Dim personPRORATA As Decimal = If(maxPossibleTimeTotal > 0, personTotalTime / maxPossibleTimeTotal, 0D)

                dailyNormByStaff(s.ID) = personPRORATA
                totalTimeByStaff(s.ID) = (personTotalTime, maxPossibleTimeTotal, personDaysActive)
            Next

            '' ━━━ STEP 5: SUM AF VÆGTE ━━━
            Dim sumWeightedTime As Decimal = kompetenteStaff.Where(Function(s) s.TargetHoursTotal <> 0).Sum(Function(s) s.TargetHoursTotal * (s.Competency(spec.Name) / 100D) * dailyNormByStaff(s.ID))

            '' ━━━ STEP 6: BEREGN KVOTER PER PERSON ━━━
            For Each s In kompetenteStaff
                ' Hvis personen har target 0 (pre-scheduleret), sæt quota til 0
                If s.TargetHoursTotal = 0 Then
                    ' Staff with target 0 get quota 0, but their FunctionAssigned count is not
                    ' reset.
                    s.FunctionQuota(spec.ID) = 0
                Else
                    ' Competency below is looked up by function name, while quotas are keyed by
                    ' function ID.
                    Dim dailyNorm As Decimal = dailyNormByStaff(s.ID)
                    Dim timeInfo = totalTimeByStaff(s.ID)

                    ' Vægt = timemål × kompetence% × tidsandel
                    Dim weightedTime As Decimal = s.TargetHoursTotal * (s.Competency(spec.Name) / 100D) * dailyNorm
                    Dim share As Decimal = If(sumWeightedTime > 0, weightedTime / sumWeightedTime, 0D)
                    Dim quota As Integer = CInt(Math.Round(totalBehov * share))

                    s.FunctionQuota(spec.ID) = quota
                    s.FunctionAssigned(spec.ID) = 0

                    Console.WriteLine($"[INFO]     {s.Name}: Kvote = {quota} (target={s.TargetHoursTotal}t, komp={s.Competency(spec.Name)}%, timer={timeInfo.totalTime:F1}t/{timeInfo.totalMaxTime:F1}t = {dailyNorm:P0})")
                End If
            Next

            ' Justér kvotesum vs behov
            Dim totAllocated As Integer = kompetenteStaff.Sum(Function(s) s.FunctionQuota(spec.ID))
            Dim diff As Integer = totalBehov - totAllocated

            If diff <> 0 Then
                ' Fordel forskellen på personer med flest timer i hele perioden
                Dim sp = kompetenteStaff.OrderByDescending(Function(e) e.TargetHoursTotal).ToList()
                ' Each unit goes to one person in turn, so the quotas end up summing exactly to
                ' totalBehov. The order is stable, so ties keep the staff order. The loop wraps
                ' when the difference exceeds the staff count: diff = 5 with 3 people gives +2,
                ' +2, +1. Staff with target 0 come last but can still be reached.
                For i As Integer = 0 To Math.Abs(diff) - 1
                    ' FunctionQuota has this key for every competent person, because both branches
                    ' above set it.
                    sp(i Mod sp.Count).FunctionQuota(spec.ID) += Math.Sign(diff)
                Next
                Console.WriteLine($"[INFO]     Justeret {Math.Abs(diff)} vagter for at matche total behov")
            End If
        Next

    End Sub

    ''' <summary>
    ''' Beregn Weekend-blok kvoter.
    ''' Kører kun hvis en aktiv spec har behov på lørdag eller søndag.
    ''' Antal weekend-blokke (én pr uge) fordeles proportionalt efter TargetHoursTotal.
    ''' </summary>
    Public Sub ComputeWeekendBlockQuotas(staff As List(Of EmployeeInfo), specs As List(Of FunctionSpec), weeks As Integer)
        Console.WriteLine($"[INFO] ComputeWeekendBlockQuotas: Beregner weekend kvoter for {staff.Count} medarbejdere")

        ' Tjek om der overhovedet findes weekend-vagter, hvis ikke exit
        If specs.Where(Function(s) s.Activ AndAlso s.MinCountsPerWeekday IsNot Nothing AndAlso
                               s.MinCountsPerWeekday.Where(Function(cnt, idx) (idx Mod 7 = 5 OrElse idx Mod 7 = 6) AndAlso cnt > 0).Any()).ToList().Count = 0 Then
            ' Positions 5 and 6 of each group of seven count as Saturday and Sunday. Without
            ' demand there, existing weekend quotas are left as they are.
            Console.WriteLine("[INFO]   Ingen weekend-vagter fundet")
            Exit Sub
        End If

        ' Beregn antal weekend-blokke
        Dim WeekendBlocks As Integer = weeks

        ' Fordel proportionalt i forhold til TargetHoursTotal
        Dim sumTotalTimerMaal As Integer = staff.Where(Function(e) (e.TargetHoursTotal > 0)).Sum(Function(e) e.TargetHoursTotal)
        For Each s As EmployeeInfo In staff
            If s.TargetHoursTotal = 0 Then
                s.WeekendBlocksQuota = 0
            Else
                Dim relativeWeight As Decimal = If(sumTotalTimerMaal > 0, CDec(s.TargetHoursTotal) / CDec(sumTotalTimerMaal), 0D)
                ' Rounding is not reconciled here, so the quotas need not add up to weeks. For
                ' example, three equal targets with 4 blocks give 1.33 → 1 each, 3 in all.
                s.WeekendBlocksQuota = CInt(Math.Round(WeekendBlocks * relativeWeight))
                ' Assigned counts are reset only for staff with a nonzero target.
                s.WeekendBlocksAssigned = 0  ' default
                Console.WriteLine($"[INFO]   {s.Name}: Weekend kvote = {s.WeekendBlocksQuota}")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Anvender PatternRules på vagter fra perioden før planperioden.
    ''' Returnerer antal dage der blev sat.
    ''' </summary>
    Private Function ApplyPreviousWeekPatterns(staff As List(Of EmployeeInfo), patternRules As List(Of PatternRule), totalDays As Integer) As Integer
        Dim appliedCount As Integer = 0

        If patternRules Is Nothing OrElse patternRules.Count = 0 Then
            Console.WriteLine("[INFO] Ingen PatternRules defineret")
            Return 0
        End If

        For Each emp As EmployeeInfo In staff
            If emp.PrePeriodSchedule Is Nothing OrElse emp.PrePeriodSchedule.Count = 0 Then Continue For

            ' Days are processed in ascending order. Without ForceBF, the earliest pre-period
            ' shift that claims a target day wins, and later actions skip that day.
            For Each kvp As KeyValuePair(Of Integer, String) In emp.PrePeriodSchedule.OrderBy(Function(k) k.Key)
                Dim dayIndex As Integer = kvp.Key
                Dim shiftName As String = kvp.Value.Trim()
                Dim shiftID As String = Nothing
                If emp.PrePeriodScheduleVagtID IsNot Nothing AndAlso emp.PrePeriodScheduleVagtID.ContainsKey(dayIndex) Then
                    shiftID = emp.PrePeriodScheduleVagtID(dayIndex)
                End If

                ' VB Mod keeps the sign of the dividend, so pre-period days with negative indexes
                ' need the extra +7. For example, -3 gives (-3 + 7) Mod 7 = 4.
                Dim weekday As Integer = (dayIndex Mod 7 + 7) Mod 7

                If EnableDebugLogging Then
                    Console.WriteLine($"[PATTERN-DEBUG] {emp.Name}: Søger pattern for vagt '{shiftName}' (ID={If(shiftID, "null")}) på dag {dayIndex} (dow={weekday})")
                End If

                Dim matched As Boolean = False

                ' Every matching rule runs, not only the first. Several rules can write days for
                ' the same shift, and appliedCount counts each write.
                For Each rule As PatternRule In patternRules
                    Dim ruleFuncName As String = If(rule.FuncName, "").Trim()
                    Dim ruleVagtID As String = If(rule.VagtID, "").Trim()

                    If EnableDebugLogging Then
                        Console.WriteLine($"[PATTERN-DEBUG]   Sammenligner vagtID='{If(shiftID, "null")}' / navn='{shiftName}' med rule VagtID='{If(ruleVagtID, "null")}' / FuncName='{ruleFuncName}' (TriggerDOWs: {If(rule.TriggerDOWs IsNot Nothing, String.Join(",", rule.TriggerDOWs), "null")})")
                    End If

                    Dim isMatch As Boolean = False
                    ' The shift ID is compared only when both rule and shift have one; otherwise
                    ' the function name decides. A rule with neither never matches.
                    If Not String.IsNullOrWhiteSpace(ruleVagtID) AndAlso Not String.IsNullOrWhiteSpace(shiftID) Then
                        isMatch = ruleVagtID.Equals(shiftID, StringComparison.OrdinalIgnoreCase)
                    ElseIf Not String.IsNullOrWhiteSpace(ruleFuncName) Then
                        isMatch = ruleFuncName.Equals(shiftName, StringComparison.OrdinalIgnoreCase)
                    End If

                    If isMatch Then
                        ' A rule counts as matched by ID or name alone, even when the weekday is
                        ' not among its TriggerDOWs. The "no rule" message therefore means that no
                        ' ID or name matched.
                        matched = True

                        If EnableDebugLogging Then
                            Console.WriteLine($"[PATTERN-MATCH] {emp.Name}: Fandt match for '{shiftName}' (ID={If(shiftID, "null")})!")
                        End If

                        If rule.TriggerDOWs IsNot Nothing AndAlso rule.TriggerDOWs.Contains(weekday) AndAlso rule.Actions IsNot Nothing Then
                            For Each action As PatternAction In rule.Actions
                                Dim targetDay As Integer = dayIndex + action.RelativeDay
                                ' Actions landing before day 0, or at or after totalDays, are
                                ' dropped.
                                If targetDay >= 0 AndAlso targetDay < totalDays Then
                                    ' A day counts as free when it is "-", empty or TentativeBF.
                                    ' VB string comparison treats Nothing as empty, so an unset
                                    ' day is free too. ForceBF overwrites whatever is there.
                                    If Not action.ForceBF AndAlso emp.Schedule(targetDay) <> "-" AndAlso emp.Schedule(targetDay) <> "" AndAlso emp.Schedule(targetDay) <> TentativeBF Then
                                        If EnableDebugLogging Then
                                            Console.WriteLine($"[PATTERN] {emp.Name}: Dag {targetDay} allerede optaget med '{emp.Schedule(targetDay)}', springer over (brug Force=True for at overskrive)")
                                        End If
                                    Else
                                        Dim newCode As String = action.SetCode
                                        emp.Schedule(targetDay) = newCode
                                        emp.PreScheduledShifts(targetDay) = newCode
                                        appliedCount += 1

                                        Dim forcedTag As String = If(action.ForceBF, " [FORCED]", "")
                                        If EnableDebugLogging Then
                                            Console.WriteLine($"[PATTERN] {emp.Name}: {shiftName} på dag {dayIndex} (dow={weekday}) → {newCode} på dag {targetDay} (RelativeDay={action.RelativeDay}){forcedTag}")
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next

                If Not matched AndAlso EnableDebugLogging Then
                    Console.WriteLine($"[PATTERN-DEBUG] {emp.Name}: Ingen PatternRule fundet for '{shiftName}' på dow={weekday}")
                End If
            Next
        Next

        Return appliedCount
    End Function

End Module
