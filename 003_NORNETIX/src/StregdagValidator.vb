''' <summary>
''' Flags each active shift that crosses midnight and lasts more than one hour when the next
''' calendar day has no rest entry, meaning code "/", "000", "AD" or "*", or a BF shift. Times are
''' HHMM integers and dates are integers converted through DatoHelper. A violation is dropped if the
''' context has accepted its text in any of three formats. Any exception is turned into a single
''' "Systemfejl" violation dated ShowDatoFrom.
''' </summary>
Friend Class StregdagValidator
    Implements IWorkTimeRuleValidator

    Public ReadOnly Property RuleName As String Implements IWorkTimeRuleValidator.RuleName
        Get
            Return "Stregdag"
        End Get
    End Property

    Public Function IsApplicable(context As ValidationContext) As Boolean Implements IWorkTimeRuleValidator.IsApplicable
        ' Applicability checks ActiveShifts, while Validate iterates Shifts and filters on
        ' IsActive itself.
        Return context.ActiveShifts IsNot Nothing AndAlso context.ActiveShifts.Count > 0
    End Function

    Public Function Validate(context As ValidationContext) As List(Of WorkTimeRuleViolation) Implements IWorkTimeRuleValidator.Validate
        Dim violations As New List(Of WorkTimeRuleViolation)

        Try
            Dim shifts = context.Shifts
            If shifts Is Nothing OrElse shifts.Count = 0 Then
                Return violations
            End If

            For Each shift In shifts
                If Not shift.IsActive Then Continue For

                Dim currentDateTime = ConvertToDateTime(shift.DateValue, shift.StartTime)
                Dim currentEndDateTime = ConvertToDateTime(shift.DateValue, shift.EndTime)

                ' An end time not after the start time is taken to fall on the next day; for
                ' example, 2200 to 0600 ends at 06:00 the following day, and equal times give 24
                ' hours.
                If currentEndDateTime <= currentDateTime Then
                    currentEndDateTime = currentEndDateTime.AddDays(1)
                End If

                ' End times of 2400 or more are already moved to the next day by
                ' ConvertToDateTime, so the first condition catches them too.
                Dim isCrossMidnight As Boolean = currentEndDateTime.Date > currentDateTime.Date OrElse (shift.EndTime \ 100) >= 24

                If Not isCrossMidnight Then Continue For

                ' Short crossings are skipped; for example, 2330 to 0030 is exactly one hour and
                ' needs no rest day.
                If currentEndDateTime.Subtract(currentDateTime).TotalHours <= 1 Then
                    Continue For
                End If

                Dim nextDayDate As Integer = CInt(DatoHelper.datotodate(CStr(currentDateTime.AddDays(1))))

                ' Tjek om næste dag har holddag/sovedag
                Dim hasHoldDay = False
                ' All shifts are searched, inactive ones included, so an inactive rest code on the
                ' next day still counts.
                For Each nextShift In shifts
                    If nextShift.DateValue = nextDayDate Then
                        If nextShift.Code = "/" OrElse nextShift.Code = "000" OrElse nextShift.Code = "AD" OrElse nextShift.Code = "*" OrElse nextShift.IsBF Then
                            hasHoldDay = True
                            Exit For
                        End If
                    End If
                    ' This early exit assumes the shifts are sorted by date in ascending order.
                    If nextShift.DateValue > nextDayDate Then Exit For
                Next

                If Not hasHoldDay Then
                    ' Text in the older accepted format, with "*" followed directly by the
                    ' description.
                    Dim ViolationText = DatoHelper.datetodato(CStr(nextDayDate), "").ToShortDateString & " - " & context.Config.SingleUser.ID & "* Burde have en streg/sove dag"
                    Dim Violation = New WorkTimeRuleViolation(
                    context.Config.Id1,
                    context.Config.SingleUser.ID,
                    nextDayDate,
                    DatoHelper.Date2Weeknumber(DatoHelper.datetodato(CStr(nextDayDate), "")),
                    RuleName,
                    "Burde have en streg/sove dag")
                    Violation.Severity = ViolationSeverity.Error
                    Violation.OverenskomstId = context.OverenskomstId
                    Violation.OverenskomstName = context.OverenskomstName
                    ' Newer accepted format, with " - " between the "*" and the description.
                    Dim ViolationTextNew = DatoHelper.datetodato(CStr(Violation.ViolationDate), "").ToShortDateString & " - " & Violation.Initials & "* - " & Violation.Description
                    If Not context.IsViolationAccepted(ViolationText) AndAlso Not context.IsViolationAccepted(Violation.ToDisplayText()) AndAlso Not context.IsViolationAccepted(ViolationTextNew) Then
                        violations.Add(Violation)
                    End If
                End If
            Next

        Catch ex As Exception
            ' The system-error violation uses week number 0 and bypasses the accept check.
            Dim violation = New WorkTimeRuleViolation(
                context.Config.Id1,
                context.Config.SingleUser.ID,
                context.Config.ShowDatoFrom,
                0,
                RuleName,
                "Systemfejl: " & ex.Message)
            violation.Severity = ViolationSeverity.Error
            violations.Add(violation)
        End Try

        Return violations
    End Function

    Private Function ConvertToDateTime(dateInt As Integer, timeInt As Integer) As DateTime
        Dim baseDate = DatoHelper.datetodato(CStr(dateInt), "")
        ' For example, 2530 gives hour 25 and minute 30, which becomes 01:30 on the following day.
        Dim hour = timeInt \ 100
        Dim minute = timeInt Mod 100
        If hour >= 24 Then
            baseDate = baseDate.AddDays(1)
            hour -= 24
        End If
        Return baseDate.AddHours(hour).AddMinutes(minute)
    End Function

End Class
