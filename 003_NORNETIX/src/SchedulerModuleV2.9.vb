' Works out which competency level of a function spec still needs staff, and how many staff those
' levels can absorb. It also brings in employees imported from other week plans. GetImportSources
' reads source plan and column pairs. LoadImportAvailability turns cells naming an employee into
' yyyymmdd dates in ImportAvailableDays, and ClearImportUnavailableShifts then wipes shift data on
' every other day, so Load must run first. AssignImportedEmployeesToShifts maps each remaining
' pre-scheduled code to a spec through FindMatchingSpecForCode and writes the spec ID into
' ScheduleVagtID.
Partial Public Module SchedulerModuleV2


    ''' <summary>
    ''' Returns 0 when the spec has no level requirements. Otherwise it returns the index of the
    ''' first requirement, in list order, that still has open slots and at least one fitting
    ''' employee, or -1 when every level is either full or has no candidate.
    ''' </summary>
    Public Function GetRequiredCompetencyLevel(spec As FunctionSpec,
                                            eligibleStaff As List(Of EmployeeInfo),
                                            dayIdx As Integer) As Integer
        ' Hvis specen ikke har koeskrav, returner 0

        If spec.CompetencyLevelRequirements Is Nothing OrElse spec.CompetencyLevelRequirements.Count = 0 Then
            Return 0
        End If

        ' KRITISK: Tæl hvor mange der allerede er tildelt hver kompetenceniveau
        ' SCHEDULED = specens ID (ikke plan-kode som "D")
        Dim assignedCounts(spec.CompetencyLevelRequirements.Count - 1) As Integer

        ' Counts occupied slots. An employee counts only when ScheduleVagtID for this day already
        ' holds this spec's ID, and is placed at the level GetBestCompetencyLevelMatch gives them;
        ' results outside the array are dropped.
        For Each emp In eligibleStaff
            If emp.ScheduleVagtID.ContainsKey(dayIdx) AndAlso
           emp.ScheduleVagtID(dayIdx) = spec.ID Then

                ' Find spec-niveau de allerede bruger
                Dim existingSpecLevel = GetBestCompetencyLevelMatch(emp, spec, dayIdx)

                If existingSpecLevel >= 0 AndAlso existingSpecLevel < assignedCounts.Length Then
                    assignedCounts(existingSpecLevel) += 1
                End If
            End If
        Next

        ' Find FØRSTE spec-niveau med plads (laveste niveau først - MindsteKompetence)
        For lvl = 0 To spec.CompetencyLevelRequirements.Count - 1
            Dim req = spec.CompetencyLevelRequirements(lvl)

            Console.WriteLine($"[DEBUG] Tjekker niveau {lvl} ({req.CompetencyId}): " &
                         $"assignedCounts={assignedCounts(lvl)}, RequiredCount={req.RequiredCount}")

            ' Example: RequiredCount 1 and 2 with assigned counts 1 and 0 skips level 0 as full
            ' and tests level 1. In strict mode only an employee whose best match is exactly 1
            ' makes it return 1; with fallback, anyone matching at 0 or 1 does.
            If assignedCounts(lvl) < req.RequiredCount Then
                ' Denne spec-niveau har ledig plads - check om nogen PRÆCIS har dette niveau
                Dim candidatesAtNiveau As New List(Of String)

                ' Candidates are drawn from all of eligibleStaff, including those already counted
                ' as assigned above; the list only feeds the debug line and the non-empty test.
                For Each emp In eligibleStaff
                    Dim bestMatch = GetBestCompetencyLevelMatch(emp, spec, dayIdx)

                    ' Hvis AllowCompetencyFallback = true: Accepter medarbejdere FRA dette niveau eller lavere niveauer
                    If spec.AllowCompetencyFallback Then
                        ' Tjek om medarbejderen kan fylde denne spec-niveau
                        ' (enten præcis match ELLER lavere niveau)
                        If bestMatch >= 0 AndAlso bestMatch <= lvl Then
                            ' Medarbejderen kan fylde dette niveau
                            candidatesAtNiveau.Add($"{emp.Name}(niveau {bestMatch})")
                        End If
                    Else
                        ' STRIKT: Kun medarbejdere med PRÆCIS dette niveau for denne spec
                        If bestMatch = lvl Then
                            candidatesAtNiveau.Add($"{emp.Name}(niveau {bestMatch})")
                        End If
                    End If
                Next

                Console.WriteLine($"[DEBUG] Niveau {lvl}: Fandt {candidatesAtNiveau.Count} kandidater: {String.Join(", ", candidatesAtNiveau)}")

                ' Hvis vi fandt kandidater, returner dette niveau
                If candidatesAtNiveau.Count > 0 Then
                    ' An unfilled level with nobody fitting is skipped rather than returned, so a
                    ' later level can be chosen while an earlier one stays short.
                    Return lvl
                Else
                    Console.WriteLine($"[DEBUG] Niveau {lvl} ({req.CompetencyId}): Ingen tilgængelige - springer over til næste niveau")
                End If
            Else
                Console.WriteLine($"[DEBUG] Niveau {lvl}: Allerede fyldt (assigned={assignedCounts(lvl)} >= required={req.RequiredCount})")
            End If
        Next

        ' Alle huller er fyldt
        Return -1
    End Function

    ''' <summary>
    ''' Caps originalNeeded at the number of staff the level requirements can actually absorb on
    ''' this day. It fills levels in list order and lets surplus from earlier levels cover a later
    ''' level's shortfall.
    ''' </summary>
    Private Function GetMaxAssignableWithCompetencies(spec As FunctionSpec,
                                                    eligibleStaff As List(Of EmployeeInfo),
                                                    dayIdx As Integer,
                                                    originalNeeded As Integer) As Integer
        ' Hvis specen ikke har koeskrav, returner original
        If spec.CompetencyLevelRequirements Is Nothing OrElse spec.CompetencyLevelRequirements.Count = 0 Then
            Return originalNeeded
        End If

        ' Tæl antal medarbejdere per kompetenceniveau
        Dim countsByCompetency(spec.CompetencyLevelRequirements.Count - 1) As Integer

        For Each emp In eligibleStaff
            ' Only employees whose plan for the day is "-", empty or TentativeBF count as free,
            ' and each free employee is tallied once at their best-matching level.
            If emp.Schedule(dayIdx) = "-" OrElse emp.Schedule(dayIdx) = "" OrElse emp.Schedule(dayIdx) = TentativeBF Then
                Dim bestMatch = GetBestCompetencyLevelMatch(emp, spec, dayIdx)
                If bestMatch >= 0 AndAlso bestMatch < countsByCompetency.Length Then
                    countsByCompetency(bestMatch) += 1
                End If
            End If
        Next

        ' Beregn hvor mange vi kan få - start med laveste niveau først
        Dim totalAvailable As Integer = 0

        For lvl = 0 To spec.CompetencyLevelRequirements.Count - 1
            Dim req = spec.CompetencyLevelRequirements(lvl)

            ' Hvor mange kan dette niveau fylde?
            Dim canFill As Integer = req.RequiredCount

            ' Example: RequiredCount 2 and 1 with free counts 3 and 0. Level 0 takes 2 and leaves
            ' 1; level 1 has none of its own, then borrows the 1 left at level 0, so
            ' totalAvailable is 3 before the cap.
            If countsByCompetency(lvl) >= canFill Then
                ' Dette niveau kan fyldes
                totalAvailable += canFill
                countsByCompetency(lvl) -= canFill
            Else
                ' Dette niveau kan kun delvist fyldes
                totalAvailable += countsByCompetency(lvl)
                ' Altså fra dette niveau kan vi kun tage countsByCompetency(lvl)
                ' Resten må fyldes fra andre niveauer

                ' Check om vi kan få fra de tidligere niveauer
                Dim remainingNeeded As Integer = canFill - countsByCompetency(lvl)
                ' A level's own staff are used up here. Leftovers only flow forward to later
                ' levels, because the borrow loop looks only at lower indexes.
                countsByCompetency(lvl) = 0

                For tmpLvl = 0 To lvl - 1
                    If countsByCompetency(tmpLvl) > 0 AndAlso remainingNeeded > 0 Then
                        Dim toTake As Integer = Math.Min(countsByCompetency(tmpLvl), remainingNeeded)
                        totalAvailable += toTake
                        countsByCompetency(tmpLvl) -= toTake
                        remainingNeeded -= toTake
                    End If
                Next
            End If
        Next

        ' With originalNeeded 2 the example above returns 2. A level never contributes more than
        ' its RequiredCount, however many staff are free.
        Return Math.Min(totalAvailable, originalNeeded)
    End Function

    ''' <summary>
    ''' Reads the import source pairs configured for this plan, with each row's Hent as Item1 and
    ''' Hent1 as Item2; rows where either is NULL or empty are filtered out in the SQL itself.
    ''' </summary>
    Public Function GetImportSources(plannr As String) As List(Of Tuple(Of String, String))
        Dim result As New List(Of Tuple(Of String, String))()

        Dim fromStr As String = "SELECT Hent, Hent1 FROM Ugeplanadmin " &
                            "WHERE Lnogle = @Lokalnogle AND Aplan = @Plannr " &
                            "AND Hent IS NOT NULL AND Hent <> '' " &
                            "AND Hent1 IS NOT NULL AND Hent1 <> ''"

        Dim paramss(1) As SqlClient.SqlParameter
        paramss(0) = New SqlClient.SqlParameter("@Lokalnogle", ParameterGrouddata.Lokalnogle)
        paramss(1) = New SqlClient.SqlParameter("@Plannr", plannr)

        ' Any database error is logged and swallowed, so callers get an empty list and treat it
        ' the same as having no configured sources.
        Try
            Dim dataSetc = SQL_conV2(fromStr, "ImportSources", "GetImportSources", paramss, False, True, "", "")
            If dataSetc IsNot Nothing AndAlso dataSetc.Tables("ImportSources") IsNot Nothing AndAlso dataSetc.Tables("ImportSources").Rows.Count > 0 Then
                For Each dr As DataRow In dataSetc.Tables("ImportSources").Rows
                    result.Add(Tuple.Create(dr("Hent").ToString(), dr("Hent1").ToString()))
                Next
            End If
        Catch ex As Exception
            Console.WriteLine($"[IMPORT ERROR] Kunne ikke hente import-kilder: {ex.Message}")
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Beregner slutdato fra start-dato og antal uger
    ''' </summary>
    Private Function CalculateEndDate(fromDate As Integer, weeks As Integer) As Integer
        ' fromDate is read as a yyyymmdd integer, split by integer division and Mod; an impossible
        ' month or day makes the DateTime constructor throw.
        Dim startDate As New DateTime(fromDate \ 10000, (fromDate \ 100) Mod 100, fromDate Mod 100)
        ' Subtracting one day makes the end inclusive: weeks=2 adds 13 days, so the range spans
        ' exactly 14 dates under the dato <= @ToDate filter.
        Dim endDate As DateTime = startDate.AddDays(weeks * 7 - 1)
        ' Packs the result back into yyyymmdd so it compares directly with the integer dato
        ' column.
        Return endDate.Year * 10000 + endDate.Month * 100 + endDate.Day
    End Function

    ''' <summary>
    ''' Adds to ImportAvailableDays, for imported employees only, each yyyymmdd date on which any
    ''' source plan column names them; it only adds dates and never removes earlier ones.
    ''' </summary>
    Public Sub LoadImportAvailability(staff As List(Of EmployeeInfo), plannr As String,
                                    fromDate As Integer, weeks As Integer)
        ' Brug import-kilderne fra Ugeplanadmin til at markere hvilke dage importerede medarbejdere kan bruges

        ' Filtrer til kun importerede medarbejdere
        Dim importedStaff = staff.Where(Function(e) e.IsImportedEmployee).ToList()

        If importedStaff.Count = 0 Then
            Console.WriteLine("[IMPORT] Ingen importerede medarbejdere at tjekke")
            Return
        End If

        ' Hent import-kilder fra Ugeplanadmin
        Dim importSources = GetImportSources(plannr)

        ' With no sources nothing is added, so a following ClearImportUnavailableShifts clears
        ' every day of the range for imported staff.
        If importSources.Count = 0 Then
            Console.WriteLine("[IMPORT] Ingen import-funktioner fundet i Ugeplanadmin")
            Return
        End If

        Console.WriteLine($"[IMPORT] Tjekker {importedStaff.Count} importerede medarbejdere mod {importSources.Count} import-kilder")

        ' Beregn slutdato fra fromDate og weeks
        Dim endDate As Integer = CalculateEndDate(fromDate, weeks)

        For Each source In importSources
            Dim sourcePlannr As String = source.Item1  ' Aplan - den anden ugeplan
            Dim columnNum As String = source.Item2     ' Kolonnenummer fra Ugeplanadmin "Hent1"

            ' Kolonnenummeret indsættes i SQL som kolonnenavn - kun cifre er tilladt
            If columnNum.Length = 0 OrElse Not columnNum.All(Function(ch) ch >= "0"c AndAlso ch <= "9"c) Then
                Console.WriteLine($"[IMPORT ERROR] Ugyldigt kolonnenummer for kilde {sourcePlannr}: '{columnNum}'")
                Continue For
            End If

            ' A column name cannot be passed as a SQL parameter, so it is concatenated only after
            ' the digit check above. A column number that does not exist in Ugeplan makes the
            ' query fail, which the Catch logs before moving on to the next source.
            Dim columnName As String = "r" & columnNum
            Dim fromStr As String = $"SELECT dato, {columnName} AS ImportColumn " &
                               "FROM Ugeplan " &
                               "WHERE Lnogle = @Lokalnogle AND Aplan = @Aplan " &
                               "AND dato >= @FromDate AND dato <= @ToDate " &
                               "ORDER BY dato"

            Dim paramss(3) As SqlClient.SqlParameter
            paramss(0) = New SqlClient.SqlParameter("@Lokalnogle", ParameterGrouddata.Lokalnogle)
            paramss(1) = New SqlClient.SqlParameter("@Aplan", sourcePlannr)
            paramss(2) = New SqlClient.SqlParameter("@FromDate", fromDate)
            paramss(3) = New SqlClient.SqlParameter("@ToDate", endDate)  ' BEREGNET SLUTDATO

            Try
                Dim dataSetc = SQL_conV2(fromStr, "SourcePlan", "LoadImportAvailability", paramss, False, True, "", "")
                If dataSetc IsNot Nothing AndAlso dataSetc.Tables("SourcePlan") IsNot Nothing AndAlso dataSetc.Tables("SourcePlan").Rows.Count > 0 Then
                    For Each dr As DataRow In dataSetc.Tables("SourcePlan").Rows
                        ' dato is converted straight to Integer, so it must hold the same yyyymmdd
                        ' form that ClearImportUnavailableShifts builds for its lookups.
                        Dim dato As Integer = CInt(dr("dato"))
                        Dim importColumnObj As Object = dr("ImportColumn")
                        Dim importColumn As String = If(importColumnObj Is DBNull.Value, "", importColumnObj.ToString())

                        ' Tjek hver importeret medarbejder
                        For Each emp In importedStaff
                            ' The ID is wrapped in brackets so a cell such as "[12][7]" matches
                            ' employees 12 and 7 but not employee 1; NULL cells become empty and
                            ' match nobody.
                            If Not String.IsNullOrEmpty(importColumn) AndAlso
                           importColumn.Contains("[" & emp.ID & "]") Then
                                ' Denne dag er markeret for importen - medarbejderen kan bruges
                                emp.ImportAvailableDays.Add(dato)
                            End If
                        Next
                    Next
                End If
            Catch ex As Exception
                Console.WriteLine($"[IMPORT ERROR] Fejl ved indlæsning fra kilde {sourcePlannr}/{columnNum}: {ex.Message}")
            End Try
        Next

        ' Log resultater
        For Each empImp In importedStaff
            Console.WriteLine($"[IMPORT] {empImp.Name} ({empImp.ID}): Tilgængelig {empImp.ImportAvailableDays.Count} dage")
        Next
    End Sub

    ''' <summary>
    ''' Wipes shift data for imported employees on every day of the run whose date is absent from
    ''' ImportAvailableDays; if nothing was loaded, every day in the range is cleared.
    ''' </summary>
    Public Sub ClearImportUnavailableShifts(staff As List(Of EmployeeInfo), fromDate As Integer, weeks As Integer)
        ' A zero fromDate cannot form a DateTime, since year 0 is out of range, so nothing is done
        ' in that case.
        If fromDate = 0 Then Return
        Dim totalDays As Integer = weeks * 7
        Dim clearedCount As Integer = 0

        For Each emp In staff.Where(Function(e) e.IsImportedEmployee)
            For d As Integer = 0 To totalDays - 1
                ' Day index d counts from fromDate, so d=3 is the fourth day of the run.
                ' Rebuilding that date as yyyymmdd lets it be compared with the dates
                ' LoadImportAvailability stored.
                Dim currentDate As New DateTime(fromDate \ 10000, (fromDate \ 100) Mod 100, fromDate Mod 100)
                currentDate = currentDate.AddDays(d)
                Dim dateInt As Integer = currentDate.Year * 10000 + currentDate.Month * 100 + currentDate.Day

                ' Hvis denne dag IKKE er i medarbejderens ImportAvailableDays, ryd schedule/vagter
                If emp.ImportAvailableDays Is Nothing OrElse Not emp.ImportAvailableDays.Contains(dateInt) Then
                    ' The four stores below are keyed by day index d, not by date, and are cleared
                    ' independently; each is null-checked so an employee lacking one is still
                    ' handled.
                    Dim changed As Boolean = False

                    ' Ryd Schedule array
                    If emp.Schedule IsNot Nothing AndAlso d < emp.Schedule.Length AndAlso
               emp.Schedule(d) <> "-" AndAlso emp.Schedule(d) <> "" Then
                        Console.WriteLine($"[IMPORT CLEAR] {emp.Name}: Rydder Schedule({d}) = '{emp.Schedule(d)}' på dato {dateInt}")
                        emp.Schedule(d) = "-"
                        changed = True
                    End If

                    ' Ryd PreScheduledShifts dictionary
                    If emp.PreScheduledShifts IsNot Nothing AndAlso emp.PreScheduledShifts.ContainsKey(d) Then
                        Console.WriteLine($"[IMPORT CLEAR] {emp.Name}: Rydder PreScheduledShifts({d}) = '{emp.PreScheduledShifts(d)}' på dato {dateInt}")
                        emp.PreScheduledShifts.Remove(d)
                        changed = True
                    End If

                    ' Ryd PreScheduledDates hashset
                    If emp.PreScheduledDates IsNot Nothing AndAlso emp.PreScheduledDates.Contains(d) Then
                        Console.WriteLine($"[IMPORT CLEAR] {emp.Name}: Rydder PreScheduledDates({d}) på dato {dateInt}")
                        emp.PreScheduledDates.Remove(d)
                        changed = True
                    End If

                    ' VIGTIGT: Ryd ScheduleVagtID - dette fjerner "vagtkode"
                    If emp.ScheduleVagtID IsNot Nothing AndAlso emp.ScheduleVagtID.ContainsKey(d) Then
                        Console.WriteLine($"[IMPORT CLEAR] {emp.Name}: Rydder ScheduleVagtID({d}) = '{emp.ScheduleVagtID(d)}' på dato {dateInt}")
                        emp.ScheduleVagtID.Remove(d)
                        changed = True
                    End If

                    ' clearedCount counts employee-days touched, so a day where all four stores
                    ' changed still adds only 1.
                    If changed Then clearedCount += 1
                End If
            Next
        Next

        If clearedCount > 0 Then
            Console.WriteLine($"[IMPORT] Ryddet {clearedCount} vagtkoder fra import-utilgængelige dage")
        End If
    End Sub

    ''' <summary>
    ''' Turns imported employees' pre-scheduled codes into spec assignments by writing spec IDs into
    ''' ScheduleVagtID, and returns how many employee-days were assigned.
    ''' </summary>
    Public Function AssignImportedEmployeesToShifts(staff As List(Of EmployeeInfo),
                                                specs As List(Of FunctionSpec),
                                                fromDate As Integer,
                                                weeks As Integer) As Integer

        Dim totalDays As Integer = weeks * 7
        Dim totalAssigned As Integer = 0

        ' Initialiser _schedulingFromDate for kompetence-beregning
        _schedulingFromDate = fromDate

        WriteToLogFile($"[IMPORT-ASSIGN] Start - staff.Count={staff.Count}, specs.Count={specs.Count}, fromDate={fromDate}, weeks={weeks}")

        Dim importedStaff = staff.Where(Function(e) e.IsImportedEmployee).ToList()

        WriteToLogFile($"[IMPORT-ASSIGN] Fandt {importedStaff.Count} importerede medarbejdere")

        If importedStaff.Count = 0 Then
            WriteToLogFile("[IMPORT-ASSIGN] Ingen importerede medarbejdere - afslutter")
            Return 0
        End If

        ' Gå gennem hver importeret medarbejder
        For Each emp In importedStaff
            WriteToLogFile($"[IMPORT-ASSIGN] Tjekker {emp.Name} ({emp.ID}): PreScheduledShifts.Count={emp.PreScheduledShifts.Count}, ScheduleVagtID.Count={emp.ScheduleVagtID.Count}")

            ' Only days with a non-blank PreScheduledShifts entry are considered. A day that
            ' ClearImportUnavailableShifts has already emptied has no entry and is left alone.
            For d As Integer = 0 To totalDays - 1
                ' Hvis denne dag har et vagtkode som prioritet
                If emp.PreScheduledShifts.ContainsKey(d) AndAlso Not String.IsNullOrWhiteSpace(emp.PreScheduledShifts(d)) Then

                    ' Tjek at ScheduleVagtID ikke allerede er sat
                    If emp.ScheduleVagtID.ContainsKey(d) AndAlso Not String.IsNullOrWhiteSpace(emp.ScheduleVagtID(d)) Then
                        ' An existing spec ID is kept, so running this again neither reassigns nor
                        ' double-counts a day.
                        WriteToLogFile($"[IMPORT-ASSIGN] {emp.Name} dag {d}: Allerede har VagtID '{emp.ScheduleVagtID(d)}' - skipper")
                        Continue For
                    End If

                    Dim preScheduledCode As String = emp.PreScheduledShifts(d)
                    WriteToLogFile($"[IMPORT-ASSIGN] {emp.Name} dag {d}: Fandt PreScheduledShifts kode '{preScheduledCode}' - kalder FindMatchingSpecForCode")

                    ' Brug samme funktion som vagtkode-placering i UI
                    Dim desiredSpec As FunctionSpec = FindMatchingSpecForCode(specs, emp, d, preScheduledCode)

                    ' FindMatchingSpecForCode can return a spec the employee lacks competency for,
                    ' so the competency check that follows is what actually rejects such a match.
                    If desiredSpec Is Nothing Then
                        WriteToLogFile($"[IMPORT-ASSIGN] {emp.Name} dag {d}: Kode '{preScheduledCode}' - ingen match")
                        Continue For
                    End If

                    ' Check at medarbejderen har kompetence til funktionen
                    If Not HasBasicFunctionCompetency(emp, desiredSpec, d) Then
                        WriteToLogFile($"[IMPORT-ASSIGN] {emp.Name} dag {d}: Mangler kompetence til {desiredSpec.Name}")
                        Continue For
                    End If

                    ' Check MaxCount
                    If Not IsWithinMaxCountLimit(desiredSpec, staff, d) Then
                        WriteToLogFile($"[IMPORT-ASSIGN] {emp.Name} dag {d}: MaxCount nået for {desiredSpec.Name}")
                        Continue For
                    End If

                    ' NIVEAU-CHECK (Phase 2)…  Laveste-niveau-først virker via GetBestCompetencyLevelMatch/GetRequiredCompetencyLevel
                    ' Phase 2 returnerer altid true – medarbejderen tildels, Phase 3 validerer og advarer
                    If desiredSpec.CompetencyLevelRequirements IsNot Nothing AndAlso desiredSpec.CompetencyLevelRequirements.Count > 0 Then
                        ' The level check only writes a log line when the employee's level slot is
                        ' taken; it never blocks the assignment below.
                        Dim empLevel = GetBestCompetencyLevelMatch(emp, desiredSpec, d)
                        If empLevel >= 0 AndAlso Not IsNiveauSlotAvailable(desiredSpec, staff, d, empLevel) Then
                            WriteToLogFile($"[IMPORT-ASSIGN] {emp.Name} dag {d}: Niveau K{desiredSpec.CompetencyLevelRequirements(empLevel).CompetencyId.TrimStart("K"c)} slot fyldt - tildeles alligevel (Phase 2)")
                        End If
                    End If
                    ' Only ScheduleVagtID is written; Schedule and PreScheduledShifts stay as they
                    ' were.
                    emp.ScheduleVagtID(d) = desiredSpec.ID
                    totalAssigned += 1
                    WriteToLogFile($"[IMPORT-ASSIGN] {emp.Name} dag {d}: TILDELT {desiredSpec.Name}")
                End If
            Next
        Next

        WriteToLogFile($"[IMPORT-ASSIGN] Færdig: {totalAssigned} tildelt")
        Return totalAssigned

    End Function

    ''' <summary>
    ''' Resolves a pre-scheduled code to a spec by trying three strategies in order and returning
    ''' the first match the employee has basic competency for. Matches without competency are
    ''' remembered and skipped by later strategies. The first of them is returned if nothing better
    ''' turns up, otherwise Nothing.
    ''' </summary>
    Public Function FindMatchingSpecForCode(specs As List(Of FunctionSpec), emp As EmployeeInfo,
                                       dayIdx As Integer, preScheduledCode As String) As FunctionSpec
        ' Bruger samme logik som placering i vagtkode i UI, men mere effektivt
        Dim dowIdx As Integer = DOW(dayIdx)

        ' DEBUG: Skriv til log fil
        WriteToLogFile($"[FIND-SPEC] {emp.Name} dag {dayIdx} (DOW={dowIdx}): Søger match for '{preScheduledCode}'")
        WriteToLogFile($"[FIND-SPEC]   ScheduleUgeplanKodeId.ContainsKey({dayIdx})={emp.ScheduleUgeplanKodeId.ContainsKey(dayIdx)}")

        ' Holds matched specs the employee lacks competency for, in the order found; it both
        ' excludes them from later strategies and supplies the fallback result.
        Dim noCompetenceSpecs As New List(Of FunctionSpec)

        ' STRATEGI 1: Direkte match mod funktionsnavn
        ' Denne virker altid uanset kompetence-indstillinger
        For Each spec In specs
            ' Strategy 1 compares the whole code to the spec name ignoring case, so "d" matches a
            ' spec named "D" but "DA" does not.
            If spec.Name.Equals(preScheduledCode, StringComparison.OrdinalIgnoreCase) AndAlso
               IsSpecActiveOnDay(spec, dayIdx) Then
                WriteToLogFile($"[FIND-SPEC]   Strategi 1 MATCH: spec.Name='{spec.Name}'")
                If HasBasicFunctionCompetency(emp, spec, dayIdx) Then
                    WriteToLogFile($"[FIND-SPEC]   → Medarbejder HAR kompetence - returnerer")
                    Return spec
                Else
                    noCompetenceSpecs.Add(spec)
                End If
            End If
        Next

        ' STRATEGI 2: Hvis ScheduleUgeplanKodeId er sat for denne dag, match den mod specs' UgeplanKodeId/UgeplanKodeIds
        If emp.ScheduleUgeplanKodeId.ContainsKey(dayIdx) Then
            ' Strategy 2 uses the employee's own plan code for the day, not the pre-scheduled
            ' code, and matches when that text contains the spec's resolved plan code.
            Dim targetPlanKode As String = emp.ScheduleUgeplanKodeId(dayIdx)
            WriteToLogFile($"[FIND-SPEC]   Strategi 2: ScheduleUgeplanKodeId='{targetPlanKode}'")

            For Each spec In specs
                If noCompetenceSpecs.Contains(spec) Then Continue For

                Dim specKode As String = Nothing

                ' A spec with SammeKodeAlleDage uses one UgeplanKodeId for every day. Otherwise
                ' UgeplanKodeIds is indexed by DOW(dayIdx), and an index past the array's end
                ' means no code for that day.
                If spec.SammeKodeAlleDage Then
                    ' Tjek SammeKodeAlleDage
                    If Not String.IsNullOrEmpty(spec.UgeplanKodeId) Then
                        ' A code ID missing from UgeplanKoderData resolves to an empty code, which
                        ' never matches.
                        specKode = If(UgeplanKoderData.ContainsKey(spec.UgeplanKodeId),
                                          UgeplanKoderData(spec.UgeplanKodeId), "")
                        ' Contains is a substring test, so a spec code "D" matches any plan code
                        ' holding a D; the first spec in list order that matches and has
                        ' competency wins.
                        If Not String.IsNullOrEmpty(specKode) AndAlso targetPlanKode.Contains(specKode) AndAlso
                           IsSpecActiveOnDay(spec, dayIdx) Then
                            WriteToLogFile($"[FIND-SPEC]   Strategi 2a MATCH: spec.Name='{spec.Name}', specKode='{specKode}'")
                            If HasBasicFunctionCompetency(emp, spec, dayIdx) Then
                                WriteToLogFile($"[FIND-SPEC]   → Medarbejder HAR kompetence - returnerer")
                                Return spec
                            Else
                                noCompetenceSpecs.Add(spec)
                            End If
                        End If
                    End If
                Else
                    ' Tjek per-dag UgeplanKodeIds array (corrected indexing with DOW)
                    If Not spec.UgeplanKodeIds Is Nothing AndAlso dowIdx < spec.UgeplanKodeIds.Length Then
                        Dim kodeId As String = spec.UgeplanKodeIds(dowIdx)
                        If Not String.IsNullOrEmpty(kodeId) AndAlso UgeplanKoderData.ContainsKey(kodeId) Then
                            specKode = UgeplanKoderData(kodeId)
                            If Not String.IsNullOrEmpty(specKode) AndAlso targetPlanKode.Contains(specKode) AndAlso
                               IsSpecActiveOnDay(spec, dayIdx) Then
                                WriteToLogFile($"[FIND-SPEC]   Strategi 2b MATCH: spec.Name='{spec.Name}', specKode='{specKode}'")
                                If HasBasicFunctionCompetency(emp, spec, dayIdx) Then
                                    WriteToLogFile($"[FIND-SPEC]   → Medarbejder HAR kompetence - returnerer")
                                    Return spec
                                Else
                                    noCompetenceSpecs.Add(spec)
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        End If

        ' STRATEGI 3: Direkte match mod specs (både SammeKodeAlleDage og per-dag)
        WriteToLogFile($"[FIND-SPEC]   Strategi 3: Matcher preScheduledCode direkte mod specs")
        ' Strategy 3 resolves each active spec's code the same way, but tests it against
        ' preScheduledCode itself.
        For Each spec In specs
            If noCompetenceSpecs.Contains(spec) Then Continue For
            If IsSpecActiveOnDay(spec, dayIdx) Then
                Dim specKode As String = ""

                ' Tjek SammeKodeAlleDage først
                If spec.SammeKodeAlleDage Then
                    If Not String.IsNullOrEmpty(spec.UgeplanKodeId) AndAlso
                       UgeplanKoderData.ContainsKey(spec.UgeplanKodeId) Then
                        specKode = UgeplanKoderData(spec.UgeplanKodeId)
                    End If
                Else
                    ' Tjek per-dag UgeplanKodeIds array (corrected indexing with DOW)
                    If Not spec.UgeplanKodeIds Is Nothing AndAlso dowIdx < spec.UgeplanKodeIds.Length Then
                        Dim kodeId As String = spec.UgeplanKodeIds(dowIdx)
                        If Not String.IsNullOrEmpty(kodeId) AndAlso UgeplanKoderData.ContainsKey(kodeId) Then
                            specKode = UgeplanKoderData(kodeId)
                        End If
                    End If
                End If

                If Not String.IsNullOrEmpty(specKode) AndAlso preScheduledCode.Contains(specKode) Then
                    WriteToLogFile($"[FIND-SPEC]   Strategi 3 MATCH: spec.Name='{spec.Name}', specKode='{specKode}'")
                    If HasBasicFunctionCompetency(emp, spec, dayIdx) Then
                        WriteToLogFile($"[FIND-SPEC]   → Medarbejder HAR kompetence - returnerer")
                        Return spec
                    Else
                        noCompetenceSpecs.Add(spec)
                    End If
                End If
            End If
        Next

        ' The fallback is the earliest match from the earliest strategy, since specs were appended
        ' in the order they were found.
        If noCompetenceSpecs.Count > 0 Then
            WriteToLogFile($"[FIND-SPEC]   Fandt {noCompetenceSpecs.Count} matchende specs, men INGEN med kompetence - returnerer første: '{noCompetenceSpecs(0).Name}'")
            Return noCompetenceSpecs(0)
        End If

        ' Debug: Vis hvilke koder der faktisk er tilgængelige
        WriteToLogFile($"[FIND-SPEC]   INGEN MATCH fundet. Tilgængelige specs:")
        ' This loop only logs the code each spec resolves to for this day and does not change the
        ' result.
        For Each spec In specs
            Dim specKode As String = ""
            If spec.SammeKodeAlleDage AndAlso Not String.IsNullOrEmpty(spec.UgeplanKodeId) AndAlso
               UgeplanKoderData.ContainsKey(spec.UgeplanKodeId) Then
                specKode = UgeplanKoderData(spec.UgeplanKodeId)
            ElseIf Not spec.UgeplanKodeIds Is Nothing AndAlso dowIdx < spec.UgeplanKodeIds.Length Then
                Dim kodeId As String = spec.UgeplanKodeIds(dowIdx)
                If Not String.IsNullOrEmpty(kodeId) AndAlso UgeplanKoderData.ContainsKey(kodeId) Then
                    specKode = UgeplanKoderData(kodeId)
                End If
            End If
            WriteToLogFile($"[FIND-SPEC]     - {spec.Name}: Activ={spec.Activ}, IsActiveOnDay={IsSpecActiveOnDay(spec, dayIdx)}, Kode='{specKode}'")
        Next

        Return Nothing
    End Function

End Module
