' Fills the plan form's seven day panels and grid headers from shared arrays, and decides whether
' a user is on duty across a requested time span. The first routine copies text, images and
' captions for indexes 0 to 6, and colours a header from the Helligdage table when the matching
' WishPlanPlanned flag is false. The function splits the code string from Differencer_Koder into
' start, end and code triplets and marks every covered minute in a two-day grid. It then tests the
' requested window, the stretch before its start and the stretch after its end against that grid,
' answering "Ja" or "Nej".
Partial Module Plan_funk


    ''' <summary>
    ''' Index 0 feeds Mandagrest and the Mandag column, and index 6 feeds Sondagrest and the Søndag
    ''' column, so every array read here must hold at least seven entries.
    ''' </summary>
    Public Sub Efter_traad_Personale_fordelt()

        ' Text longer than 600 characters is cut to its first 600, so a 750-character entry shows
        ' characters 0 to 599. The Nothing test comes first, so a missing entry never reaches
        ' Substring.
        If Plan_rest_alle(0) IsNot Nothing AndAlso Plan_rest_alle(0).Length > 600 Then
            Plan_new.Mandagrest.Text = Plan_rest_alle(0).Substring(0, 600)
        Else
            Plan_new.Mandagrest.Text = Plan_rest_alle(0)
        End If

        Plan_new.Mandagrest.Image = Har_til_brug_over_bmp(0)

        If Plan_rest_alle(1) IsNot Nothing AndAlso Plan_rest_alle(1).Length > 600 Then
            Plan_new.Tirsdagrest.Text = Plan_rest_alle(1).Substring(0, 600)
        Else
            Plan_new.Tirsdagrest.Text = Plan_rest_alle(1)
        End If

        Plan_new.Tirsdagrest.Image = Har_til_brug_over_bmp(1)

        If Plan_rest_alle(2) IsNot Nothing AndAlso Plan_rest_alle(2).Length > 600 Then
            Plan_new.Onsdagrest.Text = Plan_rest_alle(2).Substring(0, 600)
        Else
            Plan_new.Onsdagrest.Text = Plan_rest_alle(2)
        End If
        Plan_new.Onsdagrest.Image = Har_til_brug_over_bmp(2)

        If Plan_rest_alle(3) IsNot Nothing AndAlso Plan_rest_alle(3).Length > 600 Then
            Plan_new.Torsdagrest.Text = Plan_rest_alle(3).Substring(0, 600)
        Else
            Plan_new.Torsdagrest.Text = Plan_rest_alle(3)
        End If
        Plan_new.Torsdagrest.Image = Har_til_brug_over_bmp(3)

        If Plan_rest_alle(4) IsNot Nothing AndAlso Plan_rest_alle(4).Length > 600 Then
            Plan_new.Fredagrest.Text = Plan_rest_alle(4).Substring(0, 600)
        Else
            Plan_new.Fredagrest.Text = Plan_rest_alle(4)
        End If
        Plan_new.Fredagrest.Image = Har_til_brug_over_bmp(4)

        If Plan_rest_alle(5) IsNot Nothing AndAlso Plan_rest_alle(5).Length > 600 Then
            Plan_new.Lordagrest.Text = Plan_rest_alle(5).Substring(0, 600)
        Else
            Plan_new.Lordagrest.Text = Plan_rest_alle(5)
        End If
        Plan_new.Lordagrest.Image = Har_til_brug_over_bmp(5)

        If Plan_rest_alle(6) IsNot Nothing AndAlso Plan_rest_alle(6).Length > 600 Then
            Plan_new.Sondagrest.Text = Plan_rest_alle(6).Substring(0, 600)
        Else
            Plan_new.Sondagrest.Text = Plan_rest_alle(6)
        End If
        Plan_new.Sondagrest.Image = Har_til_brug_over_bmp(6)

        ' The captions come from Har_til_brug_over, which is a separate array from the bitmaps.
        ' The column names must match the grid's columns exactly, including ø.
        Plan_new.DataGridView1.Columns("Mandag").HeaderCell.Value = Har_til_brug_over(0)
        Plan_new.DataGridView1.Columns("Tirsdag").HeaderCell.Value = Har_til_brug_over(1)
        Plan_new.DataGridView1.Columns("Onsdag").HeaderCell.Value = Har_til_brug_over(2)
        Plan_new.DataGridView1.Columns("Torsdag").HeaderCell.Value = Har_til_brug_over(3)
        Plan_new.DataGridView1.Columns("Fredag").HeaderCell.Value = Har_til_brug_over(4)
        Plan_new.DataGridView1.Columns("Lørdag").HeaderCell.Value = Har_til_brug_over(5)
        Plan_new.DataGridView1.Columns("Søndag").HeaderCell.Value = Har_til_brug_over(6)
        ' A day whose Helligdage row has both columns filled gets Gold, one with only the first
        ' column filled gets LightGreen, and an empty first column gets Gainsboro.
        Dim Helligdag As Color
        Dim helligaften As Color
        Helligdag = Color.Gold
        helligaften = Color.LightGreen


        ' Day d reads WishPlanPlanned(2 * d + 1), so the odd slots 1 to 13 drive the headers. A
        ' slot that is Nothing or converts to True leaves the header colour untouched.
        If Plan_new.WishPlanPlanned(1) IsNot Nothing AndAlso Not CBool(Plan_new.WishPlanPlanned(1)) Then
            ' In Visual Basic, Nothing compares equal to "", so a missing Helligdage entry falls
            ' through to Gainsboro just like an empty one.
            If Plan_new.Helligdage(0, 0) <> "" Then
                If Plan_new.Helligdage(0, 1) <> "" Then
                    Plan_new.DataGridView1.Columns("Mandag").HeaderCell.Style.BackColor = Helligdag
                Else
                    Plan_new.DataGridView1.Columns("Mandag").HeaderCell.Style.BackColor = helligaften
                End If
            Else
                Plan_new.DataGridView1.Columns("Mandag").HeaderCell.Style.BackColor = Color.Gainsboro
            End If
        End If
        If Plan_new.WishPlanPlanned(3) IsNot Nothing AndAlso Not CBool(Plan_new.WishPlanPlanned(3)) Then
            If Plan_new.Helligdage(1, 0) <> "" Then
                If Plan_new.Helligdage(1, 1) <> "" Then
                    Plan_new.DataGridView1.Columns("Tirsdag").HeaderCell.Style.BackColor = Helligdag
                Else
                    Plan_new.DataGridView1.Columns("Tirsdag").HeaderCell.Style.BackColor = helligaften
                End If
            Else
                Plan_new.DataGridView1.Columns("Tirsdag").HeaderCell.Style.BackColor = Color.Gainsboro
            End If
        End If

        If Plan_new.WishPlanPlanned(5) IsNot Nothing AndAlso Not CBool(Plan_new.WishPlanPlanned(5)) Then
            If Plan_new.Helligdage(2, 0) <> "" Then
                If Plan_new.Helligdage(2, 1) <> "" Then
                    Plan_new.DataGridView1.Columns("Onsdag").HeaderCell.Style.BackColor = Helligdag
                Else
                    Plan_new.DataGridView1.Columns("Onsdag").HeaderCell.Style.BackColor = helligaften
                End If
            Else
                Plan_new.DataGridView1.Columns("Onsdag").HeaderCell.Style.BackColor = Color.Gainsboro
            End If
        End If

        If Plan_new.WishPlanPlanned(7) IsNot Nothing AndAlso Not CBool(Plan_new.WishPlanPlanned(7)) Then
            If Plan_new.Helligdage(3, 0) <> "" Then
                If Plan_new.Helligdage(3, 1) <> "" Then
                    Plan_new.DataGridView1.Columns("Torsdag").HeaderCell.Style.BackColor = Helligdag
                Else
                    Plan_new.DataGridView1.Columns("Torsdag").HeaderCell.Style.BackColor = helligaften
                End If
            Else
                Plan_new.DataGridView1.Columns("Torsdag").HeaderCell.Style.BackColor = Color.Gainsboro
            End If
        End If

        If Plan_new.WishPlanPlanned(9) IsNot Nothing AndAlso Not CBool(Plan_new.WishPlanPlanned(9)) Then
            If Plan_new.Helligdage(4, 0) <> "" Then
                If Plan_new.Helligdage(4, 1) <> "" Then
                    Plan_new.DataGridView1.Columns("Fredag").HeaderCell.Style.BackColor = Helligdag
                Else
                    Plan_new.DataGridView1.Columns("Fredag").HeaderCell.Style.BackColor = helligaften
                End If
            Else
                Plan_new.DataGridView1.Columns("Fredag").HeaderCell.Style.BackColor = Color.Gainsboro
            End If
        End If

        If Plan_new.WishPlanPlanned(11) IsNot Nothing AndAlso Not CBool(Plan_new.WishPlanPlanned(11)) Then
            If Plan_new.Helligdage(5, 0) <> "" Then
                If Plan_new.Helligdage(5, 1) <> "" Then
                    Plan_new.DataGridView1.Columns("Lørdag").HeaderCell.Style.BackColor = Helligdag
                Else
                    Plan_new.DataGridView1.Columns("Lørdag").HeaderCell.Style.BackColor = helligaften
                End If
            Else
                Plan_new.DataGridView1.Columns("Lørdag").HeaderCell.Style.BackColor = Color.Gainsboro
            End If
        End If

        ' Unlike the other days, Søndag checks only Helligdage(6, 0), so any non-empty entry gives
        ' Gold and LightGreen is never used here.
        If Plan_new.WishPlanPlanned(13) IsNot Nothing AndAlso Not CBool(Plan_new.WishPlanPlanned(13)) Then
            If Plan_new.Helligdage(6, 0) <> "" Then
                Plan_new.DataGridView1.Columns("Søndag").HeaderCell.Style.BackColor = Helligdag
            Else
                Plan_new.DataGridView1.Columns("Søndag").HeaderCell.Style.BackColor = Color.Gainsboro
            End If
        End If


    End Sub
    ''' <summary>
    ''' Returns the string "Ja" or "Nej" as an Object, because no return type is declared. With both
    ''' query times empty it only looks for a qualifying code. Otherwise it needs the shrunken
    ''' window covered, plus an uncovered minute just before the start and just after the end.
    ''' </summary>
    Public Function Er_brugeren_i_Paa_Vagt_i_tidsrum(plannr As Integer, Dat As Integer, Koder As String, starttidstring As String, sluttidstring As String, Startinterval As String, Slutinterval As String, Optional AEA As Boolean = True)


        If AEA AndAlso InStr(Koder, "AEA") > 0 Then
            Return "Nej"
        End If


        ' Rows are hours and columns are minutes: rows 0 to 23 stand for today and rows 24 to 47
        ' for the next day.
        Dim Werk(60, 59) As Boolean 'Pladser til to døgn

        Dim Koderarr() As String

        Dim Teksten As String

        Teksten = Differencer_Koder(Koder, plannr, Dat).ToString

        ' Koderarr(0) holds the user id in square brackets, and from index 2 on the list repeats
        ' groups of start time, end time and code.
        Koderarr = Teksten.Split("|")

        ' With no query times, the answer is "Ja" as soon as any code (index 4, then every third
        ' entry) matches an MTTKoder row whose column 4 is "0". Times and column 12 are ignored on
        ' this path.
        If starttidstring = "" And sluttidstring = "" Then
            For i As Integer = 4 To Koderarr.Count - 1 Step 3
                Dim tjek As String = ConvertToNewCode(Koderarr(i)).ToLower
                For K As Integer = 0 To maxMTTKoder - 1
                    If MTTKoder(K, 1).ToLower = tjek Then
                        ' Hvis de findes her, løber koden direkte til returen
                        If MTTKoder(K, 4).ToLower = "0" Then
                            Return "Ja"
                        End If
                    End If
                Next
            Next
            Return "Nej"
        End If


        ' Each time is padded by prefixing "0000" and keeping the last four characters, so "730"
        ' becomes "0730" and "12345" becomes "2345".
        starttidstring = ("0000" & starttidstring).Substring(("0000" & starttidstring).Length - 4, 4)
        sluttidstring = ("0000" & sluttidstring).Substring(("0000" & sluttidstring).Length - 4, 4)

        Dim Temp2 = CInt(starttidstring)
        Dim Temp3 = CInt(sluttidstring)

        Dim Intervalarr() As String
        Dim Temp_string As String
        ' Each of the four parts from interval loses its last two characters before conversion, so
        ' "300" yields 3, which is later used as hours. A part of two characters or fewer cannot
        ' convert.
        Intervalarr = interval(Startinterval, Slutinterval).ToString.Split("|")
        Dim Fortør_Først As Integer = Intervalarr(0).Substring(0, Intervalarr(0).Length - 2)
        Dim Efter_sidst As Integer = Intervalarr(1).Substring(0, Intervalarr(1).Length - 2)
        Dim Fortør_sidst As Integer = Intervalarr(2).Substring(0, Intervalarr(2).Length - 2)
        Dim Efter_Først As Integer = Intervalarr(3).Substring(0, Intervalarr(3).Length - 2)

        ' Dates are built by joining a short date string with clock text. The names run backwards:
        ' endtime holds the start of the block being marked and Starttime holds its end.
        Dim idagstr As String = Date.Now.ToShortDateString
        Dim imorgenstr As String = Date.Now.AddDays(1).ToShortDateString
        Dim endtime As Date = idagstr & " 00:00:00"
        Dim Starttime As Date = idagstr & " 00:00:00"
        Dim idag As Integer = 2

        Temp_string = ","
        ' Caches field 3 of the FindNorm_Overenskomst result so the lookup runs once. Because 0
        ' also means "not fetched", a real result of 0 is fetched again for each later code that
        ' has a column 12 value.
        Dim overstjekForMTT As Integer = 0

        While idag < Koderarr.Count
            Dim starttid As String = Koderarr(idag)
            Dim slutid As String = Koderarr(idag + 1)
            Dim kode As String = ConvertToNewCode(Koderarr(idag + 2)).ToLower
            For j As Integer = 0 To maxMTTKoder - 1

                Dim Lokale_kode = MTTKoder(j, 1).ToLower
                Dim lokale_MTT = MTTKoder(j, 4).ToString
                Dim lokale_Funk = MTTKoder(j, 12).ToString
                ' A code may match several MTTKoder rows. A row that fails the column 12 test lets
                ' the loop try the next match, while any passing row ends the search.
                If Lokale_kode = kode Then
                    Temp_string &= lokale_MTT & ","
                    Dim testokay As Boolean = True
                    If lokale_Funk <> "" Then
                        testokay = False
                        If overstjekForMTT = 0 Then
                            Dim valgtBruger As Object = New SingleUser
                            All_Users.GetSingelUserFromId1(valgtBruger, Koderarr(0).Replace("[", "").Replace("]", ""))

                            overstjekForMTT = FindNorm_Overenskomst(plannr, valgtBruger.PlanAnsat, Dat, True, "", OverenskomstModule.Overenskomst, OverenskomstModule.OverenskomstRegler, valgtBruger).ToString.Split("|")(3)
                        End If
                        ' Column 12 is read as a dash-separated list. With "2-5" and a cached 5,
                        ' "-2-5-" contains "-5-" and the row passes, while 25 would not pass.
                        If InStr("-" & lokale_Funk & "-", "-" & overstjekForMTT & "-") > 0 Then
                            testokay = True
                        End If

                    End If
                    If testokay Then
                        If lokale_MTT = "0" Then
                            If starttid <> "" AndAlso starttid.Length = 4 AndAlso slutid <> "" AndAlso slutid.Length = 4 Then
                                ' "2400" is rewritten to "0000" in Koderarr as well, so the next
                                ' triplet's look-back at Koderarr(idag - 2) sees "0000".
                                If slutid = "2400" Then
                                    Koderarr(idag + 1) = "0000"
                                    slutid = "0000"
                                End If

                                '0000 til 1700
                                If starttid < slutid AndAlso idag = 2 OrElse idag > 2 AndAlso starttid < slutid AndAlso starttid >= endtime.ToShortTimeString.Replace(":", "") Then
                                    endtime = idagstr & " " & starttid.Substring(0, 2) & ":" & starttid.Substring(2, 2) & ":00"

                                    If slutid <> "2400" Then
                                        Starttime = idagstr & " " & slutid.Substring(0, 2) & ":" & slutid.Substring(2, 2) & ":00"

                                    Else
                                        Starttime = CDate(idagstr & " 23:59:00").AddMinutes(1)
                                    End If
                                    Dim aftenden As Integer = 0

                                    ' From the second triplet on, a block starting at "0000" right
                                    ' after one ending at midnight is moved to the next day: both
                                    ' dates gain a day and aftenden adds 24 to each row.
                                    If starttid = "0000" AndAlso idag - 2 > 2 Then
                                        If Koderarr(idag - 2) = "2400" OrElse Koderarr(idag - 2) = "0000" Then
                                            endtime = endtime.AddDays(1)
                                            Starttime = Starttime.AddDays(1)
                                            aftenden = 24
                                        End If

                                    End If


                                    ' The loop is inclusive at both ends, so 0800 to 1600 marks
                                    ' 481 minutes, 08:00 through 16:00.
                                    For Ti As Integer = 0 To DateDiff(DateInterval.Minute, endtime, Starttime)
                                        Dim temp6 As Date = endtime.AddMinutes(Ti)
                                        Werk(aftenden + temp6.Hour, temp6.Minute) = True
                                    Next
                                    Exit For
                                ElseIf starttid >= slutid Then
                                    endtime = idagstr & " " & starttid.Substring(0, 2) & ":" & starttid.Substring(2, 2) & ":00"
                                    Starttime = imorgenstr & " " & slutid.Substring(0, 2) & ":" & slutid.Substring(2, 2) & ":00"
                                    For Ti As Integer = 0 To DateDiff(DateInterval.Minute, endtime, Starttime)
                                        Dim temp6 As Date = endtime.AddMinutes(Ti)
                                        If temp6.Hour >= Starttime.Hour AndAlso temp6.DayOfYear <> Starttime.DayOfYear Then
                                            Werk(temp6.Hour, temp6.Minute) = True
                                        Else
                                            Werk(24 + temp6.Hour, temp6.Minute) = True
                                        End If
                                    Next
                                    Exit For

                                Else
                                    endtime = imorgenstr & " " & starttid.Substring(0, 2) & ":" & starttid.Substring(2, 2) & ":00"
                                    Starttime = imorgenstr & " " & slutid.Substring(0, 2) & ":" & slutid.Substring(2, 2) & ":00"
                                    For Ti As Integer = 0 To DateDiff(DateInterval.Minute, endtime, Starttime)
                                        Dim temp6 As Date = endtime.AddMinutes(Ti)
                                        Werk(24 + temp6.Hour, temp6.Minute) = True
                                    Next
                                    Exit For
                                End If
                            ElseIf starttid = "" AndAlso slutid = "" AndAlso lokale_MTT = "0" Then
                                endtime = idagstr & " 07:00:00"
                                Starttime = imorgenstr & " 07:00:00"
                            End If
                            Exit For
                        Else
                            Exit For
                        End If
                    End If


                End If

            Next

            idag += 3
        End While


        ' findstarttid judges the requested window after it is shrunk by Efter_sidst hours at the
        ' start and Fortør_sidst hours at the end. It starts True and is cleared by the first gap.
        Dim findstarttid As Boolean = True
        Dim resulstat_Interval As Date
        Dim resulstat_slut As Date
        If starttidstring < sluttidstring Then
            Dim resulstat As Date
            resulstat = idagstr & " " & starttidstring.Substring(0, 2) & ":" & starttidstring.Substring(2, 2) & ":00"
            resulstat_Interval = resulstat.AddHours(Efter_sidst)
            resulstat = idagstr & " " & sluttidstring.Substring(0, 2) & ":" & sluttidstring.Substring(2, 2) & ":00"
            resulstat_slut = resulstat.AddHours(-Fortør_sidst)

            ' For example, 0800 to 1600 with both offsets at 1 checks 09:00 to 15:00. Only rows 0
            ' to 23 are read, so a shifted minute past midnight wraps onto today's rows.
            If resulstat_Interval <= resulstat_slut Then
                Dim diff As Integer = DateDiff(DateInterval.Minute, resulstat_Interval, resulstat_slut)
                If diff < 0 Then diff = 1
                For i As Integer = 0 To diff
                    Dim Temp6 As Date = resulstat_Interval.AddMinutes(i)
                    If Werk(Temp6.Hour, Temp6.Minute) = False Then
                        findstarttid = False
                        Exit For
                    End If
                Next
            Else
                ' When the offsets overlap, the test flips: findstarttid becomes True if any
                ' minute between the two shifted times is marked.
                Dim diff As Integer = DateDiff(DateInterval.Minute, resulstat_slut, resulstat_Interval)
                If diff < 0 Then diff = 1
                findstarttid = False
                For i As Integer = 0 To diff
                    Dim Temp6 As Date = resulstat_slut.AddMinutes(i)
                    If Werk(Temp6.Hour, Temp6.Minute) = True Then
                        findstarttid = True
                        Exit For
                    End If
                Next
            End If
            ' Undoing the offsets puts the two values back on the query start and end, which the
            ' before-start and after-end scans rely on.
            resulstat_Interval = resulstat_Interval.AddHours(-Efter_sidst)

            resulstat_slut = resulstat_slut.AddHours(Fortør_sidst)
        Else
            Dim resulstat As Date

            resulstat = idagstr & " " & starttidstring.Substring(0, 2) & ":" & starttidstring.Substring(2, 2) & ":00"
            resulstat_Interval = resulstat.AddHours(Efter_sidst)
            resulstat_slut = CDate(imorgenstr & " " & sluttidstring.Substring(0, 2) & ":" & sluttidstring.Substring(2, 2) & ":00").AddHours(-Fortør_sidst)
            If resulstat_Interval <= resulstat_slut Then
                Dim diff As Integer = DateDiff(DateInterval.Minute, resulstat_Interval, resulstat_slut)
                If diff < 0 Then diff = 1
                For i As Integer = 0 To diff
                    Dim Temp6 As Date = resulstat_Interval.AddMinutes(i)
                    ' Minutes still on the start's day of the month read rows 0 to 23, and later
                    ' minutes read rows 24 and up.
                    If Temp6.Date.Day = resulstat.Date.Day Then
                        If Werk(Temp6.Hour, Temp6.Minute) = False Then
                            findstarttid = False
                            Exit For
                        End If
                    Else
                        If Werk(24 + Temp6.Hour, Temp6.Minute) = False Then
                            findstarttid = False
                            Exit For
                        End If
                    End If
                Next
            Else
                ' With an empty shrunken window, any marked minute between the shifted times is
                ' enough. The scan runs backward from resulstat_Interval or forward from
                ' resulstat_slut depending on the dates, and reads only rows 0 to 23.
                findstarttid = False
                Dim diff As Integer = DateDiff(DateInterval.Minute, resulstat_Interval, resulstat_slut)
                If resulstat_slut.Date >= resulstat_Interval.Date Then
                    If diff < 0 Then diff = DateDiff(DateInterval.Minute, resulstat_slut, resulstat_Interval)
                    For i As Integer = 0 To diff
                        If resulstat_Interval <= resulstat_slut Then resulstat_Interval = resulstat_Interval.AddHours(24)
                        Dim Temp6 As Date = resulstat_Interval.AddMinutes(-i)
                        If Werk(Temp6.Hour, Temp6.Minute) = True Then
                            findstarttid = True
                            Exit For
                        End If
                    Next
                Else
                    diff = DateDiff(DateInterval.Minute, resulstat_slut, resulstat_Interval)
                    If diff < 0 Then diff = 1
                    For i As Integer = 0 To diff
                        Dim Temp6 As Date = resulstat_slut.AddMinutes(i)
                        If Werk(Temp6.Hour, Temp6.Minute) = True Then
                            findstarttid = True
                            Exit For
                        End If
                    Next
                End If
            End If
            resulstat_Interval = resulstat_Interval.AddHours(-Efter_sidst)

            resulstat_slut = resulstat_slut.AddHours(Fortør_sidst)
        End If


        Dim findsluttid As Boolean = False
        Dim result As Boolean = False

        If findstarttid Then
            ' This scans backward from the start for Fortør_Først hours plus one minute. With a
            ' value of 2 and a start of 08:00, it checks 07:59 down to 05:59, which is 121
            ' minutes. Minutes before midnight map to rows 23 and below.
            For i As Integer = 1 To DateDiff(DateInterval.Minute, resulstat_Interval.AddHours(-Fortør_Først), resulstat_Interval) + 1
                Dim Temp6 As Date = resulstat_Interval.AddMinutes(-i)

                If Werk(Temp6.Hour, Temp6.Minute) = False Then
                    findsluttid = True
                    Exit For
                End If
            Next
        End If
        If findsluttid Then
            If findstarttid AndAlso starttidstring < sluttidstring Then
                ' This scans forward from the end for Efter_Først hours plus one minute, moving to
                ' rows 24 and up once a minute reaches the next date. An end of 16:00 with a value
                ' of 1 checks 16:01 to 17:01.
                For i As Integer = 1 To DateDiff(DateInterval.Minute, resulstat_slut.AddHours(-Efter_Først), resulstat_slut) + 1
                    Dim Temp6 As Date = resulstat_slut.AddMinutes(i)
                    If Werk(If(Temp6.Date > resulstat_slut.Date, 24, 0) + Temp6.Hour, Temp6.Minute) = False Then
                        result = True
                        Exit For
                    End If
                Next
            ElseIf findstarttid Then

                ' For a span across midnight, the end already lies on the next day, so every
                ' scanned minute reads rows 24 and up.
                For i As Integer = 1 To DateDiff(DateInterval.Minute, resulstat_slut.AddHours(-Efter_Først), resulstat_slut) + 1
                    Dim Temp6 As Date = resulstat_slut.AddMinutes(i)
                    If Werk(24 + Temp6.Hour, Temp6.Minute) = False Then
                        result = True
                        Exit For
                    End If
                Next
            End If

        End If

        ' "Ja" needs all three checks to pass: the window test, a gap before the start and a gap
        ' after the end.
        If findstarttid AndAlso findsluttid <> False AndAlso result <> False Then
            Return "Ja"
        Else
            Return "Nej"

        End If

    End Function

End Module
