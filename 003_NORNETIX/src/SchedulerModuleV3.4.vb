Partial Public Module SchedulerModuleV3

    ' ========== FORDEL/SPREDNING HELPER-METODER (V3) ==========

    ''' <summary>
    ''' Fordel vagter jævnt: Runde 1 tildeler op til Min pr. ugedag, Runde 2 op til Max.
    ''' Ved kompetencekrav bygges dækningen op niveau for niveau, derefter fyldes op med grundkompetence.
    ''' Ved WeekFilter: Kun grupper indeholdende valgt uge tildeles.
    ''' </summary>
    Private Sub AssignShiftsWithSpreading(
        staff As List(Of SchedulerModuleV2.EmployeeInfo),
        spec As SchedulerModuleV2.FunctionSpec,
        weeks As Integer,
        masterPlan As MasterAllocationPlan,  ' v2.0: Master plan constraint
        patternRules As List(Of SchedulerModuleV2.PatternRule),  ' v2.1: Pattern rules for arbejdsmønster
        Optional isFirstPass As Boolean = True,
        Optional weekFilter As Integer = -1,
        Optional dayFilter As DayFilterMode = DayFilterMode.All,
        Optional r2Baseline As Dictionary(Of String, Decimal()) = Nothing)

        Dim daysCount = weeks * 7
        Dim passName = If(isFirstPass, "Runde 1 (Min)", "Runde 2 (Max)")
        Console.WriteLine($"{vbCrLf}═══ FORDELER: {spec.Name} [{passName}] ═══")

        ' Runde 2 screens with the alignment check instead of the normal one, so staff who are
        ' full by the normal rule can still take shifts here.
        Dim eligibleStaff = If(
            isFirstPass,
            staff.Where(Function(e) CanReceiveMoreShifts(e)).ToList(),
            staff.Where(Function(e) CanReceiveMoreShiftsForAlignment(e)).ToList()
        )

        ' This is for logging only and does not change who is eligible. It uses the normal check
        ' in both rounds, so in Runde 2 it can list staff who are still eligible.
        Dim filtered = staff.Where(Function(e) Not CanReceiveMoreShifts(e)).ToList()
        If filtered.Count > 0 Then
            For Each emp In filtered
                Dim maxH = emp.TargetHoursTotal + emp.HourSlackTotal
                WriteToLogFile(String.Format("  [FILTRERET] {0}: TotalAssigned={1:F1}, Target={2:F1}, Slack={3:F1}, Max={4:F1}", emp.Name, emp.TotalAssignedHours, emp.TargetHoursTotal, emp.HourSlackTotal, maxH))
            Next
        End If

        WriteToLogFile($"  EligibleStaff: {eligibleStaff.Count}/{staff.Count}")

        ' Returning here skips every competency level and the fill-up step, so nothing is assigned
        ' for this spec in this round.
        If eligibleStaff.Count = 0 Then
            Console.WriteLine($"  → Ingen medarbejdere tilgængelige for {passName}")
            Return
        End If

        ' Runde 1 (kvote/min): Tildel til Min pr. ugedag.
        ' Runde 2 (fyld): Op til Max pr. ugedag.
        Dim targetCountsPerDay(daysCount - 1) As Integer

        ' Sæt målværdi per dag
        For i = 0 To daysCount - 1
            ' The weekday index wraps at the length of the Max array, or the Min array, or 7. With
            ' 7-entry arrays, day 9 maps to index 2. A shorter array leaves later days at a target
            ' of 0.
            Dim weekdayIndex = i Mod If(spec.MaxCountsPerWeekday IsNot Nothing, spec.MaxCountsPerWeekday.Length, If(spec.MinCountsPerWeekday IsNot Nothing, spec.MinCountsPerWeekday.Length, 7))

            ' In Runde 1 a day with no Min entry takes Max instead. In Runde 2 a day with no Max
            ' entry stays at 0 and gets no new shifts.
            If isFirstPass Then
                ' PASS 1: Brug Min (hårdt krav)
                If spec.MinCountsPerWeekday IsNot Nothing AndAlso weekdayIndex < spec.MinCountsPerWeekday.Length Then
                    targetCountsPerDay(i) = spec.MinCountsPerWeekday(weekdayIndex)
                ElseIf spec.MaxCountsPerWeekday IsNot Nothing AndAlso weekdayIndex < spec.MaxCountsPerWeekday.Length Then
                    ' Hvis Min mangler, brug Max som fallback
                    targetCountsPerDay(i) = spec.MaxCountsPerWeekday(weekdayIndex)
                End If
            Else
                ' PASS 2: Brug Max
                If spec.MaxCountsPerWeekday IsNot Nothing AndAlso weekdayIndex < spec.MaxCountsPerWeekday.Length Then
                    targetCountsPerDay(i) = spec.MaxCountsPerWeekday(weekdayIndex)
                End If
            End If
        Next

        ' === KOMPETENCETRAPPE FOR MINIMUMSDÆKNING ===
        ' Trin 1: For hvert kompetenceniveau tildeles op til den samlede niveau-kvote (begrænset af dagens mål)
        ' Trin 2: Tildel til fuld dagskvote (grundkompetence)
        If spec.CompetencyLevelRequirements IsNot Nothing AndAlso spec.CompetencyLevelRequirements.Count > 0 Then
            ' Trin 1: Stige-tildeling per kompetenceniveau
            Dim cumulativeTarget As Integer = 0
            For lvl = 0 To spec.CompetencyLevelRequirements.Count - 1
                ' Level quotas accumulate. With RequiredCount 2 and then 1, level 0 aims for 2 per
                ' day and level 1 aims for 3.
                cumulativeTarget += spec.CompetencyLevelRequirements(lvl).RequiredCount

                ' Begræns af dagens mål
                Dim phase1Targets(daysCount - 1) As Integer
                For d = 0 To daysCount - 1
                    ' The day target caps each level's quota. A cumulative 3 on a day with target
                    ' 2 gives 2.
                    phase1Targets(d) = Math.Min(cumulativeTarget, targetCountsPerDay(d))
                Next

                Console.WriteLine($"  [KOMPETENCE] Phase 1 level {lvl}: target={cumulativeTarget}/dag, kompetence={spec.CompetencyLevelRequirements(lvl).CompetencyId}")
                WriteToLogFile($"  [KOMPETENCE] Phase 1 level {lvl}: target={cumulativeTarget}/dag, kompetence={spec.CompetencyLevelRequirements(lvl).CompetencyId}")

                ' Every level works on the same eligible list. Blocks from earlier levels count as
                ' already placed in later levels and in the fill-up.
                If spec.PairShift Then
                    AssignPairShiftWithSpreading(eligibleStaff, spec, weeks, masterPlan, phase1Targets, patternRules, isFirstPass, weekFilter, dayFilter, lvl)
                Else
                    AssignIndividualShiftsWithSpreading(eligibleStaff, spec, weeks, masterPlan, phase1Targets, patternRules, isFirstPass, weekFilter, dayFilter, r2Baseline, lvl)
                End If
            Next

            ' Trin 2: Grundkompetence op til fuld dagskvote
            Console.WriteLine("  [KOMPETENCE] Phase 2: Fyld op med grundkompetence")
            WriteToLogFile("  [KOMPETENCE] Phase 2: Fyld op med grundkompetence")

            If spec.PairShift Then
                ' -1 marks the fill-up after the ladder and -2 marks a spec without competency
                ' requirements. Both are below 0, so coverage counts every block holder.
                AssignPairShiftWithSpreading(eligibleStaff, spec, weeks, masterPlan, targetCountsPerDay, patternRules, isFirstPass, weekFilter, dayFilter, -1)
            Else
                AssignIndividualShiftsWithSpreading(eligibleStaff, spec, weeks, masterPlan, targetCountsPerDay, patternRules, isFirstPass, weekFilter, dayFilter, r2Baseline, -1)
            End If
        Else
            ' Ingen kompetencekrav → Normal tildeling med fuld dagskvote
            If spec.PairShift Then
                AssignPairShiftWithSpreading(eligibleStaff, spec, weeks, masterPlan, targetCountsPerDay, patternRules, isFirstPass, weekFilter, dayFilter, -2)
            Else
                AssignIndividualShiftsWithSpreading(eligibleStaff, spec, weeks, masterPlan, targetCountsPerDay, patternRules, isFirstPass, weekFilter, dayFilter, r2Baseline, -2)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tildeler pair-skift med spredning: hele blokke pr. person.
    ''' Et competencyLevel på 0 eller derover filtrerer kandidater efter kompetencestigen,
    ''' så minimumsdækningen bygges op niveau for niveau.
    ''' </summary>
    Private Sub AssignPairShiftWithSpreading(
        staff As List(Of SchedulerModuleV2.EmployeeInfo),
        spec As SchedulerModuleV2.FunctionSpec,
        weeks As Integer,
        masterPlan As MasterAllocationPlan,
        targetCountsPerDay() As Integer,
        patternRules As List(Of SchedulerModuleV2.PatternRule),
        Optional isFirstPass As Boolean = True,
        Optional weekFilter As Integer = -1,
        Optional dayFilter As DayFilterMode = DayFilterMode.All,
        Optional competencyLevel As Integer = -2)

        Dim weekAppendix = If(weekFilter >= 0, $" (Uge {weekFilter})", "")
        Dim passName = If(isFirstPass, "R1", "R2")

        ' BalanceDay kun i Runde 2
        Dim shouldBalance = (Not isFirstPass) AndAlso spec.BalanceDay

        ' v2.1: PairShift forklaring baseret på runde
        Dim passDesc As String
        If isFirstPass Then
            passDesc = "1 - kvota"
        Else
            passDesc = "2 - fyld op"
        End If

        WriteToLogFile("")
        WriteToLogFile($"=== ASSIGN PAIRSHIFT: {spec.Name} [{passName}]{weekAppendix} ===")
        WriteToLogFile($"  Spec.ID: {spec.ID}")
        WriteToLogFile($"  PairShift=True: Tildeler HELE blokke (Runde {passDesc})")
        If shouldBalance Then
            WriteToLogFile("  BalanceDay=True: Alle der mangler timer får blokke")
        End If

        If weekFilter >= 0 Then
            Console.WriteLine($"  PairShift=True [{passName}]: Uge {weekFilter} - {spec.Name}")
        Else
            Console.WriteLine($"  PairShift=True [{passName}]: Tildeler HELE blokke")
        End If

        ' Hent dag-grupper og evt. filtrer efter uge og dagtype
        Dim dayGroups = GetDayGroups(spec, weeks)

        ' "Kun weekend-vagt"-checkbox: Kun grupper med lørdag eller søndag
        If AutoStart.CheckBoxOnlyWeekendShift IsNot Nothing AndAlso AutoStart.CheckBoxOnlyWeekendShift.Checked Then
            Dim before = dayGroups.Count
            ' Day index mod 7 values 5 and 6 are Saturday and Sunday, as the checkbox comment
            ' says. A group is kept if it touches either day.
            dayGroups = dayGroups.Where(Function(g) g.Any(Function(dayIdx) dayIdx Mod 7 = 5 OrElse dayIdx Mod 7 = 6)).ToList()
            WriteToLogFile($"  OnlyWeekendShift=True: Filtreret fra {before} til {dayGroups.Count} weekend-grupper")
            Console.WriteLine($"  OnlyWeekendShift=True: Kun {dayGroups.Count} weekend-grupper (af {before})")
        End If

        ' Filtrer til grupper der indeholder den valgte uge
        If weekFilter >= 0 Then
            ' A group is kept if any of its days falls in the chosen week. A block that crosses a
            ' week boundary is therefore handled in both weeks' runs. Day 9 \ 7 = 1.
            dayGroups = dayGroups.Where(Function(group) group.Any(Function(dayIdx) dayIdx \ 7 = weekFilter)).ToList()
            WriteToLogFile($"  WeekFilter={weekFilter}: {dayGroups.Count} grupper for denne uge")
        End If

        If dayFilter <> DayFilterMode.All Then
            Dim beforeDayFilter = dayGroups.Count
            Select Case dayFilter
                Case DayFilterMode.WeekendOnly
                    ' WeekendOnly already includes mod-7 value 4. WeekdaysOnly keeps only groups
                    ' lying entirely below 4, so each group matches exactly one of the two
                    ' filters.
                    dayGroups = dayGroups.Where(Function(g) g.Any(Function(dIdx) (dIdx Mod 7) >= 4)).ToList()
                    WriteToLogFile($"  DayFilter=WeekendOnly: {dayGroups.Count} grupper (af {beforeDayFilter})")
                Case DayFilterMode.WeekdaysOnly
                    dayGroups = dayGroups.Where(Function(g) g.All(Function(dIdx) (dIdx Mod 7) < 4)).ToList()
                    WriteToLogFile($"  DayFilter=WeekdaysOnly: {dayGroups.Count} grupper (af {beforeDayFilter})")
            End Select
        End If

        For Each dayIndices In dayGroups
            Dim needed = GetNeededCountForGroup(dayIndices, targetCountsPerDay)
            If needed <= 0 Then Continue For

            ' The week is taken from the group's first day and is passed to the candidate lookup.
            ' A spanning group counts toward the week it starts in.
            Dim weekNum = dayIndices.First() \ 7

            ' Find det højeste antal der allerede har blokken på en af gruppens dage
            Dim alreadyCount As Integer = 0
            For Each dayIdx In dayIndices
                Dim countOnDay As Integer

                ' On a ladder level, only holders with the competency at that level count toward
                ' coverage.
                If competencyLevel >= 0 Then
                    ' Kun tæl personer med kompetence på dette niveau
                    countOnDay = staff.Where(Function(emp) emp.HasBlockOnDate(dayIdx, spec.ID) AndAlso emp.HasCompetencyAtLevelWithFallback(spec, dayIdx, competencyLevel)).Count()
                Else
                    countOnDay = staff.Where(Function(emp) emp.HasBlockOnDate(dayIdx, spec.ID)).Count()
                End If

                ' Coverage is the highest count on any day of the group, not the lowest. With
                ' counts 2 and 1 and needed 2, the group counts as covered.
                If countOnDay > alreadyCount Then alreadyCount = countOnDay
            Next
            Dim stillNeeded = needed - alreadyCount

            WriteToLogFile($"  Uge {weekNum}: needed={needed}, alreadyAssigned={alreadyCount}, stillNeeded={stillNeeded}, isBalanceDay={shouldBalance}")

            ' In balance mode the group is still processed when already covered, and stillNeeded
            ' may be zero or negative.
            If Not shouldBalance AndAlso stillNeeded <= 0 Then
                WriteToLogFile("    → Springer over (allerede dækket)")
                Continue For
            End If

            ' Brug competencyLevel til at filtrere kandidater ud fra kompetencestigen
            Dim candidates = GetCandidatesForBlock(staff, spec, dayIndices, masterPlan, weekNum, isFirstPass, competencyLevel, True)

            ' Fallback: Kandidater uden det strenge kompetencefilter
            If candidates.Count = 0 AndAlso competencyLevel >= 0 AndAlso spec.AllowCompetencyFallback Then
                candidates = GetCandidatesForBlock(staff, spec, dayIndices, masterPlan, weekNum, isFirstPass, competencyLevel, False)
                If candidates.Count > 0 Then
                    WriteToLogFile($"    → Fallback: {candidates.Count} kandidater med højere kvalifikation for niveau {competencyLevel}")
                End If
            End If

            If candidates.Count = 0 Then
                WriteToLogFile("    → Ingen kandidater for blok")
                Console.WriteLine($"    Uge {weekNum}: Ingen kandidater for blok")
                Continue For
            End If

            ' v2.1: Sorter kandidater efter prioritet, derefter ID
            Dim sortedCandidates = candidates.OrderByDescending(Function(e) CalculateCandidateScore(e, spec, dayIndices, masterPlan, weekNum, isFirstPass)).ThenBy(Function(e) e.ID).ToList()

            Dim isSecondPass = Not isFirstPass
            Dim assignedInThisWeek = 0

            For Each baseCandidate In sortedCandidates
                ' Ved BalanceDay: Tildel så længe der er kandidater (ingen grænse)
                ' Ellers: Tildel til stillNeeded
                If Not shouldBalance AndAlso assignedInThisWeek >= stillNeeded Then Exit For

                ' A rejected candidate is skipped and the next one is tried. The week can
                ' therefore end below stillNeeded even when candidates exist.
                If CanAssignBlock(baseCandidate, spec, dayIndices, isSecondPass, masterPlan, isFirstPass) Then
                    AssignBlock(baseCandidate, spec, dayIndices, patternRules)
                    assignedInThisWeek += 1
                    WriteToLogFile($"    → Tildelt til: {baseCandidate.Name}")
                    Console.WriteLine($"    Uge {weekNum}: {baseCandidate.Name} får blok ({String.Join(",", dayIndices.Select(Function(d) DOW(d)))})")
                End If
            Next

            ' Log slutresultat for denne uge
            If assignedInThisWeek > 0 Then
                WriteToLogFile($"    Resultat: Tildelt {assignedInThisWeek} nye (total nu: {alreadyCount + assignedInThisWeek})")
            End If

            ' Advar hvis vi ikke kunne dække hele behovet
            If assignedInThisWeek < stillNeeded Then
                WriteToLogFile($"    ⚠️ Kun {assignedInThisWeek}/{stillNeeded} tildelt")
                Console.WriteLine($"    ⚠️ Uge {weekNum}: Kun {assignedInThisWeek}/{stillNeeded} tildelt")
            End If
        Next
    End Sub

End Module
