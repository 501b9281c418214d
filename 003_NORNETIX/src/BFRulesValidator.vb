''' <summary>
''' Flags rest that is too short after each run of BF days in the shift list. Validate walks the
''' shifts once and groups BF or pure-BF shifts into a run while each one's date is at most one day
''' after the previous one. It turns each shift of the run into a pattern code through
''' GetPatternCode and asks CalculateMinRestFromPattern for the required rest in minutes. It then
''' measures from the end of the run's last shift to the start of the first later active non-BF
''' shift, reading HHMM times through ConvertToDateTime, and reports a violation unless the context
''' already accepts it. An exception ends the scan and adds one system-error violation.
''' </summary>
Class BFRulesValidator
    Implements IWorkTimeRuleValidator

    Public ReadOnly Property RuleName As String Implements IWorkTimeRuleValidator.RuleName
        Get
            Return "BF Regler"
        End Get
    End Property

    Public Function IsApplicable(context As ValidationContext) As Boolean Implements IWorkTimeRuleValidator.IsApplicable
        ' Runs only when the context has at least one BF shift; Validate itself then works from
        ' context.Shifts.
        Return context.BFShifts IsNot Nothing AndAlso context.BFShifts.Count > 0
    End Function

    Public Function Validate(context As ValidationContext) As List(Of WorkTimeRuleViolation) Implements IWorkTimeRuleValidator.Validate
        Dim violations As New List(Of WorkTimeRuleViolation)

        Try
            ' Get all shifts
            Dim shifts As List(Of ShiftInfo) = context.Shifts
            If shifts Is Nothing OrElse shifts.Count = 0 Then
                Return violations
            End If

            Dim nedsatHVT As Boolean = context.Overenskomst.NedsatHVTAktiv
            Dim nedsatHVTtimer As Integer = context.Overenskomst.NedsatHVTtimer

            Dim i As Integer = 0
            ' A manual index lets i jump past a whole BF run once it is handled, while a non-BF
            ' shift just advances it by one.
            While i < shifts.Count
                Dim shift As ShiftInfo = shifts(i)

                ' Found a BF shift - now find the extended BF sequence (consecutive BF days)
                If shift.IsBF OrElse shift.IsPureBF Then
                    ' Build the full BF pattern by scanning consecutive days
                    Dim bfPattern As New List(Of String)
                    bfPattern.Add(GetPatternCode(shift))

                    Dim lastBFEndIndex As Integer = i
                    Dim j As Integer = i + 1
                    While j < shifts.Count
                        Dim nextShift As ShiftInfo = shifts(j)
                        If Not (nextShift.IsBF OrElse nextShift.IsPureBF) Then Exit While

                        Dim nextDate As Date = DatoHelper.datetodato(nextShift.DateValue, "")
                        ' prevDate comes from shift, which moves forward on each accepted day, so
                        ' each shift is compared with the one before it. A gap of 0 (same date) or
                        ' 1 keeps the run going, and 2 or more ends it.
                        Dim prevDate As Date = DatoHelper.datetodato(shift.DateValue, "")
                        Dim daysBetween As Integer = (nextDate - prevDate).TotalDays

                        If daysBetween > 1 Then Exit While

                        bfPattern.Add(GetPatternCode(nextShift))
                        lastBFEndIndex = j
                        shift = nextShift ' Update shift to the last BF shift in pattern
                        j += 1
                    End While

                    ' Calculate minRest based on FULL BF pattern
                    Dim minRest As Integer = CalculateMinRestFromPattern(bfPattern, nedsatHVT, nedsatHVTtimer)

                    ' Get the END time of the LAST BF shift in the pattern
                    Dim lastBFShift As ShiftInfo = shifts(lastBFEndIndex)
                    ' Rest is measured from the last shift of the run, so a multi-day run is
                    ' treated as one block.
                    Dim bfEndTime As DateTime = ConvertToDateTime(lastBFShift.DateValue, lastBFShift.EndTime)

                    ' Handle overnight shifts for end time
                    Dim bfStartTime As DateTime = ConvertToDateTime(lastBFShift.DateValue, lastBFShift.StartTime)
                    ' An end at or before the start means the shift crosses midnight, so 22:00 to
                    ' 06:00 ends at 06:00 on the next date.
                    If bfEndTime <= bfStartTime Then
                        bfEndTime = bfEndTime.AddDays(1)
                    End If

                    ' Check only the first active non-BF shift AFTER the last BF shift
                    For k As Integer = lastBFEndIndex + 1 To shifts.Count - 1
                        Dim nextShift As ShiftInfo = shifts(k)

                        ' Skip BF shifts and shifts without activity
                        If (nextShift.IsBF OrElse nextShift.IsPureBF) OrElse Not nextShift.IsActive Then
                            Continue For
                        End If

                        Dim nextShiftStart As DateTime = ConvertToDateTime(nextShift.DateValue, nextShift.StartTime)
                        ' Zero or negative rest, where the next shift starts before the run ends,
                        ' fails the > 0 test below and is not reported.
                        Dim restMinutes As Decimal = CDec((nextShiftStart - bfEndTime).TotalMinutes)

                        ' Check rest time after BF pattern
                        If restMinutes > 0 AndAlso restMinutes < minRest Then
                            ' Worked example: 1950 rest minutes gives hours 32 and minutes 30,
                            ' shown as 32:30, and a minRest of 2100 gives minRestHours 35.
                            Dim hours As Integer = Math.Floor(restMinutes / 60)
                            Dim minutes As Integer = CInt(restMinutes) Mod 60
                            Dim minRestHours As Integer = Math.Floor(CDec(minRest) / 60)

                            Dim autoComment As String = DatoHelper.datetodato(nextShift.DateValue, "").ToShortDateString() & " - " & context.Config.SingleUser.ID & "* BF-regel: " & hours & ":" & minutes.ToString("00") & " timer hvile efter BF (minimum " & minRestHours & " timer)"

                            Dim violation As New WorkTimeRuleViolation(
                                context.Config.Id1,
                                context.Config.SingleUser.ID,
                                nextShift.DateValue,
                                DatoHelper.Date2Weeknumber(DatoHelper.datetodato(nextShift.DateValue, "")),
                                RuleName,
                                "BF-regel: " & hours & ":" & minutes.ToString("00") & " timer hvile efter BF (minimum " & minRestHours & " timer)"
                            ) With {
                                .Severity = ViolationSeverity.Error,
                                .OverenskomstId = context.OverenskomstId,
                                .OverenskomstName = context.OverenskomstName,
                                .RuleValue = minRestHours.ToString() & " timer",
                                .ActualValue = hours & ":" & minutes.ToString("00")
                            }

                            ' Three keys are checked against the accepted list: the auto comment,
                            ' the display text, and a date-initials-description key. A match on
                            ' any one of them suppresses the violation.
                            Dim fullViolationKey As String = DatoHelper.datetodato(violation.ViolationDate, "").ToShortDateString() & " - " & violation.Initials & "* - " & violation.Description
                            If Not context.IsViolationAccepted(autoComment) AndAlso
                               Not context.IsViolationAccepted(violation.ToDisplayText()) AndAlso
                               Not context.IsViolationAccepted(fullViolationKey) Then
                                violations.Add(violation)
                            End If
                        End If
                        ' This line is reached for the first active non-BF shift whether or not it
                        ' breaks the rule, so later shifts are never compared with this run.
                        Exit For
                    Next

                    ' Move i past this BF sequence
                    i = lastBFEndIndex + 1
                Else
                    i += 1
                End If
            End While

        Catch ex As Exception
            ' A failure keeps the violations already found and adds one error dated ShowDatoFrom
            ' with week 0.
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

    ''' <summary>
    ''' Calculates minRest based on the BF pattern
    ''' </summary>
    Private Function CalculateMinRestFromPattern(pattern As List(Of String), nedsatAktiv As Boolean, nedsatMinutes As Integer) As Integer
        ' Returns the required rest in minutes. An empty pattern yields 0, but Validate always
        ' passes at least one code.
        If pattern.Count = 0 Then Return 0

        Dim minRest As Integer
        Dim minRestNedsat As Integer

        ' Base calculation for different patterns
        If pattern.Count = 1 Then
            minRest = 35 * 60 ' 2100 minutes
            minRestNedsat = 32 * 60
        ElseIf pattern.Count = 2 Then
            ' Check for FSH+700 or 700+FSH pattern
            Dim patternStr As String = String.Join("-", pattern)
            ' The two-day case is decided on the exact joined text: only FSH-700 and 700-FSH get
            ' 3540 minutes, while FSH-FSH or 700-700 get 3300.
            If patternStr = "FSH-700" OrElse patternStr = "700-FSH" Then
                minRest = 59 * 60 ' 3540 minutes
                minRestNedsat = 56 * 60
            Else
                minRest = 55 * 60 ' 3300 minutes
                minRestNedsat = 52 * 60
            End If
        Else
            ' Each additional day adds 24 hours
            minRest = (35 * 60) + ((pattern.Count - 1) * 24 * 60)
            ' For three or more days, 1440 is added per extra day, so 3 days give 2100 + 2880 =
            ' 4980 minutes, or 1920 + 2880 = 4800 when reduced.
            minRestNedsat = (32 * 60) + ((pattern.Count - 1) * 24 * 60)
        End If

        ' Use reduced rest if NedsatHVT is active
        If nedsatAktiv AndAlso nedsatMinutes > 0 Then
            ' The reduced value is used only when the flag is on and the hour setting is positive;
            ' the size of that setting does not change the result.
            Return minRestNedsat
        Else
            Return minRest
        End If
    End Function

    Private Function GetPatternCode(shift As ShiftInfo) As String
        If shift.IsPureBF Then Return "700"
        If shift.Code IsNot Nothing Then
            ' Codes are upper-cased and a few aliases are rewritten before matching. Anything that
            ' does not end up as FSH, SH or FO, and a missing code, both become 700.
            Select Case shift.Code.ToUpper.Replace("SHF", "FSH").Replace("640", "FSH").Replace("BFE", "700").Replace("903", "700")
                Case "FSH", "SH", "FO"
                    Return "FSH"
                Case Else
                    Return "700"
            End Select
        End If
        Return "700"
    End Function

    Private Function ConvertToDateTime(dateInt As Integer, timeInt As Integer) As DateTime
        Dim baseDate As DateTime = DatoHelper.datetodato(dateInt, "")
        ' Times are HHMM integers, so 1730 gives 17:30. Hours of 24 or more roll to the next date
        ' once, so 2530 becomes 01:30 on the following date.
        Dim hours As Integer = timeInt \ 100
        Dim minutes As Integer = timeInt Mod 100

        If hours >= 24 Then
            baseDate = baseDate.AddDays(1)
            hours -= 24
        End If

        Return baseDate.AddHours(hours).AddMinutes(minutes)
    End Function

End Class
