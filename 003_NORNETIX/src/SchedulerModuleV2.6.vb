Partial Public Module SchedulerModuleV2

    ' ============================================================
    ' ENABLE VERBOSE DEBUG LOGGING
    ' Set to True to see detailed debug output
    ' ============================================================


    ''' <summary>
    ''' Tjekker om en ansat kan tildeles en vagt på en given dag uden at overtræde 11-timers reglen.
    ''' Tjekker både dagene før (sidste vagt -> denne vagt) og dagene efter (denne vagt -> næste vagt).
    ''' Skipper weekender/fridage ved opslag af tidligere/næste vagt.
    ''' </summary>
    Public Function CanAssignWithout11hViolation(emp As EmployeeInfo, spec As FunctionSpec, dayIdx As Integer, Optional logDetails As Boolean = False) As Boolean
        ' Beregn starttid for den vagt vi vil tildele
        Dim thisStart As DateTime, thisEnd As DateTime
        BuildShiftInterval(dayIdx, spec.Name, thisStart, thisEnd)

        ' === TJEK DAGEN(E) FØR ===
        ' Check 1-2 dage tilbage
        For daysBack As Integer = 1 To 2
            Dim prevIdx As Integer = dayIdx - daysBack
            If prevIdx < 0 Then Exit For

            Dim prevCode As String = emp.Schedule(prevIdx)
            ' Skip hvis prevCode er tom, "-", WeekendCode, "Fri" eller TentativeBF
            If IsEmptyOrDayOff(prevCode) Then
                Continue For
            End If

            ' Vi skal nu udtrække slutningen af TIDLIGERE vagt
            Dim prevStart As DateTime, prevEnd As DateTime
            BuildShiftInterval(prevIdx, prevCode, prevStart, prevEnd)

            ' Timer mellem slutningen af den tidligere vagt og starten af denne vagt
            Dim hoursFromPrevToThis = thisStart - prevEnd
            ' A negative span, meaning the shifts overlap, also fails here.
            If hoursFromPrevToThis.TotalHours < 11 Then
                If logDetails AndAlso EnableDebugLogging Then
                    Console.WriteLine($"[DEBUG]       {emp.Name}: 11-timers regel overtrådt - kun {hoursFromPrevToThis.TotalHours:F1} timer efter {prevCode} på dag {prevIdx}")
                End If
                Return False
            End If
        Next

        ' === TJEK DAGEN(E) EFTER ===
        ' Check 1-2 dage frem
        For daysAhead As Integer = 1 To 2
            Dim nextIdx As Integer = dayIdx + daysAhead
            If nextIdx >= emp.Schedule.Length Then Exit For

            Dim nextCode As String = emp.Schedule(nextIdx)
            ' Skip hvis nextCode er tom, "-", WeekendCode, "Fri" eller TentativeBF
            If IsEmptyOrDayOff(nextCode) Then
                Continue For
            End If

            ' Vi skal nu udtrække starten af NÆSTE vagt
            Dim nextStart As DateTime, nextEnd As DateTime
            BuildShiftInterval(nextIdx, nextCode, nextStart, nextEnd)

            ' Timer mellem slutningen af denne vagt og starten af den næste vagt
            Dim hoursFromThisToNext = nextStart - thisEnd
            If hoursFromThisToNext.TotalHours < 11 Then
                If logDetails AndAlso EnableDebugLogging Then
                    Console.WriteLine($"[DEBUG]       {emp.Name}: 11-timers regel overtrådt - kun {hoursFromThisToNext.TotalHours:F1} timer før {nextCode} på dag {nextIdx}")
                End If
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Tjekker BF-hvileregler: krav til hvile før/efter en sammenhængende række af WeekendCode-dage.
    ''' </summary>
    Public Function CanAssignWithBFRestRules(emp As EmployeeInfo, spec As FunctionSpec, dayIdx As Integer, Optional logDetails As Boolean = False) As Boolean
        Dim thisStart As DateTime, thisEnd As DateTime
        BuildShiftInterval(dayIdx, spec.Name, thisStart, thisEnd)

        ' === BF REGEL ===
        ' - 1 BF dag → 35 timer hvile
        ' - 2 BF dage → 55 timer hvile
        ' - 3+ BF dage → 55 timer + 24 timer pr. ekstra dag

        ' === TJEK DAGE FØR ===
        Dim consecutiveBFBeforeCount As Integer = 0
        Dim lastNonWeekendBeforeIdx As Integer = -1
        ' Scans at most 10 days back. A WeekendCode run that fills all 10 days, or reaches day 0,
        ' leaves lastNonWeekendBeforeIdx at -1, and the rest check below is then skipped.
        For daysBack As Integer = 1 To 10
            Dim prevIdx As Integer = dayIdx - daysBack
            If prevIdx < 0 Then Exit For

            ' Tæl sammenhængende WeekendCode-dage før denne dag
            If emp.Schedule(prevIdx) = WeekendCode Then
                consecutiveBFBeforeCount += 1
            Else
                lastNonWeekendBeforeIdx = prevIdx
                Exit For
            End If
        Next

        ' When the day directly before is not WeekendCode the count is zero, and no BF rest
        ' applies on this side.
        If consecutiveBFBeforeCount > 0 AndAlso lastNonWeekendBeforeIdx >= 0 Then
            ' Find den vagt der kom umiddelbart FØR BF-perioden startede
            Dim prevNonWeekendCode As String = emp.Schedule(lastNonWeekendBeforeIdx)
            ' Unlike the 11-hour check, "Fri" is not excluded here, so a "Fri" code before the run
            ' is measured as a shift.
            If Not String.IsNullOrEmpty(prevNonWeekendCode) AndAlso prevNonWeekendCode <> "-" AndAlso prevNonWeekendCode <> WeekendCode AndAlso prevNonWeekendCode <> TentativeBF Then
                Dim prevShiftStart As DateTime, prevShiftEnd As DateTime
                BuildShiftInterval(lastNonWeekendBeforeIdx, prevNonWeekendCode, prevShiftStart, prevShiftEnd)
                ' Rest runs from the end of the shift before the run to the start of this shift,
                ' so the WeekendCode days themselves count as rest.
                Dim hoursFromPrevToBF = thisStart - prevShiftEnd

                ' Beregn påkrævet hviletid på grundlag af BF-perioden
                Dim requiredHours As Double
                If consecutiveBFBeforeCount = 1 Then
                    requiredHours = 35.0
                ElseIf consecutiveBFBeforeCount = 2 Then
                    requiredHours = 55.0
                Else  ' 3+
                    ' Each day past two adds 24 hours. For example, 3 days need 55 + 1 * 24 = 79
                    ' hours and 4 days need 103.
                    requiredHours = 55 + (consecutiveBFBeforeCount - 2) * 24
                End If
                If hoursFromPrevToBF.TotalHours < requiredHours Then
                    If logDetails AndAlso EnableDebugLogging Then
                        Console.WriteLine($"[DEBUG]       {emp.Name}: BF hvileregel overtrådt - {consecutiveBFBeforeCount} BF dage kræver {requiredHours}t, kun {hoursFromPrevToBF.TotalHours:F1}t")
                    End If
                    Return False
                End If
            End If
        End If

        ' === TJEK DAGE EFTER ===
        Dim consecutiveBFAfterCount As Integer = 0
        Dim firstNonWeekendAfterBFIdx As Integer = -1  ' Index for første vagt EFTER BF-perioden
        ' The forward scan has the same 10-day limit. A run that reaches the end of the schedule
        ' has no following shift, so nothing is checked.
        For daysAhead As Integer = 1 To 10
            Dim nextIdx As Integer = dayIdx + daysAhead
            If nextIdx >= emp.Schedule.Length Then Exit For

            ' Tæl sammenhængende WeekendCode-dage efter denne dag
            If emp.Schedule(nextIdx) = WeekendCode Then
                consecutiveBFAfterCount += 1
            Else
                firstNonWeekendAfterBFIdx = nextIdx
                Exit For
            End If
        Next

        If consecutiveBFAfterCount > 0 AndAlso firstNonWeekendAfterBFIdx >= 0 Then
            ' Find den vagt der kommer umiddelbart EFTER BF-perioden
            Dim nextCode As String = emp.Schedule(firstNonWeekendAfterBFIdx)
            If Not String.IsNullOrEmpty(nextCode) AndAlso nextCode <> "-" AndAlso nextCode <> WeekendCode AndAlso nextCode <> TentativeBF Then
                Dim nextStart As DateTime, nextEnd As DateTime
                BuildShiftInterval(firstNonWeekendAfterBFIdx, nextCode, nextStart, nextEnd)
                ' Rest runs from the end of this shift to the start of the first shift after the
                ' run.
                Dim hoursToNextAfterBF = nextStart - thisEnd

                ' Beregn påkrævet hviletid på grundlag af BF-perioden
                Dim requiredHours As Double
                If consecutiveBFAfterCount = 1 Then
                    requiredHours = 35.0
                ElseIf consecutiveBFAfterCount = 2 Then
                    requiredHours = 55.0
                Else ' 3+
                    requiredHours = 55 + (consecutiveBFAfterCount - 2) * 24
                End If
                If hoursToNextAfterBF.TotalHours < requiredHours Then
                    If logDetails AndAlso EnableDebugLogging Then
                        Console.WriteLine($"[DEBUG]       {emp.Name}: BF hvileregel overtrådt - {consecutiveBFAfterCount} BF dage kræver {requiredHours}t, kun {hoursToNextAfterBF.TotalHours:F1}t")
                    End If
                    Return False
                End If
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Tjekker om vagtens varighed (start til slut, evt. over midnat) højst er 12 timer.
    ''' </summary>
    Private Function IsShiftWithin12Hours(spec As FunctionSpec) As Boolean
        Dim shiftDuration As TimeSpan

        ' An EndTime earlier than StartTime means the shift crosses midnight. For example, 22:00
        ' to 07:00 gives 24 - 22 + 7 = 9 hours. Equal times give 0 hours and pass.
        If spec.EndTime < spec.StartTime Then
            ' Går til næste dag
            shiftDuration = New TimeSpan(24, 0, 0) - spec.StartTime + spec.EndTime
        Else
            shiftDuration = spec.EndTime - spec.StartTime
        End If

        ' Max 12 timer vagt
        Return shiftDuration.TotalHours <= 12
    End Function

    Private Function CountConsecutiveWorkDaysBeforeDay(emp As EmployeeInfo, dayIdx As Integer, Optional logDetails As Boolean = False) As Integer
        Dim consecutiveCount As Integer = 0

        ' Tjek dage bagud - ALLE arbejdstyper tæller
        For backDay As Integer = dayIdx - 1 To 0 Step -1
            Dim priorCode = emp.Schedule(backDay)

            ' Stop ved tomme dage eller fridage
            If IsEmptyOrDayOff(priorCode) Then
                Exit For
            End If

            consecutiveCount += 1
        Next

        ' Hvis vi nåede tilbage til dag 0 og alle var arbejdsdage, tjek PrePeriodSchedule
        If consecutiveCount = dayIdx AndAlso emp.PrePeriodSchedule IsNot Nothing AndAlso emp.PrePeriodSchedule.Count > 0 Then
            Dim prePeriodDayIdx As Integer = -1 ' PrePeriodSchedule bruger negative indeks
            ' Keys go -1, -2 and so on backwards, and the first missing key ends the run.
            While emp.PrePeriodSchedule.ContainsKey(prePeriodDayIdx)
                ' Pre-period codes are trimmed before comparison, but Schedule codes are compared
                ' as stored.
                Dim prePeriodCode As String = emp.PrePeriodSchedule(prePeriodDayIdx).Trim()

                ' Stop ved tomme dage eller fridage
                If IsEmptyOrDayOff(prePeriodCode) Then
                    Exit While
                End If

                consecutiveCount += 1
                prePeriodDayIdx -= 1
            End While
        End If

        ' Tjek dage fremad - ALLE arbejdstyper tæller
        For forwardDay As Integer = dayIdx + 1 To emp.Schedule.Length - 1
            Dim nextCode = emp.Schedule(forwardDay)
            ' Stop ved tomme dage eller fridage
            If IsEmptyOrDayOff(nextCode) Then
                Exit For
            End If

            consecutiveCount += 1
        Next

        If logDetails AndAlso EnableDebugLogging Then
            Console.WriteLine($"[DEBUG]       {emp.Name}: Har {consecutiveCount} konsekutive arbejdsdage omkring dag {dayIdx} (bagud+fremad)")
        End If

        Return consecutiveCount
    End Function

    ''' <summary>Tom dag eller fridag: tom (Nothing/""), "-", WeekendCode, "Fri" eller TentativeBF.</summary>
    Private Function IsEmptyOrDayOff(code As String) As Boolean
        Return String.IsNullOrEmpty(code) OrElse code = "-" OrElse code = WeekendCode OrElse code = "Fri" OrElse code = TentativeBF
    End Function
End Module
