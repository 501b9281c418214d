''' <summary>
''' Validerer hviletid mellem vagter (HVT).
''' 
''' Konfigurerbar fra Overenskomst:
'''   HVT (Hviletid mellem vagter, i minutter)
'''   NedsatHVTAktiv, NedsatHVTtimer, NedsatHVTantalGange, NedsatHVToverTid (nedsat hviletid)
'''   MAAT
''' </summary>
Friend Class RestPeriodValidator
    Implements IWorkTimeRuleValidator

    Public ReadOnly Property RuleName As String Implements IWorkTimeRuleValidator.RuleName
        Get
            Return "Hviletid"
        End Get
    End Property

    ''' <summary>
    ''' HVT is the required rest in minutes; a zero or negative value switches the rule off.
    ''' </summary>
    Public Function IsApplicable(context As ValidationContext) As Boolean Implements IWorkTimeRuleValidator.IsApplicable
        Return context.Overenskomst.HVT > 0
    End Function

    ''' <summary>
    ''' Measures the rest between each shift and the next one, and skips gaps that are allowed lunch
    ''' breaks or that fit inside MAAT. Rests shorter than HVT are reported as errors, unless a
    ''' reduced rest is allowed, in which case its date is recorded. After the loop, the recorded
    ''' dates are checked against the allowed number of reductions within a rolling period of days.
    ''' </summary>
    Public Function Validate(context As ValidationContext) As List(Of WorkTimeRuleViolation) Implements IWorkTimeRuleValidator.Validate
        Dim violations As New List(Of WorkTimeRuleViolation)()

        Try
            ' Hent aktive vagter
            Dim activeShifts = context.ActiveShifts
            ' A rest period needs a pair of shifts, so fewer than two shifts gives no violations.
            If activeShifts Is Nothing OrElse activeShifts.Count < 2 Then Return violations

            Dim minRestMinutes = context.Overenskomst.HVT

            ' Hent nedsat hviletid (nedskrivning) parametre
            Dim nedsatHVTAktiv = context.Overenskomst.NedsatHVTAktiv  ' Konfiguration fra Overenskomst
            ' This value is compared directly with rest minutes below, so it is used as a number
            ' of minutes.
            Dim nedsatHVTMinimum = context.Overenskomst.NedsatHVTtimer
            ' MAAT is compared below with a sum in minutes, and 0 or less disables that exemption.
            Dim maatAfTimer = context.Overenskomst.MAAT
            Dim nedsatHVTMaxPerPeriode = context.Overenskomst.NedsatHVTantalGange  ' Antal gange per periode
            Dim nedsatHVTPeriodeDage = context.Overenskomst.NedsatHVToverTid  ' Periodens længde i dage

            ' Track nedskrivninger for perioden
            Dim nedskrivninger As New List(Of Date)

            ' Gå gennem alle vagter parvis (n og n+1)
            For i As Integer = 0 To activeShifts.Count - 2
                Dim shift1 = activeShifts(i)
                Dim shift2 = activeShifts(i + 1)

                ' Beregn slut tid for vagt 1 og start tid for vagt 2
                Dim shift1StartTime = ConvertToDateTime(shift1.DateValue, shift1.StartTime)
                Dim shift1EndTime = ConvertToDateTime(shift1.DateValue, shift1.EndTime)
                If shift1EndTime <= shift1StartTime Then
                    shift1EndTime = shift1EndTime.AddDays(1) ' Over midnat vagt
                End If

                Dim shift2StartTime = ConvertToDateTime(shift2.DateValue, shift2.StartTime)

                ' Beregn hviletiden mellem vagter
                Dim restMinutes = CDec(shift2StartTime.Subtract(shift1EndTime).TotalMinutes)

                ' Kun valider hvis der er en pause mellem vagterne, som ikke er en tilladt pause
                If restMinutes > 0 AndAlso Not context.IsLunchBreakAllowed(restMinutes) Then
                    ' Ligger begge vagter inkl. pausen inden for MAAT, valideres hviletiden ikke
                    If maatAfTimer > 0 AndAlso (shift1.Hours * 60 + shift2.Hours * 60 + restMinutes) <= maatAfTimer Then
                        Continue For
                    End If

                    ' With HVT 660, the 480-minute rest in the example above falls short.
                    If restMinutes < minRestMinutes Then
                        ' Brug nedsat hviletid (nedskrivning), hvis overenskomsten tillader det
                        If nedsatHVTAktiv AndAlso nedsatHVTMinimum > 0 AndAlso restMinutes >= nedsatHVTMinimum Then
                            nedskrivninger.Add(shift2StartTime.Date)
                        Else
                            ' Example: 470 minutes gives 7 and 50, displayed as "7:50".
                            Dim restHoursInt = CInt(Math.Floor(restMinutes / 60))
                            Dim restMinsRemainder = CInt(restMinutes) Mod 60

                            ' Konverter minRestMinutes til timer i decimalformat for anvisning
                            Dim minRestHoursDecimal = CDec(minRestMinutes) / 60

                            ' The key joins the date of the second shift, the user ID with an
                            ' asterisk and the message, as in the other validators.
                            Dim key = DatoHelper.datetodato(CStr(shift2.DateValue), "").ToShortDateString & " - " & context.Config.SingleUser.ID & "* 11 timer regel: " & restHoursInt & ":" & restMinsRemainder.ToString("00") & " er for lidt hviletid"
                            ' Brug standard violation
                            Dim violation As New WorkTimeRuleViolation(context.Config.Id1, context.Config.SingleUser.ID, shift2.DateValue,
                                                                        DatoHelper.Date2Weeknumber(DatoHelper.datetodato(CStr(shift2.DateValue), "")),
                                                                        RuleName,
                                                                        "11 timer regel: " & restHoursInt & ":" & restMinsRemainder.ToString("00") & " er for lidt hviletid") With {
                                    .Severity = ViolationSeverity.Error,
                                    .OverenskomstId = context.OverenskomstId,
                                    .OverenskomstName = context.OverenskomstName,
                                    .RuleValue = minRestHoursDecimal.ToString("F1") & " timer",
                                    .ActualValue = restHoursInt & ":" & restMinsRemainder.ToString("00")
                                    }
                            ' Violation key for accept (dato først)
                            Dim violationKey = DatoHelper.datetodato(CStr(violation.ViolationDate), "").ToShortDateString & " - " & violation.Initials & "* - " & violation.Description

                            ' The violation is dropped if it has been accepted under any of the
                            ' three keys.
                            If Not context.IsViolationAccepted(key) AndAlso Not context.IsViolationAccepted(violation.ToDisplayText) AndAlso Not context.IsViolationAccepted(violationKey) Then
                                violations.Add(violation)
                            End If
                        End If
                    End If
                End If
            Next

            ' Valider nedskrivninger per periode (kun hvis overenskomst tillader det)
            If nedsatHVTAktiv AndAlso nedsatHVTMaxPerPeriode > 0 AndAlso nedsatHVTPeriodeDage > 0 Then
                ' If the total number of reductions is within the maximum, no window can exceed
                ' it, so the scan is skipped.
                If nedskrivninger.Count > nedsatHVTMaxPerPeriode Then
                    ' Sorter nedskrivningerne kronologisk
                    Dim days = nedsatHVTPeriodeDage - 1
                    ' Sorting makes Skip(max) below pick the chronologically first date beyond the
                    ' limit.
                    nedskrivninger.Sort()

                    ' Each reduction date starts its own window. Example: with max 2, a 7-day
                    ' period and dates on the 1st, 3rd, 5th and 9th, the window from the 1st holds
                    ' three dates and reports the 5th. The window from the 3rd holds the 3rd, 5th
                    ' and 9th and reports the 9th.
                    For Each nedskrivningDateIn In nedskrivninger
                        Dim startPeriode As Date = nedskrivningDateIn
                        Dim slutPeriode As Date = startPeriode.AddDays(days)
                        Dim count As Integer = nedskrivninger.Where(Function(d) d >= startPeriode AndAlso d <= slutPeriode).Count

                        If count > nedsatHVTMaxPerPeriode Then
                            ' Find den første nedskrivning ud over det tilladte antal for at have en dato til violation
                            Dim fjerdeNedskrivningDato As Date = nedskrivninger.Where(Function(d) d >= startPeriode AndAlso d <= slutPeriode).Skip(nedsatHVTMaxPerPeriode).First
                            ' The violation constructor takes an integer date, so the Date is
                            ' converted back with DatoHelper.datotodate.
                            Dim fjerdeNedskrivning As Integer = CInt(DatoHelper.datotodate(CStr(fjerdeNedskrivningDato)))

                            Dim key = fjerdeNedskrivningDato.ToShortDateString & " - " & context.Config.SingleUser.ID & "* Nedsat hviletid overskredet: " & count & " gange i " & nedsatHVTPeriodeDage & " dage (max " & nedsatHVTMaxPerPeriode & ")"
                            Dim nedskrivningsViolation As New WorkTimeRuleViolation(context.Config.Id1, context.Config.SingleUser.ID, fjerdeNedskrivning,
                                                                                      DatoHelper.Date2Weeknumber(fjerdeNedskrivningDato),
                                                                                      RuleName,
                                                                                      "Nedsat hviletid overskredet: " & count & " nedskrivninger i " & nedsatHVTPeriodeDage & " dage (max " & nedsatHVTMaxPerPeriode & " tilladt). Periode: " & startPeriode.ToShortDateString & " - " & slutPeriode.ToShortDateString) With {
                                    .Severity = ViolationSeverity.Error,
                                    .OverenskomstId = context.OverenskomstId,
                                    .OverenskomstName = context.OverenskomstName,
                                    .RuleValue = nedsatHVTMaxPerPeriode.ToString & " gange / " & nedsatHVTPeriodeDage & " dage",
                                    .ActualValue = count.ToString & " gange"
                                    }
                            ' Violation key for accept (dato først)
                            Dim nedskrivningViolationKey = DatoHelper.datetodato(CStr(nedskrivningsViolation.ViolationDate), "").ToShortDateString & " - " & nedskrivningsViolation.Initials & "* - " & nedskrivningsViolation.Description

                            If Not context.IsViolationAccepted(key) AndAlso Not context.IsViolationAccepted(nedskrivningsViolation.ToDisplayText) AndAlso Not context.IsViolationAccepted(nedskrivningViolationKey) Then
                                ' Two windows can point to the same excess date; for example, with
                                ' max 2 and three reductions on one date, the first two windows
                                ' both report it. This check keeps only the first violation for
                                ' that date.
                                If Not violations.Any(Function(x) x.ViolationDate = fjerdeNedskrivning AndAlso x.RuleType = RuleName AndAlso x.Description.Contains("Nedsat hviletid overskredet")) Then
                                    violations.Add(nedskrivningsViolation)
                                End If
                            End If
                        End If
                    Next
                End If
            End If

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
