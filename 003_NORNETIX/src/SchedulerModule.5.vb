' Repairs a multi-week shift roster against rest, night-work and hour rules while keeping staffing
' coverage filled. AutoFixCoverageAware runs up to a set number of passes. Each pass validates
' every employee with interval-based checks, then moves or drops shifts that break a quota, the
' 11-hour rest, the weekly 24-hour rest or an hour cap, and finally calls RefillCoveragePriority
' to re-staff short days. Each move hands the shift to the employee with the highest HoursBalance
' that CanAssign accepts, while Assign and Unassign keep the shared Coverage object and each
' Schedule in step. Days are absolute indexes, week*7 plus weekday.
Imports Independentsoft.Exchange
Imports System.Threading

Partial Module SchedulerModule

    ' ───────────────────────────────────────────────────────────────
    '  RE-FILL: fyld FR–MAN-mønstre op igen efter pattern/repair
    '  - holder sig til Coverage og Allowed DOW’s
    '  - respekterer BF-fri før/BF-man efter
    ' ───────────────────────────────────────────────────────────────
    Private Sub RefillCoveragePriority(staff As List(Of EmployeeInfo),
                                   specs As List(Of FunctionSpec),
                                   patternRules As List(Of PatternRule),
                                   weeks As Integer,
                                   cov As Coverage)

        ' ---- Fyld FR–MAN (eller PairShift-varianten) ----
        For Each sp In specs
            Dim fname As String = sp.Name
            ' PairShift functions are staffed as a whole block: one person takes every demanded
            ' day of the week together, rather than days being filled one at a time.
            If sp.PairShift Then

                For wk = 0 To weeks - 1
                    ' 1) Byg ugens dage med bemandingsbehov
                    Dim weekday14 As New List(Of Integer)
                    For tod = 0 To 6
                        Dim demand = sp.CountsPerWeekday(tod)
                        ' Absolute day index across the plan; for example week 1, weekday 4 gives
                        ' day 11.
                        If demand > 0 Then weekday14.Add(wk * 7 + tod)
                    Next
                    If weekday14.Count = 0 Then Continue For

                    ' 2) Så længe alle dagene mangler dækning: find en kandidat og tildel hele blokken
                    While weekday14.All(Function(w) Missing(cov, fname, w) > 0)
                        ' Highest HoursBalance first, so the person with the largest balance who
                        ' can legally take all of the block's days wins.
                        Dim cand As EmployeeInfo = staff _
                            .OrderByDescending(Function(x) x.HoursBalance) _
                            .FirstOrDefault(Function(x) weekday14.All(Function(w) CanAssign(cov, x, GetSpec(specs, fname), w, patternRules)))

                        ' Continue For skips to the next week, so a week where nobody fits the
                        ' whole block is left to the later repair and fill steps.
                        If cand Is Nothing Then Continue For

                        ' Respektér weekend-plan: BF før FR og BF efter MAN
                        If sp.RequireBFFriBefore AndAlso weekday14.Min() > 0 Then ForceBF(specs, cov, cand, weekday14.Min() - 1, True)
                        ' The BF day after the block is forced only if it still lies inside the
                        ' plan. With 4 weeks the last index is 27, so a block ending on day 27
                        ' gets none.
                        If sp.RequireBFMonAfter AndAlso weekday14.Max() + 1 < weeks * 7 Then ForceBF(specs, cov, cand, weekday14.Max() + 1, True)

                        ' Tilføj personen til blokkens dage (Assign opdaterer coverage)
                        For Each w14 In weekday14
                            Assign(specs, cov, cand, w14, fname, patternRules)
                        Next
                        ' The counter rises once per block, not once per day.
                        cand.WeekendBlocksAssigned += 1
                    End While
                Next

            Else
                For wk = 0 To weeks - 1
                    ' RotatedAllowedDOWs gives the weekdays this function may use in week wk. Days
                    ' outside that set are not refilled here, even if coverage is missing on them.
                    Dim allowed = RotatedAllowedDOWs(sp, wk)
                    For Each dow In allowed
                        Dim absIndex = wk * 7 + dow

                        ' Keeps adding people to the same day until Missing reaches zero or nobody
                        ' fits. The loop depends on Assign lowering Missing to end.
                        While Missing(cov, fname, absIndex) > 0
                            Dim cand As EmployeeInfo = staff _
                            .OrderByDescending(Function(x) x.HoursBalance) _
                            .FirstOrDefault(Function(x) CanAssign(cov, x, GetSpec(specs, fname), absIndex, patternRules))

                            If cand Is Nothing Then Exit While
                            Assign(specs, cov, cand, absIndex, fname, patternRules)
                        End While
                    Next
                Next
            End If
        Next

        ' Runs after all filling so that BF/Fri markers reflect the final placements; the weekend
        ' BF pass then works on that result.
        NormalizeBF(staff, specs, weeks)

        ' --- Ekstra: sørg for BF efter hver weekend-vagt ---
        EnsureWeekendBFAfterRepairs(staff, weeks)

    End Sub


    ' --- intervaller til validering ---
    Private Function BuildIntervals(specs As List(Of FunctionSpec), e As EmployeeInfo, weeks As Integer) As List(Of ShiftInterval)
        Dim res As New List(Of ShiftInterval)
        Dim totalDays = weeks * 7
        For d = 0 To totalDays - 1
            Dim code = e.Schedule(d)
            ' Days off and BF/Fri markers produce no interval, so only real shifts count for the
            ' rest and hour checks.
            If code = "-" OrElse code = "BF" OrElse code = "Fri" Then Continue For
            Dim st, en As Date
            ' BuildShiftInterval turns a day index and shift code into start and end times through
            ' the ByRef st and en.
            BuildShiftInterval(specs, d, code, st, en)
            res.Add(New ShiftInterval With {.Start = st, .End = en, .Name = code})
        Next
        ' Sorted by start so the rest checks can compare neighbours. A shift crossing midnight
        ' still sorts by its start.
        Return res.OrderBy(Function(x) x.Start).ToList()
    End Function

    Private Function Has11hRest(intervals As List(Of ShiftInterval)) As Boolean
        For i = 0 To intervals.Count - 2
            ' Gap from one shift's end to the next one's start. For example, an end at 22:00 and a
            ' next start at 07:00 gives 9 hours and fails. With fewer than two shifts the loop
            ' never runs and the result is True.
            Dim breakHours = (intervals(i + 1).Start - intervals(i).End).TotalHours
            If breakHours < 11.0 Then Return False
        Next
        Return True
    End Function

    Private Function Has24hRestPerWeek(specs As List(Of FunctionSpec), e As EmployeeInfo, weeks As Integer) As Boolean
        ' Intervaller (samme som i dine andre validatorer)
        Dim anchor As New Date(2000, 1, 3, 0, 0, 0) ' mandag som ankerdag
        Dim intervals = BuildIntervals(specs, e, weeks)

        For w = 0 To weeks - 1
            ' Week w spans from anchor plus 7w days up to, but not including, anchor plus 7(w+1)
            ' days. Shifts belong to a week by their start alone.
            Dim wkStart = anchor.AddDays(w * 7)
            Dim wkEnd = anchor.AddDays((w + 1) * 7)

            Dim inWeek = intervals.Where(Function(iv) iv.Start >= wkStart AndAlso iv.Start < wkEnd).OrderBy(Function(iv) iv.Start).ToList()
            If inWeek.Count = 0 Then
                ' ingen vagter i ugen → klart OK (ingen "gap" i arbejde)
                Continue For
            End If

            ' Tjek for sammenhængende 24t fri inden for ugen:
            ' - Fra start af ugen til første vagt
            ' - Mellem vagter
            ' - Fra sidste vagt til slutningen af ugen
            Dim prevEnd = wkStart
            ' The first gap of 24 hours or more settles the week, and prevEnd starts at the week's
            ' start so the time before the first shift counts. For example, with shifts Mon 07–15
            ' and Tue 07–15, the 16-hour Monday night gap is too short, but the tail after Tuesday
            ' 15:00 passes.
            Dim ok = False
            For Each iv In inWeek
                If (iv.Start - prevEnd).TotalHours >= 24.0 Then
                    ok = True : Exit For
                End If
                ' A shift that starts late in the week may end past wkEnd. The tail gap is then
                ' negative and cannot pass.
                prevEnd = iv.End
            Next
            If Not ok AndAlso (wkEnd - prevEnd).TotalHours >= 24.0 Then
                ok = True
            End If

            If Not ok Then Return False
        Next
        Return True
    End Function

    Private Function NoNightOver8hIn24h(specs As List(Of FunctionSpec), e As EmployeeInfo, weeks As Integer) As Boolean
        ' Byg aktuelle intervaller for medarbejderen
        Dim intervals = BuildIntervals(specs, e, weeks)

        For i = 0 To intervals.Count - 1
            ' The shift code doubles as the spec name; codes with no spec are skipped.
            Dim spA = GetSpec(specs, intervals(i).Name)
            If spA Is Nothing Then Continue For

            Dim isNightLike = IsNightSpec(spA)
            If Not isNightLike Then
                ' Spring dagsvagter over
                Continue For
            End If

            ' Sliding-window for nat-vagter: max 8 timer inden for 24 timer
            Dim windowStart As Date = intervals(i).Start
            Dim windowEnd As Date = windowStart.AddHours(24)

            ' Saml sammen "timer arbejde" inden for [windowStart, windowEnd)
            Dim workedHours As Double = 0.0

            For Each iv In intervals
                ' Overlap-beregning i timer
                Dim s = If(iv.Start > windowStart, iv.Start, windowStart)
                Dim ee = If(iv.End < windowEnd, iv.End, windowEnd)
                If ee > s Then
                    workedHours += (ee - s).TotalHours
                End If
            Next

            ' The 8.01 threshold lets exactly 8 hours pass despite floating-point error.
            If workedHours > 8.01 Then
                ' faktisk over 8 timer på en 24-timers periode for nat-vagter
                Return False
            End If
        Next

        Return True
    End Function

    Private Function WeeklyHoursOK(e As EmployeeInfo, weeks As Integer) As Boolean
        For w = 0 To weeks - 1
            ' A fixed 48-hour weekly limit, independent of each person's own target.
            If e.WeeklyAssignedHours(w) > 48 Then Return False
        Next
        Return True
    End Function

    Private Function ValidateAll(staff As List(Of EmployeeInfo), specs As List(Of FunctionSpec), weeks As Integer) As List(Of String)
        Dim probs As New List(Of String)
        For Each e In staff
            Dim iv = BuildIntervals(specs, e, weeks)
            ' Each employee can add up to four messages. AutoFixCoverageAware reads only the count
            ' and, at the end, the first ten entries.
            If Not Has11hRest(iv) Then probs.Add($"{e.ID}: <11t hvile")
            If Not Has24hRestPerWeek(specs, e, weeks) Then probs.Add($"{e.ID}: mangler 24t")
            If Not NoNightOver8hIn24h(specs, e, weeks) Then probs.Add($"{e.ID}: nat>8t/24t")
            If Not WeeklyHoursOK(e, weeks) Then probs.Add($"{e.ID}: >48t/uge")
        Next
        Return probs
    End Function


    Private Sub AutoFixCoverageAware(
    staff As List(Of EmployeeInfo),
    specs As List(Of FunctionSpec),
    patternRules As List(Of PatternRule),
    weeks As Integer,
    cov As Coverage,
    Optional maxPasses As Integer = 8)

        Dim totalDays = weeks * 7

        For pass = 1 To maxPasses

            ' Problems are captured before this pass's repairs. Only this snapshot and the
            ' Coverage state decide the early exit at the end of the pass.
            Dim probsPre = ValidateAll(staff, specs, weeks)

            ' --- 1) Kvote: flyt vagter fra medarbejdere der ligger over kvoten pr. funktion ---
            For Each e In staff
                For Each kvp In e.FunctionQuota
                    Dim sname = kvp.Key
                    Dim quota = kvp.Value
                    Dim sp = GetSpec(specs, sname)
                    ' PairShift functions are skipped because moving one of their days would split
                    ' the block.
                    If sp IsNot Nothing AndAlso sp.PairShift Then Continue For ' par håndteres separat

                    Do While e.FunctionAssigned(sname) > quota
                        ' find første dag hvor medarbejderen har 'sname'
                        Dim absMissing As Integer =
                        Enumerable.Range(0, totalDays).FirstOrDefault(Function(a) e.Schedule(a).Equals(sname, StringComparison.OrdinalIgnoreCase))

                        ' fallback: dag 0 tæller kun hvis den faktisk er sname
                        If absMissing = 0 AndAlso Not e.Schedule(0).Equals(sname, StringComparison.OrdinalIgnoreCase) Then Exit Do

                        ' find den mest underskudte, der kan tage 'sname' på absMissing
                        Dim cand As EmployeeInfo =
                        staff.OrderByDescending(Function(z) z.HoursBalance).
                       FirstOrDefault(Function(s) CanAssign(cov, s, GetSpec(specs, sname), absMissing, patternRules))

                        ' Whether or not someone takes it over, the shift is removed from e, and
                        ' an uncovered day is left to the refill at the end of the pass. The loop
                        ' relies on Unassign lowering FunctionAssigned; otherwise it would repeat
                        ' on the same day.
                        If cand IsNot Nothing Then
                            Unassign(specs, cov, e, absMissing)

                            ' Tildel kandidaten og opdatér coverage
                            Assign(specs, cov, cand, absMissing, sname, patternRules)
                        Else
                            Unassign(specs, cov, e, absMissing)
                        End If

                    Loop
                Next
            Next


            ' --- 2) Ret 11-timers hvile ---
            For Each e In staff
                Dim iv = BuildIntervals(specs, e, weeks)
                Dim badIdx As Integer = -1
                For i = 0 To iv.Count - 2
                    If (iv(i + 1).Start - iv(i).End).TotalHours < 11.0 Then
                        badIdx = i
                        Exit For
                    End If
                Next
                If badIdx >= 0 Then
                    ' Turns the offending shift's start back into a day index by counting whole
                    ' days from the Monday anchor. For example, 2000-01-11 07:00 is 8.29 days on,
                    ' which gives day 8.
                    Dim startAbs As Integer = CInt(Math.Floor((iv(badIdx + 1).Start - New Date(2000, 1, 3)).TotalDays))
                    ' Only the later shift of the first too-short gap is moved, one per employee
                    ' per pass; any remaining gaps wait for later passes.
                    Dim runSt = e.Schedule(startAbs)


                    Dim cand As EmployeeInfo =
                                            staff.OrderByDescending(Function(z) z.HoursBalance).
                                           FirstOrDefault(Function(s) CanAssign(cov, s, GetSpec(specs, runSt), startAbs, patternRules))

                    If cand IsNot Nothing Then
                        Unassign(specs, cov, e, startAbs)
                        Assign(specs, cov, cand, startAbs, runSt, patternRules)
                    Else
                        Unassign(specs, cov, e, startAbs)
                    End If
                End If
            Next

            ' --- 3) Ret manglende 24h-hviledag pr. uge ---
            For Each e In staff
                If Has24hRestPerWeek(specs, e, weeks) Then Continue For
                For w = 0 To weeks - 1
                    Dim st0 = w * 7
                    ' Foretræk hverdage midt i ugen først
                    Dim order = New Integer() {st0 + 2, st0 + 3, st0 + 1, st0 + 4, st0 + 0}
                    For Each d In order
                        Dim code = e.Schedule(d)
                        If code <> "-" AndAlso code <> "BF" AndAlso code <> "Fri" Then
                            Dim cand As EmployeeInfo =
                        staff.OrderByDescending(Function(z) z.HoursBalance).
                        FirstOrDefault(Function(s) CanAssign(cov, s, GetSpec(specs, code), d, patternRules))
                            If cand IsNot Nothing Then
                                Unassign(specs, cov, e, d)
                                Assign(specs, cov, cand, d, code, patternRules)
                            Else
                                Unassign(specs, cov, e, d)
                            End If
                            ' Exit For leaves only the day loop, so for a failing employee one
                            ' shift is removed in every week of the plan, not just in the weeks
                            ' that lack rest.
                            Exit For ' kun ét slot pr. uge i denne fixer
                        End If
                    Next
                Next
            Next

            ' --- 4) RULE: uge-loft (inkl. slack) + total-loft (inkl. slack) ---
            For Each e In staff

                ' (a) Weekly cap + slack
                For w = 0 To weeks - 1
                    ' The weekly cap is the lower of the hard maximum and target plus slack. For
                    ' example, a hard limit of 48 with target 37 and slack 3 gives 40.
                    While e.WeeklyAssignedHours(w) > Math.Min(e.MaxWeeklyHoursHard, e.TargetHoursPerWeek + e.HourSlackPerWeek)
                        Dim st0 = w * 7
                        ' Takes the earliest working day of the week and moves it off, repeating
                        ' until the week is under the cap.
                        Dim cand As Integer = Enumerable.Range(st0, 7).
                      FirstOrDefault(Function(a) e.Schedule(a) <> "-" AndAlso e.Schedule(a) <> "BF" AndAlso e.Schedule(a) <> "Fri")
                        If cand = 0 AndAlso (e.Schedule(0) = "-" OrElse e.Schedule(0) = "BF" OrElse e.Schedule(0) = "Fri") Then Exit While
                        Dim sp = e.Schedule(cand)

                        Dim cand2 As EmployeeInfo =
            staff.OrderByDescending(Function(z) z.HoursBalance).
            FirstOrDefault(Function(s) CanAssign(cov, s, GetSpec(specs, sp), cand, patternRules))

                        If cand2 IsNot Nothing Then
                            Unassign(specs, cov, e, cand)
                            Assign(specs, cov, cand2, cand, sp, patternRules)
                        Else
                            Unassign(specs, cov, e, cand)
                        End If
                    End While
                Next

                ' (b) Total cap + slack
                While e.TotalAssignedHours > (e.TargetHoursTotal + e.HourSlackTotal)
                    Dim cand As Integer = Enumerable.Range(0, totalDays).
            FirstOrDefault(Function(a) e.Schedule(a) <> "-" AndAlso e.Schedule(a) <> "BF" AndAlso e.Schedule(a) <> "Fri")
                    ' Tells a real shift on day 0 apart from the 0 that FirstOrDefault returns
                    ' when nothing matches.
                    If cand = 0 AndAlso (e.Schedule(0) = "-" OrElse e.Schedule(0) = "BF" OrElse e.Schedule(0) = "Fri") Then Exit While
                    Dim sp = e.Schedule(cand)

                    Dim cand2 As EmployeeInfo =
        staff.OrderByDescending(Function(z) z.HoursBalance).
        FirstOrDefault(Function(s) CanAssign(cov, s, GetSpec(specs, sp), cand, patternRules))

                    If cand2 IsNot Nothing Then
                        Unassign(specs, cov, e, cand)
                        Assign(specs, cov, cand2, cand, sp, patternRules)
                    Else
                        Unassign(specs, cov, e, cand)
                    End If
                End While
            Next


            ' Shifts freed above may leave coverage gaps. Refilling uses CanAssign again, and
            ' anything it reintroduces is caught by the next pass's validation.
            RefillCoveragePriority(staff, specs, patternRules, weeks, cov)


            ' Normalisér BF/Fri og helg på tværs af hele huset
            NormalizeBF(staff, specs, weeks)

            ' The exit needs both an empty pre-pass snapshot and no missing coverage after refill.
            ' A plan that is clean from the start still runs one pass and reports 0.
            If probsPre.Count = 0 AndAlso Not AnyMissing(cov) Then
                Console.WriteLine($"[AutoFix] OK efter {pass - 1} passes.")
                Exit Sub
            End If
        Next

        ' --- Final validering ---
        Dim finalProbs = ValidateAll(staff, specs, weeks)
        If finalProbs.Count > 0 OrElse AnyMissing(cov) Then
            Console.WriteLine("[AutoFix] Ikke alt rettet.")
            For Each l In finalProbs.Take(10)
                Console.WriteLine("  - " & l)
            Next
        Else
            Console.WriteLine("[AutoFix] OK")
        End If
    End Sub

    Private Sub PrintSummary(staff As List(Of EmployeeInfo), weeks As Integer)
        Console.WriteLine("=== OPSUMMERING ===")
        For Each e In staff
            ' Hours assigned versus the total target, with the balance shown to two decimals.
            Console.WriteLine($"{e.ID}: {e.TotalAssignedHours}t/{e.TargetHoursTotal}t, Balance={e.HoursBalance:F2}t")
        Next
        Console.WriteLine()
    End Sub

End Module
