' The fairness calculator scores shift transitions, records each assignment into counters kept on
' the employee, and reports the results. HardTransitionScore finds the employee's latest real
' shift in the two preceding days and returns a multiplier that only ever drops below 1.0.
' UpdateAfterAssignment adds burden points and updates the last-assigned day, the
' consecutive-shift count and the weekend counters for the employee. PrintFairnessReport writes
' weekend, burden and hour summaries to the console, ending with the spread of weekend counts.
Option Strict On

Partial Module SchedulerModule

#Region "--- FairnessCalculator (with optimized transition handling) ---"

    Partial Public Class FairnessCalculator

        Private Function HardTransitionScore(emp As EmployeeInfo, day As Integer, funcName As String) As Double
            ' Bemærk: Dette er en forenklet version, der primært giver straf, ikke belønning.

            ' Find den tidligere vagt, der ikke er fri/BF/Fri
            Dim lastShiftDay As Integer = -1
            Dim lastShiftFunc As String = Nothing
            Dim prevStart As DateTime, prevEnd As DateTime, currStart As DateTime, currEnd As DateTime
            ' Only the two previous days are searched, and free markers ("-", "BF", "Fri",
            ' TentativeBF) are skipped, so a shift three days back is never found.
            For back = 1 To 2
                Dim d = day - back
                If d < 0 Then Exit For
                Dim s = emp.Schedule(d)
                If s <> "-" AndAlso s <> "BF" AndAlso s <> "Fri" AndAlso s <> TentativeBF Then
                    lastShiftDay = d
                    lastShiftFunc = s
                    Exit For
                End If
            Next

            ' If neither of the two prior days holds a shift, the transition is neutral.
            If lastShiftDay < 0 OrElse lastShiftFunc Is Nothing Then Return 1.0

            ' --- Tjekker blandet klassificering for hård kant ---
            BuildShiftInterval(_specs, lastShiftDay, lastShiftFunc, prevStart, prevEnd)
            BuildShiftInterval(_specs, day, funcName, currStart, currEnd)

            Dim isPrevEvening = IsEveningShift(prevStart, prevEnd)
            Dim isCurrNight = IsNightShift(currStart, currEnd)

            ' Aften efterfulgt af Nat giver straf
            If isPrevEvening AndAlso isCurrNight Then
                ' This is the only penalty here; no transition scores above 1.0.
                Return 0.9
            End If

            Return 1.0
        End Function

        Public Sub UpdateAfterAssignment(emp As EmployeeInfo, day As Integer, funcName As String)
            Dim dailyWeek = DayIndexToWeek(day)

            ' The lookup ignores case, and a function outside the table adds nothing; for example,
            ' a Dag shift followed by a Nat shift adds 0.5 + 1.8 = 2.3.
            Dim burden As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase) From {
            {"Dag", 0.5}, {"WeekendDag", 1.0}, {"Aften", 1.2}, {"Nat", 1.8}
        }
            If burden.ContainsKey(funcName) Then
                emp.BurdenPoints += burden(funcName)
            End If

            emp.LastAssignedDay(funcName) = day ' Always update to latest

            ' Update conservative consecutive-shift tracker
            If day > 0 AndAlso emp.Schedule(day - 1) <> "-" AndAlso emp.Schedule(day - 1) <> "BF" AndAlso emp.Schedule(day - 1) <> "Fri" AndAlso emp.Schedule(day - 1) <> TentativeBF Then
                emp.ConsecutiveShiftsCount += 1
            Else
                emp.ConsecutiveShiftsCount = 1
            End If

            ' Weekend counters change only when this shift overlaps the weekend window for its
            ' day.
            If OverlapsWeekendWindow(_specs, day, funcName) Then
                If Not emp.WeekendTypeCount.ContainsKey(funcName) Then emp.WeekendTypeCount(funcName) = 0
                emp.WeekendTypeCount(funcName) += 1

                ' The streak continues only if the previous week is flagged as a worked weekend,
                ' and week 0 always starts at 1.
                If dailyWeek > 0 AndAlso emp.WeekendWorkedWeek(dailyWeek - 1) Then
                    emp.WeekendStreak += 1
                Else
                    emp.WeekendStreak = 1
                End If
            End If
        End Sub


        Public Sub PrintFairnessReport()
            Console.WriteLine(vbCrLf & "=== FAIRNESS RAPPORT ===")

            Console.WriteLine(vbCrLf & "Weekend fordeling:")
            For Each emp In _staff.OrderBy(Function(e) e.WeekendWorkedWeeksCount)
                Console.WriteLine($"  {emp.ID}: {emp.WeekendWorkedWeeksCount} weekender, Streak: {emp.WeekendStreak}")
            Next

            Console.WriteLine(vbCrLf & "Byrde-point:")
            Dim avgBurden = _staff.Average(Function(e) e.BurdenPoints)
            For Each emp In _staff.OrderByDescending(Function(e) e.BurdenPoints)
                Dim diff = emp.BurdenPoints - avgBurden
                ' For example, with an average of 5.0, an employee at 6.2 differs by 1.2 and gets
                ' ▲, while anyone within 0.5 of the average gets ✓.
                Dim symbol = If(Math.Abs(diff) < 0.5, "✓", If(diff > 0, "▲", "▼"))
                Console.WriteLine($"  {emp.ID}: {emp.BurdenPoints:F1} {symbol}")
            Next

            Console.WriteLine(vbCrLf & "Timer vs. target:")
            For Each emp In _staff
                ' The divisor is floored at 1.0. A positive balance shows ▼, so the symbols are
                ' reversed from the burden list; for example, 8 hours over a target of 160 gives
                ' 5.00%, which is not below 5 and shows ▼.
                Dim pctDiff = CDbl(emp.HoursBalance) / Math.Max(1.0, emp.TargetHoursTotal) * 100
                Dim symbol = If(Math.Abs(pctDiff) < 5, "✓", If(pctDiff > 0, "▼", "▲"))
                Console.WriteLine($"  {emp.ID}: {emp.HoursBalance:F2}t ({pctDiff:F2}%) {symbol}")
            Next

            Dim weekendCounts = _staff.Select(Function(e) CDbl(e.WeekendWorkedWeeksCount)).ToList()
            Dim weekendStdDev = CalculateStdDev(weekendCounts)
            Console.WriteLine(vbCrLf & $"Weekend fairness: {weekendStdDev:F2}")
            Console.WriteLine()
        End Sub

        ''' <summary>
        ''' Population standard deviation (divides by Count), and an empty list gives 0; for
        ''' example, [1, 3] has mean 2 and squared deviations summing to 2, so the result is
        ''' sqrt(2/2) = 1.
        ''' </summary>
        Private Function CalculateStdDev(values As List(Of Double)) As Double
            If values.Count = 0 Then Return 0
            Dim avg = values.Average()
            Return Math.Sqrt(values.Sum(Function(v) (v - avg) ^ 2) / values.Count)
        End Function

    End Class

#End Region

End Module
