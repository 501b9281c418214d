''' <summary>
''' Checks that continuous work stays within a limit in minutes, counting across shifts that are
''' separated only by allowed lunch breaks. Validate walks the active shifts in list order and adds
''' each shift's length to a running total. It resets the total when the gap since the previous
''' shift is positive and context.IsLunchBreakAllowed does not accept it. Each shift that leaves the
''' total above the limit yields a violation unless it is already accepted, and ConvertToDateTime
''' reads the HHMM times.
''' </summary>
Class MaxWorkHoursValidator
    Implements IWorkTimeRuleValidator

    Public ReadOnly Property RuleName As String Implements IWorkTimeRuleValidator.RuleName
        Get
            Return "Maksimal arbejdstid"
        End Get
    End Property

    Public Function IsApplicable(context As ValidationContext) As Boolean Implements IWorkTimeRuleValidator.IsApplicable
        ' Applies only when MAAT is positive.
        Return context.Overenskomst.MAAT > 0
    End Function

    Public Function Validate(context As ValidationContext) As List(Of WorkTimeRuleViolation) Implements IWorkTimeRuleValidator.Validate
        Dim violations As New List(Of WorkTimeRuleViolation)

        Try
            ' Get active shifts
            Dim shifts As List(Of ShiftInfo) = context.ActiveShifts
            If shifts Is Nothing OrElse shifts.Count = 0 Then
                Return violations
            End If

            ' Limits based on overenskomst
            Dim maxWorkHoursMinutes As Integer = context.Overenskomst.MAAT
            Dim maxWorkHoursMinutesEkstra As Double = context.Overenskomst.MAAT_Ekstra
            Dim maxWorkHoursMinutesVidenekstra As Integer = context.Overenskomst.MAAT_Ekstra

            ' The larger of MAAT and MAAT_Ekstra becomes the limit, with the Double rounded into
            ' the Integer.
            If maxWorkHoursMinutesEkstra > maxWorkHoursMinutes Then
                maxWorkHoursMinutes = maxWorkHoursMinutesEkstra
            End If
            ' Track work time per day
            Dim currentDayMinutes As Integer = 0
            Dim dayDate As Integer
            For i As Integer = 0 To shifts.Count - 1
                Dim shift As ShiftInfo = shifts(i)
                Dim shiftStart As DateTime = ConvertToDateTime(shift.DateValue, shift.StartTime)
                Dim shiftEnd As DateTime = ConvertToDateTime(shift.DateValue, shift.EndTime)

                ' Handle overnight shifts
                If shiftEnd <= shiftStart Then
                    shiftEnd = shiftEnd.AddDays(1)
                End If

                ' For example, 22:00 to 06:00 becomes 480 minutes once the midnight step above has
                ' moved the end.
                Dim shiftDurationMinutes As Integer = CInt(shiftEnd.Subtract(shiftStart).TotalMinutes)
                If shiftDurationMinutes <= 0 Then
                    Continue For
                End If
                ' Check if this is still the same day
                If i > 0 Then
                    ' The check uses the entry just before this one in the list, so list order
                    ' decides what counts as the same stretch of work.
                    Dim previousShift As ShiftInfo = shifts(i - 1)
                    ' previousStart is used only to detect that the previous shift passes midnight.
                    Dim previousStart As DateTime = ConvertToDateTime(previousShift.DateValue, previousShift.StartTime)
                    Dim previousEndDateTime As DateTime = ConvertToDateTime(previousShift.DateValue, previousShift.EndTime)

                    ' Handle overnight shifts for previous end time
                    If previousEndDateTime <= previousStart Then
                        previousEndDateTime = previousEndDateTime.AddDays(1)
                    End If

                    ' A gap of zero or less, meaning back-to-back or overlapping shifts, never
                    ' resets the total.
                    Dim breakMinutes As Decimal = CDec((shiftStart - previousEndDateTime).TotalMinutes)

                    ' If the break is not an allowed lunch break, reset the day counter
                    If breakMinutes > 0 AndAlso Not context.IsLunchBreakAllowed(breakMinutes) Then
                        currentDayMinutes = 0
                        dayDate = shift.DateValue
                    End If
                Else
                    dayDate = shift.DateValue
                End If

                ' Example with MAAT 600: 08:00-14:00 adds 360. If a 30-minute gap is allowed,
                ' 14:30-19:00 adds 270 for a total of 630, reported as 10:30 with max 10 timer.
                currentDayMinutes += shiftDurationMinutes

                ' Check if max work hours exceeded

                If currentDayMinutes > maxWorkHoursMinutes Then

                    ' Every later shift that keeps the same running total above the limit is
                    ' reported again on its own date.
                    Dim hours As Integer = Math.Floor(CDec(currentDayMinutes) / 60)
                    Dim minutes As Integer = currentDayMinutes Mod 60
                    ' maxHours keeps fractions; the text rounds it with F0 and RuleValue shows one
                    ' decimal.
                    Dim maxHours As Decimal = CDec(maxWorkHoursMinutes) / 60

                    Dim autoComment As String = DatoHelper.datetodato(shift.DateValue, "").ToShortDateString() & " - " & context.Config.SingleUser.ID & "* For lang arbejdstid: " & hours & ":" & minutes.ToString("00") & " (max " & maxHours.ToString("F0") & " timer)"
                    Dim violation As New WorkTimeRuleViolation(
                        context.Config.Id1,
                        context.Config.SingleUser.ID,
                        shift.DateValue,
                        DatoHelper.Date2Weeknumber(DatoHelper.datetodato(shift.DateValue, "")),
                        RuleName,
                        "For lang arbejdstidV2: " & hours & ":" & minutes.ToString("00") & " (max " & maxHours.ToString("F0") & " timer)"
                    ) With {
                        .Severity = ViolationSeverity.Error,
                        .OverenskomstId = context.OverenskomstId,
                        .OverenskomstName = context.OverenskomstName,
                        .RuleValue = maxHours.ToString("F1") & " timer",
                        .ActualValue = hours & ":" & minutes.ToString("00")
                    }

                    Dim fullViolationKey As String = DatoHelper.datetodato(violation.ViolationDate, "").ToShortDateString() & " - " & violation.Initials & "* - " & violation.Description
                    ' The violation is suppressed if the auto comment, the display text or the
                    ' date-initials-description key is already accepted.
                    If Not context.IsViolationAccepted(autoComment) AndAlso
                       Not context.IsViolationAccepted(violation.ToDisplayText()) AndAlso
                       Not context.IsViolationAccepted(fullViolationKey) Then
                        violations.Add(violation)
                    End If
                End If
            Next

        Catch ex As Exception
            ' A failure keeps the violations already found and adds one error with week 0.
            violations.Add(New WorkTimeRuleViolation(
                context.Config.Id1,
                context.Config.SingleUser.ID,
                context.Config.ShowDatoFrom,
                0,
                RuleName,
                "Systemfejl: " & ex.Message
            ) With {
                .Severity = ViolationSeverity.Error
            })
        End Try

        Return violations
    End Function

    Private Function ConvertToDateTime(dateInt As Integer, timeInt As Integer) As DateTime
        Dim baseDate As DateTime = DatoHelper.datetodato(dateInt, "")
        ' Reads HHMM: 1730 gives 17:30, and 2530 gives 01:30 on the next date.
        Dim hours As Integer = timeInt \ 100
        Dim minutes As Integer = timeInt Mod 100

        If hours >= 24 Then
            baseDate = baseDate.AddDays(1)
            hours -= 24
        End If

        Return baseDate.AddHours(hours).AddMinutes(minutes)
    End Function

End Class
