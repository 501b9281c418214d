' Computes per-user balance figures and weekly norm figures for a rota administration form, and
' handles several of its UI events. The DoWork handler resolves each comma-separated user id to a
' calculation rule and a holiday-free start week, then collects one raw balance string per user.
' The completion handler sums selected record codes, divides the totals by 60, and writes them to
' the "Afsp." cell and tooltip of the row the work was started for. CalculateNormPerWeek lays a
' rolling plan row from DataGridView2 onto real dates and runs the Norm calculation for a
' synthetic or looked-up user. It then hands the result text to ParseNormTekstPerWeek to get
' minutes, norm and balance per week. Deleting a rota is a soft delete that rewrites its key and
' reloads the form.
Imports System.ComponentModel
Imports System.Globalization
Imports NORNETIX.Norm
Imports NORNETIX.Plan_funk
Partial Public Class Udrul_Admin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' DatStart is one variable for the whole user loop, so a start date moved for one user becomes
    ''' the starting point for the next. Users without PlanAnsatSD leave Nothing in their slot of
    ''' sporUsers.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim ArgumentTypeUserCode = CType(e.Argument, ArgumentTypeUserCode)
        Dim Id1 = ArgumentTypeUserCode.Id1
        Dim DatStart = ArgumentTypeUserCode.DatStart
        Dim Users = Id1.Split(",")
        ' One slot per id, index-aligned with Users so the completion handler can map each result
        ' back to a name.
        Dim sporUsers(Users.Length - 1)
        For i = 0 To Users.Length - 1
            Dim SingleUser As Object = New SingleUser()
            GetSingelUserFromId1(SingleUser, Users(i))
            If SingleUser.PlanAnsatSD <> "" Then
                Dim DGV22 = New DataGridView()
                DGV22.Columns.Clear()
                DGV22.AllowUserToAddRows = False
                Dim SingleberegnRegel As String = findBeregningsRegel(DatStart, SingleUser.PlanAnsatSD)
                ' With no rule on the requested date, scan forward one day at a time (d = 0 to
                ' 300). At the first day with a rule, DatStart becomes the first day of the
                ' following week; for example, a rule found at d = 3 gives the week of DatStart +
                ' 10 days. If nothing is found, the rule stays empty and DatStart is unchanged.
                If SingleberegnRegel = "" Then
                    Dim d = 0
                    While True
                        SingleberegnRegel = findBeregningsRegel(datotodate(datetodato(DatStart, "").AddDays(d)), SingleUser.PlanAnsatSD)
                        If SingleberegnRegel <> "" Then
                            DatStart = datotodate(FindFirstDateInWeek(datetodato(DatStart, "").AddDays(d + 7)))
                            Exit While
                        End If
                        d += 1
                        If d > 300 Then Exit While
                    End While
                End If
                ' Tries DatStart and up to five later weeks (c = 0..5) for a seven-day span with
                ' no holiday according to ErDetEnHelligdag. The first clear span becomes DatStart;
                ' if all six contain a holiday, DatStart is left as it was.
                Dim c = 0
                While True
                    Dim FindHeldag = True
                    For ii = 0 To 6
                        Dim d3 = datetodato(DatStart, "").AddDays(ii + c * 7)
                        Dim RegneDato11 As Integer = datotodate(d3)
                        If ErDetEnHelligdag(d3, RegneDato11, 3, "", False) = True Then
                            FindHeldag = False
                            Exit For
                        End If
                    Next
                    If FindHeldag = True Then
                        DatStart = datotodate(datetodato(DatStart, "").AddDays(c * 7))
                        Exit While
                    End If
                    c += 1
                    If c > 5 Then Exit While
                End While
                ' Raw result string for this user; its "#" and "|" separated record layout is what
                ' the completion handler parses.
                sporUsers(i) = SaldiTest.GetSaldiFromTest(DGV22, DatStart, SingleUser.inst, SingleUser.AfsCode, SingleUser.Tjnr, SingleberegnRegel, ArgumentTypeUserCode.Row, ArgumentTypeUserCode.DGV2, ArgumentTypeUserCode.CellValue, False)
            End If
        Next
        ' A fresh argument object carries back only Row, Id1 and the per-user results.
        Dim ArgumentTypeUi = New ArgumentTypeUserCode
        ArgumentTypeUi.Row = ArgumentTypeUserCode.Row
        ArgumentTypeUi.Result = sporUsers
        ArgumentTypeUi.Id1 = Id1
        e.Result = ArgumentTypeUi
    End Sub
    ''' <summary>
    ''' Any exception is swallowed, and the cell is then left unchanged.
    ''' </summary>
    Private Sub BackgroundWorker1_Completed(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Try
            Dim ab As ArgumentTypeUserCode = CType(e.Result, ArgumentTypeUserCode)
            If ab Is Nothing Then Exit Sub
            Dim tipStr = ""
            Dim AfspList = ""
            Dim Sporlist = ab.Result
            Dim Users = ab.Id1.Split(",")
            For i = 0 To Sporlist.Length - 1
                Dim UserArr As String()
                ' Users skipped in DoWork leave Nothing here.
                If Sporlist(i) Is Nothing Then Continue For
                UserArr = Sporlist(i).ToString.Split("#")
                Dim b, c, differens As Decimal
                b = 0
                c = 0
                differens = 0
                For x = 0 To UserArr.Length - 1
                    If UserArr(x) = "" Then Continue For
                    Dim arr As String() = UserArr(x).Split("|")
                    If (arr.Length > 1) Then
                        ' Only records whose fourth field is one of the listed codes count. The
                        ' surrounding dashes make InStr match whole codes only, so "3" does not
                        ' match "13".
                        If InStr("-1-3-4-5-6-7-8-9-13-14-30-31-32-33-", "-" & arr(3) & "-") > 0 Then
                            ' AndAlso binds tighter than OrElse, so a record counts when field 0
                            ' is set and either field 1 or field 2 is non-zero text. Both fields
                            ' are then added, parsed by CDec in the current culture (as in
                            ' "0,00").
                            If arr(0) <> "" AndAlso arr(1) <> "0" AndAlso arr(1) <> "0,00" AndAlso arr(1) <> "" OrElse arr(0) <> "" AndAlso arr(2) <> "0" AndAlso arr(2) <> "0,00" AndAlso arr(2) <> "" Then
                                differens += CDec(arr(1))
                                differens += CDec(arr(2))
                                ' b and c keep fields 1 and 2 apart for the tooltip, while
                                ' differens is their sum. For example, 120 and -60 give differens
                                ' 60, shown as 1 with two decimals, with Optjent 2 and Forbrugt 1.
                                b += CDec(arr(1))
                                c += CDec(arr(2))
                            End If
                        End If
                    End If
                Next
                If AfspList <> "" Then AfspList &= Chr(13) & Chr(10)
                If tipStr <> "" Then tipStr &= Chr(13) & Chr(10)
                ' With several users, each line is prefixed with the user's name, looked up again
                ' by the same index i used in DoWork.
                If Sporlist.Length > 1 Then
                    Dim belobnUser = ""
                    Dim SingleUser = New SingleUser()
                    GetSingelUserFromId1(SingleUser, Users(i))
                    belobnUser = SingleUser.navn & " "
                    AfspList &= belobnUser & FormatNumber(differens / 60, 2)
                    tipStr &= belobnUser & "Optjent: " & FormatNumber(b / 60, 2) & " Forbrugt: " & FormatNumber(-c / 60, 2)
                Else
                    AfspList &= FormatNumber(differens / 60, 2)
                    tipStr &= "Optjent: " & FormatNumber(b / 60, 2) & " Forbrugt: " & FormatNumber(-c / 60, 2)
                End If
            Next
            ' For several users the cell shows only "*". The tooltip then starts with the per-user
            ' totals, a blank line, and the per-user detail.
            If Sporlist.Length > 1 Then
                tipStr = AfspList & Chr(13) & Chr(10) & Chr(13) & Chr(10) & tipStr
                AfspList = "*"
            End If

            ' ab.Row is the index given when the work started, and the result goes to whichever
            ' row has that index now.
            DataGridView1.Rows(ab.Row).Cells("Afsp.").Value = AfspList
            DataGridView1.Rows(ab.Row).Cells("Afsp.").ToolTipText = tipStr
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Deleting needs the word "slet" anywhere in TextBox2, in any letter case, plus a Yes
    ''' confirmation.
    ''' </summary>
    Private Sub SletteRul_Click(sender As Object, e As EventArgs) Handles SletteRul.Click
        If InStr(TextBox2.Text.ToLower, "slet") = 0 Then
            MsgBox("Der skal stå 'slet' i 'Navne' tekstfeltet for at slette")
            Exit Sub
        End If
        Dim msgv1 As String = "Slette?"
        Dim msgv2 As String = "Er du sikker på at du vil slette?"
        If MessageBox.Show(Me, msgv1, msgv2, MessageBoxButtons.YesNo) = DialogResult.Yes Then
            ' Soft delete: Lnogle is rewritten to Lokalnogle & "SLET" & the logged-on user's Id1,
            ' so the row no longer matches queries filtered on Lokalnogle. Text values have single
            ' quotes doubled, numbers go through Val, and Id1 comes from the current row of
            ' DataGridViewOversigt.
            Dim antal As Integer = SQL_command("Update WishRullePlan Set Lnogle = '" & Replace(Lokalnogle & "SLET" & Logon_user.Id1, "'", "''") & "' where PlanType = '" & Replace(PlanType, "'", "''") & "' and Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Aplan = " & Val(Plannr) & " and Id1 =  " & Val(DataGridViewOversigt.Rows(DataGridViewOversigt.CurrentCellAddress.Y).Cells("Id1").Value.ToString), "", Nothing, True, "")
            MsgBox("Rul slettet")
            ' Reloads and reselects so the grids no longer show the deleted rota.
            Udrul_Admin_Load()
            DataGridViewOversigt_CellContentClick()
        End If
    End Sub
    ''' <summary>
    ''' Snaps any chosen date to the first date of its week. Assigning Value raises this event once
    ''' more, and the cycle stops once the snapped date equals Value, because an unchanged Value
    ''' raises no event.
    ''' </summary>
    Private Sub DateTimePicker3_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker3.ValueChanged
        Dim c = FindFirstDateInWeek(DateTimePicker3.Value)
        DateTimePicker3.Value = c
    End Sub
    Private Sub DateToShow_MouseHover(sender As Object, e As EventArgs) Handles DateToShow.MouseHover
        ' Tag must be set before hovering, otherwise ToString on Nothing throws.
        _ToolTip.Show(DateToShow.Tag.ToString, DateToShow)
    End Sub

    Private Sub MTTKoderRetteDGV_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles MTTKoderRetteDGV.CellClick
        ' The project grid is shown only while the current cell is in column index 6.
        If MTTKoderRetteDGV.CurrentCellAddress.X = 6 Then
            DataGridViewProject.Visible = True
        Else
            DataGridViewProject.Visible = False
        End If
    End Sub

    Private Sub DataGridView2_RowHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView2.RowHeaderMouseClick
        ShowSporPopup(e.RowIndex)
    End Sub

    ''' <summary>
    ''' Parser normTekst og returnerer samlet antal minutter og balance pr. uge
    ''' </summary>
    Private Function ParseNormTekstPerWeek(normTekst As String) As List(Of Tuple(Of Decimal, Decimal))
        ' Only lines containing "uge:" are read. Minutes come from the first parentheses after it
        ' and balance from the text after "Balance:", both parsed as da-DK (comma decimal, dot
        ' grouping). For example, "uge: 12 (2.220,00) Balance: -60" gives (2220, -60); a failed
        ' parse yields 0.
        Dim resultList As New List(Of Tuple(Of Decimal, Decimal))()
        If String.IsNullOrEmpty(normTekst) Then Return resultList
        ' Splitting on both CRLF and LF handles either line ending, and empty lines are dropped.
        Dim lines = normTekst.Split(New String() {vbCrLf, vbLf}, System.StringSplitOptions.RemoveEmptyEntries)
        For Each line In lines
            Dim weekIdx = line.IndexOf("uge:")
            If weekIdx > -1 Then
                Dim minutes As Decimal = 0
                Dim balance As Decimal = 0
                Dim openParIdx = line.IndexOf("(", weekIdx)
                Dim closeParIdx = line.IndexOf(")", weekIdx)
                If openParIdx > -1 AndAlso closeParIdx > openParIdx Then
                    Dim minStr = line.Substring(openParIdx + 1, closeParIdx - openParIdx - 1)
                    Decimal.TryParse(minStr, NumberStyles.Any, New CultureInfo("da-DK"), minutes)
                End If
                Dim balanceIdx = line.IndexOf("Balance:")
                If balanceIdx > -1 Then
                    ' 8 is the length of "Balance:". Everything after it, trimmed, must be a
                    ' number, or the balance stays 0.
                    Dim balStr = line.Substring(balanceIdx + 8).Trim()
                    Decimal.TryParse(balStr, NumberStyles.Any, New CultureInfo("da-DK"), balance)
                End If
                resultList.Add(Tuple.Create(minutes, balance))
            End If
        Next
        Return resultList
    End Function
    ''' <summary>
    ''' Returns one tuple per week as (actual minutes, norm minutes, balance). Exceptions are
    ''' swallowed and the list built so far is returned, normally empty.
    ''' </summary>
    Private Function CalculateNormPerWeek(ByVal rowIndex As Integer, ByVal startDate As Date, ByVal antalUgerVal As Integer) As List(Of Tuple(Of Decimal, Decimal, Decimal))

        Dim resultList As New List(Of Tuple(Of Decimal, Decimal, Decimal))()
        Dim ugePlanAnsatSD = ""
        Try
            ' One row per day of the antalUgerVal-week period; columns 0 to 2 hold the date, the
            ' plan cell value and "W".
            Dim RegneArr(antalUgerVal * 7 - 1, 3) As String
            Dim d1 = startDate
            ' TextBox1.Tag is read as the plan's start date. If it is missing or unparseable, d1
            ' stays startDate and the offset is 0.
            Try
                d1 = FindFirstDateInWeek(datetodato(TextBox1.Tag.ToString, ""))
            Catch
            End Try
            ' Counts whole weeks from the plan start to startDate, floored, then wraps the count
            ' into 0..antalUgerVal-1 so the rolling plan lines up with real dates. In a 4-week
            ' plan, 10 weeks later gives 2, so the slots read plan weeks 2, 3, 0, 1. Three weeks
            ' earlier gives (-3 Mod 4 + 4) Mod 4 = 1.
            Dim dayOffset As Integer = CInt(Math.Floor((startDate - CDate(d1)).Days / 7))
            dayOffset = ((dayOffset Mod antalUgerVal) + antalUgerVal) Mod antalUgerVal
            ' maxDP ends as the last day filled, startDate + antalUgerVal*7 - 1 days, and bounds
            ' the Norm period.
            Dim maxDP As Date = startDate
            For weekSlot As Integer = 0 To antalUgerVal - 1
                Dim arrayIdx As Integer = (weekSlot + dayOffset) Mod antalUgerVal
                For dayOfWeek As Integer = 0 To 6
                    Dim slotDay As Integer = weekSlot * 7 + dayOfWeek
                    Dim arrayDayOfWeek As Integer = arrayIdx * 7 + dayOfWeek
                    Dim actualDate = startDate.AddDays(slotDay)
                    If actualDate > maxDP Then maxDP = actualDate
                    RegneArr(slotDay, 0) = datotodate(CStr(actualDate))
                    ' The value is read from column 2 via CellValue, indexed by plan day rather
                    ' than calendar day.
                    RegneArr(slotDay, 1) = CellValue(rowIndex, arrayDayOfWeek, 2)
                    RegneArr(slotDay, 2) = "W"
                Next
            Next
            Dim p = New NormParameter
            p.Plannr = Plannr
            ' A fixed weekend-count window is split into the four NormParameter fields: from day 5
            ' at 15:00 to day 1 at 07:00.
            Dim s As String = "5|15:00|1|07:00"
            Dim SingleVals As String()
            SingleVals = s.Split("|")
            p.WeekendCountFromDay = SingleVals(0)
            p.WeekendCountFromTime = SingleVals(1)
            p.WeekendCountToDay = SingleVals(2)
            p.WeekendCountToTime = SingleVals(3)
            Dim Norms = New Norm(Lokalnogle, CDate(startDate.ToShortDateString), MTTKoder, p, RegneArr, True, "", datotodate(maxDP.ToShortDateString), "", 0, 0, "")
            ' Finds the DataGridView4 row whose first cell equals this plan row's Tag. If several
            ' match, the last one's third column wins.
            For x = 0 To DataGridView4.Rows.Count - 1
                If Not DataGridView4.Rows(x).Cells.Item(0).Value Is Nothing Then
                    If DataGridView4.Rows(x).Cells.Item(0).Value.ToString = DataGridView2.Rows(rowIndex).Tag Then
                        ugePlanAnsatSD = DataGridView4.Rows(x).Cells(2).Value.ToString
                    End If
                End If
            Next
            ' Fixed plan-assignment string for Plannr with the matched ugePlanAnsatSD appended,
            ' used for the synthetic user.
            Dim PlanAnsatUge As String = "," & Plannr & "|" & "20160416|30000706|" & "0|" & "Tj: 19665" & "|" & 1 & "|" & 2 & "|" & "-1|" & ugePlanAnsatSD
            Dim LineUserNr = ""
            ' The header Tag holds the assigned user ids, such as "[12,15]"; "1" or empty means no
            ' real user.
            If DataGridView2.Rows(rowIndex).HeaderCell.Tag IsNot Nothing Then LineUserNr = DataGridView2.Rows(rowIndex).HeaderCell.Tag.ToString

            Dim returnNorm As ReturnStruct = New ReturnStruct()
            Dim usedSingleUser = False
            If LineUserNr = "1" OrElse LineUserNr = "" Then
                Dim SingleUser As Object = New SingleUser()
                SingleUser.Id1 = 1
                SingleUser.PlanAnsat = PlanAnsatUge
                SingleUser.PlanAnsatSD = ""
                SingleUser.AfspLocal = ""
                returnNorm = CType(Norms.GetNormForId2(Lokalnogle, SingleUser, datotodate(startDate), "xx", 30000101, 0, 0, RegneArr, True, CountSaldi, True), ReturnStruct)
                usedSingleUser = True
            Else
                ' Brackets are stripped, and an empty remainder falls back to the same synthetic
                ' user.
                Dim LineUsers = LineUserNr.Replace("[", "").Replace("]", "").Split(",")
                If LineUsers.Count = 0 OrElse (LineUsers.Count = 1 AndAlso LineUsers(0) = "") Then
                    Dim SingleUser As Object = New SingleUser()
                    SingleUser.Id1 = 1
                    SingleUser.PlanAnsat = PlanAnsatUge
                    SingleUser.PlanAnsatSD = ""
                    SingleUser.AfspLocal = ""
                    returnNorm = CType(Norms.GetNormForId2(Lokalnogle, SingleUser, datotodate(startDate), "xx", 30000101, 0, 0, RegneArr, True, CountSaldi, True), ReturnStruct)
                    usedSingleUser = True
                Else
                    For iu = 0 To LineUsers.Count - 1
                        If IsNumeric(LineUsers(iu)) = False Then Continue For
                        Dim SingleUser As Object = New SingleUser()
                        GetSingelUserFromId1(SingleUser, LineUsers(iu))
                        Dim Planansat As String = SingleUser.planansat
                        Dim PlanansatSD As String = SingleUser.planansatSD

                        If Not Planansat Is Nothing Then
                            Dim PlanansatArr = Planansat.Trim(",").Split(",")
                            ' When planansatSD is set, it replaces planansat. Each entry is
                            ' rebuilt with Plannr first, and field 3 is reformatted as its first
                            ' character, a dot, and the next four ("12345" becomes "1.2345"), so
                            ' field 3 needs at least five characters.
                            If PlanansatSD IsNot Nothing AndAlso PlanansatSD <> "" Then
                                Dim PlanansatSDverType2 As String = ""
                                Dim PlanansatVerTypeSD = PlanansatSD.Trim(",").Split(",")
                                For ii = 0 To PlanansatVerTypeSD.Length - 1
                                    If PlanansatVerTypeSD(ii) <> "" Then
                                        Dim PlanAnsatSingleVal = PlanansatVerTypeSD(ii).Split("|")
                                        PlanansatSDverType2 &= "," & Plannr & "|" & PlanAnsatSingleVal(0) & "|" & PlanAnsatSingleVal(1) & "|0||" & PlanAnsatSingleVal(3).Substring(0, 1) & "." & PlanAnsatSingleVal(3).Substring(1, 4) & "|1"
                                    End If
                                Next
                                PlanansatArr = PlanansatSDverType2.Trim(",").Split(",")
                            End If
                            For ii = 0 To PlanansatArr.Count - 1
                                If PlanansatArr(ii) <> "" Then
                                    Dim PlanAnsatSingleVal = PlanansatArr(ii).Split("|")
                                    ' An entry qualifies when it is for this Plannr and its field
                                    ' 2 is not before today's date in datotodate form.
                                    If PlanAnsatSingleVal(0) = Plannr AndAlso datotodate(Date.Now) <= PlanAnsatSingleVal(2) Then
                                        ' A fixed date range replaces the entry's own; fields 3
                                        ' onward are copied unchanged, each followed by "|".
                                        Dim PlanAnsatForId = "," & Plannr & "|" & "20160101|30180101|"
                                        For iii = 3 To PlanAnsatSingleVal.Count - 1
                                            PlanAnsatForId = PlanAnsatForId & PlanAnsatSingleVal(iii) & "|"
                                        Next
                                        SingleUser.id1 = 1
                                        SingleUser.fatherID = 1
                                        SingleUser.planansat = PlanAnsatForId
                                        returnNorm = CType(Norms.GetNormForId2(Lokalnogle, SingleUser, datotodate(startDate), "xx", 30000101, 0, 0, RegneArr, True, CountSaldi, True), ReturnStruct)
                                        usedSingleUser = True

                                        Exit For
                                    End If
                                End If
                            Next
                        End If

                        ' Stops at the first user that produced a norm, so later ids in the header
                        ' are ignored.
                        If usedSingleUser Then
                            Exit For
                        End If
                    Next
                End If
            End If

            ' If no user qualified, returnNorm stays an empty ReturnStruct and the list stays
            ' empty.
            If usedSingleUser = True Then
                If returnNorm.NormTekst IsNot Nothing Then
                    Dim parsedMinutes As List(Of Tuple(Of Decimal, Decimal)) = ParseNormTekstPerWeek(returnNorm.NormTekst)
                    For Each item In parsedMinutes
                        Dim weekActualMinutter As Decimal = item.Item1
                        Dim weekActualBalance As Decimal = item.Item2
                        ' Norm is actual minus balance; for example, actual 2220 with balance -60
                        ' gives a norm of 2280.
                        Dim weekNormMinutter As Decimal = weekActualMinutter - weekActualBalance
                        resultList.Add(Tuple.Create(weekActualMinutter, weekNormMinutter, weekActualBalance))

                    Next

                End If
            End If

        Catch ex As Exception
        End Try
        Return resultList
    End Function
End Class
