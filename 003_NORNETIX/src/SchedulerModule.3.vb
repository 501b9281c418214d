' Balances staff hours toward their targets, using only the last function in the spec list. It
' runs three phases over the shared Coverage and each employee's Schedule. First it gives open
' days to employees who are still short of hours. Then it moves single shifts from employees over
' target to employees under target. Last it removes shifts from employees far over target. Every
' change goes through Assign and Unassign, and each phase rereads HoursBalance and Missing after
' those calls. Progress and a final per-employee report go to the console and to AutoStart's text
' box.
Option Strict Off

Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Net.Mail

Imports Independentsoft.Webdav.Exchange
Imports Independentsoft.Exchange


Partial Module SchedulerModule


    ''' <summary>
    ''' Positive HoursBalance means the employee still owes hours and negative means they are over
    ''' target, as the final report shows with largest Max as deficit and smallest Min as surplus.
    ''' </summary>
    Private Sub BalanceHoursToTarget(staff As List(Of EmployeeInfo),
                                 specs As List(Of FunctionSpec),
                                 patternRules As List(Of PatternRule),
                                 weeks As Integer,
                                 cov As Coverage)

        If specs.Count = 0 Then Return

        Dim lastSpec = specs(specs.Count - 1)
        ' Balancing is skipped entirely when the last function is a PairShift, so paired shifts
        ' are never split by the single-employee moves below.
        If lastSpec.PairShift Then
            Console.WriteLine("[BALANCERING] Springer over - sidste funktion er PairShift")
            Return
        End If

        If specs.Count = 0 Then Return
        Dim lastFunctionName = specs.Last().Name
        Console.WriteLine(vbCrLf & $"[BALANCERING] Bruger '{lastFunctionName}'...")
        AutoStart.TextBox1.Text += vbCrLf & $"[BALANCERING] Bruger '{lastFunctionName}'..." & vbCrLf

        Dim days = weeks * 7

        '==================================================================
        ' FASE 1: Aggressiv omfordeling - fyld store huller først
        '==================================================================
        Console.WriteLine("[BALANCERING FASE 1] Fylder store huller...")

        Dim maxFase1Loops = 10000

        For loopNum = 0 To maxFase1Loops - 1
            ' Sorting by descending balance lets the employee with the largest deficit pick a day
            ' first in each pass.
            Dim underCovered = staff.OrderByDescending(Function(e) e.HoursBalance).ToList()
            Dim assigned = False

            For Each emp In underCovered
                ' A deficit of up to 4 hours is tolerated, so such employees get no extra shift in
                ' this phase.
                If emp.HoursBalance <= 4 Then Continue For

                Dim targetDay = -1
                Dim targetScore As Double = -1.0

                ' Each employee gets at most one shift per pass. This is the highest-scoring day
                ' that still misses coverage for the function and passes the competency,
                ' constraint, 11-hour and transition checks.
                For dayIdx = 0 To days - 1
                    If Missing(cov, lastFunctionName, dayIdx) <= 0 Then Continue For
                    If Not IsFree(emp, dayIdx) Then Continue For
                    Dim dayOfWeek As Integer = DOW(dayIdx)
                    If specs.Last().CountsPerWeekday(dayOfWeek) = 0 Then Continue For
                    If Not IsFree(emp, dayIdx) Then Continue For
                    If emp.Competency(lastFunctionName) <= 0 Then Continue For
                    If ViolatesAssignmentConstraints(emp, dayIdx, lastFunctionName) Then Continue For
                    If Not CanAssignWithout11hViolation(specs, emp, dayIdx, lastFunctionName) Then Continue For
                    If ViolatesHardTransitionRule(specs, emp, dayIdx, lastFunctionName) Then Continue For

                    Dim targetWeek As Integer = DayIndexToWeek(dayIdx)
                    Dim shiftLength As Integer = ShiftHours(specs, lastFunctionName)
                    If emp.WeeklyAssignedHours(targetWeek) + shiftLength > emp.MaxWeeklyHoursHard Then Continue For
                    ' Caps total hours at target plus 16, so with a target of 160, 170 assigned
                    ' and an 8-hour shift, 178 > 176 and the day is rejected.
                    If emp.TotalAssignedHours + shiftLength > emp.TargetHoursTotal + 16 Then Continue For

                    Dim score As Double = ScoreWithOptimizedFairness(staff, specs, emp, dayIdx, lastFunctionName)
                    ' The comparison is strict, so on equal scores the earliest day wins.
                    If score > targetScore Then
                        targetScore = score
                        targetDay = dayIdx
                    End If
                Next

                If targetDay >= 0 Then
                    Assign(specs, cov, emp, targetDay, lastFunctionName, patternRules)
                    assigned = True
                End If
            Next

            ' The phase stops once a full pass assigns nothing; the 10000 limit only guards
            ' against endless looping.
            If Not assigned Then Exit For
        Next

        '==================================================================
        ' FASE 2: MEGET stram - omfordel til rigtigt nok
        '==================================================================
        Console.WriteLine("[BALANCERING FASE 2] Omfordeler mellem medarbejdere...")

        Dim redistributions = 0

        For redistIteration = 1 To 200
            ' Donors are more than 2 hours over target and recipients more than 2 hours short.
            ' Both lists are rebuilt every iteration because each move changes two balances.
            Dim overCovered = staff.Where(Function(e) e.HoursBalance < -2).OrderBy(Function(e) e.HoursBalance).ToList()
            Dim underCovered = staff.Where(Function(e) e.HoursBalance > 2).OrderByDescending(Function(e) e.HoursBalance).ToList()

            If overCovered.Count = 0 OrElse underCovered.Count = 0 Then Exit For

            Dim redistributed = False

            For Each donor In overCovered
                For Each recipient In underCovered
                    For dayIdx = 0 To days - 1
                        Dim assignedFn As String = donor.Schedule(dayIdx)

                        If assignedFn = lastFunctionName Then
                            ' Shifts on overstaffed days (Missing below zero) are left in place
                            ' rather than moved.
                            If Missing(cov, lastFunctionName, dayIdx) < 0 Then Continue For

                            If CanAssign(specs, recipient, dayIdx, lastFunctionName) Then
                                Unassign(specs, cov, donor, dayIdx)
                                Assign(specs, cov, recipient, dayIdx, lastFunctionName, patternRules)
                                redistributed = True
                                redistributions += 1
                                Console.WriteLine($"[OMFORDEL] {lastFunctionName} fra {donor.ID}({donor.HoursBalance:F0}t) til {recipient.ID}({recipient.HoursBalance:F0}t)")
                                ' Only one shift moves per iteration; this Exit and the two below
                                ' leave all loops so the lists are recomputed before the next
                                ' move.
                                Exit For
                            End If
                        End If
                    Next
                    If redistributed Then Exit For
                Next
                If redistributed Then Exit For
            Next

            ' Ends early when no donor shift can go to any recipient, otherwise at most 200 moves
            ' are made.
            If Not redistributed Then Exit For
        Next

        Console.WriteLine($"[BALANCERING] Foretaget {redistributions} omfordelinger")
        AutoStart.TextBox1.Text += $"[BALANCERING] {redistributions} omfordelinger" & vbCrLf

        '==================================================================
        ' FASE 3: Fjern overskydende vagter (FORSIGTIGT)
        '==================================================================
        Console.WriteLine("[BALANCERING FASE 3] Fjerner overskydende vagter...")

        ' Only employees more than 8 hours over are touched, but each is trimmed until the surplus
        ' drops to 4 hours or less.
        For Each emp In staff.Where(Function(e) e.HoursBalance < -8).OrderBy(Function(e) e.HoursBalance)
            While emp.HoursBalance < -4
                Dim removeDayIdx = -1
                ' Scanning backwards removes the latest shift of the function first.
                For dayIdx = days - 1 To 0 Step -1
                    If emp.Schedule(dayIdx) = lastFunctionName Then
                        removeDayIdx = dayIdx
                        Exit For
                    End If
                Next

                If removeDayIdx >= 0 Then
                    Console.WriteLine($"[FJERN] {lastFunctionName} fra {emp.ID} dag {removeDayIdx} (balance: {emp.HoursBalance:F0}t)")
                    Unassign(specs, cov, emp, removeDayIdx)
                Else
                    ' Stops trimming this employee when no shifts of the function remain, even if
                    ' they are still over target.
                    Exit While
                End If
            End While
        Next

        '==================================================================
        ' RAPPORT
        '==================================================================
        Console.WriteLine(vbCrLf & "[BALANCERING] Resultater:")
        AutoStart.TextBox1.Text += vbCrLf & "[BALANCERING] Resultater:" & vbCrLf
        Dim maxUnderCovered As Decimal = staff.Max(Function(e) e.HoursBalance)
        Dim maxOverCovered As Decimal = staff.Min(Function(e) e.HoursBalance)

        Console.WriteLine($"Største underskud: {maxUnderCovered:F0}t, Største overskud: {Math.Abs(maxOverCovered):F0}t")
        ' The console shows the surplus as an absolute value, while the text box shows both
        ' extremes signed.
        AutoStart.TextBox1.Text += $"Spænd: {maxUnderCovered:F0}t til {maxOverCovered:F0}t" & vbCrLf

        For Each emp In staff.OrderBy(Function(e) Math.Abs(e.HoursBalance))
            ' The down triangle marks a deficit above 4 hours, the up triangle a surplus above 4
            ' hours, and the check mark marks an employee within 4 hours of target either way.
            Dim status = If(emp.HoursBalance > 4, "▼", If(emp.HoursBalance < -4, "▲", "✓"))
            Console.WriteLine($"  {emp.ID}: {emp.HoursBalance:F2}t {status}")
            AutoStart.TextBox1.Text += $"  {emp.ID}: {emp.HoursBalance:F2}t {status}" & vbCrLf
        Next
        Console.WriteLine()
        AutoStart.TextBox1.Text += vbCrLf

    End Sub


End Module
