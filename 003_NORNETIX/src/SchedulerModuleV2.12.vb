Imports System.Data.SqlClient
Imports Newtonsoft.Json.Linq
Imports NORNETIX.IndstillingerModule
Partial Public Module SchedulerModuleV2

    ' ===========================
    '     Matrix Fill Classes
    ' ===========================

    Partial Public Class FunctionSpec
        Private _MinDaysAfterNight As Integer
        Private _MinDaysAfterEvening As Integer
        Private _MinDaysAfterDay As Integer
        Private _DayGroups As Integer()()
        Private _BalanceDay As Boolean
        Private _PointsPerWeekday As Decimal()
        Private _CompetencyLevelRequirements As List(Of CompetencyLevelRequirement)
        Private _AllowCompetencyFallback As Boolean

        ' Sampleret min-dage regler (erstatter TransferRule)
        ' Min dage efter nat vagt
        Public Property MinDaysAfterNight As Integer
            Get
                Return _MinDaysAfterNight
            End Get
            Set(value As Integer)
                _MinDaysAfterNight = value
            End Set
        End Property

        ' Min dage efter aften vagt
        Public Property MinDaysAfterEvening As Integer
            Get
                Return _MinDaysAfterEvening
            End Get
            Set(value As Integer)
                _MinDaysAfterEvening = value
            End Set
        End Property

        ' Min dage efter dag vagt
        Public Property MinDaysAfterDay As Integer
            Get
                Return _MinDaysAfterDay
            End Get
            Set(value As Integer)
                _MinDaysAfterDay = value
            End Set
        End Property

        Public Property DayGroups As Integer()()
            Get
                Return _DayGroups
            End Get
            Set(value As Integer()())
                _DayGroups = value
            End Set
        End Property

        Public Property BalanceDay As Boolean
            Get
                Return _BalanceDay
            End Get
            Set(value As Boolean)
                _BalanceDay = value
            End Set
        End Property

        Public Property PointsPerWeekday As Decimal()
            Get
                Return _PointsPerWeekday
            End Get
            Set(value As Decimal())
                _PointsPerWeekday = value
            End Set
        End Property

        ''' <summary>
        ''' Henter fuldt vagtkode navn for en ugedag.
        ''' </summary>
        ''' <param name="dayOfWeek">0=Mandag, 1=Tirsdag, ..., 6=Søndag</param>
        ''' <returns>Komplet vagtkode (fx "HHDA V") eller tom streng</returns>
        Public Function GetUgeplanKoder(dayOfWeek As Integer) As String
            ' Any exception is logged and swallowed, so callers always get a string, which is ""
            ' on failure.
            Try
                Dim kodeId As String = ""

                ' When SammeKodeAlleDage is set, dayOfWeek is ignored, even when it is out of
                ' range.
                If SammeKodeAlleDage Then
                    ' Samme kode alle dage - brug UgeplanKodeId
                    kodeId = If(Not String.IsNullOrEmpty(Me.UgeplanKodeId), Me.UgeplanKodeId, "")
                Else
                    ' Forskellig kode per dag - brug UgeplanKodeIds array
                    If Me.UgeplanKodeIds IsNot Nothing AndAlso dayOfWeek >= 0 AndAlso dayOfWeek < Me.UgeplanKodeIds.Length Then
                        kodeId = If(Not String.IsNullOrEmpty(Me.UgeplanKodeIds(dayOfWeek)), Me.UgeplanKodeIds(dayOfWeek), "")
                    End If
                End If

                ' An id that is not a key in UgeplanKoderData gives "", the same result as no id.
                If Not String.IsNullOrEmpty(kodeId) AndAlso UgeplanKoderData.ContainsKey(kodeId) Then
                    Return UgeplanKoderData(kodeId)
                End If
            Catch ex As Exception
                Console.WriteLine($"[WARNING] Fejl ved hentning af Ugeplan koder: {ex.Message}")
            End Try
            Return ""
        End Function

        ''' <summary>
        ''' Henter KUN Ugeplan ID for en ugedag (til opslag i Ugeplan_koder).
        ''' Bruger nu nye UgeplanKodeIds array eller SammeKodeAlleDage property.
        ''' </summary>
        ''' <param name="dayOfWeek">0=Mandag, 1=Tirsdag, ..., 6=Søndag</param>
        ''' <returns>Ugeplan ID eller tom streng</returns>
        Public Function GetUgeplanKodeIdForDay(dayOfWeek As Integer) As String
            ' Picks the id the same way as GetUgeplanKoder, and the two must stay in step. This
            ' one does not check UgeplanKoderData, so it can return an id with no code entry.
            If SammeKodeAlleDage Then
                ' Samme kode alle dage
                Return If(Not String.IsNullOrEmpty(Me.UgeplanKodeId), Me.UgeplanKodeId, "")
            Else
                ' Forskellig kode per dag
                If Me.UgeplanKodeIds IsNot Nothing AndAlso dayOfWeek >= 0 AndAlso dayOfWeek < Me.UgeplanKodeIds.Length Then
                    Return If(Not String.IsNullOrEmpty(Me.UgeplanKodeIds(dayOfWeek)), Me.UgeplanKodeIds(dayOfWeek), "")
                End If
            End If
            Return ""
        End Function

        ''' <summary>
        ''' Henter normhours for en specifik ugedag.
        ''' Prioritet:
        ''' 1. NormHoursPerWeekday array (hvis specificeret)
        ''' 2. Beregnes ud fra StartTime og EndTime
        ''' </summary>
        ''' <param name="dayOfWeek">0=Mandag, 1=Tirsdag, ..., 6=Søndag</param>
        ''' <returns>Timer for den ugedag</returns>
        Public Function GetNormHours(dayOfWeek As Integer) As Decimal
            ' Prioritet 1: Hvis NormHoursPerWeekday array findes, brug den
            If Me.NormHoursPerWeekday IsNot Nothing AndAlso dayOfWeek >= 0 AndAlso dayOfWeek < Me.NormHoursPerWeekday.Length Then
                ' A per-weekday value is used even when it is 0. An index outside the array falls
                ' through to the time-based calculation.
                Return Me.NormHoursPerWeekday(dayOfWeek)
            End If

            ' Hent ugeplan kode (kun til log)
            Dim vagtkode_string = GetUgeplanKoder(dayOfWeek)
            If Not String.IsNullOrEmpty(vagtkode_string) Then
                Console.WriteLine($"[DEBUG] {Me.Name}: Fandt vagtkode for dag {dayOfWeek}: {vagtkode_string}")
            End If

            ' Prioritet 2: Fallback - beregn norm timer ud fra StartTime og EndTime
            Dim fallbackHours = Me.EndTime - Me.StartTime
            ' A shift crossing midnight gives a negative span, so one day is added. Example: 22:00
            ' to 07:00 gives -15 h + 24 h = 9 h. Equal start and end times give 0 hours, not 24.
            If fallbackHours < TimeSpan.Zero Then
                ' Handle night shift that crosses midnight
                fallbackHours = fallbackHours.Add(TimeSpan.FromDays(1))
            End If

            Return CDec(fallbackHours.TotalHours)
        End Function

#Region "Nye til simpel fylder"

        ' Simple competency level requirements (new system)
        Public Property CompetencyLevelRequirements As List(Of CompetencyLevelRequirement)
            Get
                Return _CompetencyLevelRequirements
            End Get
            Set(value As List(Of CompetencyLevelRequirement))
                _CompetencyLevelRequirements = value
            End Set
        End Property

        ' Allow fallback to lower competency levels when exact level not available
        Public Property AllowCompetencyFallback As Boolean
            Get
                Return _AllowCompetencyFallback
            End Get
            Set(value As Boolean)
                _AllowCompetencyFallback = value
            End Set
        End Property

#End Region

    End Class

    ' Simple competency level requirement (new system)
    Public Class CompetencyLevelRequirement
        Public Property CompetencyId As String = "" ' Which competency (e.g. "" = any)
        Public Property RequiredCount As Integer = 0 ' How many employees needed
        Public Property Level As Integer = 0 ' Required level (0=lowest, higher=more advanced)
        Public Sub New()

        End Sub
        ''' <summary>
        ''' The parameter level has the same name as the property Level, because VB ignores case. It
        ''' must be assigned through Me, or the parameter would just be assigned to itself.
        ''' </summary>
        Public Sub New(compId As String, count As Integer, level As Integer)
            CompetencyId = compId
            RequiredCount = count
            Me.Level = level
        End Sub

        Public Overrides Function ToString() As String
            ' The display is one-based, so stored level 0 shows as "Niveau 1".
            Return $"Niveau {Level + 1}: {CompetencyId} x{RequiredCount}"
        End Function
    End Class

    Public Class PatternAction
        Public Property RelativeDay As Integer '0=actual day, >0=max distance from rule day, <0= min distance form the rule day
        Public Property SetCode As String
        Public Property ForceBF As Boolean
        Public Property UgeplanKodeId As String = "" ' Ugeplan kode ID for ugeplan scheduling
    End Class

    Public Class PatternRule
        Public Property VagtID As String
        Public Property FuncName As String
        Public Property TriggerDOWs As Integer()
        Public Property Actions As List(Of PatternAction)
    End Class

    Public Class VagtProfil
        Public Property Name As String
        Public Property VagtIDs As List(Of String)

        Public Sub New()
            ' Both constructors create the list so that GetVagter can call Contains without a null
            ' check.
            Me.VagtIDs = New List(Of String)
        End Sub

        Public Sub New(name As String)
            Me.Name = name
            Me.VagtIDs = New List(Of String)
        End Sub

        Public Overrides Function ToString() As String
            Return Name
        End Function

        Public Function GetVagter() As List(Of FunctionSpec)
            Dim vagter As New List(Of FunctionSpec)
            ' Results follow the order of specs, not the order of VagtIDs. IDs with no matching
            ' spec are skipped silently. Specs with an empty ID are never included. ID matching is
            ' case-sensitive.
            For Each spec In specs
                If Not String.IsNullOrEmpty(spec.ID) AndAlso VagtIDs.Contains(spec.ID) Then
                    vagter.Add(spec)
                End If
            Next
            Return vagter
        End Function
    End Class

    ' ============================================================
    '  AutoroasterSettings
    '  Gemmes i enhedens WorkSchedules (tblSettings/WorkSchedules).
    '  Bruges af ScheduleOverviewControl.ApplyAutoroasterFromSchedule
    '  til at styre post-processering efter fyldning.
    ' ============================================================

    ''' <summary>
    ''' Autoroaster-indstillinger gemt per schedule.
    ''' </summary>
    Public Class AutoroasterSettings
        ''' <summary>
        ''' Initialised here so a new settings object never has a null rule list.
        ''' </summary>
        Public Property TransferRules As New List(Of TransferRule)

        ''' <summary>
        ''' Kode (eksakt kode-streng f.eks. "FR1") der tildeles aflagte vagter.
        ''' Behandles som en fridag – ingen færre-vagter-tælling.
        ''' </summary>
        Public Property WeekendDefaultCode As String = ""

        ''' <summary>Antal dage ud over den aflagte vagt der slettes (over- og efterfølgende).</summary>
        Public Property WeekendBlockBeforeAfter As Integer = 3

        ''' <summary>Min antal dage fri efter tung/nat-vagt som fylderen skal respektere.</summary>
        Public Property FreeFromHeavyShift As Integer = 3

        ''' <summary>Maks konsekutive arbejdsdage (0 = ikke tilladt, Autoroaster sletter overskydende).</summary>
        Public Property MaxKonsekutiveDage As Integer = 6

        ''' <summary>Antal ugers historik til fair fridags-rotation i fylderen (0 = deaktivér).</summary>
        Public Property FairnessHistoryWeeks As Integer = 12
    End Class

    ''' <summary>
    ''' En transfer-regel der definerer hvad der skal ske ved næste skema funktion.
    ''' </summary>
    Public Class TransferRule
        Public Property ScheduleName As String = ""
        Public Property VagtkodeNavn As String = ""     ' Navnet på vagtkoden (fx "Dag mF 800-1500")
        Public Property VagtkodeKoder As String = ""    ' Komma-separeret liste af koder (fx "D1,D2,D3")
        Public Property Enabled As Boolean = True
    End Class


    ''' <summary>
    ''' Assignment constraint defining where a function should be assigned.
    ''' </summary>
    Public Class AssignmentConstraint
        ''' <summary>
        ''' Function names this constraint applies to. Null or empty means applies to all functions.
        ''' </summary>
        Public Property Functions As HashSet(Of String)

        ''' <summary>
        ''' Day-of-week indices this constraint occurs on. Null or empty means occurs any DOW.
        ''' </summary>
        Public Property DOWs As Integer()

        ''' <summary>
        ''' Week recurrence modulo. If null, occurs every week.
        ''' </summary>
        Public Property WeekModulo As Integer?

        ''' <summary>
        ''' Week remainder for modulo arithmetic.
        ''' </summary>
        Public Property WeekRemainder As Integer?

        ''' <summary>
        ''' Creates an assignment constraint.
        ''' </summary>
        ''' <param name="funcs">Function names to apply to. Null or empty for all functions.</param>
        ''' <param name="dows">Days of week to occur on. Null or empty for all DOWs.</param>
        ''' <param name="weekModulo">Week recurrence modulo. Null for every week.</param>
        ''' <param name="weekRemainder">Week remainder for modulo. Null for default.</param>
        Public Sub New(funcs As IEnumerable(Of String), Optional dows As Integer() = Nothing,
                       Optional weekModulo As Integer? = Nothing, Optional weekRemainder As Integer? = Nothing)
            ' A null funcs keeps Functions as Nothing, and Blocks treats that as all functions.
            ' The set ignores case, so "Nat" and "nat" count as the same function.
            Me.Functions = If(funcs Is Nothing, Nothing, New HashSet(Of String)(funcs, StringComparer.OrdinalIgnoreCase))
            Me.DOWs = dows
            Me.WeekModulo = weekModulo
            Me.WeekRemainder = weekRemainder

        End Sub

        ''' <summary>
        ''' Checks if this constraint blocks a specific function on a specific day.
        ''' Business rule: "functions in this list can occur only on these DOWs"
        ''' </summary>
        ''' <param name="day">Day index to check.</param>
        ''' <param name="funcName">Function name to check.</param>
        ''' <returns>True if this function is blocked on this day.</returns>
        Public Function Blocks(day As Integer, funcName As String) As Boolean
            ' A function outside a non-empty list makes the constraint not apply, so it returns
            ' False. A null or empty list matches every function. Names are compared ignoring
            ' case, because of the set built in the constructor.
            If Me.Functions IsNot Nothing AndAlso Me.Functions.Count > 0 AndAlso Not Me.Functions.Contains(funcName) Then
                Return False
            End If

            Dim currentDOW = DOW(day)
            ' Weekday filter: a null or empty array, or one containing -1, matches every weekday.
            ' Otherwise the weekday of the day index must be in the list.
            If Me.DOWs IsNot Nothing AndAlso Me.DOWs.Length > 0 AndAlso Not Me.DOWs.Contains(-1) AndAlso Not Me.DOWs.Contains(currentDOW) Then
                Return False
            End If

            ' A WeekModulo of zero or below counts as no week filter, the same as Nothing. A
            ' missing WeekRemainder counts as 0. Example: modulo 2 with remainder 1 matches week 3
            ' (3 Mod 2 = 1) but not week 4.
            If Me.WeekModulo.HasValue AndAlso Me.WeekModulo.Value > 0 Then
                Dim weekNumber = DayIndexToWeek(day)
                Dim remainder = If(Me.WeekRemainder.HasValue, Me.WeekRemainder.Value, 0)
                If weekNumber Mod Me.WeekModulo.Value <> remainder Then
                    Return False
                End If
            End If

            ' Reached only when the function, weekday and week filters all match the given day.
            Return True
        End Function
    End Class


End Module
