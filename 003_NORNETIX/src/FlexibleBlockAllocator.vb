Option Strict On
Option Explicit On

Module FlexibleBlockAllocator

    ' ===== Helpers =====

    Private Function GetCompetencyPct(emp As SchedulerModuleV2.EmployeeInfo, funcName As String) As Double
        If emp.CompetencyPercent Is Nothing Then Return 0
        Dim pct As Integer
        If emp.CompetencyPercent.TryGetValue(funcName, pct) Then
            ' Negative percentages count as 0. A missing dictionary or function also gives 0,
            ' which makes the employee ineligible.
            Return Math.Max(0, pct) ' 0..100
        End If
        Return 0
    End Function


    Private Function IsEligible(emp As SchedulerModuleV2.EmployeeInfo, funcName As String) As Boolean
        Return GetCompetencyPct(emp, funcName) > 0
    End Function

    ''' <summary>
    ''' Tildeler hele blokke pr. funktion pr. ansat, vægtet af ansattes mål-timer × kompetence %.
    ''' - Vi udleder blocksPerWeek ud fra FunctionSpec (MaxCountsPerWeekday).
    ''' - Vi slår (weeks * blocksPerWeek) ud pr. funktion som totalBlocks.
    ''' </summary>
    Public Function AllocateBlocks(employees As List(Of SchedulerModuleV2.EmployeeInfo), functionSpecs As List(Of SchedulerModuleV2.FunctionSpec), weeks As Integer) As AllocationResult
        If employees Is Nothing OrElse employees.Count = 0 Then Throw New ArgumentException("employees must not be empty")
        If functionSpecs Is Nothing OrElse functionSpecs.Count = 0 Then Throw New ArgumentException("functionSpecs must not be empty")
        If weeks <= 0 Then Throw New ArgumentException("weeks must be > 0")

        Dim result As New AllocationResult With {.Weeks = weeks}

        ' initialisér træk til 0
        For Each e In employees
            ' Every employee gets a 0 entry for every function, so later += never misses a key,
            ' including in the top-up.
            result.BlocksByEmployeeByFunction(e.ID) = New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
            For Each f In functionSpecs
                result.BlocksByEmployeeByFunction(e.ID)(f.Name) = 0
            Next
        Next

        Dim assignedByEmp As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        For Each e In employees
            assignedByEmp(e.ID) = 0
        Next

        ' 2) Pr. funktion: total blokant = weeks * blocksPerWeek
        For Each fs In functionSpecs

            Dim totalBlocks As Integer = ComputeBlocksPerWeek(fs) * weeks
            ' A weekend count of 0 gives no blocks, so the function is skipped.
            If totalBlocks <= 0 Then Continue For

            ' eligible medarbejdere for *denne* funktion
            Dim eligible = employees.Where(Function(e) IsEligible(e, fs.Name)).ToList()
            Dim eligibleCount = eligible.Count

            ' vægte = mål timer/uge × funktions-kompetence % (ingen normalisering)
            Dim weightSumRaw As Double = eligible.Sum(Function(e) Math.Max(0.0, e.TargetHoursPerWeek * (GetCompetencyPct(e, fs.Name) / 100.0)))
            Dim allZero As Boolean = (weightSumRaw <= 0)

            ' fraktioner (vi arbejder med raw-vægte, ikke normaliserede):
            Dim assigned As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
            Dim leftovers As New List(Of (Id As String, FracPart As Double, RawWeight As Double))()
            Dim assignedSum = 0

            For Each e In eligible
                Dim rawWeight = e.TargetHoursPerWeek * (GetCompetencyPct(e, fs.Name) / 100.0)
                Dim exactShare As Double
                ' Eligibility already needs competence above 0, so every weight is zero only when
                ' target hours are zero or negative; the blocks are then split evenly.
                If allZero Then
                    exactShare = CDbl(totalBlocks) / eligible.Count
                Else
                    ' Example: 8 blocks with weights 37, 15 and 20 (sum 72) give shares 4.11, 1.67
                    ' and 2.22. The floors 4, 1 and 2 leave one block, which goes to the 0.67
                    ' fraction, ending at 4, 2, 2.
                    exactShare = totalBlocks * (Math.Max(0.0, rawWeight) / weightSumRaw)
                End If

                Dim floorInt As Integer = CInt(Math.Floor(exactShare))
                Dim frac As Double = exactShare - floorInt

                assigned(e.ID) = floorInt
                assignedSum += floorInt
                leftovers.Add((e.ID, frac, rawWeight))
            Next

            ' Floors are recorded before the remainder is handed out, so the fewest-assigned
            ' tie-break sees them.
            For Each e In eligible
                Dim n = assigned(e.ID)
                result.BlocksByEmployeeByFunction(e.ID)(fs.Name) += n
                assignedByEmp(e.ID) += n
            Next

            ' 3) Fordel rest-enheder (1..) efter højeste fraktion, derefter færrest tildelte blokke, højeste vægt, dernæst Id
            Dim remainder = totalBlocks - assignedSum
            If remainder > 0 Then
                ' The remainder equals the sum of the fractional parts, so it is below the
                ' eligible count and one pass normally gives each person at most one extra block.
                ' The restart only covers floating-point rounding. The fewest-assigned key counts
                ' blocks from earlier functions plus this function's floors, and is read when
                ' enumeration starts.
                Dim order = leftovers.OrderByDescending(Function(t) t.FracPart) _
                                     .ThenBy(Function(t) assignedByEmp(t.Id)) _
                                     .ThenByDescending(Function(t) t.RawWeight) _
                                     .ThenBy(Function(t) t.Id, StringComparer.OrdinalIgnoreCase)
                Dim iter = order.GetEnumerator()
                While remainder > 0
                    If Not iter.MoveNext() Then
                        iter = order.GetEnumerator()
                        ' With no eligible staff the sequence is empty, so the loop ends and this
                        ' function's blocks stay unassigned.
                        If Not iter.MoveNext() Then Exit While
                    End If
                    Dim id = iter.Current.Id
                    result.BlocksByEmployeeByFunction(id)(fs.Name) += 1
                    assignedByEmp(id) += 1
                    remainder -= 1
                End While
            End If

        Next

        Return result
    End Function

    ''' <summary>
    ''' Udleder blokke pr. uge for én funktion ud fra dens dag/vagt-spec.
    ''' Forventer at FunctionSpec indeholder:
    '''   - MaxCountsPerWeekday(0..6)  (Mon..Sun; max samtidige)
    ''' </summary>
    Private Function ComputeBlocksPerWeek(fs As SchedulerModuleV2.FunctionSpec) As Integer
        ' Index 0 is Monday and 6 is Sunday; any other length throws.
        If fs.MaxCountsPerWeekday Is Nothing OrElse fs.MaxCountsPerWeekday.Length <> 7 Then
            Throw New ArgumentException($"Function '{fs.Name}' must have 7 counts (Mon..Sun).")
        End If

        Dim monCount As Integer = fs.MaxCountsPerWeekday(0)
        Dim tueCount As Integer = fs.MaxCountsPerWeekday(1)
        Dim wedCount As Integer = fs.MaxCountsPerWeekday(2)
        Dim thuCount As Integer = fs.MaxCountsPerWeekday(3)
        Dim friCount As Integer = fs.MaxCountsPerWeekday(4)
        Dim satCount As Integer = fs.MaxCountsPerWeekday(5)
        Dim sunCount As Integer = fs.MaxCountsPerWeekday(6)

        ' Beregn basal periode
        Dim minCount As Integer

        '=============================================================================================================
        ' FLOW skal bruge lør/Søn afdækning 
        '=============================================================================================================
        minCount = Math.Min(satCount, sunCount)

        ' Only Saturday and Sunday set the count: Sat 2 and Sun 3 give 2 blocks per week, so 4
        ' weeks give 8.
        Return minCount

    End Function


    ''' <summary>
    ''' Top-up efter weight-baseret blokfordeling:
    ''' - KUN for funktionen 'dayFunctionName' (fx "8:00")
    ''' - Kun ansatte med kompetence > 0 i 'dayFunctionName'
    ''' - Vælg altid ansatte med størst manko i forhold til Target_Hours_Per_Week
    '''   (men respekter MaxOver_Hours_In_Period pr. ansat) 
    ''' - Optag dage frem til Target opfyldt (maks "extraDaySlotsPerWeekday * 5 * weeks")
    ''' </summary>
    Public Sub TopUpWithWeekdayDaysToMeetContractHours(
    employees As List(Of SchedulerModuleV2.EmployeeInfo),
    baseSpecs As List(Of SchedulerModuleV2.FunctionSpec),
    weeks As Integer,
    baseAllocation As AllocationResult,
    dayFunctionName As String,              ' fx "8:00"
    extraDaySlotsPerWeekday As Integer,     ' præcis 1 pr. anmodning
    maxOverHoursForPeriod As Integer        ' Med timer Per Periode = Target_Hours_In_Period() + Max_over_hours_in_period
)

        If weeks <= 0 Then Throw New ArgumentException("weeks must be > 0")

        ' Find blokmønsteret for dage/vagter (7 værdier Mon..Sun) for den valgte funktion
        Dim sp As SchedulerModuleV2.FunctionSpec = baseSpecs.FirstOrDefault(Function(s) s.Name.Equals(dayFunctionName, StringComparison.OrdinalIgnoreCase))
        ' The day function must exist with 7 counts, so a bad name throws before any allocation is
        ' changed.
        If sp Is Nothing Then Throw New ArgumentException($"Funktionen '{dayFunctionName}' findes ikke i specs.")
        If sp.MaxCountsPerWeekday Is Nothing OrElse sp.MaxCountsPerWeekday.Length <> 7 Then Throw New ArgumentException("MaxCountsPerWeekday skal have længde 7.")

        ' Runtime-tilstand pr. ansat
        Dim currentDaysByEmp As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)   ' nuværende timer
        Dim targetHoursInPeriodByEmp As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase) ' mål-timer i perioden
        Dim maxOverHoursByEmp As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase) ' kan være højere end target (vægtning!)

        ' Seed nuværende timer, mål-timer og max-timer pr. ansat
        For Each e In employees
            Dim existingBlocks As Integer = 0
            If baseAllocation.BlocksByEmployeeByFunction.ContainsKey(e.ID) Then existingBlocks = baseAllocation.BlocksByEmployeeByFunction(e.ID).Values.Sum()
            currentDaysByEmp(e.ID) = existingBlocks * 8

            ' Target TimerPerPeriode
            Dim targetHours = e.TargetHoursPerWeek * weeks

            targetHoursInPeriodByEmp(e.ID) = targetHours

            ' MaxOverHoursForPeriod
            maxOverHoursByEmp(e.ID) = targetHours + Math.Max(0, maxOverHoursForPeriod)

        Next

        ' ===== 2) Tilføj dage indtil Target er opfyldt =====
        ' Vælg altid den ansatte med størst manko i forhold til Target (og som har kompetence og under max)
        Dim slotsLeft As Integer = Math.Max(0, extraDaySlotsPerWeekday) * 5 * weeks
        While slotsLeft > 0
            Dim ranked = employees _
                                .Select(Function(e)
                                            Dim curHours = currentDaysByEmp(e.ID)
                                            Dim tgtHours = targetHoursInPeriodByEmp(e.ID)
                                            Return New With {.Emp = e, .Deficit = tgtHours - curHours, .Current = curHours}
                                        End Function) _
                                .OrderByDescending(Function(x) x.Deficit) _
                                .ToList()

            If ranked.Count = 0 Then Exit While

            Dim candidate = ranked _
                                .Where(Function(x)
                                           ' skal være kvalificeret
                                           Dim isEligibleForFunktion As Boolean = IsEligible(x.Emp, dayFunctionName)
                                           ' må ikke overskride max-hours for perioden
                                           Dim belowMaxHours As Boolean = (x.Current + 8) <= maxOverHoursByEmp(x.Emp.ID)
                                           ' 1) mankende i forhold til Target, eller 2) har endnu ikke opnået Max_over_hours_in_period
                                           Dim belowMaxOrMissing = (x.Deficit > 0) OrElse (x.Current < maxOverHoursByEmp(x.Emp.ID))

                                           Return (isEligibleForFunktion AndAlso belowMaxHours AndAlso belowMaxOrMissing)
                                       End Function) _
                                .FirstOrDefault()

            ' Slots still left when nobody qualifies are dropped.
            If candidate Is Nothing Then Exit While ' ingen kandidater tilbage

            ' +1 dag til dayFunctionName (andre funktioner rører vi ikke)
            baseAllocation.BlocksByEmployeeByFunction(candidate.Emp.ID)(dayFunctionName) += 1

            ' +8 timer til nuværende timer
            currentDaysByEmp(candidate.Emp.ID) += 8

            slotsLeft -= 1
        End While

    End Sub

End Module
