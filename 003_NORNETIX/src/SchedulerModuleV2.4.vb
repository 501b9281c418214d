Imports Renci.SshNet
Imports NORNETIX.Helper
Imports ALVOVIA.Business_Logic


Partial Public Module SchedulerModuleV2

    ' Competency names for reporting


    ''' <summary>
    ''' Builds a competency tooltip for a function/hold based on the specification.
    ''' Uses FunctionSpec.CompetencyLevelRequirements to determine required levels and allow fallback.
    ''' Returns tooltip text suitable for TaskWithDayLabel, or the assigned employees if no competencies are defined.
    ''' </summary>
    Public Function BuildCompetencyTooltip(ByVal spec As FunctionSpec, ByVal staff As List(Of EmployeeInfo), ByVal dayIdx As Integer) As String

        ' If spec has no competency requirements, show list of assigned employees
        If spec.CompetencyLevelRequirements Is Nothing OrElse spec.CompetencyLevelRequirements.Count = 0 Then
            Dim assignedEmployees = staff.Where(Function(e) e.IsAssignedToFunctionOnDay(dayIdx, spec.ID)).ToList()
            If assignedEmployees.Count = 0 Then
                Return "Ingen tildelt"
            Else
                ' Simply return employee names without any prefix - the prefix is added by calling code based on warm/cold zone
                Return String.Join(vbCrLf, assignedEmployees.Select(Function(e) e.Name))
            End If
        End If


        Dim tooltipLines As New List(Of String)
        ' Keyed by the level index in CompetencyLevelRequirements, where 0 is the highest level.
        Dim tildeltMedarbejdere As New Dictionary(Of Integer, List(Of (Navn As String, CompetencyId As String)))

        ' Get all assigned employees on this day
        Dim assignedEmployees2 = staff.Where(Function(e) e.IsAssignedToFunctionOnDay(dayIdx, spec.ID)).ToList()

        For i = 0 To spec.CompetencyLevelRequirements.Count - 1

            Dim level = spec.CompetencyLevelRequirements(i)
            Dim requiredCount = level.RequiredCount

            ' Find employees who match or can fallback to this level
            If Not tildeltMedarbejdere.ContainsKey(i) Then
                tildeltMedarbejdere(i) = New List(Of (Navn As String, CompetencyId As String))
            End If

            ' Get available employees who can fill this level
            Dim availableForThisLevel As New List(Of EmployeeInfo)
            For Each emp In assignedEmployees2
                ' A negative result means the employee matches no level and is never placed.
                Dim empLevel = GetBestCompetencyLevelMatch(emp, spec, dayIdx)

                ' Check if employee matches this exact level or can fallback to it
                If spec.AllowCompetencyFallback Then
                    ' Employee can be used if they have rank <= this level's rank
                    ' (lower or equal rank number means higher or equal qualification)
                    If empLevel >= 0 AndAlso empLevel <= i Then
                        availableForThisLevel.Add(emp)
                    End If
                Else
                    ' Employee must have exact competency level match
                    If empLevel = i Then
                        availableForThisLevel.Add(emp)
                    End If
                End If
            Next

            ' Assign employees to this level (up to required count)
            For j = 0 To Math.Min(requiredCount, availableForThisLevel.Count) - 1
                Dim emp = availableForThisLevel(j)
                Dim empBestLevel = GetBestCompetencyLevelMatch(emp, spec, dayIdx)

                ' Get the competency ID for display (use the level ID, not employee's competency ID)
                Dim displayCompetencyId = spec.CompetencyLevelRequirements(empBestLevel).CompetencyId

                tildeltMedarbejdere(i).Add((emp.Name, displayCompetencyId))
                ' Taking the employee out of the pool stops a later, lower level from counting
                ' them again. With fallback, levels are filled in index order, so a highly
                ' qualified employee fills the first level they can reach.
                assignedEmployees2.Remove(emp) ' Don't assign same person to multiple levels
            Next

        Next

        ' Build tooltip lines from top to bottom (highest level first)
        ' With certificate-based indexing: 0 = highest competency, higher index = lower competency
        For i = 0 To spec.CompetencyLevelRequirements.Count - 1
            Dim level = spec.CompetencyLevelRequirements(i)
            Dim levelCompetencyId = level.CompetencyId
            Dim requiredCount = level.RequiredCount

            ' Get competency name from ID
            Dim competencyDisplayName = If(KompetenceNavne.ContainsKey(levelCompetencyId), KompetenceNavne(levelCompetencyId), levelCompetencyId)

            ' Add assigned employees for this level
            If tildeltMedarbejdere.ContainsKey(i) AndAlso tildeltMedarbejdere(i).Count > 0 Then
                ' Format employees with their competency if it differs from the level's competency
                Dim employeeNames As New List(Of String)
                For Each emp In tildeltMedarbejdere(i)
                    If emp.CompetencyId = levelCompetencyId Then
                        ' Same competency as level
                        employeeNames.Add(emp.Navn)
                    Else
                        ' Different competency - show it in parentheses
                        Dim empCompName = If(KompetenceNavne.ContainsKey(emp.CompetencyId), KompetenceNavne(emp.CompetencyId), emp.CompetencyId)
                        employeeNames.Add($"{emp.Navn} ({empCompName})")
                    End If
                Next
                Dim employeeNamesStr = String.Join(", ", employeeNames)
                ' Example line: "<name> = A, B (2/3)" when two of three required employees are
                ' placed.
                tooltipLines.Add($"{competencyDisplayName} = {employeeNamesStr} ({tildeltMedarbejdere(i).Count}/{requiredCount})")
            Else
                ' No employees assigned for this level
                tooltipLines.Add($"{competencyDisplayName} = MANGLER (0/{requiredCount})")
            End If
        Next

        ' Add remaining unassigned employees
        If assignedEmployees2.Count > 0 Then
            For Each emp In assignedEmployees2
                ' Check if employee has a competency not in the spec
                Dim empBestLevel = GetBestCompetencyLevelMatch(emp, spec, dayIdx)
                ' GetBestCompetencyLevelMatch can return a negative value when there is no match,
                ' so the index is range-checked before use.
                If empBestLevel >= 0 AndAlso empBestLevel < spec.CompetencyLevelRequirements.Count Then
                    Dim empCompId = spec.CompetencyLevelRequirements(empBestLevel).CompetencyId
                    Dim empCompName = If(KompetenceNavne.ContainsKey(empCompId), KompetenceNavne(empCompId), empCompId)
                    ' Employees left over after all levels are filled are listed here, so nobody
                    ' assigned is left out of the tooltip.
                    tooltipLines.Add($"Alm. kompetence = {emp.Name} ({empCompName})")
                Else
                    tooltipLines.Add($"Alm. kompetence = {emp.Name} (Ingen special)")
                End If
            Next
        End If

        ' Summary line
        Dim totalAssigned = tildeltMedarbejdere.Values.Sum(Function(lst) lst.Count) + assignedEmployees2.Count
        tooltipLines.Add($"I alt: {totalAssigned} tildelt")

        Return String.Join(vbCrLf, tooltipLines)
    End Function

    ''' <summary>
    ''' Balances weekly distribution for functions marked with BalanceDay = True.
    ''' Works by shifting shifts from days with more than average to days with fewer than average,
    ''' tracking the day of week. Ensures employees have even work distribution Mon-Fri,
    ''' avoiding the pattern where employees only work 1-2 days per week.
    ''' </summary>
    Public Sub BalanceWeeklyDistribution(
        ByVal staff As List(Of EmployeeInfo),
        ByVal specs As List(Of FunctionSpec),
        ByVal weeks As Integer,
        ByVal isFirstPass As Boolean
    )
        ' Inside this sub, specs is the parameter and hides the module-level field.
        Dim totalDays = weeks * 7

        ' Only run balancing for functions marked with BalanceDay = True
        Dim balanceSpecs = specs.Where(Function(s) s.BalanceDay AndAlso s.Activ).ToList()

        If balanceSpecs.Count = 0 Then Return

        ' Process each function with BalanceDay = True
        For Each spec In balanceSpecs

            ' Balance each Mon-Sat week independently across Mon-Fri
            For week = 0 To weeks - 1
                ' Calculate day distribution for this single week (Mon-Fri: DOW 0-4)
                Dim dayCountsInWeek(6) As Integer ' DOW 0-6, but we only work Mon-Fri
                Dim weekStartDay = week * 7
                ' With totalDays = weeks * 7 the clamp never cuts a week short, so every week
                ' spans seven days.
                Dim weekEndDay = Math.Min(weekStartDay + 6, totalDays - 1)

                ' Count shifts per day of week for THIS WEEK ONLY
                For dayIdx = weekStartDay To weekEndDay
                    ' The result indexes dayCountsInWeek(0..6), so it must lie in that range.
                    Dim dayOfWeekIdx = DOW(dayIdx)
                    ' Count shifts for this function on this day
                    For Each emp In staff
                        If emp.ScheduleVagtID.ContainsKey(dayIdx) AndAlso
                           emp.ScheduleVagtID(dayIdx) = spec.ID Then
                            dayCountsInWeek(dayOfWeekIdx) += 1
                        End If
                    Next
                Next

                ' Calculate average only for Mon-Fri (DOW 0-4)
                Dim weekdays = {0, 1, 2, 3, 4}
                Dim weekdayCounts = weekdays.Select(Function(d) dayCountsInWeek(d)).ToArray()
                Dim totalWeekdayShifts = weekdayCounts.Sum()

                ' Skip if no shifts in this week
                If totalWeekdayShifts = 0 Then
                    Continue For
                End If

                ' Average of the five weekday counts. Example: 3,1,2,2,2 averages 2. Monday is
                ' above, Tuesday is below, and days exactly at the average are in neither list.
                Dim avgPerDayInWeek = weekdayCounts.Average()

                ' Find which weekdays (DOW 0-4) are above and below average
                Dim daysAboveAvg = New List(Of Integer)
                Dim daysBelowAvg = New List(Of Integer)

                For Each wd In weekdays
                    If dayCountsInWeek(wd) > avgPerDayInWeek Then
                        daysAboveAvg.Add(wd)
                    ElseIf dayCountsInWeek(wd) < avgPerDayInWeek Then
                        daysBelowAvg.Add(wd)
                    End If
                Next

                ' If no days need adjustment, stop balancing this week
                If daysAboveAvg.Count = 0 OrElse daysBelowAvg.Count = 0 Then
                    Continue For
                End If

                Dim moveAttempts = 0
                Dim shiftsMovedThisWeek = 0

                ' Move shifts from days above average to days below average (within this week only)
                For Each fromDow In daysAboveAvg
                    For Each toDow In daysBelowAvg
                        ' Find a shift on fromDow (within this week) and move it to toDow
                        For dayIdx = weekStartDay To weekEndDay
                            If DOW(dayIdx) = fromDow Then
                                ' Find employees who have this function on fromDow
                                For Each emp In staff.Where(Function(x) x.ScheduleVagtID.ContainsKey(dayIdx) AndAlso x.ScheduleVagtID(dayIdx) = spec.ID)
                                    ' Skip manually edited shifts
                                    If emp.Schedule(dayIdx).StartsWith("*") Then Continue For

                                    ' Check if this employee has a shift on fromDow that could move to toDow (within this week)
                                    For checkDay = weekStartDay To weekEndDay
                                        If DOW(checkDay) = toDow Then
                                            ' Only a free day ("-", empty or TentativeBF) can
                                            ' receive the moved shift.
                                            If emp.Schedule(checkDay) = "-" OrElse
                                               emp.Schedule(checkDay) = "" OrElse
                                               emp.Schedule(checkDay) = TentativeBF Then

                                                moveAttempts += 1

                                                ' Could swap: emp works toDow instead of fromDow (same week)
                                                ' Remove from fromDow
                                                Dim oldFunc = emp.Schedule(dayIdx)
                                                ' The exact norm hours, fractions included, are
                                                ' subtracted here and added back, either on the
                                                ' new day or on restore, so the weekly and total
                                                ' hours stay consistent. The same weekNum is reused
                                                ' for the new day.
                                                Dim shiftHours = GetNormHoursForEmployee(emp, spec, DOW(dayIdx), dayIdx)
                                                Dim weekNum = DayIndexToWeek(dayIdx)

                                                ' Save ugeplan kode ID before removing (for transfer to new shift)
                                                Dim savedUgeplanKodeId As String = Nothing
                                                If emp.ScheduleUgeplanKodeId.ContainsKey(dayIdx) Then
                                                    savedUgeplanKodeId = emp.ScheduleUgeplanKodeId(dayIdx)
                                                End If

                                                emp.Schedule(dayIdx) = "-"
                                                emp.ScheduleVagtID.Remove(dayIdx)
                                                emp.ScheduleUgeplanKodeId.Remove(dayIdx)
                                                emp.WeeklyAssignedHours(weekNum) -= shiftHours
                                                emp.TotalAssignedHours -= shiftHours

                                                ' Allow placement on any weekday while nothing has been moved this week
                                                ' and for the first few attempts
                                                Dim alreadyMovedAway = (shiftsMovedThisWeek = 0 AndAlso moveAttempts <= 5)

                                                ' Try to assign to toDow instead (staying in same week)
                                                If CanAssignShift(emp, spec, checkDay, alreadyMovedAway, isFirstPass, -1) Then
                                                    shiftsMovedThisWeek += 1
                                                    emp.Schedule(checkDay) = spec.Name
                                                    emp.ScheduleVagtID(checkDay) = spec.ID
                                                    ' Use the function's ugeplan kode for the new weekday, else keep the old one
                                                    Dim newDow = DOW(checkDay)
                                                    ' The function's ugeplan kode for the new weekday
                                                    ' wins. The code from the old day is carried over
                                                    ' only when the function gives none.
                                                    Dim suggestedKode = spec.GetUgeplanKodeIdForDay(newDow)
                                                    If Not String.IsNullOrEmpty(suggestedKode) Then
                                                        emp.ScheduleUgeplanKodeId(checkDay) = suggestedKode
                                                    ElseIf Not String.IsNullOrEmpty(savedUgeplanKodeId) Then
                                                        emp.ScheduleUgeplanKodeId(checkDay) = savedUgeplanKodeId
                                                    End If
                                                    emp.WeeklyAssignedHours(weekNum) += shiftHours
                                                    emp.TotalAssignedHours += shiftHours

                                                    ' Update day counts ONLY within this week (not globally)
                                                    ' This is critical - each week must be balanced independently
                                                    dayCountsInWeek(fromDow) -= 1
                                                    dayCountsInWeek(toDow) += 1

                                                    ' Stop early if fromDow is now at or below the average
                                                    If dayCountsInWeek(fromDow) <= avgPerDayInWeek Then
                                                        GoTo NextFromDay
                                                    End If
                                                Else
                                                    ' Couldn't move, restore
                                                    emp.Schedule(dayIdx) = oldFunc
                                                    emp.ScheduleVagtID(dayIdx) = spec.ID
                                                    If Not String.IsNullOrEmpty(savedUgeplanKodeId) Then
                                                        emp.ScheduleUgeplanKodeId(dayIdx) = savedUgeplanKodeId
                                                    End If
                                                    emp.WeeklyAssignedHours(weekNum) += shiftHours
                                                    emp.TotalAssignedHours += shiftHours
                                                End If
                                            End If
                                        End If
                                    Next
                                Next

                                ' Check if fromDow is now at or below the average
                                If dayCountsInWeek(fromDow) <= avgPerDayInWeek Then
                                    GoTo NextFromDay
                                End If
                            End If
                        Next
                    Next
' Target of both GoTo jumps. It must stay directly before the Next of the fromDow loop.
NextFromDay:
                Next
            Next

        Next

    End Sub

    ''' <summary>
    ''' Helper function to convert day index to actual date (YYYYMMDD format)
    ''' </summary>
    Private Function DayToDate(ByVal dayIndex As Integer, ByVal fromDate As Integer) As Integer
        ' fromDate is in format YYYYMMDD
        Dim year As Integer = fromDate \ 10000
        ' Integer division drops the day part, and Mod 100 drops the year.
        Dim month As Integer = (fromDate \ 100) Mod 100
        Dim day As Integer = fromDate Mod 100

        ' AddDays handles month and year rollover. Invalid year, month or day parts make the Date
        ' constructor throw.
        Dim startDate As New Date(year, month, day)
        Dim targetDate = startDate.AddDays(dayIndex)

        ' YYYYMMDD integers sort in date order, so they can be compared directly with
        ' EmploymentPeriods FromDate/ToDate.
        Return targetDate.Year * 10000 + targetDate.Month * 100 + targetDate.Day
    End Function

    ''' <summary>
    ''' Checks if an employee is actually employed on a specific day (within their EmploymentPeriods)
    ''' Uses _schedulingFromDate to convert scheduler day index to actual date.
    ''' </summary>
    Private Function IsEmployedOnDay(ByVal emp As EmployeeInfo, ByVal dayIndex As Integer) As Boolean
        ' A zero start date means every day counts as employed, which matches
        ' IsImportUnavailableOnDay returning False.
        If _schedulingFromDate = 0 Then Return True

        ' Convert day index to actual date
        Dim actualDate = DayToDate(dayIndex, _schedulingFromDate)

        ' Check import availability first: if employee is imported, they must be in ImportAvailableDays for this day
        If emp.IsImportedEmployee Then
            ' For imported employees, import availability is checked before employment periods and
            ' overrides them.
            If emp.ImportAvailableDays Is Nothing OrElse Not emp.ImportAvailableDays.Contains(actualDate) Then
                Return False
            End If
        End If

        ' If no employment periods defined, assume always employed
        If emp.EmploymentPeriods Is Nothing OrElse emp.EmploymentPeriods.Count = 0 Then Return True

        ' Check each employment period
        For Each period In emp.EmploymentPeriods
            ' Both period bounds are inclusive. The first matching period decides, so overlapping
            ' periods are accepted.
            If actualDate >= period.FromDate AndAlso actualDate <= period.ToDate Then
                Return True
            End If
        Next

        Return False
    End Function

    Public Function IsImportUnavailableOnDay(ByVal emp As EmployeeInfo, ByVal dayIndex As Integer) As Boolean
        If _schedulingFromDate = 0 Then Return False
        If Not emp.IsImportedEmployee Then Return False

        ' Convert day index to actual date
        Dim actualDate = DayToDate(dayIndex, _schedulingFromDate)

        ' If imported but no import availability or date not in availability list, then unavailable
        Return emp.ImportAvailableDays Is Nothing OrElse Not emp.ImportAvailableDays.Contains(actualDate)
    End Function

    ''' <summary>
    ''' Gets the hours per day (not per week) for an employee on a specific day.
    ''' This uses HoursPerWeek from EmploymentPeriods (for imported employees)
    ''' instead of TargetHoursPerWeek (for regular employees).
    ''' Returns HoursPerWeek / 7 to get daily target based on actual day index.
    ''' </summary>
    Private Function GetHoursPerDay(ByVal emp As EmployeeInfo, ByVal dayIndex As Integer) As Decimal
        ' A day outside employment gives 0 hours, even when TargetHoursPerWeek is set.
        If Not IsEmployedOnDay(emp, dayIndex) Then
            Return 0D
        End If

        ' For employees with EmploymentPeriods (imported employees), use the period's HoursPerWeek
        If emp.EmploymentPeriods IsNot Nothing AndAlso emp.EmploymentPeriods.Count > 0 Then
            ' Example: a period of 37 hours per week gives 37 / 7, about 5.29 hours per day.
            Dim actualDate = DayToDate(dayIndex, _schedulingFromDate)

            For Each period In emp.EmploymentPeriods
                If actualDate >= period.FromDate AndAlso actualDate <= period.ToDate Then
                    ' HoursPerWeek / 7 gives daily hours based on actual day index
                    Return period.HoursPerWeek / 7D
                End If
            Next

            ' No matching period found
            Return 0D
        End If

        ' For regular employees without EmploymentPeriods, calculate from TargetHoursPerWeek
        ' Return TargetHoursPerWeek / 7 to get average daily hours
        If emp.TargetHoursPerWeek > 0 Then
            ' Zero or negative target hours fall through to the 37-hour default.
            Return CDec(emp.TargetHoursPerWeek) / 7D
        End If

        ' Fallback: if no target hours set, use 37 hours per week
        Return 37D / 7D
    End Function

    ''' <summary>
    ''' Gets the week number for a given day index.
    ''' Uses _schedulingFromDate to calculate actual date and then extracts week number.
    ''' </summary>
    Public Function GetWeekNumber(ByVal dayIndex As Integer) As Integer
        ' Week 0 is returned when no scheduling start date is set.
        If _schedulingFromDate = 0 Then Return 0

        ' _schedulingFromDate has format YYYYMMDD
        Dim year = _schedulingFromDate \ 10000
        Dim month = (_schedulingFromDate \ 100) Mod 100
        Dim day = _schedulingFromDate Mod 100

        Dim startDate As New Date(year, month, day)
        Dim targetDate = startDate.AddDays(dayIndex)

        Return DatoHelper.Date2Weeknumber(targetDate)
    End Function

    ''' <summary>
    ''' Gets the target hours per week for an employee on a specific day.
    ''' For regular employees: returns TargetHoursPerWeek
    ''' For imported employees: returns HoursPerWeek from the employment period
    ''' Used to calculate weekday proportions for monthly accumulation.
    ''' </summary>
    Private Function GetTargetHoursPerWeekForDay(ByVal emp As EmployeeInfo, ByVal dayIndex As Integer) As Decimal
        ' For employees with EmploymentPeriods (imported employees), use the period's HoursPerWeek
        If emp.EmploymentPeriods IsNot Nothing AndAlso emp.EmploymentPeriods.Count > 0 Then
            Dim actualDate = DayToDate(dayIndex, _schedulingFromDate)

            ' If periods exist but none covers the date, this falls back to TargetHoursPerWeek,
            ' whereas GetHoursPerDay returns 0 in that case.
            Dim period = emp.EmploymentPeriods.FirstOrDefault(Function(p) actualDate >= p.FromDate AndAlso actualDate <= p.ToDate)
            If period IsNot Nothing Then
                Return period.HoursPerWeek
            End If
        End If

        ' For regular employees without EmploymentPeriods, use TargetHoursPerWeek
        Return CDec(emp.TargetHoursPerWeek)
    End Function

    Private Function FindBestEmployee(ByVal eligibleStaff As List(Of EmployeeInfo),
                                   ByVal spec As FunctionSpec, ByVal dayIdx As Integer, ByVal dow As Integer,
                                   ByVal totalDays As Integer, ByVal isFirstPass As Boolean,
                                   Optional ByVal targetLevel As Integer = -1) As EmployeeInfo
        Dim bestEmp As EmployeeInfo = Nothing
        Dim bestScore As Decimal = Decimal.MinValue

        ' --- FUNCTION QUOTA URGENCY SCORING ---
        ' Points per weekday for load balancing (applied across all employees for fairness)
        Dim pointsPerDay As Decimal = 1
        ' With no per-weekday points, or dow outside the array, each day counts as 1 point.
        If spec.PointsPerWeekday IsNot Nothing AndAlso dow >= 0 AndAlso dow < spec.PointsPerWeekday.Length Then
            pointsPerDay = spec.PointsPerWeekday(dow)
        End If

        For Each emp In eligibleStaff
            ' Check if employee is available (not busy or already has a function assigned)
            If emp.Schedule(dayIdx) = "-" OrElse emp.Schedule(dayIdx) = "" OrElse emp.Schedule(dayIdx) = TentativeBF Then
                ' Skip days that are pre-scheduled for the employee
                If emp.PreScheduledDates.Contains(dayIdx) OrElse emp.PreScheduledShifts.ContainsKey(dayIdx) Then
                    ' Pre-scheduled days are left alone even when the schedule cell is free.
                    Continue For
                End If

                ' Calculate score (higher is better)
                Dim score As Decimal = 0

                ' Add base points per weekday (applied to all employees equally for fairness)
                score += pointsPerDay * 100

                ' Get quota and assigned count for this function
                Dim quota = If(emp.FunctionQuota.ContainsKey(spec.ID), emp.FunctionQuota(spec.ID), 0)
                Dim assigned = If(emp.FunctionAssigned.ContainsKey(spec.ID), emp.FunctionAssigned(spec.ID), 0)
                Dim remainingQuota = quota - assigned

                ' Quota urgency: Higher remaining quota = higher priority
                ' Formula: remaining quota × 50 points (each remaining shift is important)
                score += remainingQuota * 50D

                ' Time urgency: Calculate how far behind schedule employee is
                ' More shifts needed later in the period = higher urgency
                ' Formula: ((dayIdx + 1) / totalDays) represents progress through scheduling period
                ' Expected assignments at this point = quota × progress
                ' Deficit = expected - actual
                Dim progressRatio = If(totalDays > 0, CDec(dayIdx + 1) / CDec(totalDays), 0)
                Dim expectedAssignments = quota * progressRatio
                Dim deficit = expectedAssignments - assigned

                ' Deficit score: positive deficit = falling behind = higher priority
                ' Formula: deficit × 100 points (being 1 shift behind is significant)
                score += deficit * 100

                ' --- HOUR HISTORY SCORING ---
                ' Factor 1: Hours deficit (target - assigned)
                Dim hoursDeficit = CDec(emp.TargetHoursTotal) - emp.TotalAssignedHours
                ' Example: 20 hours below TargetHoursTotal adds +2. This is small next to the
                ' quota and day-balance terms, so it mostly breaks near-ties.
                score += hoursDeficit * 0.1D

                ' --- COMPETENCY MATCHING ---
                Dim empCompLvl As Integer = emp.GetCompetencyForDay(spec.Name, dayIdx)

                ' Adjust score based on competency match
                score += empCompLvl * 0.5D  ' Each competency level gives +0.5 priority

                ' --- DAY OF WEEK BALANCE ---
                ' Penalize employees too focused on one day of week
                Dim thisDowCount = emp.DayOfWeekAssignedCount(dow)
                Dim totalAssignmentsWithDay = emp.DayOfWeekAssignedCount.Sum()

                If totalAssignmentsWithDay > 0 Then
                    ' Example: counts Mon-Sun 3,1,1,1,1,0,0. Scoring Monday gives -500 with
                    ' distance 0. Scoring Tuesday gives distance 2, so +400. When all counts are
                    ' equal, no penalty applies.
                    Dim maxDayCount = emp.DayOfWeekAssignedCount.Max()
                    Dim minDayCount = emp.DayOfWeekAssignedCount.Min()

                    ' Strong penalty if this is the day they're most assigned to
                    If thisDowCount = maxDayCount AndAlso maxDayCount > minDayCount Then
                        score -= 500  ' Large penalty to force distribution
                    End If

                    Dim distanceFromMax = maxDayCount - thisDowCount
                    score += distanceFromMax * 200D  ' Bonus for underutilized days
                End If

                ' --- HEAVY SHIFT DISTRIBUTION ---
                ' If this is a heavy shift, prioritize employees who haven't done many this week
                If IsHeavyShift(spec) Then
                    Dim week = DayIndexToWeek(dayIdx)
                    Dim heavyCount = emp.WeeklyHeavyShiftCount(week)

                    ' Maximum heavy shift count across all eligible staff
                    Dim maxHeavyCount = eligibleStaff.Max(Function(e) e.WeeklyHeavyShiftCount(week))

                    ' Bonus for employees with fewer heavy shifts (load balancing)
                    Dim heavyBalanceBonus = (maxHeavyCount - heavyCount) * 150D
                    score += heavyBalanceBonus
                End If

                ' --- HARD CONSTRAINTS ---
                If Not CanAssignShift(emp, spec, dayIdx, False, isFirstPass, targetLevel) Then
                    score = Decimal.MinValue  ' Disqualify this employee
                End If

                If score > bestScore Then
                    bestScore = score
                    bestEmp = emp
                End If
            End If
        Next

        Return bestEmp
    End Function

End Module
