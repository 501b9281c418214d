Partial Public Module SchedulerModuleV3

#Region "Hovedfunktion"

    ''' <summary>
    ''' Beregner komplet Master Allocation Plan for alle vagttyper.
    ''' Kaldes EN gang per scheduler-periode, før individuel filling behandling.
    ''' </summary>
    Public Function ComputeMasterAllocationPlan(
    staff As List(Of EmployeeInfo),
    specs As List(Of FunctionSpec),
    weeks As Integer,
    fromDate As Integer) As MasterAllocationPlan

        ' Capture datoer direkte i dette scope (undgår closure-bug hvor parametre cachedes)
        Dim capturedFromDate As Integer = fromDate
        Dim capturedToDate As Integer

        Dim plan As New MasterAllocationPlan()
        Dim totalDays As Integer = weeks * 7


        Console.WriteLine(vbCrLf & "╔════════════════════════════════════════════════════════════════╗")
        Console.WriteLine("║ V3 FASE 1: BEREGNER MASTER ALLOCATION PLAN                    ║")
        Console.WriteLine("╚════════════════════════════════════════════════════════════════╝")

        Dim fairnessHistory As Dictionary(Of String, Dictionary(Of String, Integer))

        ' The end date is the last day of the period, inclusive: 4 weeks gives the start plus
        ' 27 days, in the same yyyyMMdd integer form as fromDate.
        capturedToDate = CInt(IntToDate(capturedFromDate).AddDays(weeks * 7 - 1).ToString("yyyyMMdd"))

        fairnessHistory = New Dictionary(Of String, Dictionary(Of String, Integer))()

        ' ════════════════════════════════════════════════════════
        ' V3 FAIRNESS: Hent FunctionAssigned data fra LoadPreScheduledShifts
        ' Data er allerede hentet via sammenlign() under LoadPreScheduledShifts
        ' ════════════════════════════════════════════════════════

        For Each emp As EmployeeInfo In staff
            If emp.FunctionAssigned IsNot Nothing AndAlso emp.FunctionAssigned.Count > 0 Then
                ' A new dictionary copies the counts, so later changes to FunctionAssigned do
                ' not alter the history used for bonuses. Employees with no history get no
                ' entry and never receive a bonus.
                fairnessHistory(emp.ID) = New Dictionary(Of String, Integer)(emp.FunctionAssigned)
                Console.WriteLine($"[V3 FAIRNESS] {emp.Name}: {emp.FunctionAssigned.Count} vagttyper allerede tildelt")
            End If
        Next
        Console.WriteLine($"[V3] Fairness data hentet fra {fairnessHistory.Count} medarbejdere (via LoadPreScheduledShifts)")

        ' ════════════════════════════════════════════════════════
        ' Beregn for hver vagttype
        ' ════════════════════════════════════════════════════════

        For Each spec In specs
            ' Inactive types get no entry in any plan dictionary.
            If Not spec.Activ Then Continue For

            Console.WriteLine(vbCrLf & $"═══ {spec.Name} ═══")
            Console.WriteLine($"  [DEBUG] spec.FunktionId = '{spec.FunktionId}'")

            ' TRIN 1: Beregn total behov (hele perioden - for korrekt fair kvota)
            ' Vi beregner alle dage for at fordele retfærdigt over hele perioden
            Dim totalShiftsNeeded As Integer = CalculateTotalShiftsNeeded(spec, weeks)
            ' Recorded before the zero check, so types needing no shifts still appear with 0.
            plan.TotalNeedPerShiftType(spec.ID) = totalShiftsNeeded
            Console.WriteLine($"  Total behov: {totalShiftsNeeded} vagter over {weeks} uger (alle dage for fair kvota)")

            If totalShiftsNeeded = 0 Then
                Console.WriteLine("  → Ingen vagter behøves, springer over")
                Continue For
            End If

            ' TRIN 2: Identificer kvalificerede medarbejdere
            Console.WriteLine($"  [DEBUG] Checking {staff.Count} employees for competency:")
            For Each emp In staff
                Dim empCompetency As Integer = emp.Competency(spec.Name)
                Dim cpCount As Integer = If(emp.CompetencyPeriods IsNot Nothing, emp.CompetencyPeriods.Count, 0)
                If cpCount > 0 Then
                    ' Vis FunktionId'er i CP records for at debugge
                    Dim cpFunktionIds As String = String.Join(",", emp.CompetencyPeriods.Select(Function(cp) cp.FunktionId).Distinct())
                    Console.WriteLine($"    {emp.Name}: Competency({spec.Name})={empCompetency}, ShouldSchedule={emp.ShouldSchedule}, TargetHours={emp.TargetHoursTotal}, CP.Count={cpCount}, FunktionIds=[{cpFunktionIds}]")
                Else
                    Console.WriteLine($"    {emp.Name}: Competency({spec.Name})={empCompetency}, ShouldSchedule={emp.ShouldSchedule}, TargetHours={emp.TargetHoursTotal}, CP.Count=0")
                End If
            Next
            ' Only staff marked for scheduling with competence above zero share the quota. The
            ' others get no quota, ratio or window entries for this type.
            Dim eligibleStaff As List(Of EmployeeInfo) = staff.Where(Function(e) e.ShouldSchedule AndAlso e.Competency(spec.Name) > 0).ToList()

            If eligibleStaff.Count = 0 Then
                plan.Warnings.Add($"ADVARSEL: Ingen medarbejdere kan tildeles {spec.Name}!")
                Console.WriteLine("  → ADVARSEL: Ingen medarbejdere med kompetence!")
                Continue For
            End If

            Console.WriteLine($"  Medarbejdere med kompetence: {eligibleStaff.Count}")

            ' TRIN 3: Beregn vægtet norm ratio (MasterPlan Kapitel 4.2)
            ' WeightedRatio = NormRatio × AvgWeight (vægtet norm)
            ' NormRatio = EmployeeTargetHours / MaxCompanyHours (FAST, uafhængig af kvalifikationer)
            ' AvgWeight = gennemsnitlig kompetencevægt over perioden
            Dim totalWeightedNorm As Decimal = 0
            Dim weightedRatios As New Dictionary(Of String, Decimal)

            For Each eligibleEmp In eligibleStaff
                ' 37 hours per week is the full-time norm: 148 target hours over 4 weeks gives
                ' 1.0, and 74 gives 0.5. Weeks is at least 1 here, since zero weeks yields
                ' zero need and the type is skipped above.
                Dim normRatio As Decimal = CDec(eligibleEmp.TargetHoursTotal) / CDec(37 * weeks)
                Dim avgWeight As Decimal = eligibleEmp.GetWeightedCompetencyForPeriod(spec.Name, capturedFromDate, capturedToDate)
                Dim ratio As Decimal = normRatio * avgWeight
                weightedRatios(eligibleEmp.ID) = ratio
                totalWeightedNorm += ratio
            Next

            ' TRIN 4: Beregn tilgængelighedsratio per medarbejder
            ' Men vi fordeler mellem DAGSNIVEAU (ikke weekend-niveau)
            Dim totalAvailability As Decimal = 0

            For Each eligibleEmp In eligibleStaff
                Dim availabilityRatio As Decimal

                ' Weekend pair-shifts har speciel cascade-logik pga. Lør+Søn-blokke
                If spec.PairShift Then
                    availabilityRatio = CalculateAvailabilityRatio_Weekend(eligibleEmp, spec, weeks)
                Else
                    availabilityRatio = CalculateAvailabilityRatio_Individual(eligibleEmp, spec, weeks)
                End If

                ' Ratios are nested by employee, then type, since one employee can be eligible
                ' for several types.
                If Not plan.AvailabilityRatios.ContainsKey(eligibleEmp.ID) Then
                    plan.AvailabilityRatios(eligibleEmp.ID) = New Dictionary(Of String, Decimal)
                End If
                plan.AvailabilityRatios(eligibleEmp.ID)(spec.ID) = availabilityRatio

                ' Vægt vægtet norm med tilgængelighed
                weightedRatios(eligibleEmp.ID) *= availabilityRatio
                ' The running total sums the final weights (norm × competence × availability),
                ' not availability alone. It is the denominator for every employee's share
                ' below.
                totalAvailability += weightedRatios(eligibleEmp.ID)
            Next

            ' TRIN 5: Beregn kvoter baseret på individuelle dage
            Dim totalCapacity As Integer = 0

            For Each eligibleEmp In eligibleStaff
                Dim quota As Integer = 0
                Dim rawQuota As Double = 0

                ' When all weights are zero, every eligible employee keeps quota 0 and raw
                ' quota 0 before any history bonus.
                If totalAvailability > 0 Then
                    ' Beregn kvote baseret på totalt behov over hele perioden
                    ' Dette sikrer at alle får en kvote fra start, og behovet er fuldt dækket
                    Dim empRatio = weightedRatios(eligibleEmp.ID) / totalAvailability
                    rawQuota = CDbl(empRatio * totalShiftsNeeded)
                    ' Math.Round on a Decimal rounds halves to even, so 2.5 becomes 2 and 3.5
                    ' becomes 4. The summed rounded quotas can therefore miss the need in
                    ' either direction, which step 7 corrects.
                    quota = CInt(Math.Round(empRatio * totalShiftsNeeded))
                End If

                ' Gem RawQuota til visualisering (UI.RawQuota)
                If Not plan.RawQuotas.ContainsKey(eligibleEmp.ID) Then
                    plan.RawQuotas(eligibleEmp.ID) = New Dictionary(Of String, Double)
                End If
                ' The raw quota is the unrounded proportional share, taken before the history
                ' bonus and rounding.
                plan.RawQuotas(eligibleEmp.ID)(spec.ID) = rawQuota

                ' ════════════════════════════════════════════════════════
                ' V3 FAIRNESS: Historisk kvote bonus (MasterPlan Kapitel 14)
                ' ════════════════════════════════════════════════════════

                If fairnessHistory.ContainsKey(eligibleEmp.ID) AndAlso
                   fairnessHistory(eligibleEmp.ID).ContainsKey(spec.ID) Then

                    Dim historiskQuota As Integer = fairnessHistory(eligibleEmp.ID)(spec.ID)
                    ' The average covers every employee whose history holds this type,
                    ' eligible or not. It is the same value for every employee in this loop.
                    Dim groupAverage As Decimal = CalculateHistoricalAverage(spec.ID, fairnessHistory)

                    If historiskQuota < groupAverage Then
                        ' The bonus is a fifth of the gap to the group average, rounded up:
                        ' average 10 and history 4 gives ceiling(1.2) = 2. It is added on top
                        ' of the proportional share, so any bonus pushes the total above the
                        ' need, and step 7 then trims the largest quotas.
                        Dim shortfall As Integer = CInt(Math.Ceiling((groupAverage - historiskQuota) * 0.2D))
                        quota += shortfall
                        Console.WriteLine($"    {eligibleEmp.Name}: Historisk bonus +{shortfall} (fik {historiskQuota}, gns={groupAverage:F1})")
                    End If
                End If

                ' Gem kvote
                If Not plan.Quotas.ContainsKey(eligibleEmp.ID) Then
                    plan.Quotas(eligibleEmp.ID) = New Dictionary(Of String, Integer)
                End If
                plan.Quotas(eligibleEmp.ID)(spec.ID) = quota

                totalCapacity += quota

                ' ROOT CAUSE FIX: Opdater EmployeeInfo.FunctionQuota med V3-beregnet kvote
                eligibleEmp.FunctionQuota(spec.ID) = quota
            Next

            ' This total is taken before redistribution, while the shortfall warning below
            ' compares against the redistributed quotas.
            plan.TotalCapacityPerShiftType(spec.ID) = totalCapacity

            ' TRIN 6: Udskriv fordelingsdetaljer til log (MasterPlan Kapitel 4.2)
            Console.WriteLine()
            Console.WriteLine($"  ═══ VÆGTET FORDELING: {spec.Name} ═══")
            Console.WriteLine($"  {"Medarbejder",-25} {"NormRatio",10} {"Procent",10} {"Weight",10} {"RawQuota",10} {"Kvota",6}")

            WriteToLogFile("")
            WriteToLogFile($"  ═══ VÆGTET FORDELING: {spec.Name} ═══")
            WriteToLogFile($"  {"Medarbejder",-25} {"NormRatio",10} {"Procent",10} {"Weight",10} {"RawQuota",10} {"Kvota",6}")
            For Each eligibleEmp In eligibleStaff
                Dim normRatio As Decimal = CDec(eligibleEmp.TargetHoursTotal) / CDec(37 * weeks)
                Dim avgWeight As Double = eligibleEmp.GetWeightedCompetencyForPeriod(spec.Name, capturedFromDate, capturedToDate)
                ' The Weight column shows the final weight after availability, while the
                ' Procent column shows the competence weight.
                Dim weight As Double = CDbl(weightedRatios(eligibleEmp.ID))
                Dim rawQ As Double = If(plan.RawQuotas.ContainsKey(eligibleEmp.ID) AndAlso plan.RawQuotas(eligibleEmp.ID).ContainsKey(spec.ID), plan.RawQuotas(eligibleEmp.ID)(spec.ID), 0.0)
                Dim k As Integer = If(plan.Quotas.ContainsKey(eligibleEmp.ID) AndAlso plan.Quotas(eligibleEmp.ID).ContainsKey(spec.ID), plan.Quotas(eligibleEmp.ID)(spec.ID), 0)
                Console.WriteLine($"  {eligibleEmp.Name,-25} {normRatio,10:F2} {avgWeight,10:F1} {weight,10:F2} {rawQ,10:F2} {k,6}")
                WriteToLogFile($"  {eligibleEmp.Name,-25} {normRatio,10:F2} {avgWeight,10:F1} {weight,10:F2} {rawQ,10:F2} {k,6}")
            Next

            Console.WriteLine($"  Total behov: {totalShiftsNeeded}, Kvoter tildelt: {totalCapacity}")
            WriteToLogFile($"  Total behov: {totalShiftsNeeded}, Kvoter tildelt: {totalCapacity}")

            ' TRIN 7: Afrundingseffekt - omfordel hvis nødvendigt
            If totalCapacity <> totalShiftsNeeded Then
                ' A positive difference means the quotas fall short of the need, and a
                ' negative one means they exceed it. Redistribution runs before the spreading
                ' windows are built, so the windows follow the corrected quotas.
                Dim difference As Integer = totalShiftsNeeded - totalCapacity
                Console.WriteLine($"  → Afrundingsforskel: {difference} (behov={totalShiftsNeeded}, tildelt={totalCapacity})")

                ' Omfordel forskellen
                RedistributeQuotaDifference(eligibleStaff, spec, difference, plan)
            End If

            ' TRIN 8: Beregn spredningsvinduer
            GenerateSpreadingWindows(eligibleStaff, spec, weeks, plan)

            ' Advar hvis kapacitet < behov
            Dim finalCapacity As Integer = eligibleStaff.Sum(Function(e) plan.Quotas(e.ID)(spec.ID))
            If finalCapacity < totalShiftsNeeded Then
                ' finalCapacity sums the quotas after redistribution, so this warning
                ' reflects only the shortfall that remains after correction.
                Dim warning As String = $"ADVARSEL: {spec.Name} - Kapacitet ({finalCapacity}) < Behov ({totalShiftsNeeded}). Mangler {totalShiftsNeeded - finalCapacity} vagter."
                plan.Warnings.Add(warning)
                Console.WriteLine($"  ⚠️ {warning}")
            End If

        Next

        ' Udskriv advarsler
        If plan.Warnings.Count > 0 Then
            Console.WriteLine(vbCrLf & "═══ ADVARSLER ═══")
            For Each warning In plan.Warnings
                Console.WriteLine($"  ⚠️ {warning}")
            Next
        End If

        Console.WriteLine(vbCrLf & "═══ MASTER ALLOCATION PLAN FÆRDIG ═══")

        Return plan
    End Function

#End Region

#Region "Tilgængelighedsberegning"

    ''' <summary>
    ''' WEEKEND PAIR-SHIFTS: For hver weekend (Lør+Søn sammen), find hvor stor
    ''' en del af weekenderne medarbejderen rent faktisk kan arbejde.
    ''' 
    ''' - Weekender hvor medarbejderen ikke er ansat på nogen af dagene tæller ikke med
    ''' - Weekender hvor BEGGE dage er blokerede af præferencer trækkes fra
    ''' - Med WeekendBlockBeforeAfter > 0 divideres de mulige weekender med (1 + WeekendBlockBeforeAfter)
    ''' </summary>
    Private Function CalculateAvailabilityRatio_Weekend(
    emp As EmployeeInfo,
    spec As FunctionSpec,
    weeks As Integer) As Decimal

        Dim weekendsAvailable As Integer = 0
        Dim weekendsBlockedBoth As Integer = 0

        For weekendIndex As Integer = 0 To weeks - 1
            ' Offsets assume day 0 of the period has weekday index 0, so indexes 5 and 6 are
            ' the Saturday and Sunday of each week.
            Dim lordDayOffset As Integer = weekendIndex * 7 + 5  ' Lørdag (DayOfWeek=5)
            Dim sundDayOffset As Integer = weekendIndex * 7 + 6  ' Søndag (DayOfWeek=6)

            ' Er medarbejderen ansat på MINDST én dag i weekenden?
            If IsEmployedOnDay(emp, lordDayOffset) OrElse IsEmployedOnDay(emp, sundDayOffset) Then
                ' A weekend counts if the employee is employed on either day. It is lost only
                ' when both days are blocked.
                weekendsAvailable += 1

                ' Tjek om BEGGE dage i weekenden er blokerede
                Dim lordBlocked As Boolean = IsBlockedByPreferences(emp, lordDayOffset, spec, False)
                Dim sundBlocked As Boolean = IsBlockedByPreferences(emp, sundDayOffset, spec, False)

                If lordBlocked AndAlso sundBlocked Then
                    weekendsBlockedBoth += 1
                End If
            End If
        Next

        ' Weekender der reelt kan passes
        Dim adjustedWeekends As Integer = weekendsAvailable - weekendsBlockedBoth

        ' Beregn effektive weekender
        ' V3: Årsagsbaseret cascade (WeekendBlockBeforeAfter)
        Dim estimatedDays As Decimal
        ' A zero or negative setting leaves the possible weekends unchanged. Example: 10
        ' employed weekends, 2 of them fully blocked, with setting 1, gives 8 / 2 = 4, so the
        ' ratio is 4 / 10 = 0.4. An employee never employed on a weekend gets 0.
        If WeekendBlockBeforeAfter > 0 Then
            ' Cascade ON: mulige weekender deles med (1 + cascade)
            ' Eksempel: CASCADE=1 → halvdelen af de mulige weekender
            estimatedDays = CDec(adjustedWeekends) / (1D + WeekendBlockBeforeAfter)
        Else
            ' Cascade OFF: tab = kun blokerede weekender
            estimatedDays = adjustedWeekends
        End If

        ' Ratio = faktisk mulige / totale weekender
        ' Vi bruger weekender (ikke dage) som denominator for konsistens med kvoteberegning
        Dim ratio As Decimal = If(weekendsAvailable > 0,
                                   estimatedDays / weekendsAvailable,
                                   0D)

        If EnableDebugLogging Then
            Console.WriteLine($"    [AVAIL-WEEKEND] {emp.Name}: {adjustedWeekends}/{weekendsAvailable} weekender, " &
                          $"cascade={WeekendBlockBeforeAfter}, est={estimatedDays:F1}, ratio={ratio:P0}")
        End If

        Return ratio
    End Function

    ''' <summary>
    ''' INDIVIDUELLE VAGTTYPER (ikke pair-shifts): Simpel per-dag ratio.
    ''' Hvor stor en del af de valgte ugedage kan medarbejderen rent faktisk?
    '''
    ''' For hver valgt ugedag i hele perioden:
    ''' - Er medarbejderen ansat? Ellers skip.
    ''' - Er medarbejderen blokeret af præferencer? Så tælles dagen som blokeret.
    ''' → Beregn ratio = mulige / total ansatte valgte dage
    ''' </summary>
    Private Function CalculateAvailabilityRatio_Individual(
    emp As EmployeeInfo,
    spec As FunctionSpec,
    weeks As Integer) As Decimal

        Dim totalDays As Integer = weeks * 7
        Dim totalAvailable As Integer = 0
        Dim totalBlocked As Integer = 0

        For dayOffset As Integer = 0 To totalDays - 1
            DOW(dayOffset)
            ' With a 7-entry array this is the weekday within each week. A shorter array
            ' cycles over the period, and a missing array leaves every day unselected, so the
            ' ratio is 0.
            Dim dayOfWeek As Integer = dayOffset Mod (If(spec.MinCountsPerWeekday?.Length, 7))

            ' Er denne ugedag valgt i specifikationen?
            Dim isSelectedDay As Boolean = False
            If spec.MinCountsPerWeekday IsNot Nothing AndAlso dayOfWeek < spec.MinCountsPerWeekday.Length Then
                isSelectedDay = spec.MinCountsPerWeekday(dayOfWeek) > 0
            End If

            If Not isSelectedDay Then Continue For

            ' Kan medarbejderen arbejde? (ansat + ikke blokeret)
            If IsEmployedOnDay(emp, dayOffset) Then
                totalAvailable += 1

                ' Er dagen reelt mulig? Tjek præferencer
                If IsBlockedByPreferences(emp, dayOffset, spec, False) Then
                    totalBlocked += 1
                End If
            End If
        Next

        ' Example: 12 selected days while employed, 3 of them blocked, gives 9 / 12 = 0.75.
        ' Days outside employment count toward neither total.
        Dim real_possible As Integer = totalAvailable - totalBlocked
        Dim ratio As Decimal = If(totalAvailable > 0,
                              CDec(real_possible) / CDec(totalAvailable),
                              0D)

        If EnableDebugLogging Then
            Console.WriteLine($"    [AVAIL-INDIVIDUAL] {emp.Name}: {real_possible}/{totalAvailable} dage, ratio={ratio:P0}")
        End If

        Return ratio
    End Function


#End Region

#Region "Kvotefordeling"

    ''' <summary>
    ''' Beregner samlet antal VAGTER der kræves for en vagttype.
    ''' Summerer alle dage i perioden for at finde totalt behov.
    ''' Bruges for korrekt fair kvota beregning - beregnes over hele perioden, ikke per uge.
    ''' </summary>
    Private Function CalculateTotalShiftsNeeded(
    spec As FunctionSpec,
    weeks As Integer) As Integer

        Dim totalShiftsNeeded As Integer = 0

        If spec.MinCountsPerWeekday Is Nothing Then Return 0

        For weekIndex As Integer = 0 To weeks - 1
            For dayOfWeek As Integer = 0 To 6
                Dim absoluteDay As Integer = weekIndex * 7 + dayOfWeek
                ' The array cycles by absolute day, so with 7 entries each week repeats it:
                ' [2,2,2,2,2,1,1] over 4 weeks gives 48. The array must not be empty, since
                ' Mod by a zero length throws.
                Dim dayIndex As Integer = absoluteDay Mod spec.MinCountsPerWeekday.Length

                If dayIndex < spec.MinCountsPerWeekday.Length Then
                    totalShiftsNeeded += spec.MinCountsPerWeekday(dayIndex)
                End If
            Next
        Next

        Return totalShiftsNeeded
    End Function

    ''' <summary>
    ''' Beregner samlet antal AFGRÆNSNINGER (blokke) der kræves for en vagttype.
    ''' Bruges til master plan beregning - planlægger hvor mange blokke (ikke vagter).
    ''' 
    ''' Med DayGroups: behov = summen af maksimum-behovet i hver dayGroup for HVER uge i perioden.
    ''' Uden DayGroups: behov = max(Lør, Søn) for HVER uge i perioden.
    ''' </summary>
    Private Function CalculateTotalBlocksNeeded(
    spec As FunctionSpec,
    weeks As Integer) As Integer

        Dim totalBlocksNeeded As Integer = 0

        If spec.MinCountsPerWeekday Is Nothing Then Return 0

        For weekIndex As Integer = 0 To weeks - 1
            ' Brug DayGroups hvis tilgængelig (per-ugedag vagttyper)
            ' InitiateDayGroups() splitter fx VagttypeTilknytning (kun Lør) i dayGroup={5}
            If spec.DayGroups IsNot Nothing AndAlso spec.DayGroups.Length > 0 Then
                ' For hver dayGroup (eller blok), beregn behov
                ' Eksempel: VagttypeTilknytning -> DayGroups={{5}}, MinCountsPerWeekday[5]=1
                ' DayGroups viser: Kun Lør (5) er gyldig, behov er 1
                For Each dayGroup As Integer() In spec.DayGroups
                    ' For hver dayGroup (blok), brug MAKSIMUM behovet
                    ' Eksempel: {5,6} med [1,1] → max(1,1) = 1 (du trænger kun 1 pair-shift!)
                    Dim groupBehov As Integer = dayGroup.Max(
                    Function(d As Integer) As Integer
                        ' Each group needs as many blocks as its busiest day: group {5,6} with
                        ' counts 1 and 2 needs 2 per week.
                        Dim dayIndex As Integer = d Mod spec.MinCountsPerWeekday.Length
                        Return If(dayIndex < spec.MinCountsPerWeekday.Length, spec.MinCountsPerWeekday(dayIndex), 0)
                    End Function)

                    totalBlocksNeeded += groupBehov
                Next
            Else
                ' Fallback: For vagttyper uden DayGroups, brug den høje-behov dag per uge
                ' Tager højeste behov af Lør og Søn som intervals-behovet
                Dim lordIdx As Integer = 5 Mod spec.MinCountsPerWeekday.Length
                ' Without DayGroups, every week adds the larger of the Saturday and Sunday
                ' counts, treating the weekend as one block.
                Dim sundIdx As Integer = 6 Mod spec.MinCountsPerWeekday.Length
                totalBlocksNeeded += Math.Max(spec.MinCountsPerWeekday(lordIdx),
                                             spec.MinCountsPerWeekday(sundIdx))
            End If
        Next

        Return totalBlocksNeeded
    End Function

    ''' <summary>
    ''' Omfordeler rundingsforskel til medarbejderne.
    ''' Hvis difference > 0: flere skal have nogle ekstra
    ''' Hvis difference < 0: nogle skal miste nogle
    ''' </summary>
    Private Sub RedistributeQuotaDifference(
    eligibleStaff As List(Of EmployeeInfo),
    spec As FunctionSpec,
    difference As Integer,
    plan As MasterAllocationPlan)

        ' Every eligible employee must already hold a quota for this type, since the sort
        ' reads it without a check. Step 5 stores one for each.
        If difference = 0 Then Exit Sub

        ' Sortér descending, derefter efter ID
        Dim sortedStaff As List(Of EmployeeInfo) = eligibleStaff _
            .OrderByDescending(Function(e) CDec(plan.Quotas(e.ID)(spec.ID))) _
            .ThenBy(Function(e) e.ID) _
            .ToList()

        ' Each employee moves by one unit at most, largest quotas first with ties broken by
        ' ID. A difference larger than the eligible count is therefore only partly applied.
        Dim remaining As Integer = Math.Abs(difference)
        Dim adjustment As Integer = If(difference > 0, 1, -1)

        For Each emp In sortedStaff
            If remaining <= 0 Then Exit For

            If plan.Quotas.ContainsKey(emp.ID) AndAlso plan.Quotas(emp.ID).ContainsKey(spec.ID) Then
                Dim currentQuota As Integer = plan.Quotas(emp.ID)(spec.ID)
                ' Quotas never go below zero, and a quota already at zero still uses up one
                ' unit of the difference.
                Dim newQuota As Integer = Math.Max(0, currentQuota + adjustment)
                plan.Quotas(emp.ID)(spec.ID) = newQuota

                ' ROOT CAUSE FIX: Sync EmployeeInfo.FunctionQuota efter omfordeling
                emp.FunctionQuota(spec.ID) = newQuota

                remaining -= 1
            End If
        Next
    End Sub


    ''' <summary>
    ''' Beregner historisk gennemsnit for en vagttype på tværs af medarbejdere.
    ''' Bruges til at finde hvem der er under gennemsnittet og få en "bonus"-kvote.
    ''' </summary>
    Private Function CalculateHistoricalAverage(
    vagttypeId As String,
    historiskData As Dictionary(Of String, Dictionary(Of String, Integer))) As Decimal

        Dim total As Integer = 0
        Dim count As Integer = 0

        For Each empData In historiskData.Values
            If empData.ContainsKey(vagttypeId) Then
                total += empData(vagttypeId)
                count += 1
            End If
        Next

        ' Returns 0 when nobody has history for the type, so no one is below the average and
        ' no bonus is given. Example: histories 2, 4 and 9 give 5.
        If count <= 0 Then Return 0
        Return CDec(total) / CDec(count)
    End Function


#End Region

#Region "Spredningsvinduer"

    ''' <summary>
    ''' Genererer spredningsvinduer for hver medarbejder der burde få denne vagttype.
    ''' Vinduet fortæller fase 2 hvornår den individuelle fylls-manager skal lede efter vagter.
    ''' </summary>
    Private Sub GenerateSpreadingWindows(
    eligibleStaff As List(Of EmployeeInfo),
    spec As FunctionSpec,
    weeks As Integer,
    plan As MasterAllocationPlan)

        Dim totalDays As Integer = weeks * 7

        For Each emp In eligibleStaff
            If Not plan.Quotas.ContainsKey(emp.ID) OrElse Not plan.Quotas(emp.ID).ContainsKey(spec.ID) Then Continue For

            Dim empQuota As Integer = plan.Quotas(emp.ID)(spec.ID)
            ' Employees with zero quota get no windows for this type.
            If empQuota <= 0 Then Continue For

            ' For pair-shifts (Lør+Søn): spredning baseres på uger
            ' For individuelle shifts: spredning baseres på dage
            Dim windowSize As Integer
            ' Example: 8 weeks and quota 3 give floor(8 / 3 × 7) = 18 days. The day-based
            ' branch gives floor(56 / 3) = 18 as well.
            If spec.PairShift Then
                ' Weekend-spredning: 1 weekend per (uger / kvote) intervaller
                windowSize = CInt(Math.Floor((CDec(weeks) / empQuota) * 7))  ' Konverter til dage
            Else
                windowSize = CInt(Math.Floor(CDec(totalDays) / empQuota))
            End If
            ' A quota above the number of days would give width 0. The floor of 1 keeps each
            ' window at least one day long.
            windowSize = Math.Max(1, windowSize)

            Dim windows As New List(Of SpredningsVindue)
            Dim currentStart As Integer = 0

            ' Windows are contiguous from day 0 and do not overlap. Flooring leaves trailing
            ' days uncovered: 3 windows of 18 days cover days 0–53 of 56. When the quota
            ' exceeds the days, windows stop at the period end, so fewer windows than the
            ' quota are made.
            For quotaSlot As Integer = 0 To empQuota - 1
                If currentStart >= totalDays Then Exit For

                Dim currentEnd As Integer = Math.Min(currentStart + windowSize - 1, totalDays - 1)
                windows.Add(New SpredningsVindue(quotaSlot, currentStart, currentEnd))
                currentStart = currentEnd + 1
            Next

            ' Gem vinduer
            If Not plan.SpreadingWindows.ContainsKey(emp.ID) Then
                plan.SpreadingWindows(emp.ID) = New Dictionary(Of String, List(Of SpredningsVindue))
            End If
            plan.SpreadingWindows(emp.ID)(spec.ID) = windows

            If EnableDebugLogging AndAlso windows.Count > 0 Then
                Console.WriteLine($"    {emp.Name}: {windows.Count} vinduer à {windowSize} dage")
            End If
        Next
    End Sub

#End Region

End Module
