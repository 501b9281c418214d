''' <summary>
''' Validerer at der ikke forekommer overlap i arbejdstider.
''' </summary>
Friend Class OverlapValidator
    Implements IWorkTimeRuleValidator

    Public ReadOnly Property RuleName As String Implements IWorkTimeRuleValidator.RuleName
        Get
            Return "Overlap"
        End Get
    End Property

    ''' <summary>
    ''' At least two shifts are needed, because only neighbouring pairs are compared.
    ''' </summary>
    Public Function IsApplicable(context As ValidationContext) As Boolean Implements IWorkTimeRuleValidator.IsApplicable
        Return context.ActiveShifts IsNot Nothing AndAlso context.ActiveShifts.Count > 1
    End Function

    ''' <summary>
    ''' Compares each shift with the next one in list order and reports an error when the next shift
    ''' starts before the previous one has ended. Each reported overlap is dated to the second shift
    ''' of the pair. An exception becomes a single error violation.
    ''' </summary>
    Public Function Validate(context As ValidationContext) As List(Of WorkTimeRuleViolation) Implements IWorkTimeRuleValidator.Validate
        Dim violations As New List(Of WorkTimeRuleViolation)()

        Try
            ' Hent aktive vagter
            Dim activeShifts = context.ActiveShifts
            ' This repeats the IsApplicable guard, so a direct call with fewer than two shifts
            ' also returns an empty list.
            If activeShifts Is Nothing OrElse activeShifts.Count < 2 Then Return violations

            ' Gå gennem alle vagter parvis (n og n+1)
            For i As Integer = 0 To activeShifts.Count - 2
                Dim shift1 = activeShifts(i)
                Dim shift2 = activeShifts(i + 1)

                ' Beregn sluttid for vagt 1 og starttid for vagt 2
                Dim shift1StartTime = ConvertToDateTime(shift1.DateValue, shift1.StartTime)
                ' The end of shift 1 is corrected for midnight, so a night shift is compared
                ' against a start on the following day.
                Dim shift1EndTime = ConvertToDateTime(shift1.DateValue, shift1.EndTime)
                If shift1EndTime <= shift1StartTime Then
                    shift1EndTime = shift1EndTime.AddDays(1) ' Over midnat vagt
                End If

                ' Only the second shift's start is needed; its end plays no part in the
                ' comparison.
                Dim shift2StartTime = ConvertToDateTime(shift2.DateValue, shift2.StartTime)

                Dim tsp As TimeSpan = shift2StartTime.Subtract(shift1EndTime)
                ' A negative gap means overlap; for example, shift 1 from 0800 to 1600 and shift 2
                ' starting at 1500 on the same day gives -60 minutes. TimeSpan.Days truncates
                ' toward zero, so it stays 0 for any overlap shorter than a full day. An overlap
                ' of a day or more gives negative Days and is not reported.
                If tsp.TotalMinutes < 0 AndAlso tsp.Days >= 0 Then
                    ' Der er et overlap
                    Dim key = DatoHelper.datetodato(CStr(shift2.DateValue), "").ToShortDateString & " - " & context.Config.SingleUser.ID & "* Der er overlap af arbejdstid"
                    ' Brug standard violation for overlap
                    Dim violation As New WorkTimeRuleViolation(context.Config.Id1, context.Config.SingleUser.ID, shift2.DateValue,
                                                              DatoHelper.Date2Weeknumber(DatoHelper.datetodato(CStr(shift2.DateValue), "")),
                                                              RuleName,
                                                              "Der er overlap af arbejdstid") With {
                                    .Severity = ViolationSeverity.Error,
                                    .OverenskomstId = context.OverenskomstId,
                                    .OverenskomstName = context.OverenskomstName
                                    }
                    ' Violation key for accept (dato først)
                    Dim violationKey = DatoHelper.datetodato(CStr(violation.ViolationDate), "").ToShortDateString & " - " & violation.Initials & "* - " & violation.Description

                    ' The violation is dropped if it has been accepted under any of the three key
                    ' formats.
                    If Not context.IsViolationAccepted(key) AndAlso Not context.IsViolationAccepted(violation.ToDisplayText) AndAlso Not context.IsViolationAccepted(violationKey) Then
                        violations.Add(violation)
                    End If
                End If
            Next
        Catch ex As Exception
            ' A failure is reported with week number 0 and the configured start date instead of
            ' aborting the run.
            Dim errorViolation As New WorkTimeRuleViolation(context.Config.Id1, context.Config.SingleUser.ID, context.Config.ShowDatoFrom, 0, RuleName, "Systemfejl: " & ex.Message) With {
                .Severity = ViolationSeverity.Error
            }
            violations.Add(errorViolation)
        End Try

        Return violations
    End Function

    ''' <summary>
    ''' Converts an HHMM integer time on an integer date; hours of 24 or more move to the next day.
    ''' </summary>
    Private Function ConvertToDateTime(dateInt As Integer, timeInt As Integer) As DateTime
        Dim dateTime As DateTime = DatoHelper.datetodato(CStr(dateInt), "")
        Dim hours As Integer = timeInt \ 100
        Dim minutes As Integer = timeInt Mod 100

        If hours >= 24 Then
            dateTime = dateTime.AddDays(1)
            hours -= 24
        End If

        Return dateTime.AddHours(hours).AddMinutes(minutes)
    End Function
End Class
