' Builds per-employee shift schedules over a horizon of day indices, where day 0 falls on a Monday
' and each block of seven indices is one week. CanAssign gates each placement: free day,
' competency, custom blocks, hour caps, function quota, weekend blocks, 11-hour rest and
' transition gaps. Assign and Unassign keep each employee's hours, function counts, BF counts and
' weekend flags in step with the shared Coverage counts. In the Schedule array, "-" and
' TentativeBF mean free, "BF" and "Fri" are non-work markers, and any other code is looked up as a
' FunctionSpec name. After each assignment, pattern rules may place BF or Fri days, which can
' release shifts already placed, and the module-level fairness calculator is then told about the
' assignment.
Partial Module SchedulerModule
    ''' <summary>
    ''' Shared for the module's lifetime and Nothing until InitializeFairness runs or the first
    ''' fairness score creates it; until then NotifyAssignment and PrintFairnessReport do nothing.
    ''' </summary>
    Private fairnessCalc As FairnessCalculator


    Private Sub FillArray(Of T)(arr As T(), value As T)
        For i = 0 To arr.Length - 1 : arr(i) = value : Next
    End Sub
    Private Function DayIndexToWeek(day As Integer) As Integer
        ' Integer division, so days 0-6 are week 0 and day 9 is week 1.
        Return (day \ 7)
    End Function

    Private Function DOW(day As Integer) As Integer
        ' Because day 0 is a Monday, 0 is Monday and 6 is Sunday; day 9 gives 2, a Wednesday.
        Return (day Mod 7)
    End Function

    Private Function IsWeekendDay(day As Integer) As Boolean
        Dim d = DOW(day)
        ' Under the Monday-based numbering, 5 and 6 are Saturday and Sunday.
        Return (d = 5 OrElse d = 6)
    End Function
    Private Function GetSpec(specs As List(Of FunctionSpec), funcName As String) As FunctionSpec
        ' Returns Nothing when no spec has the name, for example for "BF" or "Fri", and callers
        ' treat that as an unknown or zero-hour code.
        Return specs.FirstOrDefault(Function(x) x.Name = funcName)
    End Function

    ''' <summary>
    ''' Turns a day index and a spec's clock times into real timestamps so that rest gaps and
    ''' weekend overlap can be measured across days; an unknown function yields a zero-length
    ''' MinValue pair.
    ''' </summary>
    Private Sub BuildShiftInterval(specs As List(Of FunctionSpec), day As Integer, funcName As String, ByRef s As DateTime, ByRef t As DateTime)
        Dim sp As FunctionSpec = GetSpec(specs, funcName)
        If sp Is Nothing Then
            s = DateTime.MinValue : t = DateTime.MinValue
            Exit Sub
        End If

        ' The anchor is a Monday, so AddDays(day) keeps DOW(day) and the calendar weekday aligned.
        Dim baseDate = New DateTime(2000, 1, 3, 0, 0, 0) 'Monday
        Dim thisDay = baseDate.AddDays(day)
        s = thisDay.Add(sp.StartTime)
        t = thisDay.Add(sp.EndTime)
        ' A shift ending at or before its start wraps past midnight: 22:00-07:00 on day 0 becomes
        ' Monday 22:00 to Tuesday 07:00, and equal times make a 24-hour shift.
        If t <= s Then t = t.AddDays(1)
    End Sub
    Private Function ShiftHours(specs As List(Of FunctionSpec), funcName As String) As Integer
        Dim s As DateTime, t As DateTime
        BuildShiftInterval(specs, 0, funcName, s, t)
        ' Duration does not depend on the day, so day 0 is used; 22:00-07:00 gives 9, unknown
        ' codes give 0, and CInt rounds half-hours to the even integer (7.5 gives 8, 8.5 gives 8).
        Return CInt((t - s).TotalHours)
    End Function

    Private Function IsNightSpec(sp As FunctionSpec) As Boolean
        If sp Is Nothing Then Return False
        ' Any shift that wraps midnight, or has equal start and end, counts as night here.
        Return (sp.EndTime <= sp.StartTime)
    End Function

    ' Does funcName on given day overlap any weekend
    ' (Weekend = Fri 15:00 -> next Mon 07:00 of that calendar week)
    Private Function OverlapsWeekendWindow(specs As List(Of FunctionSpec), day As Integer, funcName As String) As Boolean
        ' Example: day 11 is in week 1, so the window runs from Friday of that week at 15:00 to
        ' the following Monday at 07:00. A Sunday (day 13) 07:00-15:00 shift overlaps it, while a
        ' Thursday (day 10) 22:00-07:00 shift ends Friday 07:00 and does not.
        Dim w As Integer = DayIndexToWeek(day)

        Dim baseDate As DateTime = New DateTime(2000, 1, 3, 0, 0, 0) 'Monday
        Dim weekStart As DateTime = baseDate.AddDays(w * 7)
        Dim weekendStartLocal As DateTime = weekStart.AddDays(4).AddHours(15) ' Fri 15:00
        Dim weekendEndLocal As DateTime = weekStart.AddDays(7).AddHours(7)    ' next Mon 07:00

        Dim s As DateTime, t As DateTime
        BuildShiftInterval(specs, day, funcName, s, t)

        ' Overlap if: shift start < weekend end AND shift end > weekend start
        Return (s < weekendEndLocal AndAlso t > weekendStartLocal)
    End Function




    Private Sub BumpCover(cov As Coverage, funcName As String, day As Integer, delta As Integer)
        ' Codes that Coverage does not track, such as "Fri" or "BF", are ignored, so callers can
        ' pass any schedule code.
        If Not cov.Cover.ContainsKey(funcName) Then Exit Sub
        cov.Cover(funcName)(day) += delta ' Cover decreases when unassigning
    End Sub


    Private Function Missing(cov As Coverage, funcName As String, day As Integer) As Integer
        ' Clamped at zero so over-coverage never reports negative demand; both Need and Cover must
        ' hold funcName, or the dictionary indexer throws.
        Return Math.Max(0, cov.Need(funcName)(day) - cov.Cover(funcName)(day))
    End Function

    Private Function AnyMissing(cov As Coverage) As Boolean
        ' Walks every function and day in Need and stops at the first shortfall; it reads Cover
        ' with the same keys and expects arrays at least as long.
        For Each kv In cov.Need
            Dim f = kv.Key
            For d = 0 To kv.Value.Length - 1
                If cov.Cover(f)(d) < kv.Value(d) Then Return True

            Next
        Next
        Return False
    End Function

    Public Function mkEmp(id As String, targetHoursPerWeek As Integer, compAny As Object, weeks As Integer) As EmployeeInfo
        ' Competency keys are matched case-insensitively, so lookups by function name do not
        ' depend on letter case.
        Dim comp As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

        ' 1) Dictionary path
        If TypeOf compAny Is System.Collections.Generic.IDictionary(Of String, Integer) Then
            For Each kv In DirectCast(compAny, System.Collections.Generic.IDictionary(Of String, Integer))
                comp(kv.Key) = kv.Value
            Next

            ' 2) NamedValues path (class instance)
        Else
            ' Any other object, such as an anonymous type, is read by reflection, with each public
            ' property name used as a function name and its value as the competency.
            Dim t = compAny.GetType()
            For Each p In t.GetProperties()
                ' Every public property value must convert to Integer through CInt, or the
                ' conversion throws.
                comp(p.Name) = CInt(p.GetValue(compAny, Nothing))
            Next
        End If

        Return New EmployeeInfo(id, targetHoursPerWeek, comp, weeks)
    End Function

    Private Function IsFree(e As EmployeeInfo, day As Integer) As Boolean
        Dim cur = e.Schedule(day)
        ' A TentativeBF day still counts as free, so Assign may overwrite it without releasing any
        ' counter.
        Return (cur = "-" OrElse cur = TentativeBF)
    End Function

    Private Function ViolatesAssignmentConstraints(e As EmployeeInfo, day As Integer, funcName As String) As Boolean
        If e.AssignmentBlocks Is Nothing OrElse e.AssignmentBlocks.Count = 0 Then Return False
        For Each constraint In e.AssignmentBlocks
            If constraint Is Nothing Then Continue For
            ' One blocking constraint is enough to veto; entries that are Nothing are skipped.
            If constraint.Blocks(day, funcName) Then Return True
        Next
        Return False
    End Function

    Private Function IsNightShift(startTime As DateTime, endTime As DateTime) As Boolean
        Dim startHour = startTime.Hour
        Dim endHour = endTime.Hour
        ' A non-increasing interval counts as night; this also catches the MinValue pair returned
        ' for an unknown spec.
        If Not (endTime > startTime) Then Return True
        ' Hours are compared whole: 22:00-07:00 starts at 22 and is night, 07:00-10:30 ends in
        ' hour 10 and is night, and 06:00-14:00 is not.
        Return (startHour >= 20 OrElse endHour <= 10)
    End Function


    Private Function IsEveningShift(startTime As DateTime, endTime As DateTime) As Boolean
        Dim startHour As Integer = startTime.Hour
        Dim endHour As Integer = endTime.Hour
        ' Start and end must fall on the same clock day: 15:00-23:30 is evening, but 14:00-00:00
        ' ends in hour 0 and is not.
        Return (startHour >= 13 AndAlso startHour <= 18 AndAlso endHour >= 20 AndAlso endHour <= 23)
    End Function

    ''' <summary>
    ''' Finds the most recent work shift within the last seven days, classifies it as night, evening
    ''' or day, and rejects the candidate when the day gap is below the candidate spec's minimum for
    ''' that class. Example: a night shift on day 3, a candidate on day 4 and MinDaysAfterNight 2
    ''' give a gap of 1, so it is rejected.
    ''' </summary>
    Private Function ViolatesHardTransitionRule(specs As List(Of FunctionSpec), e As EmployeeInfo, day As Integer, funcName As String) As Boolean
        Dim sp = GetSpec(specs, funcName)
        If sp Is Nothing Then Return False

        ' find nearest previous WORK day inside 7 days
        Dim prevDay As Integer = -1
        Dim prevFunc As String = Nothing

        For k = 1 To 7
            Dim d = day - k
            ' Days before the start of the schedule are never consulted.
            If d < 0 Then Exit For
            Dim c = e.Schedule(d)

            If c = "-" OrElse c = "BF" OrElse c = "Fri" OrElse c = TentativeBF Then Continue For
            prevDay = d : prevFunc = c
            Exit For
        Next
        ' With no work shift in the previous seven days, no transition minimum applies.
        If prevDay < 0 OrElse prevFunc Is Nothing Then Return False

        ' Compute actual previous and current shift times
        Dim prevStart As DateTime, prevEnd As DateTime
        Dim currStart As DateTime, currEnd As DateTime

        BuildShiftInterval(specs, prevDay, prevFunc, prevStart, prevEnd)
        BuildShiftInterval(specs, day, funcName, currStart, currEnd)

        ' The gap is counted in calendar days, not hours; the hour-based rest check is
        ' CanAssignWithout11hViolation.
        Dim gap As Integer = (day - prevDay)

        If IsNightShift(prevStart, prevEnd) Then
            If sp.MinDaysAfterNight > 0 AndAlso gap < sp.MinDaysAfterNight Then Return True
        End If

        If IsEveningShift(prevStart, prevEnd) Then
            If sp.MinDaysAfterEvening > 0 AndAlso gap < sp.MinDaysAfterEvening Then Return True
        End If

        ' Only enforce day-transition rule if neither night nor evening shift
        If Not IsNightShift(prevStart, prevEnd) AndAlso Not IsEveningShift(prevStart, prevEnd) Then
            If sp.MinDaysAfterDay > 0 AndAlso gap < sp.MinDaysAfterDay Then Return True
        End If

        Return False
    End Function


    ' Optional extra guard (+-2 days) - actual work shifts only
    Private Function CanAssignWithout11hViolation(specs As List(Of FunctionSpec), e As EmployeeInfo, day As Integer, funcName As String) As Boolean
        Dim chStart As DateTime, chEnd As DateTime
        BuildShiftInterval(specs, day, funcName, chStart, chEnd)

        ' Only work shifts up to two days before and after are compared, so a long shift three
        ' days away is not checked.
        For k = 1 To 2
            Dim p = day - k
            If p < 0 Then Exit For
            Dim code = e.Schedule(p)
            If code = "-" OrElse code = "BF" OrElse code = "Fri" OrElse code = TentativeBF Then Continue For
            Dim cs As DateTime, ce As DateTime
            BuildShiftInterval(specs, p, code, cs, ce)
            ' Measures from the neighbour's end to the candidate's start: a shift ending 23:00
            ' before a 07:00 start leaves 8 hours and fails, and overlapping shifts give negative
            ' values and fail too.
            If (chStart - ce).TotalHours < 11 Then Return False
        Next

        For k = 1 To 2
            Dim n = day + k
            If n >= e.Schedule.Length Then Exit For
            Dim code = e.Schedule(n)
            If code = "-" OrElse code = "BF" OrElse code = "Fri" OrElse code = TentativeBF Then Continue For
            Dim cs As DateTime, ce As DateTime
            BuildShiftInterval(specs, n, code, cs, ce)
            ' Checks the same rest requirement forward, from the candidate's end to a later
            ' shift's start.
            If (cs - chEnd).TotalHours < 11 Then Return False
        Next

        Return True
    End Function
    ' NEW: can assign function to (employeeIndex, day)?
    ' - employee must be free (or contain no assignment) on that day
    ' - employee must be in the candidate pool already (we just ensure competency > 0)
    ' - weekly cap must allow
    ' - a pair-shift outside Friday/Saturday needs a demand on that weekday
    Private Function CanAssign(specs As List(Of FunctionSpec), e As EmployeeInfo, day As Integer, funcName As String) As Boolean
        ' Checks run from cheapest to most expensive and the first failure returns False; only the
        ' Schedule and the counters are read, nothing is changed.
        If Not IsFree(e, day) Then Return False

        ' find spec
        Dim sp = GetSpec(specs, funcName)
        If sp Is Nothing Then Return False

        ' competency > 0
        If e.Competency(funcName) <= 0 Then Return False

        If ViolatesAssignmentConstraints(e, day, funcName) Then Return False

        Dim dw As Integer = DOW(day)

        ' pair-shift guard: outside Fri(4) and Sat(5) the weekday must have a demand for the function
        If sp.PairShift Then
            If dw <> 4 AndAlso dw <> 5 Then
                ' On the other weekdays a pair shift is refused when that weekday has no demand for it.
                If sp.CountsPerWeekday(dw) = 0 Then Return False
            End If
        End If

        Dim week As Integer = DayIndexToWeek(day)
        ' The same rounded hours that Assign later adds, so the caps below match what will be
        ' booked.
        Dim h As Integer = ShiftHours(specs, funcName)   ' <- integer

        ' Three hour caps must all hold: the hard weekly maximum, the weekly target plus slack,
        ' and the horizon total plus slack. With target 37, slack 3 and 32 hours already booked,
        ' an 8-hour shift reaches 40 and passes, but a 9-hour shift fails.
        If (e.WeeklyAssignedHours(week) + h <= e.MaxWeeklyHoursHard) Then
        Else
            Return False
        End If

        If (e.WeeklyAssignedHours(week) + h <= (e.TargetHoursPerWeek + e.HourSlackPerWeek)) Then
        Else
            Return False
        End If

        If (e.TotalAssignedHours + h <= (e.TargetHoursTotal + e.HourSlackTotal)) Then

        Else
            Return False
        End If

        ' After ComputeFunctionQuotas every spec has a key, so a quota of 0 blocks that function
        ' for the employee entirely.
        If e.FunctionQuota.ContainsKey(funcName) Then
            If e.FunctionAssigned(funcName) < e.FunctionQuota(funcName) Then
            Else
                Return False
            End If
        End If

        If sp.PairShift Then
            ' A pair shift is refused once the employee's weekend-block count reaches their quota.
            If e.WeekendBlocksAssigned >= e.WeekendBlocksQuota Then Return False
        End If

        ' The rest and transition checks read the current Schedule, so shifts placed later can
        ' make an earlier approval stale.
        If Not CanAssignWithout11hViolation(specs, e, day, funcName) Then Return False
        If ViolatesHardTransitionRule(specs, e, day, funcName) Then Return False
        Return True
    End Function

    Private Sub MarkWeekendWorkedIfNeeded(specs As List(Of FunctionSpec), e As EmployeeInfo, day As Integer, funcName As String)
        If Not OverlapsWeekendWindow(specs, day, funcName) Then Exit Sub
        Dim w = DayIndexToWeek(day)
        ' Each week is counted at most once, however many weekend shifts fall in it.
        If Not e.WeekendWorkedWeek(w) Then
            e.WeekendWorkedWeek(w) = True
            e.WeekendWorkedWeeksCount += 1
        End If
    End Sub

    Private Sub SetFri(specs As List(Of FunctionSpec), cov As Coverage, e As EmployeeInfo, day As Integer)
        Dim w = DayIndexToWeek(day)
        Dim cur = e.Schedule(day)
        If cur = "Fri" Then Exit Sub
        ' A BF is released by hand here, lowering its weekly count with a floor at zero, before
        ' the normal release path runs.
        If cur = "BF" Then
            ' defensive: a BF on this day is released before setting Fri
            e.WeeklyBFCount(w) = Math.Max(0, e.WeeklyBFCount(w) - 1)
            e.Schedule(day) = "-"
            cur = "-"
        End If
        ' A tentative BF carries no counters, so it is simply overwritten.
        If cur = TentativeBF Then cur = "-"
        If cur <> "-" Then
            ' If something assigned: unassign softly
            Dim prev = cur
            ' Reverses the hours, function count and coverage that Assign booked for this code.
            e.TotalAssignedHours -= ShiftHours(specs, prev)
            e.WeeklyAssignedHours(w) -= ShiftHours(specs, prev)
            If e.FunctionAssigned.ContainsKey(prev) Then e.FunctionAssigned(prev) = Math.Max(0, e.FunctionAssigned(prev) - 1)
            e.Schedule(day) = "-"
            BumpCover(cov, prev, day, -1)
        End If
        e.Schedule(day) = "Fri"
    End Sub
    Private Sub ForceBF(specs As List(Of FunctionSpec), cov As Coverage, e As EmployeeInfo, day As Integer, Optional force As Boolean = False)
        Dim w = DayIndexToWeek(day)
        Dim cur = e.Schedule(day)
        ' An existing BF is left in place; a forced call only marks it protected.
        If cur = "BF" Then
            If force Then e.ProtectedBF.Add(day)
            Exit Sub
        End If

        ' Without force, a week already at MaxBFPerWeek leaves the day unchanged, keeping any
        ' shift on it; with force the weekly limit is ignored.
        If (force OrElse e.WeeklyBFCount(w) < e.MaxBFPerWeek) Then
            ' A work shift on the day is released (hours, function count, cover) before the BF is
            ' placed.
            Unassign(specs, cov, e, day)
            e.Schedule(day) = "BF"
            e.WeeklyBFCount(w) += 1
            If force Then e.ProtectedBF.Add(day)
        End If
    End Sub


    Private Function TriggerMatches(rule As PatternRule, weekDay As Integer) As Boolean
        ' An empty trigger list or a -1 entry matches every weekday; other values use the 0=Monday
        ' numbering.
        If rule.TriggerDOWs Is Nothing OrElse rule.TriggerDOWs.Length = 0 Then Return True
        If rule.TriggerDOWs.Contains(-1) Then Return True
        Return rule.TriggerDOWs.Contains(weekDay)
    End Function

    Private Sub ApplyPatternsOnAssign(specs As List(Of FunctionSpec), cov As Coverage, e As EmployeeInfo, day As Integer, funcName As String, patternRules As List(Of PatternRule))
        If patternRules Is Nothing OrElse patternRules.Count = 0 Then Exit Sub
        Dim dayOfWeek As Integer = DOW(day)

        For Each rule In patternRules
            ' Only rules whose FuncName matches the assigned function, ignoring case, fire.
            If Not rule.FuncName.Equals(funcName, StringComparison.OrdinalIgnoreCase) Then Continue For
            If Not TriggerMatches(rule, dayOfWeek) Then Continue For

            For Each act In rule.Actions
                ' Offsets are relative to the assigned day, so RelativeDay 1 on day 13 targets day
                ' 14, and negative offsets can reach back and release earlier shifts.
                Dim targetDay As Integer = day + act.RelativeDay
                If targetDay < 0 OrElse targetDay >= e.Schedule.Length Then Continue For

                ' Only "BF" and "Fri" actions have an effect; any other SetCode is ignored.
                If act.SetCode.Equals("BF", StringComparison.OrdinalIgnoreCase) Then
                    ForceBF(specs, cov, e, targetDay, act.ForceBF)

                ElseIf act.SetCode.Equals("Fri", StringComparison.OrdinalIgnoreCase) Then
                    SetFri(specs, cov, e, targetDay)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Performs no feasibility checks and overwrites the day without releasing its old code, so the
    ''' caller is expected to have passed CanAssign, which requires a free day.
    ''' </summary>
    Private Sub Assign(specs As List(Of FunctionSpec), cov As Coverage, e As EmployeeInfo, day As Integer, funcName As String, patternRules As List(Of PatternRule))
        e.Schedule(day) = funcName
        Dim w As Integer = DayIndexToWeek(day)
        Dim h As Integer = ShiftHours(specs, funcName)

        e.TotalAssignedHours += h
        e.WeeklyAssignedHours(w) += h

        If e.FunctionAssigned.ContainsKey(funcName) Then
            e.FunctionAssigned(funcName) += 1
        Else
            ' The first assignment of a function not yet in the quota dictionaries creates its
            ' counter.
            e.FunctionAssigned(funcName) = 1
        End If

        ' The weekend flag and coverage are updated before pattern rules run, so any releases
        ' those rules trigger work against current counts.
        MarkWeekendWorkedIfNeeded(specs, e, day, funcName)
        BumpCover(cov, funcName, day, +1)

        ' Apply post-assign patterns (e.g. -> Fri/BF)
        ApplyPatternsOnAssign(specs, cov, e, day, funcName, patternRules)

        ' NEW: force a next-day "Fri" (day off) for shifts that require rotation
        Dim sp As FunctionSpec = GetSpec(specs, funcName)
        If Not sp Is Nothing AndAlso sp.RequiresNextDayOff Then
            If day + 1 < e.Schedule.Length Then
                ' Only set if the next day is still free
                If e.Schedule(day + 1) = "-" OrElse e.Schedule(day + 1) = TentativeBF  Then
                    ' Written directly rather than through SetFri because the day is known to be
                    ' free, so no counters need reversing.
                    e.Schedule(day + 1) = "Fri"
                End If
            End If
        End If

        ' Update fairness after successful assignment
        NotifyAssignment(e, day, funcName)
    End Sub


    Private Sub Unassign(specs As List(Of FunctionSpec), cov As Coverage, e As EmployeeInfo, day As Integer)
        Dim code = e.Schedule(day)
        ' Free days have nothing to reverse.
        If code = "-" OrElse code = TentativeBF Then Exit Sub

        Dim w = DayIndexToWeek(day)

        If code = "BF" Then
            ' The BF count is floored at zero, and releasing the day also drops its protection so
            ' a later BF can be placed normally.
            e.WeeklyBFCount(w) = Math.Max(0, e.WeeklyBFCount(w) - 1)
            e.Schedule(day) = "-"
            If e.ProtectedBF.Contains(day) Then e.ProtectedBF.Remove(day)
            Exit Sub
        End If

        If code = "Fri" Then
            e.Schedule(day) = "-"
            ' no hour change for Fri (0h by default in FunctionSpec)
            Exit Sub
        End If

        ' Real function
        e.TotalAssignedHours -= ShiftHours(specs, code)
        ' Uses the same ShiftHours value that Assign added, so the totals return exactly to their
        ' earlier values.
        e.WeeklyAssignedHours(w) -= ShiftHours(specs, code)
        If e.FunctionAssigned.ContainsKey(code) Then e.FunctionAssigned(code) = Math.Max(0, e.FunctionAssigned(code) - 1)
        e.Schedule(day) = "-"
        BumpCover(cov, code, day, -1)
        ' NOTE: WeekendWorked flag/count are not decremented by design (month metric)
    End Sub


    ' <summary>
    ' Initialize the optimized fairness calculator once per scheduling session.
    ' </summary>
    Private Sub InitializeFairness(staff As List(Of EmployeeInfo), specs As List(Of FunctionSpec), weeks As Integer)
        ' Replaces any earlier calculator, so calling this at the start of a session discards
        ' fairness state from a previous run.
        fairnessCalc = New FairnessCalculator(staff, specs, weeks)
    End Sub

    ' <summary>
    ' Optimized fairness scoring with pre-computed data.
    ' Automatically initializes on first call if needed.
    ' </summary>
    Private Function ScoreWithOptimizedFairness(staff As List(Of EmployeeInfo), specs As List(Of FunctionSpec), emp As EmployeeInfo, day As Integer, funcName As String) As Double
        ' Without explicit setup, the horizon is estimated from the first scored day: day 20 is in
        ' week 2, so 3 weeks are assumed.
        If fairnessCalc Is Nothing Then
            ' Auto-initialize with estimated weeks if not yet initialized
            InitializeFairness(staff, specs, DayIndexToWeek(day) + 1)
        End If
        Return fairnessCalc.CalculateFairnessScore(emp, day, funcName)
    End Function

    ' <summary>
    ' Notify fairness calculator after an assignment is made.
    ' </summary>
    Private Sub NotifyAssignment(emp As EmployeeInfo, day As Integer, funcName As String)
        ' Assignments made before the calculator exists are never reported to it.
        If fairnessCalc IsNot Nothing Then
            fairnessCalc.UpdateAfterAssignment(emp, day, funcName)
        End If
    End Sub

    ' <summary>
    ' Generate and output the fairness report after scheduling is complete.
    ' </summary>
    Private Sub PrintFairnessReport()
        If fairnessCalc IsNot Nothing Then fairnessCalc.PrintFairnessReport()
    End Sub


    Public Sub ComputeTargets(staff As List(Of EmployeeInfo), weeks As Integer)
        For Each e In staff
            ' The total target must be set before CanAssign runs, because the horizon cap uses it;
            ' for example, 37 hours a week over 4 weeks gives 148.
            e.TargetHoursTotal = e.TargetHoursPerWeek * weeks
        Next
    End Sub


    Public Sub ComputeFunctionQuotas(staff As List(Of EmployeeInfo), specs As List(Of FunctionSpec), weeks As Integer)
        ' Reset
        For Each e In staff
            ' FunctionAssigned is also cleared, so running this again resets assignment counts
            ' whatever the Schedule already holds.
            e.FunctionQuota.Clear() : e.FunctionAssigned.Clear()
        Next

        For Each e In staff
            For Each f In specs
                ' Every spec gets a zero entry, so functions with no demand or no competent staff
                ' stay at quota 0 and CanAssign refuses them.
                e.FunctionQuota(f.Name) = 0 : e.FunctionAssigned(f.Name) = 0
            Next
        Next

        ' Build weighted quotas by competency

        Dim days As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        For Each f In specs
            Dim total = 0
            ' The same weekly counts are repeated for each week, so the total equals the weekly
            ' sum times weeks.
            For w = 0 To weeks - 1
                For d = 0 To 6
                    total += f.CountsPerWeekday(d)
                Next
            Next
            days(f.Name) = total
        Next

        For Each f In specs
            Dim funcName = f.Name
            Dim totalNeeded = days(funcName)
            If totalNeeded = 0 Then Continue For


            ' Weights follow staff order, so weights(i) belongs to staff(i) in the loop below.
            Dim weights As Double() = staff.Select(Function(e) CDbl(e.Comp(funcName))).ToArray()
            Dim sum = weights.Sum()

            If sum <= 0R Then
                For Each e In staff
                    e.FunctionQuota(funcName) = 0
                Next
                Continue For
            End If

            ' Fair allocation: quota(e) = totalNeeded * (weight(e)/sum) with floor + remainder rounding by largest fractional parts

            Dim baseFloor As New Dictionary(Of EmployeeInfo, Integer)()
            Dim fracList As New List(Of Tuple(Of EmployeeInfo, Double))()
            Dim sumFloors = 0

            For i = 0 To staff.Count - 1
                Dim e = staff(i)
                ' Worked example: 7 needed with weights 2, 1, 1 (sum 4) gives 3.5, 1.75 and 1.75,
                ' floors 3, 1 and 1, and a remainder of 2.
                Dim q As Double = totalNeeded * (weights(i) / sum)
                Dim fl = CInt(Math.Floor(q))
                baseFloor(e) = fl : sumFloors += fl
                fracList.Add(Tuple.Create(e, q - fl))
            Next

            ' Each fractional part is below 1, so the remainder is smaller than the staff count
            ' and is fully handed out by the loop.
            Dim remainder = totalNeeded - sumFloors
            ' distribute leftover to the largest fractional parts
            For Each x In fracList.OrderByDescending(Function(t) t.Item2)
                If remainder <= 0 Then Exit For
                baseFloor(x.Item1) += 1 : remainder -= 1
            Next

            For Each e In staff
                e.FunctionQuota(funcName) = baseFloor(e)
            Next
        Next
    End Sub

End Module
