''' <summary>
''' Validerer ugentlig arbejdstid.
''' 
''' 48-timers regel:
'''   Ansatte må max have en gennemsnitlig arbejdstid
'''   på 48 timer om ugen (regnet over en periode, standard 17 uger).
'''   Hver enkelt uge kontrolleres desuden mod max og advarselsgrænsen.
''' </summary>
Friend Class WeeklyWorkHoursValidator
    Implements IWorkTimeRuleValidator

    ''' <summary>
    ''' Maksimal gennemsnitlig arbejdstid per uge
    ''' </summary>
    Public Property MaxWeeklyHours As Decimal

    ''' <summary>
    ''' Antal uger der skal beregnes gennemsnit over
    ''' </summary>
    Public Property AverageOverWeeks As Integer

    ''' <summary>
    ''' Advarselsgrænse i timer per uge
    ''' </summary>
    Public Property WarningThresholdHours As Decimal

    ''' <summary>
    ''' These defaults stay in force unless a caller sets the properties after construction; nothing
    ''' here reads them from the agreement.
    ''' </summary>
    Public Sub New()
        ' Standardværdier for 17-ugers periode
        MaxWeeklyHours = 48
        AverageOverWeeks = 17
        WarningThresholdHours = 45
    End Sub

    Public ReadOnly Property RuleName As String Implements IWorkTimeRuleValidator.RuleName
        Get
            Return "Ugentlig arbejdstid"
        End Get
    End Property

    Public Function IsApplicable(context As ValidationContext) As Boolean Implements IWorkTimeRuleValidator.IsApplicable
        ' The rule runs for every agreement, since its limits come from the properties and not
        ' from the agreement.
        Return True
    End Function

    ''' <summary>
    ''' Sums work hours per week, keyed by the Monday of that week, and flags each week above
    ''' MaxWeeklyHours as an error. Weeks above WarningThresholdHours are flagged as an acceptable
    ''' warning instead. It then checks rolling averages across weeks. Only weeks that contain work
    ''' days get an entry, so weeks without work neither appear nor lower the averages.
    ''' </summary>
    Public Function Validate(context As ValidationContext) As List(Of WorkTimeRuleViolation) Implements IWorkTimeRuleValidator.Validate
        Dim violations As New List(Of WorkTimeRuleViolation)()

        Try
            Dim activeWorkDays = context.ActiveWorkDays
            If activeWorkDays Is Nothing OrElse activeWorkDays.Count = 0 Then Return violations

            ' Beregn ugentlige arbejdstider
            Dim weeklyHours As New Dictionary(Of Integer, Decimal)()

            For Each workDay In activeWorkDays
                Dim weekStart = GetWeekStartDate(workDay.DateValue)
                If Not weeklyHours.ContainsKey(weekStart) Then
                    weeklyHours(weekStart) = 0
                End If
                ' Example: a Tuesday with 8.0 hours and a Friday with 9.5 hours in the same week
                ' add up to 17.5 under that week's Monday key.
                weeklyHours(weekStart) += workDay.TotalHours
            Next

            ' Valider hver uge
            For Each kvp In weeklyHours
                Dim weekStartDate = kvp.Key
                Dim weekHours = kvp.Value

                ' The comparisons are strict and the error wins: with the defaults, 50 hours gives
                ' only the error, 46 gives only the warning, and exactly 45 gives nothing.
                If weekHours > MaxWeeklyHours Then
                    violations.Add(CreateViolation(context.Config.Id1, context.Config.SingleUser.ID, weekStartDate,
                                                     DatoHelper.Date2Weeknumber(DatoHelper.datetodato(CStr(weekStartDate), "")),
                                                     $"For mange timer i ugen: {weekHours:F1} timer (max {MaxWeeklyHours} timer)",
                                                     ViolationSeverity.Error))
                ElseIf weekHours > WarningThresholdHours Then
                    violations.Add(CreateViolation(context.Config.Id1, context.Config.SingleUser.ID, weekStartDate,
                                                     DatoHelper.Date2Weeknumber(DatoHelper.datetodato(CStr(weekStartDate), "")),
                                                     $"Mange timer i ugen: {weekHours:F1} timer (tu00e6t pa max {MaxWeeklyHours} timer)",
                                                     ViolationSeverity.Warning))
                End If
            Next

            ' Valider gennemsnit over flere uger
            ValidateAverageHours(weeklyHours, context, violations)

        Catch ex As Exception
            ' Unlike the other validators, the error violation here gets a real week number
            ' derived from ShowDatoFrom.
            violations.Add(CreateViolation(context.Config.Id1, context.Config.SingleUser.ID, context.Config.ShowDatoFrom, DatoHelper.Date2Weeknumber(DatoHelper.datetodato(CStr(context.Config.ShowDatoFrom), "")),
                                            "Systemfejl: " & ex.Message, ViolationSeverity.Error))
        End Try

        Return violations
    End Function

    ''' <summary>
    ''' This needs at least AverageOverWeeks weeks that have hours. The window moves one entry at a
    ''' time over the sorted weeks, so it can span more calendar weeks than AverageOverWeeks when
    ''' weeks are missing. Example: 18 weeks with the default of 17 give two windows, entries 0 to
    ''' 16 and entries 1 to 17.
    ''' </summary>
    Private Sub ValidateAverageHours(weeklyHours As Dictionary(Of Integer, Decimal), context As ValidationContext, violations As List(Of WorkTimeRuleViolation))
        If weeklyHours.Count < AverageOverWeeks Then Return

        ' Dictionary enumeration order is not guaranteed to follow the keys, so the weeks are
        ' sorted before building the windows.
        Dim sortedWeeks = weeklyHours.OrderBy(Function(kvp) kvp.Key).ToList()

        ' Beregn glidende gennemsnit
        For i As Integer = AverageOverWeeks - 1 To sortedWeeks.Count - 1
            Dim periodWeeks = sortedWeeks.Skip(i - AverageOverWeeks + 1).Take(AverageOverWeeks)
            Dim averageHours = periodWeeks.Average(Function(kvp) kvp.Value)

            If averageHours > MaxWeeklyHours Then
                ' The average violation is dated to the last week of the window that exceeded the
                ' limit.
                Dim lastWeek = periodWeeks.Last()
                violations.Add(CreateViolation(context.Config.Id1, context.Config.SingleUser.ID, lastWeek.Key,
                                                 DatoHelper.Date2Weeknumber(DatoHelper.datetodato(CStr(lastWeek.Key), "")),
                                                 $"Gennemsnitlig arbejdstid for hoj: {averageHours:F1} timer/uge over {AverageOverWeeks} uger (max {MaxWeeklyHours} timer)",
                                                 ViolationSeverity.Error))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the Monday of the week containing the date, in the same integer form. For example, a
    ''' Sunday (DayOfWeek 0) goes back 6 days and a Wednesday (3) goes back 2.
    ''' </summary>
    Private Function GetWeekStartDate(dateInt As Integer) As Integer
        Dim dateTime As DateTime = DatoHelper.datetodato(CStr(dateInt), "")
        Dim dayOfWeek As Integer = CInt(dateTime.DayOfWeek)
        ' Monday = 1, Sunday = 0, so we need to adjust
        Dim daysFromMonday As Integer = If(dayOfWeek = 0, 6, dayOfWeek - 1)
        Dim weekStart As DateTime = dateTime.AddDays(-daysFromMonday)
        Return CInt(DatoHelper.datotodate(CStr(weekStart)))
    End Function

    ''' <summary>
    ''' CanBeAccepted follows the severity, so warnings can be accepted and errors cannot.
    ''' </summary>
    Private Function CreateViolation(id1 As Integer, initials As String, dato As Integer, weekNumber As Integer, beskrivelse As String, severity As ViolationSeverity) As WorkTimeRuleViolation
        Return New WorkTimeRuleViolation(id1, initials, dato, weekNumber, RuleName, beskrivelse) With {
            .Severity = severity,
            .CanBeAccepted = (severity = ViolationSeverity.Warning)
        }
    End Function
End Class
