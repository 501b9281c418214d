' Holds per-employee scheduling state, the shapes of function specs, pattern rules and assignment
' constraints, per-function need and cover arrays, and a weighted fairness scorer. EmployeeInfo
' sizes its weekly arrays and day schedule from the week count it is built with.
' AssignmentConstraint tells whether a day and function combination is blocked. Coverage spreads
' weekday head counts over every day of the period. FairnessCalculator multiplies each component
' score by its weight, sums them, and returns the total for ranking one employee for one function
' on one day. Building a FairnessCalculator zeroes each employee's consecutive, burden and
' weekend-streak counters, so it should exist before those counters start being updated.
Option Explicit On
Option Strict On

Partial Module SchedulerModule
    Partial Public Class EmployeeInfo
        Public ReadOnly Property HoursBalance As Decimal
            Get
                ' A positive result means hours are still owed against the target and a negative
                ' one means overtime; for example, a target of 150 with 142.5 assigned gives 7.5.
                Return Math.Round(CDec(TargetHoursTotal - TotalAssignedHours), 2)
            End Get
        End Property

        Public ReadOnly Property HoursBalancePercent As Decimal
            Get
                ' The zero-target guard avoids a division by zero; for example, a target of 100
                ' with 90 assigned gives (10 / 100) * 100 = 10.00.
                If TargetHoursTotal = 0 Then Return 0
                Return Math.Round(CDec((TargetHoursTotal - TotalAssignedHours) / TargetHoursTotal * 100.0), 2)
            End Get
        End Property

        Public Property FunctionAssigned As Dictionary(Of String, Integer)

        Public Property WeekendWorkedWeek As Boolean()
        Public Property WeekendWorkedWeeksCount As Integer

        Public Property WeekendBlocksQuota As Integer
        Public Property WeekendBlocksAssigned As Integer

        Public Property ProtectedBF As HashSet(Of Integer)

        Public Property AssignmentBlocks As List(Of AssignmentConstraint)

        Public Property WeeklyLoadHistory As List(Of Double)
        Public Property WeekendTypeCount As Dictionary(Of String, Integer)
        Public Property ConsecutiveShiftsCount As Integer
        ''' <summary>
        ''' ConsecutiveShiftScore starts penalising one below this limit, so with the default of 5
        ''' the penalty begins at 4 consecutive shifts.
        ''' </summary>
        Public Property MaxConsecutiveShifts As Integer = 5
        Public Property PreferenceScore As Dictionary(Of String, Double)
        Public Property BurdenPoints As Double
        Public Property LastAssignedDay As Dictionary(Of String, Integer)
        Public Property WeekendStreak As Integer

        ''' <summary>
        ''' Weekly arrays get one slot per week and Schedule gets weeks * 7 day slots, each starting
        ''' as "-", so day indexes elsewhere must stay below weeks * 7. Function quota and
        ''' assignment maps ignore case, matching the case-insensitive lookups used by Coverage and
        ''' AssignmentConstraint.
        ''' </summary>
        Public Sub New(id As String, target As Integer, comp As Dictionary(Of String, Integer), weeks As Integer)
            Me.ID = id
            Me.TargetHoursPerWeek = target
            Me.CompetencyPercent = comp
            Me.TotalAssignedHours = 0
            Me.WeeklyAssignedHours = Enumerable.ToArray(Enumerable.Repeat(0, weeks))
            Me.WeeklyBFCount = Enumerable.ToArray(Enumerable.Repeat(0, weeks))
            Me.Schedule = Enumerable.ToArray(Enumerable.Repeat("-", weeks * 7))

            Me.FunctionQuota = New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
            Me.FunctionAssigned = New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

            Me.WeekendWorkedWeek = Enumerable.ToArray(Enumerable.Repeat(False, weeks))
            Me.WeekendWorkedWeeksCount = 0


            Me.WeekendBlocksQuota = 0
            Me.WeekendBlocksAssigned = 0
            Me.ProtectedBF = New HashSet(Of Integer)()
            Me.AssignmentBlocks = New List(Of AssignmentConstraint)()

            InitializeFairnessTracking(weeks)
        End Sub

        ''' <summary>
        ''' A missing map or a missing function name counts as 100 percent, so unknown functions are
        ''' treated as fully competent. Only an explicit entry of 0 or less makes
        ''' CalculateFairnessScore return 0.
        ''' </summary>
        Public Function Competency(name As String) As Integer
            If CompetencyPercent IsNot Nothing AndAlso CompetencyPercent.ContainsKey(name) Then
                Return CompetencyPercent(name)
            End If
            Return 100
        End Function

        ''' <summary>
        ''' Collections are created only when they are Nothing, so preference scores and
        ''' last-assigned days survive repeated calls. The three counters, however, are zeroed on
        ''' every call.
        ''' </summary>
        Public Sub InitializeFairnessTracking(weeks As Integer)
            If WeeklyLoadHistory Is Nothing Then WeeklyLoadHistory = New List(Of Double)()
            If WeekendTypeCount Is Nothing Then WeekendTypeCount = New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
            If PreferenceScore Is Nothing Then PreferenceScore = New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)
            If LastAssignedDay Is Nothing Then LastAssignedDay = New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

            ConsecutiveShiftsCount = 0
            BurdenPoints = 0.0
            WeekendStreak = 0
        End Sub
    End Class

    Public Class FunctionSpec
        Public Property Name As String
        ''' <summary>
        ''' Coverage reads indexes 0 to 6, so every spec needs at least seven entries, one per
        ''' weekday.
        ''' </summary>
        Public Property CountsPerWeekday As Integer()
        Public Property PairShift As Boolean
        Public Property StartTime As TimeSpan
        Public Property EndTime As TimeSpan
        Public Property RequiresNextDayOff As Boolean
        Public Property RequireBFFriBefore As Boolean
        Public Property RequireBFMonAfter As Boolean
        Public Property Color As Color
        Public Property MinDaysAfterNight As Integer = 3
        Public Property MinDaysAfterEvening As Integer = 0
        Public Property MinDaysAfterDay As Integer = 0
    End Class


    Public Class PatternAction
        Public Property RelativeDay As Integer
        Public Property SetCode As String
        Public Property ForceBF As Boolean
    End Class

    Public Class PatternRule
        Public Property FuncName As String
        Public Property TriggerDOWs As Integer()
        Public Property Actions As List(Of PatternAction)
    End Class

    ''' <summary>
    ''' Each filter is optional: a Nothing or empty function set, a Nothing or empty DOWs array, or
    ''' a missing or non-positive WeekModulo places no restriction on that dimension.
    ''' </summary>
    Public Class AssignmentConstraint
        Public Property Functions As HashSet(Of String)
        Public Property DOWs As Integer()
        Public Property WeekModulo As Integer?
        Public Property WeekRemainder As Integer?

        Public Sub New(funcs As IEnumerable(Of String), Optional dows As Integer() = Nothing, Optional weekModulo As Integer? = Nothing, Optional weekRemainder As Integer? = Nothing)
            Me.Functions = If(funcs Is Nothing, Nothing, New HashSet(Of String)(funcs, StringComparer.OrdinalIgnoreCase))
            Me.DOWs = dows
            Me.WeekModulo = weekModulo
            Me.WeekRemainder = weekRemainder
        End Sub

        ''' <summary>
        ''' The result is True only when every filter that is set matches; the first filter that
        ''' fails returns False. A -1 inside DOWs matches any weekday. For example, WeekModulo 2
        ''' with no WeekRemainder blocks only days whose DayIndexToWeek value is even (0, 2, 4 and
        ''' so on).
        ''' </summary>
        Public Function Blocks(day As Integer, funcName As String) As Boolean
            If Functions IsNot Nothing AndAlso Functions.Count > 0 Then
                If Not Functions.Contains(funcName) Then Return False
            End If

            Dim dowValue = DOW(day)
            If DOWs IsNot Nothing AndAlso DOWs.Length > 0 Then
                If Not DOWs.Contains(-1) AndAlso Not DOWs.Contains(dowValue) Then Return False
            End If

            If WeekModulo.HasValue AndAlso WeekModulo.Value > 0 Then
                Dim week = DayIndexToWeek(day)
                If Not (week Mod WeekModulo.Value = If(WeekRemainder.HasValue, WeekRemainder.Value, 0)) Then Return False
            End If

            Return True
        End Function
    End Class


    ''' <summary>
    ''' Need repeats each spec's weekday counts across every week, and Cover starts as a zero array
    ''' of the same length. For example, with weeks = 2 each array has 14 entries and Need(name)(9)
    ''' equals CountsPerWeekday(2). A later spec with the same name, compared case-insensitively,
    ''' overwrites an earlier one.
    ''' </summary>
    Private Class Coverage
        Public Need As Dictionary(Of String, Integer())
        Public Cover As Dictionary(Of String, Integer())

        Public Sub New(specs As List(Of FunctionSpec), weeks As Integer)
            Dim days As Integer = weeks * 7
            Need = New Dictionary(Of String, Integer())(StringComparer.OrdinalIgnoreCase)
            Cover = New Dictionary(Of String, Integer())(StringComparer.OrdinalIgnoreCase)

            For Each fs In specs
                Dim req = Enumerable.ToArray(Enumerable.Repeat(0, days))
                For w = 0 To weeks - 1
                    For d = 0 To 6
                        req(w * 7 + d) = fs.CountsPerWeekday(d)
                    Next
                Next
                Need(fs.Name) = req
                Cover(fs.Name) = Enumerable.ToArray(Enumerable.Repeat(0, days))
            Next
        End Sub
    End Class

    Partial Public Class FairnessCalculator
        Private ReadOnly _staff As List(Of EmployeeInfo)
        Private ReadOnly _specs As List(Of FunctionSpec)
        Private ReadOnly _weeks As Integer

        Public Property WeightCompetence As Double = 1.0
        Public Property WeightWorkload As Double = 1.5
        Public Property WeightWeekendFairness As Double = 2.0
        Public Property WeightBurden As Double = 1.2
        Public Property WeightPreference As Double = 0.8
        Public Property WeightRecency As Double = 1.0
        Public Property WeightConsecutive As Double = 1.3
        Public Property WeightWeekendStreak As Double = 1.8
        Public Property WeightHardTransition As Double = 3.0

        ''' <summary>
        ''' Resetting counters here means scores computed afterward start from zero burden, streak
        ''' and consecutive counts for every employee in the list.
        ''' </summary>
        Public Sub New(staff As List(Of EmployeeInfo), specs As List(Of FunctionSpec), weeks As Integer)
            _staff = staff
            _specs = specs
            _weeks = weeks
            For Each emp In _staff
                emp.InitializeFairnessTracking(weeks)
            Next
        End Sub

        ''' <summary>
        ''' A competence of zero or less short-circuits to 0, so an unqualified employee never
        ''' outranks a qualified one. The other components are weighted and summed, then floored at
        ''' 0. If every component were 1.0, the total would equal the sum of the weights, 13.6.
        ''' </summary>
        Public Function CalculateFairnessScore(emp As EmployeeInfo, day As Integer, funcName As String) As Double
            Dim week = DayIndexToWeek(day)
            Dim competence = CompetenceScore(emp, funcName)
            If competence <= 0.0 Then Return 0.0

            Dim workload = WorkloadBalanceScore(emp, week)
            Dim weekendFairness = WeekendFairnessScore(emp, day, funcName, week)
            Dim burden = BurdenBalanceScore(emp, funcName)
            Dim preference = PreferenceMatchScore(emp, funcName)
            Dim recency = RecencyScoreFunc(emp, day, funcName)
            Dim consecutive = ConsecutiveShiftScore(emp)
            Dim weekendStreak = WeekendStreakScore(emp, day, funcName)
            Dim hardTransition = HardTransitionScore(emp, day, funcName)

            Dim score = competence * WeightCompetence +
                        workload * WeightWorkload +
                        weekendFairness * WeightWeekendFairness +
                        burden * WeightBurden +
                        preference * WeightPreference +
                        recency * WeightRecency +
                        consecutive * WeightConsecutive +
                        weekendStreak * WeightWeekendStreak +
                        hardTransition * WeightHardTransition

            Return Math.Max(0.0, score)
        End Function

        Private Function CompetenceScore(emp As EmployeeInfo, funcName As String) As Double
            Dim percent = emp.Competency(funcName)
            If percent <= 0 Then Return 0.0
            Return percent / 100.0
        End Function

        ''' <summary>
        ''' Expected hours are the target pro-rated through the end of the given week, using the
        ''' length of WeeklyAssignedHours as the period length. For example, target 148, 4 weeks and
        ''' week 1 give expected 74. With 60 assigned, the ratio is 14 / 148 ≈ 0.095 and exp(0.284)
        ''' ≈ 1.33. Since 60 &lt; 66, that is multiplied by 1.5 to ≈ 1.99, and the result is clamped
        ''' to [0.1, 4].
        ''' </summary>
        Private Function WorkloadBalanceScore(emp As EmployeeInfo, week As Integer) As Double
            Dim assigned = emp.TotalAssignedHours
            Dim target = emp.TargetHoursTotal

            Dim weekNumber = week + 1
            Dim maxWeek = emp.WeeklyAssignedHours.Length
            Dim expected = (CDbl(target) / CDbl(maxWeek)) * weekNumber

            Dim deficit = expected - assigned
            Dim ratio = deficit / Math.Max(1.0, CDbl(target))

            Dim score = Math.Exp(ratio * 3.0)

            If assigned > target Then score *= 0.2
            If assigned < expected - 8 Then score *= 1.5

            Return Math.Max(0.1, Math.Min(4.0, score))
        End Function

        ''' <summary>
        ''' Only weeks before the current one are counted, so in week 0 everyone has a gap of 0 and
        ''' scores 1.0. For example, 1 worked weekend against a staff average of 2 gives a gap of -1
        ''' and a score of 1.8. WeekendWorkedWeek must have at least as many entries as the week
        ''' index.
        ''' </summary>
        Private Function WeekendFairnessScore(emp As EmployeeInfo, day As Integer, funcName As String, week As Integer) As Double
            If Not OverlapsWeekendWindow(_specs, day, funcName) Then Return 1.0

            Dim myWeekends = 0
            For w = 0 To week - 1
                If emp.WeekendWorkedWeek(w) Then myWeekends += 1
            Next

            Dim totalWeekends = 0
            For Each other In _staff
                For w = 0 To week - 1
                    If other.WeekendWorkedWeek(w) Then totalWeekends += 1
                Next
            Next
            Dim avg = totalWeekends / Math.Max(1.0, CDbl(_staff.Count))

            Dim gap = CDbl(myWeekends) - avg

            If gap < -0.5 Then Return 1.8
            If gap < 0.0 Then Return 1.3
            If gap < 0.5 Then Return 1.0
            If gap < 1.0 Then Return 0.7
            Return 0.4
        End Function

        Private Function BurdenBalanceScore(emp As EmployeeInfo, funcName As String) As Double
            Dim weights = New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase) From {
                {"Dag", 0.5},
                {"WeekendDag", 1.0},
                {"Aften", 1.2},
                {"Nat", 1.8}
            }

            Dim funcWeight = If(weights.ContainsKey(funcName), weights(funcName), 1.0)

            ' The staff list must not be empty, because Enumerable.Average throws on an empty
            ' sequence.
            Dim avgBurden = _staff.Average(Function(e) e.BurdenPoints)
            Dim diff = avgBurden - emp.BurdenPoints

            ' Employees below the average burden score above 1; for example, an average of 10 and
            ' own points of 6 give 1 + 0.4 * 0.5 = 1.2. The divisor is floored at 1 to prevent
            ' division by very small averages.
            Dim score = 1.0 + (diff / Math.Max(1.0, avgBurden)) * 0.5
            Return Math.Max(0.3, Math.Min(2.0, score))
        End Function

        ''' <summary>
        ''' A missing preference is neutral at 1.0, and a stored value is clamped to [0.2, 1.8], so
        ''' preference alone cannot exclude anyone.
        ''' </summary>
        Private Function PreferenceMatchScore(emp As EmployeeInfo, funcName As String) As Double
            If emp.PreferenceScore Is Nothing OrElse Not emp.PreferenceScore.ContainsKey(funcName) Then Return 1.0
            Dim pref = emp.PreferenceScore(funcName)
            Return Math.Max(0.2, Math.Min(1.8, pref))
        End Function

        ''' <summary>
        ''' Never having done the function gives 1.2, which ranks above a gap of 7 to 13 days but
        ''' below a gap of 14 or more. For example, last assigned on day 10 and asked about day 12
        ''' gives a gap of 2 and a score of 0.5.
        ''' </summary>
        Private Function RecencyScoreFunc(emp As EmployeeInfo, day As Integer, funcName As String) As Double
            If emp.LastAssignedDay Is Nothing OrElse Not emp.LastAssignedDay.ContainsKey(funcName) Then Return 1.2
            Dim last = emp.LastAssignedDay(funcName)
            Dim gap = day - last

            If gap < 3 Then Return 0.5
            If gap < 7 Then Return 0.8
            If gap < 14 Then Return 1.0
            Return 1.3
        End Function

        ''' <summary>
        ''' With the default limit of 5, a count of 5 or more scores 0.2, a count of 4 scores 0.6,
        ''' and anything lower scores 1.0.
        ''' </summary>
        Private Function ConsecutiveShiftScore(emp As EmployeeInfo) As Double
            If emp.ConsecutiveShiftsCount >= emp.MaxConsecutiveShifts Then Return 0.2
            If emp.ConsecutiveShiftsCount >= emp.MaxConsecutiveShifts - 1 Then Return 0.6
            Return 1.0
        End Function

        ''' <summary>
        ''' The score favours employees with no current weekend streak. Case Else also catches
        ''' negative streak values, which score 0.3 like long streaks.
        ''' </summary>
        Private Function WeekendStreakScore(emp As EmployeeInfo, day As Integer, funcName As String) As Double
            If Not OverlapsWeekendWindow(_specs, day, funcName) Then Return 1.0

            Dim streak = emp.WeekendStreak
            Select Case streak
                Case 0 : Return 1.5
                Case 1 : Return 1.0
                Case 2 : Return 0.6
                Case Else : Return 0.3
            End Select
        End Function
    End Class

End Module
