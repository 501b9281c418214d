' Plans BF days and shift placement for staff over a period of whole weeks, where each employee's
' Schedule is a flat array of day codes indexed week*7 plus weekday offset.
' ComputeWeekendBlockQuotas splits a total BF count across employees by weight. GetMandatedBFDays
' feeds NormalizeBF, which trims excess "BF" and tentative "BF?" days and then turns the remaining
' tentative days into "BF". EnsureWeekendBFAfterRepairs fills empty offsets 5 and 6 with BF.
' RemoveNightToEveningTransitions moves or drops evening shifts that follow a night shift too
' closely, and AssignWithEvenDistribution spreads one shift code over its demand days. Schedule,
' WeeklyBFCount and the Coverage object are changed in place and shared by all of these steps.
Option Strict On
Option Explicit On

Partial Module SchedulerModule

    ''' <summary>
    ''' Marks a BF day that may still be removed; NormalizeBF removes such days before confirmed
    ''' "BF" days and turns any left over into "BF".
    ''' </summary>
    Private Const TentativeBF As String = "BF?"

#Region "Håndtering af hele weekend blokke (lør+søn er fri)"

    ''' <summary>
    ''' Each employee gets a share of the total in proportion to EmployeeDemandWeight, using a
    ''' largest-remainder split so the quotas add up exactly to the total. For example, a total of 5
    ''' with three equal weights gives exact shares of 1.67, floors of 1, 1 and 1, and the 2 left go
    ''' to the first two employees, giving 2, 2 and 1.
    ''' </summary>
    Public Sub ComputeWeekendBlockQuotas(ByVal staff As List(Of EmployeeInfo), ByVal specs As List(Of FunctionSpec), ByVal weeks As Integer)
        ' Proportional BF quota efter vægtet læst rytme
        Dim totalBF As Integer = 0

        For Each sp As FunctionSpec In specs.Where(Function(s) s.PairShift)
            ' A pair spec with no active weekday adds nothing to the total.
            Dim activeDays As Integer = sp.CountsPerWeekday.Count(Function(c) c > 0)
            If activeDays = 0 Then Continue For

            ' The lowest nonzero weekday count is used as that spec's per-week contribution, so
            ' with counts 0,0,0,0,0,2,1 and 4 weeks it adds 4.
            Dim minPerWeek As Integer = sp.CountsPerWeekday.Where(Function(c) c > 0).Min()
            totalBF += minPerWeek * weeks
        Next

        Dim pairNames As List(Of String) = specs.Where(Function(s) s.PairShift).Select(Function(s) s.Name).ToList()

        ' Vægtning pr. ansat (læst rytme)
        Dim empWeight = staff.Select(Function(emp) EmployeeDemandWeight(emp, pairNames)).ToArray()
        Dim sumWeight As Double = empWeight.Sum()

        ' Quota-tildeling: floor + 1 ekstra til de højeste fraktioner
        If totalBF <= 0 OrElse sumWeight <= 0.0 Then
            ' With nothing to share or no positive weight, every quota and assigned counter is
            ' reset to zero rather than divided by a zero sum.
            For Each emp As EmployeeInfo In staff
                emp.WeekendBlocksQuota = 0
                emp.WeekendBlocksAssigned = 0
            Next
            Return
        End If

        Dim baseSum As Integer = 0
        Dim baseByEmp As New Dictionary(Of EmployeeInfo, Integer)()
        Dim remainder As New List(Of Tuple(Of EmployeeInfo, Double))()

        For iEmp = 0 To staff.Count - 1
            Dim e = staff(iEmp)
            ' Each exact share is totalBF times the employee's fraction of the summed weight. The
            ' floors can fall short of totalBF by up to one less than the staff count.
            Dim exact As Double = totalBF * (empWeight(iEmp) / sumWeight)
            Dim flo As Integer = CInt(Math.Floor(exact))
            baseByEmp(e) = flo
            baseSum += flo
            remainder.Add(Tuple.Create(e, exact - flo))
        Next

        Dim remaining As Integer = totalBF - baseSum
        ' The largest fractional parts get one extra each until the shortfall is used up.
        ' OrderByDescending is stable, so on equal fractions the earlier employee in staff wins.
        For Each rItem In remainder.OrderByDescending(Function(x) x.Item2)
            If remaining <= 0 Then Exit For
            baseByEmp(rItem.Item1) += 1
            remaining -= 1
        Next

        ' WeekendBlocksAssigned is restarted at zero whenever quotas are recomputed.
        For Each e As EmployeeInfo In staff
            e.WeekendBlocksQuota = baseByEmp(e)
            e.WeekendBlocksAssigned = 0
        Next
    End Sub

    ''' <summary>
    ''' Returns day indices that must stay BF. For each week and pair spec, if the employee holds
    ''' that spec's code on none of the spec's active days, the day before the first active day
    ''' and/or the day after the last one is added, depending on RequireBFFriBefore and
    ''' RequireBFMonAfter. For example, with active offsets 5 and 6 in week 1 (days 12 and 13) and
    ''' both flags set, days 11 and 14 are added.
    ''' </summary>
    Private Function GetMandatedBFDays(specs As List(Of FunctionSpec), e As EmployeeInfo, weeks As Integer) As HashSet(Of Integer)
        Dim result As New HashSet(Of Integer)()

        For week As Integer = 0 To weeks - 1
            Dim weekBase As Integer = week * 7
            For Each sp In specs.Where(Function(s) s.PairShift)
                Dim candidateDays As New List(Of Integer)

                For dow As Integer = 0 To 6
                    If sp.CountsPerWeekday(dow) > 0 Then candidateDays.Add(weekBase + dow)
                Next

                ' Ingen kode fundet → du hvilede i HELE ugen fra denne spec
                If candidateDays.Count > 0 AndAlso candidateDays.All(Function(d) e.Schedule(d) <> sp.Name) Then
                    ' Day 0 has no day before it, and the day after is added only if it is still
                    ' inside the schedule.
                    If sp.RequireBFFriBefore AndAlso candidateDays.Min() > 0 Then
                        result.Add(candidateDays.Min() - 1)
                    End If
                    If sp.RequireBFMonAfter AndAlso candidateDays.Max() + 1 < e.Schedule.Length Then
                        result.Add(candidateDays.Max() + 1)
                    End If
                End If
            Next
        Next

        Return result
    End Function

    ''' <summary>
    ''' Per employee, the BF total may be at most MaxBFPerWeek × weeks + 2. For example, a maximum
    ''' of 2 per week over 4 weeks allows 10, so a total of 12 means 2 days are removed. Removal
    ''' goes week by week from the first week and never touches protected or mandated days.
    ''' </summary>
    Private Sub NormalizeBF(staff As List(Of EmployeeInfo), specs As List(Of FunctionSpec), weeks As Integer)
        For Each e In staff
            Dim mandatedBFDays = GetMandatedBFDays(specs, e, weeks)

            ' Sæt WeeklyBFCount til fordeling for rapportering
            For w As Integer = 0 To weeks - 1
                Dim weekBFCount As Integer = 0
                For dow As Integer = 0 To 6
                    Dim code = e.Schedule(w * 7 + dow)
                    ' Both confirmed and tentative BF count towards the weekly figure used below.
                    If code = "BF" OrElse code = TentativeBF Then
                        weekBFCount += 1
                    End If
                Next
                e.WeeklyBFCount(w) = weekBFCount
            Next

            ' Tæl TOTAL BF-dage per medarbejder over hele perioden
            Dim totalBFCount As Integer = e.WeeklyBFCount.Sum()

            ' BF-målsætning: MaxBFPerWeek × antal uger
            Dim targetBF As Integer = e.MaxBFPerWeek * weeks
            Const allowedExtraBF As Integer = 2
            Dim maxAllowedBF As Integer = targetBF + allowedExtraBF

            Console.WriteLine($"  {e.ID}: Total BF={totalBFCount}, Target={targetBF}, Allowed={maxAllowedBF}")

            ' Hvis total BF > allowedBF, fjern overskuddet
            If totalBFCount > maxAllowedBF Then
                Dim excessAmount As Integer = totalBFCount - maxAllowedBF

                Console.WriteLine($"    Skal fjerne {excessAmount} BF")

                For w As Integer = 0 To weeks - 1
                    If excessAmount <= 0 Then Exit For

                    Dim weekStart As Integer = w * 7
                    ' Day indices of week w. The first qualifying day in this order is removed
                    ' first.
                    Dim candidates As Integer() = Enumerable.Range(weekStart, 7).ToArray()

                    '---------------------------------------------------------------------------------
                    ' Fjern overskydende TentativeBF i denne uge
                    '---------------------------------------------------------------------------------
                    While e.WeeklyBFCount(w) > e.MaxBFPerWeek AndAlso excessAmount > 0
                        ' Tentative days are removed only while the week is above MaxBFPerWeek,
                        ' and only until the period's excess is gone.
                        Dim d = candidates.FirstOrDefault(
                        Function(x)
                            Return e.Schedule(x) = TentativeBF AndAlso
                                   Not e.ProtectedBF.Contains(x) AndAlso
                                   Not mandatedBFDays.Contains(x)
                        End Function)

                        ' FirstOrDefault returns 0 when no day qualifies. A 0 result ends the loop
                        ' unless the check on the week's first day shown here passes.
                        If d = 0 AndAlso (
                        Not (DOW(weekStart) <= 4 AndAlso e.Schedule(weekStart) = TentativeBF AndAlso Not e.ProtectedBF.Contains(weekStart)) OrElse
                        mandatedBFDays.Contains(weekStart)
                    ) Then Exit While

                        ' A removed BF day becomes "-", and the count of the week that holds the
                        ' day is lowered so the loop condition moves towards false.
                        e.Schedule(d) = "-"
                        e.WeeklyBFCount(DayIndexToWeek(d)) -= 1
                        excessAmount -= 1

                        Console.WriteLine($"      Fjernede TentativeBF på dag {d}")
                    End While

                    '---------------------------------------------------------------------------------
                    ' Fjern overskydende BF i denne uge (tolerance +1)
                    '---------------------------------------------------------------------------------
                    While e.WeeklyBFCount(w) > e.MaxBFPerWeek + 1 AndAlso excessAmount > 0
                        ' Confirmed BF days get one day more slack than tentative ones: they are
                        ' removed only while the week is above MaxBFPerWeek + 1.
                        Dim d = candidates.FirstOrDefault(
                        Function(x)
                            Return e.Schedule(x) = "BF" AndAlso
                                   Not e.ProtectedBF.Contains(x) AndAlso
                                   Not mandatedBFDays.Contains(x)
                        End Function)

                        If d = 0 AndAlso (
                        Not (DOW(weekStart) <= 4 AndAlso e.Schedule(weekStart) = "BF" AndAlso Not e.ProtectedBF.Contains(weekStart)) OrElse
                        mandatedBFDays.Contains(weekStart)
                    ) Then Exit While

                        e.Schedule(d) = "-"
                        e.WeeklyBFCount(DayIndexToWeek(d)) -= 1
                        excessAmount -= 1

                        Console.WriteLine($"      Fjernede BF på dag {d}")
                    End While
                Next
            End If

            ' Konverter alle resterende TentativeBF til BF
            For i As Integer = 0 To e.Schedule.Length - 1
                ' This runs whether or not any excess was found, so no "BF?" is left in the
                ' schedule when the method returns.
                If e.Schedule(i) = TentativeBF Then e.Schedule(i) = "BF"
            Next

            Console.WriteLine($"  {e.ID}: BF per uge: {String.Join(", ", e.WeeklyBFCount)}")
        Next
    End Sub

    ''' <summary>
    ''' Each "-" on offsets 5 and 6 of every week becomes "BF", and WeeklyBFCount is raised to
    ''' match. Days holding any other code are left as they are, and no weekly maximum is checked
    ''' here.
    ''' </summary>
    Private Sub EnsureWeekendBFAfterRepairs(staff As List(Of EmployeeInfo), weeks As Integer)
        For Each e In staff
            For w As Integer = 0 To weeks - 1
                Dim sat = w * 7 + 5
                Dim sun = w * 7 + 6

                If e.Schedule(sat) = "-" Then
                    e.Schedule(sat) = "BF"
                    e.WeeklyBFCount(w) += 1
                End If
                If e.Schedule(sun) = "-" Then
                    e.Schedule(sun) = "BF"
                    e.WeeklyBFCount(w) += 1
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' For every evening shift, looks back up to 7 days for the nearest working code. If that shift
    ''' is a night shift less than the required number of days earlier, the evening shift is moved
    ''' to another of the same employee's days, or given to another employee on the same day, or
    ''' else removed. Coverage is kept in step through Unassign and Assign.
    ''' </summary>
    Private Sub RemoveNightToEveningTransitions(staff As List(Of EmployeeInfo), specs As List(Of FunctionSpec), patternRules As List(Of PatternRule), weeks As Integer, cov As Coverage)
        Console.WriteLine($"{vbCrLf}[CLEANUP] Tjekker ulovlige overgange...")
        Dim totalDays = weeks * 7

        Dim removed = 0, moved = 0, repositioned = 0

        For Each e In staff
            For d = 0 To totalDays - 1
                Dim code = e.Schedule(d)
                ' These four codes count as non-working and are skipped, both here and in the
                ' look-back below.
                If code = "-" OrElse code = "BF" OrElse code = "Fri" OrElse code = TentativeBF Then
                    Continue For
                End If

                Dim sp1 = GetSpec(specs, code)
                If sp1 Is Nothing Then Continue For

                Dim curStart As DateTime
                Dim curEnd As DateTime
                ' curStart and curEnd are filled in by reference.
                BuildShiftInterval(specs, d, code, curStart, curEnd)

                If Not IsEveningShift(curStart, curEnd) Then
                    ' Ikke en aftenvagt
                    Continue For
                End If

                ' Find forrige vagt
                Dim prevDay As Integer = -1
                Dim prevCode As String = Nothing
                ' Only the nearest earlier working day is checked. If it is not a night shift, an
                ' earlier night shift is not looked at.
                For back = 1 To 7
                    Dim pd = d - back
                    If pd < 0 Then Exit For
                    Dim pc = e.Schedule(pd)
                    If pc <> "-" AndAlso pc <> "BF" AndAlso pc <> "Fri" AndAlso pc <> TentativeBF Then
                        prevDay = pd
                        prevCode = pc
                        Exit For
                    End If
                Next

                If prevDay < 0 OrElse prevCode Is Nothing Then Continue For

                Dim prevStart As DateTime
                Dim prevEnd As DateTime
                BuildShiftInterval(specs, prevDay, prevCode, prevStart, prevEnd)

                If Not IsNightShift(prevStart, prevEnd) Then Continue For

                Dim gap = d - prevDay
                ' A spec without its own MinDaysAfterNight needs 3 days. For example, a night
                ' shift on day 10 and an evening shift on day 12 give a gap of 2, which is below
                ' 3, so the evening shift is handled.
                Dim need = If(sp1.MinDaysAfterNight > 0, sp1.MinDaysAfterNight, 3)
                If gap >= 1 AndAlso gap < need Then
                    Dim placed = False
                    ' The first choice is moving the shift to another free day for the same
                    ' employee in the period that still lacks this shift. A shift moved to a later
                    ' day is examined again when the outer loop reaches it.
                    For alt = 0 To totalDays - 1
                        If alt = d Then Continue For
                        If Not IsFree(e, alt) Then Continue For
                        ' Only days where Coverage still lacks this code are tried, so moving the
                        ' shift fills a gap instead of overstaffing another day.
                        If Missing(cov, code, alt) <= 0 Then Continue For
                        If CanAssign(specs, e, alt, code) AndAlso
                           Not ViolatesHardTransitionRule(specs, e, alt, code) Then
                            ' Unassign comes before Assign, so coverage for day d is released
                            ' before alt is counted.
                            Unassign(specs, cov, e, d)
                            Assign(specs, cov, e, alt, code, patternRules)
                            placed = True
                            repositioned += 1
                            Exit For
                        End If
                    Next

                    If placed Then Continue For

                    ' The handover candidate is the highest DemandScore employee who is free on
                    ' day d, allowed to take the code and not blocked by a hard transition rule.
                    Dim donor = staff.OrderByDescending(Function(x) DemandScore(x, d, code)).
                                   FirstOrDefault(Function(x) x IsNot e AndAlso x IsNot Nothing AndAlso
                                                      IsFree(x, d) AndAlso CanAssign(specs, x, d, code) AndAlso
                                                      Not ViolatesHardTransitionRule(specs, x, d, code))

                    If donor IsNot Nothing Then
                        Unassign(specs, cov, e, d)
                        Assign(specs, cov, donor, d, code, patternRules)
                        moved += 1
                    Else
                        ' With no other day and no other employee available, the shift is dropped
                        ' and day d is left short in Coverage.
                        Unassign(specs, cov, e, d)
                        removed += 1
                    End If
                End If
            Next
        Next

        Console.WriteLine($"[CLEANUP] Omplaceret:{repositioned}, Flyttet:{moved}, Fjernet:{removed}")
        ' The same summary is appended to the form's text box for the user.
        AutoStart.TextBox1.Text &= $"[CLEANUP] Omplaceret:{repositioned}, Flyttet:{moved}, Fjernet:{removed}" & vbCrLf
    End Sub

    ''' <summary>
    ''' Returns the spec's active weekday offsets, turned left by week mod their count. For example,
    ''' offsets 0, 2 and 4 in week 4 turn by 1 to give 2, 4, 0.
    ''' </summary>
    Private Function RotatedAllowedDOWs(sp As FunctionSpec, week As Integer) As List(Of Integer)
        Dim result As New List(Of Integer)
        For dow = 0 To 6
            If sp.CountsPerWeekday(dow) > 0 Then result.Add(dow)
        Next
        If result.Count = 0 Then Return result
        Dim rot = week Mod result.Count
        Dim rotated As New List(Of Integer)
        For k = 0 To result.Count - 1
            rotated.Add(result((k + rot) Mod result.Count))
        Next
        Return rotated
    End Function

    ''' <summary>
    ''' Fills one spec's missing coverage week by week. Each pass gives at most one employee to each
    ''' still-short day, so staff spread across the week's days instead of one day being filled
    ''' first. Passes repeat until one assigns nobody, with at most 100 per week.
    ''' </summary>
    Private Sub AssignWithEvenDistribution(staff As List(Of EmployeeInfo), specs As List(Of FunctionSpec), patternRules As List(Of PatternRule), cov As Coverage, sp As FunctionSpec, weeks As Integer)
        Dim spName = sp.Name
        Dim needDays As New List(Of Integer)

        ' Find alle dage med Need > 0
        For w = 0 To weeks - 1
            For k = 0 To 6
                Dim dayIdx = w * 7 + k
                ' Need is read from Coverage, but whether a day is still short is tested with
                ' Missing at assignment time, so it reflects assignments made earlier.
                If cov.Need(spName)(dayIdx) > 0 Then
                    needDays.Add(dayIdx)
                End If
            Next
        Next

        If needDays.Count = 0 Then Return

        ' Round-robin: fordel en instans pr. dag med behov
        For week = 0 To weeks - 1
            Dim weekDays = needDays.Where(Function(d) d >= week * 7 AndAlso d < (week + 1) * 7).ToList()
            If weekDays.Count = 0 Then Continue For

            For maxPass = 1 To 100
                Dim anyAssigned = False

                For Each d In weekDays
                    If Missing(cov, spName, d) > 0 Then
                        ' Candidates are tried in DemandScore order, highest first. The first one
                        ' who can take the code, is free and breaks no hard transition rule gets
                        ' it.
                        Dim best = staff.OrderByDescending(Function(e) DemandScore(e, d, spName)).
                                   FirstOrDefault(Function(e) CanAssign(specs, e, d, spName) AndAlso IsFree(e, d) AndAlso
                                                                  Not ViolatesHardTransitionRule(specs, e, d, spName))
                        If best IsNot Nothing Then
                            Assign(specs, cov, best, d, spName, patternRules)
                            anyAssigned = True
                        End If
                    End If
                Next

                ' A pass with no assignment means no further pass can help for this week, so the
                ' loop ends early.
                If Not anyAssigned Then Exit For
            Next
        Next

        ' Vis afvigelse
        If needDays.Count > 0 Then
            ' Counts, for each demand day, how many employees hold the code on it; the min, max
            ' and average of these show how evenly the days were staffed.
            Dim perDayCounts = needDays.Select(
                Function(d)
                    Dim c = staff.Count(Function(e) e.Schedule(d) = spName)
                    Return c
                End Function).ToList()

            Dim minCount = perDayCounts.Min()
            Dim maxCount = perDayCounts.Max()
            Dim avgCount = perDayCounts.Average()

            Console.WriteLine($"[INFO] {spName}: Min={minCount}, Max={maxCount}, Avg={avgCount:F1}")
            AutoStart.TextBox1.Text &= $"[INFO] {spName}: Min={minCount}, Max={maxCount}" & vbCrLf
        End If
    End Sub

#End Region
End Module
