' Decides whether an employee may take a given shift on a given day index, and supplies the
' rest-rule and weekend-block helpers that decision relies on. CanAssignShift runs a fixed
' sequence of checks and returns False at the first one that fails. It reads the employee's
' schedule, hour totals and block preferences together with module-level state such as the current
' staff list, the shift specs and the scheduling start date. The heavy-shift helpers classify a
' shift by its hours between 16:00 and 07:00 and scan the schedule backwards and forwards from a
' day. The automatic weekend routine appends to the same BlockWeekDayPreferences list that
' CanAssignShift evaluates, so it only affects decisions made after it runs, while small factory
' functions build AssignmentConstraint values and BuildShiftInterval turns a day index and shift
' name into concrete start and end times.
Partial Public Module SchedulerModuleV2

    ''' <summary>
    ''' Checks if an employee can be assigned to a shift on a given day:
    ''' employment, competence, competence levels, occupied days, consecutive shifts,
    ''' weekly/total hours, assignment blocks, weekday blocks and rest rules.
    ''' </summary>
    Private Function CanAssignShift(
            emp As EmployeeInfo,
            spec As FunctionSpec,
            dayIdx As Integer,
            Optional logDetails As Boolean = False,
            Optional isFirstPass As Boolean = False,
            Optional targetLevel As Integer = -1) As Boolean

        ' --- Ansættelse ---
        If Not IsEmployedOnDay(emp, dayIdx) Then
            If logDetails AndAlso EnableDebugLogging Then Console.WriteLine($"[DEBUG]       {emp.Name}: Ikke ansat på dag {dayIdx}")
            Return False
        End If

        ' --- Kompetence ---
        Dim competency As Integer = emp.GetCompetencyForDay(spec.Name, dayIdx)
        ' A competency of zero or below for this function on this day rejects the employee
        ' outright, before any level, schedule or hour checks run.
        If competency <= 0 Then
            If logDetails AndAlso EnableDebugLogging Then Console.WriteLine($"[DEBUG]       {emp.Name}: Ingen kompetence til {spec.Name} på dag {dayIdx} (kompetence={competency}%)")
            Return False
        End If

        ' --- Kompetenceniveauer ---
        If spec.CompetencyLevelRequirements IsNot Nothing AndAlso spec.CompetencyLevelRequirements.Count > 0 AndAlso targetLevel <> -1 Then
            ' The level check runs only when the spec defines level requirements and a target
            ' level was passed. The default of -1 skips it entirely, while any other negative
            ' value falls back to the employee's best matching level further down.
            Dim allLevelsFilled As Boolean = True
            Dim assignedPerLevel(spec.CompetencyLevelRequirements.Count - 1) As Integer

            ' Counts, per level, how many staff already hold this spec's ID on this day, placing
            ' each one at their best matching level. Matches outside the range of the requirement
            ' list are ignored.
            For Each other In _currentStaff
                If other.ScheduleVagtID.ContainsKey(dayIdx) AndAlso other.ScheduleVagtID(dayIdx) = spec.ID Then
                    Dim level As Integer = GetBestCompetencyLevelMatch(other, spec, dayIdx)
                    If level >= 0 AndAlso level < assignedPerLevel.Length Then
                        assignedPerLevel(level) += 1
                    End If
                End If
            Next

            ' The spec stays in its restricted phase until every level has reached its
            ' RequiredCount. A single short level is enough to require that the candidate matches
            ' a level.
            For lvl = 0 To spec.CompetencyLevelRequirements.Count - 1
                If assignedPerLevel(lvl) < spec.CompetencyLevelRequirements(lvl).RequiredCount Then
                    allLevelsFilled = False
                    Exit For
                End If
            Next

            If Not allLevelsFilled Then
                Dim bestMatch As Integer = GetBestCompetencyLevelMatch(emp, spec, dayIdx)
                ' While some level is still short, an employee who matches no level is refused
                ' even if they hold the basic competency.
                If bestMatch < 0 Then
                    If logDetails AndAlso EnableDebugLogging Then
                        Dim required As String = String.Join(", ", spec.CompetencyLevelRequirements.Select(Function(r) r.CompetencyId))
                        Console.WriteLine($"[DEBUG]       {emp.Name}: Mangler special kompetence til {spec.Name} (kræver en af: {required}) [FASE 1]")
                    End If
                    Return False
                End If

                ' Example: requirements with counts 1 and 2, staff already counted as [1, 1],
                ' candidate bestMatch 0 and targetLevel -2. checkLevel becomes 0 and 1 >= 1, so
                ' the candidate is refused because level 0 is full, even though level 1 still has
                ' room.
                Dim checkLevel As Integer = If(targetLevel >= 0, targetLevel, bestMatch)
                If checkLevel < assignedPerLevel.Length AndAlso assignedPerLevel(checkLevel) >= spec.CompetencyLevelRequirements(checkLevel).RequiredCount Then
                    If logDetails AndAlso EnableDebugLogging Then
                        Dim competencyId As String = spec.CompetencyLevelRequirements(checkLevel).CompetencyId
                        Dim levelText As String = If(targetLevel >= 0 AndAlso targetLevel <> bestMatch, $"target={targetLevel}, bestMatch={bestMatch}", checkLevel.ToString())
                        Console.WriteLine($"[DEBUG]       {emp.Name}: Niveau {levelText} ({competencyId}) allerede fyldt på denne dag (assigned={assignedPerLevel(checkLevel)}, max={spec.CompetencyLevelRequirements(checkLevel).RequiredCount} per dag) [FASE 1]")
                    End If
                    Return False
                End If
            Else
                ' Once all levels are filled, any employee with basic competency passes; this
                ' branch only logs that case.
                If logDetails AndAlso EnableDebugLogging AndAlso GetBestCompetencyLevelMatch(emp, spec, dayIdx) < 0 Then
                    Console.WriteLine($"[DEBUG]       {emp.Name}: Alle special krav opfyldt - accepterer basic kompetence [FASE 2]")
                End If
            End If
        End If

        ' --- Dagen er allerede optaget ---
        If emp.Schedule(dayIdx) <> "-" AndAlso emp.Schedule(dayIdx) <> "" AndAlso emp.Schedule(dayIdx) <> TentativeBF Then
            ' Only '-', the empty string and TentativeBF count as a free day, so a tentative BF
            ' placement can still be replaced. Under VB string comparison a Nothing entry equals
            ' the empty string and also counts as free.
            If logDetails AndAlso EnableDebugLogging Then Console.WriteLine($"[DEBUG]       {emp.Name}: Dag {dayIdx} er allerede optaget med '{emp.Schedule(dayIdx)}'")
            Return False
        End If

        ' --- Pre-scheduled (ferie/fravær) ---
        If emp.PreScheduledDates.Contains(dayIdx) OrElse emp.PreScheduledShifts.ContainsKey(dayIdx) Then
            ' Days listed as pre-scheduled, either as a date or with a fixed shift, are refused
            ' even when the schedule array still shows them as free.
            If logDetails AndAlso EnableDebugLogging Then Console.WriteLine($"[DEBUG]       {emp.Name}: Dag {dayIdx} er pre-scheduled (ferie/fravær)")
            Return False
        End If

        ' --- Max antal vagter i træk ---
        Dim consecutive As Integer = CountConsecutiveWorkDaysBeforeDay(emp, dayIdx, logDetails)
        ' The count covers only the days before dayIdx, so reaching the maximum already refuses.
        ' With MaxConsecutiveShifts 5 and five worked days in a row before this one, a sixth is
        ' refused.
        If consecutive >= emp.MaxConsecutiveShifts Then
            If logDetails AndAlso EnableDebugLogging Then Console.WriteLine($"[DEBUG]       {emp.Name}: Max consecutive shifts nået ({consecutive} >= {emp.MaxConsecutiveShifts})")
            Return False
        End If

        ' --- Ugentlige timer ---
        Dim dayOfWeekIdx As Integer = DOW(dayIdx)
        ' The exact hours, fractions included, are used for both the weekly and the total
        ' limit.
        Dim shiftHours As Decimal = CDec(GetNormHoursForEmployee(emp, spec, dayOfWeekIdx, dayIdx))
        ' Hours are tracked per week index, so the shift's hours are added to the total already
        ' booked in the week that contains dayIdx.
        Dim week As Integer = DayIndexToWeek(dayIdx)
        Dim weekAssigned As Decimal = emp.WeeklyAssignedHours(week)
        Dim maxWeekHours As Integer
        Dim limitName As String
        ' The first pass caps each week at the employee's weekly target rounded up; later passes
        ' use the lower of 48 and the employee's hard maximum. Example: 30 hours booked, an
        ' 8.5-hour shift and a target of 37 is refused in the first pass (38.5 > 37) but passes
        ' later against a cap of 48.
        If isFirstPass Then
            maxWeekHours = CInt(Math.Ceiling(GetTargetHoursPerWeekForDay(emp, dayIdx)))
            limitName = "normtimer"
        Else
            maxWeekHours = Math.Min(48, emp.MaxWeeklyHoursHard)
            limitName = "EU-maksimum"
        End If

        ' The cap is a whole number of hours, while booked and shift hours keep their fractions.
        ' Reaching the cap exactly is allowed; only exceeding it refuses.
        If weekAssigned + shiftHours > maxWeekHours Then
            If logDetails AndAlso EnableDebugLogging Then Console.WriteLine($"[DEBUG]       {emp.Name}: Ville overskride ugentlig maksimum ({weekAssigned}+{shiftHours} > {maxWeekHours}t {limitName})")
            Return False
        End If

        ' --- Total normtimer ---
        Dim maxTotalHours As Integer = emp.TargetHoursTotal + emp.HourSlackTotal
        ' The total limit is the target plus the allowed slack over the whole period. Example:
        ' target 150 and slack 8 let 152 booked hours take a 6-hour shift (158) but not an 8-hour
        ' one (160).
        If emp.TotalAssignedHours + shiftHours > maxTotalHours Then
            If logDetails AndAlso EnableDebugLogging Then Console.WriteLine($"[DEBUG]       {emp.Name}: Ville overskride total normtimer ({emp.TotalAssignedHours}+{shiftHours} > {maxTotalHours})")
            ' This INFO line is written whenever the total limit refuses, regardless of logDetails
            ' or EnableDebugLogging.
            Console.WriteLine($"[INFO]   {emp.ID}: Kan ikke tildele {spec.Name} - ville overskride total normtimer ({emp.TotalAssignedHours}+{shiftHours} > {maxTotalHours})")
            Return False
        End If

        ' --- AssignmentBlocks ---
        For Each cw In emp.AssignmentBlocks
            ' Any single assignment block that covers this day and function name refuses the
            ' shift.
            If cw.Blocks(dayIdx, spec.Name) Then
                If logDetails AndAlso EnableDebugLogging Then Console.WriteLine($"[DEBUG]       {emp.Name}: Blokeret af AssignmentBlock")
                Return False
            End If
        Next

        ' --- BlockWeekDayPreferences ---
        If emp.BlockWeekDayPreferences IsNot Nothing AndAlso _schedulingFromDate > 0 Then
            ' Week-day preferences need a real calendar date, so they are only evaluated when a
            ' scheduling start date is set; otherwise the whole block is skipped.
            Dim shiftDate As DateTime = IntToDate(DayToDate(dayIdx, _schedulingFromDate))

            If logDetails AndAlso EnableDebugLogging Then
                Console.WriteLine($"[DEBUG]       {emp.Name}: Tjekker {emp.BlockWeekDayPreferences.Count} BlockWeekDayPreferences for dag {dayIdx} (dato={shiftDate.ToShortDateString()}, dow={shiftDate.DayOfWeek})")
            End If

            ' Preferences are tested in list order, and the first one that blocks ends the check.
            ' Suspended preferences are merely skipped, not treated as permissions, and a negative
            ' SourceConfigID is never suspended.
            For Each pref In emp.BlockWeekDayPreferences
                ' Constraint-generated preferences (SourceConfigID >= 0) are skipped within their holiday periods
                If pref.SourceConfigID >= 0 AndAlso
                   SchedulerModuleV3.HolidayPeriods.Any(Function(hp) hp.SuspendedConfigIDs.Contains(pref.SourceConfigID) AndAlso
                                                   shiftDate >= hp.FromDate AndAlso
                                                   shiftDate <= hp.ToDate) Then
                    If logDetails AndAlso EnableDebugLogging Then
                        Console.WriteLine($"[DEBUG]         {emp.Name}: Spring over blokering '{pref.SourceConfigName}' (ConfigID={pref.SourceConfigID}) - ferieperiode")
                    End If
                Else
                    Dim shouldBlock As Boolean = pref.ShouldBlock(shiftDate, spec.StartTime, spec.EndTime)

                    If logDetails AndAlso EnableDebugLogging Then
                        Dim weeksInfo As String = If(pref.ActiveWeeksInCycle IsNot Nothing AndAlso pref.ActiveWeeksInCycle.Count > 0,
                                                     $"ActiveWeeks=[{String.Join(",", pref.ActiveWeeksInCycle)}]",
                                                     "AllWeeks")
                        Console.WriteLine($"[DEBUG]         BlockPref: dow={pref.DayOfWeek}, StartDate={pref.StartDate.ToShortDateString()}, Interval={pref.Interval}, {weeksInfo} → ShouldBlock={shouldBlock}")
                    End If

                    If shouldBlock Then
                        If logDetails AndAlso EnableDebugLogging Then
                            Console.WriteLine($"[DEBUG]       {emp.Name}: *** BLOKERET *** af BlockWeekDayPreference ({pref.ToString()})")
                        End If
                        Return False ' Blocked by week/day/time pattern
                    End If
                End If
            Next
        End If

        ' --- Tung vagt hvileregel ---
        If IsHeavyShift(spec) AndAlso FreeFromHeavyShift > 0 Then
            ' The heavy-shift rest rule applies only when the shift being placed is itself heavy
            ' and FreeFromHeavyShift is positive. It looks both backwards and forwards, so a shift
            ' placed later cannot land inside the rest window of one already scheduled. Example:
            ' with FreeFromHeavyShift 2 and dayIdx 10, days 8, 9, 11 and 12 are inspected.
            If logDetails AndAlso EnableDebugLogging Then Console.WriteLine($"[DEBUG]       {emp.Name}: Tjekker tung vagt regel (FreeFromHeavyShift={FreeFromHeavyShift})")

            If HadRecentHeavyShift(emp, dayIdx, FreeFromHeavyShift, logDetails) Then
                If logDetails AndAlso EnableDebugLogging Then Console.WriteLine($"[DEBUG]       {emp.Name}: Blokeret - havde tung vagt indenfor {FreeFromHeavyShift} dage (bagud)")
                Return False
            End If

            If WillHaveRecentHeavyShift(emp, dayIdx, FreeFromHeavyShift, logDetails) Then
                If logDetails AndAlso EnableDebugLogging Then Console.WriteLine($"[DEBUG]       {emp.Name}: Blokeret - vil have tung vagt indenfor {FreeFromHeavyShift} dage (fremad)")
                Return False
            End If
        End If

        ' --- 11-TIMERS HVILEREGEL CHECK ---
        If Not CanAssignWithout11hViolation(emp, spec, dayIdx, logDetails) Then
            ' The remaining checks run in this order (11-hour rest, BF rest, shift length), and
            ' the first failure decides the result.
            If logDetails AndAlso EnableDebugLogging Then Console.WriteLine($"[DEBUG]       {emp.Name}: Blokeret - 11-timers regel overtrådt")
            Return False
        End If

        ' --- BF HVILEREGEL CHECK ---
        If Not CanAssignWithBFRestRules(emp, spec, dayIdx, logDetails) Then
            If logDetails AndAlso EnableDebugLogging Then Console.WriteLine($"[DEBUG]       {emp.Name}: Blokeret - BF hvileregel overtrådt")
            Return False
        End If

        If Not IsShiftWithin12Hours(spec) Then
            If logDetails AndAlso EnableDebugLogging Then Console.WriteLine($"[DEBUG]       {emp.Name}: Blokeret - vagt er over 12 timer")
            Return False
        End If

        Return True
    End Function

#Region " CONSTRAINT API INTERFACE "

    '-----------------------------------------------------------------------------
    '  HIGH-LEVEL CONSTRAINT CREATION API
    '-----------------------------------------------------------------------------

    Public Function BlockEveryOtherWeek(functions As IEnumerable(Of String),
        Optional startWeekIndex As Integer = 0) As AssignmentConstraint
        ' Passes Nothing for the weekday list and a week modulo of 2 with startWeekIndex as the
        ' remainder. These are the same argument positions that BlockOnWeekModulo fills
        ' explicitly.
        Return New AssignmentConstraint(functions, Nothing, 2, startWeekIndex)
    End Function

    Public Function BlockEveryOtherWeekOnDOW(functions As IEnumerable(Of String),
                                             dow As Integer,
                                             Optional startWeekIndex As Integer = 0) As AssignmentConstraint
        ' Same as BlockEveryOtherWeek, but the single weekday is wrapped as a one-element array in
        ' the weekday slot.
        Return New AssignmentConstraint(functions, {dow}, 2, startWeekIndex)
    End Function

    Public Function BlockOnWeekModulo(functions As IEnumerable(Of String),
                                      dows As Integer(),
                                      weekModulo As Integer,
                                      weekRemainder As Integer) As AssignmentConstraint
        ' weekModulo and weekRemainder go straight into the constructor slots that the two helpers
        ' above fill with 2 and startWeekIndex.
        Return New AssignmentConstraint(functions, dows, weekModulo, weekRemainder)
    End Function

#End Region

    Private Function DayOfWeekName(dayNumber As Integer) As String
        ' Maps 0 to 6 onto weekday abbreviations, Monday first, matching the 5 = Saturday, 6 =
        ' Sunday convention used by the weekend code below. Any other number is returned as its
        ' digits.
        Select Case dayNumber
            Case 0
                Return "Man"
            Case 1
                Return "Tir"
            Case 2
                Return "Ons"
            Case 3
                Return "Tor"
            Case 4
                Return "Fre"
            Case 5
                Return "Lør"
            Case 6
                Return "Søn"
            Case Else
                Return dayNumber.ToString()
        End Select
    End Function

    ''' <summary>
    ''' A shift is heavy if it is marked as heavy duty, or if at least 5 hours lie between 16:00 and 07:00.
    ''' </summary>
    Public Function IsHeavyShift(spec As FunctionSpec) As Boolean
        ' An explicit HeavyDuty flag makes the shift heavy regardless of its hours.
        If spec.HeavyDuty Then Return True

        Dim eveningStart As New TimeSpan(16, 0, 0)
        Dim morningEnd As New TimeSpan(7, 0, 0)
        Dim shiftStart As TimeSpan = spec.StartTime
        Dim shiftEnd As TimeSpan = spec.EndTime
        ' An end before the start marks a shift that crosses midnight; equal start and end is
        ' treated as a same-day shift.
        Dim overnight As Boolean = shiftEnd < shiftStart
        Dim heavyHours As Decimal
        heavyHours = 0

        ' For an overnight shift, the part before midnight counts from the later of the start and
        ' 16:00, and the part after midnight up to the earlier of the end and 07:00. Example:
        ' 22:00–06:00 gives 2 + 6 = 8 hours and is heavy; 14:00–02:00 gives 8 + 2 = 10.
        If overnight Then
            If shiftStart >= eveningStart Then
                heavyHours += CDec((New TimeSpan(24, 0, 0) - shiftStart).TotalHours)
            ElseIf shiftStart < eveningStart Then
                heavyHours += CDec((New TimeSpan(24, 0, 0) - eveningStart).TotalHours)
            End If

            If shiftEnd <= morningEnd Then
                heavyHours += CDec(shiftEnd.TotalHours)
            Else
                heavyHours += CDec(morningEnd.TotalHours)
            End If
        ElseIf shiftStart < New TimeSpan(24, 0, 0) AndAlso shiftEnd > eveningStart Then
            ' For a same-day shift ending after 16:00, the overlap runs from the later of the
            ' start and 16:00 to the end, capped just before midnight. Example: 15:00–23:00
            ' overlaps 16:00–23:00 for 7 hours and is heavy.
            Dim overlapStart As TimeSpan = If(shiftStart > eveningStart, shiftStart, eveningStart)
            Dim overlapEnd As TimeSpan = If(shiftEnd < New TimeSpan(24, 0, 0), shiftEnd, New TimeSpan(23, 59, 59))
            If overlapEnd > overlapStart Then
                heavyHours += CDec((overlapEnd - overlapStart).TotalHours)
            End If
        End If

        ' Same-day shifts starting before 07:00 also count their early-morning hours. Example:
        ' 02:00–10:00 has 5 hours before 07:00, which meets the threshold; 07:00–15:00 has none
        ' and is not heavy.
        If Not overnight AndAlso shiftStart < morningEnd Then
            Dim morningOverlapEnd As TimeSpan = If(shiftEnd < morningEnd, shiftEnd, morningEnd)
            If morningOverlapEnd > shiftStart Then
                heavyHours += CDec((morningOverlapEnd - shiftStart).TotalHours)
            End If
        End If

        ' The threshold is inclusive, so exactly 5 qualifying hours makes the shift heavy.
        Return heavyHours >= 5
    End Function

    Public Function HadRecentHeavyShift(emp As EmployeeInfo, dayIdx As Integer, lookbackDays As Integer, Optional logDetails As Boolean = False) As Boolean
        ' Scans the lookbackDays days before dayIdx, nearest first, and stops at the first heavy
        ' shift. Days before index 0 are skipped, and a lookback of 0 or less returns False.
        For back = 1 To lookbackDays
            Dim checkIdx As Integer = dayIdx - back
            If checkIdx >= 0 Then
                Dim shiftName As String = emp.Schedule(checkIdx)
                ' A leading '*' is a marker on the schedule entry, not part of the shift name, so
                ' it is stripped before the spec lookup.
                If Not String.IsNullOrEmpty(shiftName) AndAlso shiftName.StartsWith("*") Then
                    shiftName = shiftName.Substring(1)
                End If

                If logDetails AndAlso EnableDebugLogging Then Console.WriteLine($"[DEBUG]         Dag {checkIdx} ({back} dage tilbage): '{shiftName}'")

                ' Empty days, the weekend code, tentative BF and '-' are not shifts. Names with no
                ' matching spec are ignored as well.
                If Not String.IsNullOrEmpty(shiftName) AndAlso
                   shiftName <> WeekendCode AndAlso
                   shiftName <> TentativeBF AndAlso
                   shiftName <> "-" Then
                    Dim previousSpec = specs.FirstOrDefault(Function(s) s.Name = shiftName)
                    If previousSpec IsNot Nothing Then
                        Dim isHeavy As Boolean = IsHeavyShift(previousSpec)
                        If logDetails AndAlso EnableDebugLogging Then Console.WriteLine($"[DEBUG]           Vagt '{shiftName}' er tung: {isHeavy}")
                        If isHeavy Then
                            If logDetails AndAlso EnableDebugLogging Then Console.WriteLine($"[DEBUG]           → FUNDET tung vagt {back} dage tilbage!")
                            Return True
                        End If
                    End If
                End If
            End If
        Next

        If logDetails AndAlso EnableDebugLogging Then Console.WriteLine($"[DEBUG]         Ingen tunge vagter fundet i de sidste {lookbackDays} dage")
        Return False
    End Function

    Public Function WillHaveRecentHeavyShift(emp As EmployeeInfo, dayIdx As Integer, lookaheadDays As Integer, Optional logDetails As Boolean = False) As Boolean
        ' Mirrors HadRecentHeavyShift looking forward. Indices past the end of the schedule are
        ' skipped, so fewer days are inspected near the end of the period.
        For ahead = 1 To lookaheadDays
            Dim checkIdx As Integer = dayIdx + ahead
            If checkIdx < emp.Schedule.Length Then
                Dim shiftName As String = emp.Schedule(checkIdx)
                If Not String.IsNullOrEmpty(shiftName) AndAlso shiftName.StartsWith("*") Then
                    shiftName = shiftName.Substring(1)
                End If

                If logDetails AndAlso EnableDebugLogging Then Console.WriteLine($"[DEBUG]         Dag {checkIdx} ({ahead} dage fremad): '{shiftName}'")

                If Not String.IsNullOrEmpty(shiftName) AndAlso
                   shiftName <> WeekendCode AndAlso
                   shiftName <> TentativeBF AndAlso
                   shiftName <> "-" Then
                    Dim followingSpec = specs.FirstOrDefault(Function(s) s.Name = shiftName)
                    If followingSpec IsNot Nothing Then
                        Dim isHeavy As Boolean = IsHeavyShift(followingSpec)
                        If logDetails AndAlso EnableDebugLogging Then Console.WriteLine($"[DEBUG]           Vagt '{shiftName}' er tung: {isHeavy}")
                        If isHeavy Then
                            If logDetails AndAlso EnableDebugLogging Then Console.WriteLine($"[DEBUG]           → FUNDET tung vagt {ahead} dage fremad!")
                            Return True
                        End If
                    End If
                End If
            End If
        Next

        If logDetails AndAlso EnableDebugLogging Then Console.WriteLine($"[DEBUG]         Ingen tunge vagter fundet i de næste {lookaheadDays} dage")
        Return False
    End Function

    Private Function HarEksisterendeWeekendBlokering(emp As EmployeeInfo) As Boolean
        ' Counts any Saturday or Sunday preference, automatic ones with Interval 999 included.
        ' TilfoejAutomatiskWeekendBlokering, by contrast, ignores automatic ones when deciding
        ' whether to skip.
        If emp.BlockWeekDayPreferences Is Nothing OrElse emp.BlockWeekDayPreferences.Count = 0 Then Return False

        For Each pref In emp.BlockWeekDayPreferences
            If pref.DayOfWeek = 5 OrElse pref.DayOfWeek = 6 Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Adds automatic saturday/sunday blocks for the weekends before and after the given weekend day,
    ''' unless the employee already has weekend blocks from the database.
    ''' </summary>
    Public Sub TilfoejAutomatiskWeekendBlokering(emp As EmployeeInfo, dayIdx As Integer)
        Dim dayOfWeekIdx As Integer = DOW(dayIdx)
        Console.WriteLine($"[AUTO-BLOCK] {emp.Name}: Kaldt med dayIdx={dayIdx}, dayOfWeek={dayOfWeekIdx} ({DayOfWeekName(dayOfWeekIdx)})")

        ' Only Saturday (5) and Sunday (6) trigger automatic blocks; any other day returns without
        ' changing the employee.
        If dayOfWeekIdx <> 5 AndAlso dayOfWeekIdx <> 6 Then
            Console.WriteLine($"[AUTO-BLOCK] {emp.Name}: IKKE weekend (dow={dayOfWeekIdx}) - springer over")
            Return
        End If

        If emp.BlockWeekDayPreferences Is Nothing Then
            emp.BlockWeekDayPreferences = New List(Of BlockWeekDayPreference)
        End If

        ' --- Automatiske blokeringer (Interval 999) vs. database blokeringer ---
        Dim automaticBlocks As List(Of BlockWeekDayPreference) = emp.BlockWeekDayPreferences.Where(Function(p) (p.DayOfWeek = 5 OrElse p.DayOfWeek = 6) AndAlso p.Interval = 999).ToList()
        ' Interval 999 is the marker this routine puts on its own blocks. Every other Saturday or
        ' Sunday preference counts as coming from the database, and any one of them makes the
        ' routine leave the employee unchanged.
        Dim databaseBlocks As List(Of BlockWeekDayPreference) = emp.BlockWeekDayPreferences.Where(Function(p) (p.DayOfWeek = 5 OrElse p.DayOfWeek = 6) AndAlso Not automaticBlocks.Contains(p)).ToList()

        Console.WriteLine($"[AUTO-BLOCK] {emp.Name}: Har {automaticBlocks.Count} automatiske og {databaseBlocks.Count} database weekend-blokeringer")

        If databaseBlocks.Count > 0 Then
            Console.WriteLine($"[AUTO-BLOCK] {emp.Name}: HAR {databaseBlocks.Count} database weekend-blokeringer - springer over automatisk blokering")
            Return
        End If

        Dim shiftDate As DateTime
        ' Without a scheduling start date, today's date is used to locate the weekend instead of
        ' the shift's own date.
        If _schedulingFromDate > 0 Then
            shiftDate = IntToDate(DayToDate(dayIdx, _schedulingFromDate))
        Else
            shiftDate = DateTime.Today
        End If

        Console.WriteLine($"[AUTO-BLOCK] {emp.Name}: dayIdx={dayIdx}, dato={shiftDate.ToShortDateString()}, dayOfWeek={shiftDate.DayOfWeek}")

        If emp.BlockWeekDayPreferences Is Nothing Then
            emp.BlockWeekDayPreferences = New List(Of BlockWeekDayPreference)
        End If

        ' --- Find mandag i denne uge ---
        Dim monday As DateTime = shiftDate
        ' Steps back one day at a time to the Monday of the shift's week. A Sunday steps back six
        ' days, so Saturday and Sunday of one weekend map to the same Monday.
        While monday.DayOfWeek <> System.DayOfWeek.Monday
            monday = monday.AddDays(-1)
        End While

        Console.WriteLine($"[AUTO-BLOCK] {emp.Name}: Denne uges mandag={monday.ToShortDateString()}")

        Dim addedCount As Integer = 0
        ' Offset 0, the current weekend, is skipped. With WeekendBlockBeforeAfter 2, the weekends
        ' of weeks −2, −1, +1 and +2 get up to eight new preferences; with 0, nothing is added.
        For weekOffset = -WeekendBlockBeforeAfter To WeekendBlockBeforeAfter
            If weekOffset <> 0 Then
                Dim weekMonday As DateTime = monday.AddDays(7 * weekOffset)
                Dim saturday As DateTime = weekMonday.AddDays(5)
                Dim sunday As DateTime = weekMonday.AddDays(6)

                ' A weekend day counts as already blocked when any preference for that weekday has
                ' the same week Monday as its StartDate, automatic or not, so repeated calls for
                ' the same weekend add no duplicates.
                Dim saturdayBlocked As Boolean = emp.BlockWeekDayPreferences.Any(Function(p) p.DayOfWeek = 5 AndAlso p.StartDate.Date = weekMonday.Date)
                Dim sundayBlocked As Boolean = emp.BlockWeekDayPreferences.Any(Function(p) p.DayOfWeek = 6 AndAlso p.StartDate.Date = weekMonday.Date)

                If Not saturdayBlocked Then
                    ' Each automatic block carries the week's Monday as StartDate, Interval 999,
                    ' no time window and no active-week list.
                    Dim saturdayPref As New BlockWeekDayPreference With {
                        .Interval = 999,
                        .Offset = 0,
                        .StartDate = weekMonday,
                        .DayOfWeek = 5,
                        .FromTime = Nothing,
                        .ToTime = Nothing,
                        .ActiveWeeksInCycle = Nothing
                    }
                    emp.BlockWeekDayPreferences.Add(saturdayPref)
                    addedCount += 1
                    Console.WriteLine($"[AUTO-BLOCK] {emp.Name}: TILFØJET lørdag-blokering for {saturday.ToShortDateString()}")
                Else
                    Console.WriteLine($"[AUTO-BLOCK] {emp.Name}: SPRING OVER lørdag {saturday.ToShortDateString()} (allerede blokeret)")
                End If

                If Not sundayBlocked Then
                    Dim sundayPref As New BlockWeekDayPreference With {
                        .Interval = 999,
                        .Offset = 0,
                        .StartDate = weekMonday,
                        .DayOfWeek = 6,
                        .FromTime = Nothing,
                        .ToTime = Nothing,
                        .ActiveWeeksInCycle = Nothing
                    }
                    emp.BlockWeekDayPreferences.Add(sundayPref)
                    addedCount += 1
                    Console.WriteLine($"[AUTO-BLOCK] {emp.Name}: TILFØJET søndag-blokering for {sunday.ToShortDateString()}")
                Else
                    Console.WriteLine($"[AUTO-BLOCK] {emp.Name}: SPRING OVER søndag {sunday.ToShortDateString()} (allerede blokeret)")
                End If
            End If
        Next

        Console.WriteLine($"[AUTO-BLOCK] {emp.Name}: {addedCount} nye blokeringer tilføjet ({WeekendBlockBeforeAfter} før + {WeekendBlockBeforeAfter} efter) - total antal BlockWeekDayPreferences={emp.BlockWeekDayPreferences.Count}")
    End Sub

    ''' <summary>
    ''' Calculates start and end of a shift on a given day index, relative to a fixed monday base date.
    ''' Overnight shifts end on the following day.
    ''' </summary>
    Public Sub BuildShiftInterval(dayIdx As Integer, shiftName As String, ByRef startTime As DateTime, ByRef endTime As DateTime)
        ' The base date only gives every interval a common calendar. Differences between results
        ' depend on dayIdx and the shift times, not on the base date itself.
        Dim baseDate As New DateTime(2000, 1, 3, 0, 0, 0)
        Dim sp = specs.FirstOrDefault(Function(s) s.Name = shiftName)

        ' An unknown shift name yields a zero-length interval at midnight of that day.
        If sp Is Nothing Then
            startTime = baseDate.AddDays(dayIdx)
            endTime = baseDate.AddDays(dayIdx)
            Return
        End If

        startTime = baseDate.AddDays(dayIdx).Add(sp.StartTime)
        ' An end before the start moves the end to the next day. Example: dayIdx 3 with
        ' 22:00–06:00 runs from day 3 at 22:00 to day 4 at 06:00, while equal times stay a
        ' zero-length interval on the same day.
        If sp.EndTime < sp.StartTime Then
            endTime = baseDate.AddDays(dayIdx + 1).Add(sp.EndTime)
        Else
            endTime = baseDate.AddDays(dayIdx).Add(sp.EndTime)
        End If
    End Sub

End Module
