''' <summary>
''' Reports days where the run of consecutive work days goes past the ADIT limit. It walks the
''' active work days in order, taking each day's latest-ending active shift as its end and its
''' earliest-starting active shift as its start. A rest of at least 2100 minutes between one counted
''' day's end and the next day's start resets the count. Past ADIT, a limited number of uses of the
''' higher ADIT_Ekstra limit is allowed, tracked as dates in arbejdsDageListe with an optional
''' look-back window. Going past the applicable limit reports a violation and restarts the count.
''' </summary>
Class DayOffValidator
    Implements IWorkTimeRuleValidator

    Public ReadOnly Property RuleName As String Implements IWorkTimeRuleValidator.RuleName
        Get
            Return "Fridogn"
        End Get
    End Property

    Public Function IsApplicable(context As ValidationContext) As Boolean Implements IWorkTimeRuleValidator.IsApplicable
        ' Applies only when a positive consecutive-day limit is set.
        Return context.Overenskomst.ADIT > 0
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
            Dim maxWorkdays As Integer = context.Overenskomst.ADIT
            Dim maxworkdaysEkstra As Double = context.Overenskomst.ADIT_Ekstra
            Dim maxworkdaysextraNumberOfWeeks As Integer = context.Overenskomst.ADIT_Ekstra_Antal_Gange
            Dim maxworkdaysextraNumberOfWeeksOverTime As Integer = context.Overenskomst.ADIT_Ekstra_Antal_Gange_over_tid
            Dim hvtMinutes As Integer = context.Overenskomst.HVT
            ' This rest length, in minutes, is what separates one series of work days from the
            ' next.
            Dim minRest As Integer = 35 * 60 ' 2100 minutes
            Dim minRestNedsat As Integer = hvtMinutes + 1440
            ' Start of the current series; it decides which recorded extra-limit dates count as
            ' earlier uses.
            Dim tilfaellesDatoVagt As Date = Date.MaxValue ' No "lejr" pattern by default

            ' Track consecutive workdays
            Dim arbejdsDageListe As New List(Of Date)
            Dim currentWorkdayCount As Integer = 0
            ' MinValue marks that no counted day has been seen yet.
            Dim sidsteVagtSlutDatoTid As DateTime = DateTime.MinValue
            Dim workDays As List(Of WorkDayInfo) = context.ActiveWorkDays
            If workDays Is Nothing OrElse workDays.Count = 0 Then
                Return violations
            End If
            For dayIndex As Integer = 0 To workDays.Count - 1
                Dim workDay As WorkDayInfo = workDays(dayIndex)
                Dim datoForEviggammelVagt As Date = DatoHelper.datetodato(workDay.DateValue, "")

                ' Find the latest ending shift for this day
                Dim dagensSidsteVagt As ShiftInfo = workDay.Shifts _
                    .Where(Function(s) s.IsActive) _
                    .OrderByDescending(Function(s) ShiftEndDateTime(s)) _
                    .FirstOrDefault()

                ' Days with no active shift are skipped entirely, so they neither add to the count
                ' nor reset it.
                If dagensSidsteVagt IsNot Nothing Then
                    Dim shiftStart As DateTime = ConvertToDateTime(dagensSidsteVagt.DateValue, dagensSidsteVagt.StartTime)
                    Dim shiftEnd As DateTime = ConvertToDateTime(dagensSidsteVagt.DateValue, dagensSidsteVagt.EndTime)

                    ' Handle overnight shifts
                    If shiftEnd <= shiftStart Then
                        shiftEnd = shiftEnd.AddDays(1)
                    End If
                    ' Check if this is a new workday or consecutive
                    If sidsteVagtSlutDatoTid <> DateTime.MinValue Then
                        ' Calculate rest time between end of previous shift and start of current shift
                        Dim dagensFørsteVagt As ShiftInfo = workDay.Shifts _
                            .Where(Function(s) s.IsActive) _
                            .OrderBy(Function(s) s.StartTime) _
                            .FirstOrDefault()
                        If dagensFørsteVagt IsNot Nothing Then
                            Dim nuværendeVagtStart As DateTime = ConvertToDateTime(dagensFørsteVagt.DateValue, dagensFørsteVagt.StartTime)
                            Dim nuværendeVagtStartDatoTid As DateTime = nuværendeVagtStart
                            ' Rest runs from the previous counted day's latest end to this day's
                            ' earliest start by HHMM order. For example, an end on Monday at 22:00
                            ' and a start on Wednesday at 07:00 gives 1980 minutes, which is below
                            ' 2100, so the series goes on.
                            Dim restMinutes As Double = (nuværendeVagtStartDatoTid - sidsteVagtSlutDatoTid).TotalMinutes

                            ' Rest of at least minRest breaks the consecutive series
                            If restMinutes >= minRest Then
                                tilfaellesDatoVagt = nuværendeVagtStartDatoTid ' Reset "lejr" pattern as well
                                ' The reset happens before the increment below, so the day after a
                                ' long rest counts as day 1.
                                currentWorkdayCount = 0
                            End If

                        End If
                    Else
                        ' The first counted day opens the first series.
                        tilfaellesDatoVagt = datoForEviggammelVagt
                    End If

                    ' Check if we exceed max consecutive workdays
                    currentWorkdayCount += 1
                    sidsteVagtSlutDatoTid = shiftEnd ' Set to the end of the latest shift of the day
                    ' This is the per-day limit, raised to ADIT_Ekstra only when an extra use is
                    ' granted for this day.
                    Dim maxworkdayslocalekstra As Integer = maxWorkdays

                    If currentWorkdayCount > maxWorkdays Then

                        If maxworkdaysEkstra > 0 AndAlso maxworkdaysextraNumberOfWeeks > 0 Then
                            If maxworkdaysextraNumberOfWeeksOverTime > 0 Then
                                ' Dates inside the current series are dropped, so only earlier
                                ' series count as used. When a window is set, dates older than
                                ' that many days before this day are dropped too.
                                arbejdsDageListe.RemoveAll(Function(d) d < datoForEviggammelVagt.AddDays(-maxworkdaysextraNumberOfWeeksOverTime) OrElse d >= tilfaellesDatoVagt)
                            Else
                                arbejdsDageListe.RemoveAll(Function(d) d >= tilfaellesDatoVagt)
                            End If
                            ' Example with ADIT 6, ADIT_Ekstra 7 and one allowed use: if an
                            ' earlier series left a date here, no use is granted and day 7 is
                            ' reported with max 6. If the list is empty, day 7 is recorded and
                            ' passes, and day 8 is reported with max 7.
                            If arbejdsDageListe.Count < maxworkdaysextraNumberOfWeeks Then
                                arbejdsDageListe.Add(datoForEviggammelVagt)
                                ' ADIT_Ekstra is a Double and is rounded into the Integer here.
                                maxworkdayslocalekstra = maxworkdaysEkstra
                            End If


                        End If

                        If currentWorkdayCount > maxworkdayslocalekstra Then
                            Dim indeholkerLejr As String = ""
                            ' The note lists the recorded dates only when an extra limit is set at
                            ' all.
                            If arbejdsDageListe.Count > 0 AndAlso maxworkdaysEkstra > 0 Then
                                indeholkerLejr = "(" & maxworkdaysEkstra & " dage i traek er tidligere brugt: " & String.Join(" / ", arbejdsDageListe.Select(Function(d) d.ToShortDateString())) & ")"
                            End If
                            Dim autoComment As String = datoForEviggammelVagt.ToShortDateString() & " - " & context.Config.SingleUser.ID & "* Mangler en BF-dag. " & "For mange arbejdsdage i traek" & " (max " & maxworkdayslocalekstra & ") " & indeholkerLejr
                            Dim violation As New WorkTimeRuleViolation(context.Config.Id1, context.Config.SingleUser.ID, workDay.DateValue, DatoHelper.Date2Weeknumber(datoForEviggammelVagt), RuleName, "Mangler en BF-dag. " & "For mange arbejdsdage i traek" & " (max " & maxworkdayslocalekstra & ") " & indeholkerLejr) With {
                                .Severity = ViolationSeverity.Error,
                                .OverenskomstId = context.OverenskomstId,
                                .OverenskomstName = context.OverenskomstName,
                                .RuleValue = maxworkdayslocalekstra.ToString() & " dage",
                                .ActualValue = currentWorkdayCount.ToString() & " dage"
                            }
                            Dim fullViolationKey As String = DatoHelper.datetodato(violation.ViolationDate, "").ToShortDateString() & " - " & violation.Initials & "* - " & violation.Description
                            ' The violation is suppressed if any of the three keys is already
                            ' accepted.
                            If Not context.IsViolationAccepted(autoComment) AndAlso
                                              Not context.IsViolationAccepted(violation.ToDisplayText()) AndAlso
                                              Not context.IsViolationAccepted(fullViolationKey) Then
                                violations.Add(violation)
                            End If
                            ' Reset count and set pattern start date for "lejr" pattern
                            tilfaellesDatoVagt = shiftEnd
                            ' After a report, the count restarts at zero and the series start
                            ' moves to this day's shift end. The next day then counts as 1, and
                            ' dates recorded up to this day count as earlier uses.
                            currentWorkdayCount = 0
                        End If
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
        ' Reads an HHMM time onto the date, rolling hours of 24 or more to the next date once, so
        ' 2530 gives 01:30.
        Dim baseDate As DateTime = DatoHelper.datetodato(dateInt, "")
        Dim hours As Integer = timeInt \ 100
        Dim minutes As Integer = timeInt Mod 100

        If hours >= 24 Then
            baseDate = baseDate.AddDays(1)
            hours -= 24
        End If

        Return baseDate.AddHours(hours).AddMinutes(minutes)
    End Function

    Private Function ShiftEndDateTime(s As ShiftInfo) As DateTime
        Dim shiftStart As DateTime = ConvertToDateTime(s.DateValue, s.StartTime)
        Dim shiftEnd As DateTime = ConvertToDateTime(s.DateValue, s.EndTime)
        ' Used to order a day's shifts by their real end, so an overnight shift ending at 02:00 on
        ' the next date sorts after one ending at 23:00.
        If shiftEnd <= shiftStart Then
            shiftEnd = shiftEnd.AddDays(1)
        End If
        Return shiftEnd
    End Function

End Class
