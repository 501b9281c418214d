' Turns coded working periods into adjusted time and time-off credits, using the code settings
' held in Norm_koder_V2. One path measures how much of a shift falls inside a daily hour window,
' filtered by weekday or holiday lists, then rounds that time and scales it by a percentage. The
' other path builds a RoundTimeUpStruct for one code in the Koder array. It merges the code's own
' settings, a linked code's settings found through FindCode, and fixed per-code and
' per-Overenskomst rules, then applies a minimum-hours top-up, rounding and a multiplier, in that
' order. The top-up depends on the CodingAddMinHours string, which is passed by reference from
' call to call, so segments must be handled one after another for the totals to add up.
Partial Public Class Norm


    ''' <summary>
    ''' Returns the credit for the part of the shift from StartCode to SlutCode that falls inside
    ''' the daily window from StHour to SlHour, computed as overlap minutes times Procent/100,
    ''' divided by 100. It returns Nothing when the day filters reject the shift or the overlap is
    ''' empty. It has no declared return type, so the result is an Object. Overenskomst is compared
    ''' with integers, so it must be numeric text.
    ''' </summary>
    Private Function OptjentAfspadsering1(ByVal StHour As String, ByVal SlHour As String, ByVal Procent As Long, ByVal StartCode As Date, ByVal SlutCode As Date, ByVal DaysToCount As String, ByVal IsItAHoliday As Boolean, ByVal RoundUp As String, ByVal Overenskomst As String)
        Dim RetAfspadsering1
        ' True only under Overenskomst 3 when the shift starts on 1 May or 24 December and
        ' DaysToCount is exactly "-0-". It then lets the shift pass the day filters below even
        ' when they would reject it.
        Dim First3febFlag As Boolean = False
        If (Overenskomst = 3 And StartCode.Month = 5 And StartCode.Day = 1 And DaysToCount = "-0-") Or (Overenskomst = 3 And StartCode.Month = 12 And StartCode.Day = 24 And DaysToCount = "-0-") Then
            First3febFlag = True
        End If


        'Hvis dagen ikke er en hellig dag, men en almindelig dag, så skal den kun have optjening, hvis 
        'Varer længere end fra start til midnat. Hvis der ikke er regler for dette, 
        'skal dagen altid have optjening.
        If Not IsItAHoliday Then
            ' An empty DaysToCount means no day filter. Otherwise it is a dash-delimited list of
            ' DayOfWeek numbers, from Sunday 0 to Saturday 6, and the shift passes if its start
            ' day or its end day is listed. For example, with "-6-0-" a Friday 22:00 to Saturday
            ' 06:00 shift passes on its Saturday end.
            If Not (DaysToCount = "") Then
                If InStr(DaysToCount, "-" & StartCode.DayOfWeek & "-") = 0 Then
                    If InStr(DaysToCount, "-" & SlutCode.DayOfWeek & "-") = 0 Then
                        If Not First3febFlag Then
                            Exit Function
                        End If
                    End If
                End If
            End If
        Else
            'Hvis det er en rød dag, kan den stadig være undtaget fra optjening via DaysToCount
            If Not (DaysToCount = "") Then
                ' A holiday passes only when the list contains the token "-H-".
                If InStr(DaysToCount, "-H-") = 0 Then
                    If Not First3febFlag Then
                        Exit Function
                    End If
                End If
            End If
        End If
        Dim TimeTill As Date = StartCode
        ' Builds the window start on the shift's start date by converting the short-date text plus
        ' StHour back to a Date, so the current culture must parse its own short date format.
        TimeTill = TimeTill.ToShortDateString + " " + StHour

        ' When a window starts at midnight and the shift starts on a Saturday, the window start
        ' moves to the following midnight, 00:00 on Sunday.
        If StHour = "00:00:00" Then
            If StartCode.DayOfWeek = DayOfWeek.Saturday Then
                TimeTill = TimeTill.AddDays(1)
            End If


        End If


        ' A shift that ends at or before the window start earns nothing.
        If SlutCode <= TimeTill Then
            Exit Function
        End If
        Dim TimeFra As Date = TimeTill
        ' The window end uses the window-start date, which may already have been shifted, so the
        ' next-day correction below is what lets an overnight window span two dates.
        TimeFra = TimeFra.ToShortDateString + " " + SlHour

        If TimeTill >= TimeFra Then 'I tilfælde kode fra 18 til 06:00, skal tiden blive fra dag 1 til dag 2. Så der lægges 1 dag til tillfra.
            TimeFra = TimeFra.AddDays(1)
        End If
        ' Clamping both ends to the shift turns the window into its intersection with the shift.
        ' For example, a 16:00-23:00 shift and an 18:00-06:00 window give 18:00-23:00, which is
        ' five hours.
        If StartCode > TimeTill Then TimeTill = StartCode
        If SlutCode < TimeFra Then TimeFra = SlutCode
        Dim TimeSp As TimeSpan = TimeFra.Subtract(TimeTill)
        If TimeSp.TotalMinutes <= 0 Then Exit Function
        ' Half-hour rounding looks only at the Minutes component and ignores seconds. From 1 to 29
        ' minutes round up to 30, and more than 30 round up to the next hour, so 5h10 becomes 5h30
        ' and 5h40 becomes 6h. The second test sees the already rounded value, which has exactly
        ' 30 minutes, so it is not rounded twice.
        If RoundUp = "0.5" Then
            If TimeSp.Minutes > 0 AndAlso TimeSp.Minutes < 30 Then
                Dim TimeSp1 As New TimeSpan(0, 0, (30 - TimeSp.Minutes), 0)
                TimeSp = TimeSp.Add(TimeSp1)
            End If
            If TimeSp.Minutes > 30 Then
                Dim timeSp1 As New TimeSpan(0, 0, (60 - TimeSp.Minutes), 0)
                TimeSp = TimeSp.Add(timeSp1)
            End If
        End If
        ' Full-hour rounding lifts any partial hour to the next hour, so 5h01 becomes 6h.
        If RoundUp = "1" Then
            If TimeSp.Minutes > 0 Then
                Dim timesp1 As New TimeSpan(0, 0, (60 - TimeSp.Minutes), 0)
                TimeSp = TimeSp.Add(timesp1)

            End If
        End If


        Dim RetAfspadsering As Double = (TimeSp.TotalMinutes * (Procent / 100)) / 100
        Dim RetAfpads As String = Math.Floor(RetAfspadsering / 60) & ":" & ((RetAfspadsering - Math.Floor(RetAfspadsering / 60) * 60) / 60) * 100
        ' For example, 300 minutes at Procent 50 give 300 × 0.5 / 100 = 1.5. Procent / 100 is
        ' floating-point division, so Procent 33 gives 0.33 rather than 0.
        RetAfspadsering1 = (TimeSp.TotalMinutes * (Procent / 100)) / 100

        Return RetAfspadsering1
    End Function
    Private Sub GetSpecialCodes()


    End Sub
    ''' <summary>
    ''' Builds a RoundTimeUpStruct for Koder(CodeIndex), keeping the incoming tspan as BeforeTspan
    ''' and storing the adjusted value in tspan. Settings come first from Norm_koder_MTT_SingleCode,
    ''' then from a linked code, then from fixed rules, and later steps overwrite earlier ones. The
    ''' two Koder slots before CodeIndex hold the start and end times as HHmm text. The slot after
    ''' it may hold 000, 777 or 888, with a linked code three slots on.
    ''' </summary>
    Private Function AdjustTime(Lokalnogle As String, tspan As TimeSpan, Overenskomst As String, CodeIndex As Integer, Dec As Decimal,
         Norm_koder_MTT_SingleCode As NormMttKoder, Koder() As String, ByRef CodingAddMinHours As String)


        Dim RoundUpStr As RoundTimeUpStruct
        RoundUpStr = New RoundTimeUpStruct
        RoundUpStr.Code = Koder(CodeIndex)
        RoundUpStr.Overenskomst = Overenskomst
        RoundUpStr.BeforeTspan = tspan
        RoundUpStr.Dec = Dec



        Dim multiply As Decimal = 1

        ' The code's own Dec replaces the passed Dec only when it reads exactly "0" or "1".
        If (Norm_koder_MTT_SingleCode.Dec.ToString <> "" AndAlso Norm_koder_MTT_SingleCode.Dec.ToString = "0") OrElse (Norm_koder_MTT_SingleCode.Dec.ToString <> "" AndAlso Norm_koder_MTT_SingleCode.Dec.ToString = "1") Then
            RoundUpStr.Dec = Norm_koder_MTT_SingleCode.Dec
        End If
        If Norm_koder_MTT_SingleCode.Afspadsering = "True" Then
            RoundUpStr.Afspadsering = True
        End If
        If Norm_koder_MTT_SingleCode.Acount <> "" Then
            RoundUpStr.Acount = Norm_koder_MTT_SingleCode.Acount
        End If
        If Norm_koder_MTT_SingleCode.Multiply <> "" Then
            ' The dot is swapped for a comma before the implicit String-to-Decimal conversion, so
            ' "1.5" reads as 1.5 under a culture that uses a comma as its decimal separator.
            multiply = Norm_koder_MTT_SingleCode.Multiply.Replace(".", ",")
        End If
        If Norm_koder_MTT_SingleCode.RoundUp <> "" Then
            RoundUpStr.RoundUp = Norm_koder_MTT_SingleCode.RoundUp
        End If


        If Norm_koder_MTT_SingleCode.MinHour <> "" Then
            RoundUpStr.MinHour = Norm_koder_MTT_SingleCode.MinHour

        End If

        ' Under V2 or V3, a linked code is used when the next slot is 000, 777 or 888 and the
        ' converted linked code is listed in nkoder. Its settings are looked up with FindCode, and
        ' each non-empty value overrides the current one, except Dec. The length test keeps
        ' CodeIndex + 3 inside the array.
        If InStr(ParameterGrouddata.MTT_Koder_Version, "V2") > 0 OrElse InStr(ParameterGrouddata.MTT_Koder_Version, "V3") > 0 Then
            If Koder.Length >= CodeIndex + 4 Then
                If InStr(",000,777,888,", "," & Koder(CodeIndex + 1) & ",") > 0 AndAlso InStr(nkoder, "-" & ConvertToNewCode(Koder(CodeIndex + 3)).ToString & "-") > 0 Then
                    ' When FindCode returns Nothing, an empty NormMttKoder is used, and nothing is
                    ' overridden.
                    Dim NormMttKoder As NormMttKoder = If(FindCode(Lokalnogle, Overenskomst, Koder(CodeIndex + 3)), New NormMttKoder)
                    If NormMttKoder.Afspadsering = "True" Then
                        RoundUpStr.Afspadsering = True
                    End If
                    If NormMttKoder.Acount <> "" Then
                        RoundUpStr.Acount = NormMttKoder.Acount
                    End If
                    If NormMttKoder.Multiply <> "" Then
                        multiply = NormMttKoder.Multiply.Replace(".", ",")
                    End If
                    If NormMttKoder.RoundUp <> "" Then
                        RoundUpStr.RoundUp = NormMttKoder.RoundUp
                    End If


                    If NormMttKoder.MinHour <> "" Then
                        RoundUpStr.MinHour = NormMttKoder.MinHour

                    End If

                End If
            End If
        Else


            If InStr(ParameterGrouddata.MTT_Koder_Version, "V2") = 0 Then
                ' Without V2 or V3, only Dec is taken, from the first Norm_koder_V2 entry that
                ' matches the converted linked code. A linked "300" gives Dec 0 unless
                ' Overenskomst is 1.
                If CodeIndex + 3 < Koder.Length Then
                    If InStr(",888,777,000,", "," & Koder(CodeIndex + 1) & ",") > 0 AndAlso InStr(nkoder, "-" & ConvertToNewCode(Koder(CodeIndex + 3)).ToString & "-") > 0 Then
                        Dim NewDec As Decimal
                        For yy = 0 To Koder_antal

                            If ConvertToNewCode(Koder(CodeIndex + 3)) = Norm_koder_V2(yy).Code Then
                                NewDec = Norm_koder_V2(yy).Dec
                                If Koder(CodeIndex + 3) = "300" Then
                                    If Overenskomst = 1 OrElse Koder(CodeIndex + 3) <> "300" Then
                                        Exit For
                                    Else
                                        NewDec = Nothing
                                        Exit For
                                    End If
                                End If
                                Exit For
                            End If
                        Next
                        ' Dec can only be lowered here, so Dec 1 with a linked Dec 0 becomes 0.
                        ' When no entry matches, NewDec stays 0, so any positive Dec drops to 0.
                        If NewDec < Dec Then RoundUpStr.Dec = NewDec



                    End If
                End If
            End If

        End If


        ' Code 300 gets defaults only when no RoundUp was configured. It always gets half-hour
        ' rounding. Under Overenskomst 2 or 3 it also gets factor 1.5, Afspadsering set, Dec
        ' cleared and account "ovr opt". Under Overenskomst 1, Afspadsering is off and Dec is 1.
        If Koder(CodeIndex) = "300" Then

            If RoundUpStr.RoundUp = "" Then
                RoundUpStr.RoundUp = "0.5"
                If Overenskomst = 3 OrElse Overenskomst = 2 Then
                    multiply = 1.5
                    RoundUpStr.Afspadsering = True
                    RoundUpStr.Dec = Nothing
                    RoundUpStr.Acount = "ovr opt"

                End If
                If Overenskomst = 1 Then
                    RoundUpStr.Afspadsering = False
                    RoundUpStr.Dec = 1
                End If
            End If
        End If


        ' Under Overenskomst 3 with no account set, code 320 is raised to at least 8 hours before
        ' factor 1.5 applies at the end, so 5 hours become 8 and then 12.
        If Koder(CodeIndex) = "320" Then
            If Overenskomst = 3 Then
                If RoundUpStr.Acount = "" Then
                    If tspan.TotalHours < 8 Then
                        tspan = New TimeSpan(0, 8, 0, 0)

                    End If

                    RoundUpStr.RoundUp = "0.5"
                    multiply = 1.5
                    RoundUpStr.Afspadsering = True
                    RoundUpStr.Acount = "in_fri opt"
                End If
            End If
        End If
        ' Code 321 follows the same pattern as code 320, with a 6-hour minimum and no factor.
        If Koder(CodeIndex) = "321" Then
            If Overenskomst = 3 Then
                If RoundUpStr.Acount = "" Then
                    If tspan.TotalHours < 6 Then
                        tspan = New TimeSpan(0, 6, 0, 0)

                    End If

                    RoundUpStr.RoundUp = "0.5"
                    multiply = 1
                    RoundUpStr.Afspadsering = True
                    RoundUpStr.Acount = "in_fri opt"
                End If
            End If
        End If

        ' Code 330 with no account rounds up to whole hours. Under Overenskomst 3 it also gets
        ' factor 1.63, so 2h20 rounds to 3h and then becomes 180 + 113 = 293 minutes, because the
        ' extra 113.4 minutes are converted to an Integer.
        If Koder(CodeIndex) = "330" Then
            'Da ikke længere på overenskomst skal der tilrettes.
            If RoundUpStr.Acount = "" Then

                RoundUpStr.RoundUp = "1"
                If Overenskomst = 3 Then
                    RoundUpStr.RoundUp = "1"

                    multiply = 1.63
                    RoundUpStr.Afspadsering = True
                End If
                If Overenskomst = 1 Then
                    RoundUpStr.Afspadsering = False
                End If
                RoundUpStr.Acount = "ovr opt"
            End If

        End If

        ' Under Overenskomst 3, code 370 with no account gets a 3-hour minimum, half-hour rounding
        ' and factor 1.5.
        If Koder(CodeIndex) = "370" Then
            If Overenskomst = 3 Then
                If RoundUpStr.Acount = "" Then
                    If tspan.TotalHours < 3 Then
                        tspan = New TimeSpan(0, 3, 0, 0)

                    End If

                    RoundUpStr.RoundUp = "0.5"
                    multiply = 1.5
                    RoundUpStr.Afspadsering = True
                    RoundUpStr.Acount = "ovr opt"
                End If
            End If

        End If
        ' When the version names neither V2 nor V3, code 370 with no account gets a 6-hour minimum
        ' under Overenskomst 1, no minimum under 2, and a 3-hour minimum otherwise. It also gets
        ' account "ovr opt".
        If InStr(ParameterGrouddata.MTT_Koder_Version, "V3") = 0 Then
            If InStr(ParameterGrouddata.MTT_Koder_Version, "V2") = 0 Then
                If Koder(CodeIndex) = "370" AndAlso RoundUpStr.Acount = "" Then

                    If Overenskomst = 1 Then
                        If tspan.TotalHours < 6 Then

                            tspan = New TimeSpan(0, 6, 0, 0)
                        End If
                    End If
                    If Overenskomst <> 1 AndAlso Overenskomst <> 2 Then 'Skal ikke have op til 3 timer.
                        If tspan.TotalHours < 3 Then
                            tspan = New TimeSpan(0, 3, 0, 0)
                        End If
                    End If
                    If Overenskomst = 3 Then
                        multiply = 1
                    End If
                    RoundUpStr.Acount = "ovr opt"

                End If
            End If
        End If
        ' Code 550 always ends with factor 1, overriding any factor set above.
        If Koder(CodeIndex) = "550" Then 'Forblivelse
            multiply = 1
        End If
        If Koder(CodeIndex) = "720" Then 'oversatskodeglemt
            If RoundUpStr.Acount = "" Then

                multiply = 1
                RoundUpStr.Acount = "ovr opt"

            End If
        End If
        ' Under Overenskomst 3, a converted code 280 lasting exactly 1440 minutes gets 6 extra
        ' hours in ExtraTimeAdd, while tspan itself is unchanged. Code 290 below gets 2 extra
        ' hours in the same way.
        If Overenskomst = 3 AndAlso InStr(",280,", "," & ConvertToNewCode(Koder(CodeIndex)) & ",") > 0 Then 'Ikke farlig arbejde i udlandet
            If tspan.TotalMinutes = 1440 Then
                Dim tspa As New TimeSpan(0, 6, 0, 0)
                RoundUpStr.ExtraTimeAdd = tspa
            End If
        End If

        If Overenskomst = 3 AndAlso InStr(",290,", "," & ConvertToNewCode(Koder(CodeIndex)) & ",") > 0 Then 'Ikke farlig arbejde i udlandet
            If tspan.TotalMinutes = 1440 Then
                Dim tspa As New TimeSpan(0, 2, 0, 0)
                RoundUpStr.ExtraTimeAdd = tspa
            End If
        End If

        ' These Dec rules run after the code rules, so they take precedence: outside Overenskomst
        ' 1 and 2, code 300 ends with Dec 0.
        If Overenskomst <> 2 AndAlso Overenskomst <> 1 AndAlso Koder(CodeIndex) = "300" Then
            If RoundUpStr.Dec <> 0 Then
                RoundUpStr.Dec = 0
            End If

        End If
        ' Under Overenskomst 1, code 370 always ends with Dec 1.
        If Overenskomst = 1 AndAlso Koder(CodeIndex) = "370" Then

            If RoundUpStr.Dec = "1" Then
            Else
                RoundUpStr.Dec = 1
            End If
        End If
        ' Under Overenskomst 1, converted code 290 gets Dec 1.
        If Overenskomst = 1 Then
            If InStr(",290,", "," & ConvertToNewCode(Koder(CodeIndex)) & ",") > 0 OrElse InStr(ParameterGrouddata.Lokalnogle.ToLower, "galnelia") > 0 AndAlso Overenskomst = 1 AndAlso InStr(",290,", "," & ConvertToNewCode(Koder(CodeIndex)) & ",") > 0 Then
                RoundUpStr.Dec = 1
            End If
        End If


        ' This is the minimum-hours top-up, which runs only for a numeric, positive MinHour. It
        ' uses the time before rounding and the factor, weighted by Dec, plus the time already
        ' recorded for the same code in CodingAddMinHours.
        If RoundUpStr.MinHour <> "" Then


            If IsNumeric(RoundUpStr.MinHour) Then

                If RoundUpStr.MinHour > 0 Then
                    ' MedReg is the code that the minimum is counted for: the code itself, or the
                    ' linked code when the next slot is 000, 777 or 888.
                    Dim MedReg As String = Koder(CodeIndex)
                    If Koder.Length > CodeIndex + 3 Then


                        If InStr(",777,000,888,", "," & Koder(CodeIndex + 1) & ",") > 0 Then 'Sygdom MTT kode
                            MedReg = Koder(CodeIndex + 3)
                        End If
                    End If
                    Dim HoursAdd As Decimal
                    HoursAdd = 0


                    ' Entries are "#"-separated, each in the form "start|end|code" with HHmm
                    ' times. Empty entries are skipped.
                    Dim st() As String = CodingAddMinHours.Split("#")
                    For yy1 = 0 To st.Length - 1
                        Dim st1 As String() = Nothing
                        Dim TimeSp As TimeSpan = Nothing
                        Dim TimeSp1 As TimeSpan = Nothing

                        If st(yy1) = "" Then
                            Continue For

                        End If

                        st1 = st(yy1).Split("|")
                        If st1(2) = MedReg Then
                            ' Only entries whose end text is not earlier than this segment's start
                            ' are added. The two are compared as strings, and HHmm text sorts in
                            ' time order.
                            If Koder(CodeIndex - 2) <= st1(1) Then ' Så den tager en der er før tidsmæssigt.
                                TimeSp = New TimeSpan(0, st1(0).Substring(0, 2), st1(0).Substring(2, 2), 0)
                                TimeSp1 = New TimeSpan(0, st1(1).Substring(0, 2), st1(1).Substring(2, 2), 0)

                                Dim TimeSp2 As TimeSpan = TimeSp1.Subtract(TimeSp)

                                HoursAdd = HoursAdd + TimeSp2.TotalHours
                            End If
                        End If
                    Next


                    Dim minhor As Decimal = RoundUpStr.MinHour.Replace(".", ",")

                    ' For example, MinHour "3" and a 1h30 segment with Dec 1 and nothing recorded
                    ' give 1.5 hours, a shortfall of 1.5. ExtraTimeAdd then becomes 1h30, because
                    ' the fraction 0.5 × 60 gives 30 minutes. With Dec 0, only earlier recorded
                    ' hours count.
                    Dim Hours1 As Decimal = (tspan.TotalHours * RoundUpStr.Dec) + HoursAdd

                    If Hours1 < minhor Then


                        Dim minh As Decimal = minhor - Hours1
                        Dim Minutes2 As Integer = ((minh * 100) - Math.Floor(minh) * 100) / 100 * 60

                        RoundUpStr.ExtraTimeAdd = New TimeSpan(0, Math.Floor(minh), Minutes2, 0)
                        ' The segment is recorded with its end moved by the top-up, so later
                        ' segments of the same code count the topped-up time. ExtraTimeAdd is
                        ' returned in the struct, not added to tspan.
                        Dim tsp1 As TimeSpan = New TimeSpan(0, Koder(CodeIndex - 1).Substring(0, 2), Koder(CodeIndex - 1).Substring(2, 2), 0)
                        tsp1 = tsp1.Add(RoundUpStr.ExtraTimeAdd)

                        If CodingAddMinHours <> "" Then CodingAddMinHours = CodingAddMinHours + "#"
                        ' TimeSpan.ToString gives "hh:mm:ss" below one day and "d.hh:mm:ss" from
                        ' one day on, so the substrings move by two characters. For example, an
                        ' end of 23:00 plus 2h gives "1.01:00:00" and a stored end of "0100".
                        If tsp1.Days = 0 Then
                            CodingAddMinHours = CodingAddMinHours + Koder(CodeIndex - 2) + "|" + tsp1.ToString.Substring(0, 2) + tsp1.ToString.Substring(3, 2) + "|" + MedReg
                        Else

                            CodingAddMinHours = CodingAddMinHours + Koder(CodeIndex - 2) + "|" + tsp1.ToString.Substring(2, 2) + tsp1.ToString.Substring(5, 2) + "|" + MedReg
                        End If

                    Else
                        ' A segment that already meets the minimum is still recorded unchanged, so
                        ' it counts toward later segments.
                        If CodingAddMinHours <> "" Then CodingAddMinHours = CodingAddMinHours + "#"
                        CodingAddMinHours = CodingAddMinHours + Koder(CodeIndex - 2) + "|" + Koder(CodeIndex - 1) + "|" + MedReg

                    End If
                End If
            End If
        End If

        ' Half-hour rounding on tspan: 1-30 minutes go to 30 and 31-59 go to the next hour, so
        ' 7h45 becomes 8h.
        If RoundUpStr.RoundUp = "0.5" Then
            If tspan.Minutes >= 1 AndAlso tspan.Minutes <= 30 Then
                Dim minutes As Integer = 30 - tspan.Minutes
                Dim tp As New TimeSpan(0, 0, minutes, 0)
                tspan = tspan.Add(tp)

            End If

            If tspan.Minutes >= 31 AndAlso tspan.Minutes <= 59 Then
                Dim minutes As Integer = 60 - tspan.Minutes
                Dim tp As New TimeSpan(0, 0, minutes, 0)
                tspan = tspan.Add(tp)

            End If
        End If

        If RoundUpStr.RoundUp = "1" AndAlso tspan.Minutes >= 1 AndAlso tspan.Minutes <= 59 Then
            Dim minutes As Integer = 60 - tspan.Minutes
            Dim tp As New TimeSpan(0, 0, minutes, 0)
            tspan = tspan.Add(tp)

        End If

        ' The factor is added as a whole number of minutes, tspan × (multiply − 1) converted to an
        ' Integer. For example, 8h at 1.5 adds 240 minutes, giving 12h.
        If multiply <> 1 Then
            Dim min As Integer = tspan.TotalMinutes * multiply - tspan.TotalMinutes
            Dim tp As New TimeSpan(0, 0, min, 0)
            tspan = tspan.Add(tp)

        End If
        RoundUpStr.tspan = tspan


        Return RoundUpStr
    End Function
    ''' <summary>
    ''' Returns the Norm_koder_V2 entry for the converted Code that best fits Overenskomst,
    ''' Lokalnogle and Plannr, or Nothing when none fits. Entries for one code must be adjacent,
    ''' because once a match is taken, the first entry with another code ends the search.
    ''' </summary>
    Private Function FindCode(Lokalnogle As String, Overenskomst As String, Code As String)


        Dim NormMttKoder As NormMttKoder
        Dim FandOvr1 As Boolean = False
        Dim FandAfd As Boolean = False
        Dim lastcode As String = ""
        For d = 0 To Koder_antal
            If lastcode <> "" AndAlso lastcode <> Norm_koder_V2(d).Code Then
                If NormMttKoder.Code IsNot Nothing Then
                    Return NormMttKoder

                End If

            End If

            ' A later accepted entry replaces an earlier one. General entries, with no
            ' Overenskomst and no AfdelingPlan, count only until an Overenskomst-only entry is
            ' found. An entry whose slash-trimmed AfdelingPlan is Lokalnogle/0 or
            ' Lokalnogle/Plannr is taken and ends the search at once. Overenskomst lists are
            ' dash-delimited, so "1-3" matches "3".
            If ConvertToNewCode(Code) = Norm_koder_V2(d).Code Then
                'Hvis koden er en generel kode med ingen afdeling eller overenskomst og der ikke allerede er fundet en kode med overenskomst tages den
                If (Norm_koder_V2(d).Overenskomst = "" AndAlso Norm_koder_V2(d).AfdelingPlan.Trim("/") = "" AndAlso FandOvr1 = False) OrElse
                        (InStr("-" & Norm_koder_V2(d).Overenskomst & "-", "-" & Overenskomst & "-") > 0 AndAlso Norm_koder_V2(d).AfdelingPlan.Trim("/") = "" AndAlso FandAfd = False) OrElse
                        (Norm_koder_V2(d).Overenskomst = "" AndAlso Norm_koder_V2(d).AfdelingPlan.Trim("/") = Lokalnogle & "/0") OrElse
                        (Norm_koder_V2(d).Overenskomst = "" AndAlso Norm_koder_V2(d).AfdelingPlan.Trim("/") = (Lokalnogle & "/" & Plannr)) OrElse
                        (InStr("-" & Norm_koder_V2(d).Overenskomst & "-", "-" & Overenskomst & "-") > 0 AndAlso Norm_koder_V2(d).AfdelingPlan.Trim("/") = Lokalnogle & "/0") OrElse
                        (InStr("-" & Norm_koder_V2(d).Overenskomst & "-", "-" & Overenskomst & "-") > 0 AndAlso Norm_koder_V2(d).AfdelingPlan.Trim("/") = Lokalnogle & "/" & Plannr) Then

                    NormMttKoder = Norm_koder_V2(d)
                    lastcode = Norm_koder_V2(d).Code

                    If InStr("-" & Norm_koder_V2(d).Overenskomst & "-", "-" & Overenskomst & "-") > 0 AndAlso Norm_koder_V2(d).AfdelingPlan.Trim("/") = "" Then
                        FandOvr1 = True
                    End If
                    If Norm_koder_V2(d).AfdelingPlan.Trim("/") <> "" Then
                        FandAfd = True
                        Exit For
                    End If


                End If


            End If
        Next
        Return NormMttKoder
    End Function
    ''' <summary>
    ''' Returns t2 minus t1, which is negative when t2 is earlier.
    ''' </summary>
    Private Function Timespan_codes(ByVal Id1 As Integer, ByVal t1 As Date, ByVal t2 As Date, ByVal Code As String, ByVal dec As Decimal, s As Integer) As System.TimeSpan
        Return t2.Subtract(t1)
    End Function
    ''' <summary>
    ''' Divides by 1000 and returns FormatNumber's text with two decimals in the current culture, so
    ''' 1500 gives 1.50.
    ''' </summary>
    Public Function ConvertTo2Dec(ByVal Value As Int32) As Object

        Dim Afspadsering1 As Double
        Afspadsering1 = Value / 1000
        Return FormatNumber(Afspadsering1, 2)
    End Function

End Class
