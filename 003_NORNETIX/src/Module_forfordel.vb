''' <summary>
''' Decides whether a calendar date falls under a named recurrence rule, and works out a per-day
''' number for a room from shared planning grid state. Forfordel takes every date as text, turns it
''' into a Date through datetodato, and runs the one block whose rule text equals regel exactly; an
''' unknown rule yields False. Funktion_Aaben reads the row for a room from Plan_new.DGV1ST and the
''' matching DataGridView1 row at the same index. It then adjusts the value using
''' Plan_new.Helligdage and the text of the day's grid cell, which it may also write to.
''' </summary>
Module Module_forfordel

    ''' <summary>
    ''' The rule texts are all different, so at most one block below sets ok. ugedag lists weekday
    ''' numbers between hyphens, e.g. "-1-3-" for Monday and Wednesday. The return type is not
    ''' declared, so the Boolean comes back as Object. For_antal_uger and Spring_over_antal_uger are
    ''' read only by the two cycle rules, and they must then hold numeric text.
    ''' </summary>
    Function Forfordel(ByVal Dato As String, ByVal regel As String, ByVal ugedag As String, ByVal startdato As String, ByVal slutdato As String, ByVal For_antal_uger As String, ByVal Spring_over_antal_uger As String)
        ' Stays False unless the block chosen by regel finds a match, so no rule, a date out of
        ' range or an unlisted weekday all return False.
        Dim ok As Boolean = False


        ' Dato, startdato and slutdato are Strings, so this range test compares text. It follows
        ' date order only when all three use a format whose text order equals date order.
        If (regel = "Hver #ugedag# på lige datoer" AndAlso (Dato <= slutdato And Dato >= startdato)) Then
            Dim tempDato As Date = datetodato(Dato, "")
            ' DayOfWeek numbers Sunday as 0 through Saturday as 6, so "-0-" in ugedag means
            ' Sunday. The number is stored as text and compared numerically with the integer
            ' literals below.
            Dim tempDag As String = tempDato.DayOfWeek
            ' Keeps even days of the month only: the 14th passes and the 15th does not.
            If tempDato.Day Mod 2 = 0 Then
                ' InStr finds a token even inside a longer list, so "-1-3-" matches both "-1-" and
                ' "-3-" because neighbouring tokens share a hyphen.
                If InStr(ugedag, "-1-") > 0 And tempDag = 1 Then ok = True
                If InStr(ugedag, "-2-") > 0 And tempDag = 2 Then ok = True
                If InStr(ugedag, "-3-") > 0 And tempDag = 3 Then ok = True
                If InStr(ugedag, "-4-") > 0 And tempDag = 4 Then ok = True
                If InStr(ugedag, "-5-") > 0 And tempDag = 5 Then ok = True
                If InStr(ugedag, "-6-") > 0 And tempDag = 6 Then ok = True
                If InStr(ugedag, "-0-") > 0 And tempDag = 0 Then ok = True
            End If
        End If

        If (regel = "Hver #ugedag# på ulige datoer" AndAlso (Dato <= slutdato And Dato >= startdato)) Then
            Dim tempDato As Date = datetodato(Dato, "")
            Dim tempDag As String = tempDato.DayOfWeek
            ' Odd days of the month only: the 15th passes and the 14th does not.
            If tempDato.Day Mod 2 <> 0 Then
                If InStr(ugedag, "-1-") > 0 And tempDag = 1 Then ok = True
                If InStr(ugedag, "-2-") > 0 And tempDag = 2 Then ok = True
                If InStr(ugedag, "-3-") > 0 And tempDag = 3 Then ok = True
                If InStr(ugedag, "-4-") > 0 And tempDag = 4 Then ok = True
                If InStr(ugedag, "-5-") > 0 And tempDag = 5 Then ok = True
                If InStr(ugedag, "-6-") > 0 And tempDag = 6 Then ok = True
                If InStr(ugedag, "-0-") > 0 And tempDag = 0 Then ok = True
            End If
        End If

        ' The rule text ends with a space and has to match exactly. Any listed weekday in range
        ' matches, with no parity filter.
        If (regel = "Hver #ugedag# " AndAlso (Dato <= slutdato And Dato >= startdato)) Then
            Dim tempDato As Date = datetodato(Dato, "")
            Dim tempDag As String = tempDato.DayOfWeek
            If InStr(ugedag, "-1-") > 0 And tempDag = 1 Then ok = True
            If InStr(ugedag, "-2-") > 0 And tempDag = 2 Then ok = True
            If InStr(ugedag, "-3-") > 0 And tempDag = 3 Then ok = True
            If InStr(ugedag, "-4-") > 0 And tempDag = 4 Then ok = True
            If InStr(ugedag, "-5-") > 0 And tempDag = 5 Then ok = True
            If InStr(ugedag, "-6-") > 0 And tempDag = 6 Then ok = True
            If InStr(ugedag, "-0-") > 0 And tempDag = 0 Then ok = True
        End If


        If (regel = "Hver #ugedag# i lige uger" AndAlso (Dato <= slutdato And Dato >= startdato)) Then
            Dim tempDato As Date = datetodato(Dato, "")
            Dim tempDag As String = tempDato.DayOfWeek
            ' CInt rounds halves to even, so odd week numbers never round back to themselves. Week
            ' 14 gives 7*2=14 and is kept; week 5 gives CInt(2.5)=2, then 4, and is rejected.
            If CInt(Date2Weeknumber(tempDato) / 2) * 2 = Date2Weeknumber(tempDato) Then
                If InStr(ugedag, "-1-") > 0 And tempDag = 1 Then ok = True
                If InStr(ugedag, "-2-") > 0 And tempDag = 2 Then ok = True
                If InStr(ugedag, "-3-") > 0 And tempDag = 3 Then ok = True
                If InStr(ugedag, "-4-") > 0 And tempDag = 4 Then ok = True
                If InStr(ugedag, "-5-") > 0 And tempDag = 5 Then ok = True
                If InStr(ugedag, "-6-") > 0 And tempDag = 6 Then ok = True
                If InStr(ugedag, "-0-") > 0 And tempDag = 0 Then ok = True
            End If
        End If

        If (regel = "Hver #ugedag# i ulige uger" AndAlso (Dato <= slutdato And Dato >= startdato)) Then
            Dim tempDato As Date = datetodato(Dato, "")
            Dim tempDag As String = tempDato.DayOfWeek
            ' Keeps odd week numbers: week 7 gives CInt(3.5)=4, then 8, which differs from 7, so
            ' the date passes.
            If CInt(Date2Weeknumber(tempDato) / 2) * 2 <> Date2Weeknumber(tempDato) Then
                If InStr(ugedag, "-1-") > 0 And tempDag = 1 Then ok = True
                If InStr(ugedag, "-2-") > 0 And tempDag = 2 Then ok = True
                If InStr(ugedag, "-3-") > 0 And tempDag = 3 Then ok = True
                If InStr(ugedag, "-4-") > 0 And tempDag = 4 Then ok = True
                If InStr(ugedag, "-5-") > 0 And tempDag = 5 Then ok = True
                If InStr(ugedag, "-6-") > 0 And tempDag = 6 Then ok = True
                If InStr(ugedag, "-0-") > 0 And tempDag = 0 Then ok = True
            End If
        End If

        If (regel = "1. #ugedag# i måned" AndAlso (Dato <= slutdato And Dato >= startdato)) Then
            Dim tempDato As Date = datetodato(Dato, "")
            Dim dag As Integer = tempDato.Day

            ' Builds the same "-n-" token from the weekday number that the explicit checks above
            ' use.
            If InStr(ugedag, "-" & tempDato.DayOfWeek & "-") > 0 Then
                ' Moves back to the first of Dato's month; for the 17th this adds -16 days.
                Dim tempdate As Date = tempDato.AddDays(-tempDato.Day + 1)
                ' Walks forward from the 1st and stops at the first day with the same weekday as
                ' Dato, so each listed weekday matches on its own first occurrence in the month;
                ' eight steps always reach every weekday.
                For i As Integer = 1 To 8
                    ' Example: if the month starts on a Thursday and Dato is Tuesday the 9th, the
                    ' walk stops at Tuesday the 6th. That is not Dato, so ok stays False.
                    If tempdate.AddDays(i - 1).DayOfWeek = tempDato.DayOfWeek Then
                        If tempdate.AddDays(i - 1) = tempDato Then
                            ok = True
                        End If
                        Exit For
                    End If
                Next
            End If
        End If

        If (regel = "1. #ugedag# i måned (Lige måneder)") Then
            Dim Month_even_uneven As Integer
            ' Month Mod 2 is 0 for even months (February, April, ... December) and 1 for odd ones;
            ' the blocks below pick one of the two.
            Month_even_uneven = datetodato(Dato, "").Month Mod 2
            If (Dato <= slutdato AndAlso Dato >= startdato) AndAlso Month_even_uneven = 0 Then
                Dim tempDato As Date = datetodato(Dato, "")
                Dim dag As Integer = tempDato.Day
                If InStr(ugedag, "-" & tempDato.DayOfWeek & "-") > 0 Then
                    Dim tempdate As Date = tempDato
                    Dim day_count As Integer = 0
                    ' The weekday comparison below holds only when -i+1 is a multiple of 7, that
                    ' is for i = 1, 8, 15, 22 or 29 where i does not exceed Day. day_count
                    ' therefore ends as (Day+6)\7, the ordinal of Dato's weekday within its month.
                    ' Example: Day 17 counts i = 1, 8, 15, giving 3.
                    For i As Integer = dag To 0 Step -1
                        tempdate.AddDays(-i)
                        If tempdate.DayOfWeek = tempdate.AddDays(-i + 1).DayOfWeek Then day_count += 1
                    Next
                    ' A count of 1 means Day is 1 to 7, so Dato is the first such weekday of its
                    ' month.
                    If day_count = 1 Then
                        ok = True
                    End If
                End If
            End If
        End If

        ' Odd months only; otherwise the same first-occurrence test as the even-month rule.
        If (regel = "1. #ugedag# i måned (Ulige måneder)") Then
            Dim Month_even_uneven As Integer
            Month_even_uneven = datetodato(Dato, "").Month Mod 2
            If (Dato <= slutdato AndAlso Dato >= startdato) AndAlso Month_even_uneven <> 0 Then
                Dim tempDato As Date = datetodato(Dato, "")
                Dim dag As Integer = tempDato.Day
                If InStr(ugedag, "-" & tempDato.DayOfWeek & "-") > 0 Then
                    Dim tempdate As Date = tempDato
                    Dim day_count As Integer = 0
                    For i As Integer = dag To 0 Step -1
                        tempdate.AddDays(-i)
                        If tempdate.DayOfWeek = tempdate.AddDays(-i + 1).DayOfWeek Then day_count += 1
                    Next
                    If day_count = 1 Then
                        ok = True
                    End If
                End If
            End If
        End If

        If (regel = "2. #ugedag# i måned (Lige måneder)") Then
            Dim Month_even_uneven As Integer
            Month_even_uneven = datetodato(Dato, "").Month Mod 2
            If (Dato <= slutdato AndAlso Dato >= startdato) AndAlso Month_even_uneven = 0 Then
                Dim tempDato As Date = datetodato(Dato, "")
                Dim dag As Integer = tempDato.Day
                If InStr(ugedag, "-" & tempDato.DayOfWeek & "-") > 0 Then
                    Dim tempdate As Date = tempDato
                    Dim day_count As Integer = 0
                    For i As Integer = dag To 0 Step -1

                        tempdate.AddDays(-i)
                        If tempdate.DayOfWeek = tempdate.AddDays(-i + 1).DayOfWeek Then day_count += 1

                    Next
                    ' A count of 2 means Day is 8 to 14, the second occurrence of the weekday.
                    If day_count = 2 Then
                        ok = True
                    End If
                End If
            End If
        End If

        If (regel = "2. #ugedag# i måned (Ulige måneder)") Then
            Dim Month_even_uneven As Integer
            Month_even_uneven = datetodato(Dato, "").Month Mod 2
            If (Dato <= slutdato AndAlso Dato >= startdato) AndAlso Month_even_uneven <> 0 Then
                Dim tempDato As Date = datetodato(Dato, "")
                Dim dag As Integer = tempDato.Day
                If InStr(ugedag, "-" & tempDato.DayOfWeek & "-") > 0 Then
                    Dim tempdate As Date = tempDato
                    Dim day_count As Integer = 0
                    For i As Integer = dag To 0 Step -1

                        tempdate.AddDays(-i)
                        If tempdate.DayOfWeek = tempdate.AddDays(-i + 1).DayOfWeek Then day_count += 1

                    Next
                    ' Same second-occurrence test (Day 8 to 14), restricted to odd months.
                    If day_count = 2 Then
                        ok = True
                    End If
                End If
            End If
        End If

        If (regel = "3. #ugedag# i måned (Lige måneder)") Then
            Dim Month_even_uneven As Integer
            Month_even_uneven = datetodato(Dato, "").Month Mod 2
            If (Dato <= slutdato AndAlso Dato >= startdato) AndAlso Month_even_uneven = 0 Then
                Dim tempDato As Date = datetodato(Dato, "")
                Dim dag As Integer = tempDato.Day
                If InStr(ugedag, "-" & tempDato.DayOfWeek & "-") > 0 Then
                    Dim tempdate As Date = tempDato
                    Dim day_count As Integer = 0
                    For i As Integer = dag To 0 Step -1
                        tempdate.AddDays(-i)
                        If tempdate.DayOfWeek = tempdate.AddDays(-i + 1).DayOfWeek Then day_count += 1
                    Next
                    ' A count of 3 means Day is 15 to 21, the third occurrence of the weekday.
                    If day_count = 3 Then
                        ok = True
                    End If
                End If
            End If
        End If

        If (regel = "3. #ugedag# i måned (Ulige måneder)") Then
            Dim Month_even_uneven As Integer
            Month_even_uneven = datetodato(Dato, "").Month Mod 2
            If (Dato <= slutdato AndAlso Dato >= startdato) AndAlso Month_even_uneven <> 0 Then
                Dim tempDato As Date = datetodato(Dato, "")
                Dim dag As Integer = tempDato.Day
                If InStr(ugedag, "-" & tempDato.DayOfWeek & "-") > 0 Then
                    Dim tempdate As Date = tempDato
                    Dim day_count As Integer = 0
                    For i As Integer = dag To 0 Step -1
                        tempdate.AddDays(-i)
                        If tempdate.DayOfWeek = tempdate.AddDays(-i + 1).DayOfWeek Then day_count += 1
                    Next
                    ' Same third-occurrence test (Day 15 to 21), restricted to odd months.
                    If day_count = 3 Then
                        ok = True
                    End If

                End If
            End If
        End If

        If (regel = "4. #ugedag# i måned (Lige måneder)") Then
            Dim Month_even_uneven As Integer
            Month_even_uneven = datetodato(Dato, "").Month Mod 2
            If (Dato <= slutdato AndAlso Dato >= startdato) AndAlso Month_even_uneven = 0 Then
                Dim tempDato As Date = datetodato(Dato, "")
                Dim dag As Integer = tempDato.Day
                If InStr(ugedag, "-" & tempDato.DayOfWeek & "-") > 0 Then
                    Dim tempdate As Date = tempDato
                    Dim day_count As Integer = 0
                    For i As Integer = dag To 0 Step -1
                        tempdate.AddDays(-i)
                        If tempdate.DayOfWeek = tempdate.AddDays(-i + 1).DayOfWeek Then day_count += 1
                    Next
                    ' A count of 4 means Day is 22 to 28, the fourth occurrence of the weekday.
                    If day_count = 4 Then
                        ok = True
                    End If
                End If
            End If
        End If

        If (regel = "4. #ugedag# i måned (Ulige måneder)") Then
            Dim Month_even_uneven As Integer
            Month_even_uneven = datetodato(Dato, "").Month Mod 2
            If (Dato <= slutdato AndAlso Dato >= startdato) AndAlso Month_even_uneven <> 0 Then
                Dim tempDato As Date = datetodato(Dato, "")
                Dim dag As Integer = tempDato.Day
                If InStr(ugedag, "-" & tempDato.DayOfWeek & "-") > 0 Then
                    Dim tempdate As Date = tempDato
                    Dim day_count As Integer = 0
                    For i As Integer = dag To 0 Step -1
                        tempdate.AddDays(-i)
                        If tempdate.DayOfWeek = tempdate.AddDays(-i + 1).DayOfWeek Then day_count += 1
                    Next
                    ' Same fourth-occurrence test (Day 22 to 28), restricted to odd months.
                    If day_count = 4 Then
                        ok = True
                    End If
                End If
            End If
        End If

        ' Every listed weekday of an odd month inside the range matches, with no ordinal check.
        If (regel = "Alle #ugedag# i måned (Ulige måneder)") Then
            Dim Month_even_uneven As Integer
            Month_even_uneven = datetodato(Dato, "").Month Mod 2

            If (Dato <= slutdato AndAlso Dato >= startdato) AndAlso Month_even_uneven <> 0 Then
                Dim tempDato As Date = datetodato(Dato, "")
                Dim dag As Integer = tempDato.Day
                If InStr(ugedag, "-" & tempDato.DayOfWeek & "-") > 0 Then
                    ok = True
                End If
            End If
        End If


        ' Every listed weekday of an even month inside the range matches.
        If (regel = "Alle #ugedag# i måned (Lige måneder)") Then
            Dim Month_even_uneven As Integer
            Month_even_uneven = datetodato(Dato, "").Month Mod 2
            If (Dato <= slutdato AndAlso Dato >= startdato) AndAlso Month_even_uneven = 0 Then
                Dim tempDato As Date = datetodato(Dato, "")
                Dim dag As Integer = tempDato.Day
                If InStr(ugedag, "-" & tempDato.DayOfWeek & "-") > 0 Then
                    ok = True
                End If
            End If
        End If

        ' Same counting as the month-parity rules, but in every month: Day 8 to 14 gives a count
        ' of 2.
        If (regel = "2. #ugedag# i måned" AndAlso (Dato <= slutdato And Dato >= startdato)) Then
            Dim tempDato As Date = datetodato(Dato, "")
            Dim dag As Integer = tempDato.Day
            If InStr(ugedag, "-" & tempDato.DayOfWeek & "-") > 0 Then
                Dim tempdate As Date = tempDato
                Dim day_count As Integer = 0
                For i As Integer = dag To 0 Step -1
                    tempdate.AddDays(-i)
                    If tempdate.DayOfWeek = tempdate.AddDays(-i + 1).DayOfWeek Then day_count += 1
                Next
                If day_count = 2 Then
                    ok = True
                End If
            End If
        End If

        ' Any month; Day 15 to 21 gives a count of 3.
        If (regel = "3. #ugedag# i måned" AndAlso (Dato <= slutdato And Dato >= startdato)) Then
            Dim tempDato As Date = datetodato(Dato, "")
            Dim dag As Integer = tempDato.Day
            If InStr(ugedag, "-" & tempDato.DayOfWeek & "-") > 0 Then
                Dim tempdate As Date = tempDato
                Dim day_count As Integer = 0
                For i As Integer = dag To 0 Step -1
                    tempdate.AddDays(-i)
                    If tempdate.DayOfWeek = tempdate.AddDays(-i + 1).DayOfWeek Then day_count += 1
                Next
                If day_count = 3 Then
                    ok = True
                End If
            End If
        End If


        ' Any month; Day 22 to 28 gives a count of 4.
        If (regel = "4. #ugedag# i måned" AndAlso (Dato <= slutdato And Dato >= startdato)) Then
            Dim tempDato As Date = datetodato(Dato, "")
            Dim dag As Integer = tempDato.Day
            If InStr(ugedag, "-" & tempDato.DayOfWeek & "-") > 0 Then
                Dim tempdate As Date = tempDato
                Dim day_count As Integer = 0
                For i As Integer = dag To 0 Step -1
                    tempdate.AddDays(-i)
                    If tempdate.DayOfWeek = tempdate.AddDays(-i + 1).DayOfWeek Then day_count += 1
                Next
                If day_count = 4 Then
                    ok = True
                End If
            End If
        End If

        If (regel = "5. #ugedag# i måned" AndAlso (Dato <= slutdato And Dato >= startdato)) Then
            Dim tempDato As Date = datetodato(Dato, "")
            Dim dag As Integer = tempDato.Day
            If InStr(ugedag, "-" & tempDato.DayOfWeek & "-") > 0 Then
                Dim tempdate As Date = tempDato
                Dim day_count As Integer = 0
                For i As Integer = dag To 0 Step -1
                    tempdate.AddDays(-i)
                    If tempdate.DayOfWeek = tempdate.AddDays(-i + 1).DayOfWeek Then day_count += 1
                Next
                ' Only Day 29 to 31 reaches a count of 5, so months too short for a fifth
                ' occurrence never match.
                If day_count = 5 Then
                    ok = True
                End If
            End If
        End If

        ' Repeats a cycle of months counted from startdato's month: the first For_antal_uger
        ' months of each cycle match and the next Spring_over_antal_uger months do not.
        If (regel = "Fordel #mdr# frem, spring over antal uger #mdr# og gentag" AndAlso (Dato <= slutdato And Dato >= startdato)) Then
            Dim tempDato As Date = datetodato(Dato, "")
            Dim dag As Integer = tempDato.Day
            Dim udledtdate As Date = datetodato(Dato, "")
            Dim startdate As Date = datetodato(startdato, "")
            If InStr(ugedag, "-" & tempDato.DayOfWeek & "-") > 0 Then
                ' Moves the start to the first of its month so the distance below is a plain
                ' calendar-month difference.
                startdate = startdate.AddDays(-startdate.Day + 1)
                ' DateDiff by month counts month boundaries crossed, so a date in the start month
                ' gives 0 and any date in the next month gives 1.
                Dim beregnmdr As Integer = DateDiff(DateInterval.Month, startdate, udledtdate)
                ' The cycle length is For_antal_uger plus Spring_over_antal_uger, and KatalogNrSom
                ' is the number of whole cycles already passed. Both values go through CInt, so
                ' non-numeric text throws.
                Dim KatalogNrSom As Integer = Int(beregnmdr / (CInt(For_antal_uger) + CInt(Spring_over_antal_uger)))
                ' Example with 2 on and 1 off: months 3 and 4 give remainders 0 and 1, both below
                ' 2, so they match. Month 5 gives remainder 2 and does not. The Else branch sets
                ' ok to False explicitly.
                If beregnmdr - KatalogNrSom * (CInt(For_antal_uger) + CInt(Spring_over_antal_uger)) < For_antal_uger Then ok = True Else ok = False
            End If
        End If

        ' Week version of the cycle rule: weeks are counted from the Monday of startdato's week.
        If (regel = "Fordel #uger# frem, spring over antal uger #uger# og gentag" AndAlso (Dato <= slutdato And Dato >= startdato)) Then
            Dim tempDato As Date = datetodato(Dato, "")
            Dim dag As Integer = tempDato.Day
            Dim udledtdate As Date = datetodato(Dato, "")
            Dim startdate As Date = datetodato(startdato, "")
            If InStr(ugedag, "-" & tempDato.DayOfWeek & "-") > 0 Then
                ' Shifts the weekday numbering so Monday is 0 and Sunday, which is 0 in DayOfWeek,
                ' becomes 6.
                Dim dagnr As Integer = CInt(startdate.DayOfWeek) - 1
                If dagnr = -1 Then
                    dagnr = 6
                End If
                ' Together with moving the start back to its Monday, taking a day off Dato makes
                ' the week count below step up on Mondays instead of Sundays.
                udledtdate = udledtdate.AddDays(-1)
                startdate = startdate.AddDays(-dagnr)

                ' DateDiff by WeekOfYear counts the Sundays passed with the default first day of
                ' week. Example: start on a Wednesday is moved to its Monday. A Dato on the next
                ' Monday becomes Sunday and counts 1, while the Sunday before it becomes Saturday
                ' and counts 0.
                Dim beregnmdr As Integer = DateDiff(DateInterval.WeekOfYear, startdate, udledtdate)
                Dim KatalogNrSom As Integer = Int(beregnmdr / (CInt(For_antal_uger) + CInt(Spring_over_antal_uger)))
                ' Same remainder test as the month rule, here applied to week numbers within the
                ' cycle.
                If beregnmdr - KatalogNrSom * (CInt(For_antal_uger) + CInt(Spring_over_antal_uger)) < For_antal_uger Then ok = True Else ok = False
            End If
        End If

        ' Matches a listed weekday that falls in the last seven days of its month.
        If (regel = "Sidste #ugedag# i måned" AndAlso (Dato <= slutdato And Dato >= startdato)) Then
            Dim tempDato As Date = datetodato(Dato, "")
            Dim dag As Integer = tempDato.Day
            Dim DaysInMonth As Integer = Date.DaysInMonth(tempDato.Year, tempDato.Month)
            If InStr(ugedag, "-" & tempDato.DayOfWeek & "-") > 0 Then
                Dim tempdate As Date = tempDato
                Dim day_count As Integer = 0
                ' Walks the month's last seven day numbers; for a 30-day month that is 30 down to
                ' 24.
                For i As Integer = DaysInMonth To DaysInMonth - 6 Step -1
                    ' The text is converted to Date implicitly, so the conversion depends on the
                    ' current culture accepting year/month/day text.
                    Dim tempdate2 As Date = tempdate.Year & "/" & tempdate.Month & "/" & i
                    ' day_count reaches 1 only when Dato equals one of those seven dates; the
                    ' weekday part is then always true.
                    If tempDato = tempdate2 AndAlso tempDato.DayOfWeek = tempdate2.DayOfWeek Then day_count += 1
                Next
                If day_count = 1 Then
                    ok = True
                End If
            End If
        End If

        Return ok
    End Function

    ''' <summary>
    ''' Returns a non-negative Integer for room Rum on day index dag, or 0 when no row has that room
    ''' number. The return type is undeclared, so the value comes back as Object.
    ''' </summary>
    Public Function Funktion_Aaben(ByVal Rum As Integer, ByVal dag As Integer)
        Dim res As Integer = 0
        Dim tempDato() As String
        Dim raekke As Integer = -1
        ' Counts rows from DataGridView1 but reads Plan_new.DGV1ST at the same index, so the two
        ' must stay aligned row for row.
        For i As Integer = 0 To Plan_new.DataGridView1.Rows.Count - 1
            ' Only rows with a numeric Nr are compared with Rum; the first equal row wins.
            If IsNumeric(Plan_new.DGV1ST(i).Nr) = True Then
                If Plan_new.DGV1ST(i).Nr = Rum Then
                    ' AbenMax holds hyphen-separated values, one per day index, plus an entry at
                    ' index 6 used on "Hel" days. For "3-3-3-3-3-1-1" with dag 2, res becomes 3.
                    tempDato = Plan_new.DGV1ST(i).AbenMax.ToString.Split("-")
                    ' This conversion sits outside the Try, so a non-numeric part or a dag past
                    ' the last part throws to the caller.
                    res = tempDato(dag)
                    raekke = i
                    Exit For
                End If
            End If
        Next
        ' tempDato is set only together with raekke, so inside this branch raekke is a valid row.
        If tempDato Is Nothing = False Then
            ' When Helligdage(dag, 1) is "Hel", the entry at index 6 replaces the day's own value.
            If Plan_new.Helligdage(dag, 1) = "Hel" Then
                res = tempDato(6)
            End If
            Dim tempantal As Integer = 0
            ' Any error inside the Try is swallowed, and res keeps whatever value it had reached.
            Try
                ' Column dag*2+1 holds this day's text: dag 0 uses column 1 and dag 1 uses column
                ' 3. An empty cell is filled with "" in the grid itself so that ToString below
                ' cannot fail.
                If Plan_new.DataGridView1.Rows(raekke).Cells(dag * 2 + 1).Value Is Nothing Then
                    Plan_new.DataGridView1.Rows(raekke).Cells(dag * 2 + 1).Value = ""
                End If
                ' Cell text containing "%%" forces the result to 0, whatever the base value was.
                If InStr(Plan_new.DataGridView1.Rows(raekke).Cells(dag * 2 + 1).Value.ToString, "%%") > 0 Then
                    res = 0
                Else
                    ' Adds the amount that AntalEkstra_I_Funktion derives from the cell text and
                    ' clamps at 0. Example: base 3 with -5 gives -2, which becomes 0.
                    tempantal = Plan_Funk_Funk.AntalEkstra_I_Funktion(Plan_new.DataGridView1.Rows(raekke).Cells(dag * 2 + 1).Value.ToString)
                    res = res + tempantal
                    If res < 0 Then res = 0
                End If
            Catch ex As Exception

            End Try
        Else
            res = 0
        End If
        Return res
    End Function


End Module
