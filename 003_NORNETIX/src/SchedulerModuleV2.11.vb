' Extends EmployeeInfo with per-employee scheduling state: streak and burden counters, preference
' scores, pre-scheduled and pre-period shifts, weekday and heavy-shift counts, and weekend ratios.
' It also adds hour-balance figures and competency lookups. Every competency lookup resolves a
' shift name through the module-level specs list in MatchesFunctionId, then reads the employee's
' CompetencyPeriods, or the flat CompetencyPercent dictionary when there are no periods. The
' constructor sizes all per-week and per-day arrays from the week count and calls
' InitializeFairnessTracking, which creates the case-insensitive fairness dictionaries.
' FunctionSpec holds each shift's definition, which the matching reads by Name, FunktionId,
' UgeplanKodeId and ID.
Partial Public Module SchedulerModuleV2

    Partial Public Class EmployeeInfo
        ' =====================================
        ' Liste til vagter - flettet med Vagtplanlægnings algorimte
        ' =====================================
        Private _ConsecutiveShiftsCount As Integer
        ''' <summary>
        ''' Defaults to 6; neither the constructor nor InitializeFairnessTracking resets it, so it
        ''' keeps 6 until a caller assigns another value.
        ''' </summary>
        Private _MaxConsecutiveShifts As Integer = 6
        ''' <summary>
        ''' Keyed by function name and created case-insensitive by InitializeFairnessTracking, but
        ''' only when it is still Nothing.
        ''' </summary>
        Private _PreferenceScore As Dictionary(Of String, Double)  ' FunctionName → Score
        Private _BurdenPoints As Double
        ''' <summary>
        ''' Also created case-insensitive by InitializeFairnessTracking only when Nothing, so
        ''' existing entries survive a re-initialisation.
        ''' </summary>
        Private _LastAssignedDay As Dictionary(Of String, Integer)  ' FunctionName → DayIndex
        Private _WeekendStreak As Integer
        Private _ShouldSchedule As Boolean = True
        Private _IsImportedEmployee As Boolean = False
        Private _ImportAvailableDays As HashSet(Of Integer)

        ''' <summary>
        ''' Created empty by the constructor and keyed by an integer index, with the shift name as
        ''' the value.
        ''' </summary>
        Private _PreScheduledShifts As Dictionary(Of Integer, String)
        Private _PreScheduledDates As HashSet(Of Integer)

        ''' <summary>
        ''' Created empty by the constructor; the VagtID companion below is not created there and
        ''' stays Nothing until assigned.
        ''' </summary>
        Private _PrePeriodSchedule As Dictionary(Of Integer, String)  ' DayIndex → ShiftName
        Private _PrePeriodScheduleVagtID As Dictionary(Of Integer, String)  ' DayIndex → VagtID (ExternalID suffix)

        ''' <summary>
        ''' The constructor allocates New Integer(6), which has upper bound 6 and therefore seven
        ''' slots, one per weekday in the order shown.
        ''' </summary>
        Private _DayOfWeekAssignedCount As Integer()  ' [Man, Tir, Ons, Tor, Fre, Lør, Søn]
        ''' <summary>
        ''' Sized to the week count in the constructor, so its indexes line up with
        ''' WeeklyAssignedHours and WeeklyBFCount.
        ''' </summary>
        Private _WeeklyHeavyShiftCount As Integer()   ' Heavy-duty vagter pr. uge

        ''' <summary>
        ''' Not created by the constructor, so it is Nothing until a caller assigns a list.
        ''' </summary>
        Private _BlockWeekDayPreferences As List(Of BlockWeekDayPreference)
        Private _WeekendBlockedRatio As Double = 0.0  ' % blokerede hele weekend blokke

        Public Property ConsecutiveShiftsCount As Integer
            Get
                Return _ConsecutiveShiftsCount
            End Get
            Set(value As Integer)
                _ConsecutiveShiftsCount = value
            End Set
        End Property

        Public Property MaxConsecutiveShifts As Integer
            Get
                Return _MaxConsecutiveShifts
            End Get
            Set(value As Integer)
                _MaxConsecutiveShifts = value
            End Set
        End Property

        Public Property PreferenceScore As Dictionary(Of String, Double)
            Get
                Return _PreferenceScore
            End Get
            Set(value As Dictionary(Of String, Double))
                _PreferenceScore = value
            End Set
        End Property

        Public Property BurdenPoints As Double
            Get
                Return _BurdenPoints
            End Get
            Set(value As Double)
                _BurdenPoints = value
            End Set
        End Property

        Public Property LastAssignedDay As Dictionary(Of String, Integer)
            Get
                Return _LastAssignedDay
            End Get
            Set(value As Dictionary(Of String, Integer))
                _LastAssignedDay = value
            End Set
        End Property

        Public Property WeekendStreak As Integer
            Get
                Return _WeekendStreak
            End Get
            Set(value As Integer)
                _WeekendStreak = value
            End Set
        End Property

        Public Property ShouldSchedule As Boolean
            Get
                Return _ShouldSchedule
            End Get
            Set(value As Boolean)
                _ShouldSchedule = value
            End Set
        End Property

        Public Property IsImportedEmployee As Boolean
            Get
                Return _IsImportedEmployee
            End Get
            Set(value As Boolean)
                _IsImportedEmployee = value
            End Set
        End Property

        Public Property ImportAvailableDays As HashSet(Of Integer)
            Get
                Return _ImportAvailableDays
            End Get
            Set(value As HashSet(Of Integer))
                _ImportAvailableDays = value
            End Set
        End Property

        Public Property PreScheduledShifts As Dictionary(Of Integer, String)
            Get
                Return _PreScheduledShifts
            End Get
            Set(value As Dictionary(Of Integer, String))
                _PreScheduledShifts = value
            End Set
        End Property

        Public Property PreScheduledDates As HashSet(Of Integer)
            Get
                Return _PreScheduledDates
            End Get
            Set(value As HashSet(Of Integer))
                _PreScheduledDates = value
            End Set
        End Property

        Public Property PrePeriodSchedule As Dictionary(Of Integer, String)
            Get
                Return _PrePeriodSchedule
            End Get
            Set(value As Dictionary(Of Integer, String))
                _PrePeriodSchedule = value
            End Set
        End Property

        Public Property PrePeriodScheduleVagtID As Dictionary(Of Integer, String)
            Get
                Return _PrePeriodScheduleVagtID
            End Get
            Set(value As Dictionary(Of Integer, String))
                _PrePeriodScheduleVagtID = value
            End Set
        End Property

        Public Property DayOfWeekAssignedCount As Integer()
            Get
                Return _DayOfWeekAssignedCount
            End Get
            Set(value As Integer())
                _DayOfWeekAssignedCount = value
            End Set
        End Property

        Public Property WeeklyHeavyShiftCount As Integer()
            Get
                Return _WeeklyHeavyShiftCount
            End Get
            Set(value As Integer())
                _WeeklyHeavyShiftCount = value
            End Set
        End Property

        Public Property BlockWeekDayPreferences As List(Of BlockWeekDayPreference)
            Get
                Return _BlockWeekDayPreferences
            End Get
            Set(value As List(Of BlockWeekDayPreference))
                _BlockWeekDayPreferences = value
            End Set
        End Property

        Public Property WeekendBlockedRatio As Double
            Get
                Return _WeekendBlockedRatio
            End Get
            Set(value As Double)
                _WeekendBlockedRatio = value
            End Set
        End Property

        ''' <summary>
        ''' Positive means hours still missing and negative means over target, e.g. target 150 and
        ''' assigned 142.5 give 7.50.
        ''' </summary>
        Public ReadOnly Property HoursBalance As Decimal
            Get
                Return Math.Round(TargetHoursTotal - TotalAssignedHours, 2)
            End Get
        End Property

        Public ReadOnly Property HoursBalancePercent As Decimal
            Get
                ' A zero target returns 0 so the division below never runs with a zero divisor.
                If TargetHoursTotal = 0 Then
                    Return 0D
                Else
                    ' Share of the target still open, e.g. (150 - 142.5) / 150 * 100 = 5.00.
                    Return Math.Round((TargetHoursTotal - TotalAssignedHours) / TargetHoursTotal * 100D, 2)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Every per-week array gets weeks entries, and Schedule gets weeks * 7 day slots filled
        ''' with "-", e.g. 4 weeks give 28 slots.
        ''' </summary>
        Public Sub New(id As String, target As Integer, comp As Dictionary(Of String, Integer), weeks As Integer)
            Me.ID = id
            TargetHoursPerWeek = target
            CompetencyPercent = comp
            TotalAssignedHours = 0D
            WeeklyAssignedHours = Enumerable.Repeat(0D, weeks).ToArray()
            WeeklyBFCount = Enumerable.Repeat(0, weeks).ToArray()
            Schedule = Enumerable.Repeat("-", weeks * 7).ToArray()
            ' Quota and assigned counts use case-insensitive keys, so "Nat" and "nat" count as the
            ' same function.
            FunctionQuota = New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
            FunctionAssigned = New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
            WeekendWorkedWeek = Enumerable.Repeat(False, weeks).ToArray()
            WeekendWorkedWeeksCount = 0
            WeekendBlocksQuota = 0
            WeekendBlocksAssigned = 0
            WeekendBlockedRatio = 0.0
            ProtectedBF = New HashSet(Of Integer)()
            AssignmentBlocks = New List(Of AssignmentConstraint)()
            ' Runs before the later assignments and creates PreferenceScore, LastAssignedDay and
            ' the other fairness collections that the constructor does not set itself.
            InitializeFairnessTracking(weeks)
            ShouldSchedule = True
            PreScheduledShifts = New Dictionary(Of Integer, String)()
            ScheduleVagtID = New Dictionary(Of Integer, String)()
            ScheduleUgeplanKodeId = New Dictionary(Of Integer, String)()
            ScheduleTooltip = New Dictionary(Of Integer, String)()
            PreScheduledDates = New HashSet(Of Integer)()
            PrePeriodSchedule = New Dictionary(Of Integer, String)()
            DayOfWeekAssignedCount = New Integer(6) {}
            WeeklyHeavyShiftCount = Enumerable.Repeat(0, weeks).ToArray()
            IsImportedEmployee = False
            ImportAvailableDays = New HashSet(Of Integer)()
        End Sub

        ''' <summary>
        ''' When any CompetencyPeriods exist, CompetencyPercent is ignored and the result averages
        ''' Percent over every matching period, whatever its dates. CInt rounds halves to even, so
        ''' 80 and 85 give 82.5 and return 82.
        ''' </summary>
        Public Function Competency(name As String) As Integer
            If CompetencyPeriods IsNot Nothing AndAlso CompetencyPeriods.Count > 0 Then
                Dim matches As List(Of CompetencePeriod) = CompetencyPeriods.Where(Function(cp) MatchesFunctionId(cp.FunktionId, name)).ToList()
                If matches.Count > 0 Then
                    Return CInt(matches.Average(Function(cp) cp.Percent))
                Else
                    ' Static locals in an instance method are kept per EmployeeInfo object, so
                    ' each employee/shift pair that has no match is logged only once per object.
                    Static loggedMissing As New HashSet(Of String)()
                    Dim key As String = String.Format("{0}_{1}", ID, name)
                    If Not loggedMissing.Contains(key) Then
                        loggedMissing.Add(key)
                        Dim empFunktionIds As String = String.Join(",", CompetencyPeriods.Select(Function(cp) cp.FunktionId).Distinct())
                        Console.WriteLine(String.Format("[DEBUG Competency] {0}/{1}: Ingen match! Emp FunktionIds=[{2}], specs.Count={3}", ID, name, empFunktionIds, specs.Count))
                    End If
                    ' A missing match returns 0 rather than falling back to CompetencyPercent.
                    Return 0
                End If
            ElseIf CompetencyPercent IsNot Nothing AndAlso CompetencyPercent.ContainsKey(name) Then
                Return CompetencyPercent(name)
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' With periods, returns the Percent of the first period in list order whose
        ''' FromDate..ToDate range contains the day's date, so the list order decides which
        ''' overlapping period wins.
        ''' </summary>
        Public Function GetCompetencyForDay(name As String, dayIndex As Integer) As Integer
            If CompetencyPeriods IsNot Nothing AndAlso CompetencyPeriods.Count > 0 Then
                ' The day index becomes an integer date through DayToDate, relative to the
                ' module's _schedulingFromDate, so it can be compared with the period bounds.
                Dim dayDate As Integer = DayToDate(dayIndex, _schedulingFromDate)
                For Each cp As CompetencePeriod In CompetencyPeriods
                    If MatchesFunctionId(cp.FunktionId, name) AndAlso dayDate >= cp.FromDate AndAlso dayDate <= cp.ToDate Then
                        Return cp.Percent
                    End If
                Next
                ' No covering period gives 0; there is no fallback to the undated average.
                Return 0
            Else
                Return Competency(name)
            End If
        End Function

        ''' <summary>
        ''' Weights each overlapping period's Percent by its overlap days, as counted by
        ''' DaysBetweenInts. For example, 10 days at 80 and 20 days at 100 give (800 + 2000) / 30 =
        ''' 93.33.
        ''' </summary>
        Public Function GetWeightedCompetencyForPeriod(name As String, planFromDate As Integer, planToDate As Integer) As Double
            If CompetencyPeriods IsNot Nothing AndAlso CompetencyPeriods.Count > 0 Then
                Dim overlapping As List(Of CompetencePeriod) = CompetencyPeriods.Where(Function(cp) MatchesFunctionId(cp.FunktionId, name) AndAlso cp.FromDate <= planToDate AndAlso cp.ToDate >= planFromDate).ToList()
                ' A single overlapping period is returned as is, with no day count, so its overlap
                ' length does not matter.
                If overlapping.Count = 1 Then
                    Return overlapping(0).Percent
                Else
                    If overlapping.Count > 1 Then
                        Dim totalDays As Integer = 0
                        Dim weightedSum As Double = 0.0
                        For Each cp As CompetencePeriod In overlapping
                            Dim overlapStart As Integer = Math.Max(cp.FromDate, planFromDate)
                            Dim overlapEnd As Integer = Math.Min(cp.ToDate, planToDate)
                            Dim days As Integer = DaysBetweenInts(overlapStart, overlapEnd)
                            ' Overlaps whose day count is zero or less add nothing, and if every
                            ' overlap is skipped the result falls through to 0.
                            If days > 0 Then
                                weightedSum += CDbl(days) * CDbl(cp.Percent)
                                totalDays += days
                            End If
                        Next
                        If totalDays > 0 Then
                            Return weightedSum / totalDays
                        End If
                    End If
                    Return 0.0
                End If
            ElseIf CompetencyPercent IsNot Nothing AndAlso CompetencyPercent.ContainsKey(name) Then
                Return CompetencyPercent(name)
            Else
                Return 0.0
            End If
        End Function

        ''' <summary>
        ''' Looks up the shift spec by Name, ignoring case, and then decides whether an employee's
        ''' FunktionId belongs to that shift.
        ''' </summary>
        Private Function MatchesFunctionId(funktionId As String, vagtName As String) As Boolean
            Dim spec As FunctionSpec = specs.FirstOrDefault(Function(s) s.Name.Equals(vagtName, StringComparison.OrdinalIgnoreCase))
            If spec IsNot Nothing Then
                ' A spec without a FunktionId falls back to matching its UgeplanKodeId exactly, or
                ' the shift name or spec ID ignoring case.
                If String.IsNullOrEmpty(spec.FunktionId) Then
                    If Not String.IsNullOrEmpty(spec.UgeplanKodeId) AndAlso spec.UgeplanKodeId = funktionId Then
                        Return True
                    ElseIf vagtName.Equals(funktionId, StringComparison.OrdinalIgnoreCase) OrElse spec.ID.Equals(funktionId, StringComparison.OrdinalIgnoreCase) Then
                        Return True
                    Else
                        ' Per-object static set, so the empty-FunktionId warning prints once per
                        ' shift name on each employee.
                        Static warnedSpecs As New HashSet(Of String)()
                        If Not warnedSpecs.Contains(vagtName) Then
                            warnedSpecs.Add(vagtName)
                            Console.WriteLine(String.Format("[WARNING MatchesFunctionId] spec '{0}' har tom FunktionId i Plan_Autoroaster_Vagter!", vagtName))
                            Console.WriteLine("  → Udfyld FunktionId med funktionsnummeret fra Ugeplanadmin for korrekt kompetence-matching")
                            Console.WriteLine(String.Format("  → Medarbejdere med FunktionId='{0}' vil IKKE kunne matche denne vagt", funktionId))
                        End If
                        Return False
                    End If
                Else
                    ' Uses the VB = operator, so case sensitivity here follows the file's Option
                    ' Compare setting, unlike the ignore-case fallback above.
                    Dim isMatch As Boolean = spec.FunktionId = funktionId
                    If Not isMatch Then
                        Static loggedMismatches As New HashSet(Of String)()
                        Dim key As String = String.Format("{0}_{1}", funktionId, vagtName)
                        If Not loggedMismatches.Contains(key) Then
                            loggedMismatches.Add(key)
                            Console.WriteLine(String.Format("[DEBUG MatchesFunctionId] MISMATCH: vagtName='{0}', emp.FunktionId='{1}', spec.FunktionId='{2}'", vagtName, funktionId, spec.FunktionId))
                        End If
                    End If
                    Return isMatch
                End If
            Else
                ' This branch has no de-duplication, so an unknown shift name is logged on every
                ' call.
                Console.WriteLine(String.Format("[DEBUG MatchesFunctionId] SPEC NOT FOUND: vagtName='{0}', specs.Count={1}", vagtName, specs.Count))
                Return False
            End If
        End Function

        ''' <summary>
        ''' Collections are created only when Nothing, so calling this again keeps their contents
        ''' while the three counters below return to zero.
        ''' </summary>
        Public Sub InitializeFairnessTracking(weeks As Integer)
            If WeeklyLoadHistory Is Nothing Then
                WeeklyLoadHistory = New List(Of Double)()
            End If
            If WeekendTypeCount Is Nothing Then
                WeekendTypeCount = New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
            End If
            If PreferenceScore Is Nothing Then
                PreferenceScore = New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)
            End If
            If LastAssignedDay Is Nothing Then
                LastAssignedDay = New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
            End If
            ConsecutiveShiftsCount = 0
            BurdenPoints = 0.0
            WeekendStreak = 0
        End Sub

    End Class

    'function spec
    Partial Public Class FunctionSpec
        ''' <summary>
        ''' Compared ignoring case by MatchesFunctionId when the spec's FunktionId is empty.
        ''' </summary>
        Property ID As String
        ''' <summary>
        ''' MatchesFunctionId finds a spec by this value, ignoring case, and FunctionQuota and
        ''' FunctionAssigned are keyed by function names the same way.
        ''' </summary>
        Property Name As String
        ''' <summary>
        ''' When filled, an employee competence period matches this spec only if its FunktionId
        ''' equals this value through the = operator.
        ''' </summary>
        Property FunktionId As String
        ''' <summary>
        ''' Used in matching only when FunktionId is empty and this value is not empty.
        ''' </summary>
        Property UgeplanKodeId As String ' ugeplankode pba vagt senior
        Property UgeplanKodeIds As String()
        Property SammeKodeAlleDage As Boolean
        Property GetCountsperWeekFromUA As Boolean
        Property MinCountsPerWeekday As Integer()
        Property MaxCountsPerWeekday As Integer()
        Property NormHoursPerWeekday As Decimal()
        Property PairShift As Boolean
        Property StartTime As TimeSpan
        Property EndTime As TimeSpan
        Property RequiresNextDayOff As Boolean
        Property RequireBFFriBefore As Boolean
        Property RequireBFMonAfter As Boolean
        Property Color As Color

        ''' <summary>
        ''' Defaults to active.
        ''' </summary>
        Property Activ As Boolean = True
        Property SortOrder As Integer = 0

        ''' <summary>
        ''' Defaults to False.
        ''' </summary>
        Property HeavyDuty As Boolean = False
    End Class
End Module
