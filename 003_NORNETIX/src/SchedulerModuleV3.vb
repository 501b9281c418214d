Imports System.Globalization

Partial Public Module SchedulerModuleV3

#Region "V3 State"
    ' Startdato (yyyymmdd) for den aktuelle planlægning
    Private _schedulingFromDate As Integer = 0
    Private _currentStaff As List(Of SchedulerModuleV2.EmployeeInfo) = Nothing

    Public WeekendBlockBeforeAfter As Integer = 3
    Public FreeFromHeavyShift As Integer = 3
    Public StrictSpreading As Boolean = False
    Public FairnessHistoryWeeks As Integer = 12
    Private _oversigtSort As String = ""

    ' Bit n sat = uge n er låst
    Public LockedWeeksBitmap As Long = 0L
    Public HolidayPeriods As New List(Of HolidayPeriodInfo)()

    Private _maxAssignmentsCache As New Dictionary(Of String, Integer)()
    Private _currentWeeks As Integer = 0

    Public Function IsWeekLocked(weekIdx As Integer) As Boolean
        ' Only weeks 0 to 63 map to distinct bits. VB masks a Long shift count to its low 6 bits,
        ' so week 64 reads the same bit as week 0.
        Return (LockedWeeksBitmap And (1L << weekIdx)) <> 0L
    End Function
#End Region

#Region "V3 Debug Logging"
    ''' <summary>
    ''' Master switch for script logging. Set to True to enable writing V3 script
    ''' debug logs to C:\Temp\AutoroasterV3_Debug.log.
    ''' </summary>
    Public EnableDebugLogging As Boolean = False

    ' File path for V3 log output — only used when EnableDebugLogging is True
    Private Const V3_LOG_FILE As String = "C:\Temp\AutoroasterV3_Debug.log"

    ''' <summary>
    ''' Starter en ny log-session ved at tømme log-filen (kun ved eksplicit kald)
    ''' </summary>
    Public Sub StartNewLogSession()
        If Not EnableDebugLogging Then Return
        Try
            ' The file is deleted before the header is written, so each session starts with an
            ' empty log. When logging is off, the file is left untouched.
            If System.IO.File.Exists(V3_LOG_FILE) Then System.IO.File.Delete(V3_LOG_FILE)
            WriteToLogFile("╔══════════════════════════════════════════════════════════════╗")
            WriteToLogFile("║         AUTOROASTER V3 DEBUG LOG                             ║")
            WriteToLogFile($"║         Startet: {System.DateTime.Now:yyyy-MM-dd HH:mm:ss}                     ║")
            WriteToLogFile("╚══════════════════════════════════════════════════════════════╝")
        Catch ex As System.Exception
            ' Logging errors go to the console only and never reach the caller.
            System.Console.WriteLine($"[V3 LOG ERROR] Kunne ikke starte log-session: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Skriver til log-fil (kun når EnableDebugLogging = True)
    ''' </summary>
    Public Sub WriteToLogFile(message As String)
        If Not EnableDebugLogging Then Return
        Try
            Dim timestamp = DateTime.Now.ToString("HH:mm:ss.fff")
            ' AppendAllText opens and closes the file for each message and creates it if missing.
            ' A missing C:\Temp folder causes an exception, which is caught below.
            System.IO.File.AppendAllText(V3_LOG_FILE, $"[{timestamp}] {message}{Environment.NewLine}")
        Catch ex As System.Exception
            System.Console.WriteLine($"[V3 LOG ERROR] {ex.Message}")
        End Try
    End Sub
#End Region

#Region "V3 Scheduling Constants"
    ' V3: Maksimum assignments per medarbejder for at undgå overbelastning
    Private Const MAX_ASSIGNMENT_FACTOR As Double = 1.5
    Private Const MAX_ASSIGNMENT_FACTOR_ROUND2 As Double = 2.0
#End Region


    ' Komplet ScheduleAllV3 implementation
    Public Function ScheduleAllV3(
    medarbejdere As String(,),
    weeks As Integer,
    startDate As Integer,
    Optional selectedProfil As SchedulerModuleV2.VagtProfil = Nothing,
    Optional oversigtSort As String = ""
) As ScheduleResult
        Dim res As New ScheduleResult()

        Try
            ' Start a new V3 debug log session
            StartNewLogSession()
            WriteToLogFile("")
            WriteToLogFile("╔══════════════════════════════════════════════════════════════╗")
            WriteToLogFile("║              SCHEDULEALLV3 STARTET                           ║")
            WriteToLogFile("╚══════════════════════════════════════════════════════════════╝")
            WriteToLogFile($"  Weeks: {weeks}, StartDate: {startDate}")
            Console.WriteLine($"[V3 ENTRY] Starting ScheduleAllV3...")
            Console.WriteLine($"[V3 ENTRY] Weeks: {weeks}, StartDate: {startDate}")

            ' ═══════════════════════════════════════════════════════════
            ' ║  SCHEDULING FROM TODAY FIX - KRITISK FOR V3 (2026-02-08) ║
            ' ╚═══════════════════════════════════════════════════════════
            ' V3 er en RETTELSE af V2's placeringslogik!
            ' V3's EnsureWeekendBalance kalder V2.TrySchedule som bruger
            ' V2.NormHoursCache til at validere constraints (EmployedHours).
            ' Hvis cachen ikke refleksjonerer nuværende profil/periodeIndex,
            ' vil EmployedHours-checks fejle og blokere legitime placeringer.
            ' Derfor MÅ cachen nulstilles her for at sikre korrekt validering.
            SchedulerModuleV2.NormHoursCacheReady = False
            SchedulerModuleV2.NormHoursCache.Clear()

            ' V3 FIX: Sæt V2.SchedulingFromDate FØRST, så V2's datoberegning og visning fungerer korrekt
            ' Dette sikrer at when SchedulerModuleList2 kaldes senere, er datoerne rigtige
            SchedulerModuleV2.SchedulingFromDate = startDate
            Console.WriteLine($"[V3 ENTRY] V2.SchedulingFromDate sat til: {startDate}")

            ' Sæt sortering for oversigter
            _oversigtSort = oversigtSort

            ' 1) Byg medarbejder-listen (gem Excel-rækkefølge for indeksbaseret adgang)
            Dim staff = New List(Of SchedulerModuleV2.EmployeeInfo)()
            For i As Integer = 0 To medarbejdere.GetLength(0) - 1
                ' The first row with a blank ID ends the table, and any rows after it are ignored,
                ' not skipped.
                If String.IsNullOrWhiteSpace(medarbejdere(i, 0)) Then Exit For ' konsekvensbrud
                Dim emp As New SchedulerModuleV2.EmployeeInfo(medarbejdere(i, 0), 37, New Dictionary(Of String, Integer), weeks)
                ' The fallback is used only when the cell is Nothing, so a blank string is kept as
                ' the name.
                emp.Name = If(medarbejdere(i, 3), "Medarbejder " & i)
                ' There are seven slots, indexed 0 to 6 to match DOW.
                emp.DayOfWeekAssignedCount = New Integer(6) {}
                ' parse MinHoursperWeek og employment periods (kolonne 2)
                If Not String.IsNullOrWhiteSpace(medarbejdere(i, 2)) Then
                    emp.EmploymentPeriods = New List(Of SchedulerModuleV2.EmploymentPeriod)()
                    Dim periods = medarbejdere(i, 2).Split(";"c)
                    For Each periodStr In periods
                        If Not String.IsNullOrWhiteSpace(periodStr) Then
                            ' Format: "fra-til,timer" eller "fra-til,timer,isHourly" (ISO format) eller "fra-til" (ISO format)
                            Dim parts = periodStr.Split(","c)
                            ' An entry is kept only if its date part splits into exactly two
                            ' numbers on "-". For example,
                            ' "20250101-20251231,37.5" gives 20250101, 20251231 and 37.5 hours.
                            Dim dateParts = parts(0).Split("-"c)
                            If dateParts.Length = 2 Then
                                ' CInt throws on a non-numeric date. That aborts the whole run
                                ' through the outer Catch with Success False.
                                Dim fromDate As Integer = CInt(dateParts(0))
                                Dim toDate As Integer = CInt(dateParts(1))
                                Dim hoursPerWeek As Decimal = 0D
                                ' Any parse failure leaves hoursPerWeek at 0. A comma decimal
                                ' cannot reach here because commas already split the entry.
                                If parts.Length >= 2 Then Decimal.TryParse(parts(1), NumberStyles.Any, CultureInfo.InvariantCulture, hoursPerWeek)
                                ' IsHourly comes from the optional third field; HoursPerWeek = 0
                                ' also counts as hourly.
                                Dim isHourlyFlag As Boolean = False
                                If parts.Length >= 3 Then isHourlyFlag = (parts(2).Trim() = "1")
                                Dim periodEmp As New SchedulerModuleV2.EmploymentPeriod(fromDate, toDate, hoursPerWeek, isHourlyFlag)
                                emp.EmploymentPeriods.Add(periodEmp)
                                Console.WriteLine($"[V3] Employment period: {fromDate}-{toDate}, {hoursPerWeek}t/uge")
                            End If
                        End If
                    Next
                    SchedulerModuleV2.WriteToLogFile($"[V3-PARSE] {emp.Name}: Parsed {emp.EmploymentPeriods.Count} perioder fra '{medarbejdere(i, 2)}'")
                Else
                    SchedulerModuleV2.WriteToLogFile($"[V3-PARSE] {emp.Name} ({medarbejdere(i, 0)}): INGEN PERIODER (medarbejdere(i,2) er tom)")
                End If
                ' V3 NEW: Parse CompetencyPeriod(s) fra kolonne 4 (hvis den findes)
                If medarbejdere.GetLength(1) > 4 AndAlso Not String.IsNullOrWhiteSpace(medarbejdere(i, 4)) Then
                    emp.CompetencyPeriods = SchedulerModuleV2.ParseCompetencyPeriods(medarbejdere(i, 4), CStr(SchedulerModuleV2.Plannr))
                    If emp.CompetencyPeriods.Count > 0 Then
                        Console.WriteLine($"[V3 INFO] {emp.ID}: {emp.CompetencyPeriods.Count} kompetence-perioder indlæst for Plan {SchedulerModuleV2.Plannr}")
                    End If
                End If
                ' V3 NEW: Parse IsImportedEmployee fra kolonne 5 (Flag: "I" = Importeret)
                ' Nu split ud fra CompetencyPeriods for bedre struktur
                If medarbejdere.GetLength(1) > 5 AndAlso Not String.IsNullOrWhiteSpace(medarbejdere(i, 5)) Then
                    ' Only an exact uppercase "I" marks an employee as imported. Any other
                    ' non-blank value sets False.
                    emp.IsImportedEmployee = (medarbejdere(i, 5) = "I")
                    If emp.IsImportedEmployee Then
                        Console.WriteLine($"[V3 INFO] {emp.ID}: Markeret som IMPORTERET medarbejder")
                    End If
                End If
                staff.Add(emp)
            Next

            Console.WriteLine($"[V3 ENTRY] Built {staff.Count} employees")

            ' 1b) V3 NEW: Indlæs import-tilgængelighed fra Vagtkoder (importcode + importhours knapper)
            ' Dette definerer hvilke dage importerede medarbejdere MÅ planlæggers på
            SchedulerModuleV2.LoadImportAvailability(staff, CStr(SchedulerModuleV2.Plannr), startDate, weeks)

            ' 1c) Beregn TargetHoursTotal baseret på HoursPerWeek og periode
            ' ═══════════════════════════════════════════════════════════════════════════════════
            ' KRITISK: Dette skal gøres FØR vi loader eksisterende vagter, så targets er korrekte!
            ' ═══════════════════════════════════════════════════════════════════════════════════
            Console.WriteLine(vbCrLf & "═══ V3: Beregner TargetHoursTotal ═══")
            SchedulerModuleV2.ComputeTargets(staff, weeks, startDate)

            ' 2) Brug specs og regler fra V2 (nu loaded inde i V2.ScheduleAll eller via ladeFunktionerPaaplan)
            Dim specs As List(Of SchedulerModuleV2.FunctionSpec) = SchedulerModuleV2.specs
            Console.WriteLine($"[V3 ENTRY] Using {specs.Count} shift specs from V2")
            Dim rules As List(Of SchedulerModuleV2.PatternRule) = SchedulerModuleV2.patternRules
            Console.WriteLine($"[V3 ENTRY] Using {If(rules?.Count, 0)} pattern rules from V2")

            ' 3) Hent eksisterende vagter og anvend retsregler
            Console.WriteLine(vbCrLf & "═══ V3: Henter eksisterende vagter ═══")
            ' V3 BUG FIX: Brug FairnessHistoryWeeks for PrePeriodSchedule
            ' Dette sører for at vi finder vagter på op til 12 uger FØR vagtperiodens start
            ' så vi korrekt kan vælge retten funktion for welcome weeks
            Console.WriteLine($"[V3] FairnessHistoryWeeks = {FairnessHistoryWeeks} (bruges til PrePeriodSchedule)")
            Dim existingCount As Integer = SchedulerModuleV2.LoadPreScheduledShifts(staff, specs, startDate, weeks, FairnessHistoryWeeks)
            Console.WriteLine($"[V3 ENTRY] Indlæst {existingCount} allerede planlagte vagter")

            ' 3b) V3 NY STAP: Ryd import-utilgængelige vagtkoder fra ScheduleVagtID
            ' LoadPreScheduledShifts kan have tilføjet importerede vagtkoder fra planlagte vagter
            ' ClearImportUnavailableShifts fjerner dem for korrekt profil-konsistens
            Console.WriteLine(vbCrLf & "═══ V3: Rydder import-utilgængelige vagtkoder ═══")
            SchedulerModuleV2.ClearImportUnavailableShifts(staff, startDate, weeks)

            ' 4) Tildel importerede medarbejdere til specifikke funktioner (PINNED)
            ' Samme logik som V2 - importerede medarbejdere kan kun planlægges til den funktion de blev importeret til
            Console.WriteLine(vbCrLf & "═══ V3: Tildeler importerede til funktioner ═══")
            ' This runs after the import-unavailable codes are cleared, so pinning starts from the
            ' cleaned schedule.
            Dim importedCount As Integer = SchedulerModuleV2.AssignImportedEmployeesToShifts(staff, specs, startDate, weeks)
            Console.WriteLine($"  {importedCount} importerede vagter tildelt funktioner")

            ' 5) V3 NY STAP: Indlæs blokeringspræferencer og markér blokerede veekdage
            Console.WriteLine(vbCrLf & "═══ V3: Indlæser blokeringspræferencer ═══")
            SchedulerModuleV2.LoadAndApplyBlockPreferences(staff, SchedulerModuleV2.Plannr)

            ' 6) V3: Skema periode
            ' V3 FIX (2026-01-30): Brug den oprindelige startDate parameter, ikke current date
            ' Dette bevarer input parametrenes integritet og sikrer konsistent planlægningsperiode
            _schedulingFromDate = startDate
            SchedulerModuleV2.SchedulingFromDate = startDate
            SchedulerModuleV2.WeekendBlockBeforeAfter = WeekendBlockBeforeAfter
            SchedulerModuleV2.FreeFromHeavyShift = FreeFromHeavyShift
            ' This shares the same list instance with V2, so later changes to HolidayPeriods are
            ' seen there too.
            SchedulerModuleV2.HolidayPeriods = HolidayPeriods
            Console.WriteLine($"[V3] Synkroniseret V2 parametre: SchedulingFromDate={startDate}, WeekendBlockBeforeAfter={WeekendBlockBeforeAfter}, FreeFromHeavyShift={FreeFromHeavyShift}")

            ' 7) Kald ScheduleAllV3Internal (denne funktion skal IKKE re-beregne TargetHours)
            For Each hp As HolidayPeriodInfo In HolidayPeriods
                Console.WriteLine($"[V3] Ferieperiode aktiv: '{hp.Navn}' {hp.FromDate.ToShortDateString()}-{hp.ToDate.ToShortDateString()}, Suspenderede configs: {String.Join(",", hp.SuspendedConfigIDs)}")
            Next

            _currentStaff = staff
            ScheduleAllV3Internal(staff, specs, rules, weeks, startDate)

            ' 8) Generer resultat
            Dim totalAssignments = 0
            For Each emp In staff
                If emp.ScheduleVagtID IsNot Nothing Then
                    ' The total counts every entry in ScheduleVagtID. That includes shifts put
                    ' there by the loading steps, not only those placed in this run.
                    totalAssignments += emp.ScheduleVagtID.Count
                End If
            Next

            res.Success = True
            res.TotalAssignments = totalAssignments
            ' This is always 0, whatever was left unplaced.
            res.UnassignedCount = 0  ' V3 laver separat tracking
            ' This is set only when every step succeeds.
            AutoStart.currentStaff = staff

            Console.WriteLine($"[V3 ENTRY] Completed! Total assignments: {totalAssignments}")

        Catch ex As Exception
            ' V2 shared fields set before the failure keep their new values. The caller sees only
            ' Success False and the message.
            res.Success = False
            res.ErrorMessage = ex.Message
            Console.WriteLine($"[V3 ERROR] {ex.Message}")
            Console.WriteLine($"[V3 ERROR] StackTrace: {ex.StackTrace}")
        End Try

        Return res
    End Function

#Region "V3 Day/Date Helpers"
    Private Function DOW(day As Integer) As Integer
        ' Day 0 is the start date, so 5 and 6 are Saturday and Sunday only when the start date is
        ' a Monday. A negative index gives a negative result, e.g. -1 Mod 7 = -1.
        Return day Mod 7
    End Function

    Private Function IsWeekendDay(day As Integer) As Boolean
        Dim d As Integer = DOW(day)
        Return d = 5 OrElse d = 6
    End Function

    Private Function DayIndexFromWeekDow(week As Integer, dow As Integer) As Integer
        Return week * 7 + dow
    End Function

    Private Function IntToDate(yyyymmdd As Integer) As DateTime
        If yyyymmdd <= 0 Then Return DateTime.MinValue
        ' For example, 20250314 gives y 2025, m 3 and d 14. An impossible date such as month 13
        ' returns MinValue instead of throwing.
        Dim y As Integer = yyyymmdd \ 10000
        Dim m As Integer = (yyyymmdd \ 100) Mod 100
        Dim d As Integer = yyyymmdd Mod 100
        Try
            Return New DateTime(y, m, d)
        Catch ex As Exception
            Return DateTime.MinValue
        End Try
    End Function

    Private Function DateToInt(dt As DateTime) As Integer
        ' This is the inverse of IntToDate, e.g. 14 March 2025 gives 20250314.
        Return dt.Year * 10000 + dt.Month * 100 + dt.Day
    End Function

    ''' <summary>
    ''' Unlike IntToDate, an invalid fromDate throws here. For example, DayToDate(10, 20250225)
    ''' returns 20250307.
    ''' </summary>
    Private Function DayToDate(dayIndex As Integer, fromDate As Integer) As Integer
        If fromDate <= 0 Then Return 0
        Dim y As Integer = fromDate \ 10000
        Dim m As Integer = (fromDate \ 100) Mod 100
        Dim d As Integer = fromDate Mod 100
        Dim dt As DateTime = New DateTime(y, m, d).AddDays(dayIndex)
        Return dt.Year * 10000 + dt.Month * 100 + dt.Day
    End Function
#End Region

#Region "V3 Employment Helpers"
    Private Function IsEmployedOnDay(emp As SchedulerModuleV2.EmployeeInfo, dayIndex As Integer) As Boolean
        ' With no start date set, everyone counts as employed. This includes imported staff,
        ' because the return comes before the import check.
        If _schedulingFromDate = 0 Then Return True
        Dim dateInt As Integer = DayToDate(dayIndex, _schedulingFromDate)
        ' Importerede medarbejdere må kun bruges på deres tilgængelige dage
        If emp.IsImportedEmployee Then
            If emp.ImportAvailableDays Is Nothing OrElse Not emp.ImportAvailableDays.Contains(dateInt) Then Return False
        End If
        ' A non-empty column 2 whose entries all fail to parse leaves an empty list here, so that
        ' employee counts as employed every day.
        If emp.EmploymentPeriods Is Nothing OrElse emp.EmploymentPeriods.Count = 0 Then Return True
        For Each period In emp.EmploymentPeriods
            ' Both ends of a period are inclusive, and dates are compared as yyyymmdd integers.
            If dateInt >= period.FromDate AndAlso dateInt <= period.ToDate Then Return True
        Next
        Return False
    End Function

    Private Function IsHourlyOnDay(emp As SchedulerModuleV2.EmployeeInfo, dayIndex As Integer) As Boolean
        If _schedulingFromDate = 0 Then Return False
        If emp.EmploymentPeriods Is Nothing OrElse emp.EmploymentPeriods.Count = 0 Then Return False
        Dim dateInt As Integer = DayToDate(dayIndex, _schedulingFromDate)
        For Each period In emp.EmploymentPeriods
            If dateInt >= period.FromDate AndAlso dateInt <= period.ToDate Then
                ' A period with 0 hours counts as hourly. Hours that fail to parse are left at 0,
                ' so that period is also treated as hourly.
                Return period.IsHourly OrElse period.HoursPerWeek = 0D
            End If
        Next
        Return False
    End Function

    Private Function IsImportUnavailableOnDay(emp As SchedulerModuleV2.EmployeeInfo, dayIndex As Integer) As Boolean
        If _schedulingFromDate = 0 Then Return False
        If Not emp.IsImportedEmployee Then Return False
        Dim dateInt As Integer = DayToDate(dayIndex, _schedulingFromDate)
        ' This is the same import rule as in IsEmployedOnDay. When no availability set exists, the
        ' employee is unavailable every day.
        Return emp.ImportAvailableDays Is Nothing OrElse Not emp.ImportAvailableDays.Contains(dateInt)
    End Function

    Private Function GetTargetHoursPerWeekForDay(emp As SchedulerModuleV2.EmployeeInfo, dayIndex As Integer) As Decimal
        If emp.EmploymentPeriods Is Nothing OrElse emp.EmploymentPeriods.Count = 0 Then Return CDec(emp.TargetHoursPerWeek)
        If _schedulingFromDate = 0 Then Return CDec(emp.TargetHoursPerWeek)
        Dim dateInt As Integer = DayToDate(dayIndex, _schedulingFromDate)
        For Each period In emp.EmploymentPeriods
            ' When periods overlap, the first matching period in list order wins. A day outside
            ' every period returns 0 rather than TargetHoursPerWeek.
            If dateInt >= period.FromDate AndAlso dateInt <= period.ToDate Then Return period.HoursPerWeek
        Next
        Return 0D
    End Function
#End Region

#Region "V3 Weekend/Block Helpers"
    Private Function IsWeekendFunction(sp As SchedulerModuleV2.FunctionSpec) As Boolean
        If sp Is Nothing OrElse sp.MaxCountsPerWeekday Is Nothing Then Return False
        ' Fredag aften (start fra kl. 15) tæller som weekend
        If sp.MaxCountsPerWeekday.Length > 4 AndAlso sp.MaxCountsPerWeekday(4) > 0 AndAlso sp.StartTime >= TimeSpan.FromHours(15) Then Return True
        If sp.MaxCountsPerWeekday.Length > 5 AndAlso sp.MaxCountsPerWeekday(5) > 0 Then Return True
        If sp.MaxCountsPerWeekday.Length > 6 AndAlso sp.MaxCountsPerWeekday(6) > 0 Then Return True
        Return False
    End Function

    Private Function IsBlockedByPreferences(emp As SchedulerModuleV2.EmployeeInfo, dayIndex As Integer, spec As SchedulerModuleV2.FunctionSpec, Optional isFirstPass As Boolean = False) As Boolean
        If emp.BlockWeekDayPreferences Is Nothing OrElse emp.BlockWeekDayPreferences.Count = 0 Then Return False
        If _schedulingFromDate <= 0 Then Return False

        Dim checkDate As DateTime = IntToDate(DayToDate(dayIndex, _schedulingFromDate))
        Dim dayOfWeekIdx As Integer = DOW(dayIndex)
        Dim isWeekend As Boolean = (dayOfWeekIdx = 5 OrElse dayOfWeekIdx = 6)

        For Each pref In emp.BlockWeekDayPreferences
            ' Suspension applies only outside the first pass and only to preferences with a
            ' SourceConfigID of 0 or more. A suspended preference is skipped, and the loop goes
            ' on, so another preference can still block the day.
            If Not isFirstPass AndAlso pref.SourceConfigID >= 0 AndAlso HolidayPeriods.Any(Function(hp) checkDate >= hp.FromDate AndAlso checkDate <= hp.ToDate AndAlso hp.SuspendedConfigIDs.Contains(pref.SourceConfigID)) Then
                ' Blokeringen er suspenderet af en aktiv ferieperiode
                If isWeekend Then
                    WriteToLogFile($"  [FERIE-SKIP] {emp.Name}: Dag {dayIndex} ({checkDate.ToShortDateString()}) - Spring over blokering '{pref.SourceConfigName}' (ConfigID={pref.SourceConfigID}) for {spec.Name} [R2]")
                End If
            ElseIf pref.ShouldBlock(checkDate, spec.StartTime, spec.EndTime) Then
                If isWeekend Then
                    Dim fromStr As String = If(pref.FromTime.HasValue, pref.FromTime.Value.ToString("hh\:mm"), "NULL")
                    Dim toStr As String = If(pref.ToTime.HasValue, pref.ToTime.Value.ToString("hh\:mm"), "NULL")
                    Console.WriteLine($"[V3-BLOCK] {emp.Name}: Dag {dayIndex} ({checkDate.ToShortDateString()}) BLOKERET for {spec.Name} - pref.DayOfWeek={pref.DayOfWeek}, pref.Interval={pref.Interval}, pref.From={fromStr}, pref.To={toStr}, spec.Start={spec.StartTime:hh\:mm}, spec.End={spec.EndTime:hh\:mm}")
                    WriteToLogFile($"  [BLOCK] {emp.Name}: Dag {dayIndex} ({checkDate.ToShortDateString()}) BLOKERET for {spec.Name} (pref={fromStr}-{toStr}, spec={spec.StartTime:hh\:mm}-{spec.EndTime:hh\:mm})")
                End If
                Return True
            End If
        Next
        Return False
    End Function

    Private Sub PreCalculateWeekendBlockScarcity(staff As List(Of SchedulerModuleV2.EmployeeInfo), specs As List(Of SchedulerModuleV2.FunctionSpec), weeks As Integer)
        ' Only active PairShift functions that fall on a weekend are counted as weekend block
        ' targets.
        Dim weekendPairSpecs = specs.Where(Function(s) IsWeekendFunction(s) AndAlso s.Activ AndAlso s.PairShift).ToList()
        If weekendPairSpecs.Count = 0 Then
            WriteToLogFile("[SCARCITY] Ingen weekend PairShift funktioner - springer over")
            Return
        End If
        ' This avoids 0/0 in Double division below, which would store NaN rather than throw.
        If weeks = 0 Then Return

        WriteToLogFile($"[SCARCITY] Beregner weekend-blokerings ratio for {staff.Count} medarbejdere over {weeks} uger")
        Dim withBlocks As Integer
        For Each emp In staff
            If emp.BlockWeekDayPreferences Is Nothing OrElse emp.BlockWeekDayPreferences.Count = 0 Then
                emp.WeekendBlockedRatio = 0.0
            Else
                Dim blockedWeekends As Integer = 0
                For w As Integer = 0 To weeks - 1
                    ' Lørdag i ugen
                    Dim saturdayIdx As Integer = w * 7 + 5
                    Dim allBlocked As Boolean = True
                    For Each sp In weekendPairSpecs
                        ' A weekend counts as blocked only when every active weekend PairShift
                        ' function is blocked. Passing False lets holiday suspensions lift blocks
                        ' here.
                        If Not IsBlockedByPreferences(emp, saturdayIdx, sp, False) Then
                            allBlocked = False
                            Exit For
                        End If
                    Next
                    If allBlocked Then
                        blockedWeekends += 1
                    End If
                Next
                ' This gives the share of weeks whose Saturday is fully blocked. For example, 3
                ' blocked Saturdays out of 12 weeks gives 0.25.
                emp.WeekendBlockedRatio = CDbl(blockedWeekends) / CDbl(weeks)
                If emp.WeekendBlockedRatio > 0.0 Then
                    WriteToLogFile($"  [SCARCITY] {emp.Name}: {blockedWeekends}/{weeks} weekender blokeret = {emp.WeekendBlockedRatio:P0}")
                End If
            End If
        Next
        ' This counts employees with any blocked weekend, only for the log.
        withBlocks = staff.Where(Function(e) e.WeekendBlockedRatio > 0.0).Count()
        WriteToLogFile($"[SCARCITY] {withBlocks}/{staff.Count} medarbejdere har weekend-blokeringer")
    End Sub

    Private Function GetShiftNormHours(emp As SchedulerModuleV2.EmployeeInfo, spec As SchedulerModuleV2.FunctionSpec, dayOfWeek As Integer, dayIdx As Integer) As Decimal
        Return SchedulerModuleV2.GetNormHoursForEmployee(emp, spec, dayOfWeek, dayIdx)
    End Function

    ''' <summary>
    ''' Below the target plus the slack in hours.
    ''' </summary>
    Private Function CanReceiveMoreShifts(emp As SchedulerModuleV2.EmployeeInfo) As Boolean
        Return emp.ShouldSchedule AndAlso emp.TotalAssignedHours < emp.TargetHoursTotal + emp.HourSlackTotal
    End Function

    ''' <summary>
    ''' Round 2 aligns hours: anyone to schedule with a target; the hour cap is checked per
    ''' candidate.
    ''' </summary>
    Private Function CanReceiveMoreShiftsForAlignment(emp As SchedulerModuleV2.EmployeeInfo) As Boolean
        Return emp.ShouldSchedule AndAlso emp.TargetHoursTotal > 0
    End Function

    ''' <summary>
    ''' Hours already assigned in the day's week, so that the hours spread over the weeks.
    ''' </summary>
    Private Function GetTotalReductionHours(emp As SchedulerModuleV2.EmployeeInfo, dayIndex As Integer) As Decimal
        Dim w As Integer = dayIndex \ 7
        If emp.WeeklyAssignedHours Is Nothing OrElse w >= emp.WeeklyAssignedHours.Length Then Return 0D
        Return emp.WeeklyAssignedHours(w)
    End Function

    ''' <summary>
    ''' Competence for the function and, when checkQuota is set, quota left in the master plan.
    ''' </summary>
    Private Function CanHaveShift(emp As SchedulerModuleV2.EmployeeInfo, spec As SchedulerModuleV2.FunctionSpec, masterPlan As MasterAllocationPlan, checkQuota As Boolean) As Boolean
        Return emp.CanDoFunction(spec) AndAlso (Not checkQuota OrElse GetRemainingQuota(emp, spec, masterPlan) > 0)
    End Function

    Private Function HasAllowedDay(emp As SchedulerModuleV2.EmployeeInfo, dayIndex As Integer) As Boolean
        Return IsEmployedOnDay(emp, dayIndex) AndAlso Not IsImportUnavailableOnDay(emp, dayIndex)
    End Function

    ''' <summary>
    ''' Competence for the function and hours left below the week's target.
    ''' </summary>
    Private Function HasPositiveTargetThisWeek(emp As SchedulerModuleV2.EmployeeInfo, spec As SchedulerModuleV2.FunctionSpec, dayIndex As Integer, masterPlan As MasterAllocationPlan) As Boolean
        Return emp.CanDoFunction(spec) AndAlso GetTargetHoursPerWeekForDay(emp, dayIndex) > GetTotalReductionHours(emp, dayIndex)
    End Function

    ''' <summary>
    ''' True when the shift named on the day is the spec itself or one of the same FunktionId, so
    ''' one person covers a function once a day.
    ''' </summary>
    Private Function HasSameFunction(shiftName As String, specID As String) As Boolean
        Dim a = SchedulerModuleV2.specs.FirstOrDefault(Function(s) s.Name = shiftName.TrimStart("*"c))
        Dim b = SchedulerModuleV2.specs.FirstOrDefault(Function(s) s.ID = specID)
        If a Is Nothing OrElse b Is Nothing Then Return False
        Return a.ID = b.ID OrElse (Not String.IsNullOrEmpty(b.FunktionId) AndAlso a.FunktionId = b.FunktionId)
    End Function
#End Region

End Module
