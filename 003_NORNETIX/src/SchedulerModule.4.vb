' Builds a multi-week shift schedule for all staff in place. It clears each employee's per-run
' state, reserves every Saturday and Sunday as TentativeBF, then plans each week function by
' function: a pair function goes to one person across all its need days, and a single function is
' filled day by day from the best-ranked eligible person. One Coverage object is created once and
' passed to Assign, ForceBF and every later repair pass, so they all work against the same
' remaining need. After the week loop the reservations become BF, and the conversion, NormalizeBF,
' RefillCoveragePriority and AutoFixCoverageAware sequence runs twice before the weekend,
' transition and hour-balancing passes and the reports. Day index w*7+d is weekday d of week w,
' where d = 0 is Monday and d = 5 and 6 are the weekend.
Option Strict Off

Partial Module SchedulerModule

    Public Sub ScheduleAll(staff As List(Of EmployeeInfo),
                       specs As List(Of FunctionSpec),
                       patternRules As List(Of PatternRule),
                       weeks As Integer)

        ' Length of the day-indexed arrays the plan works over, used below to keep the forced BF
        ' after a pair inside the plan; for example 4 weeks gives 28 days, indices 0 to 27.
        Dim totalDays As Integer = weeks * 7
        ' --- Komplet reset af state inkl. FunctionAssigned
        For Each e In staff
            ' Every counter is cleared before planning, so calling ScheduleAll again on the same
            ' staff does not add to the hours, BF counts or weekend blocks left by an earlier run.
            FillArray(e.Schedule, "-")
            FillArray(e.WeeklyAssignedHours, 0)
            FillArray(e.WeeklyBFCount, 0)
            FillArray(e.WeekendWorkedWeek, False)
            e.TotalAssignedHours = 0
            e.WeekendBlocksAssigned = 0
            e.ProtectedBF.Clear()

            ' Reset FunctionAssigned pr. funktion (sikrer korrekt beskyttelse af HQ+N og HP osv.)
            For Each k In e.FunctionAssigned.Keys.ToList
                e.FunctionAssigned(k) = 0
            Next
        Next

        ' Runs after the reset and before the weekend reservation, so it sees fully cleared
        ' schedules and counters.
        InitializeFairness(staff, specs, weeks)

        ' Fase 0.5: Sæt TentativeBF på alle medarbejderes lør+søn for at reservere fridage
        ' Dette forhindrer at fairness-logikken "spiser" fridagene før planlægningen starter
        For Each e In staff
            For w = 0 To weeks - 1
                ' Indices 5 and 6 of each week are Saturday and Sunday; the marker holds the day
                ' as a reservation that the pair and debug checks still treat as a free day.
                e.Schedule(w * 7 + 5) = TentativeBF ' Lørdag
                e.Schedule(w * 7 + 6) = TentativeBF ' Søndag
            Next
        Next

        ' Built once for the whole run; Assign and ForceBF update it, and Missing reads it to
        ' decide when a day is covered.
        Dim cov As New Coverage(specs, weeks)

        ' === UGE-FOR-UGE PLANLÆGNING ===
        Console.WriteLine(vbCrLf & "=== PLANLÆGGER UGE FOR UGE ===")

        For week = 0 To weeks - 1
            Console.WriteLine(vbCrLf & $"--- UGE {week + 1} ---")

            For Each fs In specs
                Console.WriteLine($"  Planlægger {fs.Name}...")

                ' Pair functions place whole blocks with one person per block; single functions
                ' fill each day independently until coverage is met.
                If fs.PairShift Then
                    ' Pair-funktion: find behov for denne uge
                    Dim need As New List(Of Integer)
                    ' need holds absolute day indices of this week where the function has any
                    ' demand; with counts {0,0,0,0,1,2,2} it becomes week*7+4, +5 and +6, that is
                    ' Friday to Sunday.
                    For d = 0 To 6
                        If fs.CountsPerWeekday(d) > 0 Then need.Add(week * 7 + d)
                    Next

                    If need.Count = 0 Then Continue For

                    ' Blocks per week is the smallest positive weekday count, so every block can
                    ' cover every need day; for {0,0,0,0,1,2,2} that is 1. The Where is never
                    ' empty here because need has at least one day.
                    Dim maxPairsThisWeek = fs.CountsPerWeekday.Where(Function(c) c > 0).Min
                    Dim placed = 0

                    ' NY LOGIK: Pair-funktioner skal altid tildeles samme dag undtagen ved weekend
                    ' Check om denne funktion tildeles i weekenden
                    Dim isWeekendFunction = need.Any(Function(d) DOW(d) >= 5) ' Lør/Søn

                    Dim dayNames = {"Man", "Tir", "Ons", "Tor", "Fre", "Lør", "Søn"}
                    Console.WriteLine($"    Behov: {maxPairsThisWeek} par på dage {String.Join(",", need.Select(Function(d) dayNames(DOW(d))))}")
                    Console.WriteLine($"    isWeekendFunction={isWeekendFunction}")

                    ' Debug: Tjek om medarbejdere har quota
                    Dim staffWithQuota = staff.Where(Function(s) s.FunctionQuota(fs.Name) > 0).Count
                    Console.WriteLine($"    Medarbejdere med quota: {staffWithQuota}/{staff.Count}")

                    ' Appends the weekly demand to the text box on AutoStart as well as the
                    ' console.
                    AutoStart.TextBox1.Text &= $"    {fs.Name}: Behov {maxPairsThisWeek} par" & vbCrLf

                    ' Plan pairs - altid samme dag undtagen ved weekend
                    Dim attempts = 0
                    ' At most one attempt per staff member per function and week; each successful
                    ' attempt places exactly one block.
                    Dim maxAttempts = staff.Count

                    ' The loop ends when all blocks are placed, when attempts run out, or through
                    ' Exit Do when nobody qualifies.
                    Do While maxPairsThisWeek > 0 AndAlso attempts < maxAttempts
                        attempts += 1
                        Console.WriteLine($"    Forsøg {attempts}: søger kandidater...")

                        ' Find kandidater til denne dag
                        Dim candidates As New List(Of EmployeeInfo)
                        For Each e In staff
                            If e.FunctionQuota(fs.Name) <= 0 Then
                                Continue For
                            End If

                            ' One failing day rejects the whole pair, because a pair must go to
                            ' one person on all need days. A reserved TentativeBF day counts as free.
                            Dim canTakePair = True
                            ' Hours already promised to earlier need days of this same block, so
                            ' the caps below test the whole block rather than each day alone.
                            Dim addedSoFar = 0.0
                            For Each d In need
                                Dim existingShift = e.Schedule(d)

                                ' 1. Tjek at dagen er fri
                                If existingShift <> "-" AndAlso existingShift <> TentativeBF Then
                                    canTakePair = False
                                    Exit For
                                End If

                                ' 2. Tjek kompetence
                                If e.Competency(fs.Name) <= 0 Then
                                    canTakePair = False
                                    Exit For
                                End If

                                ' 3. Tjek AssignmentConstraints
                                If ViolatesAssignmentConstraints(e, d, fs.Name) Then
                                    canTakePair = False
                                    Exit For
                                End If

                                ' 4. Tjek timer-cap
                                Dim wk = DayIndexToWeek(d)
                                Dim shiftWeight = ShiftHours(specs, fs.Name)
                                ' Three hour limits are checked in turn: the hard weekly maximum,
                                ' weekly target plus slack, and total target plus slack. With 20 h
                                ' assigned, 8 h shifts and target 37 with zero slack, day one
                                ' gives 28, day two 36, and day three 44 > 37, so the person is
                                ' rejected.
                                If e.WeeklyAssignedHours(wk) + addedSoFar + shiftWeight > e.MaxWeeklyHoursHard Then
                                    canTakePair = False
                                    Exit For
                                End If

                                If e.WeeklyAssignedHours(wk) + addedSoFar + shiftWeight > e.TargetHoursPerWeek + e.HourSlackPerWeek Then
                                    canTakePair = False
                                    Exit For
                                End If
                                If e.TotalAssignedHours + addedSoFar + shiftWeight > e.TargetHoursTotal + e.HourSlackTotal Then
                                    canTakePair = False
                                    Exit For
                                End If

                                ' 5. Tjek 11-timers regel
                                If Not CanAssignWithout11hViolation(specs, e, d, fs.Name) Then
                                    canTakePair = False
                                    Exit For
                                End If

                                ' 6. Tjek transition regler
                                If ViolatesHardTransitionRule(specs, e, d, fs.Name) Then
                                    canTakePair = False
                                    Exit For
                                End If

                                ' Only reached when every check for the day passed, so the running
                                ' total grows one shift per accepted day.
                                addedSoFar += shiftWeight
                            Next

                            ' Weekend constraint for pair funktioner - soft restriction
                            If canTakePair Then
                                ' Beregn om medarbejderen vil overstige weekend quota
                                Dim weekendIncrement = 1
                                ' Applied to every pair function, weekend or not; with a quota of
                                ' 2 the limit is 3, so someone who already has 3 blocks is
                                ' rejected.
                                If e.WeekendBlocksAssigned + weekendIncrement > e.WeekendBlocksQuota * 1.5 Then
                                    Console.WriteLine($"      ✗ Over weekend quota: {e.WeekendBlocksAssigned} + 1 > {e.WeekendBlocksQuota * 1.5}")
                                    canTakePair = False
                                End If
                            End If

                            ' The whole block is counted against 1.5 times the function quota;
                            ' with quota 4 the limit is 6, so 4 assigned plus 3 need days (7)
                            ' rejects the person.
                            If canTakePair AndAlso e.FunctionAssigned(fs.Name) + need.Count > e.FunctionQuota(fs.Name) * 1.5 Then
                                canTakePair = False
                            End If

                            If canTakePair Then
                                candidates.Add(e)
                            End If
                        Next

                        Console.WriteLine($"    Fundet {candidates.Count} kandidater")

                        ' When nobody qualifies, up to five staff who hold a quota are checked day
                        ' by day and the first failing reason per day is printed.
                        If candidates.Count = 0 Then
                            Console.WriteLine($"    INGEN kan tage pairet (forsøg {attempts}/{maxAttempts})")

                            ' Debug: vis hvorfor kandidater ikke kan tage pairet
                            Console.WriteLine($"    Debug - hvorfor kan de ikke?")
                            For Each e In staff.Where(Function(s) s.FunctionQuota(fs.Name) > 0).Take(5)
                                Console.WriteLine($"      {e.ID} (quota={e.FunctionQuota(fs.Name)}, assigned={e.FunctionAssigned(fs.Name)}):")

                                For Each d In need
                                    Dim existingShift = e.Schedule(d)
                                    Dim dayOfWeek = DOW(d)
                                    Dim dayNames2 = {"Man", "Tir", "Ons", "Tor", "Fre", "Lør", "Søn"}

                                    Console.WriteLine($"        {dayNames2(dayOfWeek)} (dag {d}): '{existingShift}'")

                                    ' TentativeBF counts as free here, as it does in the candidate
                                    ' loop.
                                    If existingShift <> "-" AndAlso existingShift <> TentativeBF Then
                                        Console.WriteLine($"          ✗ Ikke fri!")
                                        ' Continue For here moves to the next need day, so at most
                                        ' one reason is printed per day.
                                        Continue For
                                    End If

                                    If e.Competency(fs.Name) <= 0 Then
                                        Console.WriteLine($"          ✗ Ingen kompetence")
                                        Continue For
                                    End If

                                    If ViolatesAssignmentConstraints(e, d, fs.Name) Then
                                        Console.WriteLine($"          ✗ Assignment constraint")
                                        Continue For
                                    End If

                                    Dim wk2 = DayIndexToWeek(d)
                                    Dim sw2 = ShiftHours(specs, fs.Name)
                                    ' This diagnostic tests only the hard weekly maximum and skips
                                    ' the target and total slack checks and the weekend quota, so
                                    ' a day can print OK for someone the candidate loop rejected.
                                    If e.WeeklyAssignedHours(wk2) + sw2 > e.MaxWeeklyHoursHard Then
                                        Console.WriteLine($"          ✗ Over max weekly hours ({e.WeeklyAssignedHours(wk2)} + {sw2} > {e.MaxWeeklyHoursHard})")
                                        Continue For
                                    End If

                                    If Not CanAssignWithout11hViolation(specs, e, d, fs.Name) Then
                                        Console.WriteLine($"          ✗ 11-timers regel")
                                        Continue For
                                    End If

                                    If ViolatesHardTransitionRule(specs, e, d, fs.Name) Then
                                        Console.WriteLine($"          ✗ Transition regel")
                                        Continue For
                                    End If

                                    Console.WriteLine($"          ✓ OK")
                                Next

                                If e.FunctionAssigned(fs.Name) + need.Count > e.FunctionQuota(fs.Name) * 1.5 Then
                                    Console.WriteLine($"      ✗ Over quota: {e.FunctionAssigned(fs.Name)} + {need.Count} > {e.FunctionQuota(fs.Name) * 1.5}")
                                End If
                            Next
                            ' Ends block placement for this function in this week; any remaining
                            ' blocks stay unplaced for the repair passes.
                            Exit Do
                        End If

                        ' Vælg kandidat med højeste need (højeste quota)
                        Dim best = candidates.OrderByDescending(Function(e) e.FunctionQuota(fs.Name) - e.FunctionAssigned(fs.Name)).First
                        Console.WriteLine($"    Valgt: {best.ID}")

                        ' Tildel hele pairet for denne dag
                        For Each d In need
                            ' Clear TentativeBF før assignment
                            If best.Schedule(d) = TentativeBF Then
                                ' Releases the weekend reservation so the day is plain free before
                                ' Assign writes the shift into it.
                                best.Schedule(d) = "-"
                            End If

                            ' Assign runs once per need day, so the block's hours, counters and
                            ' coverage grow one day at a time.
                            Assign(specs, cov, best, d, fs.Name, patternRules)
                        Next

                        ' Sæt forced BFs efter første assignment
                        If fs.RequireBFFriBefore AndAlso need.Min > 0 Then
                            ' Sæt forced BF dagen før de først assignende dage
                            ForceBF(specs, cov, best, need.Min - 1, True)
                        End If

                        ' The need.Min > 0 and need.Max + 1 < totalDays guards keep the forced BF
                        ' inside the schedule; they only fail when the block touches day 0 or the
                        ' last day of the plan.
                        If fs.RequireBFMonAfter AndAlso need.Max + 1 < totalDays Then
                            ' Sæt forced BF dagen efter de seneste assignende dage
                            ForceBF(specs, cov, best, need.Max + 1, True)
                        End If

                        ' One block is counted per weekend pair, however many days it spans.
                        If isWeekendFunction Then best.WeekendBlocksAssigned += 1
                        ' Each placed block uses up one of the week's blocks, and the chosen
                        ' person is no longer free on those days, so the next attempt finds
                        ' another candidate.
                        maxPairsThisWeek -= 1
                        placed += 1

                    Loop

                    Console.WriteLine($"    Resultat: {placed} par tildelt")

                Else
                    ' Single funktion
                    Dim need = RotatedAllowedDOWs(fs, week)
                    Dim placed = 0
                    Dim totalNeed = 0

                    For Each d In need
                        Dim dayIndex = week * 7 + d

                        ' Counts demand only on the rotated days, so the printed total can be
                        ' lower than the function's full weekly need.
                        totalNeed += cov.Need(fs.Name)(dayIndex)

                        Dim placedToday = 0
                        Dim maxAttempts = staff.Count * 3
                        Dim attempts = 0

                        ' The cap of three times the staff count bounds the loop even when Assign
                        ' does not reduce Missing.
                        While Missing(cov, fs.Name, dayIndex) > 0 AndAlso attempts < maxAttempts
                            ' Candidates must be free, competent, pass the 11-hour and transition
                            ' rules and stay under the hard weekly maximum. Unlike pair blocks,
                            ' there is no target-slack or quota cap here, and the one with the
                            ' most remaining quota wins.
                            attempts += 1

                            ' Find bedste kandidat
                            Dim bestCandidate As EmployeeInfo = staff.
                                Where(Function(e) IsFree(e, dayIndex) AndAlso e.CanDoFS(fs.Name) AndAlso
                                      CanAssignWithout11hViolation(specs, e, dayIndex, fs.Name) AndAlso
                                      e.WeeklyAssignedHours(DayIndexToWeek(dayIndex)) + ShiftHours(specs, fs.Name) <= e.MaxWeeklyHoursHard AndAlso
                                      Not ViolatesHardTransitionRule(specs, e, dayIndex, fs.Name)).
                                OrderByDescending(Function(e) e.FunctionQuota(fs.Name) - e.FunctionAssigned(fs.Name)).
                                FirstOrDefault

                            ' With no eligible person the day stays short and the next rotated day
                            ' is tried.
                            If bestCandidate Is Nothing Then Exit While

                            Assign(specs, cov, bestCandidate, dayIndex, fs.Name, patternRules)
                            placedToday += 1
                            placed += 1
                        End While
                    Next

                    If totalNeed > 0 Then Console.WriteLine($"    Planlagt {placed}/{totalNeed} vagter")
                End If

            Next

            ' Efter hver uge: tjek coverage-status
            Dim missingThisWeek = 0
            ' Sums shortfall over all seven days for every function, including days the single
            ' loop skipped through rotation.
            For Each fs In specs
                For d = 0 To 6
                    Dim dayIndex = week * 7 + d
                    missingThisWeek += Missing(cov, fs.Name, dayIndex)
                Next
            Next

            If missingThisWeek > 0 Then Console.WriteLine($"  ⚠ Mangler: {missingThisWeek} vagter")
        Next

        Console.WriteLine(vbCrLf & "=== FÆRDIG MED UGE-FOR-UGE PLANLÆGNING ===")

        ' Debug: Tjek Aften_Weekend på fredage EFTER initial scheduling
        Dim aftenWknFredagCount As Integer = 0
        ' Friday is w*7+4; the same count is repeated after each pass below to show how many
        ' Aften_Weekend Friday shifts each pass leaves.
        For Each e In staff
            For w = 0 To weeks - 1
                If e.Schedule(w * 7 + 4) = "Aften_Weekend" Then aftenWknFredagCount += 1
            Next
        Next

        Console.WriteLine($"Efter uge-for-uge: {aftenWknFredagCount} Aften_Weekend på fredage")

        ' TRIN 1a: Konverter TentativeBF til endelige "BF" for alle medarbejdere
        ' Dette SKAL ske EFTER initial scheduling men FØR fill har sit gode værk
        For Each e In staff
            ' Every reservation still left becomes a real BF, and WeeklyBFCount is kept in step so
            ' later passes see the right weekly BF totals.
            For idx = 0 To e.Schedule.Length - 1
                If e.Schedule(idx) = TentativeBF Then
                    e.Schedule(idx) = "BF"
                    ' Opdater WeeklyBFCount
                    Dim weekIdx = DayIndexToWeek(idx)
                    e.WeeklyBFCount(weekIdx) += 1
                End If
            Next
        Next

        ' Debug: Tjek Aften_Weekend på fredage EFTER TentativeBF konvertering
        aftenWknFredagCount = 0
        For Each e In staff
            For w = 0 To weeks - 1
                If e.Schedule(w * 7 + 4) = "Aften_Weekend" Then aftenWknFredagCount += 1
            Next
        Next

        Console.WriteLine($"Efter TentativeBF konvertering: {aftenWknFredagCount} Aften_Weekend på fredage")

        ' TRIN 1b: Normaliser BF (EFTER TentativeBF er konverteret)
        NormalizeBF(staff, specs, weeks)

        ' Debug: Tjek Aften_Weekend på fredage EFTER NormalizeBF
        aftenWknFredagCount = 0
        For Each e In staff
            For w = 0 To weeks - 1
                If e.Schedule(w * 7 + 4) = "Aften_Weekend" Then aftenWknFredagCount += 1
            Next
        Next

        Console.WriteLine($"Efter NormalizeBF: {aftenWknFredagCount} Aften_Weekend på fredage")

        ' TRIN 1c: RefillCoveragePriority
        RefillCoveragePriority(staff, specs, patternRules, weeks, cov)

        ' Debug: Tjek Aften_Weekend på fredage EFTER RefillCoveragePriority
        aftenWknFredagCount = 0
        For Each e In staff
            For w = 0 To weeks - 1
                If e.Schedule(w * 7 + 4) = "Aften_Weekend" Then aftenWknFredagCount += 1
            Next
        Next

        Console.WriteLine($"Efter RefillCoveragePriority: {aftenWknFredagCount} Aften_Weekend på fredage")

        ' TRIN 1d: AutoFixCoverageAware
        AutoFixCoverageAware(staff, specs, patternRules, weeks, cov, 12)

        ' Prints the same completion banner again, and the conversion, normalize, refill and
        ' auto-fix steps then run a second time on the repaired schedule.
        Console.WriteLine(vbCrLf & "=== FÆRDIG MED UGE-FOR-UGE PLANLÆGNING ===")

        ' 1. Konverter TentativeBF til BF hvor de ikke er tildelt
        For Each e In staff
            ' Converts any TentativeBF markers still present after the first round of passes,
            ' updating WeeklyBFCount the same way.
            For idx = 0 To e.Schedule.Length - 1
                If e.Schedule(idx) = TentativeBF Then
                    e.Schedule(idx) = "BF"
                    ' Opdater WeeklyBFCount
                    Dim weekIdx = DayIndexToWeek(idx)
                    e.WeeklyBFCount(weekIdx) += 1
                End If
            Next
        Next

        ' 2. Normaliser BF
        NormalizeBF(staff, specs, weeks)

        ' 3. Refill coverage priority
        RefillCoveragePriority(staff, specs, patternRules, weeks, cov)

        ' 4. AutoFixCoverageAware
        AutoFixCoverageAware(staff, specs, patternRules, weeks, cov, 12)

        ' 5. EnsureWeekendBFAfterRepairs
        EnsureWeekendBFAfterRepairs(staff, weeks)

        ' 6. Fjern nat→aften overgange
        RemoveNightToEveningTransitions(staff, specs, patternRules, weeks, cov)

        ' 7. Balance hours to target
        BalanceHoursToTarget(staff, specs, patternRules, weeks, cov)

        ' Final summary
        PrintSummary(staff, weeks)
        ' Reporting only; it runs after every repair pass, so the printed calendar and coverage
        ' show the final schedule.
        PrintCalendar(staff, weeks, specs)

        ' Print fairness report
        PrintFairnessReport()

        ' generate overview og status over hvor dagligt dækningsbehov er opfyldt
        PrintDailyCoverage(staff, specs, weeks, cov)

    End Sub
    ' ===== Polish helpers =====
    Private Function CountAftenWeekendOnFridays(staff As List(Of EmployeeInfo), weeks As Integer) As Integer
        ' Counts Aften_Weekend shifts on Fridays (index w*7+4) across all staff, the same count
        ' the debug blocks above compute inline.
        Dim n = 0
        For Each e In staff
            For w = 0 To weeks - 1
                If e.Schedule(w * 7 + 4) = "Aften_Weekend" Then n += 1
            Next
        Next
        Return n
    End Function


End Module
