Partial Public Module SchedulerModuleV3

    ' ══════════════════════════════════════════════════════════════════
    ' MODULE STATE: Dynamisk scheduling-startdato
    ' Bruges af DayToDate()
    ' ══════════════════════════════════════════════════════════════════

    Public Class SpredningsVindue
        Public Property WindowIndex As Integer
        Public Property StartDayIndex As Integer
        Public Property EndDayIndex As Integer
        Public Property IsAssigned As Boolean
        Public Property AssignedDayIndex As Integer

        Public Sub New(windowIdx As Integer, startDay As Integer, endDay As Integer)
            WindowIndex = windowIdx
            StartDayIndex = startDay
            EndDayIndex = endDay
            IsAssigned = False
            ' -1 means no day has been chosen yet. It stays -1 as long as IsAssigned is False.
            AssignedDayIndex = -1
        End Sub

        Public Overrides Function ToString() As String
            Return $"Vindue {WindowIndex}: Dag {StartDayIndex}-{EndDayIndex} (Tildelt: {IsAssigned})"
        End Function
    End Class

    ' ================================================================
    ' V3 - MASTER ALLOCATION PLAN
    ' 
    ' Formål:
    ' - Samler ÉN global plan for fordeling af shifts over hele perioden
    ' - Indeholder quotas, tilgængelighed, spredningsvinduer, behov,
    '   kapacitet og advarsler
    ' ================================================================

    Public Class MasterAllocationPlan
        ' Property: NeedPerWeek per (PersonID, ShiftType) - hvor mange shifts hver person skal have
        Public Property Quotas As New Dictionary(Of String, Dictionary(Of String, Integer)) ' Key: PersonID, Value: Dictionary(ShiftType, AntalShifts)

        ' Property: Availability ratios per person
        Public Property AvailabilityRatios As New Dictionary(Of String, Dictionary(Of String, Decimal)) ' Key: PersonID, Value: Dictionary(ShiftType, Ratio)

        ' Property: Spredningsvinduer per person for skiftetyper med PairShift spreadingcalculation
        Public Property SpreadingWindows As New Dictionary(Of String, Dictionary(Of String, List(Of SpredningsVindue))) ' Key: PersonID, Value: Dictionary(ShiftType, List(Of Windows))

        ' Property: Faktiske quotas (før afrunding) - separat for debugging
        Public Property RawQuotas As New Dictionary(Of String, Dictionary(Of String, Double))

        ' Property: Total need per shift type
        Public Property TotalNeedPerShiftType As New Dictionary(Of String, Integer)

        ' Property: Total capacity per shift type
        Public Property TotalCapacityPerShiftType As New Dictionary(Of String, Integer)

        ' Property: Warnings om konflikter eller manglende kapacitet
        Public Property Warnings As New List(Of String)
    End Class

    ' =====================================================================
    ' HJÆLPEFUNKTIONER TIL V3 ALGORITME
    ' =====================================================================

    ''' <summary>
    ''' INITIALIZEPRESCHEDULEDSHIFTS - PRE-SCHEDULED TILDELINGER
    ''' 
    ''' Behandler PreScheduledShifts dictionary (Dag → Kode).
    ''' 
    ''' FORMAT I PreScheduledShifts: (Dag → Kode)
    '''   - Dag: Integer dag-index (0-based)
    '''   - Kode: String (rå kode som "12")
    ''' 
    ''' ARBEJDSGANG:
    '''   1. Hvis tooltip ikke er sat: Resolve rå kode via ResolveKoderNavnFromRawCode og sæt Schedule[dag] = "*" &amp; navn
    '''   2. Hvis VagtID ikke er sat: Find spec via FindMatchingSpecForCode
    '''   3. Ved kompetence: Schedule[dag] = "*" &amp; spec.Name, ScheduleVagtID[dag] = spec.ID, UgeplanKodeId hentes fra DB
    '''   4. Timer lægges til TotalAssignedHours og WeeklyAssignedHours
    ''' </summary>
    ''' <param name="staff">Liste af EmployeeInfo</param>
    Private Sub InitializePreScheduledShifts(staff As List(Of EmployeeInfo))
        WriteToLogFile("")
        WriteToLogFile("╔══════════════════════════════════════════════════════════════╗")
        WriteToLogFile("║  INITIALIZEPRESCHEDULEDSHIFTS STARTET                        ║")
        WriteToLogFile("╚══════════════════════════════════════════════════════════════╝")

        Dim anzahlPreScheduled = 0
        Dim anzahlVagtIDSat = 0
        Dim anzahlAlreadySet = 0

        ' DEBUG: Vis tilgængelige specs
        Dim specList = specs
        WriteToLogFile($"  Staff count: {staff.Count}")
        WriteToLogFile($"  Specs count: {If(specList?.Count, 0)}")
        ' specs may be Nothing here. Only the logging is guarded here; the duplicate branch
        ' further down treats a missing list as no matching spec.
        If specList IsNot Nothing Then
            WriteToLogFile("  === SPECS (VagtTyper) ===")
            For Each s In specList
                WriteToLogFile($"    '{s.Name}' → ID={s.ID}")
            Next
        End If

        For Each emp In staff
            If emp.PreScheduledShifts IsNot Nothing Then
                Dim preCount = emp.PreScheduledShifts.Count
                Dim scheduledCount = emp.ScheduleVagtID.Count

                WriteToLogFile($"  {emp.Name}: PreScheduledShifts={preCount}, ScheduleVagtID (før)={scheduledCount}")

                For Each kvp In emp.PreScheduledShifts.OrderBy(Function(k) k.Key)
                    Dim dayIndex = kvp.Key
                    Dim rawCode = kvp.Value  ' rå kode fra ScheduleCodes (fx "18")

                    ' Render raw code at klartekst for slack/hour-beregning
                    If dayIndex >= 0 AndAlso dayIndex < emp.Schedule.Length Then
                        ' Day indexes outside the Schedule array are skipped and not counted. An
                        ' existing tooltip means the cell was already rendered, so Schedule is
                        ' left as it is.
                        If Not emp.ScheduleTooltip.ContainsKey(dayIndex) Then
                            Dim resolvedCode = ResolveKoderNavnFromRawCode(rawCode)
                            If resolvedCode IsNot Nothing Then
                                ' Every pre-booked cell gets a "*" prefix. The raw code is kept in
                                ' the tooltip so it can still be read after Schedule shows the
                                ' name.
                                emp.Schedule(dayIndex) = "*" & resolvedCode
                                emp.ScheduleTooltip(dayIndex) = rawCode
                            Else
                                ' Ingen fallback til spec-match her
                                Console.WriteLine($"[V3-INIT-DEBUG] {emp.Name} dag{dayIndex}: ULØST code='{rawCode}' (ingen tooltip, ingen resolve)")
                                ' No tooltip is written here, so the cell still counts as
                                ' unrendered.
                                emp.Schedule(dayIndex) = "*" & rawCode
                            End If
                        Else
                            Console.WriteLine($"[V3-INIT-DEBUG] {emp.Name} dag{dayIndex}: tooltip sat, Schedule='{emp.Schedule(dayIndex)}'")
                        End If
                        ' Counted whether or not a spec is found later.
                        anzahlPreScheduled += 1

                        ' Brug FindMatchingSpecForCode for at finde den rigtige spec via DagsNavn
                        If Not emp.ScheduleVagtID.ContainsKey(dayIndex) Then

                            ' Find spec via FindMatchingSpecForCode (matcher DagsNavn)
                            Dim matchedSpec = FindMatchingSpecForCode(specList, emp, dayIndex, rawCode)

                            ' A spec with a blank ID is handled as not found.
                            If matchedSpec IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(matchedSpec.ID) Then
                                ' Har kompetence til denne spec?
                                If HasBasicFunctionCompetency(emp, matchedSpec, dayIndex) Then
                                    emp.ScheduleVagtID(dayIndex) = matchedSpec.ID
                                    ' This replaces the resolved name written above with the spec
                                    ' name.
                                    emp.Schedule(dayIndex) = "*" & matchedSpec.Name

                                    ' The DB code is looked up for the calendar date of this day,
                                    ' counted from _schedulingFromDate. Only the first cell of the
                                    ' result is kept.
                                    Dim kodeIDlocalPreSched(,) As String = CodeToFromDB.GetUserCodeFromDB(1, emp.ID.Split("["), DayToDate(dayIndex, _schedulingFromDate), False, False)
                                    emp.ScheduleUgeplanKodeId(dayIndex) = kodeIDlocalPreSched(0, 0)

                                    anzahlVagtIDSat += 1

                                    ' Opdater timer
                                    Dim traktTimer = EstimateHoursFromTimeCode(rawCode)

                                    ' A result of 0 from the time code means no hours could be
                                    ' read from it, so the spec's norm hours for that weekday are
                                    ' used instead.
                                    If traktTimer = 0D Then
                                        traktTimer = matchedSpec.GetNormHours(DOW(dayIndex))
                                    End If
                                    ' Seven days per week, e.g. day 15 is week 2. Hours in weeks
                                    ' past the array still go into TotalAssignedHours.
                                    Dim uge = dayIndex \ 7

                                    emp.TotalAssignedHours += traktTimer
                                    If uge < emp.WeeklyAssignedHours.Length Then
                                        emp.WeeklyAssignedHours(uge) += traktTimer
                                    End If

                                    WriteToLogFile($"    Dag {dayIndex}: '{rawCode}' → VagtID={matchedSpec.ID} (SAT HER via FindMatchingSpecForCode) - Schedule='*{matchedSpec.Name}' (+{traktTimer:F1}t)")
                                Else
                                    ' Har ikke kompetence til denne spec - ingen fallback
                                    Dim estHours = EstimateHoursFromTimeCode(rawCode)

                                    ' Without competency no VagtID is set, but the booked hours
                                    ' still count toward the employee's totals.
                                    If estHours = 0D Then
                                        estHours = matchedSpec.GetNormHours(DOW(dayIndex))
                                    End If

                                    Dim uge = dayIndex \ 7
                                    emp.TotalAssignedHours += estHours
                                    If uge < emp.WeeklyAssignedHours.Length Then
                                        emp.WeeklyAssignedHours(uge) += estHours
                                    End If

                                    WriteToLogFile($"    Dag {dayIndex}: '{rawCode}' → Spec '{matchedSpec.Name}' fundet, men medarbejder MANGLER kompetence - skipper tildeling (+{estHours:F1}t)")
                                End If
                            Else
                                ' IKKE FUNDET VIA FindMatchingSpecForCode - DET SKAL IKKE SKE! Debug warning
                                Dim estHours = EstimateHoursFromTimeCode(rawCode)

                                ' Hours are added here only when the code gives a positive
                                ' estimate, and the week comes from DayIndexToWeek.
                                If estHours > 0D Then
                                    Dim uge = DayIndexToWeek(dayIndex)
                                    emp.TotalAssignedHours += estHours
                                    If uge < emp.WeeklyAssignedHours.Length Then
                                        emp.WeeklyAssignedHours(uge) += estHours
                                    End If
                                End If

                                WriteToLogFile($"    Dag {dayIndex}: '{rawCode}' → ADVARSEL: Kunne ikke finde spec via FindMatchingSpecForCode! (estimeret {estHours}t)")
                                Console.WriteLine($"[V3 PRE-SCHED WARNING] {emp.Name}: Dag {dayIndex} - Kunne ikke finde spec for '{rawCode}' (estimeret {estHours}t)")
                            End If
                        Else
                            ' Allerede sat pga. dobbelt entry i DB - opdater Schedule hvis spec findes
                            ' (Spec kan være blevet slettet siden forrige historik-trigger, ignorer i så fald)
                            Dim specId = emp.ScheduleVagtID(dayIndex)
                            ' The VagtID is already present, so only the name and hours are taken
                            ' from the spec with that ID. If no spec has that ID, Schedule and
                            ' hours are left unchanged.
                            anzahlAlreadySet += 1
                            Dim matchedSpecDup = specList?.FirstOrDefault(Function(s) s.ID = specId)
                            If matchedSpecDup IsNot Nothing Then
                                emp.Schedule(dayIndex) = "*" & matchedSpecDup.Name
                                Dim estHoursDup = EstimateHoursFromTimeCode(rawCode)
                                If estHoursDup = 0D Then estHoursDup = matchedSpecDup.GetNormHours(DOW(dayIndex))
                                Dim ugeDup = dayIndex \ 7
                                emp.TotalAssignedHours += estHoursDup
                                If ugeDup < emp.WeeklyAssignedHours.Length Then emp.WeeklyAssignedHours(ugeDup) += estHoursDup
                                WriteToLogFile($"    Dag {dayIndex}: '{rawCode}' → VagtID={specId} (allerede sat) - Schedule opdateret til '*{matchedSpecDup.Name}' (+{estHoursDup:F1}t)")
                            Else
                                WriteToLogFile($"    Dag {dayIndex}: '{rawCode}' → VagtID={specId} (allerede sat, spec fjernet - ignoreret)")
                            End If
                        End If
                    End If
                Next
            End If
        Next

        WriteToLogFile("")
        WriteToLogFile("  === SUMMARY ===")
        WriteToLogFile($"  Total pre-scheduled vagter: {anzahlPreScheduled}")
        WriteToLogFile($"  VagtID sat her: {anzahlVagtIDSat}")
        WriteToLogFile($"  VagtID allerede sat: {anzahlAlreadySet}")

        ' DEBUG: Log timer EFTER pre-scheduled shifts
        WriteToLogFile("")
        WriteToLogFile("  === MEDARBEJDER TIMER EFTER PRE-SCHEDULED ===")
        For Each emp In staff
            If emp.TotalAssignedHours > 0 OrElse (emp.PreScheduledShifts IsNot Nothing AndAlso emp.PreScheduledShifts.Count > 0) Then
                WriteToLogFile($"  {emp.Name}: TotalAssignedHours={emp.TotalAssignedHours:F1}, TargetHoursTotal={emp.TargetHoursTotal:F1}, HourSlackTotal={emp.HourSlackTotal:F1}, Diff={emp.TotalAssignedHours - emp.TargetHoursTotal:F1}")
            End If
        Next

        If anzahlPreScheduled > 0 Then
            Console.WriteLine($"[V3] Indlæst {anzahlPreScheduled} pre-scheduled vagter (heraf {anzahlVagtIDSat} fik VagtID sat her)")
        End If
    End Sub

    ''' <summary>APPLYPREVIOUSWEEKPATTERNSV3 - Kopierer shifts fra forrige uge via PatternRules</summary>
    ''' <returns>Antal actions der blev anvendt</returns>
    Private Function ApplyPreviousWeekPatternsV3(staff As List(Of EmployeeInfo), patternRules As List(Of PatternRule), totalDays As Integer) As Integer
        Dim anzahlActionsApplied = 0

        If patternRules Is Nothing OrElse patternRules.Count = 0 Then
            WriteToLogFile("[PATTERN] Ingen PatternRules defineret - springer over")
            Return 0
        End If

        WriteToLogFile($"[PATTERN] Starter ApplyPreviousWeekPatterns med {patternRules.Count} regler")

        For Each emp In staff
            ' Employees with no previous-period schedule contribute no pattern actions.
            If emp.PrePeriodSchedule Is Nothing OrElse emp.PrePeriodSchedule.Count = 0 Then Continue For

            For Each kvp In emp.PrePeriodSchedule.OrderBy(Function(k) k.Key)
                Dim srcDay = kvp.Key  ' 0-13 (forrige 2 uger, negativ index relativt til totalDays)
                Dim srcCode = kvp.Value.Trim

                ' Hent forrige vagtID (hvis tilgængelig)
                Dim srcVagtID As String = Nothing
                If emp.PrePeriodScheduleVagtID IsNot Nothing AndAlso emp.PrePeriodScheduleVagtID.ContainsKey(srcDay) Then
                    srcVagtID = emp.PrePeriodScheduleVagtID(srcDay)
                End If

                ' srcDay er allerede relativt (0-13), så DOW kan hentes med modulo
                Dim srcDayOfWeek = ((srcDay Mod 7) + 7) Mod 7  ' Normaliser til 0-6

                ' For hver PatternRule, tjek om denne dag matcher
                For Each rule In patternRules
                    Dim ruleFunc = If(rule.FuncName, "").Trim()
                    Dim ruleVagtID = If(rule.VagtID, "").Trim()

                    ' Match på VagtID hvis angivet, ellers på FuncName
                    Dim funcNameMatches = False
                    ' The VagtID comparison is used only when both the rule and the source day
                    ' carry a VagtID. Otherwise the rule's FuncName is compared with the trimmed
                    ' source code text. A rule with neither set never matches.
                    If Not String.IsNullOrWhiteSpace(ruleVagtID) AndAlso Not String.IsNullOrWhiteSpace(srcVagtID) Then
                        funcNameMatches = ruleVagtID.Equals(srcVagtID, StringComparison.OrdinalIgnoreCase)
                    ElseIf Not String.IsNullOrWhiteSpace(ruleFunc) Then
                        funcNameMatches = ruleFunc.Equals(srcCode, StringComparison.OrdinalIgnoreCase)
                    End If

                    ' Check om denne dag er en trigger dag
                    If funcNameMatches AndAlso rule.TriggerDOWs IsNot Nothing AndAlso rule.TriggerDOWs.Contains(srcDayOfWeek) Then
                        If rule.Actions IsNot Nothing Then
                            For Each act In rule.Actions
                                Dim targetDay = srcDay + act.RelativeDay ' Beregn target dag (kan være negativ eller >= 0)
                                ' Offsets that land before day 0 or at or after totalDays are
                                ' dropped without logging.
                                If targetDay >= 0 AndAlso targetDay < totalDays Then
                                    ' Tjek om cellen allerede har en anden kode - respekter ForceBF
                                    ' BF? (weekend-ønske) må altid overskrives
                                    If Not act.ForceBF AndAlso
                                        emp.Schedule(targetDay) <> "-" AndAlso
                                        emp.Schedule(targetDay) <> "" AndAlso
                                        emp.Schedule(targetDay) <> "BF?" Then
                                        WriteToLogFile($"[PATTERN] {emp.Name}: Dag {targetDay} allerede optaget med '{emp.Schedule(targetDay)}', springer over")
                                    Else
                                        ' Sæt koden (kan overskrive hvis ForceBF = True)
                                        Dim targetCode = act.SetCode
                                        ' The cell is written only if it is "-", empty or "BF?",
                                        ' or if the action has ForceBF set. The same code also
                                        ' goes into PreScheduledShifts, so
                                        ' InitializePreScheduledShifts treats these days like
                                        ' booked shifts.
                                        emp.Schedule(targetDay) = targetCode

                                        ' Opdater PreScheduledShifts tilsvarende (V3-format)
                                        emp.PreScheduledShifts(targetDay) = targetCode

                                        ' Gem UgeplanKodeId hvis den er angivet i PatternAction
                                        If Not String.IsNullOrEmpty(act.UgeplanKodeId) Then
                                            ' Without a UgeplanKodeId on the action, the cell
                                            ' keeps whatever code id it already had.
                                            emp.ScheduleUgeplanKodeId(targetDay) = act.UgeplanKodeId
                                        End If

                                        anzahlActionsApplied += 1

                                        Dim forcedText = If(act.ForceBF, " [FORCED]", "")
                                        WriteToLogFile($"[PATTERN] {emp.Name}: {srcCode} på dag {srcDay} (dow={srcDayOfWeek}) → {targetCode} på dag {targetDay}{forcedText}")
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next
            Next
        Next

        WriteToLogFile($"[PATTERN] Afsluttet - anvendte {anzahlActionsApplied} actions")
        Return anzahlActionsApplied
    End Function

    ''' <summary>INITIALIZEWEEKENDBF - Sætter "BF?" på tomme lørdage og søndage, for alle uger</summary>
    Private Sub InitializeWeekendBF(staff As List(Of EmployeeInfo), weeks As Integer)
        ' The "?" suffix marks a provisional weekend day off. The pattern step may overwrite it,
        ' and FinalizeBF turns whatever is left into the final code.
        Dim BFinitCode = WeekendCode & "?" ' "BF?"

        For Each emp In staff
            For ugeIndex = 0 To weeks - 1
                ' Day 5 and day 6 of each week are Saturday and Sunday, so day 0 is Monday. For
                ' week 2 that gives days 19 and 20.
                Dim dagLørdag = ugeIndex * 7 + 5
                Dim dagSøndag = ugeIndex * 7 + 6

                ' Lørdag
                If IsEmployedOnDay(emp, dagLørdag) AndAlso
                   Not IsHourlyOnDay(emp, dagLørdag) AndAlso
                   emp.Schedule(dagLørdag) = "-" Then
                    ' Only cells that are exactly "-" are marked. Empty cells, days outside
                    ' employment, and days on hourly terms stay as they are.
                    emp.Schedule(dagLørdag) = BFinitCode
                End If

                ' Søndag
                If IsEmployedOnDay(emp, dagSøndag) AndAlso
                   Not IsHourlyOnDay(emp, dagSøndag) AndAlso
                   emp.Schedule(dagSøndag) = "-" Then
                    emp.Schedule(dagSøndag) = BFinitCode
                End If
            Next
        Next
    End Sub

    ''' <summary>FINALIZEBF - Konverterer "BF?" til "BF" (weekend-ønsker)</summary>
    Private Sub FinalizeBF(staff As List(Of EmployeeInfo), weeks As Integer)
        Dim BFinitCode = WeekendCode & "?" ' "BF?"
        Dim BFfinalCode = WeekendCode ' "BF"
        Dim BFfinalUgeplanKodeId = WeekendCodeUgeplanKodeId

        For Each emp In staff
            ' Every day is scanned, not only weekends, so any "BF?" left anywhere becomes final.
            For dayIndex = 0 To emp.Schedule.Length - 1
                If emp.Schedule(dayIndex) = BFinitCode Then
                    emp.Schedule(dayIndex) = BFfinalCode
                    ' The code id is set only when one is configured; otherwise the cell keeps its
                    ' earlier id.
                    If Not String.IsNullOrEmpty(BFfinalUgeplanKodeId) Then
                        emp.ScheduleUgeplanKodeId(dayIndex) = BFfinalUgeplanKodeId
                    End If
                End If
            Next
        Next
    End Sub


    ''' <summary>LOGSCHEDULINGRESULT - Udskriver resultat statistik</summary>
    Private Sub LogSchedulingResult(staff As List(Of EmployeeInfo), specs As List(Of FunctionSpec), weeks As Integer, masterPlan As MasterAllocationPlan)
        Console.WriteLine(vbCrLf & "═══ V3 RESULTAT ═══")

        ' Statistik pr. spec
        For Each sp In specs
            If Not sp.Activ Then Continue For
            ' The figure summed is the number of days each employee has the spec's ID assigned.
            Dim antalTildelt = staff.Sum(Function(e) e.ScheduleVagtID.Values.Where(Function(v) v = sp.ID).Count())
            ' The need is looked up by spec ID. A missing entry counts as 0, which always shows
            ' the check mark.
            Dim slack = If(masterPlan.TotalNeedPerShiftType.ContainsKey(sp.ID), masterPlan.TotalNeedPerShiftType(sp.ID), 0)
            Dim status = If(antalTildelt >= slack, "✓", "⚠️")
            Console.WriteLine($"  {status} {sp.Name}: {antalTildelt}/{slack} tildelt")
        Next

        ' Statistik pr. person
        Console.WriteLine(vbCrLf & "Per medarbejder:")
        For Each emp In staff.Where(Function(e) e.ShouldSchedule AndAlso e.TargetHoursTotal > 0)
            Dim tildeltTimer = emp.TotalAssignedHours
            Dim normTimer = emp.TargetHoursTotal
            Dim balance = normTimer - tildeltTimer

            ' A gap within HourSlackTotal counts as on target. A positive balance means under
            ' target. For example, target 160, assigned 150, slack 8 gives balance 10 and the down
            ' arrow.
            Dim statusSymbol = If(Math.Abs(balance) <= emp.HourSlackTotal, "✓",
                If(balance > 0, "↓", "↑"))
            Console.WriteLine($"  {statusSymbol} {emp.Name}: {tildeltTimer}/{normTimer}t (balance: {balance:+0;-0})")
        Next
    End Sub
    ''' <summary>Advarsel hvis weekend-kapacitet er for lav (WeekendBlockBeforeAfter for høj)</summary>
    Public Function ValidateWeekendCapacity(staff As List(Of EmployeeInfo), specs As List(Of FunctionSpec), weeks As Integer) As String
        Dim warnings = New List(Of String)()

        ' Tjek WeekendBlockBeforeAfter vs antal kompetente medarbejdere
        For Each sp In specs.Where(Function(s) s.PairShift AndAlso s.Activ)
            ' Tæl weekend-kapacitet for medarbejdere der KAN lave denne vagt
            Dim antalKompetente = 0
            For Each emp In staff
                ' Employees with no target hours add no capacity, even when they are competent.
                If emp.TargetHoursTotal = 0 Then Continue For ' Ikke-kontrakt
                If emp.Competency(sp.Name) > 0 Then
                    ' This value depends only on weeks and WeekendBlockBeforeAfter, and each
                    ' competent contract employee adds it once. For example, 8 weeks with a block
                    ' of 1 gives Floor(8 / 2) = 4 weekend slots per employee.
                    Dim weekendBlockEffect = Math.Floor(weeks / (1D + WeekendBlockBeforeAfter))
                    antalKompetente += Convert.ToInt32(weekendBlockEffect)
                End If
            Next

            ' Beregn totalt behov for denne vagttype
            Dim totalBehov = CalculateTotalShiftsNeeded(sp, weeks)

            ' Capacity is compared with the total shifts needed for the whole period. The
            ' suggested new block value never goes below 0.
            If antalKompetente < totalBehov Then
                warnings.Add($"⚠️ {sp.Name}: Kapacitet ({antalKompetente}) < Behov ({totalBehov}). " &
                $"Overvej at reducere WeekendBlockBeforeAfter fra {WeekendBlockBeforeAfter} til {Math.Max(0, WeekendBlockBeforeAfter - 1)}")
            End If
        Next

        ' When no pair-shift type is short, the warning list is empty and an empty string is
        ' returned.
        Return String.Join(vbCrLf, warnings)
    End Function

End Module
