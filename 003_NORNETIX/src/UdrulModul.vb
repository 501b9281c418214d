' Turns the planner's cell strings into storage strings, display text and a background colour, and
' converts between shift code names and their braced ids in the Koder table. A cell holds entries
' separated by Chr(254); each entry is either a bare code or a code followed by triplets of start,
' end and a third field. ConvertToNorneTixKoder3 fills bare codes with their standard times. When
' given a user, it passes the time string by reference to ChangeToHolydayCode, which on holiday
' dates may rewrite it through Norm.ConvertToCode or SplitWorkCodesAtHoliday. Holiday handling
' reads shared tables in ParameterGrouddata, so these must be loaded first. FindPersonFunktion,
' FindNameOfSpor and FindPerson read rota rules and person assignments from the Admin table or a
' grid.
Imports System.DirectoryServices
Imports Microsoft.Win32
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Reflection
Imports System.Data.SqlClient
Imports System.Data.OleDb

Module UdrulModul

    ''' <summary>
    ''' Returns the persons assigned to rule Rul on date Dat and the rule entry that applies to that
    ''' day, joined as "persons¤entry". Dat is an integer date, and the assignment bounds are
    ''' compared against it as numbers.
    ''' </summary>
    Public Function FindPersonFunktion(Dat As Integer, Rul As Integer, ds1 As DataSet) As String
        Dim temp() As String
        ' Persons is a ';'-separated list of "rule:person:from:to" items. The outer Trim removes
        ' stray separators at the ends, and the empty-item check skips doubled ';'.
        temp = ds1.Tables("Admin").Rows(0).Item("Persons").ToString.Trim(";").Split(";")
        ' NumberOfPersons is the wrap length for the rotated rule list built below, so columns r1
        ' to rN must exist in the Admin row.
        Dim NumberOfPerson As Integer = ds1.Tables("Admin").Rows(0).Item("NumberOfPersons")
        Dim i1 As Integer
        Dim PersInTask As String = ""

        For i1 = 0 To temp.Count - 1
            If Not temp(i1) = "" Then
                Dim PersonWork() As String = temp(i1).Split(":")
                ' The string field is compared with the Integer Rul, so VB converts it to a
                ' number; a non-numeric rule field would make this comparison throw.
                If PersonWork(0) = Rul Then
                    If Dat >= PersonWork(2) AndAlso Dat <= PersonWork(3) Then
                        ' Every matching person is appended with a trailing ';', which is trimmed
                        ' once the result is returned.
                        PersInTask = PersInTask & PersonWork(1) & ";"
                    End If
                End If
            End If
        Next


        Dim RulWork As String = ""
        Dim rule() As String
        ' With Role set to "True", the day cycle is the concatenation of columns starting at
        ' r{Rul} and wrapping past NumberOfPersons. For example, with 3 persons and Rul 2 it reads
        ' r2, r3 and then r1.
        If ds1.Tables("Admin").Rows(0).Item("Role").ToString = "True" Then
            For i1 = Rul To (Rul + NumberOfPerson - 1)
                Dim r As Integer = i1
                ' Only one wrap is needed, because i1 never exceeds Rul+NumberOfPerson-1, which
                ' stays below 2×NumberOfPerson when Rul is at most NumberOfPersons.
                If i1 > NumberOfPerson Then
                    r = i1 - NumberOfPerson
                End If
                If Not RulWork = "" Then
                    RulWork = RulWork & ","
                End If
                RulWork = RulWork & ds1.Tables("Admin").Rows(0).Item("r" & r).ToString
            Next
            RulWork = RulWork
            rule = RulWork.Split(",")
        Else
            ' Without rotation, only this rule's own column supplies the cycle of comma-separated
            ' entries.
            rule = ds1.Tables("Admin").Rows(0).Item("r" & Rul).ToString.Split(",")
        End If

        ' Both dates go through DatoHelper.datetodato, so their difference counts days since
        ' StartFromDate, and that day count drives the cycle position.
        Dim startdag As Date = DatoHelper.datetodato(ds1.Tables("Admin").Rows(0).Item("StartFromDate"), "")
        Dim selectdag As Date = DatoHelper.datetodato(Dat, "")
        Dim diff As TimeSpan = selectdag.Subtract(startdag)
        ' Math.Floor rather than integer division keeps ruleIdx in 0..count-1 even before
        ' StartFromDate: 10 days with 4 entries gives antal 2, ruleIdx 2; -3 days gives antal -1,
        ' ruleIdx 1.
        Dim antal As Integer = Math.Floor(diff.TotalDays / rule.Count)
        ' The remainder after removing whole cycles is the position in the cycle. For example, 10
        ' days with 4 entries gives 10 - 4×2 = 2, so entry rule(2) is used.
        Dim ruleIdx As Integer = (diff.TotalDays - (rule.Count * antal))


        ' An empty person list still yields "¤entry", so callers can always split on '¤' into two
        ' parts.
        FindPersonFunktion = PersInTask.Trim(";") & "¤" & rule(ruleIdx)
    End Function
    ''' <summary>
    ''' Looks up the display data for rule Rul in the RuleName list of "rule:a:b" items and returns
    ''' "a:b" from the first match.
    ''' </summary>
    Public Function FindNameOfSpor(Rul As Integer, ds1 As DataSet) As String
        FindNameOfSpor = ""

        Dim temp() As String
        temp = ds1.Tables("Admin").Rows(0).Item("RuleName").ToString.Split(";")

        Dim i1 As Integer
        For i1 = 0 To temp.Count - 1
            If Not temp(i1) = "" Then
                Dim PersonWork() As String = temp(i1).Split(":")
                If PersonWork(0) = Rul Then
                    FindNameOfSpor = PersonWork(1) & ":" & PersonWork(2)
                    Exit For
                End If
            End If
        Next
        If FindNameOfSpor = "" Then
            ' ":2" is the result when no item matches: an empty first part and 2 as the second.
            FindNameOfSpor = ":2"
        End If
    End Function
    ''' <summary>
    ''' Collects the grid rows for rule Rul whose DatoStart..DatoSlut period overlaps today or any
    ''' of the next 400 days. The result is "names¤count¤ids" with Chr(255) as the separator.
    ''' </summary>
    Public Function FindPerson(Rul As Integer, PersonDGV As DataGridView) As String
        Dim cou As Integer = 0
        Dim PersInTask As String = ""
        Dim SelectedPerson2 As String = ""
        Dim flereFundet As Boolean = False
        Dim Ids As String = ""

        For i1 = 0 To PersonDGV.Rows.Count - 1
            ' The inner loop scans day offsets 0 to 400 from today. The first day inside the row's
            ' period counts the row, and the Exit For below stops the scan, so each row is counted
            ' at most once.
            For i2 = 0 To 400
                If PersonDGV.Rows(i1).Cells(0).Value = Rul Then
                    If DatoHelper.datotodate(Date.Now.AddDays(i2)) >= DatoHelper.datotodate(PersonDGV.Rows(i1).Cells("DatoStart").Value) Then
                        If DatoHelper.datotodate(Date.Now.AddDays(i2)) <= DatoHelper.datotodate(PersonDGV.Rows(i1).Cells("DatoSlut").Value) Then

                            ' Only the first match's name is kept here; a second match sets flereFundet,
                            ' which switches the result to the full list with periods.
                            If flereFundet = False Then
                                If Not SelectedPerson2 = "" Then
                                    flereFundet = True
                                Else
                                    SelectedPerson2 = DatoHelper.Id1toNavn(PersonDGV.Rows(i1).Cells("Id1").Value)
                                End If
                            End If
                            If Not PersInTask = "" Then
                                PersInTask = PersInTask & vbCrLf
                            End If
                            PersInTask += DatoHelper.Id1toNavn(PersonDGV.Rows(i1).Cells("Id1").Value) &
                                " (" & PersonDGV.Rows(i1).Cells("DatoStart").Value & " / " & PersonDGV.Rows(i1).Cells("DatoSlut").Value & ")"
                            cou += 1
                            ' Ids collects "[Id1]" tokens separated by commas; the trailing comma
                            ' is trimmed when the result is built.
                            Ids += "[" & PersonDGV.Rows(i1).Cells("Id1").Value & "]" & ","

                            Exit For
                        End If
                    End If
                End If
            Next
        Next
        ' With a single match, only the bare name is returned. With several, the CRLF-separated
        ' list of "name (start / end)" lines is returned instead. With none, the result is an
        ' empty name, a count of 0 and empty ids.
        If flereFundet = False Then
            FindPerson = SelectedPerson2 & Chr(255) & cou & Chr(255) & Ids.Trim(",")
        Else
            FindPerson = PersInTask & Chr(255) & cou & Chr(255) & Ids.Trim(",")
        End If
    End Function
    ''' <summary>
    ''' Builds the stored form of a cell. The codes of all entries are joined by '@', and all their
    ''' time triplets are joined by '|'. When UserID is given, the times may first be rewritten for
    ''' a holiday on Dat.
    ''' </summary>
    Public Function ConvertToNorneTixKoder3(Cell As String, DagPaaUgen As String, PlanType As String, listbox As CheckedListBox, Dat As Integer, dsVagtkoder As DataSet, PlanAnsat As String, Plannr As String, Optional OnlyCode As Boolean = False, Optional UserID As Integer = 0)
        Dim NyCode As String = ""
        ' Chr(254) separates the entries of one cell, and '|' separates a code from its times
        ' within an entry.
        Dim temp() As String = Cell.Split(Chr(254))
        Dim temp1 As String = ""
        Dim y As Integer
        For x As Integer = 0 To temp.Count - 1
            Dim temp2() As String = temp(x).Split("|")
            If Not temp1 = "" Then
                temp1 = temp1 & "@"
            End If
            temp1 = temp1 & temp2(0)
            ' A bare code has no times of its own, so its standard times are looked up: from the
            ' wish-plan function for WishPlan, otherwise from the shift code table.
            If temp2.Length = 1 Then
                Dim tempx As String = ""
                If PlanType = "WishPlan" Then
                    tempx = Plan_Wish_Module.GetStandardCodeFromFunk2(temp2(0), DagPaaUgen, Plan_Wish_Planner.FunktionValue, Dat, PlanAnsat, Plannr).ToString
                Else
                    ' Special handling for {R..} -- skip converting with GetStandardCodeFromVagtkode
                    If temp2(0).Length >= 2 AndAlso temp2(0).Substring(0, 2) = "{R" Then
                        tempx = ""
                    Else
                        tempx = Plan_Wish_Module.GetStandardCodeFromVagtkode(temp2(0), listbox, dsVagtkoder)
                    End If
                End If
                ' Only a lookup result that has a '|' between non-pipe text contributes. The part
                ' after its first '|' is kept, so the leading code field of the standard value is
                ' dropped.
                If tempx.Trim("|").IndexOf("|") > -1 Then
                    NyCode = NyCode & tempx.Substring(tempx.IndexOf("|") + 1, tempx.Length - tempx.IndexOf("|") - 1) & "|"
                End If

            Else

                Dim tempx As String = ""
                ' Entries with explicit times must hold 1 + 3k fields. Otherwise temp2(y + 1) or
                ' temp2(y + 2) runs past the array and throws.
                For y = 1 To temp2.Length - 1 Step 3
                    tempx = tempx & temp2(y) & "|" & temp2(y + 1) & "|" & temp2(y + 2) & "|"
                Next
                tempx = tempx.TrimEnd("|")

                NyCode = NyCode & tempx & "|"
            End If
        Next

        ' Plannr is passed to an Integer parameter, so it must be numeric whenever UserID is
        ' non-zero.
        If UserID <> 0 Then
            ChangeToHolydayCode(NyCode, Dat, UserID, Plannr)
        End If

        ' The full form is ",[1]|codes|times,"; the OnlyCode form is "codes|times". When there are
        ' no times, "|||" stands in so the result still splits into four fields.
        If OnlyCode = False Then
            ConvertToNorneTixKoder3 = "," & "[" & 1 & "]" & "|" & temp1 & "|" & NyCode.TrimEnd("|") & ","
        Else
            If NyCode.TrimEnd("|") <> "" Then
                ConvertToNorneTixKoder3 = temp1 & "|" & NyCode.TrimEnd("|")
            Else
                ConvertToNorneTixKoder3 = temp1 & "|||"
            End If

        End If

    End Function
    ''' <summary>
    ''' Rewrites the time string Code in place when Dat is a holiday and the employee's norm has
    ''' AutoSH set. Depending on the SD rule for the employee and agreement data, this adds FSH, SHF
    ''' or 640 through Norm.ConvertToCode, or otherwise splits work at a configured special-day
    ''' boundary with code 710.
    ''' </summary>
    Public Sub ChangeToHolydayCode(ByRef Code As String, Dat As Integer, UserID As Integer, Plannr As Integer, Optional Normnr As Integer = 0)
        ' Dates outside the holiday set leave Code untouched, and none of the lookups below run.
        If ParameterGrouddata.SD_HolydaySet.Contains(Dat) Then
            Dim SingleUser As Object = New SingleUser
            All_Users.GetSingelUserFromId1(SingleUser, UserID)
            Dim minutesPerDay As Integer = 0
            Dim minutesPerWeek As Integer = 0
            Dim Arbtid As String = 0
            Dim NormId As Integer = -1
            Dim AutoShow As Boolean = False
            Dim Specialdage_Config As String = ""

            ' Fills NormId and the working-time figures for the user on that date. A positive
            ' Normnr then overrides the NormId found here.
            Norm.FindAnsatFromToV2(minutesPerDay, minutesPerWeek, Arbtid, DatoHelper.datetodato(Dat, ""), NormId, SingleUser.PlanAnsat, SingleUser, Plannr)

            If Normnr > 0 Then
                NormId = Normnr
            End If

            ' Only the first norm row with a matching Id1 is used. If none matches, AutoShow stays
            ' False and nothing changes.
            For i1 = 0 To ParameterGrouddata.Plan_Norm_Admin.Tables(0).Rows.Count - 1

                If NormId = ParameterGrouddata.Plan_Norm_Admin.Tables(0).Rows(i1).Item("Id1").ToString Then
                    If ParameterGrouddata.Plan_Norm_Admin.Tables(0).Rows(i1).Item("AutoSH").ToString = "True" Then
                        AutoShow = True
                    End If
                    Specialdage_Config = ParameterGrouddata.Plan_Norm_Admin.Tables(0).Rows(i1).Item("Specialdage_Config").ToString
                    Exit For
                End If
            Next


            If AutoShow = True Then
                Dim FromDate As String = ""
                Dim TilDate As String = ""
                Dim rows As DataRow() = Nothing
                Dim skipDates1 As New List(Of String)
                Dim Perioder As String = ""
                Dim Limit As Integer = 0
                Dim NormReducedBy As Decimal
                Dim NormType As Integer
                Dim DatofromStartOfweek As Integer
                Dim DatotoEndOfWeek As Integer

                Dim Ansatte As New Dictionary(Of String, List(Of DataRow))(StringComparer.OrdinalIgnoreCase)

                ' Fills Limit, NormReducedBy, NormType, the week bounds, FromDate and TilDate,
                ' which are used by the agreement lookup and the holiday tests below.
                Norm.GetPeriodeData(Dat, SingleUser, "", Limit, NormReducedBy, NormType, DatofromStartOfweek, DatotoEndOfWeek, FromDate, skipDates1, Perioder, TilDate, rows, Plannr, Ansatte, False)

                Dim OverenskomstID As String = NormClassSD.GetAgreementsIDs(TilDate)
                Dim AnsatArbAfd_SH As Integer = 0
                Dim MandagISH As Boolean = False

                ' AnsatArbAfd_SH becomes 1, 2 or 3 only when an agreement id exists and the SD
                ' rule for the employee returns that value; any other value leaves it at 0.
                If Not OverenskomstID = "" AndAlso Plan_funk.AnsatSDRegel_SH_timer(SingleUser.PlanAnsatSD, Dat) = 1 Then
                    AnsatArbAfd_SH = 1
                End If
                If Not OverenskomstID = "" AndAlso Plan_funk.AnsatSDRegel_SH_timer(SingleUser.PlanAnsatSD, Dat) = 2 Then
                    AnsatArbAfd_SH = 2
                End If
                If Not OverenskomstID = "" AndAlso Plan_funk.AnsatSDRegel_SH_timer(SingleUser.PlanAnsatSD, Dat) = 3 Then
                    AnsatArbAfd_SH = 3
                End If

                If AnsatArbAfd_SH = 1 OrElse AnsatArbAfd_SH = 2 OrElse AnsatArbAfd_SH = 3 Then
                    Dim exp As String = ""
                    Dim x() As String = OverenskomstID.Split(";")

                    ' The date is expressed as minutes since 01-01-0001 because VALIDITYSTART and
                    ' VALIDITYEND are compared in that unit in the filter below.
                    Dim Du As TimeSpan = DatoHelper.datetodato(Dat, "").Subtract("01-01-0001 00:00:00")


                    For i1 = 0 To x.Length - 1
                        If Not x(i1) = "" Then
                            If Not exp = "" Then
                                exp = exp & " or "
                            End If
                            ' Each agreement id adds a clause of the form "AGREEMENTID = id and
                            ' minutes >= VALIDITYSTART and minutes <= VALIDITYEND". The clauses
                            ' are OR-ed, so a row valid on the date for any of the ids is
                            ' selected.
                            exp = exp & "AGREEMENTID" & " = " & x(i1) & " and " & Du.TotalMinutes & " >= " & " VALIDITYSTART" & " and " & Du.TotalMinutes & " <= " & " VALIDITYEND "
                        End If
                    Next

                    ' Sorting by AGREEMENTID descending makes the highest valid agreement id the
                    ' first row. The loop below reads only that row.
                    Dim rowsDay As DataRow() = ParameterGrouddata.Agreement_Norm.Tables(0).Select(exp, "AGREEMENTID desc")

                    If rowsDay.Length > 0 Then
                        Dim param As String = ""
                        Dim ReductionsText As String = ""
                        ' Both branches exit after the first row, so only the first row's
                        ' REDUCTIONS can supply reduction items. If it is "[]", param stays empty
                        ' and no code is added by this part.
                        For i = 0 To rowsDay.Length - 1
                            If rowsDay(i)("REDUCTIONS") <> "[]" Then
                                param = param & rowsDay(i)("REDUCTIONS").ToString.Replace("[", "").Replace("]", "") & ";"
                                ReductionsText = rowsDay(i)("FULLWEEK")

                                ' When TilDate starts with any prefix in
                                ' NeskrivOverenskomst1til081, FULLWEEK is replaced by 37.
                                Dim sss() As String = ParameterGrouddata.NeskrivOverenskomst1til081.Trim(",").Split(",")
                                For i8 = 0 To sss.Length - 1
                                    If Not sss(i8) = "" Then
                                        If TilDate.StartsWith(sss(i8)) Then
                                            ReductionsText = 37
                                            Exit For
                                        End If
                                    End If
                                Next
                                Exit For
                            Else
                                Exit For
                            End If
                        Next

                        ' Changing ")," to ");" turns the item boundaries into ';' while the
                        ' commas inside each item stay. From the parsing below, each item reads
                        ' "normfctref(N,reduce,real(X))".
                        Dim s() As String = param.Replace("),", ");").Trim(";").Split(";")


                        For i1 = 0 To s.Length - 1
                            Dim s1() As String = s(i1).Split(",")
                            If InStr(s1(0), "normfctref") > 0 Then
                                If s1(1) = "reduce" Then
                                    ' Removing "normfctref(" from the first comma field leaves
                                    ' just N, the PERIODID looked up in SD_Period.
                                    Dim NormfctRef As Integer = s1(0).Replace("normfctref(", "")
                                    Dim Redreal As String = s1(2).Trim(")").Replace("real(", "")
                                    ' The first SD_Period row with this PERIODID supplies
                                    ' PERIODDEFN. If none exists, indexing (0) throws.
                                    Dim innerText As String = ParameterGrouddata.SD_Period.Tables(0).Select("PERIODID = " & NormfctRef, "")(0).Item("PERIODDEFN")
                                    Dim dagType As Integer = 10
                                    If InStr(innerText, "daytypes") > 0 Then
                                        ' The day type defaults to 10 and is replaced by k when
                                        ' the definition reads "daytypes([k])".
                                        dagType = innerText.Replace("daytypes([", "").Replace("])", "")
                                    End If

                                    Dim rows1 As DataRow()
                                    Dim End1 As Integer = Dat
                                    ' End1 is the smaller of Dat and Limit, so the holiday range
                                    ' is Dat alone, or empty when Limit is before Dat.
                                    If Limit < End1 Then
                                        End1 = Limit
                                    End If
                                    rows1 = ParameterGrouddata.SD_Holyday.Tables(0).Select("Date >= " & Dat & " And Date <= " & End1)
                                    For i4 = 0 To rows1.Length - 1
                                        ' A holiday row matches when its Type equals the day type
                                        ' and the definition is "holys()", or contains "holy("
                                        ' together with the row's DayInWeek, or is a "daytypes("
                                        ' definition.
                                        If (innerText = "holys()" AndAlso rows1(i4).Item("Type") = dagType) _
                                            OrElse (InStr(innerText, "holy(") > 0 AndAlso InStr(innerText, rows1(i4).Item("DayInWeek")) > 0 AndAlso rows1(i4).Item("Type") = dagType) _
                                            OrElse (InStr(innerText, "daytypes(") > 0 AndAlso rows1(i4).Item("Type") = dagType) Then

                                            Dim reduc As Decimal = Redreal
                                            Dim smh As Decimal = CDec(ReductionsText) / 5 / reduc * NormReducedBy

                                            Dim testAnsatSDSH As Integer = Plan_funk.AnsatSDRegel_SH_timer(SingleUser.PlanAnsatSD, Dat)

                                            ' Rules 1 and 2 add FSH or SHF respectively, never
                                            ' twice, and set MandagISH so the later fallbacks and
                                            ' the special-day split are skipped.
                                            If AnsatArbAfd_SH = 1 AndAlso Not InStr(Code, "FSH") > 0 Then
                                                Code = Norm.ConvertToCode(Code, "FSH", False)
                                                MandagISH = True
                                            End If
                                            If AnsatArbAfd_SH = 2 AndAlso Not InStr(Code, "SHF") > 0 Then
                                                Code = Norm.ConvertToCode(Code, "SHF", False)
                                                MandagISH = True
                                            End If

                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                        Next
                    End If
                End If
                ' Rule 3 adds 640 when a holiday row for Dat has Type 10, regardless of the
                ' reduction items above.
                If AnsatArbAfd_SH = 3 AndAlso Not InStr(Code, "640") > 0 Then
                    Dim holyRows As DataRow() = ParameterGrouddata.SD_Holyday.Tables(0).Select("Date >= " & Dat & " And Date <= " & Dat)
                    For i4 = 0 To holyRows.Length - 1
                        If holyRows(i4).Item("Type") = 10 Then
                            Code = Norm.ConvertToCode(Code, "640", False)
                            MandagISH = True
                        End If
                    Next
                End If
                ' Without an agreement, NormType chooses the code: 2 gives SHF and 1 gives 640,
                ' and only when Norm_SUB.ErDetEnHelligdag confirms the day.
                If OverenskomstID = "" AndAlso AnsatArbAfd_SH = 0 Then

                    If Not InStr(Code, "SHF") > 0 AndAlso Not MandagISH AndAlso NormType = 2 Then
                        If Norm_SUB.ErDetEnHelligdag(DatoHelper.datetodato(Dat, ""), Dat, DatotoEndOfWeek, FromDate, False) = True Then
                            Code = Norm.ConvertToCode(Code, "SHF", False)
                            MandagISH = True
                        End If
                    End If
                    If Not InStr(Code, "640") > 0 AndAlso Not MandagISH AndAlso NormType = 1 Then
                        If Norm_SUB.ErDetEnHelligdag(DatoHelper.datetodato(Dat, ""), Dat, DatotoEndOfWeek, FromDate, False) = True Then
                            Code = Norm.ConvertToCode(Code, "640", False)
                            MandagISH = True
                        End If
                    End If
                End If

                ' This is reached only when no holiday code was added. It requires an SD_Holyday
                ' row for Dat, because indexing (0) on an empty selection throws.
                If MandagISH = False Then

                    Dim t1 As String = (ParameterGrouddata.SD_Holyday.Tables(0).Select("Date >= " & Dat & " And Date <= " & Dat)(0).Item("Name"))
                    ' Prefixing ';' to the config lets the first entry match too. Only entries
                    ' whose second field is 1 trigger the split.
                    If Not InStr(Code, "710") > 0 AndAlso InStr(";" & Specialdage_Config, ";" & t1 & "|1|") > 0 Then
                        Dim s() As String = Specialdage_Config.Split(";")
                        For i1 = 0 To s.Length - 1
                            Dim ss() As String = s(i1).Split("|")
                            If ss(0) = t1 Then
                                Code = SplitWorkCodesAtHoliday(Code, s(i1), "710")
                                ' Exit Sub ends all processing after the first config entry whose
                                ' name matches the holiday.
                                Exit Sub
                            End If
                        Next
                    End If
                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' Splits work blocks at the start time of a special-day entry "name|flag|start|end" and gives
    ''' ChangeCode to the blocks that fall in the start..end window. For example, holiday
    ''' "x|1|1200|0000" with work "0800|1600|A" gives "0800|1200|A" followed by the 1200|1600 block
    ''' converted with ChangeCode.
    ''' </summary>
    Public Function SplitWorkCodesAtHoliday(workString As String, holidayString As String, ChangeCode As String) As String
        ' workString: e.g., "0000|0500|C|0500|0700|B|0700|1000|A"
        ' holidayString: e.g., ";2|1|0130|0350;"
        Dim holidayStart As Integer = 0
        Dim holidayEnd As Integer = 0
        Dim parts As String() = holidayString.Split("|"c)
        Dim holidayRanges As New List(Of Integer)

        ' With fewer than four fields, start and end stay 0, so nothing is split or recoded.
        If parts.Length >= 4 Then
            holidayStart = ParseHHMM(parts(2))
            holidayEnd = ParseHHMM(parts(3))
            ' Only the start time becomes a split boundary, and only when it is above 0000.
            If holidayStart > 0 Then
                holidayRanges.Add(holidayStart)
            End If
        End If
        ' Parse workString into tuples: (start, end, code, OptionalCode)
        Dim workTuples As String() = workString.Split("|"c)
        Dim blocks As New List(Of (Integer, Integer, String, String))()
        Dim i As Integer = 0
        ' The loop reads whole triplets only, so a trailing group of one or two fields is dropped
        ' from the result.
        While i + 2 <= workTuples.Length - 1
            Dim st As Integer = 0
            Dim et As Integer = 0
            Dim result As Boolean = Integer.TryParse(workTuples(i), st)
            Dim result1 As Boolean = Integer.TryParse(workTuples(i + 1), et)

            ' If either time is not an integer, the triplet is kept verbatim in Item4 with times
            ' 0,0. It is then never split and is written back unchanged.
            If result AndAlso result1 <> False Then
                blocks.Add((st, et, workTuples(i + 2), Nothing))
            Else
                Dim code As String = $"{workTuples(i)}|{workTuples(i + 1)}|{workTuples(i + 2)}"
                blocks.Add((0, 0, workTuples(i + 2), code))
            End If
            i += 3
        End While
        ' For each holiday boundary, split/move tuples as needed
        For Each hBoundary In holidayRanges
            Dim newBlocks As New List(Of (Integer, Integer, String, String))()
            For Each b In blocks
                Dim st As Integer = b.Item1
                Dim et As Integer = b.Item2
                Dim code As String = b.Item3
                Dim OptionalCode As String = b.Item4
                Dim processed As Boolean = False
                ' Only split if boundary is strictly inside the tuple (not at the edge)
                If st < et Then
                    ' A block within one day is split only when the boundary lies strictly inside
                    ' it. For example, 0800|1600 with boundary 1200 becomes 0800|1200 and
                    ' 1200|1600.
                    If hBoundary > st AndAlso hBoundary < et Then
                        ' Strictly inside tuple: split as before
                        newBlocks.Add((st, hBoundary, code, Nothing))
                        newBlocks.Add((hBoundary, et, code, Nothing))
                        processed = True
                    End If
                ElseIf st > et OrElse (st > 0 AndAlso et = 0) Then
                    ' An overnight block, where the start is after the end or the end is 0000, is
                    ' split according to where the boundary falls. For example, 2200|0600 with
                    ' boundary 2300 gives 2200|2300 and 2300|0600; with boundary 0130 it gives
                    ' 2200|0000, 0000|0130 and 0130|0600.
                    If hBoundary = 0 AndAlso et <> 0 Then

                        newBlocks.Add((st, 0, code, Nothing))
                        ' Second part: 0000|eT|code
                        newBlocks.Add((0, et, code, Nothing))
                        processed = True
                    ElseIf hBoundary > st Then
                        newBlocks.Add((st, hBoundary, code, Nothing))
                        newBlocks.Add((hBoundary, et, code, Nothing))
                        processed = True
                    ElseIf hBoundary > 0 AndAlso hBoundary < et Then
                        ' First part: sT|0000|code
                        newBlocks.Add((st, 0, code, Nothing))
                        ' Second part: 0000|eT|code
                        newBlocks.Add((0, hBoundary, code, Nothing))
                        ' Third part: eT|eT2|code
                        newBlocks.Add((hBoundary, et, code, Nothing))
                        processed = True
                    End If
                    ' If boundary is at edge (st=0, et=0), leave tuple unchanged
                End If
                ' Blocks that the boundary does not cut are carried over as they are, so the block
                ' order is preserved.
                If Not processed Then
                    newBlocks.Add(b)
                End If
            Next
            blocks = newBlocks
        Next

        ' Rebuild workString from tuples
        Dim sb As New Text.StringBuilder()
        For Each b In blocks
            If sb.Length > 0 Then
                sb.Append("|")
            End If
            ' Verbatim non-numeric triplets bypass the holiday test and the D4 reformatting.
            If b.Item4 IsNot Nothing Then
                ' OptionalCode is present, base code is not in holidayRanges
                sb.Append(b.Item4)
            Else
                ' This is a normal work code block
                ' If this work block is entirely within a holiday range, use ChangeCode
                If (Not String.IsNullOrEmpty(ChangeCode)) AndAlso IsWithinHolidayPeriod(b.Item1, b.Item2, holidayStart, holidayEnd) Then
                    ' Times are zero-padded to four digits (500 becomes "0500") before the block
                    ' is passed to Norm.ConvertToCode with ChangeCode.
                    Dim sss As String = Norm.ConvertToCode(String.Format("{0:D4}|{1:D4}|{2}", b.Item1, b.Item2, b.Item3), ChangeCode, False)
                    sb.Append(sss)
                Else
                    Dim sss As String = String.Format("{0:D4}|{1:D4}|{2}", b.Item1, b.Item2, b.Item3)
                    sb.Append(sss)
                End If
            End If
        Next

        Return sb.ToString()
    End Function
    ' Helper: check if a work block is within a holiday period
    Private Function IsWithinHolidayPeriod(st As Integer, et As Integer, holidayStart As Integer, holidayEnd As Integer) As Boolean

        ' An end of 0 means the window runs to midnight: any block starting at or after the
        ' holiday start qualifies, except one starting at 0000, which belongs to the early
        ' morning.
        If holidayEnd = 0 Then
            If st = 0 Then
                Return False
            ElseIf st >= holidayStart Then
                Return True
            End If
        Else
            ' Normal case
            If st >= holidayStart AndAlso et <= holidayEnd Then
                Return True
            End If
        End If
        ' Not within holiday period
        Return False
    End Function

    ' Helper: Parse HHMM string to integer (e.g., "0500" -> 500)
    Private Function ParseHHMM(timeStr As String) As Integer
        ' Colons are removed first, so "05:00" and "0500" both give 500. Unparseable text gives 0,
        ' which SplitWorkCodesAtHoliday treats as no boundary.
        timeStr = timeStr.Trim().Replace(":", "")
        Dim result As Integer = 0
        If Integer.TryParse(timeStr, result) Then
            Return result
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Picks the background colour for a cell from its bare-code entries. "{R..}" codes take the
    ''' colour from Ugeplanadmin and numeric "{id}" codes take it from Koder.
    ''' </summary>
    Public Function ConvertToNorneTixKoder3Color(Cell As String, DagPaaUgen As String, PlanType As String, listbox As CheckedListBox, Dat As Integer, dsVagtkoder As DataSet, dsUgeplanadmin As DataSet, PlanAnsat As String, Plannr As String, Optional OnlyCode As Boolean = False)

        Dim temp() As String = Cell.Split(Chr(254))
        ' The colour starts as White. A later entry with a non-white colour overrides an earlier
        ' one, while White or empty colours leave the current value unchanged, so the last
        ' coloured entry wins.
        Dim Color As String = "White"
        For x As Integer = 0 To temp.Count - 1
            Dim temp2() As String = temp(x).Split("|")
            ' Entries that carry explicit times are skipped, so only bare codes affect the colour.
            If temp2.Length = 1 Then

                If temp2(0).Length >= 2 AndAlso temp2(0).Substring(0, 2) = "{R" Then
                    For i1 = 0 To dsUgeplanadmin.Tables("Ugeplanadmin").Rows.Count - 1
                        If dsUgeplanadmin.Tables("Ugeplanadmin").Rows(i1).Item("Nr") = temp2(0).Replace("{R", "").Replace("}", "") Then
                            If dsUgeplanadmin.Tables("Ugeplanadmin").Rows(i1).Item("Farve_baggrund_funktion").ToString = "White" OrElse dsUgeplanadmin.Tables("Ugeplanadmin").Rows(i1).Item("Farve_baggrund_funktion").ToString = "" Then
                                Exit For
                            End If

                            Color = dsUgeplanadmin.Tables("Ugeplanadmin").Rows(i1).Item("Farve_baggrund_funktion").ToString
                            Exit For

                        End If
                    Next
                Else
                    For i1 = 0 To dsVagtkoder.Tables("Koder").Rows.Count - 1
                        ' Only codes whose text without braces is numeric are matched against Id1,
                        ' so non-numeric codes leave the colour as it is.
                        If IsNumeric(temp2(0).Replace("{", "").Replace("}", "")) Then
                            If dsVagtkoder.Tables("Koder").Rows(i1).Item("Id1") = temp2(0).Replace("{", "").Replace("}", "") Then
                                If dsVagtkoder.Tables("Koder").Rows(i1).Item("Color").ToString = "White" OrElse dsVagtkoder.Tables("Koder").Rows(i1).Item("Color").ToString = "" OrElse dsVagtkoder.Tables("Koder").Rows(i1).Item("Color").ToString = "" Then
                                    Exit For
                                End If

                                Color = dsVagtkoder.Tables("Koder").Rows(i1).Item("Color").ToString
                                Exit For

                            End If
                        End If
                    Next
                End If
            End If
        Next
        ConvertToNorneTixKoder3Color = Color
    End Function
    ''' <summary>
    ''' Replaces braced ids in VagtkodeNr with their names: "{R&lt;Nr&gt;}" with Ugeplanadmin.Navn
    ''' when that dataset is supplied and the text starts with "{R", otherwise "{Id1}" with
    ''' Koder.KoderNavn.
    ''' </summary>
    Public Function ConvertNumberToVagtkode(VagtkodeNr As String, dsVagtkoder As DataSet, Optional dsUgeplanadmin As DataSet = Nothing, Optional NewLine As Boolean = False)

        ' Without dsUgeplanadmin, an "{R..}" code takes the Koder path, where only "{Id1}"
        ' patterns are replaced.
        If Not dsUgeplanadmin Is Nothing AndAlso VagtkodeNr.Length >= 2 AndAlso VagtkodeNr.Substring(0, 2) = "{R" Then
            For i2 = 0 To dsUgeplanadmin.Tables("Ugeplanadmin").Rows.Count - 1
                If InStr(VagtkodeNr, "{R" & dsUgeplanadmin.Tables("Ugeplanadmin").Rows(i2).Item("Nr") & "}") > 0 Then
                    With dsUgeplanadmin.Tables("Ugeplanadmin").Rows(i2)
                        VagtkodeNr = VagtkodeNr.Replace("{R" & dsUgeplanadmin.Tables("Ugeplanadmin").Rows(i2).Item("Nr") & "}", .Item("Navn"))
                    End With
                End If
            Next
        Else
            ' Each table row replaces every occurrence of its own pattern, so several braced ids
            ' in one string are all converted.
            For i1 = 0 To dsVagtkoder.Tables("Koder").Rows.Count - 1
                If InStr(VagtkodeNr, "{" & dsVagtkoder.Tables("Koder").Rows(i1).Item("Id1") & "}") > 0 Then
                    With dsVagtkoder.Tables("Koder").Rows(i1)
                        VagtkodeNr = VagtkodeNr.Replace("{" & dsVagtkoder.Tables("Koder").Rows(i1).Item("Id1") & "}", .Item("KoderNavn"))
                    End With
                End If
            Next
        End If
        ConvertNumberToVagtkode = VagtkodeNr

    End Function

    ''' <summary>
    ''' Does the reverse of ConvertNumberToVagtkode for a Chr(254)-separated cell. Each entry equal
    ''' to a KoderNavn, or starting with "KoderNavn|", becomes "{Id1}". For example, "Dag" with Id1
    ''' 3 becomes "{3}".
    ''' </summary>
    Public Function ConvertVagtkodetoKode(VagtkodeNavn As String, dsVagtkoder As DataSet)
        ' Wrapping the text in Chr(254) gives every entry a delimiter on both sides, so a name
        ' matches only a whole entry and not part of a longer name.
        VagtkodeNavn = Chr(254) & VagtkodeNavn & Chr(254)
        For i1 = 0 To dsVagtkoder.Tables("Koder").Rows.Count - 1
            If InStr(VagtkodeNavn, Chr(254) & dsVagtkoder.Tables("Koder").Rows(i1).Item("KoderNavn") & Chr(254)) > 0 Then
                Dim Fra As String = Chr(254) & dsVagtkoder.Tables("Koder").Rows(i1).Item("KoderNavn") & Chr(254)
                Dim Til As String = Chr(254) & "{" & dsVagtkoder.Tables("Koder").Rows(i1).Item("Id1") & "}" & Chr(254)
                ' Twice, because neighbouring entries with the same name share one Chr(254), and one
                ' Replace pass skips every second of them.
                VagtkodeNavn = VagtkodeNavn.Replace(Fra, Til).Replace(Fra, Til)
            End If
            ' Entries with times are matched on the name followed by '|', so only the code field
            ' is replaced and the times stay untouched.
            If InStr(VagtkodeNavn, Chr(254) & dsVagtkoder.Tables("Koder").Rows(i1).Item("KoderNavn") & "|") > 0 Then
                VagtkodeNavn = VagtkodeNavn.Replace(Chr(254) & dsVagtkoder.Tables("Koder").Rows(i1).Item("KoderNavn") & "|", Chr(254) & "{" & dsVagtkoder.Tables("Koder").Rows(i1).Item("Id1") & "}" & "|")
            End If
        Next

        ' The Trim removes only the delimiters added at the start.
        ConvertVagtkodetoKode = VagtkodeNavn.Trim(Chr(254))
    End Function
    ''' <summary>
    ''' Builds the multi-line text shown for a cell, with one line per bare code. Timed entries show
    ''' their code and then their "start - end project" parts, either on the same line for WishPlan
    ''' or one per line otherwise.
    ''' </summary>
    Public Function ConvertToPresentFunction(Cell As String, PlanType As String, dsVagtkoder As DataSet, dsUgeplanadmin As DataSet)
        Dim temp() As String = Cell.Split(Chr(254))
        Dim DagPaaUgen1 As String = ""
        For x As Integer = 0 To temp.Count - 1
            Dim temp1() As String = temp(x).Split("|")
            If temp1.Length = 1 Then
                If PlanType = "WishPlan" Then
                    ' Wish-plan codes are numbers that Plan_Wish_Module.Nr2Funk turns into
                    ' function names.
                    DagPaaUgen1 += Plan_Wish_Module.Nr2Funk(temp1(0), Plan_Wish_Planner.FunktionValue) & Chr(13) & Chr(10)
                Else
                    ' Text without '{' is already a name and is shown as it is.
                    If InStr(temp1(0), "{") > 0 Then
                        DagPaaUgen1 += ConvertNumberToVagtkode(temp1(0), dsVagtkoder, dsUgeplanadmin) & Chr(13) & Chr(10)
                    Else
                        DagPaaUgen1 = DagPaaUgen1 & temp1(0) & vbCrLf
                    End If
                End If
            Else
                Dim tempx As String = ""
                ' Each triplet is rendered as "start - end project | ", with the project number
                ' replaced by its name. Like the storage conversion, this requires 1 + 3k fields.
                For y = 1 To temp1.Length - 1 Step 3
                    tempx = tempx & temp1(y) & " - " & temp1(y + 1) & " " & ProjectNumber.ReplaceProjectNumberWithName(temp1(y + 2)) & " | "
                Next
                tempx = tempx.Trim
                tempx = tempx.Trim("|")
                tempx = tempx.Trim

                If PlanType = "WishPlan" Then
                    DagPaaUgen1 += Plan_Wish_Module.Nr2Funk(temp1(0), Plan_Wish_Planner.FunktionValue) & " " & tempx & Chr(13) & Chr(10)
                Else
                    ' Outside WishPlan, the " | " joins become line breaks, so each time range
                    ' gets its own line under the code name.
                    DagPaaUgen1 += ConvertNumberToVagtkode(temp1(0), dsVagtkoder, dsUgeplanadmin) & Chr(13) & Chr(10) & tempx.Replace(" | ", vbCrLf).Trim & Chr(13) & Chr(10)
                End If
            End If
        Next
        ' Trimming LF and then CR drops the final CRLF of the last entry, so the text has no
        ' trailing line break.
        DagPaaUgen1 = DagPaaUgen1.Trim(Chr(10))
        DagPaaUgen1 = DagPaaUgen1.Trim(Chr(13))
        ConvertToPresentFunction = DagPaaUgen1
    End Function
End Module
