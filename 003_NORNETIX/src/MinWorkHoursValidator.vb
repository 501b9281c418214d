''' <summary>
''' Validerer minimum arbejdstid for en sammenhængende blok af vagter.
''' 
''' Konfigurerbar fra Overenskomst:
'''   MIAT (Minimum arbejdstid i minutter)
''' </summary>
Friend Class MinWorkHoursValidator
    Implements IWorkTimeRuleValidator

    ''' <summary>
    ''' RuleName is used as the rule type of every violation this validator creates, including the
    ''' error violation from the catch block.
    ''' </summary>
    Public ReadOnly Property RuleName As String Implements IWorkTimeRuleValidator.RuleName
        Get
            Return "Minimum arbejdstid"
        End Get
    End Property

    ''' <summary>
    ''' MIAT is in minutes, and a zero or negative value switches the rule off for the agreement.
    ''' </summary>
    Public Function IsApplicable(context As ValidationContext) As Boolean Implements IWorkTimeRuleValidator.IsApplicable
        Return context.Overenskomst.MIAT > 0
    End Function

    ''' <summary>
    ''' Walks the active shifts in list order and merges neighbouring shifts into one block while
    ''' the gap between them is zero, negative or an allowed lunch break. Each finished block
    ''' shorter than MIAT is reported as an acceptable warning. A block is closed when the next real
    ''' break is found, and the last block is checked after the loop. Any exception becomes a single
    ''' error violation instead of propagating to the caller.
    ''' </summary>
    Public Function Validate(context As ValidationContext) As List(Of WorkTimeRuleViolation) Implements IWorkTimeRuleValidator.Validate
        Dim violations As New List(Of WorkTimeRuleViolation)()

        Try
            Dim activeShifts = context.ActiveShifts
            ' No shifts means no blocks, so an empty list is returned.
            If activeShifts Is Nothing OrElse activeShifts.Count = 0 Then Return violations

            Dim minWorkMinutes = context.Overenskomst.MIAT
            ' The hours form is only used for display; for example, 450 minutes gives 7.5, shown
            ' as "7.5" with F1.
            Dim minWorkHours = CDec(minWorkMinutes) / 60

            ' Skip validering hvis normtimerne (andel af 37 timer) er under 30 timer
            Dim normFractionTimer = context.NormFraction * 37
            ' Example: a NormFraction of 0.8 gives 29.6 hours, so no minimum-hour warnings are
            ' produced, while 0.82 gives 30.34 and is validated. Rounding to two decimals lets a
            ' product such as 29.999 count as 30.00.
            Dim normFractionTimerRounded = Math.Round(normFractionTimer, 2)
            If normFractionTimerRounded < 30 Then
                Return violations
            End If

            ' Track nuværende blok af sammenhængende arbejdstid
            Dim currentBlockMinutes As Integer = 0
            ' Holds the integer date of the shift that opened the current block; a violation is
            ' dated with it.
            Dim currentBlockStartDate As Integer = 0

            ' Each shift is compared only with activeShifts(i - 1), so the blocks are only
            ' meaningful when the list is in chronological order.
            For i As Integer = 0 To activeShifts.Count - 1
                Dim shift = activeShifts(i)

                Dim startTime = ConvertToDateTime(shift.DateValue, shift.StartTime)
                Dim endTime = ConvertToDateTime(shift.DateValue, shift.EndTime)
                ' An end at or before the start means the shift runs past midnight; for example,
                ' 2200 to 0600 becomes 22:00 to 06:00 the next day, which is 480 minutes.
                If endTime <= startTime Then
                    endTime = endTime.AddDays(1) ' Over midnat vagt
                End If

                ' Only shifts with a positive length take part below; others neither open, close
                ' nor extend a block.
                Dim shiftMinutes As Integer = CInt(endTime.Subtract(startTime).TotalMinutes)

                ' Check om der er en pause til forrige vagt, som ikke er en tilladt pause
                Dim hasBreakBefore As Boolean = False
                If shiftMinutes > 0 Then
                    ' The first shift opens the first block; because currentBlockMinutes is still
                    ' 0, the short-block check below is skipped for it.
                    If i = 0 Then
                        ' Første vagt starter en ny blok
                        hasBreakBefore = True
                    Else
                        Dim prevShift = activeShifts(i - 1)
                        ' The previous shift's end gets the same midnight correction, so the gap
                        ' is measured correctly across days.
                        Dim prevEndTime = ConvertToDateTime(prevShift.DateValue, prevShift.EndTime)
                        If prevEndTime <= ConvertToDateTime(prevShift.DateValue, prevShift.StartTime) Then
                            prevEndTime = prevEndTime.AddDays(1)
                        End If
                        Dim breakMinutes = CDec(startTime.Subtract(prevEndTime).TotalMinutes)
                        ' Touching or overlapping shifts (gap of zero or less) and gaps the
                        ' context accepts as lunch breaks keep the block going; for example,
                        ' 0800-1200 followed by 1230-1600 forms one block of 7.5 hours if a
                        ' 30-minute break is allowed.
                        If breakMinutes > 0 AndAlso Not context.IsLunchBreakAllowed(breakMinutes) Then
                            hasBreakBefore = True
                        End If
                    End If
                End If

                If shiftMinutes > 0 Then
                    ' Ved brud på vagt-blokken afsluttes den nuværende blok
                    If hasBreakBefore Then
                        ' Check om foregående blok var for kort
                        If currentBlockMinutes > 0 AndAlso currentBlockMinutes < minWorkMinutes Then
                            ' Example: a 4-hour block with MIAT 450 gives 240 < 450, reported as
                            ' "4.0 timer (minimum 7.5 timer)".
                            Dim currentBlockHours As Decimal = CDec(currentBlockMinutes) / 60

                            ' The same violation can have been accepted under three different key
                            ' formats. This one joins the block date, the user ID with an asterisk
                            ' and the message.
                            Dim key = DatoHelper.datetodato(CStr(currentBlockStartDate), "").ToShortDateString & " - " & context.Config.SingleUser.ID & "* For faa timer: " & currentBlockHours.ToString("F1") & " timer (minimum " & minWorkHours.ToString("F1") & " timer)"
                            ' Brug standard violation
                            Dim violation As New WorkTimeRuleViolation(context.Config.Id1, context.Config.SingleUser.ID, currentBlockStartDate,
                                                      DatoHelper.Date2Weeknumber(DatoHelper.datetodato(CStr(currentBlockStartDate), "")),
                                                      RuleName,
                                                      "For faa timer: " & currentBlockHours.ToString("F1") & " timer (minimum " & minWorkHours.ToString("F1") & " timer)") With {
                                    .Severity = ViolationSeverity.Warning,
                                    .CanBeAccepted = True,
                                    .OverenskomstId = context.OverenskomstId,
                                    .OverenskomstName = context.OverenskomstName,
                                    .RuleValue = minWorkHours.ToString("F1") & " timer",
                                    .ActualValue = currentBlockHours.ToString("F1") & " timer"
                                    }
                            ' Violation key for accept (dato først)
                            Dim violationKey = DatoHelper.datetodato(CStr(violation.ViolationDate), "").ToShortDateString & " - " & violation.Initials & "* - " & violation.Description

                            ' The violation is dropped if it has been accepted under any of the
                            ' three keys.
                            If Not context.IsViolationAccepted(key) AndAlso Not context.IsViolationAccepted(violation.ToDisplayText) AndAlso Not context.IsViolationAccepted(violationKey) Then
                                violations.Add(violation)
                            End If
                        End If

                        ' Nulstil blok med denne vagt
                        currentBlockMinutes = 0
                        ' The block keeps the date of its first shift, even if later shifts in the
                        ' same block fall on other dates.
                        currentBlockStartDate = shift.DateValue
                    End If

                    ' Inkluder vagt i nuværende blok
                    currentBlockMinutes += shiftMinutes
                End If
            Next

            ' Check sidste blok
            If currentBlockMinutes > 0 AndAlso currentBlockMinutes < minWorkMinutes Then
                ' The loop never closes the last block, so without this check a short final block
                ' would go unreported.
                Dim currentBlockHoursFinal As Decimal = CDec(currentBlockMinutes) / 60

                Dim key = DatoHelper.datetodato(CStr(currentBlockStartDate), "").ToShortDateString & " - " & context.Config.SingleUser.ID & "* For faa timer: " & currentBlockHoursFinal.ToString("F1") & " timer (minimum " & minWorkHours.ToString("F1") & " timer)"
                ' Brug standard violation
                Dim violation As New WorkTimeRuleViolation(context.Config.Id1, context.Config.SingleUser.ID, currentBlockStartDate,
                                          DatoHelper.Date2Weeknumber(DatoHelper.datetodato(CStr(currentBlockStartDate), "")),
                                          RuleName,
                                          "For faa timer: " & currentBlockHoursFinal.ToString("F1") & " timer (minimum " & minWorkHours.ToString("F1") & " timer)") With {
                                .Severity = ViolationSeverity.Warning,
                                .CanBeAccepted = True,
                                .OverenskomstId = context.OverenskomstId,
                                .OverenskomstName = context.OverenskomstName,
                                .RuleValue = minWorkHours.ToString("F1") & " timer",
                                .ActualValue = currentBlockHoursFinal.ToString("F1") & " timer"
                                }
                ' Violation key for accept (dato først)
                Dim violationKey = DatoHelper.datetodato(CStr(violation.ViolationDate), "").ToShortDateString & " - " & violation.Initials & "* - " & violation.Description

                ' This is the same three-way acceptance check as inside the loop.
                If Not context.IsViolationAccepted(key) AndAlso Not context.IsViolationAccepted(violation.ToDisplayText) AndAlso Not context.IsViolationAccepted(violationKey) Then
                    violations.Add(violation)
                End If
            End If

        Catch ex As Exception
            ' A failure is reported with week number 0 and the configured start date, so the rest
            ' of the validation run continues.
            Dim errorViolation As New WorkTimeRuleViolation(context.Config.Id1, context.Config.SingleUser.ID, context.Config.ShowDatoFrom, 0, RuleName, "Systemfejl: " & ex.Message) With {
                .Severity = ViolationSeverity.Error
            }
            violations.Add(errorViolation)
        End Try

        Return violations
    End Function

    ''' <summary>
    ''' Times are integers in HHMM form, so 1730 becomes 17:30. Hours of 24 or more roll into the
    ''' next day, so 2545 means 01:45 on the following date.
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
