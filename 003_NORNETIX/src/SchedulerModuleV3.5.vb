Partial Public Module SchedulerModuleV3

    ' === CURRENT STAFF REFERENCE FOR SCORING ===

    ' ==========================================================================
    ' HJÆLPEFUNKTION: Tildel individuelle vagter med hourly spreading
    ' ==========================================================================
    ''' <summary>
    ''' Tildeler individuelle vagter dag for dag til kandidater sorteret efter score
    ''' </summary>
    Private Sub AssignIndividualShiftsWithSpreading(
        staff As List(Of EmployeeInfo),
        spec As FunctionSpec,
        weeks As Integer,
        masterPlan As MasterAllocationPlan,
        targetCountsPerDay As Integer(),
        patternRules As List(Of PatternRule),
        Optional isFirstPass As Boolean = True,
        Optional weekFilter As Integer = -1, ' -1 = alle uger, >= 0 = specifik uge
        Optional dayFilter As DayFilterMode = DayFilterMode.All,
        Optional r2Baseline As Dictionary(Of String, Decimal()) = Nothing, ' Baseline: weekly hours per emp
        Optional competencyLevel As Integer = -2)

        Dim totalDays = weeks * 7
        Dim passName = If(isFirstPass, "R1", "R2")
        Dim weekInfo = If(weekFilter >= 0, $" (Uge {weekFilter})", "")
        WriteToLogFile("")
        WriteToLogFile($"=== ASSIGN INDIVIDUAL: {spec.Name} [{passName}]{weekInfo} ===")
        WriteToLogFile($"  Spec.ID: {spec.ID}")

        ' Beregn dag-interval baseret på weekFilter
        Dim startDay As Integer = If(weekFilter >= 0, weekFilter * 7, 0)
        ' Clamps the last week to the schedule length. With weekFilter=2 and weeks=4 the range is
        ' days 14..20. A weekFilter past the last week gives an empty range.
        Dim endDay As Integer = If(weekFilter >= 0, Math.Min((weekFilter + 1) * 7 - 1, totalDays - 1), totalDays - 1)

        ' [BALANCEDAY] Check om denne vagt kræver BalanceDay (bruger timer i stedet for daglige targets)
        Dim isBalanceDayShift As Boolean = Not isFirstPass AndAlso spec.BalanceDay

        ' BalanceDay roterer startdagen ugevis (man-fre mønster)
        Dim filteredDayIndices As New List(Of Integer)
        If isBalanceDayShift AndAlso weekFilter >= 0 Then
            ' Rotation only applies to Monday to Friday, and the start shifts one weekday each
            ' week. Week 2 gives offset 2, so the order is Wed, Thu, Fri, Mon, Tue and then Sat,
            ' Sun, which is day indices 16,17,18,14,15,19,20. Days earlier in this list get first
            ' pick of candidates, so changing the order changes who is assigned.
            Dim rotateOffset As Integer = weekFilter Mod 5 '  0=Man, 1=Tir, 2=Ons, 3=Tor, 4=Fre
            Dim weekStart As Integer = weekFilter * 7
            For k As Integer = 0 To 4
                Dim actualDayOfWeek As Integer = (rotateOffset + k) Mod 5
                filteredDayIndices.Add(weekStart + actualDayOfWeek)
            Next
            filteredDayIndices.Add(weekStart + 5) ' Lørdag altid med
            filteredDayIndices.Add(weekStart + 6) ' Søndag altid med

            WriteToLogFile($"  BalanceDay rotation: uge {weekFilter}, rotateOffset={rotateOffset}, sekvens=[{String.Join(",", filteredDayIndices.Select(Function(d) d Mod 7))}]")
        Else
            ' Uden weekFilter eller ikke-BalanceDay: tilføj alle dage i intervallet
            For dayIndex = startDay To endDay
                filteredDayIndices.Add(dayIndex)
            Next
        End If

        ' DayFilter: Filter dage efter dagtype (WeekendOnly eller WeekdaysOnly)
        If dayFilter <> DayFilterMode.All Then
            Dim beforeCount = filteredDayIndices.Count
            ' Assumes day 0 of each week is Monday. WeekendOnly keeps offsets 4-6 (Fri-Sun) and
            ' WeekdaysOnly keeps 0-3 (Mon-Thu). Filtering after the rotation keeps the rotated
            ' order.
            filteredDayIndices = filteredDayIndices.Where(Function(d) If(dayFilter = DayFilterMode.WeekendOnly, d Mod 7 >= 4, d Mod 7 <= 3)).ToList()
            Dim filterLabel As String = If(dayFilter = DayFilterMode.WeekendOnly, "WeekendOnly (fre-søn)", "WeekdaysOnly (man-tor)")
            WriteToLogFile($"  DayFilter={filterLabel}: {filteredDayIndices.Count} dage (af {beforeCount})")
        End If

        ' Baseline bruges kun til BalanceDay-budgettet
        Dim balanceBaseline = If(isBalanceDayShift, r2Baseline, Nothing)

        For Each dayIndex In filteredDayIndices
            ' targetCountsPerDay is indexed by absolute day and must cover every index in
            ' filteredDayIndices.
            Dim target = targetCountsPerDay(dayIndex)
            If target > 0 Then
                ' Først beregn currentCount for dagen (inkl. faste vagter og allerede tildelte)
                Dim currentCount As Integer
                ' A competency level of 0 or more counts only this exact shift ID. The default -2
                ' counts any shift of the same function, so one person covers the function once.
                If competencyLevel >= 0 Then
                    ' [COMP] Per-shift-type tælling ved kompetenceniveau-filter
                    currentCount = staff.Where(Function(emp) emp.Schedule(dayIndex) = spec.ID).Count()
                Else
                    ' Funktionsniveau: En funktion = een person
                    currentCount = staff.Where(Function(emp) HasSameFunction(emp.Schedule(dayIndex), spec.ID)).Count()
                End If
                ' stillNeeded can be zero or negative. Normal shifts then skip the day, but
                ' BalanceDay shifts still assign, because hours rather than the daily target
                ' control them.
                Dim stillNeeded = target - currentCount

                ' Log dag-status for debug (altid for første uge, derefter kun når der mangler eller ved BalanceDay)
                If dayIndex < 7 OrElse stillNeeded > 0 OrElse isBalanceDayShift Then
                    WriteToLogFile($"  Dag {dayIndex}: needed={target}, currentCount={currentCount}, stillNeeded={stillNeeded}, isBalanceDay={isBalanceDayShift}")
                End If

                ' BalanceDay: Tildel alle med positive resterende timer, uanset daglig target
                If isBalanceDayShift OrElse stillNeeded > 0 Then
                    Dim maxAssignments = GetMaxAssignmentsForShiftType(spec, masterPlan, isFirstPass)

                    ' Find alle kandidater
                    Dim candidates As List(Of EmployeeInfo)
                    ' R1 is limited by the shift-type cap and CanHaveShift. BalanceDay only
                    ' requires an allowed day. Normal R2 is limited by the cap and a positive
                    ' weekly target.
                    If isFirstPass Then
                        ' R1: Alle medarbejdere der kan tage vagten (for master template)
                        candidates = staff.Where(Function(emp) GetAssignedCount(emp, spec) < maxAssignments AndAlso CanHaveShift(emp, spec, masterPlan, True)).ToList()
                    ElseIf isBalanceDayShift Then
                        ' BalanceDay: Alle med matchende tilladt dag
                        candidates = staff.Where(Function(emp) HasAllowedDay(emp, dayIndex)).ToList()
                    Else
                        ' Normal R2: Medarbejdere med positive timer i ugen med target > 0
                        candidates = staff.Where(Function(emp) GetAssignedCount(emp, spec) < maxAssignments AndAlso HasPositiveTargetThisWeek(emp, spec, dayIndex, masterPlan)).ToList()
                    End If

                    ' BalanceDay: Log antal kandidater
                    If isBalanceDayShift AndAlso dayIndex < 7 Then
                        WriteToLogFile($"    [BALANCEDAY] Dag {dayIndex}: {candidates.Count} kandidater (alle der kan tage vagten)")
                    End If

                    ' DIAGNOSTIK: Når der mangler personale, log preciserede udelukkelsesgrunde
                    If stillNeeded > 0 AndAlso candidates.Count < stillNeeded Then
                        WriteToLogFile($"    ⚠️ Kun {candidates.Count} kandidater for {stillNeeded} pladser!")

                        ' Diagnostik kun for 1. dag i hver uge (ikke alle 7 dage)
                        If isBalanceDayShift AndAlso dayIndex Mod 7 = 0 Then
                            ' Find medarbejdere med timer som ikke er kandidater
                            Dim staffWithHours = staff.Where(Function(emp) emp.HoursBalance > 0 AndAlso Not candidates.Contains(emp)).ToList()
                            If staffWithHours.Count > 0 Then
                                ' Kategorisér udelukkelsesgrunde
                                Dim withHours_NotEmployed = staffWithHours.Where(Function(emp) Not emp.IsEmployed).ToList()
                                ' These four lists split staffWithHours completely, so their
                                ' counts add up to staffWithHours.Count.
                                Dim withHours_NoComp = staffWithHours.Where(Function(emp) emp.IsEmployed AndAlso Not CanHaveShift(emp, spec, masterPlan, False)).ToList()
                                Dim withHours_DayOcc = staffWithHours.Where(Function(emp) emp.IsEmployed AndAlso CanHaveShift(emp, spec, masterPlan, False) AndAlso HasSameFunction(emp.Schedule(dayIndex), spec.ID)).ToList()
                                Dim withHours_Other = staffWithHours.Where(Function(emp) emp.IsEmployed AndAlso CanHaveShift(emp, spec, masterPlan, False) AndAlso Not HasSameFunction(emp.Schedule(dayIndex), spec.ID)).ToList()

                                WriteToLogFile($"    [DIAG] {staffWithHours.Count} medarbejdere har timer men er IKKE kandidater:")
                                WriteToLogFile($"      Årsag: Employed=False: {withHours_NotEmployed.Count}, NoCompetency: {withHours_NoComp.Count}, DayOccupied: {withHours_DayOcc.Count}, Other: {withHours_Other.Count}")

                                ' Log detaljer for "Other" - disse er de interessante
                                For Each emp In withHours_Other
                                    Dim isBlocked = IsBlockedByPreferences(emp, dayIndex, spec, False)
                                    Dim consec = CountConsecutiveWorkDays(emp, dayIndex)
                                    Dim weekIdx = dayIndex \ 7
                                    ' -1 in the log means the employee has no weekly hours for
                                    ' this week.
                                    Dim wH = If(emp.WeeklyAssignedHours IsNot Nothing AndAlso weekIdx < emp.WeeklyAssignedHours.Length, emp.WeeklyAssignedHours(weekIdx), -1D)
                                    WriteToLogFile($"      {emp.Name}: HoursBal={emp.HoursBalance:F1}, Blocked={isBlocked}, Consec={consec}/{emp.MaxConsecutiveShifts}, WeeklyH={wH:F1}")
                                Next

                                ' Log detaljer for "NotEmployed"
                                If withHours_NotEmployed.Count > 0 Then
                                    ' Only the first five names are logged to keep the log short.
                                    WriteToLogFile($"      [NotEmployed] {String.Join(", ", withHours_NotEmployed.Take(5).Select(Function(m) $"{m.Name}(Bal={m.HoursBalance:F0})"))}")
                                End If

                                ' Log detaljer for "NoCompetency"
                                If withHours_NoComp.Count > 0 Then
                                    WriteToLogFile($"      [NoCompetency] {String.Join(", ", withHours_NoComp.Take(5).Select(Function(m) $"{m.Name}(Bal={m.HoursBalance:F0})"))}")
                                End If
                            End If
                        End If
                    End If

                    If candidates.Count > 0 Then
                        ' [COMP] Level-match filter for præcis fordeling
                        If competencyLevel >= 0 Then
                            Dim levelFiltered = candidates.Where(
                                Function(c) SchedulerModuleV2.GetBestCompetencyLevelMatch(c, spec, dayIndex) = competencyLevel).ToList()
                            ' An exact level match wins. Higher levels are used only if none match
                            ' exactly and the spec allows fallback. If the list ends up empty,
                            ' Continue For moves on to the next day.
                            If levelFiltered.Count > 0 Then
                                candidates = levelFiltered
                            ElseIf spec.AllowCompetencyFallback Then
                                ' Fallback: tillad kandidater med højere qualLevel
                                Dim higherLevelCandidates = candidates.Where(
                                    Function(c) SchedulerModuleV2.GetBestCompetencyLevelMatch(c, spec, dayIndex) > competencyLevel).ToList()
                                If higherLevelCandidates.Count > 0 Then
                                    candidates = higherLevelCandidates
                                    WriteToLogFile($"    → Fallback: {candidates.Count} kandidater med højere kvalifikation for niveau {competencyLevel} på dag {dayIndex}")
                                Else
                                    candidates = levelFiltered ' behold tom liste
                                End If
                            Else
                                candidates = levelFiltered
                            End If
                            ' [COMP] 1B: Skip hvis der ikke er kandidater med korrekt niveau
                            If candidates.Count = 0 Then Continue For
                        End If

                        ' Sortér kandidater efter score i FALDENDE rækkefølge
                        Dim sortedCandidates = candidates.OrderByDescending(Function(c) CalculateIndividualScore(c, spec, dayIndex, masterPlan, isFirstPass, r2Baseline)).ThenBy(Function(c) c.ID).ToList()

                        ' Candidates are sorted by CalculateIndividualScore, which is recomputed
                        ' for each day, with ties broken by ID, so runs repeat in the same order.
                        ' The first candidates that pass get the slots.
                        Dim assignedThisRound = 0
                        Dim rejectedByCanAssign = 0
                        Dim isSecondPass As Boolean = Not isFirstPass
                        Dim skippedByWeeklyBudget = 0

                        ' Normal shifts stop once stillNeeded people are assigned. BalanceDay
                        ' walks the whole list and relies on the weekly budget and
                        ' CanAssignShiftV3 to limit it.
                        For Each emp In sortedCandidates
                            ' BalanceDay: Ingen cap på antal — bruger timer til at styre
                            If Not isBalanceDayShift AndAlso assignedThisRound >= stillNeeded Then Exit For

                            ' ===== BalanceDay: Spring over hvis ugens budget allerede er brugt =====
                            If isBalanceDayShift AndAlso balanceBaseline IsNot Nothing Then
                                Dim weekIdx = dayIndex \ 7
                                ' Without weekly hours the schedule is treated as 16 weeks.
                                ' remWeeks is at least 1, so the division below never divides by
                                ' zero.
                                Dim wCount = If(emp.WeeklyAssignedHours IsNot Nothing, emp.WeeklyAssignedHours.Length, 16)
                                Dim remWeeks = Math.Max(1, wCount - weekIdx)
                                ' Nuværende timer for denne uge
                                Dim r1Used As Decimal = 0
                                If emp.WeeklyAssignedHours IsNot Nothing AndAlso weekIdx < emp.WeeklyAssignedHours.Length Then
                                    r1Used = emp.WeeklyAssignedHours(weekIdx)
                                End If
                                ' Baseline-timer for denne uge
                                Dim r2Used As Decimal = 0
                                If balanceBaseline.ContainsKey(emp.ID) AndAlso weekIdx < balanceBaseline(emp.ID).Length Then
                                    r2Used = balanceBaseline(emp.ID)(weekIdx)
                                End If
                                ' addedHours is the hours added this week beyond the baseline.
                                ' With HoursBalance=24, 16 weeks and weekIdx=4, the per-week
                                ' budget is 24/12=2, so an employee already 2 or more hours above
                                ' baseline is skipped.
                                Dim addedHours = r1Used - r2Used
                                ' Vurder: Hvis tilvækst >= resterende kapacitet pr. uge
                                Dim budgetPerWeek = emp.HoursBalance / remWeeks
                                ' A zero or negative balance gives no budget, and then the
                                ' employee is never skipped here.
                                If addedHours >= budgetPerWeek AndAlso budgetPerWeek > 0D Then
                                    skippedByWeeklyBudget += 1
                                    Continue For
                                End If
                            End If

                            ' CanAssignShiftV3 is the final gate. Each rejection is counted only
                            ' for the log.
                            If CanAssignShiftV3(emp, spec, dayIndex, False, isSecondPass, isFirstPass) Then
                                ' Tildel vagt
                                AssignShift(emp, spec, dayIndex, patternRules)
                                assignedThisRound += 1
                                WriteToLogFile($"    → Tildelt til: {emp.Name}")
                            Else
                                rejectedByCanAssign += 1
                            End If
                        Next

                        ' Log overspringninger og afvisninger
                        If skippedByWeeklyBudget > 0 Then
                            WriteToLogFile($"    ({skippedByWeeklyBudget} sprunget over pga. ugentligt budget)")
                        End If
                        If rejectedByCanAssign > 0 Then
                            WriteToLogFile($"    (CanAssignShiftV3 afviste {rejectedByCanAssign} kandidater)")
                        End If

                        If assignedThisRound > 0 Then
                            ' The total is the count before this round plus the new assignments,
                            ' and does not recount the staff.
                            WriteToLogFile($"    Resultat: Tildelt {assignedThisRound} nye (total nu: {currentCount + assignedThisRound})")
                        End If
                    End If
                End If
            End If
        Next

    End Sub

    ' ==========================================================================
    ' GROUP-BASED STAFFING: Building Blocks
    ' ==========================================================================

    ''' <summary>
    ''' Henter dagsgrupper for en funktion
    ''' </summary>
    Private Function GetDayGroups(spec As FunctionSpec, weeks As Integer) As List(Of List(Of Integer))
        Dim groups As New List(Of List(Of Integer))

        ' Each DayGroups entry holds offsets from the start of a week and is repeated for every
        ' week. For example, {4,5,6} in week 2 gives days 18,19,20. Groups are ordered by week,
        ' then by definition order.
        If spec.DayGroups IsNot Nothing AndAlso spec.DayGroups.Length > 0 Then
            For weekIndex = 0 To weeks - 1
                For Each groupDefinition In spec.DayGroups
                    Dim group As New List(Of Integer)
                    For Each relativeDayIndex In groupDefinition
                        Dim absoluteDayIndex = weekIndex * 7 + relativeDayIndex
                        group.Add(absoluteDayIndex)
                    Next
                    groups.Add(group)
                Next
            Next
        Else
            ' Default: Hver weekend er en gruppe
            For weekIndex = 0 To weeks - 1
                ' With no groups defined, each Saturday and Sunday pair forms a group, e.g. week 1
                ' gives days 12 and 13.
                groups.Add(New List(Of Integer) From {weekIndex * 7 + 5, weekIndex * 7 + 6}) ' Lør-Søn
            Next
        End If

        Return groups
    End Function

    ''' <summary>
    ''' Henter Needed for en gruppe (maksimum af alle dage i gruppen)
    ''' </summary>
    Private Function GetNeededCountForGroup(group As List(Of Integer), targetCountsPerDay As Integer()) As Integer
        ' An empty group returns 0 because Max on an empty sequence would throw.
        If group.Count = 0 Then Return 0
        ' The group needs as many people as its busiest day. Targets 2 and 3 give 3.
        Return group.Max(Function(dayIndex) targetCountsPerDay(dayIndex))
    End Function

    ' ==========================================================================
    ' GROUP-BASED STAFFING: Individual Constraint Checks
    ' ==========================================================================

    ''' <summary>
    ''' Henter alle kandidater der kan tage vagten på alle dage i gruppen
    ''' </summary>
    Private Function GetCandidatesForBlock(
        staff As List(Of EmployeeInfo),
        spec As FunctionSpec,
        group As List(Of Integer),
        masterPlan As MasterAllocationPlan,
        weekIndex As Integer,
        Optional isFirstPass As Boolean = True,
        Optional competencyLevel As Integer = -2,
        Optional exactMatchOnly As Boolean = True) As List(Of EmployeeInfo)

        Dim isSecondPass As Boolean = Not isFirstPass
        Dim maxAssignments = GetMaxAssignmentsForShiftType(spec, masterPlan, isFirstPass)
        Dim isBalanceDayShift As Boolean = isSecondPass AndAlso spec.BalanceDay

        ' BalanceDay: ekstra timer-slack for blokken
        Dim totalHoursInGroup As Decimal = If(isSecondPass AndAlso spec.BalanceDay, 16D, 0D)

        Dim isLongBreak As Boolean
        Dim candidates As List(Of EmployeeInfo)
        Dim debugReasonCounts As Dictionary(Of String, Integer)

        ' DEBUG: Log for uge 3+
        If weekIndex >= 3 AndAlso group.Count > 0 Then
            ' Requires a non-empty staff list. The week count comes from the first employee's
            ' schedule, rounded up to whole weeks.
            Dim weekCount As Integer = CInt(Math.Ceiling(staff.First().Schedule.Length / 7))
            ' With maxAssignments=8 over 4 weeks this gives ceil(2)+1=3 per week.
            Dim maxPerWeek As Integer = If(weekCount > 1, CInt(Math.Ceiling(CDbl(maxAssignments) / weekCount)) + 1, maxAssignments)
            Dim hasWeekend As Boolean = group.Any(Function(dayIndex) (dayIndex Mod 7) = 5 OrElse (dayIndex Mod 7) = 6)
            WriteToLogFile($"    [DEBUG-BLOCK] {spec.Name}: weekend={hasWeekend}, maxAllowed={maxAssignments}, maxPerWeek={maxPerWeek}, week={weekIndex}/{weekCount}")
        End If

        isLongBreak = isSecondPass AndAlso spec.BalanceDay

        candidates = New List(Of EmployeeInfo)
        debugReasonCounts = New Dictionary(Of String, Integer) From {
            {"MaxCap", 0}, {"NoQuota", 0}, {"HoursLimit", 0}, {"CanAssign", 0}, {"NoNeedHours", 0}
        }

        For Each emp In staff
            ' 0. BalanceDay: Skip hvis medarbejderen ikke har positive timer resterende
            If isLongBreak AndAlso emp.HoursBalance <= 0 Then
                debugReasonCounts("NoNeedHours") += 1
                Continue For
            End If

            ' 1. Max antal af denne vagttype for normale (ikke-BalanceDay) specs
            If Not isBalanceDayShift AndAlso GetAssignedCount(emp, spec) >= maxAssignments Then
                debugReasonCounts("MaxCap") += 1
                Continue For
            End If

            ' 1b. Begrænsning pr. uge for weekend-grupper
            Dim hasWeekend As Boolean = group.Any(Function(dayIndex) (dayIndex Mod 7) = 5 OrElse (dayIndex Mod 7) = 6)
            Dim weekCount As Integer = CInt(Math.Ceiling(staff.First().Schedule.Length / 7))

            ' The per-week cap applies only to groups containing Saturday or Sunday in multi-week
            ' schedules. Its rejections are also counted under MaxCap.
            If hasWeekend AndAlso weekCount > 1 Then
                Dim maxPerWeek As Integer = CInt(Math.Ceiling(CDbl(maxAssignments) / weekCount)) + 1
                If GetAssignedCountForWeek(emp, spec, weekIndex) >= maxPerWeek Then
                    debugReasonCounts("MaxCap") += 1
                    Continue For
                End If
            End If

            ' 2. Mangler kvote?
            If Not isSecondPass AndAlso GetRemainingQuota(emp, spec, masterPlan) <= 0 Then
                debugReasonCounts("NoQuota") += 1
                Continue For
            End If

            ' Total timer cap (mål + slack)
            If isSecondPass AndAlso emp.TotalAssignedHours >= (emp.TargetHoursTotal + emp.HourSlackTotal + totalHoursInGroup) Then
                debugReasonCounts("HoursLimit") += 1
                Continue For
            End If

            ' 3. Kan tage vagten på ALLE dage i gruppen?
            Dim canAssignAll = True
            ' Every day in the group must pass. The check stops at the first day that fails.
            For Each dayIndex In group
                If Not CanAssignShiftV3(emp, spec, dayIndex, False, isSecondPass, isFirstPass) Then
                    canAssignAll = False
                    Exit For
                End If
            Next

            If Not canAssignAll Then
                debugReasonCounts("CanAssign") += 1
                Continue For
            End If

            ' [COMP] 3B: Kompetenceniveau-filter
            If competencyLevel >= 0 AndAlso group.Count > 0 Then
                ' The level is read from the first day of the group only. Without exactMatchOnly,
                ' any level from 0 up to competencyLevel is accepted, and negative levels are
                ' excluded. These rejections are not counted in debugReasonCounts, so the logged
                ' totals can be below the staff count.
                Dim empLevel = SchedulerModuleV2.GetBestCompetencyLevelMatch(emp, spec, group(0))
                If exactMatchOnly Then
                    If empLevel <> competencyLevel Then Continue For
                Else
                    If empLevel < 0 OrElse empLevel > competencyLevel Then Continue For
                End If
            End If


            ' 4. Alle checks bestået - tilføj som kandidat
            candidates.Add(emp)
        Next

        ' DEBUG: Log afvisningsgrunde (uge 3+) når ingen kandidater blev fundet
        If weekIndex >= 3 AndAlso candidates.Count = 0 Then
            WriteToLogFile($"    [DEBUG-BLOCK] AFVIST: MaxCap={debugReasonCounts("MaxCap")}, NoQuota={debugReasonCounts("NoQuota")}, HoursLimit={debugReasonCounts("HoursLimit")}, CanAssign={debugReasonCounts("CanAssign")}, NoNeedHours={debugReasonCounts("NoNeedHours")} (total staff={staff.Count})")
        End If

        ' DEBUG: Log antal BalanceDay-kandidater
        If isLongBreak AndAlso candidates.Count > 0 Then
            WriteToLogFile($"    [BALANCEDAY-BLOCK] {candidates.Count} kandidater der mangler timer")
        End If

        Return candidates
    End Function

    ' ==========================================================================
    ' Scoring Functions
    ' ==========================================================================

    ''' <summary>
    ''' Beregner score for en kandidat
    ''' </summary>
    Private Function CalculateCandidateScore(
        emp As EmployeeInfo,
        spec As FunctionSpec,
        group As List(Of Integer),
        masterPlan As MasterAllocationPlan,
        weekIndex As Integer,
        Optional isFirstPass As Boolean = True) As Double

        Dim score As Double = 0

        ' 1. Vindue (IN-WINDOW): +100 - SKIP for BalanceDay
        Dim isBalanceDayShift As Boolean = Not isFirstPass AndAlso spec.BalanceDay
        ' BalanceDay scoring skips window, quota, heavy-load, fairness and weekend terms and is
        ' driven by hours.
        If Not isBalanceDayShift AndAlso IsInCorrectWindow(emp, spec, weekIndex, masterPlan) Then
            score += 100
        End If

        ' 2. Masterplan-kvote: +50 pr. vagt bagud i forhold til forventet - SKIP for BalanceDay
        Dim remainingQuota = GetRemainingQuota(emp, spec, masterPlan)
        Dim assignedCount = GetAssignedCount(emp, spec)
        Dim totalQuota = If(masterPlan.Quotas.ContainsKey(emp.ID) AndAlso masterPlan.Quotas(emp.ID).ContainsKey(spec.ID),
        masterPlan.Quotas(emp.ID)(spec.ID), 0)

        If Not isBalanceDayShift AndAlso totalQuota > 0 Then
            ' Depends on _currentStaff being set and non-empty. The expected share grows linearly
            ' by week: weekIndex=1 of 4 weeks with quota 8 expects 4, and 3 assigned adds +50.
            Dim expectedSoFar As Double = (weekIndex + 1) / (_currentStaff.First().Schedule.Length \ 7) * totalQuota
            score += (expectedSoFar - assignedCount) * 50
        End If

        ' 3. Heavy load spreading: -20 pr. heavy vagt i denne uge - SKIP for BalanceDay
        If Not isBalanceDayShift Then
            Dim weeklyHeavyCount As Integer = If(emp.WeeklyHeavyShiftCount IsNot Nothing AndAlso weekIndex < emp.WeeklyHeavyShiftCount.Length,
                                                  emp.WeeklyHeavyShiftCount(weekIndex), 0)
            ' Each heavy shift already in this week costs 20, spreading heavy load across weeks.
            score -= weeklyHeavyCount * 20
        End If

        ' 5. Vagt-type fairness: Medarbejdere der har fået færre af denne specifikke vagttype prioriteres
        ' SKIP for BalanceDay - de styres udelukkende af timer
        If Not isBalanceDayShift Then
            If totalQuota > 0 Then
                ' Penalizes the fraction of the quota already used: 2 of 8 costs 75. Without a
                ' quota every assigned shift of this type costs 300.
                score -= CInt((assignedCount / totalQuota) * 300)
            Else
                score -= assignedCount * 300
            End If
        End If

        ' 6. Timer balance
        ' For BalanceDay: HØJ vægtning (timer afgør)
        ' For andre: MODERAT vægtning
        Dim fteScoreCalc As Decimal = emp.HoursBalance
        If isBalanceDayShift Then
            ' For BalanceDay hours dominate: a balance of 7.5 adds 750, while other shifts add
            ' only half the balance.
            score += CDbl(fteScoreCalc * 100D) ' HØJ vægtning for BalanceDay - timer er primær
        Else
            score += CDbl(fteScoreCalc) * 0.5 ' MODERAT vægtning
        End If

        ' 7. Weekend-justering: WeekendBlockedRatio * 150 for weekend-grupper
        Dim WeekendPenalty As Double = 0
        If Not isBalanceDayShift AndAlso group.Any(Function(dayIndex) (dayIndex Mod 7) = 5 OrElse (dayIndex Mod 7) = 6) Then
            If emp.WeekendBlockedRatio > 0 Then
                ' The weekend ratio raises the score for weekend groups: a ratio of 0.4 adds 60.
                WeekendPenalty = emp.WeekendBlockedRatio * 150
                score += WeekendPenalty
            End If
        End If


        Return score
    End Function

End Module
