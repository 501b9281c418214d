' Compares leave and hour totals worked out from two sets of weekly-plan codes, and deducts
' monthly accrual amounts from a balance. rv loads the Ugeplan codes once and runs Norm on the MTT
' codes and on the Nornetix codes for each user id. It then stores the per-type differences as
' '#'-separated records in the user's DiffHours field, replacing an older record with the same
' key. FindHourForCode feeds single code groups through Norm to sum their hours for one action
' code. OptjentFerie walks month by month through matching plan periods and returns the reduced
' balance with a graph string.
Imports System.Data.SqlClient

Module CountDiffHours
    ''' <summary>
    ''' UserId is a dash-separated list of user numbers. Each user gets its own DiffHours update,
    ''' which is saved before the next user is processed.
    ''' </summary>
    Public Sub rv(UserId As String, Plannr As Integer)
        Dim dat As Integer = 20190501
        ' Only rows from the fixed start date dat onward are read, ordered by date, so both code
        ' arrays below share the same row order.
        Dim cc As String = "select Dato,Koder_I_MTT,Koder_I_Nornetix from Ugeplan  where Aplan = " & Plannr & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Dato >= " & dat & " order by dato"
        Dim ds_Ugeplan As New DataSet
        ds_Ugeplan = connect_db.SQL_con(cc, "Koder", "Ugeplan ForvalgMTTkoder_SelectedIndexChanged", Nothing, False, True, "", "")

        ' Each array row holds the date, the code string, "H" and an empty fourth column, which is
        ' the layout GetNormForId2 receives as its code array.
        Dim Norm_arr(ds_Ugeplan.Tables("Koder").Rows.Count - 1, 3) As String
        For i = 0 To ds_Ugeplan.Tables("Koder").Rows.Count - 1
            Norm_arr(i, 0) = ds_Ugeplan.Tables("Koder").Rows(i)("Dato")
            Norm_arr(i, 1) = ds_Ugeplan.Tables("Koder").Rows(i)("Koder_I_MTT").ToString
            Norm_arr(i, 2) = "H"
            Norm_arr(i, 3) = ""
        Next

        ' This array has the same layout, built from the Nornetix column, so the two Norm runs
        ' differ only in their codes.
        Dim Norm_arr_NorneTix(ds_Ugeplan.Tables("Koder").Rows.Count - 1, 3) As String
        For i = 0 To ds_Ugeplan.Tables("Koder").Rows.Count - 1
            Norm_arr_NorneTix(i, 0) = ds_Ugeplan.Tables("Koder").Rows(i)("Dato")
            Norm_arr_NorneTix(i, 1) = ds_Ugeplan.Tables("Koder").Rows(i)("Koder_I_Nornetix").ToString
            Norm_arr_NorneTix(i, 2) = "H"
            Norm_arr_NorneTix(i, 3) = ""
        Next
        ' Trimming the dashes first keeps a leading or trailing "-" from giving an empty id; for
        ' example, "-12-34-" gives 12 and 34.
        Dim UserIds() As String = UserId.Trim("-").Split("-")

        'all users
        Dim NormParan As New Norm.NormParameter
        NormParan.Plannr = Plannr
        For Each number In UserIds
            Dim Bruger_ans_ As Object = New SingleUser
            All_Users.GetSingelUserFromId1(Bruger_ans_, number)

            Dim UserNumber As Long = Long.Parse(number, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture)
            Dim cc_digt As String = "SELECT TOP 1 AdminId1,DiffHours from  Bruger_planer where  UserID = " & UserNumber.ToString(System.Globalization.CultureInfo.InvariantCulture) & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "'"
            Dim ds_digt As New DataSet
            Dim da_dif As SqlDataAdapter
            ' With the fifth argument True, the call returns both the dataset and its adapter. The
            ' adapter is needed to write the edited row back at the end.
            Dim ef() As Object = connect_db.SQL_con(cc_digt, "Bruger", "CountDiffSingleCoding", Nothing, True, True, "", "")
            ds_digt = ef(0)
            da_dif = ef(1)

            ' Wrapping the stored string in "#" means every record, including the first and last,
            ' can be found by a key that starts with "#" and runs to the next "#".
            ds_digt.Tables("Bruger").Rows(0)("DiffHours") = "#" & ds_digt.Tables("Bruger").Rows(0)("DiffHours").ToString & "#"
            Dim Norm_ans As New Norm(ParameterGrouddata.Lokalnogle, datetodato(dat, ""), ParameterMttKoder_Helligdage.MTTKoder, NormParan, Nothing, True, "", 0, "", 0, 0, "")
            Dim mnlold As Norm.ReturnStruct = Norm_ans.GetNormForId2(ParameterGrouddata.Lokalnogle, Bruger_ans_, dat, "", 30000101, 0, 0, Norm_arr, True, False, True)

            Dim Norm_ansNornetix As New Norm(ParameterGrouddata.Lokalnogle, datetodato(dat, ""), ParameterMttKoder_Helligdage.MTTKoder, NormParan, Nothing, True, "", 0, "", 0, 0, "")
            Dim mnlold_nornetix As Norm.ReturnStruct = Norm_ansNornetix.GetNormForId2(ParameterGrouddata.Lokalnogle, Bruger_ans_, dat, "", 30000101, 0, 0, Norm_arr_NorneTix, True, False, True)

            ' Four types, each keyed by TypeDB, pick one pair of fields from the two Norm results
            ' below.
            Dim DivCont(3) As NormSaldi.DivCount
            DivCont(0).TypeName = "Ferie"
            DivCont(0).TypeDB = "fe"
            DivCont(0).Codes = "730"
            DivCont(1).TypeName = "Ferie6Uge"
            DivCont(1).TypeDB = "fe6"
            DivCont(1).Codes = "752"
            DivCont(2).TypeName = "Seniortimer"
            DivCont(2).TypeDB = "seniortimer"
            DivCont(2).Codes = "774"
            DivCont(3).TypeName = "Afsp"
            DivCont(3).TypeDB = "afsp"
            DivCont(3).Codes = "900,920"

            For i_count = 0 To DivCont.Length - 1
                Dim CountHours As Integer = 0
                Dim CountHoursFromDate As Integer = 0
                Dim SaveTypeDB As String = DivCont(i_count).TypeDB
                If DivCont(i_count).TypeDB = "fe" Then
                    ' A positive difference means the Nornetix codes give more hours than the MTT
                    ' codes.
                    CountHours = mnlold_nornetix.Ferie - mnlold.Ferie
                    CountHoursFromDate = mnlold_nornetix.FerieCountFromDate
                End If
                If DivCont(i_count).TypeDB = "fe6" Then
                    CountHours = mnlold_nornetix.Ferie6uge - mnlold.Ferie6uge
                    CountHoursFromDate = mnlold_nornetix.Ferie6ugeCountFromDate
                End If
                If DivCont(i_count).TypeDB = "seniortimer" Then
                    CountHours = mnlold_nornetix.Seniortimer - mnlold.Seniortimer
                    CountHoursFromDate = mnlold_nornetix.SeniortimerCountFromDate
                End If
                If DivCont(i_count).TypeDB = "afsp" Then
                    CountHours = mnlold_nornetix.Afsp - mnlold.Afsp
                    CountHoursFromDate = 0
                End If
                'save
                Dim NewDelStr As String
                ' The record layout is plan|type|from-date|save date|save time|difference, for
                ' example "5|fe|20200901|<date>|<time>|150".
                NewDelStr = Plannr & "|" & SaveTypeDB & "|" & CountHoursFromDate & "|" & datotodate(CStr(Date.Now)) & "|" & Date.Now.ToShortTimeString & "|" & CountHours

                ' A from-date of 0 is left out of the key, so "#5|afsp|" matches the earlier afsp
                ' record of plan 5 whatever its third field holds. With a real from-date, only a
                ' record with that same date is replaced.
                Dim ItemToReplace As String = CountHoursFromDate & "|"
                If ItemToReplace = "0|" Then
                    ItemToReplace = ""
                End If
                Dim strOldSavecount As String = "#" & Plannr & "|" & SaveTypeDB & "|" & ItemToReplace
                Dim OldSavecount As String = strOldSavecount

                Dim strGetOld As String = ""
                ' The key starts with "#" and ends with "|", so plan 5 cannot match plan 15, and
                ' type "fe" cannot match "fe6".
                Dim FindStart As Integer = ds_digt.Tables("Bruger").Rows(0)("DiffHours").ToString.IndexOf(strOldSavecount)
                If FindStart > -1 Then
                    Dim FindEnd As Integer = ds_digt.Tables("Bruger").Rows(0)("DiffHours").ToString.IndexOf("#", FindStart + 1)
                    ' The substring takes the record together with both of its "#" characters.
                    ' Replacing it with one "#" keeps the neighbours apart, so "#a#old#b#" becomes
                    ' "#a#b#".
                    strGetOld = ds_digt.Tables("Bruger").Rows(0)("DiffHours").ToString.Substring(FindStart, FindEnd - FindStart + 1)
                End If
                If strGetOld <> "" Then
                    ds_digt.Tables("Bruger").Rows(0)("DiffHours") = ds_digt.Tables("Bruger").Rows(0)("DiffHours").ToString.Replace(strGetOld, "#")
                End If
                ' A second record with the same key would still be present after one removal, and
                ' the user is told with a message box.
                If InStr(ds_digt.Tables("Bruger").Rows(0)("DiffHours"), OldSavecount) > 0 Then
                    MsgBox("Not deleted")
                End If

                ' The outer "#" characters are trimmed and then added back, so the new record is
                ' appended with exactly one separator, even when the field held nothing.
                ds_digt.Tables("Bruger").Rows(0)("DiffHours") = "#" & ds_digt.Tables("Bruger").Rows(0)("DiffHours").ToString.Trim("#") & "#" & NewDelStr & "#"
            Next
            ds_digt.Tables("Bruger").Rows(0)("DiffHours") = ds_digt.Tables("Bruger").Rows(0)("DiffHours").ToString.Trim("#")
            connect_db.SQL_SaveDataset(ds_digt, da_dif, "Bruger", "CountDiffSingleCoding", Nothing, True, "", "", "")
        Next

    End Sub
    ''' <summary>
    ''' Codes_ is "|"-separated, and from index 2 on it is read in groups of three. The last item of
    ''' each group is matched against column 1 of MTTKoder, where column 11 must equal Act_Code,
    ''' ignoring case. Each match runs through Norm on its own for day Dat, and its HourInPeriode is
    ''' added to the sum. A code that matches several MTTKoder rows is counted once per row.
    ''' </summary>
    Public Function FindHourForCode(UserId As Integer, Codes_ As String, Act_Code As String, Dat As Integer, Plannr As Integer)
        Dim SumHours As Long = 0

        Dim Bruger_ans_ As Object = New SingleUser
        All_Users.GetSingelUserFromId1(Bruger_ans_, UserId)
        Dim CodeSplit() As String = Codes_.Split("|")

        ' Groups start at indexes 2, 5, 8 and so on; a Codes_ of 8 items gives groups 2–4 and 5–7.
        For i2 = 2 To CodeSplit.Length - 1 Step 3
            For i = 0 To ParameterMttKoder_Helligdage.maxMTTKoder - 1
                Dim da_Test As String = ParameterMttKoder_Helligdage.MTTKoder(i, 1).ToLower

                If CodeSplit(i2 + 2).ToLower = ParameterMttKoder_Helligdage.MTTKoder(i, 1).ToLower AndAlso ParameterMttKoder_Helligdage.MTTKoder(i, 11).ToLower = Act_Code.ToLower Then
                    Dim UserId_SupUserId As String = ""
                    ' For a group from index 5 on whose first item is "000" or "777", the
                    ' preceding group is put in front. AndAlso binds tighter than OrElse, so both
                    ' alternatives require i2 >= 5.
                    If i2 >= 5 AndAlso CodeSplit(i2) = "000" OrElse i2 >= 5 AndAlso CodeSplit(i2) = "777" Then
                        UserId_SupUserId &= "|" & CodeSplit(i2 - 3) & "|" & CodeSplit(i2 - 2) & "|" & CodeSplit(i2 - 1)
                    End If
                    Dim AnotherNorm As String = ",[" & UserId & "]" & "|" & UserId_SupUserId & "|" & CodeSplit(i2) & "|" & CodeSplit(i2 + 1) & "|" & CodeSplit(i2 + 2) & ","
                    Dim Norm_arr_another As String(,) = New String(0, 3) {}
                    Norm_arr_another(0, 0) = Dat
                    Norm_arr_another(0, 1) = AnotherNorm
                    Norm_arr_another(0, 2) = "H"
                    Norm_arr_another(0, 3) = ""

                    Dim NormParan As New Norm.NormParameter
                    NormParan.Plannr = Plannr
                    ' The one-entry, one-day array is passed to the constructor, while
                    ' GetNormForId2 gets Nothing as its code array, so only this entry is counted.
                    Dim Norm_ans_only_Orlov As New Norm(ParameterGrouddata.Lokalnogle, datetodato(Dat, ""), ParameterMttKoder_Helligdage.MTTKoder, NormParan, Norm_arr_another, True, "", 0, "", 0, 0, "")
                    Dim Orlov_mnl As Norm.ReturnStruct = Norm_ans_only_Orlov.GetNormForId2(ParameterGrouddata.Lokalnogle, Bruger_ans_, Dat, "", 30000101, 0, 0, Nothing, True, False, True)

                    SumHours += Orlov_mnl.HourInPeriode
                End If
            Next
        Next
        FindHourForCode = SumHours
    End Function
    Public Function OptjentFerie(Plan_Ansat As String, Aplan As Integer, Dat As Integer, SaldoOpgorelse As Integer, SaldoOpgorelseDate As Integer)
        ' For dates before 20200901 nothing is computed, and "0" is returned without the "#" part.
        If Dat < 20200901 Then
            Return "0"
        Else
            Dim OptjentFerie_ As Decimal = SaldoOpgorelse
            Dim GrafikCount As String = ""
            Dim Dato_ = datetodato(Dat, "")
            Dim mnd_ As String = Dato_.Month
            If mnd_.Length = 1 Then
                mnd_ = "0" & mnd_
            End If
            ' The window starts on 1 September of the year before Dat's year; for example, Dat
            ' 20210315 gives 20200901.
            Dim vinduesStart As Integer = CInt(Dato_.AddYears(-1).Year & "0901")
            Dim vinduesSlut As Integer = 20211231

            ' If it is later, the day after SaldoOpgorelseDate becomes the start, so 20201114
            ' gives 20201115. The start is never earlier than 20200901.
            If datotodate(CStr(datetodato(SaldoOpgorelseDate, "").AddDays(1))) > vinduesStart Then
                vinduesStart = datotodate(CStr(datetodato(SaldoOpgorelseDate, "").AddDays(1)))
            End If
            If vinduesStart < 20200901 Then
                vinduesStart = 20200901
            End If
            ' The window ends on the last day of Dat's month, so 20210315 gives 20210331. This
            ' overwrites the value set above.
            vinduesSlut = CInt(Dato_.Year & mnd_ & DateTime.DaysInMonth(Dato_.Year, mnd_))

            Dim arr_split() As String = Plan_Ansat.Trim(",").Split(",")

            For y_ = 0 To arr_split.Length - 1
                Dim _Split_ As String() = arr_split(y_).Split("|")

                ' Records are "plan|start|end|…|…|factor". The plan number and the yyyymmdd fields
                ' are compared as numbers after implicit conversion.
                If _Split_(0) = Aplan Then

                    If _Split_(1) <= vinduesSlut Then

                        If _Split_(2) >= vinduesStart Then

                            ' Replace turns a point into a comma before the string is converted.
                            ' The factor is scaled by 1000 into an integer; for example, 0.5
                            ' becomes 500 when the comma is the decimal separator.
                            Dim ManedOptjent As Integer = _Split_(5).Replace(".", ",") * 1000
                            ' Sixteen months from the window start are tried, and months ending
                            ' after vinduesSlut fail the test below.
                            For MndCount As Integer = 0 To 15

                                Dim DkDa_ As Date = datetodato(vinduesStart, "").AddMonths(MndCount)
                                Dim DkDa As Integer = datotodate(CStr(DkDa_))
                                Dim optjent_skal_traekkes As Integer = 0
                                ' This gives the last day of DkDa_'s month by going one month on
                                ' and subtracting that day's number; for example, 20201115 goes to
                                ' 20201215, and 15 days back is 20201130.
                                Dim DkDa_slut As Integer = datotodate(CStr(DkDa_.AddMonths(1).AddDays(optjent_skal_traekkes - DkDa_.AddMonths(1).Day)))
                                Dim mnd_01 As String = DkDa_.Month
                                If mnd_01.Length = 1 Then
                                    mnd_01 = "0" & mnd_01
                                End If
                                If MndCount = 0 Then
                                    ' On the first month, vinduesStart moves back to day 1 of its month,
                                    ' so a start mid-month still passes the test below. For
                                    ' example, vinduesStart 20201115 gives a month end of 20201130 and
                                    ' becomes 20201101.
                                    vinduesStart = datotodate(CStr(datetodato(DkDa_slut, "").AddDays(1).AddMonths(-1)))
                                End If
                                If DkDa >= vinduesStart AndAlso DkDa_slut <= vinduesSlut Then

                                    If DkDa >= _Split_(1) AndAlso DkDa_slut <= _Split_(2) Then

                                        ' A whole month costs 15416.7 × factor / 1000, and each
                                        ' day costs 514 × factor / 1000. With factor 1000, that is
                                        ' 15416.7 per month or 7710 for 15 days.
                                        Dim AddHour0 As Decimal = CDec((15416.7 * ManedOptjent) / 1000)
                                        Dim AddHour1 As Decimal = 0
                                        Dim differ As TimeSpan = datetodato(DkDa_slut, "").Subtract(datetodato(DkDa, ""))
                                        AddHour1 = CDec(((differ.TotalDays + 1) * (514.0 * ManedOptjent)) / 1000)

                                        Dim AddHourUse As Decimal = AddHour0
                                        ' The per-day amount is used only for part of a month,
                                        ' such as a first month that starts mid-month. A full
                                        ' February keeps the monthly figure even though 28 × 514 =
                                        ' 14392 is smaller.
                                        If AddHour1 < AddHour0 Then
                                            If differ.TotalDays + 1 <> DateTime.DaysInMonth(DkDa_.Year, DkDa_.Month) Then
                                                AddHourUse = AddHour1
                                            End If

                                        End If
                                        ' Amounts are in thousandths of the unit shown: the graph
                                        ' entry divides by 1000, so 15416.7 appears as "+15.42".
                                        OptjentFerie_ -= AddHourUse
                                        GrafikCount += "-1|" & datotodate(CStr(DkDa_)) & "|+" & FormatNumber(AddHourUse / 1000, 2) & "¤"
                                    ElseIf (_Split_(1) >= DkDa AndAlso _Split_(1) <= DkDa_slut) OrElse (_Split_(2) >= DkDa AndAlso _Split_(2) <= DkDa_slut) Then
                                        If _Split_(1) > DkDa AndAlso _Split_(1) <= DkDa_slut Then
                                            DkDa = CInt(_Split_(1))
                                        End If
                                        ' For example, a record ending 20210310 in the month
                                        ' 20210301–20210331 gives 10 days, which is 5140 for
                                        ' factor 1000.
                                        If _Split_(2) < DkDa_slut AndAlso _Split_(2) >= DkDa Then
                                            DkDa_slut = CInt(_Split_(2))
                                        End If
                                        Dim differ1 As TimeSpan = datetodato(DkDa_slut, "").Subtract(datetodato(DkDa, ""))
                                        Dim AddHour_ As Decimal = CDec((differ1.Days + 1) * 514.0 * ManedOptjent / 1000)

                                        OptjentFerie_ += -AddHour_
                                        GrafikCount += "-1|" & datotodate(CStr(DkDa_)) & "|+" & FormatNumber(AddHour_ / 1000, 2) & "¤"

                                    End If

                                End If
                            Next
                        End If
                    End If
                End If
            Next
            ' The balance is rounded by CInt, followed by "#" and the graph entries
            ' "-1|date|+amount", each ended by "¤".
            Return CInt(OptjentFerie_) & "#" & GrafikCount
        End If
    End Function
End Module
