' Turns a JSON array of planned days into multi-line text, one line per day with the date, a
' signed amount in hours and an optional " (Efterreg.)" marker. For Type "Afsp" a balance in
' brackets can be appended. SpentEarntAll selects which totals are shown. The ByRef balance, in
' minutes, is advanced day by day, so the bracketed value after each day includes all earlier
' days. GetPlannedEventsV2 reads decimal "hours" per event, while GetPlannedEvents reads integer
' "minutes".
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports NORNETIX.WebApiFunk


Partial Module GetSaldi

    ''' <summary>
    ''' Builds one text line per day from the "hours" of its events, summed in sumHours. The
    ''' balance BallancestringToPresent is in minutes, as in GetPlannedEvents; -999999 means no
    ''' starting balance.
    ''' </summary>
    Private Function GetPlannedEventsV2(plannedEvents As Object, Type As String, SpentEarntAll As String, Optional PostReg As Boolean = False, Optional ByRef BallancestringToPresent As Decimal = -999999) As Object

        ' Collects every finished line; it is returned once all days are processed.
        Dim addStringtoDetail As String = ""
        Dim temp_string As String = ""

        For p = 0 To plannedEvents.Count - 1

            Dim Planned As Object = plannedEvents(p)

            ' Reset for each day, so a line holds only that day's events, while the ByRef balance
            ' carries across days.
            Dim sumHours As Decimal = 0

            If Type = "Afsp" Then

                With Planned.SelectToken("events")

                    For e = 0 To .Count - 1
                        Dim Event_ As Object = .Item(e)

                        ' The "." is turned into "," before conversion, so parsing depends on a
                        ' culture that uses a comma as its decimal separator.
                        sumHours += CDbl(Event_.SelectToken("hours").ToString.Replace(".", ",")) '* 60

                        Dim sumHoursX As Decimal = sumHours

                        ' The filter tests the running total rather than the single event, so a
                        ' day counts as "spent" only if its total so far is negative. "All" passes
                        ' every total.
                        If (SpentEarntAll = "spent" AndAlso sumHoursX < 0) OrElse
                                                       (SpentEarntAll = "earnd" AndAlso sumHoursX > 0) OrElse
                                                       SpentEarntAll = "All" Then

                            ' With a balance of 600 minutes and a running total of -1.5 hours, this
                            ' shows (600 - 90) / 60 = 8.50. The ByRef balance is then carried into
                            ' the next day.
                            Dim temp = FormatNumber((BallancestringToPresent + sumHours * 60) / 60, 2)
                            ' The sentinel leaves temp empty, which becomes "()" in the line and
                            ' is removed at the return. The balance is advanced only on the day's
                            ' last event, so it grows once per day.
                            If BallancestringToPresent = -999999 Then
                                temp = ""
                            ElseIf e = .Count - 1 Then
                                BallancestringToPresent += sumHours * 60
                            End If

                            ' The amount is shown as a magnitude. The sign comes from the " - " or
                            ' " + " separator, and every mode other than "spent" uses " + ".
                            If sumHoursX < 0 Then sumHoursX = sumHoursX * -1


                            addStringtoDetail = ""
                            ' addStringtoDetail is reset for each event, so the marker reflects
                            ' only the sort of the day's last event.
                            If Event_.SelectToken("sort").ToString = "P" Then addStringtoDetail = " (Efterreg.)"
                            ' Only the last event writes a line, and only if the full day's total
                            ' passed the filter. Otherwise the day is skipped and, for "Afsp", the
                            ' balance is left unchanged.
                            If e = .Count - 1 Then
                                If SpentEarntAll = "spent" Then
                                    temp_string += CDate(Planned.SelectToken("date").ToString).ToShortDateString & " - " & FormatNumber(sumHoursX, 2) & addStringtoDetail & " (" & temp & ")" & vbNewLine
                                Else
                                    temp_string += CDate(Planned.SelectToken("date").ToString).ToShortDateString & " + " & FormatNumber(sumHoursX, 2) & addStringtoDetail & " (" & temp & ")" & vbNewLine
                                End If
                            End If

                        End If

                    Next

                End With

            Else

                With Planned.SelectToken("events")

                    For e = 0 To .Count - 1
                        Dim Event_ As Object = .Item(e)

                        ' This branch converts with CDec and writes no bracketed balance, but it
                        ' still advances BallancestringToPresent unless it holds the sentinel.
                        sumHours += CDec(Event_.SelectToken("hours").ToString.Replace(".", ",")) ' * 60

                        Dim sumHoursX As Decimal = sumHours

                        If (SpentEarntAll = "spent" AndAlso sumHoursX < 0) OrElse
                                                       (SpentEarntAll = "earnd" AndAlso sumHoursX > 0) OrElse
                                                       SpentEarntAll = "All" Then


                            Dim temp = FormatNumber((BallancestringToPresent + sumHours * 60) / 60, 2)
                            If BallancestringToPresent <> -999999 AndAlso e = .Count - 1 Then
                                BallancestringToPresent += sumHours * 60
                            End If

                            If sumHoursX < 0 Then sumHoursX = sumHoursX * -1

                            addStringtoDetail = ""
                            If Event_.SelectToken("sort").ToString = "P" Then addStringtoDetail = " (Efterreg.)"
                            If e = .Count - 1 Then
                                If SpentEarntAll = "spent" Then
                                    temp_string += CDate(Planned.SelectToken("date").ToString).ToShortDateString & " - " & FormatNumber(sumHoursX, 2) & addStringtoDetail & vbNewLine
                                Else
                                    temp_string += CDate(Planned.SelectToken("date").ToString).ToShortDateString & " + " & FormatNumber(sumHoursX, 2) & addStringtoDetail & vbNewLine
                                End If
                            End If

                        End If

                    Next

                End With

            End If

        Next

        ' Removes the empty brackets left by days whose balance was the sentinel.
        Return temp_string.Replace("()", "")

    End Function

    ''' <summary>
    ''' Unlike V2, this sums only events whose minutes match the mode's sign, and the bracketed
    ''' balance is computed from that per-day sum.
    ''' </summary>
    Private Function GetPlannedEvents(plannedEvents As Object, Type As String, SpentEarntAll As String, Optional PostReg As Boolean = False, Optional ByRef BallancestringToPresent As Decimal = -999999) As Object

        Dim addStringtoDetail As String = ""
        Dim temp_string As String = ""

        For p = 0 To plannedEvents.Count - 1

            Dim Planned As Object = plannedEvents(p)

            Dim sumMinutes As Integer = 0

            If Type = "Afsp" Then

                With Planned.SelectToken("events")

                    For e = 0 To .Count - 1
                        Dim Event_ As Object = .Item(e)
                        ' Only negative minutes count for "spent" and only positive ones for
                        ' "earnd". With "All" nothing is added, so no "Afsp" line is produced. For
                        ' example, events -30, +60 and -90 give -120 for "spent".
                        If (CInt(Event_.SelectToken("minutes").ToString) < 0 AndAlso SpentEarntAll = "spent") OrElse
                                                        (CInt(Event_.SelectToken("minutes").ToString) > 0 AndAlso SpentEarntAll = "earnd") Then
                            sumMinutes += CInt(Event_.SelectToken("minutes").ToString)
                        End If
                    Next

                End With

                ' Integer division with / yields a fraction here: -120 minutes becomes -2 hours.
                Dim sumMinutesX As Decimal = sumMinutes / 60

                If (SpentEarntAll = "spent" AndAlso sumMinutesX < 0) OrElse
                                                       (SpentEarntAll = "earnd" AndAlso sumMinutesX > 0) Then
                    ' With a balance of 600 and a sum of -120, this shows (600 - 120) / 60 = 8.00,
                    ' and the balance becomes 480 for the next day.
                    Dim temp = FormatNumber((BallancestringToPresent + sumMinutes) / 60, 2)
                    If BallancestringToPresent = -999999 Then
                        temp = ""
                    Else
                        BallancestringToPresent += sumMinutes
                    End If

                    If sumMinutesX < 0 Then sumMinutesX = sumMinutesX * -1
                    ' Once set, the marker applies to every line in this call, since the same flag
                    ' is used for all days.
                    If PostReg Then addStringtoDetail = " (Efterreg.)"
                    If SpentEarntAll = "spent" Then
                        temp_string += CDate(Planned.SelectToken("date").ToString).ToShortDateString & " - " & FormatNumber(sumMinutesX, 2) & addStringtoDetail & " (" & temp & ")" & vbNewLine
                    Else
                        temp_string += CDate(Planned.SelectToken("date").ToString).ToShortDateString & " + " & FormatNumber(sumMinutesX, 2) & addStringtoDetail & " (" & temp & ")" & vbNewLine
                    End If

                End If

            Else
                ' Outside "Afsp", minutes come from the day entry itself and are negated. Every
                ' entry produces a line, with no mode filter and no balance, dated by
                ' shiftStartDate.
                sumMinutes = CInt(Planned.SelectToken("minutes").ToString) * -1
                Dim sumMinutesX As Decimal = sumMinutes / 60

                If PostReg Then addStringtoDetail = " (Efterreg.)"
                If SpentEarntAll = "spent" Then
                    temp_string += CDate(Planned.SelectToken("shiftStartDate").ToString).ToShortDateString & " - " & FormatNumber(sumMinutesX, 2) & addStringtoDetail & vbNewLine
                Else
                    temp_string += CDate(Planned.SelectToken("shiftStartDate").ToString).ToShortDateString & " + " & FormatNumber(sumMinutesX, 2) & addStringtoDetail & vbNewLine
                End If

            End If

        Next

        ' Removes the "()" left wherever temp was emptied by the sentinel.
        Return temp_string.Replace("()", "")

    End Function

End Module
