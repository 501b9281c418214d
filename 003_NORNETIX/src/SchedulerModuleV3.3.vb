Partial Public Module SchedulerModuleV3

    ''' <summary>
    ''' AUTOROASTER V3 - Hovedprocedure for fair vagtfordeling
    ''' 
    ''' Adskiller sig fra V2 med:
    ''' - Pattern rules anvendes ALTID først
    ''' - Unit-baseret fordeling (ikke Best Fit)
    '''
    ''' Sikrer:
    ''' - Medarbejdere der har fået færre vagter i weekender høster først
    ''' - Ingen "korteste mand vinder alt" logik - hver bestemte vagt fordeles fair
    ''' - Arbejder sammen med V2's BalanceWeeklyDistribution
    ''' </summary>
    Private Sub ScheduleAllV3Internal(staff As List(Of EmployeeInfo), specs As List(Of FunctionSpec), patternRules As List(Of PatternRule), weeks As Integer, Optional fromDate As Integer = 0)
        _schedulingFromDate = fromDate
        _currentStaff = staff
        ' The cache is cleared before any assignment so that limits from an earlier run are not
        ' reused.
        _maxAssignmentsCache.Clear() ' V3.4 (26-01-2026): Ryd cache - vagtantal/fridage/certificeringer kan have ændret sig
        _currentWeeks = weeks ' V3.4 (26-01-2026): Sæt til korrekt antal uger (undgår problemer ved skift mellem manual/auto)

        Dim totalDays = weeks * 7

        Console.WriteLine($"{vbCrLf}╔════════════════════════════════════════════════════════════════╗")
        Console.WriteLine($"║ AUTOROASTER V3 - FAIR VAGTFORDELING                            ║")
        Console.WriteLine($"╚════════════════════════════════════════════════════════════════╝")
        Console.WriteLine($"  Medarbejdere: {staff.Count}")
        Console.WriteLine($"  Vagttyper: {specs.Count}")
        Console.WriteLine($"  Periode: {weeks} uger ({totalDays} dage)")
        Console.WriteLine($"  StartDato: {If(fromDate > 0, fromDate.ToString(), "Ikke angivet")}")

        ' Log låste uger
        If LockedWeeksBitmap <> 0 Then
            Dim lockedWeeks As New List(Of Integer)
            For w = 0 To weeks - 1
                ' Only weeks inside the current period are listed, even if the bitmap has other
                ' bits set.
                If IsWeekLocked(w) Then lockedWeeks.Add(w)
            Next
            Console.WriteLine($"  Låste uger: {String.Join(", ", lockedWeeks.Select(Function(w) $"Uge {w + 1}"))}")
        End If

        ' Log weekend block indstilling
        Console.WriteLine($"  WeekendBlockBeforeAfter: {WeekendBlockBeforeAfter}")

        ' V3.4 (26-01-2026): 36% - Autoroaster: Klargør vagter
        ' V3.3 (26-01-2026): Fælles max 36% til initialisering
        AutoStart.UpdateProgress(36, "36% Klargør vagter...")

        ' Initialiser forplanlagte vagter
        InitializePreScheduledShifts(staff)

        ' DETERMINISM: Log fingerprint EFTER initialisering
        If EnableDebugLogging Then
            ' XOR makes the fingerprint independent of staff order. Unassigned "-" and "BF?" days
            ' are left out, so only real assignments count.
            Try
                Dim initFingerprint = 0L
                For Each emp In staff
                    Dim empHash = 0L
                    empHash = empHash Xor emp.TotalAssignedHours.GetHashCode()
                    empHash = empHash Xor (CLng(emp.ScheduleVagtID.Count) << 16)
                    For Each h In emp.WeeklyAssignedHours
                        empHash = empHash Xor h.GetHashCode()
                    Next
                    For dayIdx = 0 To emp.Schedule.Length - 1
                        Dim vagt = emp.Schedule(dayIdx)
                        If vagt IsNot Nothing AndAlso vagt <> "-" AndAlso vagt <> "BF?" Then
                            empHash = empHash Xor (CLng(dayIdx) << 8) Xor vagt.GetHashCode()
                        End If
                    Next
                    initFingerprint = initFingerprint Xor empHash
                Next
                Console.WriteLine($"[V3 DETERMINISM] Fingerprint efter InitializePreScheduledShifts: {initFingerprint}")
            Catch ex As Exception
                Console.WriteLine($"[V3 DETERMINISM] FEJL i fingerprint: {ex.Message}")
            End Try
        End If

        ' V3.0: PatternRules håndteres nu rekursivt i AssignShiftsWithSpreading
        ' Når en DAG vagt tildeles og har PatternRule, anvendes den automatisk

        ' === FØRST: Anvend PatternRules baseret på forrige uges vagter ===
        ' Dette skal ske INDEN nye vagter tildeles for at respektere lovmæssige pauser
        Console.WriteLine("[V3] Anvender PatternRules baseret på vagter fra ugen før...")
        ' Actions taken from the previous week's shifts must be in place before weekend BF days
        ' are set and quotas are computed.
        Dim prevWeekPatternApplied = ApplyPreviousWeekPatternsV3(staff, patternRules, totalDays)
        If prevWeekPatternApplied > 0 Then
            Console.WriteLine($"[V3] Anvendte {prevWeekPatternApplied} pattern actions baseret på forrige uges vagter")
            WriteToLogFile($"[PATTERN] Anvendte {prevWeekPatternApplied} pattern actions fra forrige uge")
        End If

        ' Initialiser BF-dage for weekend-blokering
        InitializeWeekendBF(staff, weeks)

        ' V3.4 (26-01-2026): 38% - Autoroaster: Beregner kvoter
        ' V3.3 (26-01-2026): Fælles max 36% til initialisering
        AutoStart.UpdateProgress(38, "38% Beregner kvoter...")

        ' Beregn eksakte kvoter
        Dim allocationPlan = ComputeMasterAllocationPlan(staff, specs, weeks, fromDate)

        ' V3.4 (26-01-2026): 40% - Autoroaster vagtfordeling - start
        ' V3.3 (26-01-2026): Fælles max 36% til initialisering
        AutoStart.UpdateProgress(40, "40% Forbereder weekendvagter...")

        ' === RUNDE 1: Weekend-funktioner FØRST (-2) for ALLE uger ===
        ' VIKTIGT: I V3 skal ALLE weekend-vagter fordeles FØR hverdags-vagter
        ' Dette forhindrer at hverdags-vagter bruger fridage/timer der er vigtige for weekenden
        Console.WriteLine($"{vbCrLf}[V3] ═══ RUNDE 1: WEEKEND FØRST (alle weekend-vagter før hverdags-vagter) ═══")

        ' Every active spec falls into exactly one of these two lists. Inactive specs are left out
        ' of assignment but still get rows in the coverage grid.
        Dim weekendFunctions = specs.Where(Function(s) IsWeekendFunction(s) AndAlso s.Activ).ToList()
        Dim weekdayFunctions = specs.Where(Function(s) Not IsWeekendFunction(s) AndAlso s.Activ).ToList()

        Console.WriteLine($"  Weekend-funktioner: {weekendFunctions.Count}")
        Console.WriteLine($"  Hverdags-funktioner: {weekdayFunctions.Count}")
        Console.WriteLine($"  Antal uger: {weeks}")
        Console.WriteLine($"  WEEKEND FØRST: Alle weekend-vagter fordeles for alle uger, derefter hverdags-vagter")

        ' V3.0: Check om OnlyWeekendShift er valgt - i så fald springes Rundereglen (weekdayFunctions) over
        Dim skipWeekdayFunctions = AutoStart.CheckBoxOnlyWeekendShift IsNot Nothing AndAlso AutoStart.CheckBoxOnlyWeekendShift.Checked

        If skipWeekdayFunctions Then
            Console.WriteLine($"  OnlyWeekendShift=True: Springer hverdags-funktioner over")
        End If

        ' *** OPTIMERING: Forudberegn normtimer-cache FØR tildelinger ***
        PreCalculateNormHoursCache(staff, specs, fromDate, weeks)

        ' *** V2.9: Forudberegn weekend-blok knaphed FØR fordeling ***
        PreCalculateWeekendBlockScarcity(staff, specs, weeks)

        ' ═══════════════════════════════════════════════════════════════════════════════
        ' V3: FUNKTION FØRST - Hver funktion fordeler for ALLE uger før næste funktion
        ' Sikrer "fair spredning" - hver medarbejder høster kvoten for en funktion
        ' før den næste funktion begynder
        ' ═══════════════════════════════════════════════════════════════════════════════

        ' Først: Fordel alle WEEKEND-dage (fre-søn) for weekend-funktioner
        Console.WriteLine($"{vbCrLf}═══ RUNDE 1A: WEEKEND-DAGE for weekend-funktioner (FUNKTION FØRST) ═══")
        Dim weekendFuncIndex = 0
        For Each spec In weekendFunctions
            weekendFuncIndex += 1
            Console.WriteLine($"{vbCrLf}--- FUNKTION {spec.Name}: Alle {weeks} uger (weekend-dage) ---")

            For week = 0 To weeks - 1
                ' Skip låste uger
                If IsWeekLocked(week) Then Continue For

                ' Progress runs from 43 to 53 across the weekend functions and their weeks. For
                ' example, the 2nd of 4 functions in week 1 of 4 gives 43 + ((1 + 0.25) / 4) * 10
                ' = 46.125, which becomes 46. The Count is never zero inside this loop.
                Dim weekendProgress = CInt(43 + ((weekendFuncIndex - 1 + CDbl(week) / weeks) / weekendFunctions.Count) * 10)
                AutoStart.UpdateProgress(weekendProgress, $"{weekendProgress}% Weekend {spec.Name} uge {week + 1}/{weeks}")
                ' Round 1 passes True and no snapshot. Round 2 passes False and the weekly-hours
                ' snapshot. Weekend functions get their weekend days for all weeks before any
                ' weekday slot is touched.
                AssignShiftsWithSpreading(staff, spec, weeks, allocationPlan, patternRules, True, week, DayFilterMode.WeekendOnly, Nothing)
            Next
        Next

        ' Derefter: Fordel alle HVERDAG-dage (man-tor) for weekend-funktioner
        ' *** V3.0: Spring hverdags-funktioner over hvis OnlyWeekendShift er valgt ***
        If Not skipWeekdayFunctions Then
            Console.WriteLine($"{vbCrLf}═══ RUNDE 1B: HVERDAG-DAGE (FUNKTION FØRST) ═══")
            Dim totalFuncCount = weekendFunctions.Count + weekdayFunctions.Count
            Dim funcIndex = 0

            ' Først: Fordel hverdags-dage (man-tor) for weekend-funktioner
            For Each spec In weekendFunctions
                funcIndex += 1
                Console.WriteLine($"{vbCrLf}--- FUNKTION {spec.Name}: Alle {weeks} uger (kun hverdage man-tor) ---")

                For week = 0 To weeks - 1
                    ' Skip låste uger
                    If IsWeekLocked(week) Then Continue For

                    ' funcIndex carries over from the weekend-function loop into the
                    ' weekday-function loop, so the two share the 53 to 68 band over
                    ' totalFuncCount functions.
                    Dim weekdayProgress = CInt(53 + ((funcIndex - 1 + CDbl(week) / weeks) / totalFuncCount) * 15)
                    AutoStart.UpdateProgress(weekdayProgress, $"{weekdayProgress}% Hverdag {spec.Name} uge {week + 1}/{weeks}")
                    AssignShiftsWithSpreading(staff, spec, weeks, allocationPlan, patternRules, True, week, DayFilterMode.WeekdaysOnly, Nothing)
                Next
            Next

            ' Derefter: Fordel alle dage (man-søn) for weekdayFunctions (da- og aften-vagter)
            For Each spec In weekdayFunctions
                funcIndex += 1
                Console.WriteLine($"{vbCrLf}--- FUNKTION {spec.Name}: Alle {weeks} uger (alle dage) ---")

                For week = 0 To weeks - 1
                    ' Skip låste uger
                    If IsWeekLocked(week) Then Continue For

                    Dim allDaysProgress = CInt(53 + ((funcIndex - 1 + CDbl(week) / weeks) / totalFuncCount) * 15)
                    AutoStart.UpdateProgress(allDaysProgress, $"{allDaysProgress}% {spec.Name} uge {week + 1}/{weeks}")
                    AssignShiftsWithSpreading(staff, spec, weeks, allocationPlan, patternRules, True, week, DayFilterMode.All, Nothing)
                Next
            Next
        End If

        ' === RUNDE 2: WEEKEND FØRST (MaxCountsPerWeekday) - samme strategi som Runde 1 ===
        If skipWeekdayFunctions Then
            Console.WriteLine($"{vbCrLf}*** SPRINGER RUNDE 2 OVER (CheckBoxOnlyWeekendShift er markeret) ***")
        Else

            AutoStart.UpdateProgress(70, "70% Fylder resterende vagter op...")

            ' *** FIX: Gem nuværende timer FØR Runde 2 for at bevare vagtfordelingen ***
            ' Runde 2 må ikke ændre hvem der har hvor mange timer
            Console.WriteLine($"{vbCrLf}[V3] ═══ RUNDE 2: WEEKEND FØRST FYLD OP (MaxCountsPerWeekday) ═══")

            ' This takes a snapshot of each employee's weekly hours as they stood after round 1
            ' and hands it to every round-2 call. Cloning gives round 2 its own decimal array, so
            ' later assignments do not move the snapshot. Employees whose WeeklyAssignedHours is
            ' Nothing get no entry.
            Dim _lockedWeeklyHours As New Dictionary(Of String, Decimal())
            For Each emp In staff
                If emp.WeeklyAssignedHours IsNot Nothing Then
                    _lockedWeeklyHours(emp.ID) = CType(emp.WeeklyAssignedHours.Clone(), Decimal())
                End If
            Next

            ' *** V3.2: Debug BalanceDay funktioner ***
            Dim balanceDayFunctions As List(Of FunctionSpec) = specs.Where(Function(s) s.BalanceDay AndAlso s.Activ).ToList()
            If balanceDayFunctions.Count > 0 Then
                Console.WriteLine($"[V3-BALANCEDAY] Vagter med BalanceDay=True (prioriterer medarbejdere der mangler timer):")
                For Each bdSpec In balanceDayFunctions
                    Dim maxCountStr = If(bdSpec.MaxCountsPerWeekday IsNot Nothing, String.Join(",", bdSpec.MaxCountsPerWeekday), "ingen")
                    Console.WriteLine($"[V3-BALANCEDAY]   {bdSpec.Name}: MaxCountsPerWeekday=[{maxCountStr}]")
                Next
            Else
                Console.WriteLine($"[V3-BALANCEDAY] Ingen vagter med BalanceDay=True")
            End If

            ' Først: Fyld weekend-dage op for weekend-funktioner
            Console.WriteLine($"{vbCrLf}═══ RUNDE 2A: WEEKEND-DAGE FYLD-OP (FUNKTION FØRST) ═══")
            Dim weekendFuncIndex2 = 0
            For Each spec In weekendFunctions
                weekendFuncIndex2 += 1
                Console.WriteLine($"{vbCrLf}--- FUNKTION {spec.Name}: Alle {weeks} uger fyld-op (weekend-dage) ---")

                For week = 0 To weeks - 1
                    If IsWeekLocked(week) Then Continue For
                    ' Round 2A progress spans 70 to 78.
                    Dim rdr2WeekendProgress = CInt(70 + ((weekendFuncIndex2 - 1 + CDbl(week) / weeks) / weekendFunctions.Count) * 8)
                    AutoStart.UpdateProgress(rdr2WeekendProgress, $"{rdr2WeekendProgress}% Opfylder weekend {spec.Name} uge {week + 1}/{weeks}")
                    AssignShiftsWithSpreading(staff, spec, weeks, allocationPlan, patternRules, False, week, DayFilterMode.WeekendOnly, _lockedWeeklyHours)
                Next
            Next

            ' Derefter: Fyld hverdags-dage (man-tor) op for weekend-funktioner, og fyld alle dage for weekday-funktioner
            Console.WriteLine($"{vbCrLf}═══ RUNDE 2B: HVERDAG-DAGE FYLD-OP (FUNKTION FØRST) ═══")
            Dim totalFuncCount2 = weekendFunctions.Count + weekdayFunctions.Count
            Dim funcIndex2 = 0
            For Each spec In weekendFunctions
                funcIndex2 += 1
                Console.WriteLine($"{vbCrLf}--- FUNKTION {spec.Name}: Alle {weeks} uger fyld-op (kun hverdage man-tor) ---")

                For week = 0 To weeks - 1
                    If IsWeekLocked(week) Then Continue For
                    ' Round 2B progress spans 78 to 88, shared by both loops through funcIndex2.
                    Dim rdr2WeekdayProgress = CInt(78 + ((funcIndex2 - 1 + CDbl(week) / weeks) / totalFuncCount2) * 10)
                    AutoStart.UpdateProgress(rdr2WeekdayProgress, $"{rdr2WeekdayProgress}% Opfylder hverdag {spec.Name} uge {week + 1}/{weeks}")
                    AssignShiftsWithSpreading(staff, spec, weeks, allocationPlan, patternRules, False, week, DayFilterMode.WeekdaysOnly, _lockedWeeklyHours)
                Next
            Next

            ' Derefter: Fyld alle dage (man-søn) op for weekdayFunctions
            For Each spec In weekdayFunctions
                funcIndex2 += 1
                Console.WriteLine($"{vbCrLf}--- FUNKTION {spec.Name}: Alle {weeks} uger fyld-op (alle dage) ---")

                For week = 0 To weeks - 1
                    If IsWeekLocked(week) Then Continue For
                    Dim rdr2AllDaysProgress = CInt(78 + ((funcIndex2 - 1 + CDbl(week) / weeks) / totalFuncCount2) * 10)
                    AutoStart.UpdateProgress(rdr2AllDaysProgress, $"{rdr2AllDaysProgress}% Opfylder {spec.Name} uge {week + 1}/{weeks}")
                    AssignShiftsWithSpreading(staff, spec, weeks, allocationPlan, patternRules, False, week, DayFilterMode.All, _lockedWeeklyHours)
                Next
            Next
        End If

        ' V3.0: Runde 3 - Normtimer-opfyldning (skal køre FØR FinalizeBF)
        If Not skipWeekdayFunctions Then

            ' *** V3.0: RUNDE 3 - Normtimer-opfyldning ***
            ' Løsning: Runde 3 aktiverer medarbejdere der stadig har timer-underskud
            Dim prioritySpec As FunctionSpec = Nothing
            ' The function used in round 3 depends on the order of specs. It is the last active
            ' weekday function, or the last active weekend function when there are no weekday
            ' functions. Reordering specs changes which shift fills the hours.
            If weekdayFunctions.Count > 0 Then
                prioritySpec = weekdayFunctions.Last()
            ElseIf weekendFunctions.Count > 0 Then
                prioritySpec = weekendFunctions.Last()
            End If

            If prioritySpec IsNot Nothing Then
                AutoStart.UpdateProgress(89, "89% Fordeler resterende normtimer...")
                Console.WriteLine($"{vbCrLf}═══ RUNDE 3: NORMTIMER-OPFYLDNING ({prioritySpec.Name}) ═══")
                WriteToLogFile($"═══ RUNDE 3: NORMTIMER-OPFYLDNING ({prioritySpec.Name}) ═══")

                ' Fokus på medarbejdere med timer-underskud
                Dim understaffedEmployees = staff.Where(Function(e) e.HoursBalance > 0).ToList()
                Console.WriteLine($"  Medarbejdere med timer-underskud: {understaffedEmployees.Count}")
                WriteToLogFile($"  Medarbejdere med timer-underskud: {understaffedEmployees.Count}")

                For Each emp In understaffedEmployees
                    WriteToLogFile($"  {emp.Name}: HoursBalance={emp.HoursBalance:F1}, TotalAssigned={emp.TotalAssignedHours:F1}, Target={emp.TargetHoursTotal:F1}")
                Next

                Dim totalExtraShifts = 0
                Dim employeesGotExtra = New HashSet(Of String)
                Dim weekdayNames = {"Man", "Tir", "Ons", "Tor", "Fre", "Lør", "Søn"}

                For week = 0 To weeks - 1
                    If IsWeekLocked(week) Then Continue For

                    For wday As Integer = 0 To 6
                        ' For example, week 2 and weekday 3 (Thursday) give day 17.
                        Dim absoluteDay As Integer = (week * 7) + wday


                        ' Respekter MaxCountsPerWeekday
                        If Not IsWithinMaxCountLimit(prioritySpec, staff, absoluteDay) Then
                            Continue For
                        End If

                        ' The largest shortfall is served first. Ties are broken by ID so the same
                        ' input always yields the same order.
                        Dim availableEmployees = understaffedEmployees.Where(
                            Function(e) CanAssignShiftV3(e, prioritySpec, absoluteDay, False, True, False)).OrderByDescending(Function(e) e.HoursBalance).ThenBy(Function(e) e.ID).ToList()

                        For Each emp In availableEmployees
                            ' Each assignment fills a slot, so the day's limit is checked again
                            ' before every candidate.
                            If Not IsWithinMaxCountLimit(prioritySpec, staff, absoluteDay) Then Exit For

                            ' Checked again because the list was filtered before any assignment on
                            ' this day, and earlier assignments in the loop, including pattern
                            ' rules, may have changed what is allowed.
                            If CanAssignShiftV3(emp, prioritySpec, absoluteDay, False, True, False) Then
                                Dim balanceBefore = emp.HoursBalance
                                AssignShift(emp, prioritySpec, absoluteDay, patternRules)
                                totalExtraShifts += 1
                                employeesGotExtra.Add(emp.ID)
                                WriteToLogFile($"  Uge {week}, {weekdayNames(wday)} (dag{absoluteDay}): Tildelt {emp.Name} ({prioritySpec.Name}) - HoursBalance: {balanceBefore:F1} → {emp.HoursBalance:F1}")
                            End If
                        Next
                    Next
                Next
                ' These employees still have a positive balance after every allowed round-3 slot
                ' was tried.
                Dim stillUnderstaffed = understaffedEmployees.Where(Function(e) e.HoursBalance > 0).ToList()

                Console.WriteLine($"{vbCrLf}═══ RUNDE 3 RESULTAT ═══")
                Console.WriteLine($"  Ekstra vagter tildelt: {totalExtraShifts}")
                Console.WriteLine($"  Medarbejdere der fik ekstra: {employeesGotExtra.Count}")
                Console.WriteLine($"  Medarbejdere stadig i minus: {stillUnderstaffed.Count}")
                WriteToLogFile($"═══ RUNDE 3 RESULTAT ═══")
                WriteToLogFile($"  Ekstra vagter tildelt: {totalExtraShifts}")
                WriteToLogFile($"  Medarbejdere der fik ekstra: {employeesGotExtra.Count}")
                WriteToLogFile($"  Medarbejdere stadig i minus: {stillUnderstaffed.Count}")
                For Each emp In stillUnderstaffed
                    WriteToLogFile($"    {emp.Name}: HoursBalance={emp.HoursBalance:F1}")
                Next
            End If
        End If

        ' V3.4 (26-01-2026): 90% - Autoroaster: Balancerer timer
        ' V3.3 (26-01-2026): Femtet min progress i balansering
        AutoStart.UpdateProgress(90, "90% Balancerer timer...")

        ' Balancer ugefordelingen - BalanceWeeklyDistribution for at begrænse minUge/maxUge
        Console.WriteLine($"{vbCrLf}[V3] ═══ FASE 3: BALANCERING ═══")
        ' Balancing runs after all three rounds and before FinalizeBF, so blocked days are still
        ' BF while hours are moved.
        BalanceWeeklyDistribution(staff, specs, weeks, False)

        ' Konverter stadig-blokerede BF til 'F'
        FinalizeBF(staff, weeks)

        ' Log resultat
        LogSchedulingResult(staff, specs, weeks, allocationPlan)

        ' ═══════════════════════════════════════════════════════════════════════════════
        ' UDFYLD DATAGRIDVIEW - Kun en gang til ALLE uger (efter scheduling)
        ' ═══════════════════════════════════════════════════════════════════════════════

        ' V3.4 (26-01-2026): 95% - Autoroaster: Tegner vagtplan
        ' V3.3 (26-01-2026): Femtet min progress i tegning
        AutoStart.UpdateProgress(95, "95% Tegner vagtplan...")

        Console.WriteLine($"[V3] Starter DGV udfyldning med {staff.Count} medarbejdere")
        SchedulingFromDate = fromDate
        Dim dayNames() As String = {"Man", "Tir", "Ons", "Tor", "Fre", "Lør", "Søn"}
        Dim hiddenImportCount As Integer = 0
        Dim totalImportCount As Integer = 0

        ' Hidden imported employees get no row, so grid row numbers do not match staff indexes
        ' from here on.
        For e As Integer = 0 To staff.Count - 1
            Dim emp = staff(e)

            ' Tæl importerede
            If emp.IsImportedEmployee Then totalImportCount += 1

            ' V3 FIX (28-01-2026): Skjul IMPORTEREDE medarbejdere der ikke er tilgængelige i scheduleperioden
            ' Simpel tjek: Hvis alle ImportAvailableDays er false, har medarbejderen ingen aktiviteter
            If emp.IsImportedEmployee Then
                ' An imported employee with no available days, or with the list missing, is left
                ' out of the roster grid. Its assignments are still counted above.
                If emp.ImportAvailableDays Is Nothing OrElse emp.ImportAvailableDays.Count = 0 Then
                    Console.WriteLine($"[V3 DISPLAY] Skjuler importeret medarbejder {emp.Name} ({emp.ID}) - ingen tilgængelige dage")
                    hiddenImportCount += 1
                    Continue For
                End If
            End If

            NORNETIX.AutoStart.DGV.Rows.Add()
            Dim r As Integer = NORNETIX.AutoStart.DGV.Rows.Count - 1
            NORNETIX.AutoStart.DGV.Rows(r).Height = 30
            NORNETIX.AutoStart.DGV.Rows(r).Tag = emp.ID
            Dim displayName As String = If(String.IsNullOrWhiteSpace(emp.Name), emp.ID, emp.Name)
            ' A negative value means hours are short of target. For example, 148.5 assigned
            ' against 160 shows "-11.50t".
            Dim ftRest = emp.TotalAssignedHours - CDec(emp.TargetHoursTotal)
            NORNETIX.AutoStart.DGV.Rows(r).HeaderCell.Value = $"{displayName} {ftRest:F2}t"

            For w As Integer = 0 To weeks - 1
                For dIdx As Integer = 0 To 6
                    Dim cDay As Integer = w * 7 + dIdx
                    Dim s As String = emp.Schedule(cDay)

                    ' Values are left-aligned and padded to 12 characters, which is why they are
                    ' trimmed before matching a function name.
                    Dim cellValue As String = String.Format("{0,-12}", s)
                    NORNETIX.AutoStart.DGV.Rows(r).Cells(cDay).Value = cellValue

                    ' Days outside employment are greyed instead of coloured. Days unavailable
                    ' through import get the darker shade.
                    If Not IsEmployedOnDay(emp, cDay) Then
                        If IsImportUnavailableOnDay(emp, cDay) Then
                            NORNETIX.AutoStart.DGV.Rows(r).Cells(cDay).Style.BackColor = Color.DarkGray
                            NORNETIX.AutoStart.DGV.Rows(r).Cells(cDay).Style.ForeColor = Color.Gray
                        Else
                            NORNETIX.AutoStart.DGV.Rows(r).Cells(cDay).Style.BackColor = Color.LightGray
                            NORNETIX.AutoStart.DGV.Rows(r).Cells(cDay).Style.ForeColor = Color.DarkGray
                        End If
                    Else
                        Dim sFB As String = cellValue.Trim()
                        ' A leading "*" is stripped so that marked shifts still get their
                        ' function's colour.
                        If sFB.StartsWith("*") Then sFB = sFB.Substring(1).Trim()
                        For bi As Integer = 0 To specs.Count - 1
                            If specs(bi).Name = sFB Then
                                NORNETIX.AutoStart.DGV.Rows(r).Cells(cDay).Style.BackColor = specs(bi).Color
                                Exit For
                            End If
                        Next
                    End If

                    ' Column headers are per day, not per employee, so they are written only while
                    ' processing the first employee that gets a row.
                    If e = hiddenImportCount Then
                        Dim wNumH As Integer = GetWeekNumber(w * 7)
                        Dim cDateH As Date = IntToDate(DayToDate(cDay, _schedulingFromDate))
                        Dim cDateStrH = cDateH.Day & "/" & cDateH.Month
                        Dim holidayNameH As String = AutoStart.GetHolidayName(DayToDate(cDay, _schedulingFromDate))
                        ' Indexes 5 and 6 are Saturday and Sunday in dayNames.
                        If dIdx = 5 OrElse dIdx = 6 Then NORNETIX.AutoStart.DGV.Columns(cDay).DefaultCellStyle.BackColor = Color.LightBlue
                        NORNETIX.AutoStart.DGV.Columns(cDay).HeaderText = AutoStart.BuildHeaderText(dIdx, wNumH, dayNames(dIdx), cDateStrH, holidayNameH)
                    End If
                Next
            Next
        Next
        Console.WriteLine($"[V3 IMPORT] Totalt {totalImportCount} importerede medarbejdere, heraf {hiddenImportCount} skjult (ingen tilgængelige dage)")

        ' === DAGLIG DÆKNING (DGVOptal) ===
        ' V3: Tjek om MinCountsPerWeekday er opfyldt for hver dag (tal og kompetencer)
        Console.WriteLine($"{vbCrLf}[V3] === DAGLIG DÆKNING ===")
        NORNETIX.AutoStart.DGVOptal.Rows.Clear()
        For Each spec In specs
            Dim sp = spec
            NORNETIX.AutoStart.DGVOptal.Rows.Add()
            Dim r As Integer = NORNETIX.AutoStart.DGVOptal.Rows.Count - 1
            NORNETIX.AutoStart.DGVOptal.Rows(r).HeaderCell.Value = sp.Name

            For w As Integer = 0 To weeks - 1
                For dIdx As Integer = 0 To 6
                    Dim cDay As Integer = w * 7 + dIdx
                    ' Tæl faktisk antal medarbejdere tildelt denne vagttype denne dag
                    Dim actualCount As Integer = staff.Where(Function(e) e.GetShiftOnDay(cDay) = sp.Name).Count()

                    ' V3: Tjek MinCountsPerWeekday for denne dag (tal)
                    Dim dayWeekday As Integer = cDay Mod 7
                    ' A missing or short MinCountsPerWeekday counts as a requirement of 0. The
                    ' competency check is then skipped and the cell shows green.
                    Dim minRequired As Integer = If(sp.MinCountsPerWeekday IsNot Nothing AndAlso dayWeekday < sp.MinCountsPerWeekday.Length, _
                        sp.MinCountsPerWeekday(dayWeekday), 0)

                    ' V3: Tjek CompetencyLevelRequirements for denne dag
                    Dim competencyMismatch As Boolean = False
                    ' Requirements are checked greedily in list order. Employees counted for one
                    ' requirement are removed from the pool, so one person never covers two
                    ' requirements. When several employees qualify, the first ones in staff order
                    ' are taken.
                    If minRequired > 0 AndAlso sp.CompetencyLevelRequirements IsNot Nothing AndAlso sp.CompetencyLevelRequirements.Count > 0 Then
                        ' Byg pool af medarbejdere tildelt denne vagt denne dag
                        Dim assignedToShift = staff.Where(Function(e) e.GetShiftOnDay(cDay) = sp.Name).ToList()
                        ' Tjek hvert krav: har vi nok kvalificerede?
                        For reqIdx As Integer = 0 To sp.CompetencyLevelRequirements.Count - 1
                            Dim requiredCount = sp.CompetencyLevelRequirements(reqIdx).RequiredCount
                            Dim qualified = assignedToShift.Where(Function(e) e.HasCompetencyAtLevelWithFallback(sp, cDay, reqIdx)).ToList()
                            ' Brugte medarbejdere fjernes fra poolen
                            Dim used = Math.Min(requiredCount, qualified.Count)
                            For ui = 0 To used - 1
                                assignedToShift.Remove(qualified(ui))
                            Next
                            If used < requiredCount Then
                                competencyMismatch = True
                            End If
                        Next
                    End If

                    ' Byg tooltip med fordeling
                    Dim tooltipText As String = $"{actualCount}/{minRequired}"
                    If competencyMismatch Then
                        tooltipText = $"⚠ {actualCount}/{minRequired}"
                    End If
                    NORNETIX.AutoStart.DGVOptal.Rows(r).Cells(cDay).Value = tooltipText

                    ' Tilføj detaljeret tooltip med kompetence-fordeling
                    Dim detailedTooltip As String = BuildCompetencyTooltip(sp, staff, cDay)
                    NORNETIX.AutoStart.DGVOptal.Rows(r).Cells(cDay).ToolTipText = detailedTooltip

                    ' Farv baseret på opfyldelse
                    If competencyMismatch Then
                        NORNETIX.AutoStart.DGVOptal.Rows(r).Cells(cDay).Style.BackColor = Color.Orange
                        NORNETIX.AutoStart.DGVOptal.Rows(r).Cells(cDay).Style.ForeColor = Color.Black
                    ElseIf actualCount >= minRequired Then
                        NORNETIX.AutoStart.DGVOptal.Rows(r).Cells(cDay).Style.BackColor = Color.LightGreen
                    ElseIf actualCount = 0 Then
                        NORNETIX.AutoStart.DGVOptal.Rows(r).Cells(cDay).Style.BackColor = Color.LightCoral
                    Else
                        NORNETIX.AutoStart.DGVOptal.Rows(r).Cells(cDay).Style.BackColor = Color.LightYellow
                    End If

                    NORNETIX.AutoStart.DGVOptal.Rows(r).HeaderCell.Style.BackColor = sp.Color

                    ' Headers are written once, during the first function's row.
                    If r = 0 Then
                        Dim wNumB As Integer = GetWeekNumber(w * 7)
                        Dim cDateB As Date = IntToDate(DayToDate(cDay, _schedulingFromDate))
                        Dim cDateStrB = cDateB.Day & "/" & cDateB.Month
                        Dim holidayNameB As String = AutoStart.GetHolidayName(DayToDate(cDay, _schedulingFromDate))
                        NORNETIX.AutoStart.DGVOptal.Columns(cDay).HeaderText = AutoStart.BuildHeaderText(dIdx, wNumB, dayNames(dIdx), cDateStrB, holidayNameB)
                        If dIdx = 5 OrElse dIdx = 6 Then
                            NORNETIX.AutoStart.DGVOptal.Columns(cDay).DefaultCellStyle.BackColor = Color.LightBlue
                        End If
                    End If
                Next
            Next
        Next

        ' V3.4 (26-01-2026): Marker blokerede weekend-dage med # (bruger data-drevet tjek)
        Console.WriteLine($"{vbCrLf}[V3] === MARKER BLOKEREDE WEEKEND-DAGE ===")

        ' *** VIGTIGT: Brug en separat rækkeindeks-tæller der følger den faktiske DGV rækkefølge ***
        Dim dgvRowIndex As Integer = 0
        For Each emp In staff
            ' Tjek om medarbejderen er skjult i DGV (importeret med ingen tilgængelige dage)
            If emp.IsImportedEmployee Then
                If emp.ImportAvailableDays Is Nothing OrElse emp.ImportAvailableDays.Count = 0 Then
                    ' Denne medarbejder er skjult i DGV - spring over (men inkrementer ikke rækkeindekset)
                    Continue For
                End If
            End If

            ' The row index must advance only for employees that got a row in the roster grid, so
            ' this skip test has to stay identical to the one in the row-building loop. Otherwise
            ' every "#" after a hidden imported employee lands on the wrong person. Marking also
            ' has to happen before the rows are sorted, while row order still follows staff order.
            Dim r As Integer = dgvRowIndex
            dgvRowIndex += 1 ' Inkrementer for næste iteration

            ' Tjek kun weekend-dage (Søn=6, Lør=5)
            For w As Integer = 0 To weeks - 1
                For dIdx As Integer = 5 To 6 ' Lør=5, Søn=6
                    Dim cDay As Integer = w * 7 + dIdx

                    ' Tjek data-drevet om denne vagt er blokeret
                    Dim hasPrefBlock = False
                    For Each spec In weekendFunctions
                        If IsBlockedByPreferences(emp, cDay, spec, False) Then
                            hasPrefBlock = True
                            Exit For
                        End If
                    Next

                    ' Marker med # i DGV
                    If hasPrefBlock Then
                        Dim currentValue As String = If(NORNETIX.AutoStart.DGV.Rows(r).Cells(cDay).Value IsNot Nothing, _
                            NORNETIX.AutoStart.DGV.Rows(r).Cells(cDay).Value.ToString(), "-")
                        ' This keeps a cell from getting a second "#" prefix. The trim drops the
                        ' padding from the roster grid.
                        If Not currentValue.StartsWith("#") Then
                            NORNETIX.AutoStart.DGV.Rows(r).Cells(cDay).Value = $"# {currentValue.Trim()}"
                        End If
                    End If
                Next
            Next
        Next

        ' V3.4 (26-01-2026): Apply custom sort to DGV rows (same as V2)
        If AutoStart.CheckBoxCustomSort.Checked AndAlso Not String.IsNullOrWhiteSpace(_oversigtSort) Then
            Console.WriteLine($"{vbCrLf}[V3] === ANVENDER CUSTOM SORTERING ===")
            AutoroasterV2.ApplyCustomSort(_oversigtSort, Nothing)
        Else
            ' Fallback: Sort rows alphabetically by employee name
            Console.WriteLine($"{vbCrLf}[V3] === ANVENDER ALFABETISK SORTERING ===")
            ' The sort key is the header text, which is the name followed by the hour balance, so
            ' equal names are ordered by that text.
            Dim sortedRows = NORNETIX.AutoStart.DGV.Rows.Cast(Of DataGridViewRow)().OrderBy(Function(r) r.HeaderCell.Value.ToString()).ToList()
            NORNETIX.AutoStart.DGV.Rows.Clear()
            For Each sortedRow In sortedRows
                ' Values, both colours, the header and the Tag are copied explicitly onto the
                ' added row. Any other cell property is not carried over.
                NORNETIX.AutoStart.DGV.Rows.Add(sortedRow.Clone())
                Dim newIndex = NORNETIX.AutoStart.DGV.Rows.Count - 1
                For c = 0 To sortedRow.Cells.Count - 1
                    NORNETIX.AutoStart.DGV.Rows(newIndex).Cells(c).Value = sortedRow.Cells(c).Value
                    NORNETIX.AutoStart.DGV.Rows(newIndex).Cells(c).Style.BackColor = sortedRow.Cells(c).Style.BackColor
                    NORNETIX.AutoStart.DGV.Rows(newIndex).Cells(c).Style.ForeColor = sortedRow.Cells(c).Style.ForeColor
                Next
                NORNETIX.AutoStart.DGV.Rows(newIndex).HeaderCell.Value = sortedRow.HeaderCell.Value
                NORNETIX.AutoStart.DGV.Rows(newIndex).HeaderCell.Style.BackColor = sortedRow.HeaderCell.Style.BackColor
                NORNETIX.AutoStart.DGV.Rows(newIndex).Tag = sortedRow.Tag
            Next
        End If

        ' V3.4 (26-01-2026): 100% - Autoroaster: Færdig!
        ' V3.3 (26-01-2026): Begge med 100%
        AutoStart.UpdateProgress(100, "100% Færdig!")
        AutoStart.HideProgress()

        ' DETERMINISM: Log fingerprint efter hele scheduling
        If EnableDebugLogging Then
            Try
                Dim fingerprint = 0L
                Dim totalSlots = 0
                For Each emp In staff
                    For dayIdx = 0 To emp.Schedule.Length - 1
                        Dim v = emp.Schedule(dayIdx)
                        If v IsNot Nothing AndAlso v <> "-" AndAlso v <> "BF?" Then
                            ' Multiplying by 31 and 997 spreads ID and day apart before mixing.
                            ' The Long operands keep the products from overflowing Integer.
                            fingerprint = fingerprint Xor (emp.ID.GetHashCode() * 31L + dayIdx * 997L + v.GetHashCode())
                            totalSlots += 1
                        End If
                    Next
                    fingerprint = fingerprint Xor (CLng(emp.TotalAssignedHours.GetHashCode()) << 16)
                Next
                Console.WriteLine($"[V3 DETERMINISM] FINAL fingerprint: {fingerprint}, totalSlots={totalSlots}")
            Catch ex As Exception
                Console.WriteLine($"[V3 DETERMINISM] FEJL i final fingerprint: {ex.Message}")
            End Try
        End If

        Console.WriteLine($"{vbCrLf}═══ V3 SCHEDULING FÆRDIG ═══")
    End Sub


End Module
