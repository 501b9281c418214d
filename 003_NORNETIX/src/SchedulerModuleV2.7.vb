' Loads shifts already stored in the Ugeplan table for a planning period, plus a number of history
' weeks before it, and writes them onto each employee's in-memory schedule before new planning
' starts. Each day row is read through its r-columns, one per FunktionId taken from the active
' specs. Each employee id found in a cell is matched to a spec, choosing by weekday when several
' specs share a FunktionId. History days go into the PrePeriod dictionaries, while planning days
' get a "*" mark, a VagtID, a work-time code, norm hours and function counts. A final pass fills
' any day still shown as "-" from the codes returned by GetUserCodeFromDB, and the shared
' UgeplanadminNavne dictionary is reloaded along the way.
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions
Imports Independentsoft.Exchange
Imports Renci.SshNet
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Web
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports Newtonsoft.Json.JsonConvert

Partial Public Module SchedulerModuleV2

#Region "Load Pre-Scheduled Shifts"

    ''' <summary>
    ''' Indlæser allerede planlagte vagter fra Ugeplan databasen
    ''' Dette bruges til at:
    ''' 1. Markere allerede planlagte vagter med * i skemaet
    ''' 2. Tælle disse vagter med i timetal
    ''' 3. Respektere funktion/dage regler baseret på de allerede planlagte vagter
    ''' </summary>
    Public Function LoadPreScheduledShifts(staff As List(Of EmployeeInfo), activeSpecs As List(Of FunctionSpec),
                                           fromDate As Integer, weeks As Integer, Optional weeksBack As Integer = 1) As Integer
        ' Only planning-period days that got a spec are counted here; history entries and the
        ' code-only extra pass never raise this number, so it can be lower than the number of
        ' cells changed.
        Dim loadedCount As Integer = 0

        ' ============================================================
        ' KRITISK LOGGING: Bekræft at denne funktion kaldes
        ' ============================================================
        StartNewLogSession()
        ' The banner and the parameter lines below open a fresh log session, so each run's log
        ' starts with the exact window and spec list it used.
        WriteToLogFile("╔══════════════════════════════════════════════════════════════╗")
        WriteToLogFile("║         LOADPRESCHEDULEDSHIFTS STARTET                       ║")
        WriteToLogFile("╚══════════════════════════════════════════════════════════════╝")
        WriteToLogFile($"fromDate={fromDate}, weeks={weeks}, weeksBack={weeksBack}")
        WriteToLogFile($"activeSpecs: {activeSpecs.Count}")

        ' Log alle specs
        For Each spec In activeSpecs
            ' Logging every spec's name, ID and FunktionId lets a reader match each r-column in
            ' Ugeplan to the spec that will be chosen for it.
            WriteToLogFile($"  '{spec.Name}' ID={spec.ID} FunktionId={spec.FunktionId}")
        Next

        ' Everything below runs inside one Try, so an exception stops the load part-way, leaves
        ' already updated employees as they are, and still returns the count reached so far.
        Try
            ' Beregn dato-interval: HISTORIK + planlægnings-perioden
            ' weeksBack: antal ugers historik
            Dim historyStartDate As Integer = AddDaysToDate(fromDate, -weeksBack * 7)
            ' The window runs from weeksBack whole weeks before fromDate to the last day of the
            ' planning period; with weeks=2 and weeksBack=1 it spans from fromDate minus 7 days to
            ' fromDate plus 13 days, 21 days in all.
            Dim toDate As Integer = AddDaysToDate(fromDate, (weeks * 7) - 1)

            WriteToLogFile($"historyStartDate={historyStartDate}, toDate={toDate}")

            ' Only the query window is reported here; codes from GetUserCodeFromDB are fetched
            ' later for the planning days alone.
            Console.WriteLine($"[INFO] Henter planlagte vagter fra {historyStartDate} til {toDate} ({weeksBack} uger tilbage)")

            ' Hent planlagte vagter fra database
            Dim ugeplanSql As String = $"SELECT * FROM Ugeplan WHERE Lnogle = @Lokalnogle AND Aplan = @Plannr AND Dato >= {historyStartDate} AND Dato <= {toDate} ORDER BY Dato"
            ' The Lnogle and Aplan filters take ParameterGrouddata.Lokalnogle and Plannr from
            ' module state, so those must be set for the current plan before this method is
            ' called.
            Dim ugeplanParams As System.Data.SqlClient.SqlParameter() = {
                New System.Data.SqlClient.SqlParameter("@Lokalnogle", ParameterGrouddata.Lokalnogle),
                New System.Data.SqlClient.SqlParameter("@Plannr", Plannr)
            }
            ' The query orders rows by Dato, so history rows come before planning rows and later
            ' rows can overwrite earlier writes for the same employee and day.
            Dim result = SQL_conV2(ugeplanSql, "Ugeplan", "LoadPreScheduled", ugeplanParams, False, True, "", "")

            ' No employee has been touched yet at this point, so returning 0 leaves all schedules
            ' unchanged and UgeplanadminNavne keeps its previous content.
            If result Is Nothing OrElse result.Tables.Count = 0 OrElse result.Tables(0).Rows.Count = 0 Then
                Console.WriteLine("[WARNING] Ingen data fundet i Ugeplan")
                Return 0
            End If

            ' Each row stands for one date, and every column named "r" plus a FunktionId holds the
            ' employee id or ids placed on that function that day.
            Dim dataTable = result.Tables(0)
            ' The row count logged here is the number of dated rows in the whole window, history
            ' weeks included.
            Console.WriteLine($"[INFO] Fandt {dataTable.Rows.Count} dage i Ugeplan")

            ' VIGTIG: Hent ALLE unikke FunktionId'er fra specs
            Dim allFunktionIds = activeSpecs.
            Where(Function(s) Not String.IsNullOrWhiteSpace(s.FunktionId)).
            Select(Function(s) s.FunktionId).
            Distinct().
            ToList()

            ' With no FunktionId there is no r-column to read, so the method returns before the
            ' Ugeplanadmin reload and before the extra code pass; nothing on the employees
            ' changes.
            If allFunktionIds.Count = 0 Then
                Console.WriteLine("[WARNING] Ingen FunktionId'er fundet i specs")
                Return 0
            End If

            ' Byg dictionary og læs koder fra Ugeplan
            Dim employeeById As New Dictionary(Of String, EmployeeInfo)(StringComparer.OrdinalIgnoreCase)

            ' The key is the ID exactly as stored on the employee, brackets included, compared
            ' without case; if two staff entries share an ID, the later one replaces the earlier,
            ' and only that one receives shifts.
            For Each emp In staff
                employeeById(emp.ID) = emp
            Next

            ' ============================================================
            ' Load Ugeplanadmin navne (nr → navn) til mapping af brugerdefinerede koder
            ' Når en bruger har valgt "Vis navn fra ugeplanen" og en kode mangler i
            ' Funktionsopsætningen, skal schedule_text vise navnet fra Ugeplanadmin.
            ' ============================================================
            UgeplanadminNavne.Clear()
            ' A failure reading Ugeplanadmin is only logged, and the dictionary then stays empty
            ' after the Clear above, so display names come from the code lookups instead.
            Try
                Dim ugeplanadminSql As String = "SELECT Nr, Navn FROM Ugeplanadmin WHERE Lnogle = @Lokalnogle AND Aplan = @Plannr"
                Dim adminParams As System.Data.SqlClient.SqlParameter() = {
                    New System.Data.SqlClient.SqlParameter("@Lokalnogle", ParameterGrouddata.Lokalnogle),
                    New System.Data.SqlClient.SqlParameter("@Plannr", Plannr)
                }
                Dim adminResult = SQL_conV2(ugeplanadminSql, "Ugeplanadmin", "LoadUgeplanadminNavne", adminParams, False, True, "", "")
                If adminResult IsNot Nothing AndAlso adminResult.Tables.Count > 0 Then
                    For Each adminRow As DataRow In adminResult.Tables(0).Rows
                        ' Rows with a blank Nr or a blank or null Navn are skipped, and a repeated
                        ' Nr keeps the name from the last row read.
                        Dim adminNr As String = adminRow("Nr").ToString().Trim()
                        Dim adminNavn As String = If(IsDBNull(adminRow("Navn")), "", adminRow("Navn").ToString().Trim())
                        If Not String.IsNullOrWhiteSpace(adminNr) AndAlso Not String.IsNullOrWhiteSpace(adminNavn) Then
                            UgeplanadminNavne(adminNr) = adminNavn
                        End If
                    Next
                    WriteToLogFile($"[PRESCHED] Indlæst {UgeplanadminNavne.Count} Ugeplanadmin navne")
                End If
            Catch ex As Exception
                WriteToLogFile($"[WARNING] Kunne ikke indlæse Ugeplanadmin navne: {ex.Message}")
            End Try

            ' ============================================================
            ' Hent arbejdstidskoder via GetUserCodeFromDB for alle medarbejdere
            ' ============================================================
            Dim totalDaysForCodes = weeks * 7
            ' IDs are passed without surrounding square brackets, since Trim strips any leading
            ' and trailing "[" or "]"; for example "[17]" becomes "17". The same stripped form is
            ' used below to pull each employee's part out of a day's code string.
            Dim employeeIds = staff.Select(Function(e) e.ID.Trim({"["c, "]"c})).ToArray()
            ' This stays Nothing when GetUserCodeFromDB throws, and every code step below checks
            ' for that, so the whole code fallback and the extra pass are skipped in that case.
            Dim ugeplanKoder As String(,) = Nothing

            ' Codes cover only the planning days, weeks*7 of them counted from fromDate, so array
            ' index 0 is fromDate and history days never read from it.
            Try
                ' KRITISK: Brug GetUserCodeFromDB i stedet for manuel SQL parsing
                ' Dette sikrer korrekt håndtering af Vagt|Kode format og sammensatte primære koder
                ugeplanKoder = GetUserCodeFromDB(totalDaysForCodes, employeeIds, fromDate, False, False)
                If EnableDebugLogging Then Console.WriteLine($"[PRESCHED] Hentet arbejdstidskoder for {employeeIds.Length} medarbejdere, {totalDaysForCodes} dage")
            Catch ex As Exception
                WriteToLogFile($"[WARNING] Kunne ikke hente arbejdstidskoder: {ex.Message}")
                Console.WriteLine($"[WARNING] Kunne ikke hente arbejdstidskoder: {ex.Message}")
            End Try

            ' Iterer gennem hver dag i ugeplanen
            For Each row As Object In dataTable.Rows
                ' dayIndex is the signed day offset from fromDate: a row three days before
                ' fromDate gives -3, fromDate itself gives 0, and the last planning day gives
                ' weeks*7-1.
                Dim dayValue As Integer = CInt(row("Dato"))
                Dim dayIndex As Integer = DateDiffDays(fromDate, dayValue)

                ' Konverter dato til ugedag (0=Mandag, 1=Tirsdag, ..., 6=Søndag)
                ' DayOfWeek enum: Monday=1, Tuesday=2, ..., Sunday=0
                ' Vi skal konvertere til: Monday=0, Tuesday=1, ..., Sunday=6
                Dim dateValue As DateTime = IntToDate(dayValue)
                ' The weekday comes from the row's own date and is used only to choose between
                ' specs that share a FunktionId.
                Dim weekDay As Integer = CInt(dateValue.DayOfWeek)
                ' Remaps .NET DayOfWeek to a Monday-first index. Sunday (0) becomes 6 and Monday
                ' (1) becomes 0, which is the numbering passed to IsSpecActiveOnDay.
                weekDay = If(weekDay = 0, 6, weekDay - 1)  ' Konverter Søndag=0 til 6, ellers træk 1

                ' Tjek ALLE FunktionId'er for denne ugedag
                For Each funkId In allFunktionIds
                    ' For FunktionId "12" the column read is "r12"; a FunktionId with no matching
                    ' column in Ugeplan is skipped for every row.
                    Dim rColumnName As String = $"r{funkId}"

                    ' Tjek om r-kolonnen eksisterer
                    If Not dataTable.Columns.Contains(rColumnName) Then
                        Continue For
                    End If

                    ' Læs værdi fra r-kolonnen
                    Dim empId As String = ""
                    ' A DBNull or blank cell means nobody holds that function that day, and it
                    ' leaves every employee unchanged.
                    If Not IsDBNull(row(rColumnName)) Then
                        empId = row(rColumnName).ToString().Trim()
                    End If

                    ' Hvis der IKKE er en medarbejder på denne funktion for denne ugedag,
                    ' skal vi IKKE markere nogen som optaget
                    If String.IsNullOrWhiteSpace(empId) Then
                        Continue For
                    End If

                    ' KRITISK: Find den korrekte spec der matcher denne ugedag
                    ' Der kan være flere specs med samme FunktionId (morgenvagt, aftenvagt)
                    ' Vi skal vælge den der har gældende på denne ugedag
                    Dim matchingSpecs = activeSpecs.Where(Function(s) s.FunktionId = funkId).ToList()

                    Dim spec As FunctionSpec = Nothing
                    Dim shiftName As String = ""

                    Dim isValid As Boolean = False ' Track om vi har fundet en gyldig vagt

                    If matchingSpecs.Count = 0 Then
                        ' Ingen specs fundet
                        isValid = False
                    ElseIf matchingSpecs.Count = 1 Then
                        ' Kun én spec - brug den (behøver ikke validere ugedag)
                        spec = matchingSpecs(0)
                        ' With a single spec the weekday is not checked, so that spec applies on
                        ' every day its column is filled.
                        shiftName = spec.Name
                        isValid = True
                    Else
                        ' Flere specs med samme FunktionId - find den korrekte baseret på ugedag
                        spec = matchingSpecs.FirstOrDefault(Function(s) IsSpecActiveOnDay(s, weekDay))

                        ' The first spec in activeSpecs order for which IsSpecActiveOnDay returns
                        ' true wins, so the order of activeSpecs decides between overlapping
                        ' specs; if none returns true, the first spec is used anyway and a warning
                        ' is printed.
                        If spec Is Nothing Then
                            ' Ingen spec matcher ugedag - brug den første (med advarsel)
                            spec = matchingSpecs(0)
                            Console.WriteLine($"[WARNING] Flere specs med FunktionId={funkId}, men ingen matcher ugedag {weekDay}. Bruger første: {spec.Name}")
                        Else
                            Console.WriteLine($"[DEBUG] Valgte spec '{spec.Name}' for FunktionId={funkId} på ugedag {weekDay}")
                        End If

                        shiftName = spec.Name
                        isValid = True
                    End If

                    ' Parse alle medarbejder-ID'er fra r-kolonnen
                    Dim rawEmpIds As List(Of String) = ParseEmpIdsFromCell(empId)

                    ' One cell may hold several ids. ParseEmpIdsFromCell splits them, and any id
                    ' not found in staff is ignored, so people outside the current staff list are
                    ' never written to.
                    For Each rawEmpId In rawEmpIds
                        If employeeById.ContainsKey(rawEmpId) Then
                            Dim emp = employeeById(rawEmpId)

                            If isValid Then
                                ' A negative dayIndex is a history day. It fills only the
                                ' PrePeriod dictionaries and leaves Schedule, hours, counters and
                                ' loadedCount alone.
                                If dayIndex < 0 Then
                                    ' HISTORIK-VAGTER: Gem på PrePeriodSchedule (periode før aktuel planperiode)
                                    ' Initialiser dictionary hvis den ikke findes
                                    If emp.PrePeriodSchedule Is Nothing Then
                                        ' Both history dictionaries are created here on first
                                        ' need, so an employee with no history rows keeps them as
                                        ' Nothing.
                                        emp.PrePeriodSchedule = New Dictionary(Of Integer, String)()
                                    End If
                                    If emp.PrePeriodScheduleVagtID Is Nothing Then
                                        emp.PrePeriodScheduleVagtID = New Dictionary(Of Integer, String)()
                                    End If

                                    ' Gem historik-vagten med dage-index (-1 = dagen før fromDate, -7 = 7 dage før, etc.)
                                    emp.PrePeriodSchedule(dayIndex) = shiftName

                                    ' Gem også VagtID for PrePeriod
                                    Dim preSpecVagtId As String = Nothing
                                    ' The VagtID is spec.ID, or, when that is blank, the ID of the
                                    ' first active spec with the same Name. If neither gives an
                                    ' ID, the history day keeps its name but gets no VagtID entry.
                                    If spec IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(spec.ID) Then
                                        preSpecVagtId = spec.ID
                                    Else
                                        ' Fall back: find spec ID by name
                                        Dim specByName As FunctionSpec = activeSpecs.FirstOrDefault(Function(s) s.Name = shiftName)
                                        If specByName IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(specByName.ID) Then
                                            preSpecVagtId = specByName.ID
                                            If EnableDebugLogging Then
                                                Console.WriteLine($"[PRE-PERIOD] {emp.Name}: Fandt spec via navn-match: '{shiftName}' -> ID={specByName.ID}")
                                            End If
                                        End If
                                    End If

                                    If Not String.IsNullOrWhiteSpace(preSpecVagtId) Then
                                        emp.PrePeriodScheduleVagtID(dayIndex) = preSpecVagtId
                                        If EnableDebugLogging Then
                                            Console.WriteLine($"[DEBUG] {emp.ID} ({emp.Name}): Pre-period vagt '{shiftName}' (ID={preSpecVagtId}) på dag {dayIndex} (dato {dayValue})")
                                        End If
                                    Else
                                        If EnableDebugLogging Then
                                            Console.WriteLine($"[DEBUG WARNING] {emp.ID} ({emp.Name}): Pre-period vagt '{shiftName}' (INGEN VagtID FUNDET) på dag {dayIndex} (dato {dayValue})")
                                        End If
                                    End If

                                ElseIf dayIndex >= 0 AndAlso dayIndex < emp.Schedule.Length Then
                                    ' Marker vagten med * for at indikere at den er allerede planlagt
                                    emp.Schedule(dayIndex) = "*" & shiftName

                                    ' Hvis VagtID ikke findes via spec, prøv at finde den via navn-match
                                    Dim specVagtIdForSchedule As String = Nothing
                                    ' The same spec.ID-then-name lookup is used for planning days.
                                    ' If one employee appears in two r-columns on the same day,
                                    ' the later column replaces Schedule and VagtID, while hours
                                    ' and counters are added for both.
                                    If spec IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(spec.ID) Then
                                        specVagtIdForSchedule = spec.ID
                                    Else
                                        ' Fall back: find spec ID by name direkte i activeSpecs
                                        Dim specByName As FunctionSpec = activeSpecs.FirstOrDefault(Function(s) s.Name = shiftName)
                                        If specByName IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(specByName.ID) Then
                                            specVagtIdForSchedule = specByName.ID
                                            If EnableDebugLogging Then
                                                Console.WriteLine($"[PRE-SCHED] {emp.Name}: Fandt spec via navn-match: '{shiftName}' -> ID={specByName.ID}")
                                            End If
                                        End If
                                    End If

                                    If Not String.IsNullOrWhiteSpace(specVagtIdForSchedule) Then
                                        ' A VagtID is stored only when one was found, which is why
                                        ' the status log at the end lists just these days.
                                        emp.ScheduleVagtID(dayIndex) = specVagtIdForSchedule

                                        ' ============================================================
                                        ' Udtræk rå arbejdstidskode via DB-opslag og sæt ScheduleUgeplanKodeId
                                        ' ============================================================
                                        If ugeplanKoder IsNot Nothing AndAlso dayIndex < ugeplanKoder.GetLength(0) Then
                                            ' Only column 0 of the day's code row is read, and
                                            ' ExtractEmployeeCodesFromString returns the part of
                                            ' that string belonging to this employee, matched on
                                            ' the stripped ID.
                                            Dim itemsStr = ugeplanKoder(dayIndex, 0)
                                            Dim empIdNormalized = emp.ID.Trim({"["c, "]"c})
                                            Dim extractedKoderStr = ExtractEmployeeCodesFromString(itemsStr, empIdNormalized)
                                            If Not String.IsNullOrEmpty(extractedKoderStr) Then
                                                ' For ScheduleUgeplanKodeId: Sæt VagtNavn|Kode (uden empId)
                                                Dim pipeIdx = extractedKoderStr.IndexOf("]|")
                                                If pipeIdx >= 0 Then
                                                    ' Everything after the first "]|" is kept and
                                                    ' trailing commas are dropped; an extracted
                                                    ' "[17]|Dag|D1," is stored as "Dag|D1".
                                                    emp.ScheduleUgeplanKodeId(dayIndex) = extractedKoderStr.Substring(pipeIdx + 2).TrimEnd(","c)
                                                Else
                                                    ' Without a "]|" marker the extracted string is
                                                    ' stored as it is.
                                                    emp.ScheduleUgeplanKodeId(dayIndex) = extractedKoderStr
                                                End If
                                            End If
                                        End If

                                        ' DEBUG: Log hvert load for verifikation
                                        Dim dateInDb = IntToDate(dayValue)
                                        ' Logging both dates with their weekday makes a day offset
                                        ' between the database date and the period start visible
                                        ' in the log.
                                        Dim dateCalculated = IntToDate(fromDate)

                                        WriteToLogFile($"  [LOAD] {emp.Name} dag {dayIndex}: '{shiftName}' -> VagtID={specVagtIdForSchedule} (DB-dato={dayValue} ({dateInDb:ddd dd-MM}), fromDate={fromDate} ({dateCalculated:ddd dd-MM}), diff={dayIndex}d)")

                                        If EnableDebugLogging Then
                                            Console.WriteLine($"[PRE-SCHED] {emp.Name}: *{shiftName} VagtID={specVagtIdForSchedule} dag={dayIndex} (DB-dato={dayValue})")
                                        End If
                                    Else
                                        ' Ingen VagtID fundet - log fejl men fortsæt med at gemme navnet
                                        Dim dateInDb = IntToDate(dayValue)
                                        ' Without a VagtID the day still shows "*" plus the name
                                        ' and still counts toward hours and loadedCount, but it
                                        ' gets no ScheduleVagtID entry and no FunctionAssigned
                                        ' increment.
                                        WriteToLogFile($"  [WARNING] {emp.Name} dag {dayIndex}: '{shiftName}' -> INGEN VagtID! (DB-dato={dayValue} ({dateInDb:ddd dd-MM}))")
                                        If EnableDebugLogging Then
                                            Console.WriteLine($"[PRE-SCHED WARNING] {emp.Name}: *{shiftName} INGEN VagtID FUNDET! dag={dayIndex} (DB-dato={dayValue})")
                                        End If
                                    End If

                                    ' PreScheduledShifts keeps the plain shift name, without the
                                    ' "*" used in Schedule.
                                    emp.PreScheduledShifts(dayIndex) = shiftName

                                    ' VIGTIGT: Tæl pre-planlagt vagt med i timetallet
                                    If spec IsNot Nothing Then
                                        ' Hours come from GetNormHoursForEmployee for this
                                        ' employee, spec and day and are added to both the total
                                        ' and the week bucket from DayIndexToWeek; 8 hours on
                                        ' dayIndex 9 adds 8 to TotalAssignedHours and 8 to
                                        ' WeeklyAssignedHours(DayIndexToWeek(9)).
                                        Dim normHours As Integer = GetNormHoursForEmployee(emp, spec, DOW(dayIndex), dayIndex)
                                        Dim weekIndex As Integer = DayIndexToWeek(dayIndex)

                                        emp.TotalAssignedHours += normHours
                                        emp.WeeklyAssignedHours(weekIndex) += normHours

                                        ' Opdater FunctionAssigned-tæller
                                        If Not String.IsNullOrWhiteSpace(specVagtIdForSchedule) Then
                                            ' A counter is created at 0 the first time a VagtID is
                                            ' seen. Hours and counters are only ever added to
                                            ' here, never reset, so they must start clean before
                                            ' this call.
                                            If Not emp.FunctionAssigned.ContainsKey(specVagtIdForSchedule) Then
                                                emp.FunctionAssigned(specVagtIdForSchedule) = 0
                                            End If
                                            emp.FunctionAssigned(specVagtIdForSchedule) += 1
                                        End If
                                    End If

                                    ' The count rises once per employee, function column and
                                    ' planning day that received a spec.
                                    loadedCount += 1
                                    If EnableDebugLogging Then
                                        Console.WriteLine($"[INFO] {emp.ID} ({emp.Name}): Loaded *{shiftName} på dag {dayIndex} (dato {dayValue})")
                                    End If
                                End If

                            ElseIf dayIndex >= 0 AndAlso dayIndex < emp.Schedule.Length AndAlso ugeplanKoder IsNot Nothing AndAlso dayIndex < ugeplanKoder.GetLength(0) Then
                                ' Ingen gyldig vagt: vis arbejdstidskoden fra ugeplanen som planlagt
                                Dim itemsStr = ugeplanKoder(dayIndex, 0)
                                Dim empIdNormalized = emp.ID.Trim({"["c, "]"c})
                                Dim empCodes = ExtractEmployeeCodesFromString(itemsStr, empIdNormalized)
                                If Not String.IsNullOrEmpty(empCodes) Then
                                    Dim pipeIdx = empCodes.IndexOf("]|")
                                    If pipeIdx >= 0 Then
                                        Dim codeStart = pipeIdx + 2
                                        Dim fullCode = empCodes.Substring(codeStart).TrimEnd(","c)
                                        emp.ScheduleUgeplanKodeId(dayIndex) = fullCode
                                        If Not String.IsNullOrWhiteSpace(fullCode) AndAlso Not String.IsNullOrEmpty(fullCode.Trim({"|"c, "."c, " "c})) Then
                                            Dim barIdx = fullCode.IndexOf("|"c)
                                            Dim namePart As String = ""
                                            Dim codePart As String = fullCode
                                            If barIdx >= 0 Then
                                                namePart = fullCode.Substring(0, barIdx).Trim()
                                                codePart = fullCode.Substring(barIdx + 1)
                                            End If

                                            ' Navn: Ugeplanadmin først, derefter vagtnavnet fra koden
                                            Dim displayName As String = Nothing
                                            If UgeplanadminNavne.ContainsKey(funkId) Then
                                                displayName = UgeplanadminNavne(funkId)
                                            ElseIf Not String.IsNullOrWhiteSpace(namePart) AndAlso namePart <> "/" Then
                                                displayName = namePart
                                            End If
                                            If String.IsNullOrWhiteSpace(displayName) Then
                                                displayName = ResolveKoderNavnFromRawCode(fullCode)
                                            End If
                                            If String.IsNullOrWhiteSpace(displayName) AndAlso codePart <> fullCode Then
                                                displayName = ResolveKoderNavnFromRawCode(codePart)
                                            End If
                                            If String.IsNullOrWhiteSpace(displayName) AndAlso Not String.IsNullOrWhiteSpace(namePart) Then
                                                displayName = namePart
                                            End If

                                            If Not String.IsNullOrWhiteSpace(displayName) Then
                                                emp.Schedule(dayIndex) = "*" & displayName
                                                emp.ScheduleTooltip(dayIndex) = fullCode
                                            Else
                                                emp.Schedule(dayIndex) = "*" & fullCode
                                            End If
                                            emp.PreScheduledShifts(dayIndex) = fullCode
                                        End If
                                    End If
                                End If
                            End If

                        End If
                    Next
                Next

            Next

            ' ============================================================
            ' EKSTRA GENNEMGANG: Dage der stadig er '-' efter hovedløkken
            ' får arbejdstidskoden fra ugeplanen som planlagt vagt (*).
            ' Navnet findes via r-kolonnerne for dagen, vagtnavnet i koden
            ' eller opslag af den rå kode.
            ' ============================================================
            If ugeplanKoder IsNot Nothing Then
                ' This pass covers every staff member and every planning day, but changes only
                ' days whose Schedule is exactly "-". Days already marked by the loop above, or
                ' holding any other text, keep their values.
                For Each extraEmp In staff
                    For dayIdx As Integer = 0 To totalDaysForCodes - 1
                        ' Checking both Schedule.Length and the code array's length keeps the pass
                        ' inside whichever of the two is shorter.
                        If dayIdx < extraEmp.Schedule.Length AndAlso extraEmp.Schedule(dayIdx) = "-" AndAlso dayIdx < ugeplanKoder.GetLength(0) Then
                            Dim itemsStr = ugeplanKoder(dayIdx, 0)
                            Dim empIdNormalized = extraEmp.ID.Trim({"["c, "]"c})
                            Dim empCodes = ExtractEmployeeCodesFromString(itemsStr, empIdNormalized)
                            If Not String.IsNullOrEmpty(empCodes) Then
                                ' If the extracted part has no "]|" marker, nothing is written for
                                ' that day and it stays "-".
                                Dim pipeIdx = empCodes.IndexOf("]|")
                                If pipeIdx >= 0 Then
                                    Dim codeStart = pipeIdx + 2
                                    ' An extracted "[17]|Dag|D1," gives fullCode "Dag|D1".
                                    ' ScheduleUgeplanKodeId is set on the next line even if the
                                    ' code later proves empty and the day keeps "-".
                                    Dim fullCode = empCodes.Substring(codeStart).TrimEnd(","c)
                                    extraEmp.ScheduleUgeplanKodeId(dayIdx) = fullCode
                                    ' The logged employee part is cut to its first 60 characters
                                    ' to keep log lines short.
                                    WriteToLogFile($"[EXTRA-PASS] {extraEmp.Name} dag{dayIdx}: fullCode='{fullCode}' (empCodes='{If(empCodes.Length > 60, empCodes.Substring(0, 60), empCodes)}')")
                                    ' A code made only of "|", "." and spaces, such as "|.",
                                    ' counts as empty: Schedule keeps "-" and only
                                    ' ScheduleUgeplanKodeId was written.
                                    If Not String.IsNullOrWhiteSpace(fullCode) AndAlso Not String.IsNullOrEmpty(fullCode.Trim({"|"c, "."c, " "c})) Then
                                        ' The code is split at its first "|": "Dag|D1" gives
                                        ' namePart "Dag" and codePart "D1". With no bar, namePart
                                        ' stays empty and codePart equals fullCode, which turns
                                        ' off the codePart lookup below.
                                        Dim barIdx = fullCode.IndexOf("|"c)
                                        Dim namePart As String = ""
                                        Dim codePart As String = fullCode
                                        If barIdx >= 0 Then
                                            namePart = fullCode.Substring(0, barIdx).Trim()
                                            codePart = fullCode.Substring(barIdx + 1)
                                        End If

                                        ' Find funktionen via r-kolonnerne for denne dato
                                        Dim displayName As String = Nothing
                                        ' The date is rebuilt from fromDate and the day offset,
                                        ' and only the first Ugeplan row with that Dato is
                                        ' searched.
                                        Dim dayDate As Integer = AddDaysToDate(fromDate, dayIdx)
                                        Dim dayRows = dataTable.Select($"Dato = {dayDate}")
                                        If dayRows.Length > 0 Then
                                            ' FindEmployeeFunctionFromRColumns gets the employee's
                                            ' ID as stored, brackets included, not the stripped
                                            ' form used for the codes.
                                            displayName = FindEmployeeFunctionFromRColumns(CType(dayRows(0), DataRow), extraEmp.ID, CType(dataTable, DataTable))
                                            WriteToLogFile($"[EXTRA-PASS] {extraEmp.Name} dag{dayIdx}: r-kolonne lookup dato={dayDate} -> '{If(displayName, "IKKE FUNDET")}'")
                                        End If

                                        If String.IsNullOrWhiteSpace(displayName) AndAlso Not String.IsNullOrWhiteSpace(namePart) AndAlso namePart <> "/" Then
                                            displayName = namePart
                                        End If
                                        If String.IsNullOrWhiteSpace(displayName) Then
                                            displayName = ResolveKoderNavnFromRawCode(fullCode)
                                        End If
                                        If String.IsNullOrWhiteSpace(displayName) AndAlso codePart <> fullCode Then
                                            displayName = ResolveKoderNavnFromRawCode(codePart)
                                        End If
                                        If String.IsNullOrWhiteSpace(displayName) AndAlso Not String.IsNullOrWhiteSpace(namePart) Then
                                            displayName = namePart
                                        End If

                                        ' With a name, Schedule shows "*" plus that name and the
                                        ' tooltip keeps the raw code; without one, the raw code
                                        ' itself is shown and the tooltip is left unchanged.
                                        If Not String.IsNullOrWhiteSpace(displayName) Then
                                            extraEmp.Schedule(dayIdx) = "*" & displayName
                                            extraEmp.ScheduleTooltip(dayIdx) = fullCode
                                            WriteToLogFile($"[EXTRA-PASS] {extraEmp.Name} dag{dayIdx}: *{displayName} (fullCode={fullCode})")
                                        Else
                                            extraEmp.Schedule(dayIdx) = "*" & fullCode
                                        End If
                                        ' Here PreScheduledShifts gets the raw code, not a shift
                                        ' name. This pass never changes ScheduleVagtID, hours,
                                        ' FunctionAssigned or loadedCount.
                                        extraEmp.PreScheduledShifts(dayIdx) = fullCode
                                    End If
                                End If
                            End If
                        End If
                    Next
                Next

                If EnableDebugLogging Then Console.WriteLine("[PRESCHED] Ekstra gennemgang for arbejdstidskoder uden funktion afsluttet")
            End If

            ' ============================================================
            ' DEBUG: Log ScheduleVagtID status efter load
            ' ============================================================
            WriteToLogFile("")
            ' The summary reports only shifts counted in the main loop, not days filled by the
            ' extra pass.
            WriteToLogFile("=== LOADPRESCHEDULEDSHIFTS SUMMARY ===")
            WriteToLogFile($"  Total loaded: {loadedCount}")
            WriteToLogFile("")
            WriteToLogFile("=== SCHEDULEVAGT-ID STATUS EFTER LOAD ===")
            For Each emp In staff
                ' Only employees with at least one VagtID are listed, and a key outside the
                ' Schedule bounds prints "?" instead of a schedule value.
                If emp.ScheduleVagtID.Count > 0 Then
                    WriteToLogFile($"  {emp.Name}: {emp.ScheduleVagtID.Count} entries")
                    For Each kvp In emp.ScheduleVagtID
                        Dim scheduleValue = If(kvp.Key >= 0 AndAlso kvp.Key < emp.Schedule.Length, emp.Schedule(kvp.Key), "?")
                        WriteToLogFile($"    Dag {kvp.Key}: VagtID={kvp.Value}, Schedule='{scheduleValue}'")
                    Next
                End If
            Next
            ' The same count is returned to the caller after the closing log lines.
            Console.WriteLine($"[INFO] Indlæst {loadedCount} allerede planlagte vagter")

        Catch ex As Exception
            ' Only the exception message is logged and the exception is not rethrown, so a caller
            ' sees the partial count and must read the log to tell a failed load from a short one.
            WriteToLogFile($"[ERROR] {ex.Message}")
            Console.WriteLine($"[ERROR] Fejl ved indlæsning af pre-scheduled vagter: {ex.Message}")
        End Try

        WriteToLogFile("")
        WriteToLogFile("╔══════════════════════════════════════════════════════════════╗")
        WriteToLogFile("║  LoadPreScheduledShifts AFSLUTTET - RETURNERER               ║")
        WriteToLogFile("╚══════════════════════════════════════════════════════════════╝")
        WriteToLogFile($"  Returnerer loadedCount = {loadedCount}")
        ' The returned value counts planning-day shifts matched to a spec, whether or not a VagtID
        ' was found for them.
        Return loadedCount
    End Function
#End Region

End Module
