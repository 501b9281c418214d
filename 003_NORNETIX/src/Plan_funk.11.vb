' Interprets comma-separated record lists whose fields are separated by "|" and whose dates are
' 8-digit yyyyMMdd values. Lookups find the SD record covering a date, and coverage checks test a
' date or range against the SD periods. GetPlanAnsatFromPlanAnsatSD_Plustid clips each
' plan-assignment record to every SD period it overlaps. Plustid text is parsed into sorted
' percentage periods, which SplitAtPlustidBoundaries uses to cut a range so the base grade 10000
' can be raised by the percentage. Ansat_Vikar_7_dage builds those clipped records from the user's
' data and reduces them to seven daily entries, each day also filtered through AnsatSDTjek.
Imports System.Data.SqlClient
Imports Microsoft.IdentityModel.Tokens
Imports System.Web

Partial Module Plan_funk

    ''' <summary>
    ''' Scans records in order and returns field 6 of the first one whose range (fields 0 and 1)
    ''' contains Dat and whose field 5 is "M". A covering record with another marker does not stop
    ''' the scan, so a later covering "M" record can still win. Returns 0 for Nothing, empty input
    ''' or no match. Dat is an Integer compared with String fields, so the fields are converted to
    ''' numbers implicitly.
    ''' </summary>
    Function AnsatSDRegel_SH_timerAndMonth(ByVal AnsatSD As String, ByVal Dat As Integer) As Integer
        ' This check has to come before Trim, which would throw on Nothing.
        If AnsatSD Is Nothing Then
            Return 0
        End If

        Dim linjer() As String = AnsatSD.Trim(",").Split(",")
        Dim returnvaerdi As Integer = 0

        If AnsatSD <> "" Then
            For i = 0 To linjer.Length - 1
                Dim linje() As String = linjer(i).Split("|")

                ' Example: record "20240101|20240630|a|b|c|M|37" with Dat 20240315 gives 37.
                If Dat >= linje(0) AndAlso Dat <= linje(1) Then
                    If linje(5) = "M" Then
                        returnvaerdi = linje(6)
                        Exit For
                    End If
                End If
            Next
        Else
            returnvaerdi = 0
        End If

        Return returnvaerdi
    End Function


    ''' <summary>
    ''' Returns field 4 of the first record whose range contains Dat, stopping at that record
    ''' whatever it holds. No return type is declared, so the result is Object: the integer 0 for
    ''' Nothing, "" for empty input or no covering record, otherwise the field text. Example:
    ''' "20240101|20241231|a|b|R1" with Dat 20240601 gives "R1".
    ''' </summary>
    Function GET_AnsatSD_Beregningsregel(ByVal AnsatSD As String, ByVal Dat As Integer)
        If AnsatSD Is Nothing Then
            Return 0
        End If

        Dim linjer() As String = AnsatSD.Trim(",").Split(",")
        Dim returnvaerdi As String = ""

        If AnsatSD <> "" Then
            For i = 0 To linjer.Length - 1
                Dim linje() As String = linjer(i).Split("|")

                If Dat >= linje(0) AndAlso Dat <= linje(1) Then
                    returnvaerdi = linje(4)
                    Exit For
                End If
            Next
        Else
            returnvaerdi = ""
        End If

        Return returnvaerdi
    End Function


    ''' <summary>
    ''' True when at least one record overlaps dateFrom..DateTo by any amount, using start &lt;=
    ''' other end and end &gt;= other start. Empty or Nothing SD data yields True, so a missing list
    ''' places no restriction. Example: 20240110–20240120 against record 20240115|20240301 gives
    ''' 20240110 &lt;= 20240301 and 20240120 &gt;= 20240115, so True. AnsatSDTjek instead needs one
    ''' record to cover the whole range.
    ''' </summary>
    Function AnsatSDTjek_I_En_Del_Af_Periodend(ByVal dateFrom As Integer, ByVal DateTo As Integer, ByVal AnsatSD As String) As Boolean

        If AnsatSD Is Nothing Then
            ' Replacing Nothing with "" lets Trim run and sends the call into the True branch
            ' below.
            AnsatSD = ""
        End If
        Dim linjer() As String = AnsatSD.Trim(",").Split(",")
        Dim returnvaerdi As Boolean = False

        If AnsatSD <> "" Then
            For i = 0 To linjer.Length - 1
                Dim linje() As String = linjer(i).Split("|")


                If dateFrom <= linje(1) AndAlso DateTo >= linje(0) Then
                    returnvaerdi = True
                    Exit For
                End If

            Next
        Else
            returnvaerdi = True
        End If

        Return returnvaerdi
    End Function

    ''' <summary>
    ''' True when any record's end date (field 1) is on or after today shifted by AdddaysFromToday.
    ''' Start dates are not read, so a record that only begins later also counts. Empty or Nothing
    ''' input yields True.
    ''' </summary>
    Function AnsatSDTjek_I_Fremtiden(ByVal AnsatSD As String, Optional AdddaysFromToday As Integer = 0) As Boolean

        If AnsatSD Is Nothing Then
            AnsatSD = ""
        End If
        Dim linjer() As String = AnsatSD.Trim(",").Split(",")
        Dim returnvaerdi As Boolean = False

        If AnsatSD <> "" Then
            For i = 0 To linjer.Length - 1
                Dim linje() As String = linjer(i).Split("|")
                ' The reference date does not depend on the record, so every pass computes the
                ' same value; a negative offset moves it into the past.
                Dim FromDate As DateTime = DateTime.Now
                FromDate = FromDate.AddDays(AdddaysFromToday)

                If DatoHelper.datotodate(FromDate.ToShortDateString()) <= linje(1) Then
                    returnvaerdi = True
                    Exit For
                End If


            Next
        Else
            returnvaerdi = True
        End If

        Return returnvaerdi
    End Function


    ''' <summary>
    ''' Matches plan-assignment records (PlanAnsat) against SD periods (PlanAnsatSD). For each pair
    ''' with the same plan number and overlapping dates, it emits one 14-field record covering only
    ''' the overlap, carrying the SD service number and grade plus the institution codes. With no SD
    ''' data it returns PlanAnsat itself, except that a non-empty AfdCode then yields "". The output
    ''' is comma-joined with no leading or trailing comma.
    ''' </summary>
    Function GetPlanAnsatFromPlanAnsatSDOld(Plannr As String, PlanAnsat As String, PlanAnsatSD As String, TopInst As String, Inst As String, AfdCode As String)
        If AfdCode <> "" AndAlso PlanAnsatSD = "" Then
            Return ""
        End If
        If PlanAnsat.Trim(",").ToString = "" Then
            Return ""
        End If
        Dim returnPlanAnsat As String = ""


        If PlanAnsatSD <> "" Then

            Dim LinjelistePlanAnsat() As String = PlanAnsat.Trim(",").Split(",")
            Dim LinjelistePlanAnsatSD() As String = PlanAnsatSD.Trim(",").Split(",")

            For i As Integer = 0 To LinjelistePlanAnsatSD.Length - 1
                Dim linjePlanAnsatSD() As String = LinjelistePlanAnsatSD(i).Split("|")
                Dim SHFlag As String
                ' SHFlag starts at 3 and the substring tests run in order, so when field 4 holds
                ' several of these codes the last matching test decides. A field containing
                ' "33217" always ends at 3.
                SHFlag = 3
                If InStr(linjePlanAnsatSD(4), "33306") > 0 Then SHFlag = 1 ' Merit
                If InStr(linjePlanAnsatSD(4), "33305") > 0 Then SHFlag = 1 ' SOSU
                If InStr(linjePlanAnsatSD(4), "33304") > 0 Then SHFlag = 2 'Ledende overlæge ved de psykiatriske sygehuse
                If InStr(linjePlanAnsatSD(4), "32204") > 0 Then SHFlag = 2 'Ledende overlæge ved de psykiatriske sygehuse
                If InStr(linjePlanAnsatSD(4), "33217") > 0 Then SHFlag = 3 ' Jura

                'Foretager tjek for om der intet Cpr han skal ændrees, men kun afgrænset af sin nulevende udstationeringsperiode



                For m As Integer = 0 To LinjelistePlanAnsat.Length - 1
                    ' Every plan record is checked against every SD record, so one plan record can
                    ' yield several output records, one per SD period it overlaps.
                    Dim linjepanr() As String = LinjelistePlanAnsat(m).Split("|")
                    'linie til kontrol kan se sådan ud: 8228994|20180101|20180131|20300101|+awdawdawd,.... plus alle de gange valg, men de kommer vi ikke til at røre ved.


                    If LinjelistePlanAnsat(m).Trim <> "" AndAlso linjepanr.Length > 4 Then

                        'gammel nok version der kun varer skiftets start og slut. ellers fortsætter linje med det den står for, går resten igennem. 
                        If linjepanr.Length <= 9 Then 'Den gamle 6 talsversion ligenu, starter med at opdateres 
                            ' All checks test the length before padding, so a line with 5 to
                            ' 9 fields always ends with 10, and the added last field is "M". With
                            ' 7 fields, for example, "|", "|" and "|M" are appended.
                            If linjepanr.Length = 5 Then
                                LinjelistePlanAnsat(m) += "|"
                            End If
                            If linjepanr.Length <= 6 Then
                                LinjelistePlanAnsat(m) += "|"
                            End If
                            If linjepanr.Length <= 7 Then
                                LinjelistePlanAnsat(m) += "|"
                            End If
                            If linjepanr.Length <= 8 Then
                                LinjelistePlanAnsat(m) += "|"
                            End If
                            If linjepanr.Length <= 9 Then
                                LinjelistePlanAnsat(m) += "|M"
                            End If
                            ' Splitting again picks up the padded fields, so indices 6 to 9 exist
                            ' below.
                            linjepanr = LinjelistePlanAnsat(m).Split("|")
                        End If


                        ' Fields 8 and 6 are overwritten for each SD record: field 8 with the flag
                        ' derived above, and field 6 with "2" when SD field 6 is "01", else "1".
                        ' Whatever the plan record held there is not kept.
                        linjepanr(8) = SHFlag

                        If linjePlanAnsatSD(6) = "01" Then
                            linjepanr(6) = "2"
                        Else
                            linjepanr(6) = "1"
                        End If

                        ' The four branches cover the ways the SD range [sd0, sd1] can overlap the
                        ' plan range [pa1, pa2], and each emits the intersection. Ranges that do
                        ' not touch, or a different plan number, emit nothing. Dates are compared
                        ' as strings, which orders equal-length 8-digit dates the same as numbers.
                        If Plannr = linjepanr(0) AndAlso linjePlanAnsatSD(0) >= linjepanr(1) AndAlso linjePlanAnsatSD(1) <= linjepanr(2) Then
                            ' The grade field is the first five characters of SD field 3 with a
                            ' point after the first, so "10000" becomes "1.0000". SD field 3 needs
                            ' at least five characters or Substring throws.
                            returnPlanAnsat += "," & Plannr & "|" & linjePlanAnsatSD(0) & "|" & linjePlanAnsatSD(1) & "|" & linjepanr(3) & "|Tj: " & linjePlanAnsatSD(2) & "|" & linjePlanAnsatSD(3).Substring(0, 1) & "." & linjePlanAnsatSD(3).Substring(1, 4) & "|" & linjepanr(6) & "|" & linjepanr(7) & "|" & linjepanr(8) & "|" & linjepanr(9) & "|" & linjePlanAnsatSD(6) & "|" & TopInst & "|" & Inst & "|" & AfdCode

                            'Hvis slutdato for plan ansat intervallet ligger et sted inde i starten af udstationeringsperiodeen. fx start af plan_ansat= 20161001 slut for PlanAnsat=20161125 og start på PlanansatSD=20161115, sluteffektiv20161125 

                        ElseIf Plannr = linjepanr(0) AndAlso linjePlanAnsatSD(0) >= linjepanr(1) AndAlso linjePlanAnsatSD(0) <= linjepanr(2) AndAlso linjePlanAnsatSD(1) > linjepanr(2) Then
                            ' Example: plan 20240101–20240331 with SD 20240301–20240630 takes this
                            ' branch and emits 20240301–20240331.
                            returnPlanAnsat += "," & Plannr & "|" & linjePlanAnsatSD(0) & "|" & linjepanr(2) & "|" & linjepanr(3) & "|Tj: " & linjePlanAnsatSD(2) & "|" & linjePlanAnsatSD(3).Substring(0, 1) & "." & linjePlanAnsatSD(3).Substring(1, 4) & "|" & linjepanr(6) & "|" & linjepanr(7) & "|" & linjepanr(8) & "|" & linjepanr(9) & "|" & linjePlanAnsatSD(6) & "|" & TopInst & "|" & Inst & "|" & AfdCode


                            'Hvis startdato for PlanAnsat intervallet ligger ind i PlanAnsatSD intervallet. fx start af plan_ansat= 20161005 slut for plan ansat=20161125 og Start på planAnsatSD=20161001, sluteffektiv20161025 
                        ElseIf Plannr = linjepanr(0) AndAlso linjePlanAnsatSD(0) < linjepanr(1) AndAlso linjePlanAnsatSD(1) <= linjepanr(2) AndAlso linjePlanAnsatSD(1) >= linjepanr(1) Then
                            ' Example: plan 20240201–20240630 with SD 20240101–20240315 takes this
                            ' branch and emits 20240201–20240315.
                            returnPlanAnsat += "," & Plannr & "|" & linjepanr(1) & "|" & linjePlanAnsatSD(1) & "|" & linjepanr(3) & "|Tj: " & linjePlanAnsatSD(2) & "|" & linjePlanAnsatSD(3).Substring(0, 1) & "." & linjePlanAnsatSD(3).Substring(1, 4) & "|" & linjepanr(6) & "|" & linjepanr(7) & "|" & linjepanr(8) & "|" & linjepanr(9) & "|" & linjePlanAnsatSD(6) & "|" & TopInst & "|" & Inst & "|" & AfdCode


                            'Hvis både start og slutdatoen for Plan_ansat (Projektrammerne) dækkes ind i current udstationerings periodeen, fra PlanAnsatSD som er den nulevende udstationeringssdetabel
                        ElseIf Plannr = linjepanr(0) AndAlso linjePlanAnsatSD(0) < linjepanr(1) AndAlso linjePlanAnsatSD(1) > linjepanr(2) Then
                            returnPlanAnsat += "," & Plannr & "|" & linjepanr(1) & "|" & linjepanr(2) & "|" & linjepanr(3) & "|Tj: " & linjePlanAnsatSD(2) & "|" & linjePlanAnsatSD(3).Substring(0, 1) & "." & linjePlanAnsatSD(3).Substring(1, 4) & "|" & linjepanr(6) & "|" & linjepanr(7) & "|" & linjepanr(8) & "|" & linjepanr(9) & "|" & linjePlanAnsatSD(6) & "|" & TopInst & "|" & Inst & "|" & AfdCode
                        End If

                    End If

                Next
            Next

        Else
            ' With no SD data the plan lines pass through unpadded, without the SH flag or
            ' institution fields.
            returnPlanAnsat = PlanAnsat
        End If

        Return returnPlanAnsat.Trim(",")
    End Function

    ' Returns list of Plustid percentage periods sorted by start date
    Private Structure PlustidPeriod
        ''' <summary>
        ''' Start date as a yyyyMMdd integer, e.g. 20240315.
        ''' </summary>
        Public DateFromInt As Integer
        ''' <summary>
        ''' End date in the same form; an entry with an empty end gets 99991231, so the period stays
        ''' open.
        ''' </summary>
        Public DateToInt As Integer
        ''' <summary>
        ''' Percentage as parsed, e.g. 12.5; callers treat 0 the same as no plustid.
        ''' </summary>
        Public Percentage As Decimal
    End Structure

    ''' <summary>
    ''' Parses "~"-separated entries whose fields are ";"-separated. An entry needs at least 8
    ''' fields, but only fields 5 (from), 6 (to) and 7 (percentage) are read. Dates use the part
    ''' before the first space, split on "-" as year-month-day, so "2024-03-15 00:00:00" becomes
    ''' 20240315. Entries that fail to parse are skipped without error. The result is sorted by
    ''' start date, which SplitAtPlustidBoundaries relies on.
    ''' </summary>
    Private Function ParsePlustidPeriods(ByVal Plustid As String) As List(Of PlustidPeriod)
        Dim periods As New List(Of PlustidPeriod)
        ' Nothing or "" gives an empty list, which callers treat as no plustid at all.
        If String.IsNullOrEmpty(Plustid) Then Return periods
        Dim entries() As String = Plustid.Split("~"c)
        For Each entry As String In entries
            If String.IsNullOrEmpty(entry) Then Continue For
            Dim fields() As String = entry.Split(";"c)
            If fields.Length < 8 Then Continue For
            Dim period As New PlustidPeriod
            Try
                Dim dateParts() As String = fields(5).Trim().Split(" "c)(0).Split("-"c)
                period.DateFromInt = CInt(dateParts(0)) * 10000 + CInt(dateParts(1)) * 100 + CInt(dateParts(2))
                If String.IsNullOrEmpty(fields(6).Trim()) Then
                    period.DateToInt = 99991231
                Else
                    Dim toParts() As String = fields(6).Trim().Split(" "c)(0).Split("-"c)
                    period.DateToInt = CInt(toParts(0)) * 10000 + CInt(toParts(1)) * 100 + CInt(toParts(2))
                End If
                ' A comma decimal separator is turned into a point and parsed with the invariant
                ' culture, so "12,5" and "12.5" both give 12.5 whatever the thread culture.
                period.Percentage = Decimal.Parse(fields(7).Trim().Replace(","c, "."c),
                    System.Globalization.CultureInfo.InvariantCulture)
            Catch ex As Exception
                Continue For
            End Try
            periods.Add(period)
        Next
        ' List.Sort is not stable, so entries with the same start date may come out in either
        ' order.
        periods.Sort(Function(a, b) a.DateFromInt.CompareTo(b.DateFromInt))
        Return periods
    End Function

    ''' <summary>
    ''' Converts a yyyyMMdd integer to a DateTime, adds the days and converts back, so month and
    ''' year ends roll over: 20240301 with -1 gives 20240229. An impossible date such as 20240230,
    ''' or stepping past 99991231, throws from DateTime.
    ''' </summary>
    Private Function AddDaysYMD(ByVal dateInt As Integer, ByVal days As Integer) As Integer
        Dim d As New DateTime(dateInt \ 10000, (dateInt Mod 10000) \ 100, dateInt Mod 100)
        d = d.AddDays(days)
        Return CInt(d.ToString("yyyyMMdd"))
    End Function

    ''' <summary>
    ''' One inclusive sub-range of an effective period in yyyyMMdd form, with the plustid percentage
    ''' for it, 0 when no period applies.
    ''' </summary>
    Private Structure DateSegment
        Public StartDate As Integer
        Public EndDate As Integer
        Public PlustidPercentage As Decimal
    End Structure

    ''' <summary>
    ''' Cuts EffStart..EffEnd into consecutive inclusive sub-ranges at the edges of the plustid
    ''' periods that overlap it. Stretches outside any period get 0; stretches inside a period get
    ''' its percentage. Periods are walked in list order with a cursor at the first uncovered day.
    ''' Example: 20240101–20240331 with a 10% period 20240201–20240229 gives 20240101–20240131 at 0,
    ''' 20240201–20240229 at 10 and 20240301–20240331 at 0.
    ''' </summary>
    Private Function SplitAtPlustidBoundaries(ByVal EffStart As Integer, ByVal EffEnd As Integer,
        ByVal plustidPeriods As List(Of PlustidPeriod)) As List(Of DateSegment)

        Dim segments As New List(Of DateSegment)
        Dim relevantPeriods As New List(Of PlustidPeriod)
        For Each pp As PlustidPeriod In plustidPeriods
            If pp.DateFromInt <= EffEnd AndAlso pp.DateToInt >= EffStart Then
                relevantPeriods.Add(pp)
            End If
        Next

        ' With no overlapping period the whole range comes back as one 0 segment, so callers
        ' always receive at least one segment.
        If relevantPeriods.Count = 0 Then
            Dim seg As New DateSegment
            seg.StartDate = EffStart
            seg.EndDate = EffEnd
            seg.PlustidPercentage = 0
            segments.Add(seg)
            Return segments
        End If

        Dim cursor As Integer = EffStart
        For Each pp As PlustidPeriod In relevantPeriods
            ' Clipping keeps each segment inside EffStart..EffEnd even when the period starts
            ' earlier or ends later.
            Dim overlapStart As Integer = Math.Max(pp.DateFromInt, EffStart)
            Dim overlapEnd As Integer = Math.Min(pp.DateToInt, EffEnd)

            If cursor < overlapStart Then
                Dim gapSeg As New DateSegment
                gapSeg.StartDate = cursor
                gapSeg.EndDate = AddDaysYMD(overlapStart, -1)
                gapSeg.PlustidPercentage = 0
                segments.Add(gapSeg)
            End If

            Dim overlapSeg As New DateSegment
            overlapSeg.StartDate = overlapStart
            overlapSeg.EndDate = overlapEnd
            overlapSeg.PlustidPercentage = pp.Percentage
            segments.Add(overlapSeg)

            ' An open-ended period reaches 99991231, and AddDaysYMD would throw stepping past it.
            ' The cursor is therefore set to 99991232, which is above any valid end and suppresses
            ' the tail segment.
            If overlapEnd < 99991231 Then
                cursor = AddDaysYMD(overlapEnd, 1)
            Else
                cursor = 99991232
            End If
        Next

        ' Days after the last overlapping period, up to EffEnd, form a final 0 segment.
        If cursor <= EffEnd Then
            Dim tailSeg As New DateSegment
            tailSeg.StartDate = cursor
            tailSeg.EndDate = EffEnd
            tailSeg.PlustidPercentage = 0
            segments.Add(tailSeg)
        End If

        Return segments
    End Function

    ''' <summary>
    ''' Splits each SD record whose field 3 is "10000" at plustid boundaries. Each piece carries
    ''' 10000 plus the percentage times 100 (12.5% gives 11250), and pieces outside any period keep
    ''' "10000". Other records and records with fewer than 7 fields pass through unchanged. The
    ''' whole list comes back unchanged when either input is empty or no periods parse. Split pieces
    ''' keep only fields 0 to 6, and blank records are dropped.
    ''' </summary>
    Function MergeSDPlustid(ByVal SD_Ansat As String, ByVal Plustid As String) As String
        If String.IsNullOrEmpty(SD_Ansat) OrElse String.IsNullOrEmpty(Plustid) Then
            Return SD_Ansat
        End If

        Dim plustidPeriods As List(Of PlustidPeriod) = ParsePlustidPeriods(Plustid)
        If plustidPeriods.Count = 0 Then
            Return SD_Ansat
        End If

        Dim segments() As String = SD_Ansat.Trim(","c).Split(","c)
        Dim result As String = ""

        For Each seg As String In segments
            If String.IsNullOrEmpty(seg.Trim()) Then Continue For
            Dim fields() As String = seg.Split("|"c)
            ' If segment has fewer than 7 fields, pass it through unchanged
            If fields.Length < 7 Then
                result += seg & ","
                Continue For
            End If
            ' Only split segments whose 4th field is the default base value "10000".
            If fields(3) <> "10000" Then
                result += seg & ","
                Continue For
            End If
            ' Fields 0 and 1 must be yyyyMMdd integers: CInt throws on other text, and AddDaysYMD
            ' needs a real date.
            Dim effStart As Integer = CInt(fields(0))
            Dim effEnd As Integer = CInt(fields(1))

            Dim splitSegments As List(Of DateSegment)
            splitSegments = SplitAtPlustidBoundaries(effStart, effEnd, plustidPeriods)

            For Each split As DateSegment In splitSegments
                Dim newGradValue As String
                If split.PlustidPercentage = 0 Then
                    newGradValue = fields(3)
                Else
                    ' CInt rounds halves to even, so 12.345% gives 1234.5, rounded to 1234, for a
                    ' value of 11234.
                    newGradValue = (10000 + CInt(split.PlustidPercentage * 100)).ToString()
                End If
                result += split.StartDate.ToString() & "|" & split.EndDate.ToString() & "|" &
                    fields(2) & "|" & newGradValue & "|" &
                    fields(4) & "|" & fields(5) & "|" & fields(6) & ","
            Next
        Next

        ' Every record was followed by a comma, so only the last one needs trimming; the result
        ' never starts with a comma.
        Return result.TrimEnd(","c)
    End Function

    ''' <summary>
    ''' Builds one 14-field output record in the layout GetPlanAnsatFromPlanAnsatSDOld emits, with
    ''' "Tj: " before the service number. The caller adds the separating comma. Ansat_Vikar_7_dage
    ''' later reads fields 0 to 4 and 9 of it.
    ''' </summary>
    Private Function EmitAnsatRecord(ByVal Plannr As String, ByVal StartD As String, ByVal EndD As String,
        ByVal Vikar As String, ByVal Tjnr As String, ByVal Grad As String, ByVal SHFlag As String,
        ByVal PayType As String, ByVal Overenskomst As String, ByVal SHRegel As String,
        ByVal SDMarker As String, ByVal TopInst As String, ByVal Inst As String,
        ByVal AfdCode As String) As String
        Return Plannr & "|" & StartD & "|" & EndD & "|" & Vikar & "|Tj: " & Tjnr & "|" & Grad &
            "|" & SHFlag & "|" & PayType & "|" & Overenskomst & "|" & SHRegel &
            "|" & SDMarker & "|" & TopInst & "|" & Inst & "|" & AfdCode
    End Function

    ''' <summary>
    ''' Matches and clips the same way as GetPlanAnsatFromPlanAnsatSDOld. When the SD grade (field
    ''' 3) is "10000" and plustid periods exist, each clipped range is further split at plustid
    ''' boundaries and the grade of covered pieces is raised by the percentage. The plustid string
    ''' is parsed once before the loops; Nothing or "" gives no periods and plain pass-through.
    ''' </summary>
    Function GetPlanAnsatFromPlanAnsatSD_Plustid(Plannr As String, PlanAnsat As String, PlanAnsatSD As String, TopInst As String, Inst As String, AfdCode As String,
                                                 Plustid As String)
        If AfdCode <> "" AndAlso PlanAnsatSD = "" Then
            Return ""
        End If
        If PlanAnsat.Trim(",").ToString = "" Then
            Return ""
        End If

        Dim plustidPeriods As List(Of PlustidPeriod) = ParsePlustidPeriods(Plustid)
        Dim returnPlanAnsat As String = ""

        If PlanAnsatSD <> "" Then
            Dim LinjelistePlanAnsat() As String = PlanAnsat.Trim(",").Split(",")
            Dim LinjelistePlanAnsatSD() As String = PlanAnsatSD.Trim(",").Split(",")

            For i As Integer = 0 To LinjelistePlanAnsatSD.Length - 1
                Dim linjePlanAnsatSD() As String = LinjelistePlanAnsatSD(i).Split("|")
                Dim SHFlag As String
                SHFlag = 3
                If InStr(linjePlanAnsatSD(4), "33306") > 0 Then SHFlag = 1
                If InStr(linjePlanAnsatSD(4), "33305") > 0 Then SHFlag = 1
                If InStr(linjePlanAnsatSD(4), "33304") > 0 Then SHFlag = 2
                If InStr(linjePlanAnsatSD(4), "32204") > 0 Then SHFlag = 2
                If InStr(linjePlanAnsatSD(4), "33217") > 0 Then SHFlag = 3

                For m As Integer = 0 To LinjelistePlanAnsat.Length - 1
                    Dim linjepanr() As String = LinjelistePlanAnsat(m).Split("|")

                    If LinjelistePlanAnsat(m).Trim <> "" AndAlso linjepanr.Length > 4 Then
                        ' Padding matches GetPlanAnsatFromPlanAnsatSDOld: 5 to 9 fields become 10
                        ' with "M" last. The longer line is written back into the array, so later
                        ' SD records see it already padded.
                        If linjepanr.Length <= 9 Then
                            If linjepanr.Length = 5 Then
                                LinjelistePlanAnsat(m) += "|"
                            End If
                            If linjepanr.Length <= 6 Then
                                LinjelistePlanAnsat(m) += "|"
                            End If
                            If linjepanr.Length <= 7 Then
                                LinjelistePlanAnsat(m) += "|"
                            End If
                            If linjepanr.Length <= 8 Then
                                LinjelistePlanAnsat(m) += "|"
                            End If
                            If linjepanr.Length <= 9 Then
                                LinjelistePlanAnsat(m) += "|M"
                            End If
                            linjepanr = LinjelistePlanAnsat(m).Split("|")
                        End If

                        linjepanr(8) = SHFlag

                        If linjePlanAnsatSD(6) = "01" Then
                            linjepanr(6) = "2"
                        Else
                            linjepanr(6) = "1"
                        End If

                        ' Compute the effective intersection of this PlanAnsat record
                        ' with this Tj segment (empty effStart => no overlap, skip).
                        Dim effStart As String = ""
                        Dim effEnd As String = ""

                        If Plannr = linjepanr(0) AndAlso linjePlanAnsatSD(0) >= linjepanr(1) _
                                AndAlso linjePlanAnsatSD(1) <= linjepanr(2) Then
                            ' Tj inside record
                            effStart = linjePlanAnsatSD(0)
                            effEnd = linjePlanAnsatSD(1)
                        ElseIf Plannr = linjepanr(0) AndAlso linjePlanAnsatSD(0) >= linjepanr(1) _
                                AndAlso linjePlanAnsatSD(0) <= linjepanr(2) _
                                AndAlso linjePlanAnsatSD(1) > linjepanr(2) Then
                            ' Tj start inside record, end past record
                            effStart = linjePlanAnsatSD(0)
                            effEnd = linjepanr(2)
                        ElseIf Plannr = linjepanr(0) AndAlso linjePlanAnsatSD(0) < linjepanr(1) _
                                AndAlso linjePlanAnsatSD(1) <= linjepanr(2) _
                                AndAlso linjePlanAnsatSD(1) >= linjepanr(1) Then
                            ' Tj end inside record, start before record
                            effStart = linjepanr(1)
                            effEnd = linjePlanAnsatSD(1)
                        ElseIf Plannr = linjepanr(0) AndAlso linjePlanAnsatSD(0) < linjepanr(1) _
                                AndAlso linjePlanAnsatSD(1) > linjepanr(2) Then
                            ' Record fully inside Tj segment
                            effStart = linjepanr(1)
                            effEnd = linjepanr(2)
                        End If

                        If effStart <> "" AndAlso effEnd <> "" Then
                            ' Same d.dddd formatting as the older function; SD field 3 needs at
                            ' least five characters.
                            Dim tjGradStr As String = linjePlanAnsatSD(3).Substring(0, 1) & "." &
                                linjePlanAnsatSD(3).Substring(1, 4)

                            ' Plustid splitting only applies when the Tj value is the base value "10000"
                            ' and there are plustid periods; otherwise the record passes through unchanged.
                            If linjePlanAnsatSD(3) <> "10000" OrElse plustidPeriods.Count = 0 Then
                                returnPlanAnsat += "," & EmitAnsatRecord(Plannr, effStart, effEnd,
                                    linjepanr(3), linjePlanAnsatSD(2), tjGradStr, linjepanr(6), linjepanr(7),
                                    linjepanr(8), linjepanr(9), linjePlanAnsatSD(6), TopInst, Inst, AfdCode)
                            Else
                                ' Fold plustid percentage into the grad value
                                Dim splitSegments As List(Of DateSegment)
                                ' effStart and effEnd hold 8-digit date strings here, so CInt
                                ' gives the yyyyMMdd integers SplitAtPlustidBoundaries expects.
                                splitSegments = SplitAtPlustidBoundaries(CInt(effStart), CInt(effEnd), plustidPeriods)
                                For Each split As DateSegment In splitSegments
                                    Dim gradStr As String
                                    If split.PlustidPercentage = 0 Then
                                        gradStr = tjGradStr
                                    Else
                                        ' Example: 12.5% gives 10000 + 1250 = 11250, formatted
                                        ' "1.1250". Substring(1) keeps all remaining digits, so
                                        ' 100% gives "2.0000". Pieces at 0 keep tjGradStr,
                                        ' "1.0000".
                                        Dim tjGradVal As Integer = 10000 + CInt(split.PlustidPercentage * 100)
                                        gradStr = tjGradVal.ToString().Substring(0, 1) & "." &
                                                  tjGradVal.ToString().Substring(1)
                                    End If
                                    returnPlanAnsat += "," & EmitAnsatRecord(Plannr,
                                        split.StartDate.ToString(), split.EndDate.ToString(), linjepanr(3),
                                        linjePlanAnsatSD(2), gradStr, linjepanr(6), linjepanr(7),
                                        linjepanr(8), linjepanr(9), linjePlanAnsatSD(6), TopInst, Inst, AfdCode)
                                Next
                            End If
                        End If
                    End If
                Next
            Next
        Else
            returnPlanAnsat = PlanAnsat
        End If

        Return returnPlanAnsat.Trim(",")
    End Function

    ''' <summary>
    ''' Produces seven comma-separated four-field entries for dato and the six following days, each
    ''' defaulting to "0|0|0|M". It builds the clipped records through
    ''' GetPlanAnsatFromPlanAnsatSD_Plustid from the user's SD, institution and plustid data. For
    ''' every day inside a record's range for Plan that one SD record also covers, it sets field 0
    ''' to "1" and copies the record's flag, "Tj: ..." text and field 9.
    ''' </summary>
    Function Ansat_Vikar_7_dage(ByVal dato As DateTime, Ansat As String, Plan As String, One_user As SingleUser)


        If Ansat Is Nothing OrElse Ansat.ToString = "" Then
            ' With no plan data all seven days get the default entry.
            Return "0|0|0|M,0|0|0|M,0|0|0|M,0|0|0|M,0|0|0|M,0|0|0|M,0|0|0|M"
        End If

        Dim Found As Integer = 0
        ' Seven rows for day offsets 0 to 6 by four columns, since VB array bounds are inclusive.
        Dim Days(6, 3) As String
        Dim DateCount As Integer
        For DateCount = 0 To 7 - 1
            Days(DateCount, 0) = "0"
            Days(DateCount, 1) = "0"
            Days(DateCount, 2) = "0"
            Days(DateCount, 3) = "M"
        Next

        For Each Linje As String In GetPlanAnsatFromPlanAnsatSD_Plustid(Plan, Ansat.ToString(), One_user.PlanAnsatSD.ToString(), One_user.TopInst.ToString(), One_user.Inst.ToString(), One_user.AfsCode.ToString(), One_user.Plustid.ToString()).Split(",")
            Dim lin() As String = Linje.Split("|")
            ' CInt(Plan).ToString drops leading zeros, so Plan "0042" matches records whose plan
            ' number is "42".
            If lin(0).ToString() = CInt(Plan).ToString() Then
                For DateCount = 0 To 7 - 1
                    ' This asks whether a single SD record covers that one day; with no SD data
                    ' for the user it is always True.
                    Dim ss As Boolean = AnsatSDTjek(DatoHelper.datotodate(dato.AddDays(DateCount).ToShortDateString()), DatoHelper.datotodate(dato.AddDays(DateCount).ToShortDateString()), One_user.PlanAnsatSD.ToString())
                    If DatoHelper.datotodate(dato.AddDays(DateCount).ToShortDateString()) >= lin(1) Then
                        If DatoHelper.datotodate(dato.AddDays(DateCount).ToShortDateString()) <= lin(2) Then
                            ' Entries are only overwritten, never reset. When several records
                            ' cover a day, the later record's values stand, and a column the later
                            ' record leaves alone keeps the earlier value.
                            If ss Then
                                Days(DateCount, 0) = "1"
                                If lin(3) = "1" Then Days(DateCount, 1) = "1"
                                ' Records built from SD data always start field 4 with "Tj: ", so
                                ' they pass this test. It matters for raw PlanAnsat lines, which
                                ' pass through when there is no SD data.
                                If lin(4).Length > 2 Then Days(DateCount, 2) = lin(4)
                                ' Field 9 is the value padded to "M" when the plan record had
                                ' fewer than 10 fields.
                                If lin.Length >= 10 Then Days(DateCount, 3) = lin(9)
                            End If
                        End If
                    End If

                Next


            End If

        Next


        Dim ReturnStr As String = ""
        For DateCount = 0 To 7 - 1
            ReturnStr += Days(DateCount, 0) & "|" & Days(DateCount, 1) & "|" & Days(DateCount, 2) & "|" & Days(DateCount, 3) & ","
        Next
        ' Removes the trailing comma; the string is never empty here because seven entries were
        ' appended.
        ReturnStr = ReturnStr.Substring(0, ReturnStr.Length - 1)

        Return ReturnStr



    End Function

    ''' <summary>
    ''' dato is a comma list of lines whose field 0 is a plan number and field 2 an end date.
    ''' Returns "Ja" when the first line for Plan ending on or after today plus AdddaysFromToday is
    ''' matched by SD data reaching that date too, otherwise "Nej". Lines for Plan that already
    ''' ended are passed over, but the first line that qualifies stops the search either way.
    ''' </summary>
    Public Function Ansat_I_Fremtid(Plan As String, ByVal dato As String, Optional AnsatSD As String = "", Optional AdddaysFromToday As Integer = 0)

        If dato Is Nothing Then
            Return "Nej"
        End If
        Dim ReturnVal As String = "Nej"
        Dim DatoListe() As String = dato.Split(",")
        For DatoCount As Integer = 0 To DatoListe.Count - 1

            Dim Linie() As String = DatoListe(DatoCount).Split("|")
            ' Lines without a "|" are skipped.
            If Linie.Count > 1 Then
                If Linie(0) = Plan Then
                    Dim FromDate As DateTime = DateTime.Now
                    FromDate = FromDate.AddDays(AdddaysFromToday)

                    If DatoHelper.datotodate(FromDate.ToShortDateString()) <= Linie(2) Then
                        ' The SD check is made against the same offset date.
                        If Not AnsatSDTjek_I_Fremtiden(AnsatSD, AdddaysFromToday) Then
                            ' A failing SD check ends the search with "Nej" instead of trying
                            ' later lines.
                            Exit For
                        Else
                            ReturnVal = "Ja"
                            Exit For
                        End If

                    End If


                End If
            End If

        Next
        Return ReturnVal
    End Function

    ''' <summary>
    ''' True when one SD employment record ("from|to|..." entries, "," between) covers dateFrom to
    ''' DateTo, or when there is no SD data.
    ''' </summary>
    Function AnsatSDTjek(ByVal dateFrom As Integer, ByVal DateTo As Integer, ByVal AnsatSD As String) As Boolean
        ' Nothing, empty or commas-only input counts as covered.
        If AnsatSD Is Nothing OrElse AnsatSD.Trim(",") = "" Then Return True
        For Each Linje As String In AnsatSD.Trim(",").Split(",")
            Dim l() As String = Linje.Split("|")
            ' Val reads the leading number and gives 0 for text without one. The range must fall
            ' within one record: with records 20240101|20240131 and 20240201|20240229, 20240125 to
            ' 20240205 yields False even though the two together cover it.
            If l.Length > 1 AndAlso Val(l(0)) <= dateFrom AndAlso Val(l(1)) >= DateTo Then Return True
        Next
        Return False
    End Function
End Module
