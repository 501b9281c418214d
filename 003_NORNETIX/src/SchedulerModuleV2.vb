' Holds the shared state and helpers for a weekly rota scheduler. These cover day-index
' arithmetic, where day d falls in week d \ 7 on weekday d Mod 7, and yyyyMMdd integer date
' conversion. They also cover weekend and night classification of function specs,
' competence-string parsing, pattern rules that stamp codes onto neighbouring schedule days, and
' employee construction. The main performance path is PreCalculateNormHoursCache, which must run
' before scheduling so that GetNormHoursForEmployee can answer from a dictionary keyed by
' employee, week-plan code id and date; both read UgeplanKoderData and CacheStartDate. Diagnostics
' go through WriteToLogFile, which stays silent unless EnableDebugLogging is True, while
' StartNewLogSession truncates the log first.
Imports System.IO
Imports Independentsoft.Exchange
Imports NORNETIX.SchedulerModuleV2

Partial Public Module SchedulerModuleV2
    ''' <summary>
    ''' Plan number; PreCalculateNormHoursCache passes its string form to the period lookup as the
    ''' entity period id.
    ''' </summary>
    Public Plannr As Int32

    Private _logFilePath As String = "C:\Temp\AutoroasterV2_Debug.log"

    ''' <summary>
    ''' Appends one line stamped with the local time to millisecond precision, e.g. "[14:03:07.251]
    ''' msg", creating the folder on demand.
    ''' </summary>
    Public Sub WriteToLogFile(message As String)
        ' Gated by EnableDebugLogging, which defaults to False, so by default nothing is written.
        ' Any I/O failure below is swallowed, so logging can never abort a scheduling run.
        If Not EnableDebugLogging Then Return

        Try
            Dim dir = Path.GetDirectoryName(_logFilePath)
            If Not Directory.Exists(dir) Then
                Directory.CreateDirectory(dir)
            End If

            Dim logText As String = $"[{DateTime.Now:HH:mm:ss.fff}] {message}"
            File.AppendAllText(_logFilePath, logText & Environment.NewLine)
        Catch ex As Exception
            ' Ignorer fejl i log-skrivning
        End Try
    End Sub

    ''' <summary>
    ''' Starts a fresh log by overwriting the file with a two-line header, so it belongs at the
    ''' start of a run, before the WriteToLogFile calls whose output should be kept. Like
    ''' WriteToLogFile, it does nothing when logging is off and ignores errors.
    ''' </summary>
    Public Sub StartNewLogSession()
        If Not EnableDebugLogging Then Return

        Try
            Dim dir = Path.GetDirectoryName(_logFilePath)
            If Not Directory.Exists(dir) Then
                Directory.CreateDirectory(dir)
            End If

            File.WriteAllText(_logFilePath, $"=== AUTOROASTER V2 DEBUG LOG ==={Environment.NewLine}")
            File.AppendAllText(_logFilePath, $"=== Startet: {DateTime.Now:yyyy-MM-dd HH:mm:ss} ==={Environment.NewLine}{Environment.NewLine}")
        Catch ex As Exception
            ' Ignorer fejl
        End Try
    End Sub

    ' ===========================================================================
    ' KONTEKST-VARIABEL: Startdato for scheduling (yyyyMMdd format)
    ' ===========================================================================
    Private _schedulingFromDate As Integer = 0

    ''' <summary>
    ''' Start date as a yyyyMMdd integer, e.g. 20240506; the default is 0, and IntToDate treats any
    ''' value at or below 0 as no date.
    ''' </summary>
    Public Property SchedulingFromDate As Integer
        Get
            Return _schedulingFromDate
        End Get
        Set(value As Integer)
            _schedulingFromDate = value
        End Set
    End Property

    ' ===========================================================================
    ' PERFORMANCE-OPTIMERING: Cache for normtimer pr. medarbejder/kode/dato
    ' ===========================================================================
    ' ===========================================================================
    '  ResolveKoderNavnFromRawCode
    '  Slår UgeplanKoder.Name op i UgeplanKoderNavne uanset format:
    '
    '  1. Exact match på UgeplanKodeId ("30BE417E-55C0-...")
    '  2. Exact match på rå code i UgeplanKoderData ("0800|1200")
    '  3. Pipe-prefix match i UgeplanKoderData ("|0800|1200" → reverse
    '     lookup på den pipe-prefixede kode)
    '  4. Direkte match i UgeplanKoderNavne (fordi rå code → navn kort
    '     i UgeplanKoder-parsningen)
    '  5. Fallback: Nothing
    ' ===========================================================================
    Public Function ResolveKoderNavnFromRawCode(rawCode As String) As String
        ' Blank input returns Nothing at once. Lookups by key in UgeplanKoderNavne use the
        ' dictionary's default case-sensitive comparer, while only the final name check ignores
        ' case.
        If String.IsNullOrWhiteSpace(rawCode) Then Return Nothing

        ' 1. Exact match på kode-id
        If UgeplanKoderNavne.ContainsKey(rawCode) Then
            Return UgeplanKoderNavne(rawCode)
        End If

        ' 2. Exact match på rå code værdi i UgeplanKoderData
        For Each kvp In UgeplanKoderData
            ' Linear scan: when several ids hold the same raw code, the first one in the
            ' dictionary's enumeration order that also has a name wins.
            If kvp.Value = rawCode AndAlso UgeplanKoderNavne.ContainsKey(kvp.Key) Then
                Return UgeplanKoderNavne(kvp.Key)
            End If
        Next

        ' 3. Pipe-prefix match
        Dim pipePrefixed = "|" & rawCode
        ' Example: raw code "0800|1200" misses step 2 when the stored value is "|0800|1200", and
        ' matches here through the prefixed form.
        For Each kvp In UgeplanKoderData
            If kvp.Value = pipePrefixed AndAlso UgeplanKoderNavne.ContainsKey(kvp.Key) Then
                Return UgeplanKoderNavne(kvp.Key)
            End If
        Next

        ' 4. Hvis rå code allerede er et navn (gør det mindst forsøg)
        For Each kvp In UgeplanKoderNavne
            ' Returns the stored name, not the input, so an input of "nat" comes back with
            ' whatever casing the stored name has, e.g. "Nat".
            If kvp.Value.Equals(rawCode, StringComparison.OrdinalIgnoreCase) Then
                Return kvp.Value
            End If
        Next

        ' 5. Fallback
        Return Nothing
    End Function

    ''' <summary>
    ''' Cache: "EmpID|UgeplanKodeId|DateInt" -> NormHours (decimal)
    ''' </summary>
    Public NormHoursCache As New Dictionary(Of String, Decimal)
    ''' <summary>
    ''' Readers must check this flag. PreCalculateNormHoursCache clears it at the start of every
    ''' rebuild and sets it only after the full employee loop, so lookups during a rebuild, or after
    ''' one that failed or returned early, give 0.
    ''' </summary>
    Public NormHoursCacheReady As Boolean = False
    ''' <summary>
    ''' Day 0 for the dayIdx offsets used by GetNormHoursForEmployee; it is reset from fromDate on
    ''' each rebuild.
    ''' </summary>
    Public CacheStartDate As Date = Date.MinValue

    ''' <summary>
    ''' Pre-beregn normtimer for alle medarbejdere i staff.
    ''' Kald DENNE FØR scheduling-loopet for at eliminere redundant beregning.
    ''' </summary>
    Public Sub PreCalculateNormHoursCache(staff As List(Of EmployeeInfo), specs As List(Of FunctionSpec), fromDate As Integer, weeks As Integer)
        ' Clearing the cache and the flag first means a rebuild that returns early leaves an
        ' empty, not-ready cache rather than stale values from an earlier period.
        NormHoursCache.Clear()
        NormHoursCacheReady = False

        Try
            ' IntToDate returns Nothing for invalid input, which for a Date is Date.MinValue,
            ' hence this comparison.
            CacheStartDate = IntToDate(fromDate)
            If CacheStartDate = Date.MinValue Then
                WriteToLogFile("[NORM-CACHE] Ugyldig fromDate - springer cache over")
                Return
            End If
            ' The cache covers whole weeks from fromDate, e.g. 4 weeks gives day offsets 0 to 27.
            Dim totalDays As Integer = weeks * 7

            ' Indlæs SallarySort
            ParameterGrouddata.Load_Agreements_and_SallarySort()

            ' Byg HashSet af unikke UgeplanKodeIds der bruges i specs
            Dim allUgeplanKodeIds As New HashSet(Of String)
            ' Collects each distinct week-plan code id referenced on any weekday of any spec. Only
            ' ids that have raw code data are kept, because the inner loop reads UgeplanKoderData
            ' by that id.
            For Each spec In specs
                For dow As Integer = 0 To 6
                    Dim kodeId = spec.GetUgeplanKodeIdForDay(dow)
                    If Not String.IsNullOrEmpty(kodeId) AndAlso UgeplanKoderData.ContainsKey(kodeId) Then
                        allUgeplanKodeIds.Add(kodeId)
                    End If
                Next
            Next

            If allUgeplanKodeIds.Count = 0 Then
                WriteToLogFile("[NORM-CACHE] Ingen UgeplanKodeIds fundet - springer cache over")
                Return
            End If

            WriteToLogFile($"[NORM-CACHE] Bygger cache: {staff.Count} medarbejdere × {allUgeplanKodeIds.Count} koder × {totalDays} dage")

            Dim sw = Stopwatch.StartNew()
            Dim entityPeriodeID = Plannr.ToString()
            Dim count As Integer = 0
            Dim errorCount As Integer = 0
            Dim staffIndex As Integer = 0

            For Each emp In staff

                ' Progress moves only within a narrow band from 40. CInt rounds half to even, e.g.
                ' 4 staff at index 2 gives 0.5 × 3 = 1.5, rounded to 2, so 42; the top can reach
                ' 43.
                Dim cachePercent = 40 + CInt((CDbl(staffIndex) / Math.Max(staff.Count, 1)) * 3)
                AutoStart.UpdateProgress(cachePercent, $"{cachePercent}% Beregner normtimer {staffIndex + 1}/{staff.Count}")
                staffIndex += 1
                Try
                    ' Hent SingleUser én gang
                    Dim staffUser As New SingleUser()
                    ' The user record is fetched once per employee and reused for every code and
                    ' day below.
                    All_Users.GetSingelUserFromId1(staffUser, emp.ID)

                    ' Hent normtimer og sallarySort
                    Dim agreementHours As Integer = 0
                    Dim normhoursAnsat As Decimal = 0
                    Dim fri_dage As Integer = 0
                    Dim elev As Integer = 0
                    Dim fastldage As Integer = 0
                    Dim egnmaadSD As String = ""
                    Dim overenskomstSD As String = ""
                    Dim sallarySort() As DataRow = Nothing
                    Dim personalgroupListSD As New List(Of String)
                    Dim Agreementaktive As New Dictionary(Of String, List(Of DataRow))(StringComparer.OrdinalIgnoreCase)

                    ' Called once per employee with fromDate, so every day in the window shares
                    ' one period lookup. The locals passed here, notably normhoursAnsat,
                    ' overenskomstSD, sallarySort and Agreementaktive, are what the per-day
                    ' calculation consumes.
                    Norm.GetPeriodeData(fromDate, staffUser, "xx",
                        agreementHours, normhoursAnsat, fri_dage, elev, fastldage,
                        egnmaadSD, personalgroupListSD, "", overenskomstSD, sallarySort, entityPeriodeID, Agreementaktive, True)

                    ' DIAGNOSTIC: Log hvad GetPeriodeData returnerede
                    WriteToLogFile($"[NORM-CACHE INPUT] {emp.Name} (ID={emp.ID}): normtimerAnsat={normhoursAnsat}, overenskomstSD='{overenskomstSD}', sallarySort={If(sallarySort Is Nothing, "Nothing", sallarySort.Length.ToString() & " rækker")}")
                    ' Continue For moves to the next employee, so this one gets no cache entries
                    ' and every later lookup for them is a miss returning 0.
                    If sallarySort Is Nothing Then
                        WriteToLogFile($"[NORM-CACHE] {emp.Name}: SallarySort er Nothing - bruger fallback")
                        Continue For
                    End If
                    ' DIAGNOSTIC: Log SallarySort kolonner fra første række
                    If sallarySort.Length > 0 Then
                        Dim testRow = sallarySort(0)
                        Dim colNames = String.Join(", ", testRow.Table.Columns.Cast(Of Data.DataColumn).Select(Function(c) c.ColumnName).Take(10))
                        WriteToLogFile($"[NORM-CACHE INPUT] {emp.Name}: SallarySort kolonner: {colNames}")
                    End If
                    ' For hver UgeplanKodeId, beregn normtimer for hele perioden
                    For Each kodeId In allUgeplanKodeIds
                        ' The indexer cannot miss here, because only ids present in
                        ' UgeplanKoderData were collected above.
                        Dim rawKoder = UgeplanKoderData(kodeId)
                        If String.IsNullOrEmpty(rawKoder) Then Continue For

                        ' Builds the code string for the norm calculation; e.g. employee ID 17 and
                        ' raw code "0800|1200," give ",[17]||0800|1200" once the trailing comma is
                        ' trimmed.
                        Dim koderStr = "," & "[" & emp.ID & "]" & "||" & rawKoder.TrimEnd(","c)
                        Dim firstLog As Boolean = False
                        For dayIdx = 0 To totalDays - 1
                            Dim currentDate = CacheStartDate.AddDays(dayIdx)
                            Dim dateInt = CInt(currentDate.ToString("yyyyMMdd"))

                            ' One calculation runs per employee, code and day, so the cache holds
                            ' up to staff × codes × weeks × 7 entries.
                            Dim normResult = NormClassSD.CountSDnormHour(koderStr, sallarySort, dateInt, 0, normhoursAnsat, overenskomstSD, Agreementaktive)
                            Dim normHours As Decimal = 0
                            ' A missing or non-numeric result counts as 0 hours; numeric results
                            ' are divided by 1000, e.g. 7400 becomes 7.4.
                            If normResult IsNot Nothing AndAlso IsNumeric(normResult) Then
                                normHours = CDec(normResult) / 1000D
                            End If
                            ' Only the first day of each employee and code pair is logged in
                            ' detail, which keeps the log size bounded.
                            If firstLog = False Then
                                WriteToLogFile($"[NORM-CACHE DETAIL] {emp.Name}: kodeId={kodeId}, rawKoder='{rawKoder}', koderStr='{koderStr}', dato={dateInt}, result={If(normResult IsNot Nothing, normResult.ToString(), "Nothing")}, normHours={normHours}")
                                firstLog = True
                            End If

                            ' Cache: "EmpID|UgeplanKodeId|DateInt" -> NormHours
                            Dim cacheKey = $"{emp.ID}|{kodeId}|{dateInt}"
                            ' Indexer assignment overwrites rather than throws if the same key
                            ' comes round again.
                            NormHoursCache(cacheKey) = normHours
                            count += 1

                        Next
                    Next

                Catch ex As Exception
                    ' A failure for one employee is counted and logged but does not stop the
                    ' others; that employee's entries are simply absent.
                    errorCount += 1
                    WriteToLogFile($"[NORM-CACHE ERROR] {emp.Name}: {ex.Message}")
                End Try

            Next

            sw.Stop()

            ' Ready is set even when some employees failed or were skipped, so a ready cache can
            ' still produce misses.
            NormHoursCacheReady = True
            WriteToLogFile($"[NORM-CACHE] Færdig: {count} entries i {sw.ElapsedMilliseconds}ms ({errorCount} fejl)")

        Catch ex As Exception
            WriteToLogFile($"[NORM-CACHE ERROR] {ex.Message}")
            NormHoursCacheReady = False
        End Try
    End Sub

    ''' <summary>
    ''' Hent normtimer for en medarbejder på et specifikt dato fra cache.
    ''' Returnerer 0 hvis cache ikke er klar eller kilde ikke finds.
    ''' </summary>
    Public Function GetNormHoursForEmployee(emp As EmployeeInfo, spec As FunctionSpec, dayOfWeek As Integer, dayIdx As Integer) As Decimal
        ' Returns 0 rather than computing on demand, so calling this before
        ' PreCalculateNormHoursCache yields 0 hours for everyone.
        If Not NormHoursCacheReady Then
            WriteToLogFile($"[NORM-CACHE WARNING] Cache ikke klar - returnerer 0 for {emp.Name}, spec={spec.Name}, dag={dayIdx}")
            Return 0
        End If

        ' Hent UgeplanKodeId for spec på denne ugedag
        Dim kodeId = spec.GetUgeplanKodeIdForDay(dayOfWeek)
        ' The id comes from the same weekday mapping used when the cache was built; a different
        ' dayOfWeek gives a key that never matches.
        If String.IsNullOrEmpty(kodeId) Then
            WriteToLogFile($"[NORM-CACHE WARNING] Ingen UgeplanKodeId for {spec.Name} dag={dayOfWeek} - returnerer 0")
            Return 0
        End If

        ' Beregn dato fra dayIdx
        Dim currentDate = CacheStartDate.AddDays(dayIdx)
        ' dayIdx is an offset from CacheStartDate, not from SchedulingFromDate; e.g. start
        ' 20240506 with dayIdx 9 gives key date 20240515. Offsets at or beyond weeks × 7 were
        ' never cached.
        Dim dateInt = CInt(currentDate.ToString("yyyyMMdd"))

        ' Slå op i cache
        Dim cacheKey = $"{emp.ID}|{kodeId}|{dateInt}"
        Dim cachedValue As Decimal
        If NormHoursCache.TryGetValue(cacheKey, cachedValue) Then
            Return cachedValue
        End If

        ' Cache miss - logg og returner 0
        WriteToLogFile($"[NORM-CACHE WARNING] Cache miss: {emp.Name} kode={kodeId} dato={dateInt} - returnerer 0")
        ' Misses cover employees that were skipped or failed during the build, codes no spec
        ' referenced, and dates outside the window.
        Return 0
    End Function

    ''' <summary>
    ''' Estimer timer ud fra en tidskode ("HHmm|HHmm|...").
    ''' </summary>
    Public Function EstimateHoursFromTimeCode(code As String) As Decimal
        ' A blank code is 0 hours.
        If String.IsNullOrWhiteSpace(code) Then Return 0

        Try
            ' Times are read as pairs at positions 0–1, 3–4, 6–7 and so on, skipping every third
            ' field; e.g. "0800|1200|x|1300|1700" gives 4 + 4 = 8 hours.
            Dim parts = code.Split("|"c)
            Dim totalHours As Decimal = 0
            Dim i As Integer = 0
            While i + 1 < parts.Length
                Dim startStr = parts(i).Trim()
                Dim endStr = parts(i + 1).Trim()
                ' A pair is skipped when its start is not exactly four characters or its end is
                ' shorter than four; a longer end uses only its first four characters.
                If startStr.Length = 4 AndAlso endStr.Length >= 4 Then
                    Dim startHour = CInt(startStr.Substring(0, 2))
                    Dim startMinute = CInt(startStr.Substring(2, 2))
                    Dim endHour = CInt(endStr.Substring(0, 2))
                    Dim endMinute = CInt(endStr.Substring(2, 2))
                    Dim startMin = startHour * 60 + startMinute
                    Dim endMin = endHour * 60 + endMinute
                    ' Vagt over midnat
                    If endMin <= startMin Then
                        ' An end at or before the start is taken as the next day: "2200|0600"
                        ' becomes 1320 to 1800 minutes, or 8 hours. Equal start and end count as
                        ' 24 hours.
                        endMin += 1440
                    End If
                    totalHours += CDec(endMin - startMin) / 60D
                End If
                i += 3
                If i > parts.Length AndAlso i - 1 < parts.Length Then
                    i -= 1
                End If
            End While
            Return totalHours
        Catch ex As Exception
            ' A non-numeric field makes CInt throw, and the whole code then returns 0, not the
            ' hours summed so far.
            Return 0
        End Try
    End Function


    ''' <summary>
    ''' Code written into schedule days for a weekend-off day; TentativeBF appends "?" to mark a
    ''' provisional one that may be overwritten.
    ''' </summary>
    Public WeekendCode As String = "BF"
    Public WeekendCodeUgeplanKodeId As String = ""
    Public specs As New List(Of FunctionSpec)
    Public vagtProfiler As New List(Of VagtProfil)()
    Public aktivProfil As VagtProfil = Nothing  ' Aktiv profil til validering
    Public patternRules As New List(Of PatternRule)
    Private _currentStaff As List(Of EmployeeInfo) = Nothing

    Public FreeFromHeavyShift As Integer = 3        ' Frihed efter kontinuerlig/rotations vagt
    Public WeekendBlockBeforeAfter As Integer = 10  ' Timer før/efter weekend-blok
    Public CurrentSettings As New AutoroasterSettings()
    Public EnableDebugLogging As Boolean = False  ' Sæt til True for at slå logging TIL

    Public HolidayPeriods As New List(Of HolidayPeriodInfo)
    Public KompetenceNavne As New Dictionary(Of String, String)  ' FunktionId -> Navn
    ''' <summary>
    ''' Maps a week-plan code id to its raw code string; ResolveKoderNavnFromRawCode reads it, and
    ''' it is the source of the norm-hour cache.
    ''' </summary>
    Public UgeplanKoderData As New Dictionary(Of String, String)
    Public UgeplanKoderNavne As New Dictionary(Of String, String)  ' UgeplanKodeId -> Koder.Name (fra UgeplanKoder.Name)
    Public UgeplanKoderOrder As New Dictionary(Of String, Integer)
    Public UgeplanadminNavne As New Dictionary(Of String, String)

    ''' <summary>
    ''' Writes the same value into every slot of arr; for reference types, all slots then share one
    ''' instance.
    ''' </summary>
    Private Sub FillArray(Of T)(arr As T(), value As T)
        For i = 0 To arr.Length - 1
            arr(i) = value
        Next
    End Sub

    ''' <summary>
    ''' With the default WeekendCode this is "BF?"; ForceBF and ApplyPatternsOnAssign treat it as
    ''' overwritable, just like "-".
    ''' </summary>
    Private ReadOnly Property TentativeBF As String
        Get
            Return WeekendCode & "?"
        End Get
    End Property

    ''' <summary>
    ''' Day indexes count from 0 in 7-day weeks: day 16 is in week 2, on weekday 2 through DOW.
    ''' </summary>
    Public Function DayIndexToWeek(day As Int32) As Int32
        Return (day \ 7)
    End Function

    Private Function DOW(day As Int32) As Int32
        Return (day Mod 7)
    End Function

    ''' <summary>
    ''' Weekday slots 5 and 6 are the weekend, e.g. day 12 has DOW 5 and counts, while day 14 has
    ''' DOW 0 and does not.
    ''' </summary>
    Private Function IsWeekendDay(day As Int32) As Boolean
        Dim dayOfWeek = DOW(day)
        Return (dayOfWeek = 5 OrElse dayOfWeek = 6)
    End Function

    ''' <summary>
    ''' Inverse of DayIndexToWeek and DOW: week 2 with dow 2 gives day 16.
    ''' </summary>
    Public Function DayIndexFromWeekDow(week As Int32, dow As Int32) As Int32
        Return ((week * 7) + dow)
    End Function

    ' =========================
    ' Domæne (normaliseret) - 2 hold + weekend
    ' =========================
    Private Function GetSpec(specs As List(Of FunctionSpec), funcName As String) As FunctionSpec
        ' Exact, case-sensitive name match; returns Nothing when the name is absent and the first
        ' match when names repeat.
        Return (From s In specs Where s.Name = funcName).FirstOrDefault()
    End Function

    Private Function IsNightSpec(sp As FunctionSpec) As Boolean
        ' A spec whose end is at or before its start crosses midnight, e.g. 22:00 to 06:00; equal
        ' times also count.
        Return (sp IsNot Nothing AndAlso sp.EndTime <= sp.StartTime)
    End Function

    Private Function IsWeekendFunction(sp As FunctionSpec) As Boolean
        ' Returns True as soon as any one check holds, so a spec that also has counts on other
        ' slots is still classed as weekend if a tested slot qualifies. Slot 4 counts only for
        ' starts at 15:00 or later, and slot 0 only for starts before 07:00.
        If sp Is Nothing OrElse sp.MaxCountsPerWeekday Is Nothing Then Return False

        ' Tjek om funktionen kun kører weekender (kun fredag/lørdag/søndag)
        If sp.MaxCountsPerWeekday.Length > 4 AndAlso sp.MaxCountsPerWeekday(4) > 0 AndAlso sp.StartTime >= TimeSpan.FromHours(15) Then Return True ' FREDAG AF (15:00+)
        If sp.MaxCountsPerWeekday.Length > 5 AndAlso sp.MaxCountsPerWeekday(5) > 0 Then Return True ' LØRDAG
        If sp.MaxCountsPerWeekday.Length > 6 AndAlso sp.MaxCountsPerWeekday(6) > 0 Then Return True ' SØNDAG

        ' Søndag DAG - men KUN hvis det er eneste dag (ikke kun søndag-nat)
        If sp.MaxCountsPerWeekday.Length > 0 AndAlso sp.MaxCountsPerWeekday(0) > 0 AndAlso sp.StartTime < TimeSpan.FromHours(7) Then Return True

        Return False
    End Function

    Private Function IsWeekendBlock(dayGroup As List(Of Int32), spec As FunctionSpec) As Boolean
        ' En DayGroup er "weekend block" hvis den kun indeholder weekend-dage
        ' ELLER hvis spec'en kun kører på weekender
        If dayGroup Is Nothing OrElse dayGroup.Count = 0 Then Return False
        If spec Is Nothing Then Return False

        ' The first qualifying entry returns True, so one weekend slot in a mixed group makes the
        ' whole group a block. Entries are compared as weekday slots, e.g. the group {2, 5}
        ' qualifies through 5.
        For Each d In dayGroup
            ' Fredag 15:00+ (sidste 9 timer)
            If d = 4 AndAlso spec.StartTime >= TimeSpan.FromHours(15) Then Return True
            ' Lørdag/Søndag hele dagen
            If d = 5 OrElse d = 6 Then Return True
            ' Søndag DAG (00:00-07:00)
            If d = 0 AndAlso spec.StartTime < TimeSpan.FromHours(7) Then Return True
        Next
        Return False
    End Function

    ' =========================
    ' Yyyymmdd → System.DateTime
    ' =========================
    Private Function IntToDate(yyyymmdd As Integer) As Date
        ' Zero or negative input gives Nothing, which for a Date is Date.MinValue; callers test
        ' for that value.
        If yyyymmdd <= 0 Then Return Nothing
        ' Splits the digits arithmetically: 20240315 gives year 2024, month 3, day 15.
        Dim year = yyyymmdd \ 10000
        Dim month = (yyyymmdd \ 100) Mod 100
        Dim day = yyyymmdd Mod 100
        Try
            Return New Date(year, month, day)
        Catch
            ' Impossible dates such as 20240230 make the constructor throw and also yield
            ' Date.MinValue.
            Return Nothing
        End Try
    End Function

    ' =========================
    ' System.DateTime → Yyyymmdd
    ' =========================
    Private Function DateToInt(dt As Date) As Integer
        ' e.g. 15 March 2024 gives 20240315.
        Return dt.Year * 10000 + dt.Month * 100 + dt.Day
    End Function

    ' =========================
    ' Dage imellem To dates: yyyymmDd
    ' =========================
    Public Function DaysBetweenInts(fromDateInt As Integer, toDateInt As Integer) As Integer
        Dim fromDate = IntToDate(fromDateInt)
        Dim toDate = IntToDate(toDateInt)

        ' Comparing a Date with Nothing tests for Date.MinValue, so any invalid input yields 0.
        If fromDate = Nothing OrElse toDate = Nothing Then Return 0

        ' Both ends count: 20240131 to 20240202 is 2 days apart plus 1, giving 3. A reversed range
        ' is clamped to 0.
        Return Math.Max(CInt((toDate - fromDate).TotalDays) + 1, 0)
    End Function

    Private Function IsWithinPeriod(dateInt As Integer, period As EmploymentPeriod) As Boolean
        ' Both bounds are inclusive. They are compared as yyyyMMdd integers, which order
        ' chronologically for four-digit years.
        Return dateInt >= period.FromDate AndAlso dateInt <= period.ToDate
    End Function

    ''' <summary>
    ''' Input is '-'-separated entries of the form PlanNr:FunktionId,FromDag:ToDag:Option; e.g.
    ''' "5:A1,1:14:0-6:B2,0:7:1" with plannr "5" yields one period (A1, 1, 14, 0). Malformed entries
    ''' are logged to the console and skipped, so the list may be partial or empty but is never
    ''' Nothing.
    ''' </summary>
    Public Function ParseCompetencyPeriods(kompetenceStr As String, plannr As String) As List(Of CompetencePeriod)
        Dim periods As New List(Of CompetencePeriod)

        If String.IsNullOrWhiteSpace(kompetenceStr) Then
            Return periods
        End If

        Try
            ' Split by "-" for multiple periods
            Dim parts = kompetenceStr.Split("-"c)

            For Each part In parts
                If String.IsNullOrWhiteSpace(part) Then Continue For

                ' Split by "," for PlanNr:FunktionId vs FromDag:ToDag:Option
                Dim partPair = part.Split(","c)

                If partPair.Length <> 2 Then
                    Console.WriteLine($"[WARNING] Ugyldig kompetence format (forventet 2 dele separeret med komma): '{part}'")
                    Continue For
                End If

                ' Parse PlanNr and FunktionId (format: PlanNr:FunktionId)
                Dim competenceI = partPair(0).Split(":"c)
                If competenceI.Length < 2 Then
                    Console.WriteLine($"[WARNING] Ugyldig kompetence ID format (mangler FunktionId): '{partPair(0)}'")
                    Continue For
                End If
                Dim PlanId = competenceI(0)
                Dim FunktionId = competenceI(1)

                ' Plan numbers are compared as strings, so "05" does not match "5".
                If PlanId <> plannr Then
                    Console.WriteLine($"[DEBUG] Springer over kompetence for anden plan: PlanNr={PlanId}, Aktuel Plan={plannr}, FunktionId={FunktionId}")
                    Continue For
                End If

                ' Parse FromDag, ToDag, and Option (format: FromDag:ToDag:Option)
                Dim period = partPair(1).Split(":"c)

                If period.Length = 3 Then
                    Dim fromDag As Integer
                    Dim toDag As Integer
                    Dim option0 As Integer

                    ' All three numbers must parse; one bad field drops the whole entry.
                    If Integer.TryParse(period(0), fromDag) AndAlso Integer.TryParse(period(1), toDag) AndAlso Integer.TryParse(period(2), option0) Then
                        periods.Add(New CompetencePeriod(FunktionId, fromDag, toDag, option0))
                    Else
                        Console.WriteLine($"[WARNING] Kunne ikke parse kompetence-periode: {partPair(1)}")
                    End If
                Else
                    Console.WriteLine($"[WARNING] Ugyldig kompetence-periode format (forventet 3 dele): {partPair(1)}")
                End If
            Next

        Catch ex As Exception
            Console.WriteLine($"[ERROR] Fejl ved parsing af kompetence-string '{kompetenceStr}': {ex.Message}")
        End Try

        Return periods
    End Function

    Private Function TriggerMatches(rule As PatternRule, dow As Integer) As Boolean
        ' Nothing, an empty array or a -1 entry acts as a wildcard matching any weekday.
        If rule.TriggerDOWs Is Nothing OrElse rule.TriggerDOWs.Length = 0 Then Return True
        If rule.TriggerDOWs.Contains(-1) Then Return True
        Return rule.TriggerDOWs.Contains(dow)
    End Function

    Private Sub ForceBF(e As EmployeeInfo, dayIdx As Int32, force As Boolean)
        ' Out-of-range indexes are ignored without a message.
        If dayIdx >= 0 AndAlso dayIdx < e.Schedule.Length Then
            ' Tjek om medarbejderen er ansat - BF må ikke sættes på en dag uden ansættelse
            If Not IsEmployedOnDay(e, dayIdx) Then
                Console.WriteLine($"  {e.ID}: Kan ikke sætte BF på dag {dayIdx} (ikke ansat)")
                Return
            End If

            ' Force-BF overskriver altid "-" ?? enten forced eller bistand
            If e.Schedule(dayIdx) = "-" OrElse
               e.Schedule(dayIdx) = WeekendCode OrElse
               e.Schedule(dayIdx) = TentativeBF Then
                ' Only empty, already-weekend or tentative days become WeekendCode, and any other
                ' assigned code is kept; the force argument appears only in the log text.
                e.Schedule(dayIdx) = WeekendCode
                Console.WriteLine($"  {e.ID}: Sætter BF på dag {dayIdx} (force={force})")
            End If
        End If
    End Sub

    Public Sub ApplyPatternsOnAssign(e As EmployeeInfo, day As Int32, funcName As String, vagtID As String, patternRules As List(Of PatternRule))
        ' Force-regler er namespace-sikre og bruger VagtID eller FuncName
        If patternRules Is Nothing OrElse patternRules.Count = 0 Then Return

        ' Triggers are tested against the weekday of the assigned day, not the weekdays of the
        ' target days.
        Dim dayOfWeek = DOW(day)

        For Each rule In patternRules
            ' Tjek match: VagtID har prioritet, ellers FuncName
            Dim ruleMatches As Boolean = False

            ' When both the rule and the call carry a VagtID, only the VagtIDs are compared and
            ' FuncName is ignored; a rule with neither field set never matches.
            If Not String.IsNullOrWhiteSpace(rule.VagtID) AndAlso Not String.IsNullOrWhiteSpace(vagtID) Then
                ruleMatches = rule.VagtID.Equals(vagtID, StringComparison.OrdinalIgnoreCase)
            ElseIf Not String.IsNullOrWhiteSpace(rule.FuncName) AndAlso Not String.IsNullOrWhiteSpace(funcName) Then
                ruleMatches = rule.FuncName.Equals(funcName, StringComparison.OrdinalIgnoreCase)
            End If

            If ruleMatches AndAlso TriggerMatches(rule, dayOfWeek) Then
                ' Anvend alle actions (force flag er nu per-action)
                For Each act In rule.Actions
                    ' Offsets are relative to the assigned day: day 10 with RelativeDay -1 targets
                    ' day 9. Targets outside the schedule are skipped.
                    Dim kildeDag = day + act.RelativeDay  ' RelativeDay = direkte dag-offset

                    If kildeDag >= 0 AndAlso kildeDag < e.Schedule.Length Then
                        Dim shouldSet As Boolean = False

                        ' An action's ForceBF overwrites any existing code, real shifts included;
                        ' without it, only "-" or the tentative code is replaced.
                        If act.ForceBF Then
                            ' FORCE: Overskriv altid
                            e.Schedule(kildeDag) = act.SetCode
                            shouldSet = True
                            Console.WriteLine($"  {e.ID}: FORCE sætter {act.SetCode} på dag {kildeDag}")
                        ElseIf e.Schedule(kildeDag) = "-" OrElse
                       e.Schedule(kildeDag) = TentativeBF Then
                            ' Normal: Kun hvis tom eller tentativ
                            e.Schedule(kildeDag) = act.SetCode
                            shouldSet = True
                            Console.WriteLine($"  {e.ID}: Sætter {act.SetCode} på dag {kildeDag}")
                        Else
                            Console.WriteLine($"  {e.ID}: Springer over dag {kildeDag} (allerede {e.Schedule(kildeDag)}, brug Force=True for at overskrive)")
                        End If

                        ' Opdater ScheduleUgeplanKodeId hvis det blev sat, og ugeplanKodeId kende
                        If shouldSet AndAlso Not String.IsNullOrEmpty(act.UgeplanKodeId) Then
                            ' The code id changes only when the day was written and the action
                            ' carries an id; otherwise the earlier id stays beside the new code.
                            e.ScheduleUgeplanKodeId(kildeDag) = act.UgeplanKodeId
                        End If
                    End If
                Next
            End If
        Next
    End Sub


    Public Function mkEmp(id As String,
                          targetHoursPerWeek As Int32,
                          compAny As Object,
                          weeks As Int32,
                          Optional periods As List(Of EmploymentPeriod) = Nothing,
                          Optional name As String = Nothing,
                          Optional isImported As Boolean = False) As EmployeeInfo


        ' konverter kompetence til Dictionary(Of String, Integer)
        Dim comp As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

        ' Reflects over the public properties of the given object and keeps only the
        ' Integer-valued ones: New With {.Nurse = 1, .Tag = "x"} gives {"Nurse": 1}. Keys compare
        ' case-insensitively.
        If compAny IsNot Nothing Then
            For Each p In compAny.GetType().GetProperties()
                Dim value = p.GetValue(compAny, Nothing)
                If TypeOf value Is Integer Then
                    comp(p.Name) = CInt(value)
                End If
            Next
        End If
        Dim Emp = New EmployeeInfo(id, targetHoursPerWeek, comp, weeks)
        ' A Nothing periods argument becomes an empty list, and a missing name falls back to the
        ' id, so neither member is Nothing right after construction.
        Emp.EmploymentPeriods = If(periods, New List(Of EmploymentPeriod)())
        Emp.Name = If(name, id)
        Emp.IsImportedEmployee = isImported
        Return Emp
    End Function
End Module
