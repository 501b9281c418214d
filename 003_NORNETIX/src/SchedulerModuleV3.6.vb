Imports System.Data.SqlClient
Imports NORNETIX.SchedulerModuleV2

Partial Public Module SchedulerModuleV3

    ' ============================================================================
    ' DYNAMISK MAX-CAP: Beregnet i GetMaxAssignmentsForShiftType fra masterPlan data
    '
    ' For hver vagttype udregnes:
    '   totalNeed = antal ledige dage med behov (TotalNeedPerShiftType)
    '   eligible  = antal medarbejdere med kvote > 0
    '   fairShare = totalNeed / eligible
    '   maxCap    = fairShare × faktor (1.5 runde 1, 2.0 runde 2)
    '
    ' Eksempel: 20 ledige dage med behov, 5 eligible medarbejdere
    '   fairShare = 4, max = 4 × 1.5 = 6 tildelinger pr. person
    ' ============================================================================

    ''' <summary>
    ''' V3: Calculate score for an employee for a given shift and day.
    ''' HØJERE SCORE = bedre kandidat for vagten.
    ''' FOKUS: Timer-balance og kvote for den værdiskabende periode.
    ''' </summary>
    Private Function CalculateIndividualScore(emp As EmployeeInfo, spec As FunctionSpec, dayIdx As Integer,
                                           masterPlan As MasterAllocationPlan, Optional isFirstPass As Boolean = True,
                                           Optional weeklyBaseline As Dictionary(Of String, Decimal()) = Nothing) As Double
        ' The score is unbounded and can be negative. Only the order between candidates matters.
        Dim score As Double = 0

        ' Tjek om vi er i BalanceDay-modus (ikke første pass og vagten er en balance-dag)
        ' I så fald vægtes timer-balance pr. uge og funktionskvoter ignoreres
        Dim isBalanceDayMode As Boolean = Not isFirstPass AndAlso spec.BalanceDay

        ' 1. Quota remaining bonus: Jo flere tildelinger tilbage, jo højere score
        '    I BalanceDay-modus: Funktionskvoter ignoreres for at give plads til timer-balance
        Dim remainingQuota As Integer = GetRemainingQuota(emp, spec, masterPlan)
        ' Balance mode applies only after the first pass and only for balance-day specs. It drops
        ' both quota terms.
        If isBalanceDayMode Then
            ' BalanceDay: Kvote-bonus er 0 - timer-balance har højere prioritet
        Else
            ' Each remaining quota slot adds 50, so an employee with 3 slots left leads one with 1
            ' slot by 100 before the other terms.
            score += remainingQuota * 50 ' Base bonus for hver resterende tildeling
        End If

        ' 2. Hours balance fairness
        '
        ' BEREGNING:
        ' - BalanceDay-modus: timer-balance fordelt på resterende uger minus ugens tildelte timer
        '   (korrigeret for ugens baseline)
        ' - Ellers: timer-balance med lav vægt
        '
        ' NOTE: Værdierne (50, 10, 100, 300, etc.) er semi-arbitrære vægte der
        '       giver algoritmen retning.
        If isBalanceDayMode Then

            ' Calculate BalanceDay based on average pr. week assigned hours.
            ' Weekly baseline is subtracted from the week's assigned hours
            Dim weekIndex As Integer = dayIdx \ 7
            ' Without a weekly array the spread falls back to 16 weeks, and the week term below
            ' stays 0.
            Dim totalWeeks As Integer = If(emp.WeeklyAssignedHours IsNot Nothing, emp.WeeklyAssignedHours.Length, 16)
            ' Clamped to at least 1 so a day in or past the last tracked week never divides by
            ' zero or a negative count.
            Dim remainingWeeks As Integer = Math.Max(1, totalWeeks - weekIndex)

            Dim adjustedBalance As Decimal = 0D
            Dim weeklyBaselineHours As Decimal = 0D

            If emp.WeeklyAssignedHours IsNot Nothing AndAlso weekIndex < emp.WeeklyAssignedHours.Length Then
                weeklyBaselineHours = emp.WeeklyAssignedHours(weekIndex)
            End If
            If weeklyBaseline IsNot Nothing AndAlso weeklyBaseline.ContainsKey(emp.ID) AndAlso weekIndex < weeklyBaseline(emp.ID).Length Then
                ' Only hours above the week's baseline count against the employee, so hours
                ' present before this run do not lower the score.
                weeklyBaselineHours -= weeklyBaseline(emp.ID)(weekIndex)
            End If

            ' Spreads the remaining balance evenly over the weeks left, then subtracts the hours
            ' this run has already put into this week. Example: a balance of 24 with 4 weeks left
            ' gives 6; with 15 assigned and a baseline of 7.5 the week counts 7.5, so the adjusted
            ' value is -1.5 and the score drops by 150.
            adjustedBalance = ((emp.HoursBalance / remainingWeeks) - weeklyBaselineHours)

            ' Prioriter medarbejdere med positiv timer-balance
            score += Convert.ToDouble(adjustedBalance * 100)
        Else
            ' I SCORING REDUCÉR:
            score += Convert.ToDouble(emp.HoursBalance) * 0.5
        End If

        ' 3. Day-of-week fairness - Undgå samme ugedag gentagne gange
        Dim dayOfWeek As Integer = DOW(dayIdx)
        If emp.DayOfWeekAssignedCount IsNot Nothing AndAlso dayOfWeek < emp.DayOfWeekAssignedCount.Length Then
            Dim dayPenalty As Integer
            If isBalanceDayMode Then
                dayPenalty = 50
            Else
                dayPenalty = 10 ' Normal indflydelse
            End If
            ' The same weekday is penalised five times harder in balance mode, 50 per earlier
            ' assignment instead of 10.
            score -= (emp.DayOfWeekAssignedCount(dayOfWeek) * dayPenalty)
        End If

        ' 4. Quota ratio penalty - kun uden for BalanceDay-modus
        Dim assignedCount As Integer = GetAssignedCount(emp, spec)
        Dim maxQuota As Integer = If(masterPlan.Quotas.ContainsKey(emp.ID) AndAlso masterPlan.Quotas(emp.ID).ContainsKey(spec.ID),
                                    masterPlan.Quotas(emp.ID)(spec.ID), 0)
        If isBalanceDayMode Then
            ' BalanceDay: Skip - funktionskvoter er ikke relevante
        Else
            If maxQuota > 0 Then
                ' Integer / Integer is Double in VB, so the ratio is fractional. For example, 2 of
                ' 4 gives 0.5, a penalty of 150, and CInt rounds half to even.
                Dim quotaRatio As Double = assignedCount / maxQuota
                score -= CInt(quotaRatio * 300) ' Høj weight på assignment spread
            Else
                ' With no quota, each existing assignment of this function costs a full 300.
                score -= assignedCount * 300
            End If
        End If

        Return score
    End Function

    ''' <summary>
    ''' Check if a day is within any spreading window for this employee-function combination.
    ''' </summary>
    Private Function IsInCorrectWindow(emp As EmployeeInfo, spec As FunctionSpec, weekIndex As Integer,
                                      masterPlan As MasterAllocationPlan) As Boolean
        ' With no windows for this employee and function, every week is accepted.
        If Not masterPlan.SpreadingWindows.ContainsKey(emp.ID) Then Return True
        If Not masterPlan.SpreadingWindows(emp.ID).ContainsKey(spec.ID) Then Return True

        Dim windows As List(Of SpredningsVindue) = masterPlan.SpreadingWindows(emp.ID)(spec.ID)
        ' Only the first day of the week is tested against each window. Bounds are inclusive, and
        ' windows already marked assigned are skipped.
        Dim dayIndex As Integer = weekIndex * 7

        For Each window As SpredningsVindue In windows
            If Not window.IsAssigned AndAlso dayIndex >= window.StartDayIndex AndAlso dayIndex <= window.EndDayIndex Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Get remaining quota for employee-function.
    ''' </summary>
    Private Function GetRemainingQuota(emp As EmployeeInfo, spec As FunctionSpec, masterPlan As MasterAllocationPlan) As Integer
        Dim maxQuota As Integer = 0
        If masterPlan.Quotas.ContainsKey(emp.ID) AndAlso masterPlan.Quotas(emp.ID).ContainsKey(spec.ID) Then
            maxQuota = masterPlan.Quotas(emp.ID)(spec.ID)
        End If

        Dim assignedCount As Integer = GetAssignedCount(emp, spec)
        ' Clamped at 0 so an over-assigned employee gets no negative quota term.
        Return Math.Max(0, maxQuota - assignedCount)
    End Function

    ''' <summary>
    ''' Get assigned count for employee-function (global count from emp.FunctionAssigned).
    ''' </summary>
    Private Function GetAssignedCount(emp As EmployeeInfo, spec As FunctionSpec) As Integer
        ' A missing dictionary or key counts as 0 assignments.
        If emp.FunctionAssigned Is Nothing Then Return 0
        If Not emp.FunctionAssigned.ContainsKey(spec.ID) Then Return 0
        Return emp.FunctionAssigned(spec.ID)
    End Function

    ''' <summary>
    ''' Get assigned count for employee-function for a specific week.
    ''' Bruges til kvote-tjek per uge.
    ''' </summary>
    Private Function GetAssignedCountForWeek(emp As EmployeeInfo, spec As FunctionSpec, weekIndex As Integer) As Integer
        If emp.ScheduleVagtID Is Nothing Then Return 0
        ' weekIndex er relativ til masterPlan.StartDate (= startDateTarget)
        Dim weekStart As Integer = weekIndex * 7
        Dim weekEnd As Integer = weekStart + 6
        Dim count As Integer = 0
        For Each kvp As KeyValuePair(Of Integer, String) In emp.ScheduleVagtID
            ' Weeks are 7-day blocks from day 0. Only days present in ScheduleVagtID with this
            ' spec's ID count.
            If kvp.Key >= weekStart AndAlso kvp.Key <= weekEnd AndAlso kvp.Value = spec.ID Then
                count += 1
            End If
        Next
        Return count
    End Function

    ''' <summary>
    ''' DYNAMISK MAX-CAP: Beregn max tildelinger for en vagttype.
    '''
    ''' ALGORITME:
    '''   totalNeed = antal ledige dage med behov for vagttypen (TotalNeedPerShiftType)
    '''   eligible  = antal medarbejdere med kvote > 0 for vagttypen
    '''   fairShare = totalNeed / eligible
    '''   maxCap    = ceiling(fairShare × faktor)
    '''
    ''' EKSEMPEL (BF):
    '''   totalNeed   = 20 BF-dage ledige, 5 eligible BF-medarbejdere
    '''   fairShare   = 4, max runde 1 = max(4 × 1.5) = 6
    '''
    ''' EKSEMPEL (HA1, ledig dag-vagt):
    '''   totalNeed   = 10 ledige hverdage, 8 eligible HA1 kompetencer
    '''   fairShare   = 1.25, max runde 1 = max(1.25 × 1.5) = 2
    ''' </summary>
    Private Function GetMaxAssignmentsForShiftType(spec As FunctionSpec, masterPlan As MasterAllocationPlan, Optional isFirstPass As Boolean = True) As Integer
        ' Cache key must include pass since factor differs (runde 2 har højere faktor)
        Dim cacheKey As String = spec.ID & If(isFirstPass, "_R1", "_R2")
        ' The cap is cached per shift type and pass for the life of the dictionary, which must
        ' exist before the first call. Later changes to quotas or needs do not change a cached
        ' value.
        If _maxAssignmentsCache.ContainsKey(cacheKey) Then Return _maxAssignmentsCache(cacheKey)

        ' Trin 1: Tæl ledige dage med behov for denne vagttype
        Dim totalNeed As Integer = 0
        If masterPlan.TotalNeedPerShiftType.ContainsKey(spec.ID) Then
            totalNeed = masterPlan.TotalNeedPerShiftType(spec.ID)
        End If

        ' Trin 2: Tæl eligible medarbejdere (kvote > 0)
        Dim eligibleCount As Integer = 0
        For Each kvpEmp As KeyValuePair(Of String, Dictionary(Of String, Integer)) In masterPlan.Quotas
            If kvpEmp.Value.ContainsKey(spec.ID) AndAlso kvpEmp.Value(spec.ID) > 0 Then
                eligibleCount += 1
            End If
        Next

        ' Trin 3: Beregn fair share
        Dim fairShare As Double = If(eligibleCount > 0, CDbl(totalNeed) / eligibleCount, 1.0)

        ' Trin 4: Multiplicér med faktor og rund op
        Dim factor As Double = If(isFirstPass, MAX_ASSIGNMENT_FACTOR, MAX_ASSIGNMENT_FACTOR_ROUND2)
        ' Rounds up, so 10 needed days over 8 employees gives 1.25 × 1.5 = 1.875, capped at 2 in
        ' pass 1, and 1.25 × 2.0 = 2.5, capped at 3 in pass 2.
        Dim maxCap As Integer = CInt(Math.Ceiling(fairShare * factor))

        ' Minimum 1 - vagter skal kunne tildeles i det mindste
        maxCap = Math.Max(1, maxCap)

        _maxAssignmentsCache(cacheKey) = maxCap
        WriteToLogFile($"  [MAX CAP] {spec.Name} [{If(isFirstPass, "R1", "R2")}]: " &
                       $"totalNeed={totalNeed}, eligible={eligibleCount}, " &
                       $"fairShare={fairShare:F1}, factor={factor}, max={maxCap}, PairShift={spec.PairShift}")

        Return maxCap
    End Function

    ''' <summary>
    ''' Check if block can be assigned.
    ''' STRENGT: Kræver alle dage i gruppen kan tildeles.
    ''' </summary>
    Private Function CanAssignBlock(emp As EmployeeInfo, spec As FunctionSpec, group As List(Of Integer),
                                   Optional ignoreQuotaCheck As Boolean = False,
                                   Optional masterPlan As MasterAllocationPlan = Nothing,
                                   Optional isFirstPass As Boolean = True) As Boolean
        ' DYNAMISK MAX-CAP: Tjek at medarbejderen ikke overskrider beregnet loft
        If masterPlan IsNot Nothing Then
            Dim maxAllowed As Integer = GetMaxAssignmentsForShiftType(spec, masterPlan, isFirstPass)
            Dim currentAssigned As Integer = GetAssignedCount(emp, spec)
            ' The cap is compared with the count before the block only, so a multi-day block can
            ' end above the cap by up to its length minus one.
            If currentAssigned >= maxAllowed Then
                Return False
            End If
        End If

        For Each dayIdx As Integer In group
            ' Each day is checked against the schedule as it stands before the block. The block's
            ' other days are not yet written into it.
            If Not CanAssignShiftV3(emp, spec, dayIdx, False, ignoreQuotaCheck, isFirstPass) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Assign block to employee.
    ''' </summary>
    Private Sub AssignBlock(emp As EmployeeInfo, spec As FunctionSpec, group As List(Of Integer), patternRules As List(Of PatternRule))
        ' No checks are made here. CanAssignBlock must have passed for the same state first.
        For Each dayIdx As Integer In group
            AssignShift(emp, spec, dayIdx, patternRules)
        Next
    End Sub

    ''' <summary>
    ''' V3 Assign single shift - updates expected fields.
    ''' </summary>
    Private Sub AssignShift(emp As EmployeeInfo, spec As FunctionSpec, dayIdx As Integer, patternRules As List(Of PatternRule))
        emp.Schedule(dayIdx) = spec.Name
        emp.ScheduleVagtID(dayIdx) = spec.ID


        ' =====================================================================
        ' UgeplanKodeId: Sæt ugeplankoden for dagen ud fra vagtens specifikation.
        ' Mangler den, logges en advarsel.
        ' =====================================================================
        Dim dagIdx As Integer = DOW(dayIdx)
        ' If the code is empty, any code already stored for this day is left unchanged and only a
        ' warning is logged.
        Dim ugeplanKodeId As String = spec.GetUgeplanKodeIdForDay(dagIdx)
        If Not String.IsNullOrEmpty(ugeplanKodeId) Then
            emp.ScheduleUgeplanKodeId(dayIdx) = ugeplanKodeId
        Else
            SchedulerModuleV2.WriteToLogFile($"[ASSIGN-WARN] {emp.Name} dag{dayIdx} DOW={dagIdx}: spec '{spec.Name}' har INGEN UgeplanKodeId! " &
                $"SammeKode={spec.SammeKodeAlleDage}, KodeId='{spec.UgeplanKodeId}', " &
                $"KodeIds={(If(spec.UgeplanKodeIds IsNot Nothing, String.Join(",", spec.UgeplanKodeIds), "Nothing"))}")
        End If

        ' Integer division gives the week from day 0, so day 15 is week 2.
        Dim weekIndex As Integer = dayIdx \ 7
        Dim normHours As Decimal = GetShiftNormHours(emp, spec, dagIdx, dayIdx)

        ' 1. Update total time

        emp.TotalAssignedHours += normHours

        ' 2. Update weekly time
        If emp.WeeklyAssignedHours IsNot Nothing AndAlso weekIndex < emp.WeeklyAssignedHours.Length Then
            emp.WeeklyAssignedHours(weekIndex) += normHours
        End If

        ' 3. Update day-of-week distribution
        If emp.DayOfWeekAssignedCount IsNot Nothing AndAlso dagIdx < emp.DayOfWeekAssignedCount.Length Then
            emp.DayOfWeekAssignedCount(dagIdx) += 1
        End If

        ' 4. Update function count (total antal tildelt)
        If Not emp.FunctionAssigned.ContainsKey(spec.ID) Then
            emp.FunctionAssigned(spec.ID) = 0
        End If
        emp.FunctionAssigned(spec.ID) += 1

        ' 5. Update weekend info (kun ved første tildeling af en weekend-dag per uge)
        If IsWeekendDay(dayIdx) Then


            If emp.WeekendWorkedWeek IsNot Nothing AndAlso weekIndex < emp.WeekendWorkedWeek.Length Then
                ' The weekend counter rises once per week even when both weekend days get shifts.
                If Not emp.WeekendWorkedWeek(weekIndex) Then
                    emp.WeekendWorkedWeek(weekIndex) = True
                    emp.WeekendWorkedWeeksCount += 1
                End If
            End If

            ' AUTOMATISK WEEKEND-BLOKERING: Efter en tildeling i weekenden
            ' kan resten af weekenden blive blokeret

            ' Log hvis vi tilføjer flere blokeringer, så vi kan følge med
            Dim blocksBefore = If(emp.BlockWeekDayPreferences IsNot Nothing, emp.BlockWeekDayPreferences.Count, 0)

            SchedulerModuleV2.TilfoejAutomatiskWeekendBlokering(emp, dayIdx)

            ' The before and after counts are used only to log added blocks. They have no effect
            ' on the assignment.
            Dim blocksAfter = If(emp.BlockWeekDayPreferences IsNot Nothing, emp.BlockWeekDayPreferences.Count, 0)
            If blocksAfter > blocksBefore Then
                Console.WriteLine($"[V3-ASSIGN] {emp.Name}: Weekend-blokering tilføjet efter {spec.Name} på dag {dayIdx} - blokeringer: {blocksBefore} → {blocksAfter}")
                WriteToLogFile($"  [AUTO-BLOCK] {emp.Name}: Tilføjet {blocksAfter - blocksBefore} blokeringer efter {spec.Name} tildeling")
            End If
        End If

        ' 6. Apply pattern rules (hvis der er nogen)
        If patternRules IsNot Nothing AndAlso patternRules.Count > 0 Then
            ' Patterns run last, after all counters for this shift are updated.
            SchedulerModuleV2.ApplyPatternsOnAssign(emp, dayIdx, spec.Name, spec.ID, patternRules)
        End If
    End Sub

    ''' <summary>
    ''' V3 CanAssignShift.
    ''' Uses standard CanAssignWithout11hViolation and CanAssignWithBFRestRules functions.
    ''' </summary>
    Public Function CanAssignShiftV3(emp As EmployeeInfo, spec As FunctionSpec, dayIdx As Integer, Optional logDetails As Boolean = False, Optional ignoreQuotaCheck As Boolean = False, Optional isFirstPass As Boolean = False) As Boolean
        ' Basic employment and skill checks
        If emp.TargetHoursTotal = 0 OrElse emp.TargetHoursPerWeek = 0 Then
            ' isFirstPass defaults to False here, but to True in the scoring and block functions.
            If logDetails Then Console.WriteLine($"    [REJECT] {emp.Name}: 0 normtimer")
            Return False
        End If

        If Not IsEmployedOnDay(emp, dayIdx) Then
            If logDetails Then Console.WriteLine($"    [REJECT] {emp.Name}: Ikke ansat på dag {dayIdx}")
            Return False
        End If

        If emp.GetCompetencyForDay(spec.Name, dayIdx) <= 0 Then
            If logDetails Then Console.WriteLine($"    [REJECT] {emp.Name}: Ingen kompetence til {spec.Name}")
            Return False
        End If

        ' Kvotetjek: afvis når kvoten er nået, medmindre kvotetjekket ignoreres
        If emp.FunctionQuota IsNot Nothing AndAlso emp.FunctionQuota.ContainsKey(spec.ID) Then
            Dim quota As Integer = emp.FunctionQuota(spec.ID)
            Dim assigned As Integer = If(emp.FunctionAssigned IsNot Nothing AndAlso emp.FunctionAssigned.ContainsKey(spec.ID), emp.FunctionAssigned(spec.ID), 0)
            ' A quota of 0 places no limit here, and ignoreQuotaCheck bypasses the limit entirely.
            If Not ignoreQuotaCheck AndAlso assigned >= quota AndAlso quota > 0 Then
                ' Kvote nået eller overskredet
                If logDetails Then
                    Console.WriteLine($"    [REJECT-KVOTA] {emp.Name}: Kvota nået for {spec.Name} ({assigned}/{quota}) - skal have andre vagttyper")
                    WriteToLogFile($"  [KVOTA] {emp.Name}: Nået kvota for {spec.Name} ({assigned}/{quota})")
                End If
                Return False ' KVOTE TJEK
            End If
        End If
        ' Day must be free
        If emp.Schedule(dayIdx) <> "-" AndAlso emp.Schedule(dayIdx) <> "BF?" Then
            If logDetails Then Console.WriteLine($"    [REJECT] {emp.Name}: Dag {dayIdx} allerede optaget ({emp.Schedule(dayIdx)})")
            Return False
        End If

        ' Check hard preferences
        If IsBlockedByPreferences(emp, dayIdx, spec, isFirstPass) Then
            If logDetails Then Console.WriteLine($"    [REJECT] {emp.Name}: Dag {dayIdx} blokeret via præference")
            Return False
        End If

        ' Check maximum consecutive workdays
        Dim consecutiveDays As Integer = CountConsecutiveWorkDays(emp, dayIdx)
        ' The count covers the neighbouring work days on both sides but not this day, so assigning
        ' it makes consecutiveDays + 1 in a row. Example: max 5, 3 days before and 2 after gives
        ' 5, which is rejected because the result would be 6.
        If consecutiveDays >= emp.MaxConsecutiveShifts Then
            ' Må ikke gå over max antal vagter uden fri
            If logDetails Then Console.WriteLine($"    [REJECT] {emp.Name}: Max konsekutive dage ({consecutiveDays} bagud+fremad >= {emp.MaxConsecutiveShifts}, ville give {consecutiveDays + 1} i træk)")
            Return False ' MAX KONSEKUTIVE DAGE TJEK
        End If

        ' V3 Check: slack
        Dim weekIndex As Integer = dayIdx \ 7
        Dim normHours As Decimal = GetShiftNormHours(emp, spec, DOW(dayIdx), dayIdx)

        ' Without a weekly array, or for a week beyond it, no weekly-hour limit is applied.
        If emp.WeeklyAssignedHours IsNot Nothing AndAlso weekIndex < emp.WeeklyAssignedHours.Length Then
            Dim currentHours As Decimal = emp.WeeklyAssignedHours(weekIndex)

            ' BELASTNINGS-CHECK TJEK
            Dim maxHoursThisWeek As Double
            ' Force-fill pass på balance-dage: ignoreQuotaCheck = True og spec.BalanceDay
            If ignoreQuotaCheck AndAlso spec.BalanceDay Then
                ' Force-fill pass på balance-dage: brug absolut loft (48t/uge)
                ' Dette tillader at alle tilgængelige medarbejdere bruges
                maxHoursThisWeek = 48.0
            Else
                ' Standard target timer + slack pr. uge
                maxHoursThisWeek = Convert.ToDouble(GetTargetHoursPerWeekForDay(emp, dayIdx) + New Decimal(emp.HourSlackPerWeek))
            End If

            ' The check is strictly greater, so filling the week exactly is allowed. With a target
            ' of 37 and slack of 3, 32 + 8 = 40 passes.
            If Convert.ToDouble(currentHours + normHours) > maxHoursThisWeek Then
                If logDetails Then Console.WriteLine($"    [REJECT] {emp.Name}: Overstiger ugentlige timer ({currentHours + normHours} > {maxHoursThisWeek})")
                Return False
            End If
        End If


        ' Check Max Count
        If _currentStaff IsNot Nothing Then
            If Not SchedulerModuleV2.IsWithinMaxCountLimit(spec, _currentStaff, dayIdx) Then
                If logDetails Then Console.WriteLine($"    [REJECT] {emp.Name}: Dag {dayIdx} overskrider max-antal for {spec.Name}")
                Return False
            End If
        End If

        ' Check 11h rule using standard function
        If Not SchedulerModuleV2.CanAssignWithout11hViolation(emp, spec, dayIdx, logDetails) Then
            If logDetails Then Console.WriteLine($"    [REJECT] {emp.Name}: 11-timers regel overtrådt")
            Return False
        End If

        ' Check BF rest rules using standard function
        If Not SchedulerModuleV2.CanAssignWithBFRestRules(emp, spec, dayIdx, logDetails) Then
            If logDetails Then Console.WriteLine($"    [REJECT] {emp.Name}: BF hvileregel overtrådt")
            Return False
        End If

        ' Check heavy shift spacing before and after the day
        If SchedulerModuleV2.IsHeavyShift(spec) AndAlso FreeFromHeavyShift > 0 Then
            If SchedulerModuleV2.HadRecentHeavyShift(emp, dayIdx, FreeFromHeavyShift, logDetails) Then
                If logDetails Then Console.WriteLine($"    [REJECT] {emp.Name}: Tung vagt for tæt på tidligere tung vagt ({FreeFromHeavyShift} dages pause krævet)")
                Return False
            End If
            If SchedulerModuleV2.WillHaveRecentHeavyShift(emp, dayIdx, FreeFromHeavyShift, logDetails) Then
                If logDetails Then Console.WriteLine($"    [REJECT] {emp.Name}: Tung vagt for tæt på kommende tung vagt ({FreeFromHeavyShift} dages pause krævet)")
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Count consecutive work days around a given day (both before and after).
    ''' Counts all days except free days (empty, "-", weekend code, weekend code with "?" and "Fri").
    ''' Also checks PrePeriodSchedule for days before the period.
    ''' </summary>
    Private Function CountConsecutiveWorkDays(emp As EmployeeInfo, dayIdx As Integer) As Integer
        Dim consecutiveCount As Integer = 0

        ' Count backwards from current day
        Dim d As Integer = dayIdx - 1
        While d >= 0
            Dim sch = emp.Schedule(d)
            ' These codes end a run. Any other value, including "BF?", counts as a work day.
            If String.IsNullOrEmpty(sch) OrElse sch = "-" OrElse sch = SchedulerModuleV2.WeekendCode OrElse sch = SchedulerModuleV2.WeekendCode & "?" OrElse sch = "Fri" Then Exit While
            consecutiveCount += 1
            d -= 1
        End While


        ' PrePeriodSchedule: Check dage FØR perioden for kontinuerlig shift-count
        If d < 0 AndAlso emp.PrePeriodSchedule IsNot Nothing AndAlso emp.PrePeriodSchedule.Count > 0 Then
            While emp.PrePeriodSchedule.ContainsKey(d)
                Dim prevSch = emp.PrePeriodSchedule(d).Trim()
                If String.IsNullOrEmpty(prevSch) OrElse prevSch = "-" OrElse prevSch = SchedulerModuleV2.WeekendCode OrElse prevSch = SchedulerModuleV2.WeekendCode & "?" OrElse prevSch = "Fri" Then Exit While
                consecutiveCount += 1
                d -= 1
            End While
        End If


        ' Count forwards from current day
        Dim d1 = dayIdx + 1
        ' The forward walk stops at the end of the schedule and has no data beyond the period.
        While d1 < emp.Schedule.Length
            Dim sch = emp.Schedule(d1)
            If String.IsNullOrEmpty(sch) OrElse sch = "-" OrElse sch = SchedulerModuleV2.WeekendCode OrElse sch = SchedulerModuleV2.WeekendCode & "?" OrElse sch = "Fri" Then Exit While
            consecutiveCount += 1
            d1 += 1
        End While

        Return consecutiveCount
    End Function

End Module
