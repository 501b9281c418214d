' Turns a schedule grid, or a week layout stored in a string array, into shift records and sends
' them to a remote rules engine that calculates balances virtually. GetSaldiFromTest collects
' records through MakeRecords, either once for the given grid or once per column of the second
' grid with a shifted date. It then passes them to SaldiVirtuel, which posts them as JSON and
' turns each returned bucket into a "label|earned|spent|type|date" entry. MakeRecords writes back
' into the caller's grid: it blanks empty cells and fills a hidden Day column.
Option Strict Off
Option Explicit On

Module SaldiTest
    ''' <summary>
    ''' Returns SaldiVirtuel's string, or Nothing when that call fails. When DGV2 is given,
    ''' CellValue and DGV2LineNumber are needed too, because the default line number -1 would index
    ''' outside CellValue.
    ''' </summary>
    Function GetSaldiFromTest(Page As Object, ByVal Dat As String, ByVal Inst As String, ByVal Afscode As String, ByVal Tjnr As String, ByVal BeregningsRegel As String, Optional DGV2LineNumber As Integer = -1, Optional DGV2 As DataGridView = Nothing, Optional CellValue As String(,,) = Nothing, Optional WithSH As Boolean = True)

        Dim Record As New System.Collections.Generic.List(Of HelperClass.Record)
        ' Without DGV2 the caller's grid is read directly, with no excluded codes, so every record
        ' is based on Dat.
        If DGV2 Is Nothing Then

            Dim Records3 As New List(Of HelperClass.Record)
            Records3 = MakeRecords(Page, Dat, Inst, Afscode, Tjnr, BeregningsRegel, "")
            For tjek As Integer = 0 To Records3.Count - 1

                ' Only these six fields are copied into a new Record, and any other field keeps
                ' its default.
                Dim R1 As New HelperClass.Record
                R1.created = Records3(tjek).created
                R1.encodingDate = Records3(tjek).encodingDate
                R1.salarySort = Records3(tjek).salarySort
                R1.shiftStart = Records3(tjek).shiftStart
                R1.shiftEnd = Records3(tjek).shiftEnd
                R1.shiftStartDate = Records3(tjek).shiftStartDate
                Record.Add(R1)

            Next
        Else
            ' tjek2 runs from 1 to 7 and resets after the seventh column. Column 0 is dated Dat,
            ' column 6 is Dat plus six days, and column 7 is Dat again.
            Dim tjek2 As Integer = 0
            For tjek As Integer = 0 To DGV2.Columns.Count - 1
                tjek2 += 1
                Dim DGV As New DataGridView
                DGV.Columns.Clear()
                ' With adding rows disabled, the grid's row count holds only the rows added below,
                ' with no blank new-row.
                DGV.AllowUserToAddRows = False
                ' After trimming commas from both ends and splitting on "|", entries from index 2
                ' on are read as (from, to, code) triples. An incomplete last triple makes Split(t
                ' + 2) go out of range.
                Dim Split() As String = CellValue(DGV2LineNumber, tjek, 2).Trim(",").Split("|")
                DGV.Columns.Add("Fra", "Fra")
                DGV.Columns.Add("Til", "Til")
                DGV.Columns.Add("Kode", "Kode")
                For t = 2 To Split.Length - 1 Step 3
                    DGV.Rows.Add(Split(t), Split(t + 1), Plan_funk.SplitCode1(Split(t + 2), "Code"))
                Next
                Dim Records3 As New List(Of HelperClass.Record)
                ' Dat is parsed to a Date, shifted by tjek2 - 1 days and converted back to the
                ' string form that MakeRecords reads.
                Records3 = MakeRecords(DGV, DatoHelper.datotodate(CType(DatoHelper.datetodato(Dat, "").AddDays(tjek2 - 1), String)), Inst, Afscode, Tjnr, BeregningsRegel, "")
                For tjek3 = 0 To Records3.Count - 1

                    Dim R1 As New HelperClass.Record
                    R1.created = Records3(tjek3).created
                    R1.encodingDate = Records3(tjek3).encodingDate
                    R1.salarySort = Records3(tjek3).salarySort
                    R1.shiftStart = Records3(tjek3).shiftStart
                    R1.shiftEnd = Records3(tjek3).shiftEnd
                    R1.shiftStartDate = Records3(tjek3).shiftStartDate
                    Record.Add(R1)

                Next
                If tjek2 = 7 Then
                    tjek2 = 0
                End If
            Next
        End If

        If Record Is Nothing Then
            Return ""
        End If
        ' calculationDate gets the unshifted Dat even when the records span several days.
        Return SaldiVirtuel(ParameterGrouddata.TopInst, Inst, Afscode, Tjnr, Record, Dat, WithSH)
    End Function

    Private Function SaldiVirtuel(TopInst As String, Inst As String, Afsnit As String, employeeid As String, Records As List(Of HelperClass.Record), Dat As String, WithSH As Boolean)
        ' This setting is process-wide and affects every later ServicePointManager connection, not
        ' just this request.
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
        Dim client As New System.Net.WebClient()
        Dim username As String = "<username>"
        Dim password As String = "<password>"
        Dim authInfo As String = Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(username & ":" & password))
        client.Headers.Add("Authorization", "Basic " & authInfo)
        Dim uri As New Uri("https://service.sd.dk/sydabex-nornetix-rulesengine/api/rulesengine/v1/shifts/addandcalculatevirtually")

        ' Holidays are exempted exactly when WithSH is False.
        Dim ExemptHolidays As Boolean = False
        If WithSH = False Then
            ExemptHolidays = True
        End If


        Dim person As New Helper.PersonVirtually
        person.topInstitutionId = TopInst
        person.institutionId = Inst
        person.employeeId = employeeid
        person.ExemptHolydays = ExemptHolidays
        person.departmentId = Afsnit
        person.shifts = Records
        ' Dat needs at least eight characters. Characters 0-3, 4-5 and 6-7 are joined with
        ' hyphens, so "YYYYMMDD" becomes "YYYY-MM-DD".
        person.calculationDate = Dat.Substring(0, 4) & "-" & Dat.Substring(4, 2) & "-" & Dat.Substring(6, 2)
        Dim JSONString As Object = Newtonsoft.Json.JsonConvert.SerializeObject(person)
        Dim requestPayload = System.Text.Encoding.UTF8.GetBytes(JSONString)
        Try
            ' A failure while sending or deserializing reaches the outer Catch, which swallows it,
            ' so the function returns Nothing.
            Dim response = Newtonsoft.Json.JsonConvert.DeserializeObject(Helper.SendRequest(uri, requestPayload, "application/json", "POST"))
            Try
                Dim saldi As String = ""
                ' The count comes from the value of the response's last property, so "buckets" has
                ' to be that property for the indexes below to line up.
                For t = 0 To response.Last.First.Count - 1
                    Dim Type = (response("buckets")(t)("shiftCounter"))
                    Dim Earn As String = (response("buckets")(t)("earned"))
                    ' A missing earned or spent value counts as 0.
                    If Earn Is Nothing Then
                        Earn = 0
                    End If
                    Dim Spent As String = (response("buckets")(t)("spent"))
                    If Spent Is Nothing Then
                        Spent = 0
                    End If
                    ' CDec reads by the current culture, so under a comma-decimal culture "7.5"
                    ' becomes "7,5" and parses as 7.5.
                    Dim EarnDec As Decimal = CDec(Earn.Replace(".", ","))
                    Dim SpentDec As Decimal = CDec(Spent.Replace(".", ","))

                    Dim txt As String = ""
                    ' Each known shiftCounter picks a label. An unlisted counter keeps an empty
                    ' label but still produces an entry. Types 2 and 22 are labelled only when
                    ' WithSH is True.
                    If Type = 1 Then
                        txt = "Søndagstimer "
                    End If
                    If WithSH Then
                        If Type = 2 Then
                            txt = "SH-timer "
                        End If
                    End If
                    If Type = 3 Then
                        txt = "Inddraget friperiode "
                    End If
                    If Type = 4 Then
                        txt = "Ekstra timer "
                    End If
                    If Type = 5 Then
                        txt = "Overarbejdstimer "
                    End If
                    If Type = 6 Then
                        txt = "Opkaldstimer "
                    End If
                    If Type = 7 Then
                        txt = "3/37 timer "
                    End If
                    If Type = 8 Then
                        txt = "A/N timer "
                    End If
                    If Type = 9 Then
                        txt = "Afsp timer "
                    End If
                    If Type = 13 Then
                        txt = "Lørdagstimer "
                    End If
                    If Type = 14 Then
                        txt = "lø/søndagstimer "
                    End If
                    If Type = 19 Then
                        txt = "Flexsaldo"
                    End If
                    If WithSH Then
                        If Type = 22 Then
                            txt = "SH-Tillæg"
                        End If
                    End If
                    If Type = 30 Then
                        txt = "Aftentimer "
                    End If
                    If Type = 31 Then
                        txt = "Aftentillæg"
                    End If
                    If Type = 32 Then
                        txt = "Nattimer"
                    End If
                    If Type = 33 Then
                        txt = "Nattillæg"
                    End If
                    If Type = 2020 Then
                        txt = "Ferie"
                    End If
                    If Type = 2015 Then
                        txt = "6.Ferie"
                    End If
                    If Type = 2018 Then
                        txt = "Omsorgsdag"
                    End If
                    If Type = 2041 Then
                        txt = "Seniortimer"
                    End If
                    If Type = 2019 Then
                        txt = "Komp."
                    End If
                    ' Each bucket adds "label|earned|spent|type|Dat#" with two decimals. For
                    ' example, type 1 with earned "7.5" and no spent gives "Søndagstimer
                    ' |7,50|0,00|1|" followed by Dat under a comma culture. The trailing "#" is
                    ' trimmed on return.
                    saldi += txt & "|" & FormatNumber(EarnDec, 2) & "|" & FormatNumber(SpentDec, 2) & "|" & Type & "|" & Dat & "#"
                Next
                Return saldi.Trim("#")
            Catch ex As Exception
                ' An error while reading buckets shows its message, and the function then returns
                ' Nothing.
                MsgBox(ex.Message.ToString)
            End Try
        Catch ex1 As Exception
        End Try
    End Function

    ''' <summary>
    ''' Page must offer rows and columns with Fra, Til and Kode cells, as a DataGridView does. A
    ''' non-empty NotCountCodes needs commas at both ends, as in ",A,B,", because codes are matched
    ''' as ",code,". Records come out in row order.
    ''' </summary>
    Public Function MakeRecords(Page As Object, ByVal Dat As String, ByVal Inst As String, ByVal Afscode As String, ByVal Tjnr As String, ByVal BeregningsRegel As String, ByVal NotCountCodes As String, Optional ByVal created As String = "")

        Dim Records As New List(Of HelperClass.Record)
        Dim TopInst As String = ParameterGrouddata.TopInst
        ' The columns hold from, to, code and, at index 4, the day number. A row rejected by the
        ' filters keeps Nothing at index 4, and IsNumeric then skips it in the second pass.
        Dim Weekcode(Page.rows.count - 1, 4) As String
        Dim wcline As String = "|"
        Dim WeekStart As Integer = -1, WeekSlut As Integer = -1
        Dim tjeksaldo As Integer
        Dim fpartstart As Integer = -1
        Dim tjeksaldoFirstTime As Boolean = False
        Dim dayname As Integer
        Dim Firstdaynumber As Integer
        Dim DateInSalarySys As Date = DatoHelper.datetodato(Dat, "")
        ' Sunday's 0 is mapped to 7 so that Monday is 1 and Sunday is 7. That value seeds
        ' Firstdaynumber.
        dayname = DateInSalarySys.DayOfWeek
        If dayname = 0 Then
            dayname = 7
        End If
        Firstdaynumber = dayname
        If Page.columns.Contains("Day") = False Then
            Page.columns.add("Day", "Day")
        End If
        Page.columns("Day").Visible = False

        ' The commas at both ends make InStr match whole codes only, so ",00," is not found even
        ' though "001" is listed.
        Dim KM_Codes As String = ",*,/,001,002,099,ØNSKE,VET,"

        For tjek As Integer = 0 To Page.rows.count - 1

            If Page.rows(tjek).cells("Fra").value Is Nothing Then
                Page.rows(tjek).cells("Fra").value = ""
            End If

            If Page.rows(tjek).cells("Til").value Is Nothing Then
                Page.rows(tjek).cells("Til").value = ""
            End If

            If Page.rows(tjek).cells("Kode").value Is Nothing Then
                Page.rows(tjek).cells("Kode").value = ""
            End If

            ' Removing colons turns "08:00" into "0800", which passes IsNumeric.
            Dim fra As String = Page.rows(tjek).cells("Fra").value.ToString.Replace(":", "")
            Dim til As String = Page.rows(tjek).cells("Til").value.ToString.Replace(":", "")
            Dim kode As String = Plan_funk.SplitCode1(Page.rows(tjek).cells("Kode").value.ToString, "Code")

            If (NotCountCodes <> "" AndAlso kode <> "" AndAlso InStr(NotCountCodes, "," & kode & ",") = 0) OrElse NotCountCodes = "" Then
                ' Accepted rows have a code plus one of: numeric from and to, both empty, or a
                ' three-character numeric from with an empty to.
                If (IsNumeric(fra) AndAlso IsNumeric(til) AndAlso kode <> "") OrElse (fra = "" AndAlso til = "" AndAlso kode <> "") OrElse (IsNumeric(fra) AndAlso fra.Length = 3 AndAlso til = "" AndAlso kode <> "") Then
                    If til = "2400" Then
                        til = "0000"
                    End If
                    Weekcode(tjek, 0) = fra
                    Weekcode(tjek, 1) = til
                    Weekcode(tjek, 2) = kode

                    ' wcline collects every accepted triple so far, for example
                    ' "|0800|1600|A|0900|1700|B" after two rows.
                    If wcline <> "|" Then
                        wcline = wcline & "|"
                    End If
                    wcline = wcline & fra & "|" & til & "|" & kode

                    'CheckOverenskomstSD
                    Dim tempSalarySort() As DataRow = NormClassSD.Find_Salarysort_Overenskomst(BeregningsRegel, Dat, kode)
                    Dim TjekOK As Boolean = True
                    ' A code with no salary sort in the agreement for Dat is dropped, unless it is
                    ' in KM_Codes. Those codes are kept with blank times.
                    If tempSalarySort.Length = 0 AndAlso kode <> "" Then
                        TjekOK = False
                        If InStr(KM_Codes, "," & kode & ",") > 0 Then
                            TjekOK = True
                            Weekcode(tjek, 0) = ""
                            Weekcode(tjek, 1) = ""
                        End If
                    End If
                    If TjekOK Then
                        tjeksaldo = 0
                        If InStr(KM_Codes, "," & kode & ",") = 0 Then
                            ' The position of this row's fra in wcline split on "|" is three
                            ' before the end, since this row's triple was appended last.
                            tjeksaldo = Helper.TilkaldDayAfterDag8(tempSalarySort, wcline, wcline.Split("|"c).Length - 3, Dat, tjeksaldoFirstTime, WeekStart, WeekSlut, fpartstart, Firstdaynumber)
                        End If
                        ' The result becomes the next row's Firstdaynumber, so row order changes
                        ' the outcome.
                        Firstdaynumber = tjeksaldo
                        If tjeksaldo = -1 Then
                            Weekcode(tjek, 4) = "-1"
                            Page.rows(tjek).cells("Day").value = "-1"
                        Else
                            Weekcode(tjek, 4) = tjeksaldo
                            Page.rows(tjek).cells("Day").value = tjeksaldo
                        End If
                    End If

                End If
            End If
        Next

        ' Only rows whose day number is 0 or more become records. A day of -1 is shown in Day but
        ' produces no record.
        For tjek As Integer = 0 To Page.rows.count - 1
            If IsNumeric(Weekcode(tjek, 4)) Then
                If CDbl(Weekcode(tjek, 4)) > -1 Then

                    Dim fratjek As String = Weekcode(tjek, 0)
                    Dim tiltjek As String = Weekcode(tjek, 1)
                    Dim codetjek As String = Weekcode(tjek, 2)
                    If tiltjek = "2400" Then
                        tiltjek = "0000"
                    End If
                    Dim startDate2 As Date = DatoHelper.datetodato(Dat, "")
                    ' A positive day n dates the shift at FindFirstDateInWeek's result plus n - 1
                    ' days, so day 3 gives that date plus two days. Day 0, which KM_Codes get,
                    ' uses Dat itself.
                    If IsNumeric(Weekcode(tjek, 4)) AndAlso CDbl(Weekcode(tjek, 4)) > 0 Then
                        DateInSalarySys = DatoHelper.FindFirstDateInWeek(DatoHelper.datetodato(Dat, ""))
                        startDate2 = DateInSalarySys.AddDays(CInt(Weekcode(tjek, 4)) - 1)
                    End If
                    If CDbl(Weekcode(tjek, 4)) < 1 Then
                        startDate2 = DatoHelper.datetodato(Dat, "")
                    End If
                    Dim startDate As String = DatoHelper.datotodate(CType(startDate2, String))


                    Dim R1 As New HelperClass.Record
                    R1.encodingDate = Helper.ConvertDatToRuleEngineDat(Dat)
                    ' The string from datotodate is cut into parts of 4, 2 and 2 characters and
                    ' joined with hyphens.
                    R1.shiftStartDate = startDate.Substring(0, 4) & "-" & startDate.Substring(4, 2) & "-" & startDate.Substring(6, 2)
                    R1.shiftStart = fratjek
                    R1.shiftEnd = tiltjek
                    R1.salarySort = codetjek
                    ' created is set only when it was passed in.
                    If created <> "" Then
                        R1.created = created
                    End If
                    Records.Add(R1)

                End If
            End If

        Next

        Return Records

    End Function

End Module
