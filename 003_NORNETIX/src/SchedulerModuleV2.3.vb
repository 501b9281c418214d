' Builds a multi-week shift plan in place on the given staff list and then writes it into the two
' grids on AutoStart. Pre-scheduled shifts are first locked into each Schedule with a "*" prefix
' and matched to spec IDs, previous-week patterns are applied, and open weekend days are marked
' TentativeBF. A Do loop then runs twice: the first pass fills each day toward the per-weekday
' minimum and the second toward the maximum, and each pass handles weekend functions before the
' remaining shifts. Every phase reads and writes the same per-employee state (Schedule,
' ScheduleVagtID, hour totals, weekly heavy counts, FunctionAssigned), so each assignment changes
' the counts and scores seen by every later one. After the loop, BalanceWeeklyDistribution runs,
' leftover TentativeBF days become WeekendCode, and the plan and a per-day coverage table are
' written to DGV and DGVOptal.
Imports System.ServiceModel.Channels
Imports NORNETIX.SchedulerModuleV2

Partial Public Module SchedulerModuleV2

    ''' <summary>
    ''' Fordeler vagter i 2 runder: weekend-vagter først, derefter resterende vagter.
    ''' </summary>
    ''' <param name="staff">Liste over alle medarbejdere der skal planlægges</param>
    ''' <param name="specs">Liste over alle vagt-specifikationer/funktioner</param>
    ''' <param name="patternRules">Regler for automatiske vagt-mønstre (PatternRules)</param>
    ''' <param name="weeks">Antal uger der skal planlægges</param>
    ''' <param name="fromDate">Start-dato for planlægningsperioden</param>
    Public Sub ScheduleAll(
        staff As List(Of EmployeeInfo),
        specs As List(Of FunctionSpec),
        patternRules As List(Of PatternRule),
        weeks As Integer,
        Optional fromDate As Integer = 0)

        ' The millisecond timestamp separates one run's entries from another's in the same log
        ' file; none of the logging in this routine changes scheduling state.
        WriteToLogFile("")
        WriteToLogFile("*** SCHEDULEALL ENTRY POINT ***")
        WriteToLogFile($"*** Tidspunkt: {DateTime.Now:HH:mm:ss.fff} ***")

        ' Gem globale referencer for brug i andre dele af systemet
        _schedulingFromDate = fromDate
        ' Both module fields are set before any helper is called, so a helper called later in this
        ' run that reads them sees this run's staff list and start offset rather than values left
        ' from an earlier call.
        _currentStaff = staff

        ' Beregn antal dage fra antal uger
        Dim totalDays = weeks * 7

        ' Log opstart af skema-generering
        WriteToLogFile("")
        WriteToLogFile("╔══════════════════════════════════════════════════════════════╗")
        WriteToLogFile("║              SCHEDULEALL STARTET                             ║")
        WriteToLogFile("╚══════════════════════════════════════════════════════════════╝")
        ' totalDays is weeks × 7; for example, 4 weeks give 28 days with valid indices 0–27. Every
        ' later day index is built as week * 7 + weekday, with weekday 0 shown as "Man" in the
        ' grid and 5 and 6 handled as Saturday and Sunday.
        WriteToLogFile($"Specs: {specs.Count}, Uger: {weeks}, Dage: {totalDays}, Medarbejdere: {staff.Count}")
        WriteToLogFile($"FromDate: {fromDate}")
        WriteToLogFile("")

        ' Log specs først
        WriteToLogFile("=== SPECS (Vagttyper) ===")
        ' The spec dump is only diagnostic. MinCountsPerWeekday is printed only when present,
        ' because several later steps fall back to MaxCountsPerWeekday or to 7 when it is Nothing.
        For Each s In specs
            WriteToLogFile($"  Spec: '{s.Name}' ID={s.ID} FunktionId={s.FunktionId} Activ={s.Activ}")
            If s.MinCountsPerWeekday IsNot Nothing Then
                WriteToLogFile($"       MinCounts: [{String.Join(",", s.MinCountsPerWeekday)}]")
            End If
        Next
        WriteToLogFile("")
        ' UpdateProgress takes a percentage and a status text and is called at fixed milestones.
        ' Phase 2 later adds a per-spec step between 40 and 70.
        AutoStart.UpdateProgress(2, "Initialiserer medarbejdere")
        Console.WriteLine($"[V2] ScheduleAll: Fordeler {specs.Count} vagt-typer over {weeks} uger til {staff.Count} medarbejdere")
        Console.WriteLine($"[V2] _schedulingFromDate sat til: {_schedulingFromDate} (fromDate={fromDate})")
        ' This line only counts. ShouldSchedule is not used to filter anyone at this point.
        Console.WriteLine($"[V2]   Medarbejdere med ShouldSchedule=True: {staff.Where(Function(e) e.ShouldSchedule).Count()}")

        ' DEBUG: Log pre-scheduled shifts FØR ScheduleAll begynder at behandle
        WriteToLogFile("=== PRE-SCHEDULED VAGTER (FØR ScheduleAll init) ===")
        ' The raw PreScheduledShifts and ScheduleVagtID dictionaries are dumped before pass 1
        ' touches them. The log therefore shows the data as loaded, and the [FIX] and [OK] lines
        ' that follow show what pass 1 changed.
        For Each emp In staff
            If emp.PreScheduledShifts.Count > 0 OrElse emp.ScheduleVagtID.Count > 0 Then
                WriteToLogFile($"  {emp.Name} (ID={emp.ID}):")
                WriteToLogFile($"    PreScheduledShifts: {emp.PreScheduledShifts.Count} entries")
                For Each kvp In emp.PreScheduledShifts
                    WriteToLogFile($"      Dag {kvp.Key}: '{kvp.Value}'")
                Next
                WriteToLogFile($"    ScheduleVagtID: {emp.ScheduleVagtID.Count} entries")
                For Each kvp In emp.ScheduleVagtID
                    WriteToLogFile($"      Dag {kvp.Key}: VagtID={kvp.Value}")
                Next
            End If
        Next
        WriteToLogFile("")

        ' ========== PRE-SCHEDULED VAGTER BEHANDLING ==========
        ' 1. Sæt eksisterende vagter og marker dage som optaget (*vagttype).
        ' 2. Anvend PatternRules baseret på vagter fra ugen før.
        ' =====================================================

        ' PASS 1: Sæt pre-scheduled shifts og marker dage som optaget
        WriteToLogFile("")
        ' Pass 1 must run before the pattern step and before any counting. Later per-day counts
        ' and occupancy checks read the Schedule and ScheduleVagtID values written here.
        WriteToLogFile("=== INITIALISERER PRE-SCHEDULED (ScheduleAll loop) ===")
        ' These counters feed the summary. Each in-range entry increments preScheduledCount and
        ' then at most one of the other two, so the difference is the number of entries left
        ' without an ID.
        Dim preScheduledCount As Integer = 0
        Dim preScheduledFixed As Integer = 0 ' Tæller hvor mange der manglede VagtID
        Dim preScheduledAlreadySet As Integer = 0 ' Tæller hvor mange der allerede havde VagtID
        For Each emp In staff
            For Each kvp In emp.PreScheduledShifts
                Dim dayIndex As Integer = kvp.Key
                Dim vagtName As String = kvp.Value
                ' Keys outside 0..Schedule.Length-1 are ignored without a log line and are not
                ' counted. For example, with a 28-day Schedule, a key of 30 or -1 writes nothing.
                If dayIndex >= 0 AndAlso dayIndex < emp.Schedule.Length Then
                    ' Marker som pre-scheduled med * prefix så det ikke kan overskrives
                    emp.Schedule(dayIndex) = "*" & vagtName
                    ' The "*" prefix written just before this counter marks the day as taken. The
                    ' phase-1 block paths and the normal weekend path accept only "-", empty or
                    ' TentativeBF before writing, so they skip such a day.
                    preScheduledCount += 1

                    ' Check om VagtID allerede er sat (fra LoadPreScheduledShifts)
                    If Not emp.ScheduleVagtID.ContainsKey(dayIndex) Then
                        ' VagtID mangler - prøv at finde og sætte det
                        Dim spec = specs.FirstOrDefault(Function(s) s.Name = vagtName)
                        ' This is the fallback for entries that arrived without a VagtID. The spec
                        ' is found by exact Name, the first match wins, and it is used only when
                        ' its ID is non-blank. If nothing matches, the day keeps its "*name" text
                        ' but gets no ScheduleVagtID entry, and the console warning notes that the
                        ' shift will not be counted.
                        If spec IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(spec.ID) Then
                            emp.ScheduleVagtID(dayIndex) = spec.ID
                            preScheduledFixed += 1
                            WriteToLogFile($"  [FIX] {emp.Name} dag {dayIndex}: '{vagtName}' -> VagtID={spec.ID}")
                            If EnableDebugLogging Then
                                Console.WriteLine($"[PRE-SCHED FIX] {emp.Name}: Dag {dayIndex} VagtID sat til {spec.ID} (fra spec '{spec.Name}')")
                            End If
                        Else
                            ' Spec ikke fundet - kan ikke sætte VagtID
                            WriteToLogFile($"  [WARNING] {emp.Name} dag {dayIndex}: '{vagtName}' -> INGEN SPEC FUNDET!")
                            Console.WriteLine($"[PRE-SCHED WARNING] {emp.Name}: Dag {dayIndex} - Kunne ikke finde spec for '{vagtName}' - vagt tælles IKKE med!")
                        End If
                    Else
                        ' VagtID er allerede sat
                        preScheduledAlreadySet += 1
                        ' When an ID is already present, the ID wins over the stored name: the
                        ' spec is found by ID and Schedule is rewritten with that spec's Name.
                        ' This matters for the grid colouring at the end, which compares the cell
                        ' text (without "*") with spec names exactly, so a differently spelled
                        ' loaded name would otherwise stay uncoloured.
                        Dim vagtID As String = emp.ScheduleVagtID(dayIndex)
                        Dim specByID = specs.FirstOrDefault(Function(s) s.ID = vagtID)
                        If specByID IsNot Nothing Then
                            ' OPDATER Schedule til at bruge det korrekte spec-navn (kanoniske navn)
                            emp.Schedule(dayIndex) = "*" & specByID.Name
                            WriteToLogFile($"  [OK] {emp.Name} dag {dayIndex}: '{vagtName}' -> VagtID allerede sat: {vagtID}, Schedule opdateret til '*{specByID.Name}'")
                        Else
                            ' An ID with no matching spec leaves the original loaded name in
                            ' Schedule, and the existing ScheduleVagtID entry is kept unchanged.
                            WriteToLogFile($"  [OK] {emp.Name} dag {dayIndex}: '{vagtName}' -> VagtID allerede sat: {vagtID} (spec ikke fundet)")
                        End If
                    End If
                End If
            Next
        Next

        WriteToLogFile("")
        WriteToLogFile("=== PRE-SCHEDULED SUMMARY ===")
        WriteToLogFile($"  Total pre-scheduled: {preScheduledCount}")
        WriteToLogFile($"  VagtID allerede sat (fra LoadPreScheduledShifts): {preScheduledAlreadySet}")
        WriteToLogFile($"  VagtID sat her (fallback fix): {preScheduledFixed}")
        ' The missing count is total minus already-set minus fixed. For example, 10 loaded, 6
        ' already set and 3 fixed give 1 missing, matching the number of [WARNING] lines written
        ' by pass 1.
        WriteToLogFile($"  MANGLER VagtID: {preScheduledCount - preScheduledAlreadySet - preScheduledFixed}")
        WriteToLogFile("")

        If preScheduledCount > 0 Then
            Console.WriteLine($"[INFO] {preScheduledCount} PRE-SCHEDULED vagter blev indlæst! (heraf {preScheduledFixed} fik VagtID sat her)")
        Else
            Console.WriteLine("[INFO] Ingen pre-scheduled data fundet")
        End If

        ' PASS 2: Anvend PatternRules baseret på pre-scheduled vagter
        Console.WriteLine("[INFO] Anvender PatternRules baseret på vagter fra ugen før...")
        ' Pass 2 runs after pass 1, so ApplyPreviousWeekPatterns works on a Schedule that already
        ' holds the locked "*" entries. Its return value is treated as a count of pattern actions
        ' and is used only for the console message.
        Dim patternActionsFromPrevWeek = ApplyPreviousWeekPatterns(staff, patternRules, totalDays)
        If patternActionsFromPrevWeek > 0 Then
            Console.WriteLine($"[INFO] Anvendte {patternActionsFromPrevWeek} pattern actions baseret på forrige uges vagter")
        End If

        AutoStart.UpdateProgress(5, "Indlæser eksisterende vagter")

        ' Initialiser weekender med TentativeBF (dvs. skal forsøges bemandet)
        Console.WriteLine("[INFO] Initialiserer weekender med TentativeBF...")
        ' Every still-empty ("-") Saturday and Sunday on which the employee is employed becomes
        ' TentativeBF before any distribution. Days already holding a "*" entry or any other text
        ' are left alone. The occupancy checks in the assignment paths treat TentativeBF as free,
        ' and whatever is still TentativeBF after both rounds is converted to WeekendCode near the
        ' end.
        For Each emp In staff
            For w = 0 To weeks - 1
                ' The indices are week * 7 + 5 and week * 7 + 6; for w = 1 that gives days 12 and
                ' 13.
                Dim saturdayIdx As Integer = w * 7 + 5
                Dim sundayIdx As Integer = w * 7 + 6

                ' Schedule is indexed here without a length check, so each Schedule must hold at
                ' least weeks × 7 entries. IsEmployedOnDay is evaluated first and short-circuits
                ' the comparison when the employee is not employed that day.
                If IsEmployedOnDay(emp, saturdayIdx) AndAlso emp.Schedule(saturdayIdx) = "-" Then
                    emp.Schedule(saturdayIdx) = TentativeBF
                End If
                If IsEmployedOnDay(emp, sundayIdx) AndAlso emp.Schedule(sundayIdx) = "-" Then
                    emp.Schedule(sundayIdx) = TentativeBF
                End If
            Next
        Next

        ' ADSKIL weekend-funktioner fra hverdags-funktioner
        ' FASE 1: Fordel weekend-funktioner
        ' FASE 2: Fordel hverdags-funktioner og resterende vagter
        Dim weekendFunctions As New List(Of FunctionSpec)
        Dim weekdayFunctions As New List(Of FunctionSpec)

        ' IsWeekendFunction puts each spec into exactly one list, keeping input order. Only
        ' weekendFunctions drives the first phase-1 loop; weekdayFunctions is only printed. The
        ' later individual-weekend loop and phase 2 walk the full specs list, so weekend specs are
        ' visited there as well.
        For Each spec In specs
            If IsWeekendFunction(spec) Then
                weekendFunctions.Add(spec)
            Else
                weekdayFunctions.Add(spec)
            End If
        Next

        Console.WriteLine($"[V2] Weekend-funktioner ({weekendFunctions.Count}): {String.Join(", ", weekendFunctions.Select(Function(s) s.Name))}")
        Console.WriteLine($"[V2] Hverdags-funktioner ({weekdayFunctions.Count}): {String.Join(", ", weekdayFunctions.Select(Function(s) s.Name))}")

        AutoStart.UpdateProgress(10, "Forbereder vagtfordeling")

        ' Cache beregninger for NORMTABEL timer (Performance)
        AutoStart.UpdateProgress(5, "Beregner normtimer-cache")
        ' This is called once, after all pre-scheduled data and patterns are in place and before
        ' the first assignment, with the same staff, specs, start offset and week count that both
        ' rounds use.
        PreCalculateNormHoursCache(staff, specs, fromDate, weeks)

        ' TO RUNDER SYSTEM: Første runde fordeler op til minimum, anden runde fylder op til maksimum
        ' Runde 1: Fordel op til MIN (forsøg - men tillad under MIN hvis ikke muligt)
        ' Runde 2: Fyld op til MAX (ekstra vagter - ingen over MAX)
        Dim isFirstRound As Boolean = True

        ' The loop body runs exactly twice. With isFirstRound True it fills toward
        ' MinCountsPerWeekday; the flag is then cleared at the bottom, and the second pass fills
        ' toward MaxCountsPerWeekday before Exit Do. Nothing is reset between passes, so round 2
        ' only adds to what round 1 left.
        Do
            If isFirstRound Then
                Console.WriteLine(vbCrLf & "╔════════════════════════════════════════════╗")
                Console.WriteLine("║ RUNDE 1: FORDEL TIL MINIMUM (GARANTERET)  ║")
                Console.WriteLine("╚════════════════════════════════════════════╝")
            Else
                Console.WriteLine(vbCrLf & "╔════════════════════════════════════════════╗")
                Console.WriteLine("║ RUNDE 2: FYL OP TIL MAXIMUM (EKSTRA)      ║")
                Console.WriteLine("╚════════════════════════════════════════════╝")
                ' BalanceDay specs are only listed here. Their effect appears in round 2's
                ' individual scoring, where 10 × (TargetHoursTotal − TotalAssignedHours) is added
                ' to each candidate's score.
                Dim balanceDaySpecs = specs.Where(Function(s) s.BalanceDay AndAlso s.Activ).ToList()
                If balanceDaySpecs.Count > 0 Then
                    Console.WriteLine("[BALANCEDAY] Vagter med BalanceDay=True (prioriterer timer-balance):")
                    For Each spec In balanceDaySpecs
                        Dim maxInfo = If(spec.MaxCountsPerWeekday IsNot Nothing, String.Join(",", spec.MaxCountsPerWeekday), "ingen")
                        Console.WriteLine($"[BALANCEDAY]   {spec.Name}: MaxCountsPerWeekday=[{maxInfo}]")
                    Next
                End If
            End If

            ' ===== FASE 1: WEEKEND-FUNKTIONER =====
            AutoStart.UpdateProgress(15, "Fordeler weekend-vagter")
            Console.WriteLine(vbCrLf & "=== FASE 1: FORDELER WEEKEND-FUNKTIONER ===")

            ' Only the weekend list is walked here. Each active spec first gets a per-day need
            ' array, which is then spent either by whole-block assignment (PairShift, round 1
            ' only) or by day-by-day assignment.
            For specIdx = 0 To weekendFunctions.Count - 1
                ' Opret lokal kopi af spec for at undgå closure-problem
                Dim currentSpec = weekendFunctions(specIdx)

                ' SKIP spec hvis den er inaktiv
                If Not currentSpec.Activ Then
                    Console.WriteLine($"[INFO] [{specIdx + 1}/{specs.Count}] {currentSpec.Name}: INAKTIV - springer over")
                    Continue For
                End If

                Console.WriteLine($"[INFO] [{specIdx + 1}/{specs.Count}] {currentSpec.Name}: Fordeler vagter...")

                ' ===== DEBUG LOGGING: SPEC INFO =====
                WriteToLogFile("")
                WriteToLogFile("╔══════════════════════════════════════════════════════════════╗")
                WriteToLogFile($"║  SPEC: {currentSpec.Name,-52} ║")
                WriteToLogFile("╚══════════════════════════════════════════════════════════════╝")
                WriteToLogFile($"  ID: {currentSpec.ID}")
                WriteToLogFile($"  Runde: {If(isFirstRound, "1 (MIN)", "2 (MAX)")}")
                If currentSpec.MinCountsPerWeekday IsNot Nothing Then
                    WriteToLogFile($"  MinCountsPerWeekday: [{String.Join(",", currentSpec.MinCountsPerWeekday)}]")
                End If
                If currentSpec.MaxCountsPerWeekday IsNot Nothing Then
                    WriteToLogFile($"  MaxCountsPerWeekday: [{String.Join(",", currentSpec.MaxCountsPerWeekday)}]")
                End If

                ' eligibleStaff is built once per spec with CanWorkThisFunction and reused for
                ' every day of the spec. The diagnostic that follows only logs people who have
                ' ShouldSchedule set, pass CanWorkFunctionByCompetency and have TargetHoursTotal =
                ' 0.
                Dim eligibleStaff = staff.Where(Function(e) CanWorkThisFunction(e, currentSpec)).ToList()
                WriteToLogFile($"  Eligible staff: {eligibleStaff.Count}")

                ' DIAGNOSTIK: Tjek hvorfor folk filtreres væk (TargetHoursTotal = 0)
                Dim filteredOutStaff = staff.Where(Function(e) e.ShouldSchedule AndAlso CanWorkFunctionByCompetency(e, currentSpec) AndAlso e.TargetHoursTotal = 0).ToList()
                If filteredOutStaff.Count > 0 Then
                    Console.WriteLine($"[INFO]   {currentSpec.Name}: {filteredOutStaff.Count} personer filtreret væk pga. TargetHoursTotal=0: {String.Join(", ", filteredOutStaff.Select(Function(e) e.Name))}")
                End If

                ' Beregn antal vagter der mangler per dag
                Dim maxPerDay(totalDays - 1) As Integer
                ' Despite its name, maxPerDay holds each day's remaining need after the competency
                ' cap, not a ceiling. totalShiftsNeeded is its sum and is the iteration limit of
                ' the normal (non-block) path.
                Dim totalShiftsNeeded As Integer = 0

                ' DEBUG: Log optællinger pr. dag
                WriteToLogFile("")
                WriteToLogFile($"  === OPTÆLLING PER DAG (spec.ID={currentSpec.ID}) ===")

                For dayIdx = 0 To totalDays - 1
                    ' The weekday slot is dayIdx modulo the length of MaxCountsPerWeekday, else of
                    ' MinCountsPerWeekday, else 7. With a seven-entry array, day 12 maps to slot
                    ' 5.
                    Dim weekday = dayIdx Mod If(currentSpec.MaxCountsPerWeekday IsNot Nothing, currentSpec.MaxCountsPerWeekday.Length,
                        If(currentSpec.MinCountsPerWeekday IsNot Nothing, currentSpec.MinCountsPerWeekday.Length, 7))

                    ' Tæl hvor mange der allerede har denne vagttype (match på .ID)
                    Dim currentCount = staff.Where(Function(e) HasFunctionOnDay(e, currentSpec.ID, dayIdx)).Count()

                    ' DEBUG: Log optællinger for den første uge
                    If dayIdx < 7 Then
                        ' For the first week only, this debug output lists who holds this spec's
                        ' ID in ScheduleVagtID that day. When nobody does, it lists up to five
                        ' people holding some other ID, which exposes ID mismatches between specs
                        ' and loaded data.
                        Dim staffWithThisID = staff.Where(Function(e) e.ScheduleVagtID.ContainsKey(dayIdx) AndAlso e.ScheduleVagtID(dayIdx) = currentSpec.ID).ToList()
                        WriteToLogFile($"    Dag {dayIdx}: currentCount={currentCount} (matcher spec.ID={currentSpec.ID})")
                        If staffWithThisID.Count > 0 Then
                            For Each emp In staffWithThisID
                                WriteToLogFile($"      - {emp.Name}: ScheduleVagtID({dayIdx})={emp.ScheduleVagtID(dayIdx)}, Schedule={emp.Schedule(dayIdx)}")
                            Next
                        Else
                            ' Log selv hvis INGEN matcher - vis hvad ScheduleVagtID indeholder i stedet
                            Dim staffWithAnyVagt = staff.Where(Function(e) e.ScheduleVagtID.ContainsKey(dayIdx)).ToList()
                            If staffWithAnyVagt.Count > 0 Then
                                WriteToLogFile($"      (Ingen matcher - men {staffWithAnyVagt.Count} har anden VagtID på denne dag)")
                                For Each emp In staffWithAnyVagt.Take(5)
                                    WriteToLogFile($"        {emp.Name}: VagtID={emp.ScheduleVagtID(dayIdx)}")
                                Next
                            End If
                        End If
                    End If

                    ' needed starts at 0 and stays 0 when the spec has no usable array entry for
                    ' the weekday, so such days get nothing in this round.
                    Dim needed As Integer = 0

                    If isFirstRound Then
                        ' RUNDE 1: Fordel op til MIN
                        Dim minNeeded As Integer = 0
                        ' Round 1 targets the Min value and falls back to the Max value when Min
                        ' is missing or too short. For example, Min[5] = 2 with one person already
                        ' on the spec that Saturday gives needed = 1; three people already there
                        ' give 0, because Math.Max keeps the need from going negative.
                        If currentSpec.MinCountsPerWeekday IsNot Nothing AndAlso weekday < currentSpec.MinCountsPerWeekday.Length Then
                            minNeeded = currentSpec.MinCountsPerWeekday(weekday)
                        ElseIf currentSpec.MaxCountsPerWeekday IsNot Nothing AndAlso weekday < currentSpec.MaxCountsPerWeekday.Length Then
                            minNeeded = currentSpec.MaxCountsPerWeekday(weekday)
                        End If

                        needed = Math.Max(0, minNeeded - currentCount)
                        If dayIdx < 7 Then
                            WriteToLogFile($"      -> minNeeded={minNeeded}, currentCount={currentCount}, needed={needed}")
                        End If
                    Else
                        ' RUNDE 2: Fyld op til MAX
                        Dim maxNeeded As Integer = 0
                        ' Round 2 uses only MaxCountsPerWeekday, so without it the day needs
                        ' nothing. For example, Max[5] = 3 with 2 already assigned gives 1 extra.
                        If currentSpec.MaxCountsPerWeekday IsNot Nothing AndAlso weekday < currentSpec.MaxCountsPerWeekday.Length Then
                            maxNeeded = currentSpec.MaxCountsPerWeekday(weekday)
                        End If

                        needed = Math.Max(0, maxNeeded - currentCount)
                        If dayIdx < 7 Then
                            WriteToLogFile($"      -> maxNeeded={maxNeeded}, currentCount={currentCount}, needed={needed}")
                        End If
                    End If

                    ' Begræns til tilgængelige medarbejdere og kompetenceniveauer
                    If needed > 0 Then
                        ' GetMaxAssignableWithCompetencies can lower the need to what
                        ' eligibleStaff can cover for that day. It is called only for positive
                        ' needs.
                        needed = GetMaxAssignableWithCompetencies(currentSpec, eligibleStaff, dayIdx, needed)
                    End If

                    maxPerDay(dayIdx) = needed
                    totalShiftsNeeded += needed
                Next

                ' DEBUG: Log total
                WriteToLogFile("")
                WriteToLogFile($"  TOTAL SHIFTS NEEDED: {totalShiftsNeeded}")
                WriteToLogFile("")

                If isFirstRound Then
                    Console.WriteLine($"[INFO]   Forsøger at fordele op til MIN: {totalShiftsNeeded} vagter jævnt over {totalDays} dage")
                Else
                    Console.WriteLine($"[INFO]   Forsøger at fylde op til MAX: {totalShiftsNeeded} ekstra vagter jævnt over {totalDays} dage")
                End If

                If totalShiftsNeeded = 0 Then
                    Console.WriteLine($"[INFO]   Ingen vagter behøves for {currentSpec.Name}")
                Else
                    ' With no eligible staff, the need is reported and left unfilled, and the
                    ' per-spec statistics line is skipped as well.
                    If eligibleStaff.Count = 0 Then
                        Console.WriteLine($"[WARNING]   Ingen medarbejdere kan tildeles {currentSpec.Name}!")
                    Else
                        ' ===== PAIRSHIFT BLOK-LOGIK (kun ved runde 1 = minimum) =====
                        ' Hvis PairShift=True, så tildel HELE blokke til samme person
                        If isFirstRound AndAlso currentSpec.PairShift Then
                            ' Block assignment runs only in round 1. In round 2 a PairShift spec
                            ' goes through the normal day-by-day branch like any other spec.
                            Console.WriteLine("[INFO]   PairShift=True: Tildeler HELE blokke til SAMME person")

                            ' Byg liste over blokke der skal fordeles (fra DayGroups eller automatisk fra MaxCountsPerWeekday)
                            Dim blocksToAssign As New List(Of List(Of Integer))

                            ' Blocks come from DayGroups when defined. Otherwise one automatic
                            ' group is built from the weekdays 0..min(6, length−1) whose Max value
                            ' is positive; for example, Max = [0,0,0,0,0,1,1] gives the single
                            ' group [5, 6].
                            If currentSpec.DayGroups IsNot Nothing AndAlso currentSpec.DayGroups.Length > 0 Then
                                ' Brug brugerdefinerede dag-grupper
                                Console.WriteLine("[INFO]   Bruger brugerdefinerede dag-grupper:")
                                For Each dayGroupArray In currentSpec.DayGroups
                                    Dim dayGroup As New List(Of Integer)(dayGroupArray)
                                    blocksToAssign.Add(dayGroup)
                                    Console.WriteLine($"[INFO]     - Gruppe: {String.Join(", ", dayGroup.Select(Function(d) DayOfWeekName(d)))}")
                                Next
                            Else
                                ' DayGroups er ikke defineret - byg automatisk fra MaxCountsPerWeekday
                                Dim autoGroup As New List(Of Integer)
                                If currentSpec.MaxCountsPerWeekday IsNot Nothing Then
                                    For dayOfWeek = 0 To Math.Min(6, currentSpec.MaxCountsPerWeekday.Length - 1)
                                        If currentSpec.MaxCountsPerWeekday(dayOfWeek) > 0 Then
                                            autoGroup.Add(dayOfWeek)
                                        End If
                                    Next
                                End If

                                If autoGroup.Count > 0 Then
                                    blocksToAssign.Add(autoGroup)
                                    Console.WriteLine($"[INFO]   Automatisk gruppe: {String.Join(", ", autoGroup.Select(Function(d) DayOfWeekName(d)))}")
                                End If
                            End If

                            ' With no group at all, Continue For moves on to the next spec and
                            ' skips that spec's statistics line.
                            If blocksToAssign.Count = 0 Then
                                Console.WriteLine("[WARNING]   PairShift men ingen dag-grupper defineret!")
                                Continue For
                            End If

                            ' Sorter blocksToAssign så weekend-grupper (med 5,6) kommer først
                            blocksToAssign.Sort(Function(group1, group2)
                                                    ' Tjek om hver gruppe indeholder lør/søn
                                                    Dim isWeekend1 = group1.Any(Function(d) d = 5 OrElse d = 6)
                                                    ' The comparator puts any group containing day 5 or
                                                    ' 6 ahead of groups containing neither. Two groups
                                                    ' of the same kind compare equal.
                                                    Dim isWeekend2 = group2.Any(Function(d) d = 5 OrElse d = 6)
                                                    If isWeekend1 AndAlso Not isWeekend2 Then Return -1 ' Weekend først
                                                    If isWeekend2 AndAlso Not isWeekend1 Then Return 1
                                                    Return 0 ' Behold rækkefølge
                                                End Function)

                            Console.WriteLine("[INFO]   Dag-grupper efter weekend-prioritering:")
                            For groupIdx = 0 To blocksToAssign.Count - 1
                                Console.WriteLine($"[INFO]     {groupIdx + 1}. [{String.Join(", ", blocksToAssign(groupIdx).Select(Function(d) DayOfWeekName(d)))}]")
                            Next

                            For Each dayGroup In blocksToAssign

                                ' Kun weekend-blokke tildeles i FASE 1 - hverdags-blokke behandles i FASE 2
                                If Not IsWeekendBlock(dayGroup, currentSpec) Then
                                    Console.WriteLine($"[INFO]   SPRINGER OVER: Blok [{String.Join(", ", dayGroup.Select(Function(d) DayOfWeekName(d)))}] - ikke weekend-blok")
                                    Continue For
                                End If

                                ' Brug blokkens minCount (ikke day count)
                                Dim blockMinCount As Integer = 0
                                If currentSpec.MinCountsPerWeekday IsNot Nothing AndAlso dayGroup.Count > 0 Then
                                    ' The weekly target for a group is the Min value of the
                                    ' group's first day only, read without a length check on
                                    ' MinCountsPerWeekday. For example, group [5, 6] with Min[5] =
                                    ' 2 means two blocks per week, each given whole to one person.
                                    ' Min values of the group's other days are not consulted.
                                    blockMinCount = currentSpec.MinCountsPerWeekday(dayGroup(0))
                                End If

                                If blockMinCount = 0 Then
                                    Console.WriteLine($"[INFO]   Gruppe [{String.Join(", ", dayGroup.Select(Function(d) DayOfWeekName(d)))}]: 0 blokke - springer over")
                                    Continue For
                                End If

                                Dim blocksPerWeek As Integer = blockMinCount

                                Console.WriteLine($"[INFO]   Gruppe [{String.Join(", ", dayGroup.Select(Function(d) DayOfWeekName(d)))}]: Target {blocksPerWeek} blokke per uge × {weeks} uger")

                                ' ===== TWO-PHASE LOGIC: Special kompetence først, derefter alm. kompetence =====
                                ' specialBlocksNeeded = summen af alle special kompetence krav
                                Dim specialTotalRequired As Integer = 0
                                ' specialBlocksNeeded is the sum of RequiredCount over all
                                ' competency levels; for example, levels requiring 1 and 1 give
                                ' two special attempts per week. Without requirements it is 0, the
                                ' special pass does nothing, and the whole target falls to the
                                ' ordinary-competence pass.
                                If currentSpec.CompetencyLevelRequirements IsNot Nothing AndAlso currentSpec.CompetencyLevelRequirements.Count > 0 Then
                                    For Each req In currentSpec.CompetencyLevelRequirements
                                        specialTotalRequired += req.RequiredCount
                                    Next
                                End If
                                Dim specialBlocksNeeded As Integer = specialTotalRequired
                                Console.WriteLine($"[INFO]   Special kompetence blokke (ønsket): {specialBlocksNeeded}")

                                ' Each week is handled on its own, with day indices blockWeek * 7
                                ' + weekday; for blockWeek = 2, Saturday is day 19.
                                For blockWeek = 0 To weeks - 1
                                    Console.WriteLine($"[INFO]   === UGE {blockWeek + 1}: FASE 1 - Special kompetence ({specialBlocksNeeded} blokke) ===")

                                    ' PHASE 1: Special kompetence BLOKKE
                                    For specialBlockNum = 1 To specialBlocksNeeded

                                        ' ===== CHECK KAPACITET FØRST =====
                                        Dim maxParticipantsOnAnyDay = 0
                                        ' Before each block, the group's days are counted, and the
                                        ' loop stops as soon as the busiest day reaches
                                        ' blockMinCount, since a whole block would push that day
                                        ' over. For example, with a target of 2, Saturday at 2 and
                                        ' Sunday at 1, the max is 2 and the loop stops while
                                        ' Sunday stays at 1. Days past totalDays are not counted.
                                        Dim minParticipantsOnAnyDay = Integer.MaxValue
                                        Dim capacityDebug As New List(Of String)
                                        For Each dayOfWeek In dayGroup
                                            Dim actualDayIdx = blockWeek * 7 + dayOfWeek
                                            If actualDayIdx < totalDays Then
                                                ' Tæl hvor mange der allerede har denne vagt
                                                Dim participantsOnDay = staff.Where(Function(e) HasFunctionOnDay(e, currentSpec.ID, actualDayIdx)).Count()
                                                capacityDebug.Add($"{DayOfWeekName(dayOfWeek)}={participantsOnDay}")
                                                maxParticipantsOnAnyDay = Math.Max(maxParticipantsOnAnyDay, participantsOnDay)
                                                minParticipantsOnAnyDay = Math.Min(minParticipantsOnAnyDay, participantsOnDay)
                                            End If
                                        Next

                                        ' STOP hvis MINDST én dag har nok bemanding (så vi ikke over-bemander nogen dag)
                                        If maxParticipantsOnAnyDay >= blockMinCount Then
                                            Console.WriteLine($"[INFO]   === Uge {blockWeek + 1} blok {specialBlockNum} - Mindst én dag har nok: max={maxParticipantsOnAnyDay}/{blockMinCount} - STOP (blok ville over-bemande) ===")
                                            Exit For
                                        End If

                                        Console.WriteLine($"[INFO]     --- Blok {specialBlockNum} i uge {blockWeek + 1} - bemanding: {String.Join(", ", capacityDebug)} (min={minParticipantsOnAnyDay}, max={maxParticipantsOnAnyDay}) ---")

                                        ' EN person skal kunne dække HELE blokken med SAMME kompetence
                                        Dim blockBestStaffByDay As New List(Of (Employee As EmployeeInfo, TotalDeficit As Decimal))
                                        ' Candidates default to the whole eligible list. If a
                                        ' required competency level is found for the block's first
                                        ' day, the list is narrowed to people who can work that
                                        ' level, and the same level index is passed to
                                        ' CanAssignShift for every day of the block.
                                        Dim availableStaff = eligibleStaff

                                        Dim requiredLevelIdx As Integer = -1

                                        ' Beregn krævet kompetenceniveau ud fra første dag i blokken
                                        If currentSpec.CompetencyLevelRequirements IsNot Nothing AndAlso currentSpec.CompetencyLevelRequirements.Count > 0 Then
                                            Dim firstDayIdx = blockWeek * 7 + dayGroup(0)
                                            If firstDayIdx < totalDays Then
                                                requiredLevelIdx = GetRequiredCompetencyLevel(currentSpec, eligibleStaff, firstDayIdx)
                                                If requiredLevelIdx >= 0 Then
                                                    availableStaff = eligibleStaff.Where(Function(e) CanWorkCompetencyLevel(e, currentSpec, requiredLevelIdx)).ToList()
                                                    Console.WriteLine($"[KOMPETENCE-WEEKEND] Kræver niveau {requiredLevelIdx} ({currentSpec.CompetencyLevelRequirements(requiredLevelIdx).CompetencyId}) - {availableStaff.Count} kandidater")
                                                End If
                                            End If
                                        End If

                                        ' A candidate qualifies only if CanAssignShift accepts
                                        ' every day of the group in this week. The first refusal
                                        ' or out-of-range day rejects the whole block, so the
                                        ' block is never shared between people.
                                        For Each emp In availableStaff
                                            ' Tjek om medarbejderen kan tage ALLE dage i blokken
                                            Dim canTakeFullBlock = True

                                            ' DEBUG: Hvad er medarbejderens ansættelses-timer?
                                            Dim debugSaturdayIdx = blockWeek * 7 + 5
                                            ' Saturday and Sunday employment and daily hours are
                                            ' looked up only for the log lines that follow and do
                                            ' not affect the decision.
                                            Dim debugSundayIdx = blockWeek * 7 + 6
                                            Dim debugSaturdayHours = If(debugSaturdayIdx < totalDays, GetHoursPerDay(emp, debugSaturdayIdx), 0D)
                                            Dim debugSundayHours = If(debugSundayIdx < totalDays, GetHoursPerDay(emp, debugSundayIdx), 0D)
                                            Dim debugSaturdayEmployed = If(debugSaturdayIdx < totalDays, IsEmployedOnDay(emp, debugSaturdayIdx), False)
                                            Dim debugSundayEmployed = If(debugSundayIdx < totalDays, IsEmployedOnDay(emp, debugSundayIdx), False)

                                            ' DEBUG: Log hvilken blok vi tjekker
                                            Dim blockDays = String.Join("+", dayGroup.Select(Function(d) DayOfWeekName(d)))
                                            Console.WriteLine($"[PAIR-CHECK] {emp.Name}: Tjekker om kan tage HELE blokken {blockDays} - TargetHoursPerWeek={emp.TargetHoursPerWeek}, TargetHoursTotal={emp.TargetHoursTotal}")
                                            Console.WriteLine($"[PAIR-CHECK] {emp.Name}:   Ansættelse: Lør={debugSaturdayEmployed} ({debugSaturdayHours:F2}t/dag), Søn={debugSundayEmployed} ({debugSundayHours:F2}t/dag)")

                                            For Each dayOfWeek In dayGroup
                                                ' The fourth argument to CanAssignShift is True in
                                                ' both weekend-block candidate checks and False in
                                                ' the weekday and individual paths. The round flag
                                                ' and the level index are passed through unchanged.
                                                Dim actualDayIdx = blockWeek * 7 + dayOfWeek

                                                ' Tjek om dag er inden for bounds
                                                If actualDayIdx >= totalDays Then
                                                    canTakeFullBlock = False
                                                    Console.WriteLine($"[PAIR-CHECK] {emp.Name}: FEJL - {DayOfWeekName(dayOfWeek)} dag {actualDayIdx} >= totalDays")
                                                    Exit For
                                                End If

                                                ' Giv det krævede kompetenceniveau videre til CanAssignShift
                                                Dim canAssign As Boolean = CanAssignShift(emp, currentSpec, actualDayIdx, True, isFirstRound, requiredLevelIdx)
                                                Console.WriteLine($"[PAIR-CHECK] {emp.Name}: {DayOfWeekName(dayOfWeek)} dag {actualDayIdx} - CanAssignShift = {canAssign}")
                                                If Not canAssign Then
                                                    canTakeFullBlock = False
                                                    Console.WriteLine($"[PAIR-CHECK] {emp.Name}: KAN IKKE tage {DayOfWeekName(dayOfWeek)} - blokken SPLITS!")
                                                    Exit For
                                                End If
                                            Next

                                            If canTakeFullBlock Then
                                                ' Medarbejderen kan tage hele blokken - beregn deficit til prioritering
                                                Dim targetQuota As Integer = If(emp.FunctionQuota.ContainsKey(currentSpec.ID), emp.FunctionQuota(currentSpec.ID), 0)
                                                Dim assignedCount As Integer = If(emp.FunctionAssigned.ContainsKey(currentSpec.ID), emp.FunctionAssigned(currentSpec.ID), 0)
                                                Dim totalDeficit As Decimal = targetQuota - assignedCount

                                                If IsHeavyShift(currentSpec) Then
                                                    Dim heavyCount As Integer = emp.WeeklyHeavyShiftCount(blockWeek)
                                                    totalDeficit = totalDeficit - (heavyCount * 0.5D)
                                                End If

                                                Dim weeklyAssignedForBlock As Decimal = emp.WeeklyAssignedHours(blockWeek)
                                                totalDeficit = totalDeficit - (weeklyAssignedForBlock * 2)
                                                blockBestStaffByDay.Add((emp, totalDeficit))
                                            End If
                                        Next

                                        Console.WriteLine($"[INFO]     Fandt {blockBestStaffByDay.Count} kandidater til special kompetence blok {specialBlockNum}")

                                        ' If no one can take the whole block, the place is left
                                        ' empty for this week and the next special attempt repeats
                                        ' the same capacity check.
                                        If blockBestStaffByDay.Count = 0 Then
                                            Console.WriteLine($"[WARNING]   Kunne ikke finde medarbejder med special kompetence til {currentSpec.Name} blok {specialBlockNum} i uge {blockWeek + 1} - PLADSEN FORBLIVER TOM")
                                        Else
                                            ' Vælg den bedste medarbejder
                                            Dim bestPerson = blockBestStaffByDay.OrderByDescending(Function(c) c.TotalDeficit).First().Employee

                                            Dim cIdx1 = blockWeek * 7 + 5
                                            Dim cIdx2 = blockWeek * 7 + 6
                                            Dim hrs1 = If(cIdx1 < totalDays, GetHoursPerDay(bestPerson, cIdx1), 0D)
                                            Dim hrs2 = If(cIdx2 < totalDays, GetHoursPerDay(bestPerson, cIdx2), 0D)

                                            ' These checks only warn. The chosen person is
                                            ' assigned anyway, even with zero target hours or no
                                            ' Saturday and Sunday hours.
                                            If bestPerson.TargetHoursTotal = 0 OrElse bestPerson.TargetHoursPerWeek = 0 OrElse (hrs1 = 0 AndAlso hrs2 = 0) Then
                                                Console.WriteLine($"[WARNING] *** {bestPerson.Name} valgt til weekend-blok MEN: ***")
                                                Console.WriteLine($"[WARNING] ***   TargetHoursTotal={bestPerson.TargetHoursTotal}, TargetHoursPerWeek={bestPerson.TargetHoursPerWeek}")
                                                Console.WriteLine($"[WARNING] ***   Faktiske timer: Lør={hrs1:F2}t/dag, Søn={hrs2:F2}t/dag")
                                                Console.WriteLine("[WARNING] *** Dette kan forårsage at blokken SPLITS fordi personen ikke kan få tildelt vagter! ***")
                                            End If

                                            ' Tildel HELE blokken til EN person
                                            Dim blockAssignedCount = 0
                                            For Each dayOfWeek In dayGroup
                                                Dim actualDayIdx = blockWeek * 7 + dayOfWeek

                                                ' Days beyond the plan are skipped. A day holding
                                                ' anything other than "-", empty or TentativeBF,
                                                ' including a "*" pre-scheduled entry, is also
                                                ' skipped with a warning, so the person can receive
                                                ' fewer days than the group has.
                                                If actualDayIdx >= totalDays Then Continue For

                                                ' Tjek om dagen er tilgængelig (ikke allerede optaget)
                                                If bestPerson.Schedule(actualDayIdx) <> "-" AndAlso
                                                   bestPerson.Schedule(actualDayIdx) <> "" AndAlso
                                                   bestPerson.Schedule(actualDayIdx) <> TentativeBF Then
                                                    Console.WriteLine($"[WARNING]   PairShift: Dag {actualDayIdx} ({DayOfWeekName(dayOfWeek)}) for {bestPerson.Name} er allerede optaget med '{bestPerson.Schedule(actualDayIdx)}' - springer over")
                                                    Continue For
                                                End If

                                                ' Tildel vagten
                                                bestPerson.Schedule(actualDayIdx) = currentSpec.Name
                                                ' The name goes into Schedule for display and the ID
                                                ' into ScheduleVagtID. HasFunctionOnDay is queried
                                                ' with the spec's ID throughout this routine, so
                                                ' both must be written together.
                                                bestPerson.ScheduleVagtID(actualDayIdx) = currentSpec.ID
                                                Console.WriteLine($"[WEEKEND-BLOK] {bestPerson.Name}: {currentSpec.Name} VagtID={currentSpec.ID} dag={actualDayIdx}")
                                                ' Hours from GetNormHoursForEmployee are added to
                                                ' the plan total and to this week's bucket. The
                                                ' weekly bucket feeds the 2 × weekly-hours penalty
                                                ' in every later score for this week.
                                                bestPerson.TotalAssignedHours += GetNormHoursForEmployee(bestPerson, currentSpec, DOW(actualDayIdx), actualDayIdx)
                                                bestPerson.WeeklyAssignedHours(blockWeek) += GetNormHoursForEmployee(bestPerson, currentSpec, DOW(actualDayIdx), actualDayIdx)

                                                ' Opdater HeavyCount hvis vagten er HeavyShift
                                                If IsHeavyShift(currentSpec) Then
                                                    ' Each heavy day adds one to the week's heavy count,
                                                    ' which costs 0.5 in later scores for that week.
                                                    bestPerson.WeeklyHeavyShiftCount(blockWeek) += 1
                                                End If

                                                ' OPDATER FUNCTIONASSIGNED - tæl denne weekend-dag
                                                If Not bestPerson.FunctionAssigned.ContainsKey(currentSpec.ID) Then
                                                    ' FunctionAssigned rises by one per day actually
                                                    ' written, so a two-day block counts 2 toward the
                                                    ' quota, while a day skipped as occupied adds
                                                    ' nothing.
                                                    bestPerson.FunctionAssigned(currentSpec.ID) = 0
                                                End If
                                                bestPerson.FunctionAssigned(currentSpec.ID) += 1

                                                ' TilfoejAutomatiskWeekendBlokering is called once
                                                ' per written day, after that day's counters are
                                                ' updated. The following log line reports how many
                                                ' entries BlockWeekDayPreferences holds afterwards.
                                                Console.WriteLine($"[PAIR-ASSIGN] {bestPerson.Name}: Tildelt {DayOfWeekName(DOW(actualDayIdx))} dag {actualDayIdx} - kalder nu TilfoejAutomatiskWeekendBlokering")
                                                ' Tilføj pre/post weekend blokeringer automatisk
                                                TilfoejAutomatiskWeekendBlokering(bestPerson, actualDayIdx)
                                                Console.WriteLine($"[PAIR-ASSIGN] {bestPerson.Name}: Efter TilfoejAutomatiskWeekendBlokering - har nu {If(bestPerson.BlockWeekDayPreferences IsNot Nothing, bestPerson.BlockWeekDayPreferences.Count, 0)} weekend-blokeringer")
                                                ' Kompetence logging
                                                Dim compForDay = bestPerson.GetCompetencyForDay(currentSpec.Name, actualDayIdx)
                                                Dim compAvg = bestPerson.Competency(currentSpec.Name)
                                                Dim compInfo = ""
                                                ' Competency details are only logged. A negative
                                                ' result from GetBestCompetencyLevelMatch is
                                                ' reported as missing special competence but does
                                                ' not undo the assignment.
                                                If currentSpec.CompetencyLevelRequirements IsNot Nothing AndAlso currentSpec.CompetencyLevelRequirements.Count > 0 Then
                                                    ' Find hvilket kompetenceniveau medarbejderen matcher
                                                    Dim bestMatchIdx As Integer = GetBestCompetencyLevelMatch(bestPerson, currentSpec, actualDayIdx)
                                                    If bestMatchIdx >= 0 Then
                                                        Dim compId = currentSpec.CompetencyLevelRequirements(bestMatchIdx).CompetencyId
                                                        compInfo = $", Special: Niveau {bestMatchIdx} (ID={compId})"
                                                    Else
                                                        compInfo = ", Special: MANGLER!"
                                                    End If
                                                End If
                                                Dim compLog = If(compForDay > 0,
                                                    $" [Komp dag: {compForDay}%, Snit: {compAvg}%{compInfo}]",
                                                    $" [Komp dag: INGEN, Snit: {compAvg}%{compInfo}]")

                                                AutoStart.AddLog($"Tildelt WEEKEND {currentSpec.Name} til {bestPerson.Name}{compLog} dag {actualDayIdx} (uge {blockWeek})")
                                                blockAssignedCount += 1
                                            Next

                                            Console.WriteLine($"[INFO]     Blok {specialBlockNum}: {bestPerson.Name} fik {blockAssignedCount} vagter ({String.Join(", ", dayGroup.Select(Function(d) DayOfWeekName(d)))})")

                                            ' BRUG PATTERNRULES for hele blokken
                                            For Each dayOfWeek In dayGroup
                                                ' Patterns are applied only after the whole group
                                                ' has been written, once per in-range day of the
                                                ' group, so each ApplyPatternsOnAssign call runs
                                                ' with the person's full block already in Schedule.
                                                Dim actualDayIdx = blockWeek * 7 + dayOfWeek
                                                If actualDayIdx < totalDays Then
                                                    ApplyPatternsOnAssign(bestPerson, actualDayIdx, currentSpec.Name, currentSpec.ID, patternRules)
                                                End If
                                            Next
                                        End If
                                    Next

                                    ' PHASE 2: Alm. kompetence BLOKKE - hvis der er resterende kapacitet
                                    Dim actualAssigned As Integer = 0
                                    ' After the special pass, the busiest day of the group in this
                                    ' week sets actualAssigned; for example, Saturday 1 and Sunday
                                    ' 0 give 1.
                                    For Each dayOfWeek In dayGroup
                                        Dim actualDayIdx = blockWeek * 7 + dayOfWeek
                                        If actualDayIdx < totalDays Then
                                            Dim participantsOnDay = staff.Where(Function(e) HasFunctionOnDay(e, currentSpec.ID, actualDayIdx)).Count()
                                            actualAssigned = Math.Max(actualAssigned, participantsOnDay)
                                        End If
                                    Next

                                    ' Ordinary blocks make up the rest: blockMinCount 2 with
                                    ' actualAssigned 1 means one more block is attempted, and
                                    ' anything at or below 0 becomes 0.
                                    Dim basicBlocksNeeded As Integer = Math.Max(0, blockMinCount - actualAssigned)
                                    Console.WriteLine($"[INFO]   WEEKEND: Efter FASE 1 - actualAssigned={actualAssigned}, basicBlocksNeeded={basicBlocksNeeded}")

                                    Console.WriteLine($"[INFO]   === UGE {blockWeek + 1}: FASE 2 - Alm. kompetence ({basicBlocksNeeded} blokke) ===")

                                    For basicBlockNum = 1 To basicBlocksNeeded

                                        ' CHECK KAPACITET FØRST - stop hvis dagen allerede har nok personer
                                        Dim maxParticipantsOnAnyDay = 0
                                        ' This is the same stop rule as in the special pass,
                                        ' recomputed before each block because the previous block
                                        ' changed the counts.
                                        Dim capacityDebug2 As New List(Of String)
                                        For Each dayOfWeek In dayGroup
                                            Dim actualDayIdx = blockWeek * 7 + dayOfWeek
                                            If actualDayIdx < totalDays Then
                                                Dim participantsOnDay = staff.Where(Function(e) HasFunctionOnDay(e, currentSpec.ID, actualDayIdx)).Count()
                                                capacityDebug2.Add($"{DayOfWeekName(dayOfWeek)}={participantsOnDay}")
                                                maxParticipantsOnAnyDay = Math.Max(maxParticipantsOnAnyDay, participantsOnDay)
                                            End If
                                        Next

                                        If maxParticipantsOnAnyDay >= blockMinCount Then
                                            Console.WriteLine($"[INFO]   === Uge {blockWeek + 1} blok {basicBlockNum} - Allerede nok bemanding: max={maxParticipantsOnAnyDay}/{blockMinCount} - STOP ===")
                                            Exit For
                                        End If

                                        Console.WriteLine($"[INFO]     --- ALM.KOMP Blok {basicBlockNum} i uge {blockWeek + 1} - bemanding: {String.Join(", ", capacityDebug2)} (max={maxParticipantsOnAnyDay}) ---")

                                        ' Find alle der kan tage hele blokken
                                        Dim basicBlockStaffByDay As New List(Of (Employee As EmployeeInfo, TotalDeficit As Decimal))

                                        ' There is no level filter here. Every eligible person is
                                        ' checked with level −1, so people without a required
                                        ' special competence can take these blocks.
                                        For Each emp In eligibleStaff
                                            Dim canTakeFullBlock = True

                                            Dim debugSaturdayIdx = blockWeek * 7 + 5
                                            Dim debugSundayIdx = blockWeek * 7 + 6
                                            Dim debugSaturdayHours = If(debugSaturdayIdx < totalDays, GetHoursPerDay(emp, debugSaturdayIdx), 0D)
                                            Dim debugSundayHours = If(debugSundayIdx < totalDays, GetHoursPerDay(emp, debugSundayIdx), 0D)
                                            Dim debugSaturdayEmployed = If(debugSaturdayIdx < totalDays, IsEmployedOnDay(emp, debugSaturdayIdx), False)
                                            Dim debugSundayEmployed = If(debugSundayIdx < totalDays, IsEmployedOnDay(emp, debugSundayIdx), False)

                                            Dim blockDays = String.Join("+", dayGroup.Select(Function(d) DayOfWeekName(d)))
                                            Console.WriteLine($"[PAIR-CHECK-ALM] {emp.Name}: Tjekker om kan tage HELE blokken {blockDays} - TargetHoursPerWeek={emp.TargetHoursPerWeek}, TargetHoursTotal={emp.TargetHoursTotal}")
                                            Console.WriteLine($"[PAIR-CHECK-ALM] {emp.Name}:   Ansættelse: Lør={debugSaturdayEmployed} ({debugSaturdayHours:F2}t/dag), Søn={debugSundayEmployed} ({debugSundayHours:F2}t/dag)")

                                            For Each dayOfWeek In dayGroup
                                                Dim actualDayIdx = blockWeek * 7 + dayOfWeek

                                                If actualDayIdx >= totalDays Then
                                                    canTakeFullBlock = False
                                                    Console.WriteLine($"[PAIR-CHECK-ALM] {emp.Name}: FEJL - {DayOfWeekName(dayOfWeek)} dag {actualDayIdx} >= totalDays")
                                                    Exit For
                                                End If

                                                Dim canAssign As Boolean = CanAssignShift(emp, currentSpec, actualDayIdx, True, isFirstRound, -1)
                                                Console.WriteLine($"[PAIR-CHECK-ALM] {emp.Name}: {DayOfWeekName(dayOfWeek)} dag {actualDayIdx} - CanAssignShift = {canAssign}")
                                                If Not canAssign Then
                                                    canTakeFullBlock = False
                                                    Console.WriteLine($"[PAIR-CHECK-ALM] {emp.Name}: KAN IKKE tage {DayOfWeekName(dayOfWeek)} - blokken SPLITS!")
                                                    Exit For
                                                End If
                                            Next

                                            If canTakeFullBlock Then
                                                ' Scoring is the same as in the special pass: quota
                                                ' gap, heavy-shift penalty and twice this week's
                                                ' hours.
                                                Dim targetQuota As Integer = If(emp.FunctionQuota.ContainsKey(currentSpec.ID), emp.FunctionQuota(currentSpec.ID), 0)
                                                Dim assignedCount As Integer = If(emp.FunctionAssigned.ContainsKey(currentSpec.ID), emp.FunctionAssigned(currentSpec.ID), 0)
                                                Dim totalDeficit As Decimal = targetQuota - assignedCount

                                                If IsHeavyShift(currentSpec) Then
                                                    Dim heavyCount As Integer = emp.WeeklyHeavyShiftCount(blockWeek)
                                                    totalDeficit = totalDeficit - (heavyCount * 0.5D)
                                                End If
                                                Dim weeklyAssignedForBlock As Decimal = emp.WeeklyAssignedHours(blockWeek)
                                                totalDeficit = totalDeficit - (weeklyAssignedForBlock * 2)

                                                basicBlockStaffByDay.Add((emp, totalDeficit))
                                            End If
                                        Next

                                        Console.WriteLine($"[INFO]     Fandt {basicBlockStaffByDay.Count} kandidater til alm. kompetence blok {basicBlockNum}")

                                        If basicBlockStaffByDay.Count = 0 Then
                                            Console.WriteLine($"[WARNING]   Kunne ikke finde medarbejder til alm. kompetence {currentSpec.Name} blok {basicBlockNum} i uge {blockWeek + 1}")
                                        Else
                                            Dim bestPerson = basicBlockStaffByDay.OrderByDescending(Function(c) c.TotalDeficit).First().Employee

                                            Dim cIdx3 = blockWeek * 7 + 5
                                            Dim cIdx4 = blockWeek * 7 + 6
                                            Dim hrs3 = If(cIdx3 < totalDays, GetHoursPerDay(bestPerson, cIdx3), 0D)
                                            Dim hrs4 = If(cIdx4 < totalDays, GetHoursPerDay(bestPerson, cIdx4), 0D)

                                            If bestPerson.TargetHoursTotal = 0 OrElse bestPerson.TargetHoursPerWeek = 0 OrElse (hrs3 = 0 AndAlso hrs4 = 0) Then
                                                Console.WriteLine($"[WARNING] *** {bestPerson.Name} valgt til weekend-blok (ALM) MEN: ***")
                                                Console.WriteLine($"[WARNING] ***   TargetHoursTotal={bestPerson.TargetHoursTotal}, TargetHoursPerWeek={bestPerson.TargetHoursPerWeek}")
                                                Console.WriteLine($"[WARNING] ***   Faktiske timer: Lør={hrs3:F2}t/dag, Søn={hrs4:F2}t/dag")
                                                Console.WriteLine("[WARNING] *** Dette kan forårsage at blokken SPLITS fordi personen ikke kan få tildelt vagter! ***")
                                            End If

                                            ' Tildel HELE blokken til EN person
                                            Dim normAssignedCount = 0
                                            For Each dayOfWeek In dayGroup
                                                Dim actualDayIdx = blockWeek * 7 + dayOfWeek

                                                ' Out-of-range days are passed over inside the If.
                                                ' The occupancy rule is the same "-", empty or
                                                ' TentativeBF test as in the special pass.
                                                If actualDayIdx < totalDays Then
                                                    ' Tjek om dagen er tilgængelig (ikke allerede optaget)
                                                    If bestPerson.Schedule(actualDayIdx) <> "-" AndAlso
                                                       bestPerson.Schedule(actualDayIdx) <> "" AndAlso
                                                       bestPerson.Schedule(actualDayIdx) <> TentativeBF Then
                                                        Console.WriteLine($"[WARNING]   ALM.KOMP: Dag {actualDayIdx} for {bestPerson.Name} allerede optaget")
                                                        Continue For
                                                    End If

                                                    bestPerson.Schedule(actualDayIdx) = currentSpec.Name
                                                    bestPerson.ScheduleVagtID(actualDayIdx) = currentSpec.ID
                                                    Console.WriteLine($"[WEEKEND-ALM] {bestPerson.Name}: {currentSpec.Name} VagtID={currentSpec.ID} dag={actualDayIdx}")
                                                    bestPerson.TotalAssignedHours += GetNormHoursForEmployee(bestPerson, currentSpec, DOW(actualDayIdx), actualDayIdx)
                                                    bestPerson.WeeklyAssignedHours(blockWeek) += GetNormHoursForEmployee(bestPerson, currentSpec, DOW(actualDayIdx), actualDayIdx)

                                                    ' Opdater HeavyCount hvis vagten er HeavyShift
                                                    If IsHeavyShift(currentSpec) Then
                                                        bestPerson.WeeklyHeavyShiftCount(blockWeek) += 1
                                                    End If

                                                    ' OPDATER FUNCTIONASSIGNED - tæl denne weekend-dag
                                                    If Not bestPerson.FunctionAssigned.ContainsKey(currentSpec.ID) Then
                                                        bestPerson.FunctionAssigned(currentSpec.ID) = 0
                                                    End If
                                                    bestPerson.FunctionAssigned(currentSpec.ID) += 1

                                                    Console.WriteLine($"[PAIR-ASSIGN-ALM] {bestPerson.Name}: Tildelt {DayOfWeekName(DOW(actualDayIdx))} dag {actualDayIdx} - kalder nu TilfoejAutomatiskWeekendBlokering")
                                                    TilfoejAutomatiskWeekendBlokering(bestPerson, actualDayIdx)
                                                    Console.WriteLine($"[PAIR-ASSIGN-ALM] {bestPerson.Name}: Efter TilfoejAutomatiskWeekendBlokering - har nu {If(bestPerson.BlockWeekDayPreferences IsNot Nothing, bestPerson.BlockWeekDayPreferences.Count, 0)} weekend-blokeringer")

                                                    ' Kompetence logging
                                                    Dim compForDayBlock = bestPerson.GetCompetencyForDay(currentSpec.Name, actualDayIdx)
                                                    Dim compAvgBlock = bestPerson.Competency(currentSpec.Name)
                                                    Dim compLogBlock = $" [Komp dag: {compForDayBlock}%, Snit: {compAvgBlock}%, ALM.KOMPETENCE]"
                                                    AutoStart.AddLog($"Tildelt WEEKEND {currentSpec.Name} til {bestPerson.Name}{compLogBlock} dag {actualDayIdx} (uge {blockWeek})")
                                                    normAssignedCount += 1
                                                End If
                                            Next

                                            Console.WriteLine($"[INFO]     ALM.KOMP Blok {basicBlockNum}: {bestPerson.Name} fik {normAssignedCount} vagter")

                                            ' BRUG PATTERNRULES for ALM.KOMP
                                            For Each dayOfWeek In dayGroup
                                                Dim actualDayIdx = blockWeek * 7 + dayOfWeek
                                                If actualDayIdx < totalDays Then
                                                    ApplyPatternsOnAssign(bestPerson, actualDayIdx, currentSpec.Name, currentSpec.ID, patternRules)
                                                End If
                                            Next
                                        End If
                                    Next
                                Next
                            Next
                        Else
                            ' Without block assignment, each iteration picks one day and then one
                            ' person. Up to totalShiftsNeeded iterations run, but days that are
                            ' not weekend-relevant for this spec are never chosen here, so their
                            ' need is not spent in this branch.
                            Console.WriteLine("[INFO]   Normal fordeling (ikke PairShift) - KUN weekend-dage i FASE 1")

                            ' NORMAL FORDELING: Kun weekend-relevante dage i fase 1
                            ' (Hverdags-funktioner håndteres senere i FASE 2)
                            For basicCount = 1 To totalShiftsNeeded

                                Dim emp As EmployeeInfo = Nothing
                                Dim date_idx As Integer = -1

                                ' Vælg den weekend-relevante dag der mangler flest personer
                                Dim maxWeekendPrio = Integer.MinValue
                                ' Only days with positive maxPerDay qualify, and only if they are
                                ' day 5 or 6, weekday 4 for a spec starting at 15:00 or later, or
                                ' weekday 0 for a spec starting before 07:00. Priority is the
                                ' remaining need, plus 1000 for days 5 and 6, and the strict
                                ' comparison keeps the earliest day on ties. For example, a
                                ' Saturday short 1 scores 1001 and beats a late weekday-4 shift
                                ' short 2, which scores 2.
                                For i = 0 To totalDays - 1
                                    If maxPerDay(i) = 0 Then Continue For

                                    Dim dayOfWeek = DOW(i)
                                    Dim isWeekendDay = dayOfWeek = 5 OrElse dayOfWeek = 6
                                    Dim isFridayLate = dayOfWeek = 4 AndAlso currentSpec.StartTime >= TimeSpan.FromHours(15)
                                    Dim isSundayEarly = dayOfWeek = 0 AndAlso currentSpec.StartTime < TimeSpan.FromHours(7)

                                    ' Kun vælg weekend-relevante dage i fase 1
                                    If Not (isWeekendDay OrElse isFridayLate OrElse isSundayEarly) Then Continue For

                                    ' Tæl hvor mange denne spec allerede har på denne dag
                                    Dim currentOnThisDay = staff.Where(Function(e) HasFunctionOnDay(e, currentSpec.ID, i)).Count()

                                    ' Kun vælg dage hvor vi stadig mangler personer
                                    Dim needed = Math.Max(0, maxPerDay(i) - currentOnThisDay)
                                    ' The remaining need is maxPerDay minus the live count, so a
                                    ' day drops out as it fills. For example, maxPerDay 2 on a day
                                    ' that started empty allows two picks, after which the need
                                    ' reads 0.
                                    If needed <= 0 Then Continue For

                                    Dim prio = needed ' Prioritering: den dag der mangler flest personer
                                    If isWeekendDay Then prio += 1000 ' lør/søn altid først

                                    If prio > maxWeekendPrio Then
                                        maxWeekendPrio = prio
                                        date_idx = i
                                    End If
                                Next

                                ' Hvis ingen weekend-dag tilgængelig - stop FASE 1 for denne spec
                                If date_idx = -1 Then
                                    ' When no qualifying day is left, the loop for this spec ends
                                    ' early, and the message reports how many iterations had
                                    ' already run.
                                    Console.WriteLine($"[WARNING]   Kunne ikke finde mere plads til {currentSpec.Name} vagter (fordelt {basicCount - 1}/{totalShiftsNeeded})")
                                    Exit For
                                End If

                                Dim dagIdx = date_idx
                                Dim weekdayIndex As Integer = DOW(date_idx)

                                ' ===== COMPETENCY LEVEL FILTERING: Find først hvilket kompetenceniveau der kræves =====
                                Dim eligibleForThisSlot = eligibleStaff
                                ' If a level is required for the chosen day, candidates are
                                ' narrowed to that level. If nobody qualifies, the narrowed list
                                ' is passed to FindBestEmployee as it is.
                                Dim requiredCompetencyLevel As Integer = -1

                                If currentSpec.CompetencyLevelRequirements IsNot Nothing AndAlso currentSpec.CompetencyLevelRequirements.Count > 0 Then
                                    requiredCompetencyLevel = GetRequiredCompetencyLevel(currentSpec, eligibleStaff, dagIdx)
                                    If requiredCompetencyLevel >= 0 Then
                                        eligibleForThisSlot = eligibleStaff.Where(Function(e) CanWorkCompetencyLevel(e, currentSpec, requiredCompetencyLevel)).ToList()
                                        If eligibleForThisSlot.Count > 0 Then
                                            Console.WriteLine($"[KOMPETENCE]   Kræver niveau {requiredCompetencyLevel} ({currentSpec.CompetencyLevelRequirements(requiredCompetencyLevel).CompetencyId}) - {eligibleForThisSlot.Count} kandidater")
                                        End If
                                    End If
                                End If

                                ' Find BEDSTE medarbejder blandt dem med korrekt kompetence
                                emp = FindBestEmployee(eligibleForThisSlot, currentSpec, dagIdx, weekdayIndex, totalDays, isFirstRound, requiredCompetencyLevel)

                                ' Hvis ingen fundet med special kompetence, prøv med alm. kompetence
                                If emp Is Nothing AndAlso requiredCompetencyLevel >= 0 Then
                                    ' If no one with the required level is found, the search
                                    ' repeats over all eligible staff with level −1, so the slot
                                    ' can go to someone without that special competence instead of
                                    ' staying empty.
                                    Console.WriteLine($"[WARNING]   Kunne ikke finde medarbejder med special kompetence (niveau {requiredCompetencyLevel}) til {currentSpec.Name} på dag {dagIdx}")
                                    Console.WriteLine("[INFO]      Prøver igen UDEN special kompetence krav...")
                                    emp = FindBestEmployee(eligibleStaff, currentSpec, dagIdx, weekdayIndex, totalDays, isFirstRound, -1) ' -1 = accepter enhver kompetence
                                    If emp IsNot Nothing Then
                                        Console.WriteLine($"[INFO]      SUCCES: Fandt {emp.Name} med alm. kompetence")
                                    End If
                                End If

                                ' When both searches fail, the iteration ends without an
                                ' assignment. The day's need is unchanged, so the same day can be
                                ' chosen again on the next iteration.
                                If emp Is Nothing Then
                                    Console.WriteLine($"[WARNING]   Kunne ikke finde medarbejder til {currentSpec.Name} på dag {dagIdx} (DOW={weekdayIndex}) - hverken med special eller alm. kompetence")
                                Else
                                    ' Tillad tildeling hvis dagen er tom eller har TentativeBF
                                    If emp.Schedule(dagIdx) <> "-" AndAlso emp.Schedule(dagIdx) <> "" AndAlso emp.Schedule(dagIdx) <> TentativeBF Then
                                        ' The same occupancy rule as the block paths applies: only
                                        ' "-", empty or TentativeBF can be overwritten.
                                        Console.WriteLine($"[WARNING]   Dag {dagIdx} for {emp.Name} er allerede optaget med '{emp.Schedule(dagIdx)}' - springer over")
                                    Else
                                        ' The bookkeeping matches the block paths, but the week
                                        ' comes from DayIndexToWeek, and within this routine only
                                        ' this branch also increments DayOfWeekAssignedCount for
                                        ' the weekday.
                                        emp.Schedule(dagIdx) = currentSpec.Name
                                        emp.ScheduleVagtID(dagIdx) = currentSpec.ID

                                        ' Opdater timer
                                        emp.TotalAssignedHours += GetNormHoursForEmployee(emp, currentSpec, weekdayIndex, dagIdx)

                                        ' Opdater per-uge akkumulatorer
                                        Dim weekIndex As Integer = DayIndexToWeek(dagIdx)
                                        emp.WeeklyAssignedHours(weekIndex) += GetNormHoursForEmployee(emp, currentSpec, weekdayIndex, dagIdx)

                                        ' Opdater HeavyCount hvis vagten er HeavyShift
                                        If IsHeavyShift(currentSpec) Then
                                            emp.WeeklyHeavyShiftCount(weekIndex) += 1
                                        End If

                                        ' Opdater FunctionAssigned (kvote-tracking)
                                        If Not emp.FunctionAssigned.ContainsKey(currentSpec.ID) Then
                                            emp.FunctionAssigned(currentSpec.ID) = 0
                                        End If
                                        emp.FunctionAssigned(currentSpec.ID) += 1

                                        ' Opdater DayOfWeekAssignedCount (til balancering)
                                        emp.DayOfWeekAssignedCount(weekdayIndex) += 1

                                        ' BRUG PATTERNRULES
                                        ApplyPatternsOnAssign(emp, dagIdx, currentSpec.Name, currentSpec.ID, patternRules)
                                    End If
                                End If
                            Next
                        End If

                        ' Vis statistik for denne spec
                        Dim assignedTotal = eligibleStaff.Sum(Function(e) e.ScheduleVagtID.Where(Function(kvp) kvp.Value = currentSpec.ID).Count())
                        ' The total counts every ID match among eligible staff, including
                        ' pre-scheduled days and earlier rounds, so it is a running total and not
                        ' this round's additions.
                        Console.WriteLine($"[INFO]   {currentSpec.Name}: Fordelt {assignedTotal} vagter")
                    End If
                End If
            Next

            ' Individuelle weekend-vagter UDEN pair-restriktion
            Console.WriteLine(vbCrLf & "=== FASE 1 FORTSÆTTER: INDIVIDUELLE WEEKEND-VAGTER ===")

            ' This pass walks the full specs list, not just the weekend list, and fills single
            ' weekend-relevant days that are not part of a PairShift group. Eligibility here uses
            ' CanWorkFunctionByCompetency instead of CanWorkThisFunction.
            For Each weekendSpec In specs
                Dim currentSpec = weekendSpec
                If Not currentSpec.Activ Then Continue For

                Dim eligibleStaff = staff.Where(Function(e) CanWorkFunctionByCompetency(e, currentSpec)).ToList()
                If eligibleStaff.Count = 0 Then Continue For

                ' Byg HashSet over dage der hører til en PairShift blok
                Dim weekendSpecDaysInPairShift As New HashSet(Of Integer)
                ' Weekdays named in any DayGroups of a PairShift spec are excluded here in both
                ' rounds, whether or not the group is a weekend block. Block assignment itself
                ' happens only in round 1, so in round 2 those days get nothing from this pass.
                If currentSpec.PairShift AndAlso currentSpec.DayGroups IsNot Nothing AndAlso currentSpec.DayGroups.Length > 0 Then
                    For Each dayGroupArray In currentSpec.DayGroups
                        For Each dayOfWeek In dayGroupArray
                            weekendSpecDaysInPairShift.Add(dayOfWeek)
                        Next
                    Next
                End If

                ' Check om der er weekend-dage der IKKE er del af en blok
                Dim hasSeparateWeekendDays As Boolean = False
                ' A spec is processed only if at least one weekend-relevant weekday outside its
                ' pair groups has a positive Max value. For example, Max[6] = 1 with no groups
                ' qualifies, while a spec whose days 5 and 6 are both in a group and which has no
                ' qualifying weekday-4 or weekday-0 shift does not.
                If currentSpec.MaxCountsPerWeekday IsNot Nothing Then
                    For dayOfWeek = 0 To 6
                        If Not weekendSpecDaysInPairShift.Contains(dayOfWeek) Then
                            ' Lør/søn samt fredag 15+ og søndag før 7
                            Dim isActualWeekend As Boolean = (dayOfWeek = 4 AndAlso currentSpec.StartTime >= TimeSpan.FromHours(15)) OrElse
                                             (dayOfWeek = 5 OrElse dayOfWeek = 6) OrElse
                                             (dayOfWeek = 0 AndAlso currentSpec.StartTime < TimeSpan.FromHours(7))

                            If isActualWeekend AndAlso
                               dayOfWeek < currentSpec.MaxCountsPerWeekday.Length AndAlso
                               currentSpec.MaxCountsPerWeekday(dayOfWeek) > 0 Then
                                hasSeparateWeekendDays = True
                                Exit For
                            End If
                        End If
                    Next
                End If

                If Not hasSeparateWeekendDays Then Continue For

                Console.WriteLine($"[INFO] {currentSpec.Name}: Fordeler individuelle weekend-vagter...")

                ' DEBUG: Liste over dage der fordeles i den første uge
                Dim weeklyDistLog As New List(Of String)

                ' Loop gennem alle uger og alle dage i hver uge for jævn fordeling
                For w = 0 To weeks - 1
                    For dayOfWeek = 0 To 6
                        Dim dayIdx As Integer

                        ' Dage der er del af en PairShift blok springes over her
                        If weekendSpecDaysInPairShift.Contains(dayOfWeek) Then Continue For

                        ' Lør/søn samt fredag 15+ og søndag før 7
                        Dim isActualWeekend As Boolean = (dayOfWeek = 4 AndAlso currentSpec.StartTime >= TimeSpan.FromHours(15)) OrElse
                                             (dayOfWeek = 5 OrElse dayOfWeek = 6) OrElse
                                             (dayOfWeek = 0 AndAlso currentSpec.StartTime < TimeSpan.FromHours(7))

                        If Not isActualWeekend Then Continue For

                        dayIdx = w * 7 + dayOfWeek
                        If dayIdx >= totalDays Then Continue For

                        ' Both rounds fill these days up to the Max value, not the Min, so round 1
                        ' can already reach the maximum here.
                        Dim maxPerDay As Integer = 0
                        If currentSpec.MaxCountsPerWeekday IsNot Nothing AndAlso dayOfWeek < currentSpec.MaxCountsPerWeekday.Length Then
                            maxPerDay = currentSpec.MaxCountsPerWeekday(dayOfWeek)
                        End If

                        ' Hvor mange pladser mangler der
                        Dim alreadyScheduled As Integer = staff.Where(Function(e) HasFunctionOnDay(e, currentSpec.ID, dayIdx)).Count()
                        ' For example, Max[5] = 2 with one person already on the spec that
                        ' Saturday gives one slot. The slot loop runs that many times and
                        ' re-scores all candidates after each assignment.
                        Dim neededSlots As Integer = Math.Max(0, maxPerDay - alreadyScheduled)

                        If neededSlots = 0 Then Continue For

                        ' Only week 0's per-day counts are collected into weeklyDistLog.
                        If w = 0 Then weeklyDistLog.Add($"{DayOfWeekName(dayOfWeek)}: {neededSlots} vagter")

                        For numberRound = 1 To neededSlots
                            ' Kandidater til denne vagt-plads
                            Dim bestStaffByDay As New List(Of (Emp As EmployeeInfo, Score As Decimal))

                            ' Each eligible person accepted by CanAssignShift (fourth argument
                            ' False, level −1) becomes a candidate, scored from the quota gap and
                            ' the adjustments that follow.
                            For Each emp In eligibleStaff
                                If CanAssignShift(emp, currentSpec, dayIdx, False, isFirstRound, -1) Then

                                    Dim targetQuota As Integer = If(emp.FunctionQuota.ContainsKey(currentSpec.ID), emp.FunctionQuota(currentSpec.ID), 0)
                                    Dim assignedCount As Integer = If(emp.FunctionAssigned.ContainsKey(currentSpec.ID), emp.FunctionAssigned(currentSpec.ID), 0)
                                    Dim totalDeficit As Decimal = targetQuota - assignedCount

                                    ' BALANCE: Aktivér hours-balance deficit KUN i runde 2 for vagter med BalanceDay
                                    If Not isFirstRound AndAlso currentSpec.BalanceDay Then
                                        ' In round 2 only, and only for BalanceDay specs, ten
                                        ' times the remaining hour gap is added. For example, a
                                        ' target of 160 with 150 assigned adds 100, which
                                        ' outweighs the quota and heavy terms, so the person
                                        ' furthest below target is favoured. Someone over target
                                        ' gets a negative term.
                                        Dim hoursBalanceDeficit As Decimal = emp.TargetHoursTotal - emp.TotalAssignedHours
                                        totalDeficit += hoursBalanceDeficit * 10
                                    End If

                                    ' Heavy shift straf
                                    If IsHeavyShift(currentSpec) Then
                                        ' The heavy penalty uses week w's count, 0.5 per heavy
                                        ' shift already held that week.
                                        Dim heavyCount As Integer = emp.WeeklyHeavyShiftCount(w)
                                        totalDeficit = totalDeficit - (heavyCount * 0.5D)
                                    End If

                                    ' This counts eligible people who already hold at least one of
                                    ' this spec. It is the same value for every candidate of this
                                    ' slot, so it lowers all scores equally and leaves their order
                                    ' unchanged.
                                    Dim withdrawnScheduledCount As Integer = eligibleStaff.Where(Function(s) s.FunctionAssigned.ContainsKey(currentSpec.ID) AndAlso s.FunctionAssigned(currentSpec.ID) > 0).Count()
                                    totalDeficit = totalDeficit - (withdrawnScheduledCount * 0.2D)

                                    bestStaffByDay.Add((emp, totalDeficit))
                                End If
                            Next

                            If bestStaffByDay.Count > 0 Then
                                ' Tag personen med højest prioritet
                                Dim selectedEmp = bestStaffByDay.OrderByDescending(Function(x) x.Score).First()
                                Dim nextEmp As EmployeeInfo = selectedEmp.Emp

                                ' The bookkeeping mirrors the block paths: name and ID, total and
                                ' weekly hours, heavy count, FunctionAssigned +1, then weekend
                                ' blocking and pattern rules for the day.
                                nextEmp.Schedule(dayIdx) = currentSpec.Name
                                nextEmp.ScheduleVagtID(dayIdx) = currentSpec.ID
                                nextEmp.TotalAssignedHours += GetNormHoursForEmployee(nextEmp, currentSpec, DOW(dayIdx), dayIdx)
                                nextEmp.WeeklyAssignedHours(w) += GetNormHoursForEmployee(nextEmp, currentSpec, DOW(dayIdx), dayIdx)

                                If IsHeavyShift(currentSpec) Then
                                    nextEmp.WeeklyHeavyShiftCount(w) += 1
                                End If

                                If Not nextEmp.FunctionAssigned.ContainsKey(currentSpec.ID) Then
                                    nextEmp.FunctionAssigned(currentSpec.ID) = 0
                                End If
                                nextEmp.FunctionAssigned(currentSpec.ID) += 1

                                TilfoejAutomatiskWeekendBlokering(nextEmp, dayIdx)
                                ApplyPatternsOnAssign(nextEmp, dayIdx, currentSpec.Name, currentSpec.ID, patternRules)

                                ' Kompetence logging for individuel vagt
                                Dim compForDay As Integer = nextEmp.GetCompetencyForDay(currentSpec.Name, dayIdx)
                                Dim compAvg As Integer = nextEmp.Competency(currentSpec.Name)
                                Dim compInfo As String = ""
                                If currentSpec.CompetencyLevelRequirements IsNot Nothing AndAlso currentSpec.CompetencyLevelRequirements.Count > 0 Then
                                    Dim bestMatchIdx As Integer = GetBestCompetencyLevelMatch(nextEmp, currentSpec, dayIdx)
                                    If bestMatchIdx >= 0 Then
                                        Dim compId As String = currentSpec.CompetencyLevelRequirements(bestMatchIdx).CompetencyId
                                        compInfo = $", Special: Niveau {bestMatchIdx} (ID={compId})"
                                    Else
                                        compInfo = ", Special: MANGLER!"
                                    End If
                                End If
                                Dim compLog = $" [Komp dag: {If(compForDay > 0, compForDay & "%", "INGEN")}, Snit: {compAvg}%{compInfo}]"

                                ' Log med kvoteinformation
                                Dim targetQuota As Integer = If(nextEmp.FunctionQuota.ContainsKey(currentSpec.ID), nextEmp.FunctionQuota(currentSpec.ID), 0)
                                ' The log reads FunctionAssigned after this shift's increment, so
                                ' Assigned includes it.
                                Dim assignedCount As Integer = If(nextEmp.FunctionAssigned.ContainsKey(currentSpec.ID), nextEmp.FunctionAssigned(currentSpec.ID), 0)
                                AutoStart.AddLog($"Tildelt {currentSpec.Name} til {nextEmp.Name}{compLog} dag {dayIdx} (uge {w}, {DayOfWeekName(dayOfWeek)}) - Quota: {targetQuota}, Assigned: {assignedCount}")
                            End If
                        Next
                    Next
                Next

                ' The count covers every day holding this spec's ID among eligible staff, not only
                ' the days added by this pass.
                Dim individualAssigned = eligibleStaff.Sum(Function(e) e.ScheduleVagtID.Where(Function(kvp) kvp.Value = currentSpec.ID).Count())
                Console.WriteLine($"[INFO]   {currentSpec.Name}: Fordelt {individualAssigned} individuelle weekend-vagter")
            Next

            AutoStart.UpdateProgress(30, "Weekend-vagter fordelt")

            ' FASE 2: Resterende vagter fordeles, medmindre kun weekend-vagter er valgt
            Console.WriteLine($"[V2 DEBUG] CheckBox status: IsNothing={AutoStart.CheckBoxOnlyWeekendShift Is Nothing}, Checked={If(AutoStart.CheckBoxOnlyWeekendShift Is Nothing, "N/A", AutoStart.CheckBoxOnlyWeekendShift.Checked.ToString())}")

            ' With the only-weekend checkbox ticked, phase 2 is skipped in both rounds, while
            ' TentativeBF conversion and grid output still run after the loop. A checkbox that is
            ' Nothing counts as unticked.
            If AutoStart.CheckBoxOnlyWeekendShift IsNot Nothing AndAlso AutoStart.CheckBoxOnlyWeekendShift.Checked Then
                Console.WriteLine(vbCrLf & "*** SPRINGER HVERDAGS-FUNKTIONER OVER (CheckBoxOnlyWeekendShift er markeret) ***")
                Console.WriteLine("*** AFSLUTTER TIDLIGT - FORTSÆT TIL KONVERTERING AF TENTATIVEBF ***")
            Else
                AutoStart.UpdateProgress(40, "Fordeler hverdags-vagter")
                Console.WriteLine(vbCrLf & "=== FASE 2: FORDELER RESTERENDE VAGTER ===")

                ' Phase 2 walks every active spec again. Weekend-relevant weekdays are first
                ' collected into weekendDaysAlreadyCovered, so that only the other weekdays are
                ' distributed here.
                For specIdx = 0 To specs.Count - 1
                    ' Opret lokal kopi af spec for at undgå closure-problem
                    Dim currentSpec = specs(specIdx)

                    ' SKIP spec hvis den er inaktiv
                    If Not currentSpec.Activ Then
                        Continue For
                    End If

                    Dim eligibleStaff = staff.Where(Function(e) CanWorkFunctionByCompetency(e, currentSpec)).ToList()
                    If eligibleStaff.Count = 0 Then Continue For

                    ' ===== WEEKEND-DAGE DER ALLEREDE ER DÆKKET AF WEEKEND PairShift BLOKKE =====
                    ' Så hverdagsfasen ikke tilføjer ekstra vagter til weekender
                    Dim weekendDaysAlreadyCovered As New HashSet(Of Integer)
                    ' Days of weekend pair groups are added first. The set holds weekday numbers
                    ' 0–6, so a weekday excluded here is excluded in every week.
                    If currentSpec.PairShift AndAlso currentSpec.DayGroups IsNot Nothing AndAlso currentSpec.DayGroups.Length > 0 Then
                        For Each dayGroupArray In currentSpec.DayGroups
                            Dim dayGroup As New List(Of Integer)(dayGroupArray)
                            If IsWeekendBlock(dayGroup, currentSpec) Then
                                For Each dayOfWeek In dayGroupArray
                                    weekendDaysAlreadyCovered.Add(dayOfWeek)
                                Next
                            End If
                        Next
                    End If

                    ' Weekend-dage blev fordelt i FASE 1 og tildeles ikke individuelt i FASE 2
                    If currentSpec.MaxCountsPerWeekday IsNot Nothing Then
                        ' When MaxCountsPerWeekday exists, days 5 and 6 are always added, plus
                        ' weekday 4 for specs starting at 15:00 or later and weekday 0 for specs
                        ' starting before 07:00. For example, a 16:00 spec excludes 4, 5 and 6,
                        ' leaving weekdays 0–3 for this phase.
                        For dayOfWeek = 0 To 6
                            If Not weekendDaysAlreadyCovered.Contains(dayOfWeek) Then
                                ' Lør/søn samt fredag 15+ og søndag før 7
                                Dim isActualWeekend As Boolean = (dayOfWeek = 4 AndAlso currentSpec.StartTime >= TimeSpan.FromHours(15)) OrElse
                                                         (dayOfWeek = 5 OrElse dayOfWeek = 6) OrElse
                                                         (dayOfWeek = 0 AndAlso currentSpec.StartTime < TimeSpan.FromHours(7))

                                If isActualWeekend Then
                                    weekendDaysAlreadyCovered.Add(dayOfWeek)
                                End If
                            End If
                        Next
                    End If

                    Console.WriteLine($"[INFO] [{specIdx + 1}/{specs.Count}] {currentSpec.Name}: Fordeler resterende vagter...")

                    ' ===== HVERDAGS PAIRSHIFT BLOK-LOGIK (runde 1) =====
                    If isFirstRound AndAlso currentSpec.PairShift AndAlso currentSpec.DayGroups IsNot Nothing AndAlso currentSpec.DayGroups.Length > 0 Then
                        ' Weekday pair groups are block-assigned only in round 1. In round 2 this
                        ' If is skipped, and because the group days are added to the covered set
                        ' only inside it, those days go to the individual loop.
                        For Each dayGroupArray In currentSpec.DayGroups
                            Dim dayGroup As New List(Of Integer)(dayGroupArray)

                            ' Kun hverdags-blokke - weekend-blokke er fordelt i FASE 1
                            If Not IsWeekendBlock(dayGroup, currentSpec) Then
                                Dim groupText = String.Join(", ", dayGroup.Select(Function(d) DayOfWeekName(d)))
                                Console.WriteLine($"[INFO]   Fordeler hverdags-blok [{groupText}]...")
                                ' Brug blokkens minCount (ikke day count)
                                Dim blockMinCount As Integer = 0
                                If currentSpec.MinCountsPerWeekday IsNot Nothing AndAlso dayGroup.Count > 0 Then
                                    ' The target rule is the same as for weekend blocks: the Min
                                    ' value of the group's first day. A zero target skips the
                                    ' group before its days are marked covered, so those days stay
                                    ' open to individual assignment.
                                    blockMinCount = currentSpec.MinCountsPerWeekday(dayGroup(0))
                                End If

                                If blockMinCount = 0 Then
                                    Continue For ' Ingen vagter behøves for denne blok
                                End If

                                ' ===== TWO-PHASE LOGIC i hverdagsfasen =====
                                ' FASE 2.1: Special kompetence BLOKKE
                                ' FASE 2.2: Alm. kompetence BLOKKE

                                ' Summen af required counts på tværs af alle niveauer
                                Dim specialTotalRequired As Integer = 0
                                ' As in the weekend blocks, the sum of RequiredCount over all
                                ' levels sets how many special-competence blocks are attempted
                                ' each week.
                                If currentSpec.CompetencyLevelRequirements IsNot Nothing AndAlso currentSpec.CompetencyLevelRequirements.Count > 0 Then
                                    For Each req In currentSpec.CompetencyLevelRequirements
                                        specialTotalRequired += req.RequiredCount
                                    Next
                                End If

                                Dim specialBlocksNeeded As Integer = specialTotalRequired

                                Console.WriteLine($"[INFO]   HVERDAGE: blocksPerWeek={blockMinCount}, specialBlocksNeeded (ønsket)={specialBlocksNeeded}")

                                For blockWeek = 0 To weeks - 1
                                    Console.WriteLine($"[INFO]   === UGE {blockWeek + 1} HVERDAGE: Special kompetence ({specialBlocksNeeded} blokke) ===")

                                    ' PHASE 2.1: Special kompetence BLOKKE i hverdagsfasen
                                    For specialBlockNum = 1 To specialBlocksNeeded
                                        ' firstDayIdx is used to find the required competency
                                        ' level and for the competency log after assignment.
                                        Dim firstDayIdx = blockWeek * 7 + dayGroup(0)

                                        ' ===== CHECK KAPACITET FØRST =====
                                        Dim maxParticipantsOnAnyDay = 0
                                        ' Each block is preceded by the same stop rule: once the
                                        ' busiest day of the group this week holds blockMinCount,
                                        ' no further block is attempted.
                                        Dim minParticipantsOnAnyDay = Integer.MaxValue
                                        Dim capacityDebug As New List(Of String)
                                        For Each dayOfWeek In dayGroup
                                            Dim actualDayIdx = blockWeek * 7 + dayOfWeek
                                            If actualDayIdx < totalDays Then
                                                Dim participantsOnDay = staff.Where(Function(e) HasFunctionOnDay(e, currentSpec.ID, actualDayIdx)).Count()
                                                capacityDebug.Add($"{DayOfWeekName(dayOfWeek)}={participantsOnDay}")
                                                maxParticipantsOnAnyDay = Math.Max(maxParticipantsOnAnyDay, participantsOnDay)
                                                minParticipantsOnAnyDay = Math.Min(minParticipantsOnAnyDay, participantsOnDay)
                                            End If
                                        Next

                                        ' STOP hvis MINDST én dag har nok bemanding
                                        If maxParticipantsOnAnyDay >= blockMinCount Then
                                            Console.WriteLine($"[INFO] === Uge {blockWeek + 1} blok {specialBlockNum} (hverdage) - Mindst én dag har nok: max={maxParticipantsOnAnyDay}/{blockMinCount} - STOP (blok ville over-bemande) ===")
                                            Exit For
                                        End If

                                        Console.WriteLine($"[INFO] --- Blok {specialBlockNum} i uge {blockWeek + 1} (hverdage) - bemanding: {String.Join(", ", capacityDebug)} (min={minParticipantsOnAnyDay}, max={maxParticipantsOnAnyDay}) ---")

                                        ' Find bedste med SPECIAL kompetence til HELE blokken
                                        Dim blockBestStaffByDay As New List(Of (Employee As EmployeeInfo, TotalDeficit As Decimal))

                                        ' Brug CompetencyLevel-indeks (ikke kompetence-% værdier)
                                        Dim availableStaff = eligibleStaff
                                        ' A required level is looked up only when the spec has
                                        ' competency requirements and the group's first day lies
                                        ' inside the plan. Otherwise level −1 is used and nobody
                                        ' is filtered out.
                                        Dim requiredLevelIdx As Integer = -1
                                        If currentSpec.CompetencyLevelRequirements IsNot Nothing AndAlso currentSpec.CompetencyLevelRequirements.Count > 0 AndAlso
                                           firstDayIdx < totalDays Then
                                            requiredLevelIdx = GetRequiredCompetencyLevel(currentSpec, eligibleStaff, firstDayIdx)
                                            If requiredLevelIdx >= 0 Then
                                                availableStaff = eligibleStaff.Where(Function(e) CanWorkCompetencyLevel(e, currentSpec, requiredLevelIdx)).ToList()
                                                Console.WriteLine($"[KOMPETENCE-BLOK] Kræver niveau {requiredLevelIdx} ({currentSpec.CompetencyLevelRequirements(requiredLevelIdx).CompetencyId}) - {availableStaff.Count} kandidater")
                                            End If
                                        End If

                                        ' Here CanAssignShift is called with False and the
                                        ' required level. A day past totalDays or a single refusal
                                        ' drops the person, as in the weekend blocks.
                                        For Each emp In availableStaff
                                            Dim canTakeFullBlock = True

                                            ' Tjek at personen kan tage alle dage i blokken
                                            For Each dayOfWeek In dayGroup
                                                Dim actualDayIdx = blockWeek * 7 + dayOfWeek

                                                If actualDayIdx >= totalDays OrElse Not CanAssignShift(emp, currentSpec, actualDayIdx, False, isFirstRound, requiredLevelIdx) Then
                                                    canTakeFullBlock = False
                                                    Exit For
                                                End If
                                            Next

                                            ' Scoring matches the weekend blocks: quota gap, 0.5
                                            ' per heavy shift this week, and twice this week's
                                            ' assigned hours.
                                            If canTakeFullBlock Then
                                                Dim targetQuota As Integer = If(emp.FunctionQuota.ContainsKey(currentSpec.ID), emp.FunctionQuota(currentSpec.ID), 0)
                                                Dim assignedCount As Integer = If(emp.FunctionAssigned.ContainsKey(currentSpec.ID), emp.FunctionAssigned(currentSpec.ID), 0)
                                                Dim totalDeficit As Decimal = targetQuota - assignedCount

                                                If IsHeavyShift(currentSpec) Then
                                                    Dim heavyCount As Integer = emp.WeeklyHeavyShiftCount(blockWeek)
                                                    totalDeficit = totalDeficit - (heavyCount * 0.5D)
                                                End If
                                                Dim weeklyAssignedForBlock As Decimal = emp.WeeklyAssignedHours(blockWeek)
                                                totalDeficit = totalDeficit - (weeklyAssignedForBlock * 2)
                                                blockBestStaffByDay.Add((emp, totalDeficit))
                                            End If
                                        Next

                                        If blockBestStaffByDay.Count = 0 Then
                                            Console.WriteLine($"[WARNING]   HVERDAGE: Kunne ikke finde medarbejder med special kompetence til blok {specialBlockNum} i uge {blockWeek + 1} - PLADSEN FORBLIVER TOM")
                                        Else
                                            ' The winner gets every in-range day of the group
                                            ' written directly, without the "-"/TentativeBF test
                                            ' used in the weekend blocks; those days were accepted
                                            ' by CanAssignShift just before.
                                            Dim bestPerson = blockBestStaffByDay.OrderByDescending(Function(c) c.TotalDeficit).First().Employee

                                            ' Tildeling til HELE blokken
                                            For Each dayOfWeek In dayGroup
                                                Dim actualDayIdx = blockWeek * 7 + dayOfWeek
                                                If actualDayIdx < totalDays Then
                                                    bestPerson.Schedule(actualDayIdx) = currentSpec.Name
                                                    bestPerson.ScheduleVagtID(actualDayIdx) = currentSpec.ID
                                                    Console.WriteLine($"[HVERDAG-BLOK] {bestPerson.Name}: {currentSpec.Name} VagtID={currentSpec.ID} dag={actualDayIdx}")
                                                    ' Here the group's weekday number is passed to
                                                    ' GetNormHoursForEmployee, where the weekend paths
                                                    ' pass DOW of the day index.
                                                    bestPerson.TotalAssignedHours += GetNormHoursForEmployee(bestPerson, currentSpec, dayOfWeek, actualDayIdx)
                                                    bestPerson.WeeklyAssignedHours(blockWeek) += GetNormHoursForEmployee(bestPerson, currentSpec, dayOfWeek, actualDayIdx)

                                                    ' Opdater HeavyCount hvis vagten er HeavyShift
                                                    If IsHeavyShift(currentSpec) Then
                                                        bestPerson.WeeklyHeavyShiftCount(blockWeek) += 1
                                                    End If

                                                    ' Weekend blocking and pattern rules run per day
                                                    ' inside the write loop, so ApplyPatternsOnAssign
                                                    ' for an early day runs before the later days of the
                                                    ' group are written.
                                                    TilfoejAutomatiskWeekendBlokering(bestPerson, actualDayIdx)
                                                    ApplyPatternsOnAssign(bestPerson, actualDayIdx, currentSpec.Name, currentSpec.ID, patternRules)
                                                End If
                                            Next

                                            ' Kompetence logging for hverdagsfase
                                            Dim compForDay = bestPerson.GetCompetencyForDay(currentSpec.Name, firstDayIdx)
                                            ' Competency for the log is read at the group's first
                                            ' day only.
                                            Dim compAvg = bestPerson.Competency(currentSpec.Name)
                                            Dim compInfo = ""
                                            If currentSpec.CompetencyLevelRequirements IsNot Nothing AndAlso currentSpec.CompetencyLevelRequirements.Count > 0 Then
                                                Dim bestMatchIdx As Integer = GetBestCompetencyLevelMatch(bestPerson, currentSpec, firstDayIdx)
                                                If bestMatchIdx >= 0 Then
                                                    Dim compId = currentSpec.CompetencyLevelRequirements(bestMatchIdx).CompetencyId
                                                    compInfo = $", Special: Niveau {bestMatchIdx} (ID={compId})"
                                                Else
                                                    compInfo = ", Special: MANGLER!"
                                                End If
                                            End If
                                            Dim compLog = $" [Komp dag: {If(compForDay > 0, compForDay & "%", "INGEN")}, Snit: {compAvg}%{compInfo}]"
                                            AutoStart.AddLog($"Tildelt BLOK {currentSpec.Name} til {bestPerson.Name}{compLog} (uge {blockWeek}, {dayGroup.Count} dage)")

                                            ' FunctionAssigned is raised once by the group size
                                            ' after the block is written; for example, a three-day
                                            ' group adds 3.
                                            If Not bestPerson.FunctionAssigned.ContainsKey(currentSpec.ID) Then
                                                bestPerson.FunctionAssigned(currentSpec.ID) = 0
                                            End If
                                            bestPerson.FunctionAssigned(currentSpec.ID) += dayGroup.Count
                                        End If
                                    Next

                                    ' ===== FASE 2.2: Alm. kompetence BLOKKE i hverdagsfasen =====
                                    ' Tæl den højeste bemanding på blokkens dage efter FASE 2.1
                                    Dim actualAssigned As Integer = 0
                                    ' After the special pass, the busiest day of the group this
                                    ' week gives actualAssigned, the same measure used for the
                                    ' weekend blocks.
                                    For Each dayOfWeek In dayGroup
                                        Dim actualDayIdx = blockWeek * 7 + dayOfWeek
                                        If actualDayIdx < totalDays Then
                                            Dim participantsOnDay = staff.Where(Function(e) HasFunctionOnDay(e, currentSpec.ID, actualDayIdx)).Count()
                                            actualAssigned = Math.Max(actualAssigned, participantsOnDay)
                                        End If
                                    Next

                                    ' For example, blockMinCount 2 with one person already on the
                                    ' busiest day gives one ordinary block to try.
                                    Dim basicBlocksNeeded As Integer = Math.Max(0, blockMinCount - actualAssigned)
                                    Console.WriteLine($"[INFO]   HVERDAGE: Efter FASE 2.1 - actualAssigned={actualAssigned}, basicBlocksNeeded={basicBlocksNeeded}")
                                    Console.WriteLine($"[DEBUG]  STARTER FASE 2.2 - basicBlocksNeeded = {basicBlocksNeeded}")
                                    Console.WriteLine($"[INFO]   === UGE {blockWeek + 1} HVERDAGE: Alm. kompetence ({basicBlocksNeeded} blokke) ===")

                                    For basicBlockNum = 1 To basicBlocksNeeded

                                        ' dayIndex is the group's first day in this week and is
                                        ' used only for the competency log.
                                        Dim dayIndex = blockWeek * 7 + dayGroup(0)
                                        Dim maxParticipantsOnAnyDay = 0
                                        Dim capacityDebug As New List(Of String)
                                        For Each dayOfWeek In dayGroup
                                            Dim currentDayIdx = blockWeek * 7 + dayOfWeek
                                            If currentDayIdx < totalDays Then
                                                Dim participantsOnDay = staff.Where(Function(e) HasFunctionOnDay(e, currentSpec.ID, currentDayIdx)).Count()
                                                capacityDebug.Add($"{DayOfWeekName(dayOfWeek)}={participantsOnDay}")
                                                maxParticipantsOnAnyDay = Math.Max(maxParticipantsOnAnyDay, participantsOnDay)
                                            End If
                                        Next

                                        ' STOP hvis MINDST én dag har nok bemanding
                                        If maxParticipantsOnAnyDay >= blockMinCount Then
                                            Console.WriteLine($"[INFO]   === Uge {blockWeek + 1} HVERDAGE ALM.KOMP blok {basicBlockNum} - Allerede nok: max={maxParticipantsOnAnyDay}/{blockMinCount} ===")
                                            Exit For
                                        End If
                                        Console.WriteLine($"[INFO]     --- HVERDAGE ALM.KOMP Blok {basicBlockNum} i uge {blockWeek + 1} - bemanding: {String.Join(", ", capacityDebug)} ---")

                                        ' Hele blokken tages af én person - kompetenceniveauer blandes ikke
                                        Dim basicBlockStaffByDay As New List(Of (Employee As EmployeeInfo, TotalDeficit As Decimal))

                                        Console.WriteLine($"[DEBUG]    Tjekker {eligibleStaff.Count} medarbejdere for alm. kompetence blok {basicBlockNum}")

                                        ' All eligible staff are checked with level −1, using the
                                        ' same whole-block acceptance and the same score as the
                                        ' special pass.
                                        For Each emp In eligibleStaff
                                            Dim canTakeFullBlock = True

                                            For Each dayOfWeek In dayGroup
                                                Dim actualDayIdx = blockWeek * 7 + dayOfWeek

                                                If actualDayIdx >= totalDays OrElse Not CanAssignShift(emp, currentSpec, actualDayIdx, False, isFirstRound, -1) Then
                                                    canTakeFullBlock = False
                                                    Exit For
                                                End If
                                            Next

                                            If canTakeFullBlock Then
                                                Dim targetQuota As Integer = If(emp.FunctionQuota.ContainsKey(currentSpec.ID), emp.FunctionQuota(currentSpec.ID), 0)
                                                Dim assignedCount As Integer = If(emp.FunctionAssigned.ContainsKey(currentSpec.ID), emp.FunctionAssigned(currentSpec.ID), 0)
                                                Dim totalDeficit As Decimal = targetQuota - assignedCount

                                                If IsHeavyShift(currentSpec) Then
                                                    totalDeficit = totalDeficit - (emp.WeeklyHeavyShiftCount(blockWeek) * 0.5D)
                                                End If
                                                totalDeficit = totalDeficit - (emp.WeeklyAssignedHours(blockWeek) * 2)

                                                basicBlockStaffByDay.Add((emp, totalDeficit))
                                            End If
                                        Next

                                        Console.WriteLine($"[DEBUG]    Fandt {basicBlockStaffByDay.Count} kandidater for alm. kompetence blok {basicBlockNum}")

                                        If basicBlockStaffByDay.Count = 0 Then
                                            Console.WriteLine($"[WARNING]   HVERDAGE ALM.KOMP: Kunne ikke finde medarbejder til blok {basicBlockNum} i uge {blockWeek + 1}")
                                        Else
                                            ' A stable descending sort picks the highest score,
                                            ' and the first listed candidate on ties.
                                            Dim bestPerson = basicBlockStaffByDay.OrderByDescending(Function(c) c.TotalDeficit).First().Employee

                                            ' Tildeling til HELE blokken
                                            For Each dayOfWeek In dayGroup
                                                Dim actualDayIdx = blockWeek * 7 + dayOfWeek
                                                If actualDayIdx < totalDays Then
                                                    bestPerson.Schedule(actualDayIdx) = currentSpec.Name
                                                    bestPerson.ScheduleVagtID(actualDayIdx) = currentSpec.ID
                                                    Console.WriteLine($"[HVERDAG-ALM] {bestPerson.Name}: {currentSpec.Name} VagtID={currentSpec.ID} dag={actualDayIdx}")
                                                    bestPerson.TotalAssignedHours += GetNormHoursForEmployee(bestPerson, currentSpec, dayOfWeek, actualDayIdx)
                                                    bestPerson.WeeklyAssignedHours(blockWeek) += GetNormHoursForEmployee(bestPerson, currentSpec, dayOfWeek, actualDayIdx)

                                                    ' Opdater HeavyCount hvis vagten er HeavyShift
                                                    If IsHeavyShift(currentSpec) Then
                                                        bestPerson.WeeklyHeavyShiftCount(blockWeek) += 1
                                                    End If

                                                    TilfoejAutomatiskWeekendBlokering(bestPerson, actualDayIdx)
                                                    ApplyPatternsOnAssign(bestPerson, actualDayIdx, currentSpec.Name, currentSpec.ID, patternRules)
                                                End If
                                            Next

                                            ' Kompetence logging
                                            Dim compForDayBlock = bestPerson.GetCompetencyForDay(currentSpec.Name, dayIndex)
                                            Dim compAvgBlock = bestPerson.Competency(currentSpec.Name)
                                            Dim compLogBlock = $" [Komp dag: {If(compForDayBlock > 0, compForDayBlock & "%", "INGEN")}, Snit: {compAvgBlock}%, ALM.KOMPETENCE]"
                                            AutoStart.AddLog($"Tildelt BLOK {currentSpec.Name} til {bestPerson.Name}{compLogBlock} (uge {blockWeek}, {dayGroup.Count} dage)")

                                            If Not bestPerson.FunctionAssigned.ContainsKey(currentSpec.ID) Then
                                                bestPerson.FunctionAssigned(currentSpec.ID) = 0
                                            End If
                                            ' As in the special pass, the group size is added to
                                            ' FunctionAssigned in one step.
                                            bestPerson.FunctionAssigned(currentSpec.ID) += dayGroup.Count
                                        End If
                                    Next
                                Next

                                ' Blokkens dage er nu fordelt og tildeles ikke individuelt
                                For Each dayOfWeek In dayGroup
                                    ' The group's weekdays are marked covered only after all weeks
                                    ' are done, so the individual loop that follows does not
                                    ' assign them singly for this spec in round 1.
                                    weekendDaysAlreadyCovered.Add(dayOfWeek)
                                Next
                            End If
                        Next
                    End If

                    ' Individuel fordeling for de resterende dage
                    For blockWeek = 0 To weeks - 1
                        ' The remaining weekdays are filled one slot at a time, week by week.
                        ' Since the covered set holds weekday numbers, a skipped weekday is
                        ' skipped in every week.
                        For dayOfWeek = 0 To 6
                            Dim dayIdx As Integer

                            ' Dage der er dækket af blokke eller weekend-fasen springes over
                            If weekendDaysAlreadyCovered.Contains(dayOfWeek) Then
                                Continue For
                            End If

                            dayIdx = blockWeek * 7 + dayOfWeek
                            If dayIdx >= totalDays Then Continue For

                            ' The target is the Max value in both rounds, capped by
                            ' GetMaxAssignableWithCompetencies, so round 1 already fills these
                            ' weekdays to their maximum where people are available.
                            Dim maxPerDay As Integer = 0
                            If currentSpec.MaxCountsPerWeekday IsNot Nothing AndAlso dayOfWeek < currentSpec.MaxCountsPerWeekday.Length Then
                                maxPerDay = currentSpec.MaxCountsPerWeekday(dayOfWeek)
                            End If

                            ' Begræns til hvad kompetencerne tillader
                            If maxPerDay > 0 Then
                                maxPerDay = GetMaxAssignableWithCompetencies(currentSpec, eligibleStaff, dayIdx, maxPerDay)
                            End If

                            If maxPerDay = 0 Then Continue For

                            For slotNum = 1 To maxPerDay
                                ' ===== KAPACITET CHECK: Stop hvis dagen allerede har nok personer =====
                                If staff.Where(Function(e) HasFunctionOnDay(e, currentSpec.ID, dayIdx)).Count() >= maxPerDay Then
                                    Exit For
                                End If

                                ' Each slot first checks the live count. For example, maxPerDay 3
                                ' with one pre-scheduled person allows at most two new assignments
                                ' before that check ends the loop.
                                Dim bestStaffByDay As New List(Of (Employee As EmployeeInfo, TotalDeficit As Decimal))

                                ' Kompetenceniveau for dagen (hvis defineret)
                                Dim availableStaff = eligibleStaff
                                ' The required level is recomputed for every slot, after the
                                ' previous slot's assignment, so successive slots on one day can
                                ' require different levels.
                                Dim requiredLevelIdx As Integer = -1
                                If currentSpec.CompetencyLevelRequirements IsNot Nothing AndAlso currentSpec.CompetencyLevelRequirements.Count > 0 Then
                                    requiredLevelIdx = GetRequiredCompetencyLevel(currentSpec, eligibleStaff, dayIdx)
                                    If requiredLevelIdx >= 0 Then
                                        availableStaff = eligibleStaff.Where(Function(e) CanWorkCompetencyLevel(e, currentSpec, requiredLevelIdx)).ToList()
                                        If slotNum = 1 Then
                                            Console.WriteLine($"[KOMPETENCE-IND] Dag {dayIdx}: Kræver niveau {requiredLevelIdx} ({currentSpec.CompetencyLevelRequirements(requiredLevelIdx).CompetencyId}) - {availableStaff.Count} kandidater")
                                        End If
                                    End If
                                End If

                                For Each emp In availableStaff
                                    ' CanAssignShift receives False and the day's required level.
                                    ' Only accepted people become candidates.
                                    If CanAssignShift(emp, currentSpec, dayIdx, False, isFirstRound, requiredLevelIdx) Then
                                        Dim targetQuota As Integer = If(emp.FunctionQuota.ContainsKey(currentSpec.ID), emp.FunctionQuota(currentSpec.ID), 0)
                                        Dim assignedCount As Integer = If(emp.FunctionAssigned.ContainsKey(currentSpec.ID), emp.FunctionAssigned(currentSpec.ID), 0)
                                        Dim totalDeficit As Decimal = targetQuota - assignedCount

                                        ' BALANCE: hours-balance deficit kun i runde 2 for vagter med BalanceDay
                                        If Not isFirstRound AndAlso currentSpec.BalanceDay Then
                                            ' In round 2 only, for BalanceDay specs, ten times the
                                            ' remaining hour gap is added, which favours whoever
                                            ' is furthest below TargetHoursTotal.
                                            Dim hoursBalanceDeficit As Decimal = emp.TargetHoursTotal - emp.TotalAssignedHours
                                            totalDeficit += hoursBalanceDeficit * 10
                                        End If

                                        If IsHeavyShift(currentSpec) Then
                                            Dim heavyCount As Integer = emp.WeeklyHeavyShiftCount(blockWeek)
                                            totalDeficit = totalDeficit - (heavyCount * 0.5D)
                                        End If

                                        ' This count of eligible people already holding the spec
                                        ' is the same for all candidates of the slot, so it shifts
                                        ' every score equally.
                                        Dim withdrawnScheduledCount As Integer = eligibleStaff.Where(Function(s) s.FunctionAssigned.ContainsKey(currentSpec.ID) AndAlso s.FunctionAssigned(currentSpec.ID) > 0).Count()
                                        totalDeficit = totalDeficit - (withdrawnScheduledCount * 0.2D)
                                        bestStaffByDay.Add((emp, totalDeficit))
                                    End If
                                Next

                                ' Tildel vagten til den bedste kandidat
                                If bestStaffByDay.Count > 0 Then
                                    ' The highest score wins, with the first candidate in
                                    ' availableStaff on ties.
                                    Dim bestPerson = bestStaffByDay.OrderByDescending(Function(c) c.TotalDeficit).First().Employee

                                    Dim bestDow As Integer = DOW(dayIdx)
                                    ' For days 5 and 6 this block only logs hours and employment.
                                    ' A zero-hours warning does not stop the assignment.
                                    If bestDow = 5 OrElse bestDow = 6 Then
                                        Dim hoursPerDay As Decimal = GetHoursPerDay(bestPerson, dayIdx)
                                        Dim employedOnDay As Boolean = IsEmployedOnDay(bestPerson, dayIdx)
                                        Console.WriteLine($"[INDIVIDUEL-WEEKEND] {bestPerson.Name}: {currentSpec.Name} dag={dayIdx} ({DayOfWeekName(bestDow)})")
                                        Console.WriteLine($"[INDIVIDUEL-WEEKEND]   TargetHoursTotal={bestPerson.TargetHoursTotal}, TargetHoursPerWeek={bestPerson.TargetHoursPerWeek}")
                                        Console.WriteLine($"[INDIVIDUEL-WEEKEND]   Ansat={employedOnDay}, Timer/dag={hoursPerDay:F2}t")
                                        If hoursPerDay = 0 Then
                                            Console.WriteLine($"[INDIVIDUEL-WEEKEND] *** ADVARSEL: {bestPerson.Name} har 0 timer/dag men får weekend-vagt! ***")
                                        End If
                                    End If

                                    bestPerson.Schedule(dayIdx) = currentSpec.Name
                                    bestPerson.ScheduleVagtID(dayIdx) = currentSpec.ID
                                    Console.WriteLine($"[INDIVIDUEL] {bestPerson.Name}: {currentSpec.Name} VagtID={currentSpec.ID} dag={dayIdx}")
                                    ' Hours go to the plan total and to week blockWeek's bucket,
                                    ' which affects this week's later scores.
                                    bestPerson.TotalAssignedHours += GetNormHoursForEmployee(bestPerson, currentSpec, DOW(dayIdx), dayIdx)
                                    bestPerson.WeeklyAssignedHours(blockWeek) += GetNormHoursForEmployee(bestPerson, currentSpec, DOW(dayIdx), dayIdx)

                                    ' Kompetence logging for individuel vagt
                                    Dim compForDay As Integer = bestPerson.GetCompetencyForDay(currentSpec.Name, dayIdx)
                                    Dim compAvg As Integer = bestPerson.Competency(currentSpec.Name)
                                    Dim compInfo As String = ""
                                    If currentSpec.CompetencyLevelRequirements IsNot Nothing AndAlso currentSpec.CompetencyLevelRequirements.Count > 0 Then
                                        Dim bestMatchIdx As Integer = GetBestCompetencyLevelMatch(bestPerson, currentSpec, dayIdx)
                                        If bestMatchIdx >= 0 Then
                                            Dim compId As String = currentSpec.CompetencyLevelRequirements(bestMatchIdx).CompetencyId
                                            compInfo = $", Special: Niveau {bestMatchIdx} (ID={compId})"
                                        Else
                                            compInfo = ", Special: MANGLER!"
                                        End If
                                    End If
                                    Dim compLog = $" [Komp dag: {If(compForDay > 0, compForDay & "%", "INGEN")}, Snit: {compAvg}%{compInfo}]"

                                    ' Log med kvoteinformation
                                    Dim targetQuota As Integer = If(bestPerson.FunctionQuota.ContainsKey(currentSpec.ID), bestPerson.FunctionQuota(currentSpec.ID), 0)
                                    ' These values are read before FunctionAssigned is
                                    ' incremented, so the logged Assigned excludes this shift.
                                    Dim assignedCount As Integer = If(bestPerson.FunctionAssigned.ContainsKey(currentSpec.ID), bestPerson.FunctionAssigned(currentSpec.ID), 0)
                                    AutoStart.AddLog($"Tildelt {currentSpec.Name} til {bestPerson.Name}{compLog} dag {dayIdx} (uge {blockWeek}, {DayOfWeekName(dayOfWeek)}) - Quota: {targetQuota}, Assigned: {assignedCount}")

                                    If IsHeavyShift(currentSpec) Then
                                        bestPerson.WeeklyHeavyShiftCount(blockWeek) += 1
                                    End If

                                    If Not bestPerson.FunctionAssigned.ContainsKey(currentSpec.ID) Then
                                        bestPerson.FunctionAssigned(currentSpec.ID) = 0
                                    End If
                                    bestPerson.FunctionAssigned(currentSpec.ID) += 1

                                    ' TILFØJ AUTOMATISK WEEKEND BLOKERING
                                    TilfoejAutomatiskWeekendBlokering(bestPerson, dayIdx)
                                    ' Weekend blocking and pattern rules run after all counters
                                    ' for this shift are updated.
                                    ApplyPatternsOnAssign(bestPerson, dayIdx, currentSpec.Name, currentSpec.ID, patternRules)
                                End If
                            Next
                        Next
                    Next

                    ' Opdater progress
                    If specs.Count > 0 Then
                        ' Progress moves from 40 to 70 across the spec list. For example, the 2nd
                        ' of 4 specs gives 40 + CInt(2 / 4 × 30) = 55.
                        AutoStart.UpdateProgress(40 + CInt((specIdx + 1) / specs.Count * 30), $"Fordeler {currentSpec.Name}")
                    End If
                Next
            End If

            ' Efter runde 2 er vi færdige
            If Not isFirstRound Then
                ' The loop exits only here, after round 2 has run both phases.
                Exit Do
            End If

            Console.WriteLine(vbCrLf & "[INFO] Runde 1 færdig! Starter Runde 2...")
            ' Flipping the flag switches every need calculation and scoring branch to round-2
            ' behaviour for the second pass.
            isFirstRound = False
        Loop

        ' Post-processing
        AutoStart.UpdateProgress(75, "Balancerer vagter")
        ' This runs once after both rounds. isFirstRound is always False at this point, because
        ' the loop exits only from round 2.
        BalanceWeeklyDistribution(staff, specs, weeks, isFirstRound)

        AutoStart.UpdateProgress(80, "Finaliserer plan")

        ' Konverter resterende TentativeBF (ikke bemandede weekend-dage) til weekend-koden
        Console.WriteLine($"[INFO] Konverterer resterende TentativeBF til {WeekendCode}...")

        ' Every remaining TentativeBF in each Schedule, including days outside weekends if any
        ' were set elsewhere, becomes WeekendCode. The count is only logged.
        For Each emp In staff
            Dim empTentativeCount = 0
            For dayIdx = 0 To emp.Schedule.Length - 1
                If emp.Schedule(dayIdx) = TentativeBF Then
                    emp.Schedule(dayIdx) = WeekendCode
                    empTentativeCount += 1
                End If
            Next
            If empTentativeCount > 0 Then
                Console.WriteLine($"[INFO]   {emp.Name}: Konverteret {empTentativeCount} TentativeBF til BF")
            End If
        Next

        AutoStart.UpdateProgress(85, "Beregner statistik")

        Console.WriteLine("[INFO] ScheduleAll færdig!")

        ' Oversigt pr. medarbejder
        For Each emp In staff.Where(Function(e) e.ShouldSchedule)
            ' The count includes every entry other than "-" and empty, so "*" pre-scheduled days
            ' and converted WeekendCode days are included.
            Dim realShifts = emp.Schedule.Count(Function(s) s <> "-" AndAlso s <> "")
            Console.WriteLine($"[INFO]   {emp.Name}: {realShifts} vagter, {emp.TotalAssignedHours}t/{emp.TargetHoursTotal}t")
        Next

        AutoStart.UpdateProgress(90, "Viser resultater")

        ' Udfyld DGV efter tildeling
        Console.WriteLine($"[V2 DEBUG] Starter DGV udfyldning med {staff.Count} medarbejdere")
        ' The day names index weekdays 0–6, so the grid labels day 0 as "Man" and days 5 and 6 as
        ' "Lør" and "Søn".
        Dim dayNames() = {"Man", "Tir", "Ons", "Tor", "Fre", "Lør", "Søn"}
        Dim headerEmp As EmployeeInfo = Nothing
        For Each emp In staff
            ' Skjul importerede medarbejdere uden tilgængelige dage
            If emp.IsImportedEmployee Then
                ' Imported employees with no available days get no grid row, so the first employee
                ' actually shown may not be staff(0).
                If emp.ImportAvailableDays Is Nothing OrElse emp.ImportAvailableDays.Count = 0 Then
                    Console.WriteLine($"[DISPLAY] Skjuler importeret medarbejder {emp.Name} ({emp.ID}) - ingen tilgængelige dage")
                    Continue For
                End If
            End If

            Console.WriteLine($"--- {emp.ID} ---")
            ' The first employee shown becomes headerEmp; column headers and weekend colours are
            ' written only during that employee's pass.
            If headerEmp Is Nothing Then headerEmp = emp
            AutoStart.DGV.Rows.Add()
            Dim rowIdx = AutoStart.DGV.Rows.Count - 1
            AutoStart.DGV.Rows(rowIdx).Height = 15
            AutoStart.DGV.Rows(rowIdx).Tag = emp.ID
            Dim displayName = If(String.IsNullOrWhiteSpace(emp.Name), emp.ID, emp.Name)
            ' The row header shows the name (or the ID when the name is blank) and assigned minus
            ' target hours; for example, 148.5 against 150 shows "-1.50t". The Tag keeps the
            ' employee ID for the row.
            AutoStart.DGV.Rows(rowIdx).HeaderCell.Value = $"{displayName} {emp.TotalAssignedHours - emp.TargetHoursTotal:F2}t"

            For w = 0 To weeks - 1
                Console.Write($"Uge {w + 1,2}: ")
                For i = 0 To 6
                    Dim idx = w * 7 + i
                    ' Each employee's Schedule and the grid's columns are indexed by day index up
                    ' to weeks × 7 − 1, so both must have at least that many entries.
                    Dim shiftValue = emp.Schedule(idx)
                    Console.Write($"{dayNames(i)}={shiftValue,-12} ")

                    ' Schedule indeholder allerede "*" prefix for pre-scheduled vagter
                    Dim cellContent = $"{shiftValue,-12}"

                    ' Debug: Log når vi skriver pre-scheduled vagter til DGV
                    If Not String.IsNullOrWhiteSpace(shiftValue) AndAlso shiftValue.StartsWith("*") Then
                        Console.WriteLine($"[DEBUG] Skriver pre-scheduled vagt til DGV: '{cellContent}' for {emp.Name} på dag {idx}")
                    End If

                    ' cellContent is left-aligned and padded to 12 characters, which is why the
                    ' spec-name match that follows trims it first.
                    AutoStart.DGV.Rows(AutoStart.DGV.Rows.Count - 1).Cells(idx).Value = cellContent
                    ' Days on which the person is not employed are grey, with import-unavailable
                    ' days darker. Only employed days get a spec colour.
                    If Not IsEmployedOnDay(emp, idx) Then
                        If IsImportUnavailableOnDay(emp, idx) Then
                            AutoStart.DGV.Rows(AutoStart.DGV.Rows.Count - 1).Cells(idx).Style.BackColor = Color.DarkGray
                            AutoStart.DGV.Rows(AutoStart.DGV.Rows.Count - 1).Cells(idx).Style.ForeColor = Color.Gray
                        Else
                            AutoStart.DGV.Rows(AutoStart.DGV.Rows.Count - 1).Cells(idx).Style.BackColor = Color.LightGray
                            AutoStart.DGV.Rows(AutoStart.DGV.Rows.Count - 1).Cells(idx).Style.ForeColor = Color.DarkGray
                        End If
                    Else
                        ' Ekstrahér funktionsnavnet (fjern * prefix og trim)
                        Dim cellFunctionName As String = cellContent.Trim()
                        ' The "*" of pre-scheduled entries is removed before matching, so locked
                        ' shifts are coloured like assigned ones.
                        If cellFunctionName.StartsWith("*") Then
                            cellFunctionName = cellFunctionName.Substring(1).Trim()
                        End If

                        ' Find specen der matcher cellens indhold og anvend dens farve
                        For specIdx = 0 To specs.Count - 1
                            ' The first spec with exactly this name sets the background. Text
                            ' matching no spec name, such as "-", keeps the default colour.
                            If specs(specIdx).Name = cellFunctionName Then
                                AutoStart.DGV.Rows(AutoStart.DGV.Rows.Count - 1).Cells(idx).Style.BackColor = specs(specIdx).Color
                                Exit For
                            End If
                        Next
                    End If

                    ' Column headers and weekend column colours are written only during the first
                    ' shown employee's pass.
                    If emp Is headerEmp Then
                        ' GetWeekNumber is called with the week's first day index. The week label
                        ' is put only above weekday 0, and columns 5 and 6 get a light blue
                        ' default background.
                        Dim weeknr = GetWeekNumber(w * 7)
                        Dim wktText As String = If(i = 0, $"Uge {weeknr,2}" & vbNewLine, "")
                        If (i = 5) OrElse (i = 6) Then
                            AutoStart.DGV.Columns(idx).DefaultCellStyle.BackColor = Color.LightBlue
                        End If
                        AutoStart.DGV.Columns(idx).HeaderText = $"{wktText}{dayNames(i)} "
                    End If
                Next
                ' The weekend flag comes from WeekendWorkedWeek for the week and goes only to the
                ' console.
                Console.Write("  | Weekend? " & If(emp.WeekendWorkedWeek(w), "Ja", "Nej"))
                Console.WriteLine()
            Next
        Next

        ' SKRIV DAGLIG DÆKNING
        Console.WriteLine(vbCrLf & "=== DAGLIG DÆKNING ===")
        ' DGVOptal is cleared and rebuilt with one row per spec, in specs order, including
        ' inactive specs.
        AutoStart.DGVOptal.Rows.Clear()
        For Each spec In specs
            Console.WriteLine(vbCrLf & $"Funktion: {spec.Name}")
            AutoStart.DGVOptal.Rows.Add()
            Dim r As Integer = AutoStart.DGVOptal.Rows.Count - 1
            AutoStart.DGVOptal.Rows(r).HeaderCell.Value = spec.Name
            For w = 0 To weeks - 1
                For i = 0 To 6 ' status for hver ugedag
                    Dim idx As Integer = w * 7 + i
                    ' usedCount is the live number of people holding the spec's ID on this day
                    ' after all rounds and balancing.
                    Dim usedCount As Integer = staff.Where(Function(e) HasFunctionOnDay(e, spec.ID, idx)).Count()

                    ' Find dagens minimum krav (med bounds-check)
                    Dim dayOfWeek As Integer = idx Mod 7
                    ' Here the weekday is idx Mod 7, unlike the need calculation, which takes the
                    ' modulo of the array length. A missing or short Min array gives a requirement
                    ' of 0.
                    Dim minCount As Integer = If(spec.MinCountsPerWeekday IsNot Nothing AndAlso dayOfWeek < spec.MinCountsPerWeekday.Length, spec.MinCountsPerWeekday(dayOfWeek), 0)

                    ' KOMPETENCE-KRAV tjekket mod dem der faktisk arbejder på dagen
                    Dim competencyShortage As Boolean = False
                    ' The check runs only when the day has a positive minimum and the spec has
                    ' competency levels. Levels are taken in order, each claims up to its
                    ' RequiredCount of the people still unclaimed, and claimed people are removed,
                    ' so one person covers one level. For example, with levels needing 1 and 1 and
                    ' only one person who can work level 0, level 1 is short.
                    If minCount > 0 AndAlso spec.CompetencyLevelRequirements IsNot Nothing AndAlso spec.CompetencyLevelRequirements.Count > 0 Then
                        Dim staffOnDay As List(Of EmployeeInfo) = staff.Where(Function(e) HasFunctionOnDay(e, spec.ID, idx)).ToList()

                        ' Fordel personerne på niveauerne - hver person dækker kun ét niveau
                        For levelIdx = 0 To spec.CompetencyLevelRequirements.Count - 1
                            Dim requiredCountAtThisLevel As Integer = spec.CompetencyLevelRequirements(levelIdx).RequiredCount
                            Dim availableForThisLevel As List(Of EmployeeInfo) =
                                staffOnDay.Where(Function(e) CanWorkCompetencyLevel(e, spec, levelIdx)).ToList()

                            Dim fulfillableCountAtThisLevel As Integer = Math.Min(requiredCountAtThisLevel, availableForThisLevel.Count)
                            For removeIdx = 0 To fulfillableCountAtThisLevel - 1
                                staffOnDay.Remove(availableForThisLevel(removeIdx))
                            Next

                            If fulfillableCountAtThisLevel < requiredCountAtThisLevel Then
                                ' Dette niveau kan ikke opfyldes
                                competencyShortage = True
                            End If
                        Next
                    End If

                    ' The cell text is used/minimum, for example "1/2", with a warning sign
                    ' prefixed when a competency level is short.
                    Dim logtext As String = $"{usedCount}/{minCount}"
                    If competencyShortage Then
                        logtext = $"⚠ {usedCount}/{minCount}"  ' ADVAR - kompetencekrav ikke opfyldt
                    End If

                    ' Colour precedence: orange for a competency shortage; otherwise green when
                    ' usedCount ≥ minCount, so a day with minCount 0 is green; otherwise coral
                    ' when nobody is on the day; otherwise yellow for partial cover.
                    AutoStart.DGVOptal.Rows(r).Cells(idx).Value = logtext

                    ' Kompetence-detaljer som tooltip
                    Dim cellTooltip As String = BuildCompetencyTooltip(spec, staff, idx)
                    ' BuildCompetencyTooltip gives each cell a tooltip with competency detail for
                    ' that spec and day.
                    AutoStart.DGVOptal.Rows(r).Cells(idx).ToolTipText = cellTooltip

                    ' Farve efter dækning
                    If competencyShortage Then
                        ' Advarsel - ikke alle kompetencer er opfyldt
                        AutoStart.DGVOptal.Rows(r).Cells(idx).Style.BackColor = Color.Orange
                        AutoStart.DGVOptal.Rows(r).Cells(idx).Style.ForeColor = Color.Black
                    ElseIf usedCount >= minCount Then
                        AutoStart.DGVOptal.Rows(r).Cells(idx).Style.BackColor = Color.LightGreen
                    ElseIf usedCount = 0 Then ' Slet ikke bemandet
                        AutoStart.DGVOptal.Rows(r).Cells(idx).Style.BackColor = Color.LightCoral
                    Else ' Delvist dækket
                        AutoStart.DGVOptal.Rows(r).Cells(idx).Style.BackColor = Color.LightYellow
                    End If
                    ' The row header takes the spec's colour. It is set again on every cell of the
                    ' row, which yields the same result.
                    AutoStart.DGVOptal.Rows(r).HeaderCell.Style.BackColor = spec.Color
                    ' Only the first spec row writes the column header texts (week label above
                    ' weekday 0) and the light blue default for columns 5 and 6.
                    If r = 0 Then ' Kolonneoverskrifter med ugenumre og weekendfarver
                        Dim weeknr = GetWeekNumber(w * 7)
                        Dim wktText As String = If(i = 0, $"Uge {weeknr}" & vbNewLine, "") & $"{dayNames(i)}"

                        AutoStart.DGVOptal.Columns(idx).HeaderText = wktText
                        If (i = 5) OrElse (i = 6) Then
                            AutoStart.DGVOptal.Columns(idx).DefaultCellStyle.BackColor = Color.LightBlue
                        End If
                    End If
                Next
            Next
        Next

    End Sub

End Module
