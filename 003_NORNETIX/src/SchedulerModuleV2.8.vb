' Scheduler helpers that parse bracketed employee IDs and per-employee code strings, convert
' between integer dates and day offsets, and check competencies for a scheduling day. Two loaders
' read the database: one rebuilds the shared patternRules list from Plan_Autoroaster_PatternRules.
' The other reads block configurations, with their periods and assigned employees, and appends
' BlockWeekDayPreference entries to matching EmployeeInfo objects. GetBestCompetencyLevelMatch
' ranks an employee against a FunctionSpec's ordered competency levels, using HasCompetencyId.
' Both loaders first confirm through INFORMATION_SCHEMA that their table exists, and they log
' failures to the console instead of rethrowing.
Imports System.Data.SqlClient
Imports System.IO

Partial Public Module SchedulerModuleV2

    ' ==========================================
    ' PARSING HELPER FUNCTIONS
    ' ==========================================

    ''' <summary>
    ''' Parse employee IDs directly from cell value.
    ''' Extracts IDs between [ and ], returns only employees actually present in the cell
    ''' </summary>
    Private Function ParseEmpIdsFromCell(cellValue As String) As List(Of String)
        Dim result As New List(Of String)
        ' A null, empty or whitespace cell gives an empty list, never Nothing, so callers can
        ' iterate without a check.
        If String.IsNullOrWhiteSpace(cellValue) Then Return result

        ' Extract all IDs between [ and ]
        Dim startIdx As Integer = 0
        ' Scans left to right for each "[...]" pair, so "Anna [12], Bo [ 34 ]" yields "12" and
        ' "34"; duplicates are kept and order follows the text.
        Do
            startIdx = cellValue.IndexOf("[", startIdx)
            ' An opening bracket with no closing bracket after it ends the scan, so a trailing
            ' "[99" is ignored.
            If startIdx = -1 Then Exit Do

            ' The search starts at the "[" itself, so nested text such as "[a[b]" produces the
            ' single ID "a[b".
            Dim endIdx As Integer = cellValue.IndexOf("]", startIdx)
            If endIdx = -1 Then Exit Do

            Dim empId As String = cellValue.Substring(startIdx + 1, endIdx - startIdx - 1).Trim()
            ' Empty or blank brackets like "[]" or "[ ]" add nothing.
            If Not String.IsNullOrWhiteSpace(empId) Then
                result.Add(empId)
            End If
            ' Resuming after the closing bracket keeps the same pair from being read twice.
            startIdx = endIdx + 1
        Loop

        Return result
    End Function

    ''' <summary>
    ''' Find employee's function by scanning R columns (job responsibilities) in datatable.
    ''' Returns the function name of the Ugeplan-admin whose responsibility list contains the employee.
    ''' </summary>
    Private Function FindEmployeeFunctionFromRColumns(row As DataRow, empId As String, dt As DataTable) As String
        ' The closing bracket in the pattern makes employee "12" match "[12]" but not "[123]".
        Dim empPattern As String = "[" & empId & "]"

        ' Columns are visited in table order and the first matching column decides the result; dt
        ' supplies only the column list, while values come from row.
        For Each col As DataColumn In dt.Columns
            ' StartsWith is case-sensitive here, so only columns named with a lowercase "r" prefix
            ' are treated as responsibility columns.
            If Not col.ColumnName.StartsWith("r") Then Continue For

            Dim funcId As String = col.ColumnName.Substring(1) ' Strip 'r' prefix
            ' The rest of the column name after "r" is the key into UgeplanadminNavne; columns
            ' whose suffix is not a key are skipped.
            If UgeplanadminNavne.ContainsKey(funcId) Then
                ' DBNull cells become an empty string and are then skipped by the blank check
                ' below.
                Dim cellContent As String = If(IsDBNull(row(col)), "", row(col).ToString().Trim())

                If Not String.IsNullOrWhiteSpace(cellContent) AndAlso cellContent.Contains(empPattern) Then
                    Return UgeplanadminNavne(funcId)
                End If
            End If
        Next

        ' Nothing, not an empty string, signals that no responsibility column lists the employee.
        Return Nothing
    End Function

    ''' <summary>
    ''' Extract the employee's code segment from a string of all codes, starting at ,[empId]|
    ''' </summary>
    Private Function ExtractEmployeeCodesFromString(allCodes As String, empId As String) As String
        If String.IsNullOrEmpty(allCodes) Then Return ""

        ' Find start: ,[empId]|
        Dim startPattern As String = ",[" & empId & "]|"
        ' The leading comma is part of the pattern, so an employee segment at the very start of
        ' allCodes without a comma is not found and gives "".
        Dim startIdx As Integer = allCodes.IndexOf(startPattern)

        If startIdx < 0 Then Return ""

        ' Find end: next ,[
        Dim segmentStart As Integer = startIdx
        ' Searching from startIdx + 1 skips the ",[" that opens this segment and finds the next
        ' one; for ",[12]|A|B,[34]|C" and "12" it finds index 9.
        Dim endIdx As Integer = allCodes.IndexOf(",[", startIdx + 1)

        ' startIdx is at least 0, so any hit is at least 1 and "> 0" means "found"; the example
        ' returns ",[12]|A|B", leading comma included.
        If endIdx > 0 Then
            Return allCodes.Substring(segmentStart, endIdx - segmentStart)
        Else
            ' With no later segment the rest of the string belongs to this employee.
            Return allCodes.Substring(segmentStart)
        End If
    End Function

    ''' <summary>
    ''' Both integers go through IntToDate and are subtracted; the result is negative when toDate is
    ''' earlier, and CInt rounds any fractional day to the nearest whole number.
    ''' </summary>
    Private Function DateDiffDays(fromDate As Integer, toDate As Integer) As Integer
        Dim startDate As Date = IntToDate(fromDate)
        Return CInt((IntToDate(toDate) - startDate).TotalDays)
    End Function

    ''' <summary>
    ''' Round-trips through IntToDate and DateToInt so month and year boundaries are handled by
    ''' Date.AddDays; negative days move backward.
    ''' </summary>
    Private Function AddDaysToDate(dateInt As Integer, days As Integer) As Integer
        Dim result As Date = IntToDate(dateInt)
        result = result.AddDays(days)
        Return DateToInt(result)
    End Function

    ' ==========================================
    ' END OF HELPER FUNCTIONS
    ' ==========================================

    Public Sub LoadPatternRulesFromDatabase(plannr As Integer)
        WriteToLogFile("")
        WriteToLogFile("╔══════════════════════════════════════════════════════════════╗")
        WriteToLogFile("║  LoadPatternRulesFromDatabase STARTET                        ║")
        WriteToLogFile("╚══════════════════════════════════════════════════════════════╝")
        Try
            ' Tjek om tabellen eksisterer
            Dim DtTjek = connect_db.SQL_con("SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = 'Plan_Autoroaster_PatternRules'", "Check", "Tjekker om PatternRules tabel eksisterer", Nothing, False, True, "", "")
            ' A missing table, an empty result or a zero count all return quietly, and
            ' patternRules keeps whatever it held before.
            If DtTjek Is Nothing OrElse DtTjek.Tables("Check").Rows.Count = 0 OrElse CInt(DtTjek.Tables("Check").Rows(0)(0)) = 0 Then
                Console.WriteLine("[INFO] PatternRules tabel eksisterer ikke endnu")
                Return
            End If

            ' Load rules for this planning period
            Dim rulesSql = "SELECT * FROM Plan_Autoroaster_PatternRules WHERE Lnogle = @lnogle AND Aplan = @aplan ORDER BY SortOrder"
            ' A Nothing Lokalnogle is sent as an empty string, so the query then matches only rows
            ' stored with an empty key.
            Dim rulesParams As SqlParameter() = {
                New SqlParameter("@lnogle", If(ParameterGrouddata.Lokalnogle, "")),
                New SqlParameter("@aplan", plannr)
            }
            Dim Dt = connect_db.SQL_conV2(rulesSql, "Rules", "Henter pattern rules", rulesParams, False, True, "", "")

            ' No rules for this period also returns before the clear, leaving earlier rules in
            ' place.
            If Dt Is Nothing OrElse Dt.Tables("Rules").Rows.Count = 0 Then
                Console.WriteLine("[INFO] Ingen pattern rules fundet i database")
                Return
            End If

            ' Clear existing rules
            patternRules.Clear()

            ' The list is cleared before parsing, so an exception partway through the loop leaves
            ' only the rules added so far.
            For Each row As DataRow In Dt.Tables("Rules").Rows
                ' TriggerDOWs becomes {-1} when the column is blank or "-1"; see ParseIntArray.
                Dim rule As New PatternRule With {
                .VagtID = row("VagtID").ToString(),
                .TriggerDOWs = ParseIntArray(row("TriggerDOWs").ToString()),
                .Actions = ParseActions(row("Actions").ToString())
            }

                ' Store name as JSON in FuncName (no database changes needed)
                Dim titel As String = row("Titel").ToString().Replace("""", """""")
                ' DBNull Beskrivelse becomes empty; Titel is read with ToString, which turns
                ' DBNull into an empty string as well.
                Dim beskrivelse As String = If(row("Beskrivelse") Is DBNull.Value, "", row("Beskrivelse").ToString().Replace("""", """"""))
                ' Titel and Beskrivelse are packed into a JSON-shaped string in FuncName, with
                ' each double quote doubled, so the title and description travel with the rule
                ' without another field.
                rule.FuncName = $"{{""Titel"":""{titel}"",""Beskrivelse"":""{beskrivelse}""}}"

                patternRules.Add(rule)
            Next

            Console.WriteLine($"[INFO] Indlæst {patternRules.Count} pattern rules fra database")

        Catch ex As Exception
            ' Any exception, including a bad Boolean in Actions or a missing column, is logged and
            ' swallowed; the caller gets no signal.
            Console.WriteLine($"[ERROR] Fejl ved indlæsning af pattern rules: {ex.Message}")
        End Try
    End Sub

    Private Function ParseIntArray(value As String) As Integer()
        ' Blank input and the literal "-1" both map to the one-element array {-1}.
        If String.IsNullOrWhiteSpace(value) OrElse value = "-1" Then
            Return {-1}
        End If
        ' Entries that are not integers are dropped, so "0, 2,x" gives {0, 2}, and "x" alone gives
        ' an empty array, not {-1}.
        Dim parts() As String = value.Split(","c)
        Dim result As New List(Of Integer)
        For Each s In parts
            Dim number As Integer
            If Integer.TryParse(s.Trim(), number) Then
                result.Add(number)
            End If
        Next
        Return result.ToArray()
    End Function

    ''' <summary>
    ''' Actions are "|"-separated entries of the form "day:code" or "day:code:bool", for example
    ''' "1:F|2:X:true" gives (1,"F",False) and (2,"X",True).
    ''' </summary>
    Private Function ParseActions(value As String) As List(Of PatternAction)
        Dim actions As New List(Of PatternAction)
        If String.IsNullOrWhiteSpace(value) Then Return actions

        Dim parts() As String = value.Split("|"c)
        For Each part In parts
            If String.IsNullOrWhiteSpace(part) Then Continue For

            Dim actionParts() As String = part.Split(":"c)
            Dim relativeDay As Integer
            ' Entries with fewer than two fields or a non-integer day are skipped without error;
            ' fields after the third are ignored, and SetCode is kept untrimmed.
            If actionParts.Length >= 2 AndAlso Integer.TryParse(actionParts(0), relativeDay) Then
                ' Boolean.Parse accepts only "true" or "false" in any case and throws otherwise;
                ' that exception reaches the Try in LoadPatternRulesFromDatabase.
                Dim action As New PatternAction With {
                    .RelativeDay = relativeDay,
                    .SetCode = actionParts(1),
                    .ForceBF = If(actionParts.Length >= 3, Boolean.Parse(actionParts(2)), False)
                }
                actions.Add(action)
            End If
        Next

        Return actions
    End Function


    ''' <summary>
    ''' Preferences are appended to each employee's existing list and nothing here clears it, so
    ''' each call adds another full set.
    ''' </summary>
    Public Sub LoadAndApplyBlockPreferences(employees As List(Of EmployeeInfo), plannr As Integer)
        WriteToLogFile("")
        WriteToLogFile("╔══════════════════════════════════════════════════════════════╗")
        WriteToLogFile("║  LoadAndApplyBlockPreferences STARTET                        ║")
        WriteToLogFile("╚══════════════════════════════════════════════════════════════╝")
        WriteToLogFile($"  Plannr: {plannr}, Employees: {employees.Count}")
        Try
            ' Tjek om tabellerne eksisterer
            Dim DtTjek = connect_db.SQL_con("SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = 'Plan_Autoroaster_BlockConfigurations'", "Check", "Tjekker BlockConfigurations tabel", Nothing, False, True, "", "")

            ' A missing configuration table returns without touching any employee.
            If DtTjek Is Nothing OrElse DtTjek.Tables("Check").Rows.Count = 0 OrElse CInt(DtTjek.Tables("Check").Rows(0)(0)) = 0 Then
                Console.WriteLine("[INFO] BlockConfigurations tabel eksisterer ikke endnu")
                Exit Sub
            End If

            ' Hent block configurations for denne plan
            Dim configSql = "SELECT * FROM Plan_Autoroaster_BlockConfigurations WHERE Lnogle = @lnogle AND Plannr = @plannr"
            Dim configParams As SqlParameter() = {
                New SqlParameter("@lnogle", If(ParameterGrouddata.Lokalnogle, "")),
                New SqlParameter("@plannr", plannr)
            }
            Dim Dt = connect_db.SQL_conV2(configSql, "Configs", "Henter blokeringskonfigurationer", configParams, False, True, "", "")

            If Dt Is Nothing OrElse Dt.Tables("Configs").Rows.Count = 0 Then
                Console.WriteLine("[INFO] Ingen blokeringskonfigurationer fundet for plan " & plannr)
                Exit Sub
            End If

            Console.WriteLine("[INFO] Fandt " & Dt.Tables("Configs").Rows.Count & " blokeringskonfigurationer for plan " & plannr)

            ' CInt on a DBNull ConfigID, Interval or Offset throws, and the outer Catch then skips
            ' every remaining configuration.
            For Each configRow As DataRow In Dt.Tables("Configs").Rows
                Dim configId As Integer = CInt(configRow("ConfigID"))
                Dim configName As String = configRow("Navn").ToString()
                Dim interval As Integer = CInt(configRow("Interval"))
                Dim offset As Integer = CInt(configRow("Offset"))
                ' A null StartDate falls back to today's date at load time.
                Dim startDate As Date = If(configRow("StartDate") IsNot DBNull.Value, CDate(configRow("StartDate")), Today)
                Dim fromTime As TimeSpan? = If(configRow("FromTime") Is DBNull.Value, Nothing, CType(configRow("FromTime"), TimeSpan?))
                Dim toTime As TimeSpan? = If(configRow("ToTime") Is DBNull.Value, Nothing, CType(configRow("ToTime"), TimeSpan?))
                Dim aktiveUger As String = If(configRow("AktiveUger") IsNot DBNull.Value, configRow("AktiveUger").ToString(), Nothing)
                Dim ugedageStr As String = configRow("Ugedage").ToString()

                ' Parse Ugedage (dage i cyklussen der blokeres)
                Dim blockDays As New List(Of Integer)
                ' Unparseable day entries are dropped; if none remain, the employee loop below
                ' adds no preferences for this configuration.
                If Not String.IsNullOrWhiteSpace(ugedageStr) Then
                    For Each dayStr In ugedageStr.Split(","c)
                        Dim dayInt As Integer
                        If Integer.TryParse(dayStr.Trim(), dayInt) Then
                            blockDays.Add(dayInt)
                        End If
                    Next
                End If

                ' Parse AktiveUger (uger inden for cyklussen som blokken gælder)
                Dim activeWeeksList As List(Of Integer) = Nothing
                If Not String.IsNullOrWhiteSpace(aktiveUger) Then
                    activeWeeksList = New List(Of Integer)
                    For Each weekStr In aktiveUger.Split(","c)
                        Dim weekInt As Integer
                        If Integer.TryParse(weekStr.Trim(), weekInt) Then
                            activeWeeksList.Add(weekInt)
                        End If
                    Next
                End If

                ' Hent perioder for denne blokering
                Dim periodDtList As List(Of Tuple(Of Date, Date)) = Nothing
                ' Period loading has its own Try, so a failure leaves periodDtList as Nothing,
                ' which the log below reports as always active, and processing continues.
                Try
                    Dim periodSql = "SELECT DateFrom, DateTo FROM Plan_Autoroaster_BlockConfigPeriods WHERE ConfigID = @cid AND Lnogle = @lnogle ORDER BY DateFrom"
                    Dim periodParams As SqlParameter() = {
                        New SqlParameter("@cid", configId),
                        New SqlParameter("@lnogle", ParameterGrouddata.Lokalnogle)
                    }
                    Dim DtPeriods = connect_db.SQL_conV2(periodSql, "Periods", "Henter blokperioder", periodParams, False, True, "", "")
                    If DtPeriods IsNot Nothing AndAlso DtPeriods.Tables("Periods").Rows.Count > 0 Then
                        periodDtList = New List(Of Tuple(Of Date, Date))
                        For Each periodRow As DataRow In DtPeriods.Tables("Periods").Rows
                            periodDtList.Add(Tuple.Create(CDate(periodRow("DateFrom")), CDate(periodRow("DateTo"))))
                        Next
                    End If
                Catch ex As Exception
                    Console.WriteLine($"[BLOCK] Kunne ikke hente perioder for config {configId}: {ex.Message}")
                End Try

                ' Hent tildelte medarbejdere
                Dim DtEmp = connect_db.SQL_con("SELECT EmployeeID FROM Plan_Autoroaster_BlockConfigurationEmployees WHERE ConfigID = " & configId, "Employees", "Henter tildelte medarbejdere", Nothing, False, True, "", "")

                If DtEmp IsNot Nothing AndAlso DtEmp.Tables("Employees").Rows.Count > 0 Then
                    ' Formater tid til streng til log (hvis angivet)
                    Dim timeInfo As String = If(fromTime.HasValue AndAlso toTime.HasValue,
                                                $", Tid={fromTime.Value:hh\:mm}-{toTime.Value:hh\:mm}",
                                                ", Tid=NULL (blokerer hele døgnet!)")

                    ' Formater AktiveUger til streng til log
                    Dim aktiveUgerInfo As String = If(activeWeeksList IsNot Nothing AndAlso activeWeeksList.Count > 0,
                                                     $", AktiveUger=[{String.Join(",", activeWeeksList)}]",
                                                     ", AktiveUger=NULL")

                    ' Formater perioder til streng til log
                    Dim periodsInfo As String = If(periodDtList IsNot Nothing AndAlso periodDtList.Count > 0,
                                                   $", Perioder={periodDtList.Count} stk",
                                                   ", Perioder=ingen (altid aktiv)")

                    Console.WriteLine($"[BLOCK] Konfiguration '{configName}': Interval={interval}, Offset={offset}, StartDate={startDate.ToShortDateString()}{timeInfo}, Ugedage={String.Join(",", blockDays)}{aktiveUgerInfo}{periodsInfo}")
                    WriteToLogFile($"[BLOCK-CONFIG] '{configName}': Interval={interval}, Offset={offset}, StartDate={startDate.ToShortDateString()}{timeInfo}, Ugedage={String.Join(",", blockDays)}{aktiveUgerInfo}{periodsInfo}")

                    ' Anvend til hver medarbejder (opret BlockWeekDayPreference for hver blocksDay)
                    For Each empRow As DataRow In DtEmp.Tables("Employees").Rows
                        Dim ber As String = empRow("EmployeeID").ToString()

                        ' The first employee with an equal ID is used; IDs not in the passed list
                        ' are only warned about.
                        Dim foundEmp = employees.FirstOrDefault(Function(e) e.ID = ber)
                        If foundEmp IsNot Nothing Then
                            ' Create one BlockWeekDayPreference for each day in the cycle
                            For Each dayInt In blockDays
                                ' One preference is made per block day; activeWeeksList and
                                ' periodDtList are the same list objects across every day and
                                ' employee of this configuration, so changing one changes them
                                ' all.
                                Dim blockPref = New BlockWeekDayPreference() With {
                            .Interval = interval,
                            .Offset = offset,
                            .StartDate = startDate,
                            .DayOfWeek = dayInt,
                            .FromTime = fromTime,
                            .ToTime = toTime,
                            .ActiveWeeksInCycle = activeWeeksList,
                            .SourceConfigID = configId,
                            .SourceConfigName = configName,
                            .Periods = periodDtList
                        }
                                ' The list is created lazily, so BlockWeekDayPreferences may still
                                ' be Nothing on employees no configuration touched.
                                If foundEmp.BlockWeekDayPreferences Is Nothing Then
                                    foundEmp.BlockWeekDayPreferences = New List(Of BlockWeekDayPreference)
                                End If
                                foundEmp.BlockWeekDayPreferences.Add(blockPref)
                                ' Format time info for this day's log message
                                Dim dayTimeInfo As String = If(fromTime.HasValue AndAlso toTime.HasValue,
                                                               $" kl. {fromTime.Value:hh\:mm}-{toTime.Value:hh\:mm}",
                                                               "")
                                ' Format aktive uger info for this day's log message
                                Dim dayAktiveUgerInfo As String = If(activeWeeksList IsNot Nothing AndAlso activeWeeksList.Count > 0,
                                                                    $", AktiveUger=[{String.Join(",", activeWeeksList)}]",
                                                                    "")
                                ' The log states the day numbering the configuration uses, 0 for
                                ' Monday through 6 for Sunday.
                                Console.WriteLine($"[BLOCK]   {foundEmp.Name}: Blokerer hver {interval}. uge (offset {offset}) fra {startDate.ToShortDateString()} på dag {dayInt}{dayTimeInfo}{dayAktiveUgerInfo} (0=Man, 6=Søn)")
                            Next
                        Else
                            Console.WriteLine($"[BLOCK] ADVARSEL: Medarbejder {ber} ikke fundet i employee listen")
                        End If
                    Next
                End If
            Next


            Console.WriteLine("[BLOCK] Blokeringskonfigurationer anvendt")

        Catch ex As Exception
            Console.WriteLine($"[ERROR] Kunne ikke indlæse blokeringskonfigurationer: {ex.Message}")
        End Try
    End Sub


    Private Function HasCompetencyId(emp As EmployeeInfo, competencyId As String, dayIdx As Integer) As Boolean
        ' A blank competency ID counts as satisfied for any employee.
        If String.IsNullOrWhiteSpace(competencyId) Then Return True

        ' Check period-based competency if periods exist
        If emp.CompetencyPeriods IsNot Nothing AndAlso emp.CompetencyPeriods.Count > 0 Then
            ' The day index is converted to the same integer date form as the period bounds, which
            ' are compared inclusively at both ends.
            Dim dateInt As Integer = DayToDate(dayIdx, _schedulingFromDate)

            ' The first period with this ID that covers the date decides, so overlapping periods
            ' are resolved by list order; a 0 percent period returns False.
            For Each period In emp.CompetencyPeriods
                If period.FunktionId = competencyId AndAlso
               dateInt >= period.FromDate AndAlso dateInt <= period.ToDate Then
                    Return period.Percent > 0
                End If
            Next
        End If

        ' Fallback to old CompetencyPercent if no periods defined
        If emp.CompetencyPercent IsNot Nothing AndAlso emp.CompetencyPercent.ContainsKey(competencyId) Then
            Return emp.CompetencyPercent(competencyId) > 0
        End If

        Return False
    End Function

    ''' <summary>
    ''' Find the best matching competency level requirement for an employee.
    ''' Returns the index in CompetencyLevelRequirements (lower = better/preferred).
    ''' Returns -1 if employee doesn't qualify for any level (hard requirement not met).
    ''' Used for weighted candidate selection in shift assignment.
    ''' </summary>
    Public Function GetBestCompetencyLevelMatch(emp As EmployeeInfo, spec As FunctionSpec, dayIdx As Integer) As Integer
        ' An empty or missing requirement list puts every employee at level 0.
        If spec.CompetencyLevelRequirements Is Nothing OrElse spec.CompetencyLevelRequirements.Count = 0 Then
            Return 0 ' No requirements = any employee qualifies at level 0
        End If

        ' Loop through levels: 0 = most preferred (best match), higher = less preferred
        For i As Integer = 0 To spec.CompetencyLevelRequirements.Count - 1
            Dim req = spec.CompetencyLevelRequirements(i)

            ' Check if employee has this competency
            If HasCompetencyId(emp, req.CompetencyId, dayIdx) Then
                Return i ' Employee has a match at this level
            End If
        Next

        ' Employee doesn't qualify for any competency requirement level
        Return -1
    End Function

End Module
