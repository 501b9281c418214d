''' <summary>
''' Builds five balance entries in a DivCount array for one employee id, using a Saldi table and
''' category code lists, and offers small helpers that read those entries. SetupSaldi first fills
''' the shared code lists once through FindCodesForSaldi. It then gives entries 0 to 4 their
''' category keys and yyyyMMdd windows. When CountSaldi is set, it makes two backward passes over
''' the rows: the first picks settled balances and their dates, and the second adds in unsettled
''' rows from other periods together with their logs. The fe entry also gets earned amounts from
''' CountDiffHours.OptjentFerie, and its counting window is narrowed to the norm period. The
''' UsedFerieFromLastYear functions read FerieFromLastYear and the fe sums that SetupSaldi
''' accumulates.
''' </summary>
Module NormSaldi

    ''' <summary>
    ''' Inside SetupSaldi a parameter of the same name hides this property, so the flag that method
    ''' tests is the argument.
    ''' </summary>
    Private Property CountSaldi As Boolean
    ''' <summary>
    ''' These code lists are shared by every call and filled by FindCodesForSaldi. Each one starts
    ''' and ends with a comma, as in ",A,B,", so searching for ",code," matches only whole codes.
    ''' </summary>
    Private CodesForFerie As String = ""
    Private CodesForFerie6 As String = ""
    Private CodesForAfsp As String = ""
    Private CodesForOmsorg As String = ""
    Private CodesForSenior As String = ""

    ''' <summary>
    ''' Holds one balance category; SetupSaldi writes index 0 as fe, 1 as fe6, 2 as senior, 3 as
    ''' afsp and 4 as omsg.
    ''' </summary>
    Public Structure DivCount
        Public TypeName As String
        Public TypeDB As String
        Public Codes As String
        ''' <summary>
        ''' Window dates are yyyyMMdd strings. SetupSaldi may narrow the Count dates of entry 0 to
        ''' the norm period, while the TypeIs dates keep the full window.
        ''' </summary>
        Public CountFromDate As String
        Public CountToDate As String
        Public TypeIsFromDate As String
        Public TypeIsToDate As String
        ''' <summary>
        ''' SetupSaldi never assigns this, so the OptjentFerie calls get whatever value the caller's
        ''' array already holds.
        ''' </summary>
        Public Saldo As Long
        Public SaldoFerieToEndOfMonth As Long
        Public SaldoFerieSeptToDec As Long
        Public SaldoOpgorelse As Long
        Public LastDate As Integer
        Public SaldoFromAnotherPeriode As Long
        Public Log As String
        Public LogFromThisPeriod As String
        Public FerieTransferedToNextYear As String
        Public LogFromAnotherPeriode As String
        ''' <summary>
        ''' yyyyMMdd date of the settled row that was picked up; 0 means none was found, and both
        ''' the afsp first-match rule and the early loop exit depend on that.
        ''' </summary>
        Public MTTSaldoOpgorelseDate As Integer
        ''' <summary>
        ''' Collects "from,to," pairs for each other-period row that was added in, so the text
        ''' always ends with a comma.
        ''' </summary>
        Public DatePerioder As String
        Public AfspKrit As Long
        Public LogFerieOptjening As String
        ''' <summary>
        ''' Receives the text before the first '#' in the OptjentFerie result, kept as a string.
        ''' </summary>
        Public FerieOptjent As Object
        Public FerieOpjentAllYear As Long
        Public FerieFromLastYear As Long
        Public FerieUdenLon1 As Long
        Public FerieUdenLon2 As Long
    End Structure

    ''' <summary>
    ''' Returns the smaller of FerieFromLastYear and SaldoFerieSeptToDec, but only when both are
    ''' positive; otherwise it returns 0. For example, 500 and 300 give 300, while 500 and -50 give
    ''' 0.
    ''' </summary>
    Public Function UsedFerieFromLastYearFunk(DivCount As DivCount) As Long
        Dim ret As Long = 0
        Dim FerieFromLastYear As Long = DivCount.FerieFromLastYear
        Dim Saldofer As Long = DivCount.SaldoFerieSeptToDec

        If FerieFromLastYear > 0 Then
            If Saldofer > FerieFromLastYear Then
                Saldofer = FerieFromLastYear
            End If

            If Saldofer > 0 Then
                ret = Saldofer
            End If
        End If

        Return ret
    End Function
    ''' <summary>
    ''' Returns the smaller of FerieFromLastYear and SaldoFerieToEndOfMonth whenever
    ''' FerieFromLastYear is positive. Unlike the Sept-to-Dec variant, the result can be negative:
    ''' 500 and -50 give -50. A FerieFromLastYear of zero or less gives 0.
    ''' </summary>
    Public Function UsedFerieFromLastYearFunkToEndOfMonth_(DivCount As DivCount) As Long
        Dim ret As Long = 0
        Dim FerieFromLastYear As Long = DivCount.FerieFromLastYear
        Dim Saldofer As Long = DivCount.SaldoFerieToEndOfMonth

        If FerieFromLastYear > 0 Then
            If FerieFromLastYear <= Saldofer Then
                ret = FerieFromLastYear
            Else
                ret = Saldofer
            End If
        End If

        Return ret
    End Function


    Private Sub FindCodesForSaldi()
        ' The lists are rebuilt only while the fe list is empty or holds just its leading comma.
        ' Once any fe code has been added they stay as they are for later calls; if no fe code
        ' exists, every call rebuilds all five lists.
        If CodesForFerie = "," OrElse CodesForFerie = "" Then
            CodesForFerie = ","
            CodesForFerie6 = ","
            CodesForAfsp = ","
            CodesForOmsorg = ","
            CodesForSenior = ","
            ' Column 11 of MTTKoder is compared in lower case with each category key, and column 1
            ' supplies the code that is appended. A row whose key matches none of the five keys is
            ' left out of every list.
            For i As Integer = 0 To ParameterMttKoder_Helligdage.maxMTTKoder - 1
                If ParameterMttKoder_Helligdage.MTTKoder(i, 11).ToLower = "fe" Then CodesForFerie = CodesForFerie & ParameterMttKoder_Helligdage.MTTKoder(i, 1) & ","
                If ParameterMttKoder_Helligdage.MTTKoder(i, 11).ToLower = "fe6" Then CodesForFerie6 = CodesForFerie6 & ParameterMttKoder_Helligdage.MTTKoder(i, 1) & ","
                If ParameterMttKoder_Helligdage.MTTKoder(i, 11).ToLower = "afsp" Then CodesForAfsp = CodesForAfsp & ParameterMttKoder_Helligdage.MTTKoder(i, 1) & ","
                If ParameterMttKoder_Helligdage.MTTKoder(i, 11).ToLower = "omsorg" Then CodesForOmsorg = CodesForOmsorg & ParameterMttKoder_Helligdage.MTTKoder(i, 1) & ","
                If ParameterMttKoder_Helligdage.MTTKoder(i, 11).ToLower = "senior" Then CodesForSenior = CodesForSenior & ParameterMttKoder_Helligdage.MTTKoder(i, 1) & ","
            Next
        End If
    End Sub

    ''' <summary>
    ''' DivCount needs at least five elements. DatStart, LastViewDate and both norm dates are
    ''' yyyyMMdd integers. DSSaldi must hold a "Saldi" table with the columns read below.
    ''' FerieOptjentLog, ret, the two afsp dates and LogForKritiskAfspadsering are read or written
    ''' for the caller, and the critical-afsp log is appended to rather than cleared.
    ''' </summary>
    Public Sub SetupSaldi(ByRef DivCount() As DivCount, ByRef FerieOptjentLog As String, Id1 As Integer, PlanAnsat As String, CountSaldi As Boolean, Plannr As String, NyFerieLov As Boolean, DatStart As Integer, LastViewDate As Integer, DSSaldi As DataSet, Norm_dato_fra As Integer, Norm_dato_til As Integer, ByRef ret As Norm.ReturnStruct, ByRef DatoOpgjortAfsp As Date, ByRef DatoOpgjortAfsp4MonthBefore As Date, ByRef LogForKritiskAfspadsering As String)

        Dim cDatoTypeIs1 As Integer
        Dim cDatoTypeIs2 As Integer
        Dim cDatoTypeIs As Integer
        Dim cDatoTypeIs2Solo As Integer
        Dim cDatStart As Date
        Dim DatStartMonth As String

        Dim StrucAftaleVar() As String
        Dim StrucArr() As String

        Dim ReadCountSaldi As Boolean

        FindCodesForSaldi()

        cDatoTypeIs1 = 0
        cDatoTypeIs2 = 0

        ' The yyyyMMdd integer is converted to a Date so that the year arithmetic below can use
        ' AddYears.
        cDatStart = DatoHelper.datetodato(DatStart, "")
        DatStartMonth = cDatStart.Month
        If DatStartMonth.Length = 1 Then DatStartMonth = "0" & DatStartMonth

        ' The window runs from 1 September to 31 August and holds DatStart. For example, 20210315
        ' gives 20200901 to 20210831, and 20211015 gives 20210901 to 20220831. The String and
        ' Integer comparison is numeric.
        cDatoTypeIs1 = cDatStart.AddYears(-1).Year & "0901"
        If DatStart < cDatStart.Year & "0901" Then

            cDatoTypeIs1 = cDatStart.AddYears(-1).Year & "0901"
            cDatoTypeIs2 = cDatStart.Year & "0831"
        Else
            cDatoTypeIs1 = cDatStart.Year & "0901"
            cDatoTypeIs2 = cDatStart.AddYears(+1).Year & "0831"

        End If
        ' Each field is reset here because the caller's array may still hold values from an
        ' earlier call; the accumulated sums are not reset.
        DivCount(0).SaldoOpgorelse = 0
        DivCount(0).TypeName = "Ferie"
        DivCount(0).TypeDB = "fe"
        DivCount(0).Codes = CodesForFerie
        DivCount(0).CountFromDate = cDatoTypeIs1
        DivCount(0).CountToDate = cDatoTypeIs2
        DivCount(0).TypeIsFromDate = cDatoTypeIs1
        DivCount(0).TypeIsToDate = cDatoTypeIs2
        DivCount(0).Log = ""
        DivCount(0).MTTSaldoOpgorelseDate = 0

        cDatoTypeIs = 0
        cDatoTypeIs2Solo = 0

        ' Entry 1 gets the same September-to-August window as entry 0, computed again.
        If DatStart < cDatStart.Year & "0901" Then
            cDatoTypeIs = cDatStart.AddYears(-1).Year & "0901"
            cDatoTypeIs2Solo = cDatStart.Year & "0831"
        Else
            cDatoTypeIs = cDatStart.Year & "0901"
            cDatoTypeIs2Solo = cDatStart.AddYears(+1).Year & "0831"
        End If

        DivCount(1).SaldoOpgorelse = 0
        DivCount(1).TypeName = "Ferie6Uge"
        DivCount(1).TypeDB = "fe6"
        DivCount(1).Codes = CodesForFerie6
        DivCount(1).CountFromDate = cDatoTypeIs
        DivCount(1).CountToDate = cDatoTypeIs2Solo
        DivCount(1).TypeIsFromDate = cDatoTypeIs
        DivCount(1).TypeIsToDate = cDatoTypeIs2Solo
        DivCount(1).Log = ""
        DivCount(1).MTTSaldoOpgorelseDate = 0

        DivCount(2).SaldoOpgorelse = 0
        DivCount(2).TypeName = "Senior"
        DivCount(2).TypeDB = "senior"
        DivCount(2).Codes = CodesForSenior
        ' Senior and omsg use the calendar year of DatStart, taken from the first four digits of
        ' the yyyyMMdd value.
        DivCount(2).CountFromDate = DatStart.ToString.Substring(0, 4) & "0101"
        DivCount(2).CountToDate = DatStart.ToString.Substring(0, 4) & "1231"
        DivCount(2).TypeIsFromDate = DatStart.ToString.Substring(0, 4) & "0101"
        DivCount(2).TypeIsToDate = DatStart.ToString.Substring(0, 4) & "1231"
        DivCount(2).Log = ""
        DivCount(2).MTTSaldoOpgorelseDate = 0
        DivCount(2).DatePerioder = ""

        DivCount(3).SaldoOpgorelse = 0
        DivCount(3).TypeName = "Afsp"
        DivCount(3).TypeDB = "afsp"
        DivCount(3).Codes = CodesForAfsp
        ' Afsp counts from a fixed early date up to the last day of the month that holds
        ' Norm_dato_til.
        DivCount(3).CountFromDate = 19000101
        ' DateSerial with day 0 of the following month gives the last day of the wanted month:
        ' 20240215 leads to DateSerial(2024, 3, 0), which is 29 February, so CountToDate becomes
        ' "20240229".
        Dim dato As Date = DateSerial(CInt(Norm_dato_til.ToString.Substring(0, 4)), CInt(Norm_dato_til.ToString.Substring(4, 2)) + 1, 0)
        DivCount(3).CountToDate = (Norm_dato_til.ToString.Substring(0, 6) & dato.Day.ToString)
        DivCount(3).TypeIsFromDate = 19000101
        DivCount(3).TypeIsToDate = 30000101
        DivCount(3).Log = ""
        DivCount(3).MTTSaldoOpgorelseDate = 0
        DivCount(3).DatePerioder = ""

        DivCount(4).SaldoOpgorelse = 0
        DivCount(4).TypeName = "Omsg"
        DivCount(4).TypeDB = "omsg"
        DivCount(4).Codes = CodesForOmsorg
        DivCount(4).Log = ""
        DivCount(4).MTTSaldoOpgorelseDate = 0
        DivCount(4).CountFromDate = DatStart.ToString.Substring(0, 4) & "0101"
        DivCount(4).CountToDate = DatStart.ToString.Substring(0, 4) & "1231"
        DivCount(4).TypeIsFromDate = DatStart.ToString.Substring(0, 4) & "0101"
        DivCount(4).TypeIsToDate = DatStart.ToString.Substring(0, 4) & "1231"
        DivCount(4).DatePerioder = ""

        ReadCountSaldi = CountSaldi

        If ReadCountSaldi Then

            ' Rows are walked from last to first. For fe, fe6, senior and omsg a later match
            ' overwrites an earlier one, so the lowest-index matching row wins. For afsp the first
            ' match found, which is the highest index, wins.
            For oRowi As Integer = DSSaldi.Tables("Saldi").Rows.Count - 1 To 0 Step -1
                If DSSaldi.Tables("Saldi").Rows(oRowi).Item("Id11").ToString = Id1 Then

                    If DSSaldi.Tables("Saldi").Rows(oRowi).Item("TypeSaldi").ToString = DivCount(0).TypeDB.ToString Then

                        If DSSaldi.Tables("Saldi").Rows(oRowi).Item("Year").ToString = DivCount(0).CountFromDate.ToString.Substring(0, 4) Then
                            If DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort").ToString <> "0" Then
                                ' A settled row counts only if its settlement date falls inside
                                ' the window, from the start date inclusive to the end date
                                ' exclusive.
                                If DivCount(0).CountFromDate <= DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort") AndAlso DivCount(0).CountToDate > DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort") Then
                                    DivCount(0).SaldoOpgorelse = DSSaldi.Tables("Saldi").Rows(oRowi).Item("Saldo")
                                    DivCount(0).MTTSaldoOpgorelseDate = DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort")
                                End If

                                ' A row settled on the day before the window starts carries the
                                ' balance from the previous year. For a 20200901 window that day
                                ' is 20200831, and the row's OtherSaldi becomes FerieFromLastYear.
                                If DatoHelper.datotodate(DatoHelper.datetodato(DivCount(0).CountFromDate, "").AddDays(-1)) = DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort") AndAlso DivCount(0).CountToDate > DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort") Then
                                    DivCount(0).FerieFromLastYear = DSSaldi.Tables("Saldi").Rows(oRowi).Item("OtherSaldi")
                                End If

                            End If

                        End If

                    End If

                    ' A fe row dated to the year after the window's start year, with OtherSaldi
                    ' filled in, records what moved on to the next year.
                    If DSSaldi.Tables("Saldi").Rows(oRowi).Item("TypeSaldi").ToString = DivCount(0).TypeDB.ToString AndAlso
                                DSSaldi.Tables("Saldi").Rows(oRowi).Item("Year").ToString = CInt(DivCount(0).CountFromDate.ToString.Substring(0, 4)) + 1 AndAlso
                                DSSaldi.Tables("Saldi").Rows(oRowi).Item("OtherSaldi").ToString <> "" Then
                        DivCount(0).FerieTransferedToNextYear = DSSaldi.Tables("Saldi").Rows(oRowi).Item("OtherSaldi").ToString
                    End If

                    If DSSaldi.Tables("Saldi").Rows(oRowi).Item("TypeSaldi").ToString = DivCount(1).TypeDB.ToString Then

                        If DSSaldi.Tables("Saldi").Rows(oRowi).Item("Year").ToString = DivCount(1).CountFromDate.ToString.Substring(0, 4) Then
                            If DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort").ToString <> "0" Then
                                DivCount(1).SaldoOpgorelse = DSSaldi.Tables("Saldi").Rows(oRowi).Item("Saldo")
                                DivCount(1).MTTSaldoOpgorelseDate = DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort")
                            End If
                        End If
                    End If

                    If DSSaldi.Tables("Saldi").Rows(oRowi).Item("TypeSaldi").ToString = DivCount(2).TypeDB.ToString Then

                        If DSSaldi.Tables("Saldi").Rows(oRowi).Item("Year").ToString = DatStart.ToString.Substring(0, 4) Then
                            If DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort").ToString <> "0" Then
                                DivCount(2).SaldoOpgorelse = DSSaldi.Tables("Saldi").Rows(oRowi).Item("Saldo")
                                DivCount(2).MTTSaldoOpgorelseDate = DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort")
                            End If
                        End If
                    End If

                    ' Only the afsp key is compared without regard to case. The
                    ' MTTSaldoOpgorelseDate = 0 guard keeps the first settled afsp row found and
                    ' ignores the rest.
                    If DSSaldi.Tables("Saldi").Rows(oRowi).Item("TypeSaldi").ToString.ToLower = DivCount(3).TypeDB.ToString.ToLower Then

                        If DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort").ToString <> "0" AndAlso DivCount(3).MTTSaldoOpgorelseDate = 0 Then
                            DivCount(3).SaldoOpgorelse = DSSaldi.Tables("Saldi").Rows(oRowi).Item("Saldo")
                            DivCount(3).MTTSaldoOpgorelseDate = DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort")
                            DivCount(3).AfspKrit = DSSaldi.Tables("Saldi").Rows(oRowi).Item("Othersaldi")
                        End If
                    End If


                    If DSSaldi.Tables("Saldi").Rows(oRowi).Item("TypeSaldi").ToString = DivCount(4).TypeDB Then

                        If DSSaldi.Tables("Saldi").Rows(oRowi).Item("Year").ToString = DatStart.ToString.Substring(0, 4) Then
                            If DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort").ToString <> "0" Then
                                DivCount(4).SaldoOpgorelse = DSSaldi.Tables("Saldi").Rows(oRowi).Item("Saldo")
                                DivCount(4).MTTSaldoOpgorelseDate = DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort")
                            End If
                        End If
                    End If


                    ' The loop stops once every entry has a settlement date. The check runs only
                    ' on rows for this Id1.
                    If DivCount(0).MTTSaldoOpgorelseDate <> 0 AndAlso
                                DivCount(1).MTTSaldoOpgorelseDate <> 0 AndAlso
                                DivCount(2).MTTSaldoOpgorelseDate <> 0 AndAlso
                                DivCount(3).MTTSaldoOpgorelseDate <> 0 AndAlso
                                DivCount(4).MTTSaldoOpgorelseDate <> 0 Then Exit For
                End If

            Next

            ' Earned amounts are fetched only for start dates on or after 20200901.
            If DatStart >= 20200901 Then
                If DivCount(0).MTTSaldoOpgorelseDate = 0 Then
                    ' With no settled fe row, the earning count starts on the day before the
                    ' window opens, for example 20200831 for a 20200901 window.
                    DivCount(0).MTTSaldoOpgorelseDate = DatoHelper.datotodate(DatoHelper.datetodato(CStr(cDatoTypeIs1), "").AddDays(-1))
                End If

                ' The OptjentFerie result is split on '#': the first part is the amount and the
                ' second is the log. A result without '#' would make temp(1) fail.
                Dim temp = CountDiffHours.OptjentFerie(PlanAnsat, Plannr, DatStart, DivCount(0).Saldo, DivCount(0).MTTSaldoOpgorelseDate).ToString.Split("#"c)
                DivCount(0).FerieOptjent = temp(0)
                FerieOptjentLog = temp(1)

                ' The second call uses the window end date, so its amount covers the whole window
                ' and is added to FerieOpjentAllYear.
                temp = CountDiffHours.OptjentFerie(PlanAnsat, Plannr, DivCount(0).TypeIsToDate, DivCount(0).Saldo, DivCount(0).MTTSaldoOpgorelseDate).ToString.Split("#"c)

                DivCount(0).FerieOpjentAllYear += CDbl(temp(0))
            End If

            DivCount(0).DatePerioder = ""

            If NyFerieLov Then
                If DatStart < DatStart.ToString.Substring(0, 4) & "0901" Then
                    cDatoTypeIs1 = (CInt(DatStart.ToString.Substring(0, 4)) - 1) & "0901"
                    cDatoTypeIs2 = DatStart.ToString.Substring(0, 4) & "1231"
                Else
                    cDatoTypeIs1 = DatStart.ToString.Substring(0, 4) & "0901"
                    cDatoTypeIs2 = (CInt(DatStart.ToString.Substring(0, 4)) + 1) & "1231"
                End If
            End If

            ' Entry 0's counting window is narrowed to the norm period, while its TypeIs dates
            ' keep the full window.
            If Norm_dato_fra > CInt(DivCount(0).CountFromDate) Then DivCount(0).CountFromDate = Norm_dato_fra

            If Norm_dato_til < CInt(DivCount(0).CountToDate) Then DivCount(0).CountToDate = Norm_dato_til

            If NyFerieLov Then
                ' The month-day tests always pass for valid dates, so in effect this tests whether
                ' the norm period crosses a year end. The window is then cut at 31 December. For
                ' example, with norm 20211101 to 20220131, DatStart 20211215 gives CountToDate
                ' 20211231, and DatStart 20220110 gives CountFromDate 20220101.
                If Norm_dato_fra.ToString.Substring(4, 4) <= 1231 AndAlso
                        Norm_dato_til.ToString.Substring(4, 4) >= 101 AndAlso
                        CInt(Norm_dato_fra.ToString.Substring(0, 4)) < CInt(Norm_dato_til.ToString.Substring(0, 4)) Then
                    If DatStart <= Norm_dato_fra.ToString.Substring(0, 4) & "1231" Then
                        DivCount(0).CountToDate = DatStart.ToString.Substring(0, 4) & "1231"
                    Else
                        DivCount(0).CountFromDate = DatStart.ToString.Substring(0, 4) & "0101"
                    End If

                End If

                ' When the norm period spans 31 August and 1 September, the window is cut there
                ' instead, with an end on 0831 or a start on 0901 in DatStart's year.
                If Norm_dato_fra.ToString.Substring(4, 4) <= 831 AndAlso
                       Norm_dato_til.ToString.Substring(4, 4) >= 901 AndAlso
                        CInt(Norm_dato_fra.ToString.Substring(0, 4)) <= CInt(Norm_dato_til.ToString.Substring(0, 4)) Then

                    If DatStart <= Norm_dato_fra.ToString.Substring(0, 4) & "0831" Then
                        DivCount(0).CountToDate = DatStart.ToString.Substring(0, 4) & "0831"
                    Else
                        DivCount(0).CountFromDate = DatStart.ToString.Substring(0, 4) & "0901"
                    End If
                End If
            End If

            DivCount(1).DatePerioder = ""
            ' The second pass adds in unsettled rows that cover periods other than the one holding
            ' DatStart, for each category.
            For oRowi As Integer = DSSaldi.Tables("Saldi").Rows.Count - 1 To 0 Step -1
                If DSSaldi.Tables("Saldi").Rows(oRowi).Item("Id11").ToString = Id1 Then

                    If DSSaldi.Tables("Saldi").Rows(oRowi).Item("TypeSaldi").ToString = DivCount(0).TypeDB Then
                        If DSSaldi.Tables("Saldi").Rows(oRowi).Item("Year").ToString = DivCount(0).TypeIsFromDate.Substring(0, 4) Then
                            ' Only fe rows from the window's year that start on or after 20200901
                            ' are considered.
                            If CInt(DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountFromDate").ToString) >= 20200901 Then

                                ' AndAlso binds tighter than OrElse, so this reads as (unsettled
                                ' and DatStart after the row) or (unsettled and DatStart before
                                ' the row).
                                If DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort").ToString = "0" AndAlso
                                        DatStart > CInt(DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountToDate").ToString) OrElse
                                        DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort").ToString = "0" AndAlso
                                        DatStart < CInt(DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountFromDate").ToString) Then

                                    ' Passes the narrowed window, so only log entries dated
                                    ' outside the norm period, and no later than the end of
                                    ' DatStart's month, add to SaldoFerieToEndOfMonth.
                                    Dim HolidaysFromOtherPeriod As Integer = CountHolydayFromAnotherPeriodFunction(DatStart, DSSaldi.Tables("Saldi").Rows(oRowi).Item("LogSaldo"), DivCount(0).CountFromDate, DivCount(0).CountToDate)
                                    DivCount(0).SaldoFerieToEndOfMonth += HolidaysFromOtherPeriod
                                    Dim tmpString As String = DSSaldi.Tables("Saldi").Rows(oRowi).Item("LogSaldo")
                                    DivCount(0).LogFromAnotherPeriode += tmpString
                                    DivCount(0).SaldoFromAnotherPeriode += DSSaldi.Tables("Saldi").Rows(oRowi).Item("Saldo")
                                    ' A row that lies wholly between the window start and 31
                                    ' December of that year also adds to SaldoFerieSeptToDec, the
                                    ' sum that UsedFerieFromLastYearFunk caps.
                                    If CInt(DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountFromDate").ToString) >= CInt(DivCount(0).TypeIsFromDate) AndAlso
                                            CInt(DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountToDate").ToString) <= CInt(DivCount(0).TypeIsFromDate.Substring(0, 4) & "1231") Then
                                        DivCount(0).SaldoFerieSeptToDec += DSSaldi.Tables("Saldi").Rows(oRowi).Item("Saldo")
                                    End If
                                    DivCount(0).DatePerioder &= DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountFromDate").ToString & "," & DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountToDate").ToString & ","
                                ElseIf DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort").ToString = "0" AndAlso
                                        DatStart >= CInt(DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountFromDate").ToString) AndAlso
                                        DatStart <= CInt(DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountToDate").ToString) Then
                                    ' The unsettled row that contains DatStart is not summed. Its
                                    ' Saldo and log are joined into one string, and a later
                                    ' matching row replaces it.
                                    DivCount(0).LogFromThisPeriod = DSSaldi.Tables("Saldi").Rows(oRowi).Item("Saldo") & DSSaldi.Tables("Saldi").Rows(oRowi).Item("LogSaldo")
                                End If
                            End If
                        End If

                    End If

                    If DSSaldi.Tables("Saldi").Rows(oRowi).Item("TypeSaldi").ToString = DivCount(1).TypeDB AndAlso
                                DSSaldi.Tables("Saldi").Rows(oRowi).Item("Year").ToString = DivCount(1).CountFromDate.Substring(0, 4) Then

                        ' AndAlso binds tighter than OrElse. An unsettled row is added when
                        ' DatStart lies before or after it and the row does not start on
                        ' ret.NormStart. Senior and omsg below use the same test.
                        If DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort").ToString = "0" AndAlso
                                    DatStart < DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountFromDate").ToString AndAlso
                                    ret.NormStart <> DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountFromDate").ToString OrElse
                                    DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort").ToString = "0" AndAlso
                                    DatStart > DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountToDate").ToString AndAlso
                                    ret.NormStart <> DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountFromDate").ToString Then

                            DivCount(1).SaldoFromAnotherPeriode += DSSaldi.Tables("Saldi").Rows(oRowi).Item("Saldo")
                            DivCount(1).LogFromAnotherPeriode += DSSaldi.Tables("Saldi").Rows(oRowi).Item("LogSaldo").ToString
                            DivCount(1).DatePerioder &= DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountFromDate").ToString & "," & DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountToDate").ToString & ","

                        End If
                    End If


                    If DSSaldi.Tables("Saldi").Rows(oRowi).Item("TypeSaldi").ToString = DivCount(2).TypeDB AndAlso
                                DSSaldi.Tables("Saldi").Rows(oRowi).Item("Year").ToString = DatStart.ToString.Substring(0, 4) Then

                        If DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort").ToString = "0" AndAlso
                                    DatStart < DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountFromDate").ToString AndAlso
                                    ret.NormStart <> DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountFromDate").ToString OrElse
                                    DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort").ToString = "0" AndAlso
                                    DatStart > DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountToDate").ToString AndAlso
                                    ret.NormStart <> DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountFromDate").ToString Then

                            DivCount(2).SaldoFromAnotherPeriode += DSSaldi.Tables("Saldi").Rows(oRowi).Item("Saldo")
                            DivCount(2).LogFromAnotherPeriode += DSSaldi.Tables("Saldi").Rows(oRowi).Item("LogSaldo").ToString
                            DivCount(2).DatePerioder &= DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountFromDate").ToString & "," & DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountToDate").ToString & ","

                        End If
                    End If

                    If DSSaldi.Tables("Saldi").Rows(oRowi).Item("TypeSaldi").ToString = DivCount(4).TypeDB AndAlso
                                DSSaldi.Tables("Saldi").Rows(oRowi).Item("Year").ToString = DatStart.ToString.Substring(0, 4) Then

                        If DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort").ToString = "0" AndAlso
                                    DatStart < DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountFromDate").ToString AndAlso
                                    ret.NormStart <> DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountFromDate").ToString OrElse
                                    DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort").ToString = "0" AndAlso
                                    DatStart > DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountToDate").ToString AndAlso
                                    ret.NormStart <> DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountFromDate").ToString Then

                            DivCount(4).SaldoFromAnotherPeriode += DSSaldi.Tables("Saldi").Rows(oRowi).Item("Saldo")
                            DivCount(4).LogFromAnotherPeriode += DSSaldi.Tables("Saldi").Rows(oRowi).Item("LogSaldo").ToString
                            DivCount(4).DatePerioder &= DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountFromDate").ToString & "," & DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountToDate").ToString & ","

                        End If
                    End If

                    ' Afsp rows of any non-zero year are considered. Rows that end on or before
                    ' the settlement date found in the first pass are skipped.
                    If DSSaldi.Tables("Saldi").Rows(oRowi).Item("TypeSaldi").ToString = DivCount(3).TypeDB AndAlso
                                DSSaldi.Tables("Saldi").Rows(oRowi).Item("Year").ToString <> "0" Then

                        Dim countFromDate As String = DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountFromDate").ToString
                        Dim countToDate As String = DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountToDate").ToString
                        Dim SaldiOpgjort As String = DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort").ToString
                        Dim Saldo As Object = DSSaldi.Tables("Saldi").Rows(oRowi).Item("Saldo")
                        Dim LogSaldo As String = DSSaldi.Tables("Saldi").Rows(oRowi).Item("LogSaldo").ToString

                        ' AndAlso binds tighter than OrElse. The row must be unsettled, must end
                        ' after the settlement date and must not start on ret.NormStart. Then
                        ' either DatStart lies before it and Norm_dato_til differs from its start,
                        ' or DatStart lies after it and Norm_dato_til is later than its start.
                        If DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountToDate").ToString > DivCount(3).MTTSaldoOpgorelseDate AndAlso
                                    DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort").ToString = "0" AndAlso
                                    DatStart < DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountFromDate").ToString AndAlso
                                    ret.NormStart <> DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountFromDate").ToString AndAlso
                                    Norm_dato_til <> DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountFromDate").ToString OrElse
                                    DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountToDate").ToString > DivCount(3).MTTSaldoOpgorelseDate AndAlso
                                    DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort").ToString = "0" AndAlso
                                    DatStart > DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountToDate").ToString AndAlso
                                    ret.NormStart <> DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountFromDate").ToString AndAlso
                                    Norm_dato_til > DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountFromDate").ToString Then

                            DivCount(3).DatePerioder &= DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountFromDate").ToString & "," & DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountToDate").ToString & ","
                            ' LogSaldo is a '¤'-separated list of '|'-separated fields. Field 1 is
                            ' a yyyyMMdd date and field 2 is an amount; an entry with fewer than
                            ' three fields would fail below.
                            StrucAftaleVar = DSSaldi.Tables("Saldi").Rows(oRowi).Item("LogSaldo").ToString.Trim("¤"c).Split("¤"c)
                            For i As Integer = 0 To StrucAftaleVar.Length - 1
                                If StrucAftaleVar(i) <> "" Then
                                    StrucArr = StrucAftaleVar(i).Split("|"c)
                                    ' Only entries dated from the settlement date up to
                                    ' LastViewDate, both inclusive, are counted.
                                    If StrucArr(1) <= LastViewDate AndAlso StrucArr(1) >= DivCount(3).MTTSaldoOpgorelseDate Then
                                        ' After "+-" is removed, an amount that contains '+' is
                                        ' subtracted and any other amount is added. For example,
                                        ' "+90" lowers the sum by 90, "-45" adds -45, and "+-30"
                                        ' becomes "30" and adds 30.
                                        StrucArr(2) = StrucArr(2).Replace("+-", "")
                                        If InStr(StrucArr(2), "+") Then
                                            DivCount(3).SaldoFromAnotherPeriode -= CInt(StrucArr(2))
                                        Else
                                            DivCount(3).SaldoFromAnotherPeriode += CInt(StrucArr(2))
                                        End If

                                        DivCount(3).LogFromAnotherPeriode &= StrucAftaleVar(i) & "¤"
                                    End If
                                End If
                            Next
                        End If

                        ' Unsettled afsp rows that start before the settlement date and end on or
                        ' after DatoOpgjortAfsp4MonthBefore have their logs appended. That date
                        ' holds the caller's incoming value here, because it is recomputed only at
                        ' the end of this method.
                        If DSSaldi.Tables("Saldi").Rows(oRowi).Item("SaldiOpgjort").ToString = "0" AndAlso
                                    DatoHelper.datetodato(DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountToDate").ToString, "") >= DatoOpgjortAfsp4MonthBefore AndAlso
                                    DSSaldi.Tables("Saldi").Rows(oRowi).Item("CountFromDate").ToString < DivCount(3).MTTSaldoOpgorelseDate Then


                            LogForKritiskAfspadsering &= DSSaldi.Tables("Saldi").Rows(oRowi).Item("LogSaldo").ToString

                        End If

                    End If

                End If

            Next
        End If
        ' Runs even when CountSaldi is false, so the afsp settlement date always goes back to the
        ' caller as a Date.
        DatoOpgjortAfsp = DatoHelper.datetodato(CStr(DivCount(3).MTTSaldoOpgorelseDate), "")
        ' Steps back to the last day of the previous month, then five more months. For example,
        ' 2024-03-15 gives 2024-02-29, which gives 2023-09-29, because AddMonths keeps the day
        ' where that month allows it.
        DatoOpgjortAfsp4MonthBefore = DatoOpgjortAfsp.AddDays(-DatoOpgjortAfsp.Day).AddMonths(-5)
    End Sub
    ''' <summary>
    ''' Sums the amounts of log entries dated outside the period passed in, and no later than the
    ''' last date of Dat's month, using the same '¤' and '|' layout as the afsp log. An empty log
    ''' returns 0. There is no return type, so the Integer comes back as Object.
    ''' </summary>
    Private Function CountHolydayFromAnotherPeriodFunction(Dat As Integer, Log As String, Norm_dato_fra As Integer, Norm_dato_til As Integer)
        Dim Saldi As Integer = 0
        Dim tmpStruc() As String
        Dim StrucArr() As String
        Dim [cDate] As Date = DatoHelper.datetodato(CStr(Dat), "")
        If Log <> "" Then


            tmpStruc = Log.Trim("¤"c).Split("¤"c)
            For i As Integer = 0 To tmpStruc.Length - 1
                StrucArr = tmpStruc(i).Split("|"c)
                ' AndAlso binds tighter than OrElse, so an entry counts when it is before the
                ' start or after the end, and in both cases not after the month-end value.
                If StrucArr(1) < Norm_dato_fra AndAlso StrucArr(1) <= Plan_funk.GetLastDateInMonth([cDate]) OrElse
                        StrucArr(1) > Norm_dato_til AndAlso StrucArr(1) <= Plan_funk.GetLastDateInMonth([cDate]) Then

                    ' Dots are removed before the text is converted to a number, so with
                    ' Norm_dato_fra 20210901, an entry "x|20210820|7.5" adds 75.
                    Saldi += StrucArr(2).Replace(".", "")
                End If
            Next
        End If

        Return Saldi

    End Function
    ''' <summary>
    ''' Uses the same selection as CountHolydayFromAnotherPeriodFunction, but returns the selected
    ''' entries themselves, with dots removed and each followed by '¤', instead of their sum.
    ''' </summary>
    Private Function CountHolydaysLogFromAnotherPeriodFunction(Dat As Integer, Log As String, Norm_dato_fra As Integer, Norm_dato_til As Integer)
        Dim Saldi As String = ""
        Dim tmpStruc() As String
        Dim StrucArr() As String
        Dim [cDate] As Date = DatoHelper.datetodato(CStr(Dat), "")
        If Log <> "" Then


            tmpStruc = Log.Trim("¤"c).Split("¤"c)
            For i As Integer = 0 To tmpStruc.Length - 1
                StrucArr = tmpStruc(i).Split("|"c)
                If StrucArr(1) < Norm_dato_fra AndAlso StrucArr(1) <= Plan_funk.GetLastDateInMonth([cDate]) OrElse
                        StrucArr(1) > Norm_dato_til AndAlso StrucArr(1) <= Plan_funk.GetLastDateInMonth([cDate]) Then

                    Saldi &= tmpStruc(i).Replace(".", "") & "¤"

                End If
            Next
        End If

        Return Saldi

    End Function
    ''' <summary>
    ''' Returns True for every Lokalnogle except one fixed key. For that key, Id1 must appear in the
    ''' dash-separated AllAllowed list. There is no return type, so the Boolean comes back as
    ''' Object.
    ''' </summary>
    Public Function NormAllowToTransfere(Id1 As Integer, AllAllowed As String, Lokalnogle As String)

        If Lokalnogle = "Varde_055" Then
            ' Wrapping both sides in '-' matches whole ids only. With AllAllowed "12-305", Id1 30
            ' searches for "-30-" in "-12-305-" and gives False, while Id1 305 gives True.
            If InStr("-" & AllAllowed & "-", "-" & Id1 & "-") Then
                Return True
            Else
                Return False
            End If

        Else
            Return True
        End If
    End Function

End Module
