' Sorts the pipe-delimited code strings of a plan, works out norm-time periods, and turns code
' strings into display text. A code string holds two leading fields followed by from|to|code
' triples. SorterCodes reorders those triples, and FindUserCodeForFunction reads them to build
' text. StartStopNormtid finds the week- or month-based period that contains a date and returns
' its first and last day joined by Chr(255). FindUserCodeForFunction relies on the shared MTTKoder
' table and its maxMTTKoder count: a triple's code is matched against column 1, and the column 4
' value of that row decides how the triple is treated.
Partial Module Plan_funk
    ''' <summary>
    ''' Reorders the triples after the first two fields by ascending middle field, keeping the two
    ''' leading fields in front. Example: a|b|0800|1000|X|0600|0700|Y gives
    ''' a|b|0600|0700|Y|0800|1000|X. Fields after the last complete triple are dropped. At least two
    ''' fields are needed, because FindCodes(1) is read at the end.
    ''' </summary>
    Public Function SorterCodes(ByVal Codes As String)
        Dim ResultCodes$, FindCodes$()
        Dim RestCodes$ = ""
        ResultCodes$ = ""
        FindCodes$ = Codes.Split("|")
        ' i points at the last field of each triple, so fields 2-4, 5-7 and so on are each joined
        ' with | and followed by #.
        For i As Integer = 4 To FindCodes.Length - 1 Step 3
            RestCodes$ = RestCodes + FindCodes(i - 2) + "|" + FindCodes(i - 1) + "|" + FindCodes(i) + "#"
        Next
        ' Trimming the trailing # stops Split from producing an empty last entry. With no triples
        ' the array holds one empty string, which the sort skips.
        RestCodes = RestCodes.Trim(New Char() {"#"c})
        Dim SplintCodes() As String = RestCodes$.Split("#")
        ' Selection sort: each pass picks one remaining triple and blanks it, so Length passes can
        ' place all of them.
        For j As Integer = 0 To SplintCodes.Length - 1
            ' 2400 is the ceiling. A triple whose key is above 2400 is never picked, so it stays
            ' in the array and triggers the message below.
            Dim LaveValue As Integer = 2400, LaveIndex As Integer = -1
            For q As Integer = 0 To SplintCodes.Length - 1
                If SplintCodes(q) <> "" Then
                    Dim SplintCodesItem() As String = SplintCodes(q).Split("|")

                    ' An empty key sorts as 0 only in this local copy; the triple is written out
                    ' with its field still empty.
                    If SplintCodesItem(1) = "" Then
                        SplintCodesItem(1) = "0"
                    End If
                    ' Because of <=, the last of several equal keys wins each pass, so ties come
                    ' out in reverse input order.
                    If CInt(SplintCodesItem(1)) <= LaveValue Then
                        LaveValue = CInt(SplintCodesItem(1))
                        LaveIndex = q
                    End If
                End If
            Next
            If LaveIndex > -1 Then
                If ResultCodes <> "" Then
                    ResultCodes = ResultCodes & "|"
                End If
                ResultCodes = ResultCodes & SplintCodes(LaveIndex)
                SplintCodes(LaveIndex) = ""
            End If
        Next
        ' Any triple still not blanked had a key above 2400 and is left out of the result. A
        ' message box is shown once for each such triple.
        For j As Integer = 0 To SplintCodes.Length - 1
            If SplintCodes(j) <> "" Then
                MsgBox("Fejl - ikke konverteret alle koder - Kontakt Sydabex")
            End If
        Next
        Return FindCodes(0).ToString + "|" + FindCodes(1).ToString + "|" + ResultCodes
    End Function
    ''' <summary>
    ''' Returns the first and last day of the norm period containing AktuelDato, as two datotodate
    ''' strings joined by Chr(255). A numeric Norm_antal_uger is a length in weeks, counted in whole
    ''' blocks from Norm_dato_start. A value containing M is a length in months. Any other value
    ''' leaves both dates at their default.
    ''' </summary>
    Public Function StartStopNormtid(ByVal Norm_dato_start As String, ByVal Norm_antal_uger As String, ByVal AktuelDato As Date)
        Dim tempDato1 As Date, tempdato2 As Date, Dato As Date = AktuelDato

        If IsNumeric(Norm_antal_uger) Then
            ' Days since the start are floored to whole weeks and then to whole periods. Int
            ' floors toward minus infinity, so dates before the start give negative periods.
            ' Example: a 2-week period and 20 days in give 2 weeks and 1 period, so the block runs
            ' from start+14 to start+27 days.
            Dim tempdaysperiode As Integer = (Dato.Subtract(datetodato(Norm_dato_start, ""))).Days
            Dim antalperioder As Integer = Int(Int(tempdaysperiode / 7) / Norm_antal_uger)
            tempDato1 = datetodato(Norm_dato_start, "").AddDays(antalperioder * Norm_antal_uger * 7)
            tempdato2 = tempDato1.AddDays(7 * Norm_antal_uger - 1)
        ElseIf InStr(Norm_antal_uger, "M") > 0 Then
            ' Characters 6-7 of both date strings are read as day numbers. When the current day is
            ' before the start day, the count drops by one month.
            Dim StartDageTal As Integer = CInt(Norm_dato_start.Substring(6, 2))
            Dim DagTal As Integer = CInt(datotodate(AktuelDato).Substring(6, 2))

            Dim tempPeriodeStart As Date = datetodato(Norm_dato_start, "")
            Dim startDato As Integer = tempPeriodeStart.Month
            Dim tempyearPeriode As Integer = tempPeriodeStart.Year
            Dim AktuelleMonth As Integer = AktuelDato.Month
            Dim AktuelYear As Integer = AktuelDato.Year

            ' Whole-month difference from the start month, counting year changes as 12 months
            ' each.
            Dim tempdaysperiode As Integer = AktuelleMonth - startDato + 12 * (AktuelYear - tempyearPeriode)
            If DagTal < StartDageTal Then
                tempdaysperiode = tempdaysperiode - 1
            End If
            ' Example: with 3M, five months later and a current day before the start day, the
            ' count is 4, giving 1 period. The block then runs from start+3 months to the day
            ' before start+6 months.
            Dim antalperioder As Integer = Int(tempdaysperiode / CInt(Norm_antal_uger.Replace("M", "")))
            tempDato1 = datetodato(Norm_dato_start, "").AddMonths(antalperioder * CInt(Norm_antal_uger.Replace("M", "")))
            ' The last day is one day before the next period starts, so AddMonths takes care of
            ' month lengths.
            tempdato2 = tempDato1.AddMonths(CInt(Norm_antal_uger.Replace("M", ""))).AddDays(-1)
        End If
        Return datotodate(tempDato1) & Chr(255) & datotodate(tempdato2)
    End Function
    '*******************************************************************************************************
    'finder gældende Koder punkt 1
    '*******************************************************************************************************
    Public Function FindUserCodeForFunction(ByVal InsertTime As String, ByVal UserCode As String, ByVal Dat As Date, ByVal diffmodetid As String, ByVal StartInt As String, ByVal SlutInt As String, ByVal Fremmode_kategori As String, ByVal ShowCodeAndPay As Boolean)

        ' Builds display text from UserCode, which holds two leading fields plus from|to|code
        ' triples. With ShowCodeAndPay every triple is listed. With Fremmode_kategori 1 the first
        ' meeting triple is shown. Otherwise InsertTime chooses which start or end times of merged
        ' parts to show, compared with the day's norm from diffmodetid. The loops read i+1 and
        ' i+2, so the field count must be two plus a multiple of three.
        If ShowCodeAndPay Then
            Dim linjeUsercode = UserCode.Split("|")
            Dim UserCode1 As String = ""
            For i As Integer = 2 To linjeUsercode.Count - 1 Step 3
                ' The ¤ separator is added before each triple, even one that adds no text, so
                ' inner separators can repeat. Only separators at the ends are trimmed on return.
                If UserCode1 <> "" Then UserCode1 &= "¤"
                If linjeUsercode(i) <> "" AndAlso linjeUsercode(i + 1) <> "" Then
                    UserCode1 += "(" & FormaterTid(linjeUsercode(i)) & " - " & FormaterTid(linjeUsercode(i + 1)) & " " & SplitCode1(linjeUsercode(i + 2), "Code") & "  " & GetProjectNameByNumber(SplitCode1(linjeUsercode(i + 2), "Afd")).ToLower & ")"
                Else
                    ' A triple that lacks a time is shown with its raw values, and only when its
                    ' code has a non-empty Afd part.
                    If SplitCode1(linjeUsercode(i + 2), "Afd").ToString.ToLower <> "" Then
                        UserCode1 += "(" & linjeUsercode(i) & " - " & linjeUsercode(i + 1) & " " & SplitCode1(linjeUsercode(i + 2), "Code") & "  " & GetProjectNameByNumber(SplitCode1(linjeUsercode(i + 2), "Afd")).ToLower & ")"
                    End If

                End If
            Next
            Return " " & UserCode1.Trim(New Char() {"¤"c}).Trim(New Char() {" "c}).Trim(New Char() {"¤"c})
        End If
        If Fremmode_kategori = "1" Then
            Dim SeMødetider = UserCode.Split("|")
            For i As Integer = 2 To SeMødetider.Count - 1 Step 3
                Dim visMøde As Boolean = False
                ' A triple counts as a meeting when its code matches column 1 of an MTTKoder row,
                ' ignoring case, and that row's column 4 is 1. The first such triple ends the
                ' function.
                For j As Integer = 0 To maxMTTKoder - 1
                    If MTTKoder(j, 1).ToLower = SplitCode1(SeMødetider(i + 2), "Code").ToLower AndAlso MTTKoder(j, 4).ToLower = "1" Then
                        visMøde = True : Exit For
                    End If
                Next
                If visMøde Then
                    Dim fraTid = FormaterTid(SeMødetider(i))
                    ' Every :00 is removed and leading zeros are trimmed, so a formatted 08:00
                    ' becomes 8 and 08:30 becomes 8:30.
                    If InStr(fraTid, ":00") > 0 Then fraTid = fraTid.Replace(":00", "")
                    Dim tilTid = FormaterTid(SeMødetider(i + 1))
                    If InStr(tilTid, ":00") > 0 Then tilTid = tilTid.Replace(":00", "")
                    Return " Møde #" & fraTid.TrimStart("0") & "-" & tilTid.TrimStart("0")
                End If
            Next
        End If
        ' InsertTime is compared as a number, so "0" returns empty here. Other values select the
        ' output modes near the end.
        If InsertTime = 0 Then
            Return ""
        End If


        'Find dagens normtid og ugen +i2 +4
        Dim tempvalue As String()
        Dim Startwork As Integer = 0, Endwork As Integer = 0
        ' diffmodetid holds one start/end entry per weekday, separated by Chr(255), and may hold a
        ' second week after the first seven.
        Dim DayType As String() = diffmodetid.Split(Chr(255))
        ' DayOfWeek counts from Sunday. This maps Monday to 0 and Sunday to 6, so the value
        ' indexes the week's entries.
        Dim WeekDay As Integer = Dat.DayOfWeek - 1
        If WeekDay = -1 Then
            WeekDay = 6
        End If


        ' True for odd week numbers: week 13 gives 6.5 against 6. The second week's entries at
        ' indexes 7-13 are then used when diffmodetid holds them.
        If (Int(Date2Weeknumber(Dat)) / 2 <> Int(Date2Weeknumber(Dat) / 2)) Then
            If DayType.Count() > WeekDay + 7 Then
                WeekDay = WeekDay + 7
            End If
        End If
        'Find dagens normtid
        tempvalue = DayType(WeekDay).Split(Chr(254))
        Startwork = tempvalue(0)
        Endwork = tempvalue(1)

        ' An end at or before the start runs past midnight, so 2200-0600 becomes 2200-3000 and
        ' later comparisons stay on one scale.
        If Endwork <= Startwork Then
            Endwork = Endwork + (24 * 100)
        End If

        Dim intervalStart As Integer
        Dim intervalEnd As Integer

        Try
            ' interval returns four |-separated values. A missing or non-numeric value throws, and
            ' the Catch then returns empty text.
            Dim intervaller() As String = interval(StartInt, SlutInt).ToString.Split("|")

            'Finder intervaller før start på dagens definerede tidspunkt
            intervalStart = Startwork - CInt(intervaller(0))
            intervalEnd = Startwork + CInt(intervaller(1))

            'Tillæg intervaller omkring slut på dagens definerede tidspunkt
            intervalStart = Endwork - CInt(intervaller(2))
            intervalEnd = Endwork + CInt(intervaller(3))


            '*****************************************************************************
            'Find_funktionens mttkoder for defineret dag
            '*****************************************************************************
            Dim UserCodeFunction() As String = ConvertCodes777v2(UserCode.Split("|"), 0)

            '*****************************************************************************
            'Træk beregnings intervallerne fra mttkoder for defineret dag
            '*****************************************************************************


            'For MTTKode(q, 3) = "AEA" = ændring er altid raw ændring
            'hvis første kode er AEA skal alle rawændringer opfates som AEA
            If Fremmode_kategori = 0 AndAlso InStr(UserCode, "AEA") > 0 Then
                For q As Integer = 2 To (UserCodeFunction.Count - 1) Step 3
                    If UserCodeFunction(q + 2) <> "AEA" Then
                        UserCodeFunction(q + 2) = "###"
                    End If
                Next
            End If

            'Lav alle intervaller til ZLF pauser
            Dim NewUserCodeFunction$ = "", InsertHHMM, ValHHMM As Integer
            InsertHHMM = 3200
            ValHHMM = 0
            Dim TidOverMidnat As Boolean = False
            ' Moves times after midnight onto a scale above 2400. Once TidOverMidnat is set, both
            ' times of every later triple get 2400 added. The flag is set in two cases: a triple
            ' from the third on, after a 280/281/290/291 code, starts before both the first
            ' triple's end and its own end; or a triple's end is at or before its start and its
            ' own code is outside that list. Example: 2200-0200 becomes 2200-2600, and a following
            ' 0200-0400 becomes 2600-2800.
            For q As Integer = 2 To UserCodeFunction.Count - 1 Step 3

                If UserCodeFunction(q) <> "" AndAlso UserCodeFunction(q + 1) <> "" Then
                    If InStr(",280,281,290,291,", "," & UserCodeFunction(q - 1) & ",") > 0 Then
                        If TidOverMidnat = False Then
                            If q > 5 Then
                                If UserCodeFunction(q) < UserCodeFunction(3) Then
                                    If UserCodeFunction(q) < UserCodeFunction(q + 1) Then
                                        TidOverMidnat = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                    If TidOverMidnat Then
                        UserCodeFunction(q) = UserCodeFunction(q) + 2400
                        UserCodeFunction(q + 1) = UserCodeFunction(q + 1) + 2400
                    End If
                    If UserCodeFunction(q + 1) <= UserCodeFunction(q) AndAlso TidOverMidnat = False Then
                        If InStr(",280,281,290,291,", "," & UserCodeFunction(q + 2) & ",") = 0 Then
                            TidOverMidnat = True
                        End If
                        UserCodeFunction(q + 1) = UserCodeFunction(q + 1) + 2400
                    End If
                End If

            Next


            Dim DelensPeriodeStart As String
            Dim DelensPeriodeSlut As String
            Dim textkodeFunction As String
            ' Each pass builds at most one part, starting at triple q. Only triples whose code row
            ' has column 4 equal to 0 start parts; triples with column 4 above 0 cut into them
            ' below.
            For q As Integer = 2 To UserCodeFunction.Count - 1 Step 3
                DelensPeriodeStart = "-1"
                DelensPeriodeSlut = "-1"
                textkodeFunction = ""
                'Find mtt_koder inden for start og slut
                Dim ZLFKodeVal As Boolean = False

                For j As Integer = 0 To maxMTTKODER - 1
                    If MTTKODER(j, 1).ToLower = SplitCode1(UserCodeFunction(q + 2).ToString, "Code").ToLower AndAlso MTTKODER(j, 4).ToLower = "0" Then
                        ZLFKodeVal = True : Exit For
                    End If
                Next

                If ZLFKodeVal Then

                    If UserCodeFunction(q) <> "" AndAlso UserCodeFunction(q + 1) <> "" Then

                        DelensPeriodeStart = UserCodeFunction(q)
                        DelensPeriodeSlut = UserCodeFunction(q + 1)
                        Dim TimeEnds As Boolean = False
                        If DelensPeriodeSlut <= DelensPeriodeStart Then
                            DelensPeriodeSlut = DelensPeriodeSlut + 2400
                            TimeEnds = True
                        End If
                        ' A later column-4-0 triple extends the part when its start equals the end
                        ' of the triple just before it. Each merge adds 3 to q, so the outer loop
                        ' skips the merged triple. Exit For leaves only the MTTKODER lookup, so
                        ' the scan goes on through all later triples. Once the part has wrapped,
                        ' each later end gets 2400 added.
                        For k As Integer = q + 3 To UserCodeFunction.Count - 1 Step 3
                            For j As Integer = 0 To maxMTTKODER - 1
                                If MTTKODER(j, 1).ToLower = SplitCode1(UserCodeFunction(k + 2).ToString, "Code").ToLower AndAlso MTTKODER(j, 4).ToLower = "0" Then

                                    If IsNumeric(UserCodeFunction(k + 1)) AndAlso UserCodeFunction(k) = UserCodeFunction(k - 2) Then

                                        DelensPeriodeSlut = UserCodeFunction(k + 1)

                                        If UserCodeFunction(k + 1) <= UserCodeFunction(k) OrElse TimeEnds Then
                                            DelensPeriodeSlut = UserCodeFunction(k + 1) + 2400
                                            TimeEnds = True
                                        End If
                                        q = q + 3

                                    End If
                                    Exit For
                                End If
                            Next
                        Next
                    End If
                End If

                'Nu er starten

                'Hvis funktionens koder nu inderholder perioder, som ikke er sammenhængende (pga fremmøde og osv)
                'skal der smeltes sammen tilnærmernesvis filtrering
                'find start
                Dim tempHHMMStart1 As String
                ' Cuts the part at the start of any column-4-above-0 triple that begins inside it.
                ' If that triple reaches past the part's end, the part is only shortened. Example:
                ' part 0800-1600 and such a triple at 1000-1100. The part ends at 1000, the
                ' column-4-0 triple containing 1000 gets start 1100, and q = l-3 makes Next land
                ' on it, so 1100-1600 is built as the next part.
                If DelensPeriodeStart <> -1 AndAlso DelensPeriodeSlut <> -1 Then
                    For k As Integer = 2 To UserCodeFunction.Count - 1 Step 3
                        If UserCodeFunction(k) <> "" AndAlso UserCodeFunction(k + 1) <> "" Then
                            Dim ZLFKodeVal1 As Boolean = False
                            For j As Integer = 0 To maxMTTKODER - 1
                                ' Column 4 is compared with 0 as a number. The IsNumeric check
                                ' runs first, so a non-numeric value is skipped instead of
                                ' throwing.
                                If MTTKODER(j, 1).ToLower = SplitCode1(UserCodeFunction(k + 2).ToString, "Code").ToLower AndAlso IsNumeric(MTTKODER(j, 4)) AndAlso MTTKODER(j, 4).ToLower > 0 Then
                                    ZLFKodeVal1 = True : Exit For
                                End If
                            Next
                            If ZLFKodeVal1 Then
                                tempHHMMStart1 = UserCodeFunction(k)
                                Dim tempHHMMSlut1 As String = UserCodeFunction(k + 1)

                                If tempHHMMSlut1 <= tempHHMMStart1 Then tempHHMMSlut1 = tempHHMMSlut1 + 2400


                                'Der find nærmest placeret værdi som starten af en ny kode
                                If tempHHMMStart1 < DelensPeriodeSlut Then
                                    If tempHHMMStart1 >= DelensPeriodeStart AndAlso tempHHMMStart1 < DelensPeriodeSlut AndAlso tempHHMMSlut1 >= DelensPeriodeSlut Then
                                        DelensPeriodeSlut = tempHHMMStart1
                                    End If
                                    If tempHHMMStart1 >= DelensPeriodeStart AndAlso tempHHMMStart1 < DelensPeriodeSlut AndAlso tempHHMMSlut1 < DelensPeriodeSlut Then
                                        DelensPeriodeSlut = tempHHMMStart1
                                        For l = 2 To UserCodeFunction.Count - 1 Step 3
                                            Dim ZLFKodeVal2 As Boolean = False
                                            For j As Integer = 0 To maxMTTKODER - 1
                                                If MTTKODER(j, 1).ToLower = SplitCode1(UserCodeFunction(l + 2).ToString, "Code").ToLower AndAlso MTTKODER(j, 4).ToLower = "0" Then
                                                    ZLFKodeVal2 = True : Exit For
                                                End If
                                            Next
                                            If ZLFKodeVal2 Then
                                                If UserCodeFunction(l) <> "" AndAlso UserCodeFunction(l + 1) <> "" Then
                                                    If DelensPeriodeSlut >= UserCodeFunction(l) AndAlso DelensPeriodeSlut < UserCodeFunction(l + 1) Then
                                                        UserCodeFunction(l) = tempHHMMSlut1
                                                        q = l - 3

                                                        Exit For
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If

                                End If
                            End If
                        End If
                    Next
                    'find kunder slut koder der er længere
                End If

                ' InsertHHMM and ValHHMM track the earliest start and latest end so far, starting
                ' at 3200 and 0. A part is output only if it reaches earlier or later than all
                ' parts before it. Both are updated after every triple, so a triple that formed no
                ' part feeds -1 into the minimum.
                If DelensPeriodeStart < InsertHHMM OrElse DelensPeriodeSlut > ValHHMM Then
                    If DelensPeriodeStart <> "-1" AndAlso DelensPeriodeSlut <> "-1" Then
                        Dim SlutTal As Integer = CInt(DelensPeriodeSlut)
                        ' SlutTal keeps the numeric end, so comparisons with Endwork still see
                        ' 2400 while the text shows 0000.
                        If DelensPeriodeSlut = "2400" Then
                            DelensPeriodeSlut = "0000"
                        End If
                        ' InsertTime modes: 1 shows a start later than the norm start, 2 an end
                        ' earlier than the norm end, and 3 the range when either end differs. Mode
                        ' 4 shows a differing start, 5 a differing end, 6 an earlier start, 7 a
                        ' later end, and 8 every range.
                        If InsertTime = "1" AndAlso CInt(DelensPeriodeStart) > Startwork Then
                            NewUserCodeFunction = NewUserCodeFunction & " (" & FormaterTid(DelensPeriodeStart) & textkodeFunction & ") "
                        End If
                        If InsertTime = "2" AndAlso Endwork > SlutTal Then
                            NewUserCodeFunction = NewUserCodeFunction & " (" & FormaterTid(DelensPeriodeSlut) & textkodeFunction & ") "
                        End If
                        If (InsertTime = "3") AndAlso Startwork <> CInt(DelensPeriodeStart) OrElse InsertTime = "3" AndAlso Endwork <> SlutTal Then
                            NewUserCodeFunction = NewUserCodeFunction & " (" & FormaterTid(DelensPeriodeStart) & " - " & FormaterTid(DelensPeriodeSlut) & textkodeFunction & ") "
                            ' A span longer than 2400, such as 0800 to 3300, gets +1d after its
                            ' end time. The Replace works on all the text built so far.
                            If DelensPeriodeSlut - DelensPeriodeStart > 2400 Then
                                NewUserCodeFunction = NewUserCodeFunction.Replace(" - " & FormaterTid(DelensPeriodeSlut) & textkodeFunction & ")", " - " & FormaterTid(DelensPeriodeSlut) & " +1d" & textkodeFunction & ")")
                            End If
                        End If
                        If InsertTime = "4" AndAlso Startwork <> CInt(DelensPeriodeStart) Then
                            NewUserCodeFunction = NewUserCodeFunction & " (" & FormaterTid(DelensPeriodeStart) & textkodeFunction & ") "
                        End If
                        If InsertTime = "5" AndAlso Endwork <> SlutTal Then
                            NewUserCodeFunction = NewUserCodeFunction & " (" & FormaterTid(DelensPeriodeSlut) & textkodeFunction & ") "
                        End If
                        If InsertTime = "6" AndAlso CInt(DelensPeriodeStart) < Startwork Then
                            NewUserCodeFunction = NewUserCodeFunction & " (" & FormaterTid(DelensPeriodeStart) & textkodeFunction & ") "
                        End If
                        If InsertTime = "7" AndAlso Endwork < SlutTal Then
                            NewUserCodeFunction = NewUserCodeFunction & " (" & FormaterTid(DelensPeriodeSlut) & textkodeFunction & ") "
                        End If
                        If InsertTime = "8" AndAlso IsNumeric(DelensPeriodeSlut) AndAlso IsNumeric(DelensPeriodeStart) Then
                            NewUserCodeFunction = NewUserCodeFunction & " (" & FormaterTid(DelensPeriodeStart) & " - " & FormaterTid(DelensPeriodeSlut) & textkodeFunction & ") "
                        End If
                    End If
                End If
                If DelensPeriodeStart < InsertHHMM Then InsertHHMM = CInt(DelensPeriodeStart)
                If DelensPeriodeSlut > ValHHMM Then ValHHMM = CInt(DelensPeriodeSlut)
            Next
            ' Parts are joined in triple order, each wrapped in spaces and parentheses.
            Return NewUserCodeFunction
        Catch ex As Exception
            ' Any exception in the block, such as CInt on a non-numeric time, returns empty text
            ' instead of partial output.
            Return ""
        End Try
    End Function
End Module
