' Prices shift supplements for one day of work entries and returns the result as hours.
' CountSDnormHour parses a pipe-separated string of from-time, to-time and code triples. It looks
' up each code's salary-sort rows with FindFactorV2 and hands the entry's period and the rule
' number and factor from the row's caf(0,…) term to GetBeregningrule. GetBeregningrule applies a
' shift-add rule and returns hours. Rule state lives in a dictionary created per CountSDnormHour
' call, so minimums, sessions and add-once rules carry across the entries of one call only.
' Find_Salarysort_Overenskomst builds a sorted row array for an agreement and the ancestor chain
' found by GetAgreementsIDs.
Imports System.Globalization
Imports System.Text

Module NormClassSD
    ''' <summary>
    ''' Returns the supplement total in thousandths of an hour as a Long boxed in Object. It returns
    ''' -1 when no salary rows are given and 0 when parsing the entry string throws. For each entry
    ''' with 4-digit numeric times, the first salary row that passes the linkage and period checks
    ''' ends the row search, and a priced row adds its hours times 1000.
    ''' </summary>
    Public Function CountSDnormHour(ByVal KoderAlle_ As String, ByVal SD_SallarySort() As DataRow, ByVal Dat As Integer, ByVal Oldtimer As Long, ByVal NormDec As Decimal, ByVal OverenskomstSD As String, Optional ByVal sallaryIndex As Dictionary(Of String, List(Of DataRow)) = Nothing) As Object

        ' -1 marks a missing row array, kept apart from the 0 returned on a parse failure.
        If SD_SallarySort Is Nothing Then
            Return -1
        End If

        ' Per-call copies of shift-add rule rows, keyed by rule number. GetBeregningrule keeps its
        ' add-once, session and add-from state in them, so later entries of this call see that
        ' state and a new call starts clean.
        Dim localShiftadd As Dictionary(Of String, DataRow) = New Dictionary(Of String, DataRow)
        Dim normHourSum As Long = 0

        ' Fields 0 and 1 are skipped; from index 2 each triple is from time, to time and code. For
        ' example "x|y|2200|0600|C" gives one row with times 2200 and 0600 and the code SplitCode1
        ' takes from "C".
        Dim Koder() As String = KoderAlle_.Split("|")
        ' One row per triple: column 0 holds the from time, column 1 the normalized to time,
        ' column 2 the code.
        Dim Time(((Koder.Length - 2) / 3) - 1, 2) As Object
        Try
            ' With fewer than five fields no row is filled, so nothing is summed.
            If Koder.Length >= 5 Then
                For X As Integer = 2 To Koder.Length - 1 Step 3
                    Time((X - 2) \ 3, 0) = Koder(X)
                    ' "000" is widened to four digits so it passes the length-4 check below as
                    ' midnight.
                    If Koder(X + 1) = "000" Then
                        Koder(X + 1) = "0000"
                    End If

                    ' A to time containing "T" is replaced by what Ttime returns for this from
                    ' time and NormDec; the entry is priced only if that result is four numeric
                    ' characters.
                    If InStr(Koder(X + 1), "T") > 0 Then
                        Koder(X + 1) = Ttime(Koder(X), Koder(X + 1), NormDec)
                    End If
                    ' End-of-day midnight is stored as "0000"; the from >= to test later moves
                    ' such an end to the next day.
                    If Koder(X + 1) = "2400" Then
                        Koder(X + 1) = "0000"
                    End If
                    Time((X - 2) \ 3, 1) = Koder(X + 1)
                    Time((X - 2) \ 3, 2) = SplitCode1(Koder(X + 2), "Kode")
                Next
            End If
        Catch ex As Exception
            ' Any failure while parsing, such as a last triple with too few fields, gives 0
            ' instead of a partial sum.
            CountSDnormHour = 0
            Exit Function
        End Try

        ' Comma-wrapped list of codes already processed, such as ",A,B,". A row whose POSTFIX
        ' names a code in this list is tied to that earlier entry's period.
        Dim BrugteKoder As String = ","
        ' kodeIndex is also advanced inside the loop, to skip an entry that was consumed as the
        ' follow-on of the current one.
        For kodeIndex As Double = 0 To (Time.Length / 3) - 1

            ' Entries whose times are not four numeric characters are neither priced nor recorded
            ' in BrugteKoder.
            If IsNumeric(Time(kodeIndex, 0)) AndAlso IsNumeric(Time(kodeIndex, 1)) AndAlso Time(kodeIndex, 0).ToString.Length = 4 AndAlso Time(kodeIndex, 1).ToString.Length = 4 Then
                ' Candidate rows for the code, in the order of SD_SallarySort or of the index
                ' list. The loop below stops at the first row that passes its period check.
                Dim SallaryRow As DataSet = FindFactorV2(Time(kodeIndex, 2).ToString.ToUpper(), SD_SallarySort, Dat, False, sallaryIndex)

                Dim sallaryrowNext As DataSet = Nothing
                ' A following entry whose from time is 000, 777 or 888 is a follow-on of this one.
                ' Its rows may supply the rule number used here, and the outer loop skips it. Its
                ' from time was not widened, so "000" still matches here.
                If (Time.Length / 3) - 1 >= (kodeIndex + 1) AndAlso InStr(",000,777,888,", "," & Time((kodeIndex + 1), 0) & ",") > 0 Then
                    sallaryrowNext = FindFactorV2(Time((kodeIndex + 1), 2), SD_SallarySort, Dat, True, sallaryIndex)
                End If


                Dim postFixValue As String = ""

                If SallaryRow.Tables(0).Rows.Count >= 1 Then
                    For Sallary_Index As Integer = 0 To SallaryRow.Tables(0).Rows.Count - 1

                        Dim AgreementId As String = SallaryRow.Tables(0).Rows(Sallary_Index).Item("AGREEMENTID").ToString
                        Dim FACTORS As String = SallaryRow.Tables(0).Rows(Sallary_Index).Item("FACTORS")
                        ' MIN is stored with a "." separator and is converted after replacing it
                        ' with ",".
                        Dim MINIMUN As Decimal = SallaryRow.Tables(0).Rows(Sallary_Index).Item("MIN").ToString.Replace(".", ",")
                        Dim PREFIX As String = SallaryRow.Tables(0).Rows(Sallary_Index).Item("PREFIX")
                        postFixValue = SallaryRow.Tables(0).Rows(Sallary_Index).Item("POSTFIX")
                        Dim SALARYSORT As String = SallaryRow.Tables(0).Rows(Sallary_Index).Item("SALARYSORT")
                        Dim ValidForToday As Boolean = False

                        ' Equal from and to times set ValidForToday; with PREFIX 1, only such
                        ' entries can be priced (see the condition below).
                        If Time(kodeIndex, 0) = Time(kodeIndex, 1) Then
                            ValidForToday = True
                        End If
                        Dim SallaryEndTime As Date
                        Dim SallaryStartTime As Date
                        Dim isValid As Boolean = True

                        ' A row whose POSTFIX is not "¤2" applies only when the code it names was
                        ' already seen. "¤2" rows do not depend on earlier codes and keep default
                        ' window dates, so the window checks below do not reject them.
                        If postFixValue <> "¤2" AndAlso InStr(BrugteKoder, "," & postFixValue & ",") = 0 Then
                            isValid = False
                        ElseIf InStr(BrugteKoder, "," & postFixValue & ",") > 0 Then
                            ' Searches back for the latest entry with the named code. Its from
                            ' time becomes SallaryEndTime and its to time SallaryStartTime, the
                            ' window this entry must start in. Example: an earlier 2200-0600 entry
                            ' gives today 22:00 to tomorrow 06:00.
                            For beforeIndex As Double = kodeIndex To 0 Step -1
                                If postFixValue = Time(beforeIndex, 2) Then
                                    SallaryEndTime = Date.Now.ToShortDateString & " " & Time(beforeIndex, 0).ToString.Substring(0, 2) & ":" & Time(beforeIndex, 0).ToString.Substring(2, 2) & ":00"
                                    If Not Time(kodeIndex, 1) = "2400" Then
                                        SallaryStartTime = Date.Now.ToShortDateString & " " & Time(beforeIndex, 1).ToString.Substring(0, 2) & ":" & Time(beforeIndex, 1).ToString.Substring(2, 2) & ":00"
                                    Else
                                        SallaryStartTime = Date.Now.ToShortDateString & " 00:00:00"
                                        SallaryStartTime = SallaryStartTime.AddDays(1)
                                    End If

                                    ' An earlier entry that crosses midnight (from >= to, compared
                                    ' as 4-digit strings) ends on the next day.
                                    If Time(beforeIndex, 0) >= Time(beforeIndex, 1) Then
                                        SallaryStartTime = SallaryStartTime.AddDays(1)
                                    End If
                                    Exit For
                                End If
                            Next
                        End If

                        ' Factors from the follow-on entry's rows: the FACTORS of its "¤2" row, or
                        ' ",0," when it has none. A follow-on code with no rows clears FACTORS, so
                        ' this row has no caf term to price.
                        Dim MasterFOrAndSplitsallaryByDefault As String = ""
                        If isValid = True AndAlso Not sallaryrowNext Is Nothing Then
                            If sallaryrowNext.Tables(0).Rows.Count = 0 Then
                                FACTORS = ""
                            ElseIf sallaryrowNext.Tables(0).Rows.Count = 1 Then
                                If sallaryrowNext.Tables(0).Rows(0).Item("POSTFIX") = "¤2" Then
                                    MasterFOrAndSplitsallaryByDefault = sallaryrowNext.Tables(0).Rows(0).Item("FACTORS")
                                Else
                                    MasterFOrAndSplitsallaryByDefault = ",0,"
                                End If
                            Else
                                ' With several follow-on rows, the last "¤2" row wins.
                                For splitindex As Integer = 0 To sallaryrowNext.Tables(0).Rows.Count - 1
                                    If sallaryrowNext.Tables(0).Rows(splitindex).Item("POSTFIX") = "¤2" Then
                                        MasterFOrAndSplitsallaryByDefault = sallaryrowNext.Tables(0).Rows(splitindex).Item("FACTORS")
                                    End If
                                Next

                                If MasterFOrAndSplitsallaryByDefault = "" Then
                                    MasterFOrAndSplitsallaryByDefault = ",0,"
                                End If
                            End If
                        End If
                        ' A row is priced when it is valid and tied to an earlier code, or valid
                        ' with a caf(0, term and PREFIX other than 1, or a PREFIX 1 row with a
                        ' caf(0, term whose entry has equal from and to times.
                        If (isValid = True AndAlso postFixValue <> "¤2") OrElse (isValid = True AndAlso InStr(FACTORS, "caf(0,") > 0 AndAlso PREFIX <> 1) OrElse (PREFIX = 1 AndAlso ValidForToday <> False AndAlso FACTORS.IndexOf("caf(0,") > -1) Then

                            ' Stays "-1" when FACTORS has no caf(0, term. That skips pricing, but
                            ' a period-valid row still ends the row search.
                            Dim Polffix As String = "-1"
                            Dim CafPartFirst() As String
                            If FACTORS.IndexOf("caf(0,") > -1 Then
                                Dim cafIndex As Integer = FACTORS.IndexOf("caf(0,")
                                Dim cafIndex_End As Integer = FACTORS.IndexOf(")", cafIndex)
                                ' "caf(0,10000,1)" splits to 0, 10000, 1: element 1 is the rule
                                ' number, and element 2 is the factor kept in Polffix.
                                CafPartFirst = FACTORS.Substring(cafIndex, (cafIndex_End - cafIndex) + 1).Replace("caf(", "").Trim(")").Split(",")
                                Polffix = CafPartFirst(2)

                                ' A follow-on entry overrides the rule number. Its caf term
                                ' replaces CafPartFirst; without one, CafPartFirst becomes "",
                                ' "0", "", so rule "0" is looked up. Polffix still comes from this
                                ' row.
                                If MasterFOrAndSplitsallaryByDefault.Trim("[").Trim("]") <> "" Then
                                    cafIndex = MasterFOrAndSplitsallaryByDefault.IndexOf("caf(0,")
                                    If cafIndex > -1 Then
                                        cafIndex_End = MasterFOrAndSplitsallaryByDefault.IndexOf(")", cafIndex)
                                        CafPartFirst = MasterFOrAndSplitsallaryByDefault.Substring(cafIndex, (cafIndex_End - cafIndex) + 1).Replace("caf(", "").Trim(")").Split(",")
                                        If InStr(CafPartFirst(2), "-") > 0 Then
                                            CafPartFirst(2) = 0
                                        End If
                                    Else
                                        CafPartFirst = ",0,".Split(",")
                                    End If
                                End If
                            End If

                            Dim FromTimeDate As Date
                            ' Entry times are laid on today's date so they compare with the window
                            ' dates built the same way.
                            FromTimeDate = Date.Now.ToShortDateString & " " & Time(kodeIndex, 0).ToString.Substring(0, 2) & ":" & Time(kodeIndex, 0).ToString.Substring(2, 2) & ":00"
                            Dim ToTimeDate As Date

                            If Not Time(kodeIndex, 1) = "2400" Then
                                ToTimeDate = Date.Now.ToShortDateString & " " & Time(kodeIndex, 1).ToString.Substring(0, 2) & ":" & Time(kodeIndex, 1).ToString.Substring(2, 2) & ":00"
                            Else
                                ToTimeDate = Date.Now.ToShortDateString & " 00:00:00"
                                ToTimeDate = ToTimeDate.AddDays(1)
                            End If

                            ' A to time not after the from time means the entry crosses midnight.
                            ' For example, 2200-0600 runs until 06:00 tomorrow, and 0000-0000
                            ' covers a full 24 hours.
                            If Time(kodeIndex, 0) >= Time(kodeIndex, 1) Then
                                ToTimeDate = ToTimeDate.AddDays(1)
                            End If

                            ' An entry starting before the linked window's start is taken to
                            ' belong to the next day. For example, 0100-0300 after a 2200-0600
                            ' entry moves to tomorrow 01:00-03:00 and so falls inside the window.
                            If FromTimeDate < SallaryEndTime Then
                                FromTimeDate = FromTimeDate.AddDays(1)
                                ToTimeDate = ToTimeDate.AddDays(1)
                            End If

                            Dim isTimePeriodValid As Boolean = True
                            ' Linked rows require the entry to start within [earlier from, earlier
                            ' to); "¤2" rows always pass.
                            If postFixValue <> "¤2" Then
                                If FromTimeDate < SallaryEndTime OrElse FromTimeDate >= SallaryStartTime Then
                                    isTimePeriodValid = False
                                End If
                            End If

                            Dim beregn As Decimal = 0
                            If isTimePeriodValid AndAlso Polffix <> "-1" Then
                                Dim Rulenr As Integer = CafPartFirst(1)
                                beregn = GetBeregningrule(MINIMUN, FromTimeDate, ToTimeDate, Rulenr, Polffix, NormDec, OverenskomstSD, localShiftadd)
                                ' Hours are kept as thousandths and converted to Long on the add,
                                ' so 7.5 hours adds 7500.
                                normHourSum += (beregn * 1000)
                            End If


                            ' The first period-valid row ends the search, even when it had no caf
                            ' term to price.
                            If isTimePeriodValid Then
                                Exit For
                            End If

                        End If
                    Next
                End If
                ' Records this entry's code unless the last examined row's POSTFIX is numeric.
                ' With no rows, postFixValue is empty and the code is recorded. Replacing ",,"
                ' keeps a single comma between codes.
                If Not IsNumeric(postFixValue) Then

                    BrugteKoder = BrugteKoder + ("," & Time(kodeIndex, 2) & ",")
                    BrugteKoder = BrugteKoder.Replace(",,", ",")
                End If

            End If
            ' Skips the follow-on entry already used for its factors; together with the loop step,
            ' this advances by two.
            If (Time.Length / 3) - 1 >= (kodeIndex + 1) AndAlso InStr(",000,777,888,", "," & Time(kodeIndex + 1, 0) & ",") > 0 Then
                kodeIndex += 1
            End If
        Next
        Return normHourSum

    End Function

    ''' <summary>
    ''' Returns the hours a shift-add rule pays for one entry. The state columns NorneTixAddTime,
    ''' NorneTixSession and NorneTixOnlyAddFromTime live in the per-call row held by localShiftadd, so
    ''' later entries see what earlier ones used. Unknown rule numbers pay 0.
    ''' </summary>
    Private Function GetBeregningrule(ByVal Min As Decimal, ByVal StartTime As Date, ByVal EndTime As Date, ByVal Rulenr As String, ByVal DecShift As String, ByVal NormDec As Decimal, ByVal OverenskomstSD As String, localShiftadd As Dictionary(Of String, DataRow)) As Decimal
        Dim DecShiftD As Decimal
        ' The factor is parsed with the invariant culture first. Otherwise a "." is swapped for
        ' "," and the string is converted with the current culture.
        If Not Decimal.TryParse(DecShift, NumberStyles.Any, CultureInfo.InvariantCulture, DecShiftD) Then
            DecShiftD = DecShift.Replace(".", ",")
        End If
        ' Rule 10000 with no minimum pays the plain span times the factor: 22:00 to 06:00 with
        ' factor 1 gives 8. It needs no shift-add row and keeps no state; FindFactorV2's code
        ' "100" row uses this rule.
        If Rulenr = "10000" AndAlso Min = 0 Then
            Dim spanBerglet As TimeSpan = EndTime - StartTime
            Return CDec(spanBerglet.TotalHours) * DecShiftD
        End If

        Dim ShiftaddTimelistRow As DataRow = Nothing
        ' The first use of a rule in this call copies its row from ParameterGrouddata.ShiftaddById
        ' into a new detached row. State written below therefore stays off the shared row.
        If Not localShiftadd.TryGetValue(Rulenr, ShiftaddTimelistRow) Then
            Dim shiftaddRow As DataRow = Nothing
            If Not ParameterGrouddata.ShiftaddById.TryGetValue(Rulenr, shiftaddRow) Then
                Return 0
            End If

            ShiftaddTimelistRow = shiftaddRow.Table.NewRow
            ShiftaddTimelistRow.ItemArray = shiftaddRow.ItemArray.Clone
            localShiftadd.Add(Rulenr, ShiftaddTimelistRow)
        End If

        With ShiftaddTimelistRow
            Dim SHIFTADDTIMELIST As Object = .Item("SHIFTADDTIMELIST")
            Dim SHIFTADDCONDITION As Object = .Item("SHIFTADDCONDITION")
            Dim TIMEUNIT As Object = .Item("TIMEUNIT")
            Dim ADDSTART As Object = .Item("ADDSTART")
            Dim ADDMIN As Object = .Item("ADDMIN")
            Dim ADDMAX As Object = .Item("ADDMAX")
            Dim TOTALDUTYACTPART As Object = .Item("TOTALDUTYACTPART")
            Dim ADDONCE As Object = .Item("ADDONCE")
            Dim ADDFIXED As Object = .Item("ADDFIXED")
            Dim PDCDELETED As Object = .Item("PDCDELETED")
            Dim PDCLASTTRANS As Object = .Item("PDCLASTTRANS")
            Dim PDCSESSION As Object = .Item("PDCSESSION")
            Dim Beregn As Decimal = 0
            ' Only this whole-day time list is priced; any other list returns 0.
            If SHIFTADDTIMELIST = "[aptc(0,1440,condnone)]" Then
                Dim FromTime As Date

                ' NorneTixOnlyAddFromTime is the moment up to which earlier entries of this rule
                ' already counted, through their minimum session or rounding. A start before it is
                ' clipped up to it. An entry ending 10 or more hours before that moment is instead
                ' taken as the next day and moved forward.
                If .Item("NorneTixOnlyAddFromTime").ToString <> "" AndAlso StartTime < .Item("NorneTixOnlyAddFromTime") Then
                    FromTime = .Item("NorneTixOnlyAddFromTime")
                    Dim checkDate As TimeSpan = EndTime.Subtract(FromTime)

                    If checkDate.TotalHours <= -10 Then
                        StartTime = StartTime.AddDays(1)
                        EndTime = EndTime.AddDays(1)
                    Else
                        StartTime = FromTime
                    End If

                End If
                Dim Between As TimeSpan = EndTime.Subtract(StartTime)
                ' An entry fully covered by earlier ones pays nothing.
                If Between.TotalHours <= 0 Then
                    Return 0
                End If

                ' ADDFIXED picks the base. 0 gives hours times the factor, 1 gives ADDMIN, and 2
                ' gives the factor times NormDec. For 2, the factor alone is used when the
                ' agreement label starts with one of the comma-separated prefixes in
                ' NeskrivOverenskomst1til081.
                If ADDFIXED = 0 Then
                    Beregn = CDec(Between.TotalHours) * DecShiftD
                End If
                If ADDFIXED = 1 Then
                    Beregn = ADDMIN
                End If

                If ADDFIXED = 2 Then
                    Beregn = DecShiftD * NormDec
                    Dim OvArray() As String = ParameterGrouddata.NeskrivOverenskomst1til081.Trim(",").Split(",")
                    For Each Ov As String In OvArray
                        If Ov <> "" AndAlso OverenskomstSD.StartsWith(Ov) Then
                            Beregn = DecShiftD * 1
                            Exit For
                        End If
                    Next

                End If

                ' Add-once rules pay on the first entry of the call that reaches them; later
                ' entries get 0.
                If ADDONCE = 1 Then

                    If Not .Item("NorneTixAddTime").ToString = "" AndAlso .Item("NorneTixAddTime") = 1 Then
                        Beregn = 0
                    Else
                        .Item("NorneTixAddTime") = 1
                    End If

                End If
                ' Until a session is recorded, a result below Min times the factor or below ADDMIN
                ' is replaced by Min times the factor when Min exceeds ADDMIN, otherwise by
                ' ADDMIN. For ADDONCE 1 rules the flag set just above already reads 1 here, so
                ' only the Min branch applies to them.
                If ((Min * DecShiftD) > Beregn AndAlso .Item("NorneTixSession").ToString = "") OrElse (ADDMIN > Beregn AndAlso .Item("NorneTixSession").ToString = "") Then
                    If Min > ADDMIN Then
                        Beregn = Min * DecShiftD
                    ElseIf Not (.Item("NorneTixAddTime").ToString = "1" AndAlso ADDONCE = 1) Then
                        Beregn = ADDMIN
                    End If
                    'Session
                    Dim TimeDiff As Integer = ((Int(Beregn) * 60) + ((Beregn - Int(Beregn)) * 60))

                    Dim SessionTime As Date = StartTime.AddMinutes(TimeDiff)
                    .Item("NorneTixSession") = TimeDiff

                    ' The add-from moment only ever moves later.
                    If .Item("NorneTixOnlyAddFromTime").ToString = "" OrElse .Item("NorneTixOnlyAddFromTime") < SessionTime Then
                        .Item("NorneTixOnlyAddFromTime") = SessionTime
                    End If
                End If
                ' A TIMEUNIT above 1 rounds the fractional part up to whole TIMEUNIT minutes and
                ' pushes the add-from moment past the padded end. Example with TIMEUNIT 30 and
                ' 2.25 hours: RestMinuts is 15, rests is 15, the result is 2.5, and the add-from
                ' time is EndTime plus 15 minutes.
                If CInt(TIMEUNIT) > 1 Then
                    Dim RestMinuts As Integer = (FormatNumber((Beregn - Int(Beregn)) / 100 * 60, 2) * 100)
                    Dim rests As Decimal = 0
                    Dim valueI As Integer = Int(CDec(RestMinuts / TIMEUNIT)) * TIMEUNIT
                    If valueI < RestMinuts Then
                        rests = (valueI + TIMEUNIT) - RestMinuts
                    End If
                    Beregn += rests / 60

                    Dim AddFromTime As Date = EndTime.AddMinutes(rests)

                    If .Item("NorneTixOnlyAddFromTime").ToString = "" OrElse .Item("NorneTixOnlyAddFromTime") < AddFromTime Then
                        .Item("NorneTixOnlyAddFromTime") = AddFromTime
                    End If

                End If

            End If

            Return Beregn
        End With
    End Function


    ''' <summary>
    ''' Resets the three state columns on each row of ParameterGrouddata.Shiftadd_def that has any
    ''' of them set, leaving AddTime 0 and the other two empty.
    ''' </summary>
    Private Sub dsShiftadd_def_Clear()
        Dim rows() As DataRow = ParameterGrouddata.Shiftadd_def.Tables(0).Select("NorneTixAddTime <> '0' or NorneTixOnlyAddFromTime <> '' or NorneTixSession <> ''")
        If Not rows Is Nothing AndAlso rows.Length > 0 AndAlso Not rows(0) Is Nothing Then

            For R As Integer = 0 To rows.Length - 1
                rows(R).Item("NorneTixAddTime") = 0
                rows(R).Item("NorneTixOnlyAddFromTime") = ""
                rows(R).Item("NorneTixSession") = ""
            Next
        End If

    End Sub


    ''' <summary>
    ''' Returns a one-table DataSet of the salary-sort rows for Code that are valid at this time
    ''' tomorrow, with supplement factors appended, or an empty table when nothing matches. Passing
    ''' sallaryIndex limits the scan to that dictionary's list for the upper-cased code.
    ''' </summary>
    Public Function FindFactorV2(ByVal Code As String, ByVal SD_SallarySort() As DataRow, ByVal Dat As Integer, Optional ByVal OnlySallarySort As Boolean = False, Optional ByVal sallaryIndex As Dictionary(Of String, List(Of DataRow)) = Nothing) As DataSet
        Dim SallariDs As DataSet = New DataSet
        SallariDs.Tables.Add(New DataTable("Sallary"))
        SallariDs.Tables("Sallary").Columns.Add("AGREEMENTID")
        SallariDs.Tables("Sallary").Columns.Add("SALARYSORT")
        SallariDs.Tables("Sallary").Columns.Add("PREFIX")
        SallariDs.Tables("Sallary").Columns.Add("POSTFIX")
        SallariDs.Tables("Sallary").Columns.Add("ALLOWED")
        SallariDs.Tables("Sallary").Columns.Add("SALARYSORTTEXT")
        SallariDs.Tables("Sallary").Columns.Add("TIMESREQUIRED")
        SallariDs.Tables("Sallary").Columns.Add("LARTGRP")
        SallariDs.Tables("Sallary").Columns.Add("WORK")
        SallariDs.Tables("Sallary").Columns.Add("MIN")
        SallariDs.Tables("Sallary").Columns.Add("PDCSTART")
        SallariDs.Tables("Sallary").Columns.Add("FACTORS")
        SallariDs.Tables("Sallary").Columns.Add("VALIDITYSTART")
        SallariDs.Tables("Sallary").Columns.Add("VALIDITYEND")
        SallariDs.Tables("Sallary").Columns.Add("PDCDELETED")
        SallariDs.Tables("Sallary").Columns.Add("PDCLASTTRANS")
        SallariDs.Tables("Sallary").Columns.Add("PDCSESSION")
        SallariDs.Tables("Sallary").Columns.Add("SHIFTTYPEID")
        ' Code "100" needs no lookup. Its synthetic row's caf(0,10000,1) term pays plain hours
        ' times 1, and its "¤2" postfix makes it independent of earlier codes.
        If Code = "100" Then
            Dim RowSallary As DataRow = SallariDs.Tables("Sallary").NewRow
            RowSallary.Item("AGREEMENTID") = ""
            RowSallary.Item("SALARYSORT") = Code
            RowSallary.Item("FACTORS") = "caf(0,10000,1)"
            RowSallary.Item("MIN") = "0.00000"
            RowSallary.Item("PREFIX") = "0"
            RowSallary.Item("POSTFIX") = "¤2"
            SallariDs.Tables("Sallary").Rows.Add(RowSallary)
            Return SallariDs
        End If
        Dim RowDate As String = ""
        Dim DateOfDateint As Date = DatoHelper.datetodato(Dat, RowDate)

        Dim CalulateToDate As Date = Date.Now
        CalulateToDate = CalulateToDate.AddDays(1)

        ' Validity columns hold minutes since 0001-01-01; this compares against the current time
        ' tomorrow, not against the date in Dat.
        Dim toMin As TimeSpan = CalulateToDate.Subtract(Date.Parse("01-01-0001 00:00:00"))
        Dim maxLoops As IEnumerable(Of DataRow)

        If Not sallaryIndex Is Nothing Then
            If sallaryIndex Is Nothing OrElse Not sallaryIndex.ContainsKey(Code.ToUpper) Then
                Return SallariDs
            End If

            maxLoops = sallaryIndex(Code.ToUpper)
        Else
            maxLoops = SD_SallarySort
        End If

        For Each rowItem As DataRow In maxLoops
            ' The code match ignores case, and both validity bounds are inclusive.
            If rowItem.Item("SALARYSORT").ToString.ToUpper = Code.ToUpper AndAlso (toMin.TotalMinutes >= rowItem.Item("VALIDITYSTART") AndAlso toMin.TotalMinutes <= rowItem.Item("VALIDITYEND")) Then


                Dim RowSallary As DataRow = SallariDs.Tables("Sallary").NewRow
                Dim AgreementId As String = rowItem.Item("AGREEMENTID").ToString

                ' Copying starts at column 1, so AGREEMENTID is not copied into the result row;
                ' AgreementId keeps the source row's value for supplement matching.
                For CalsIndexF As Integer = 1 To SallariDs.Tables("Sallary").Columns.Count - 1
                    Dim ObjValue As String = rowItem.Item(SallariDs.Tables("Sallary").Columns(CalsIndexF).ColumnName).ToString

                    If SallariDs.Tables("Sallary").Columns(CalsIndexF).ColumnName = "AGREEMENTID" Then
                        AgreementId = ObjValue
                    End If

                    ' A value carrying clf(<id>, gets the FACTORS of each supplement row with that
                    ' SUPLLISTID and the same agreement appended after a comma. Validity is
                    ' checked on the salary row's own bounds, so "clf(7,…)" plus supplement
                    ' factors "caf(0,12,1)" becomes "clf(7,…),caf(0,12,1)".
                    If InStr(ObjValue, "clf(") > 0 OrElse OnlySallarySort Then
                        If ParameterGrouddata.Agreement_supl_def_Row.Length > 0 Then
                            For sallaryIndex2 As Integer = 0 To ParameterGrouddata.Agreement_supl_def_Row.Length - 1

                                Dim sallaryAgreementId As String = ParameterGrouddata.Agreement_supl_def_Row(sallaryIndex2).Item("AGREEMENTID")
                                Dim SUPLLISTID As Object = ParameterGrouddata.Agreement_supl_def_Row(sallaryIndex2).Item("SUPLLISTID")
                                Dim sallaryFactor As Object = ParameterGrouddata.Agreement_supl_def_Row(sallaryIndex2).Item("FACTORS")


                                CalulateToDate = Date.Now
                                CalulateToDate = CalulateToDate.AddDays(1)

                                Dim toMinSupl As TimeSpan = CalulateToDate.Subtract(Date.Parse("01-01-0001 00:00:00"))
                                If InStr(ObjValue, "clf(" & SUPLLISTID & ",") > 0 AndAlso sallaryAgreementId = AgreementId AndAlso (toMinSupl.TotalMinutes >= rowItem.Item("VALIDITYSTART") AndAlso toMinSupl.TotalMinutes <= rowItem.Item("VALIDITYEND")) Then

                                    ObjValue += "," & sallaryFactor
                                End If

                            Next
                        End If
                    End If
                    RowSallary.Item(SallariDs.Tables("Sallary").Columns(CalsIndexF).ColumnName) = ObjValue

                Next
                SallariDs.Tables("Sallary").Rows.Add(RowSallary)
                If Code = "100" Then
                    Return SallariDs
                End If
            End If
        Next

        Return SallariDs
    End Function

    ''' <summary>
    ''' Same lookup as FindFactorV2 without an index, always scanning the whole array and returning
    ''' every matching row in array order.
    ''' </summary>
    Public Function FindFactor(ByVal Code As String, ByVal SD_SallarySort() As DataRow, ByVal Dat As Integer, Optional ByVal OnlySallarySort As Boolean = False) As DataSet
        Dim SallariDs As DataSet = New DataSet
        SallariDs.Tables.Add(New DataTable("Sallary"))
        SallariDs.Tables("Sallary").Columns.Add("AGREEMENTID")
        SallariDs.Tables("Sallary").Columns.Add("SALARYSORT")
        SallariDs.Tables("Sallary").Columns.Add("PREFIX")
        SallariDs.Tables("Sallary").Columns.Add("POSTFIX")
        SallariDs.Tables("Sallary").Columns.Add("ALLOWED")
        SallariDs.Tables("Sallary").Columns.Add("SALARYSORTTEXT")
        SallariDs.Tables("Sallary").Columns.Add("TIMESREQUIRED")
        SallariDs.Tables("Sallary").Columns.Add("LARTGRP")
        SallariDs.Tables("Sallary").Columns.Add("WORK")
        SallariDs.Tables("Sallary").Columns.Add("MIN")
        SallariDs.Tables("Sallary").Columns.Add("PDCSTART")
        SallariDs.Tables("Sallary").Columns.Add("FACTORS")
        SallariDs.Tables("Sallary").Columns.Add("VALIDITYSTART")
        SallariDs.Tables("Sallary").Columns.Add("VALIDITYEND")
        SallariDs.Tables("Sallary").Columns.Add("PDCDELETED")
        SallariDs.Tables("Sallary").Columns.Add("PDCLASTTRANS")
        SallariDs.Tables("Sallary").Columns.Add("PDCSESSION")
        SallariDs.Tables("Sallary").Columns.Add("SHIFTTYPEID")
        If Code = "100" Then
            Dim RowSallary As DataRow = SallariDs.Tables("Sallary").NewRow
            RowSallary.Item("AGREEMENTID") = ""
            RowSallary.Item("SALARYSORT") = Code
            RowSallary.Item("FACTORS") = "caf(0,10000,1)"
            RowSallary.Item("MIN") = "0.00000"
            RowSallary.Item("PREFIX") = "0"
            RowSallary.Item("POSTFIX") = "¤2"
            SallariDs.Tables("Sallary").Rows.Add(RowSallary)
            Return SallariDs
        End If
        Dim RowDate As String = ""
        Dim DateOfDateint As Date = DatoHelper.datetodato(Dat, RowDate)

        Dim CalulateToDate As Date = Date.Now
        CalulateToDate = CalulateToDate.AddDays(1)

        Dim toMin As TimeSpan = CalulateToDate.Subtract(Date.Parse("01-01-0001 00:00:00"))

        For I As Integer = 0 To SD_SallarySort.Length - 1
            If SD_SallarySort(I).Item("SALARYSORT").ToString.ToUpper = Code.ToUpper AndAlso (toMin.TotalMinutes >= SD_SallarySort(I).Item("VALIDITYSTART") AndAlso toMin.TotalMinutes <= SD_SallarySort(I).Item("VALIDITYEND")) Then
                Dim RowSallary As DataRow = SallariDs.Tables("Sallary").NewRow
                Dim AgreementId As String = SD_SallarySort(I).Item("AGREEMENTID").ToString

                For CalsIndexF As Integer = 1 To SallariDs.Tables("Sallary").Columns.Count - 1
                    Dim ObjValue As String = SD_SallarySort(I).Item(SallariDs.Tables("Sallary").Columns(CalsIndexF).ColumnName).ToString

                    If SallariDs.Tables("Sallary").Columns(CalsIndexF).ColumnName = "AGREEMENTID" Then
                        AgreementId = ObjValue
                    End If

                    If InStr(ObjValue, "clf(") > 0 OrElse OnlySallarySort Then
                        If ParameterGrouddata.Agreement_supl_def_Row.Length > 0 Then
                            For sallaryIndex As Integer = 0 To ParameterGrouddata.Agreement_supl_def_Row.Length - 1

                                Dim sallaryAgreementId As String = ParameterGrouddata.Agreement_supl_def_Row(sallaryIndex).Item("AGREEMENTID")
                                Dim SUPLLISTID As Object = ParameterGrouddata.Agreement_supl_def_Row(sallaryIndex).Item("SUPLLISTID")
                                Dim sallaryFactor As Object = ParameterGrouddata.Agreement_supl_def_Row(sallaryIndex).Item("FACTORS")
                                Dim VALIDITYSTART As Object = ParameterGrouddata.Agreement_supl_def_Row(sallaryIndex).Item("VALIDITYSTART")
                                Dim VALIDITYEND As Object = ParameterGrouddata.Agreement_supl_def_Row(sallaryIndex).Item("VALIDITYEND")
                                Dim PDCDELETED As Object = ParameterGrouddata.Agreement_supl_def_Row(sallaryIndex).Item("PDCDELETED")

                                CalulateToDate = Date.Now
                                CalulateToDate = CalulateToDate.AddDays(1)
                                Dim toMinSupl As TimeSpan = CalulateToDate.Subtract(Date.Parse("01-01-0001 00:00:00"))
                                If InStr(ObjValue, "clf(" & SUPLLISTID & ",") > 0 AndAlso sallaryAgreementId = AgreementId AndAlso (toMinSupl.TotalMinutes >= SD_SallarySort(I).Item("VALIDITYSTART") AndAlso toMinSupl.TotalMinutes <= SD_SallarySort(I).Item("VALIDITYEND")) Then

                                    ObjValue += "," & sallaryFactor
                                End If

                            Next
                        End If
                    End If
                    RowSallary.Item(SallariDs.Tables("Sallary").Columns(CalsIndexF).ColumnName) = ObjValue

                Next
                SallariDs.Tables("Sallary").Rows.Add(RowSallary)
                If Code = "100" Then
                    Exit For
                End If
            End If
        Next

        Return SallariDs
    End Function

    ''' <summary>
    ''' Returns the agreement's id followed by up to 11 ancestor ids, separated by ";". For example,
    ''' "12;5;1" comes from a label whose agreement 12 has father 5, whose father is 1, whose father
    ''' is -1. An empty label, "0" or an unknown label gives "".
    ''' </summary>
    Public Function GetAgreementsIDs(ByVal OverenskomstSD As String) As String
        If OverenskomstSD = "" OrElse OverenskomstSD = "0" Then
            Return ""
        End If

        Dim agreementObj As DataRow = Nothing
        If Not ParameterGrouddata.AgreementByLabel.TryGetValue(OverenskomstSD, agreementObj) Then
            Return ""
        End If

        Dim sb As New StringBuilder
        sb.Append(agreementObj.Item("agreementId").ToString)
        Dim AGREEMENTFATHER As String = agreementObj.Item("AGREEMENTFATHER").ToString
        ' The walk stops at father -1, at an id missing from AgreementById, or after 11 steps,
        ' which also bounds a cyclic chain.
        For IntLoops As Integer = 0 To 10
            Dim fatherObj As DataRow = Nothing

            If AGREEMENTFATHER = "-1" OrElse Not ParameterGrouddata.AgreementById.TryGetValue(AGREEMENTFATHER, fatherObj) Then
                Exit For
            End If
            sb.Append(";")
            sb.Append(fatherObj.Item("agreementId").ToString)

            AGREEMENTFATHER = fatherObj.Item("AGREEMENTFATHER").ToString

        Next
        Return sb.ToString
    End Function
    ''' <summary>
    ''' Same chain walk, also returning in agreementLabel the agreement's own label and each
    ''' non-empty ancestor label, joined by "|".
    ''' </summary>
    Public Function GetAgreementsIDs(ByVal OverenskomstSD As String, ByRef agreementLabel As String) As String
        agreementLabel = ""
        If OverenskomstSD = "" OrElse OverenskomstSD = "0" Then
            Return ""
        End If

        Dim agreementObj As DataRow = Nothing
        If Not ParameterGrouddata.AgreementByLabel.TryGetValue(OverenskomstSD, agreementObj) Then
            Return ""
        End If

        Dim sb As New StringBuilder
        Dim sbname As New StringBuilder
        sb.Append(agreementObj.Item("agreementId").ToString)
        sbname.Append(agreementObj.Item("AGREEMENTLABEL").ToString)
        Dim AGREEMENTFATHER As String = agreementObj.Item("AGREEMENTFATHER").ToString
        For IntLoops As Integer = 0 To 10
            Dim fatherObj As DataRow = Nothing

            If AGREEMENTFATHER = "-1" OrElse Not ParameterGrouddata.AgreementById.TryGetValue(AGREEMENTFATHER, fatherObj) Then
                Exit For
            End If
            sb.Append(";")
            sb.Append(fatherObj.Item("agreementId").ToString)
            Dim tempLabel As String = fatherObj.Item("AGREEMENTLABEL").ToString
            If tempLabel <> "" Then
                sbname.Append("|")
                sbname.Append(tempLabel)
            End If

            AGREEMENTFATHER = fatherObj.Item("AGREEMENTFATHER").ToString

        Next
        agreementLabel = sbname.ToString
        Return sb.ToString
    End Function
    ''' <summary>
    ''' SD_NedskrivningsDage holds ";"-separated entries of date|hours|name. The first entry whose
    ''' date equals AktuelDate returns "hours|name", with hours re-formatted through Decimal;
    ''' otherwise the result is "".
    ''' </summary>
    Public Function GetHolydayHourName(ByVal SD_NedskrivningsDage As String, ByVal AktuelDate As Integer)
        If SD_NedskrivningsDage <> "" Then

            Dim longHolydays() As String = SD_NedskrivningsDage.Trim(";").Split(";")
            For I As Integer = 0 To longHolydays.Length - 1
                Dim holydagArray() As String = longHolydays(I).Split("|")
                If CDbl(holydagArray(0)) = AktuelDate Then
                    Dim Hours As Decimal = holydagArray(1)
                    Dim HolyName As String = holydagArray(2)
                    Return Hours & "|" & HolyName
                End If
            Next


        End If

        Return ""
    End Function
    ''' <summary>
    ''' Collects the salary-sort rows of the agreement and all its ancestors that are valid at the
    ''' start of the day after Dat, optionally for one salary sort only. The rows come back sorted,
    ''' which matters to callers that stop at the first matching row, as CountSDnormHour does.
    ''' </summary>
    Public Function Find_Salarysort_Overenskomst(ByVal OverenskomstSD As String, ByVal Dat As Integer, Optional ByVal sallarySort As String = "") As DataRow()
        Dim agreementIds As String = GetAgreementsIDs(OverenskomstSD)

        If agreementIds = "" Then
            Return New DataRow() {}
        End If

        Dim DateOfDateint As Date = DatoHelper.datetodato(Dat)

        ' The day after Dat, as minutes since 0001-01-01, is compared with both validity bounds
        ' inclusively.
        DateOfDateint = DateOfDateint.AddDays(1)

        Dim toMin As Double = DateOfDateint.Subtract(Date.Parse("01-01-0001 00:00:00")).TotalMinutes

        Dim saldryList As New List(Of DataRow)
        For Each agreementId As String In agreementIds.Trim(";").Split(";")
            If agreementId = "" Then
                Continue For
            End If

            Dim saldryRow As List(Of DataRow) = Nothing
            If Not ParameterGrouddata.SallarySortByAgreement.TryGetValue(agreementId, saldryRow) Then
                Continue For
            End If
            For Each saldryLine As DataRow In saldryRow
                If CDbl(saldryLine("VALIDITYSTART")) <= toMin AndAlso CDbl(saldryLine("VALIDITYEND")) >= toMin Then
                    If (sallarySort = "" OrElse saldryLine("SALARYSORT").ToString = sallarySort) Then
                        saldryList.Add(saldryLine)
                    End If
                End If
            Next
        Next

        ' Sorting compares strings: SALARYSORT ascending, then AGREEMENTID and POSTFIX descending,
        ' then PREFIX ascending. String order puts "10" before "9".
        Return saldryList.OrderBy(Function(r) r("SALARYSORT").ToString).ThenByDescending(Function(r) r("AGREEMENTID").ToString).ThenByDescending(Function(r) r("POSTFIX").ToString).ThenBy(Function(r) r("PREFIX").ToString).ToArray
    End Function
End Module
