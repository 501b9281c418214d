' Builds one employee group's day-by-day schedule for norm calculation within a plan. The
' constructor first reads the plan's norm periods and any transferred balances, then fixes the
' date span to load. Next it loads week-plan rows, wish-plan rows, user codes and SHF days for
' that span. It then fills the WorkSchedule array with one row per day, using a wish-plan entry
' when allowed and otherwise the week plan. KonvertereFraWishplan2 is a shared helper that turns a
' raw wish-plan code string into the per-user "[id]|codes" format stored in column 1.
Option Strict Off
Option Explicit On

Imports System.Collections.Concurrent

Imports System.Threading
Imports System.Data.SqlClient
Partial Public Class Norm
    Dim Id1 As Integer
    ''' <summary>
    ''' One row per loaded day. Column 0 is the date, 1 the codes, 2 the source ("W" for wish plan,
    ''' "H" for week plan), 3 OverfortNormSaldo and 4 OverforeNorm. The index runs to
    ''' AntalDageLoaded + 1, so the day span must stay within 0..1000.
    ''' </summary>
    Dim WorkSchedule(1000, 4) As String
    Dim DSshf As DataSet
    Dim Plannr As Integer
    Dim NormTimerAdminDS As DataSet
    Dim Norm_koder_V2(300) As NormMttKoder
    Dim nkoder$ = "-"
    Dim AlmTj As String = ","
    Dim AfspOptjen As String = ","
    Dim Koder_antal As Integer = 0
    Dim DSSaldi As DataSet = Nothing
    Dim NormParameter_ As NormParameter


    Dim AntalDageLoaded As Integer = 0

    Dim SpecialCodes(20, 2)

    ''' <summary>
    ''' Shared by every Norm instance. ConcurrentDictionary lets several threads read and add to it
    ''' at once.
    ''' </summary>
    Shared SallarySortCache As New ConcurrentDictionary(Of String, DataRow())

    Public Sub New(Lokalnogle As String,
                   DatoStart As Date,
                   NormCodes_(,) As String,
                   NormParameter As NormParameter,
                   Optional WorkSchedule_(,) As String = Nothing,
                   Optional AllowCountFromWishPlan As Boolean = True,
                   Optional FromPlan As String = "",
                   Optional Datoslut As Integer = 0,
                   Optional Id1s As String = "",
                   Optional NormStart As Integer = 0,
                   Optional NormEnds As Integer = 0,
                   Optional OtherNormLenght As String = ""
                   )

        ' These are set first because every query below filters on Aplan = Plannr.
        NormParameter_ = NormParameter
        Plannr = NormParameter.Plannr
        FindNormCodes()

        Dim sNormTimerAdmin As String = _
"SELECT  OverforeNorm, Plan_Norm_Admin.Id1, Plan_Norm_Admin.Lnogle, Plan_Norm_Admin.Aplan, Plan_Norm_Admin.NormNavn ,Plan_Norm_Admin.Tid,  OmregnNorm, OmregnNorm_Uger, OmregnNorm_Dage " & _
"FROM Plan_Norm_Admin  INNER JOIN  [Plan] ON Aplan = id And [Plan].Lnogle = Plan_Norm_Admin.Lnogle " & _
" where Plan_Norm_Admin.Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and Aplan = " & Plannr
        NormTimerAdminDS = SQL_con(sNormTimerAdmin, "Norm", "NormWorkRules", Nothing, False, True, "", "")
        Dim OverforeNorm As String = ""
        If NormTimerAdminDS.Tables("Norm").Rows.Count > 0 Then
            ' Only the first admin row supplies OverforeNorm. It stays "" when the plan has no
            ' norm rows, and that value is copied into column 4 of every day.
            OverforeNorm = NormTimerAdminDS.Tables("Norm").Rows(0).Item("OverforeNorm").ToString
        End If

        Dim LokalnogleSql As String = Replace(Lokalnogle, "'", "''")

        ' Since SQL binds AND before OR, each OR branch is a complete key, plan and year match.
        ' This covers DatoStart.Year - 5 through + 1 plus Year = 0, ordered by CountFromDate.
        Dim sSaldi As String = "SELECT * FROM Saldi where Lnogle = '" & LokalnogleSql & "' and Aplan = " & Plannr & " and Year = " & DatoStart.Year - 5 & _
                                      " or  Lnogle = '" & LokalnogleSql & "' and Aplan = " & Plannr & " and Year = " & DatoStart.Year - 4 & _
                                      " or Lnogle = '" & LokalnogleSql & "' and Aplan = " & Plannr & " and Year = " & DatoStart.Year - 3 & _
                                      " or Lnogle = '" & LokalnogleSql & "' and Aplan = " & Plannr & " and Year = " & DatoStart.Year - 2 & _
                                      " or Lnogle = '" & LokalnogleSql & "' and Aplan = " & Plannr & " and Year = " & DatoStart.Year - 1 & _
                                      " or  Lnogle = '" & LokalnogleSql & "' and Aplan = " & Plannr & " and Year = " & DatoStart.Year & _
                                      " or  Lnogle = '" & LokalnogleSql & "' and Aplan = " & Plannr & " and Year = " & DatoStart.Year + 1 & _
                                      " or  Lnogle = '" & LokalnogleSql & "' and Aplan = " & Plannr & " and Year = 0 order by CountFromDate"
        ' For any other key the query becomes TOP 0, so DSSaldi holds the Saldi columns with no
        ' rows.
        If Lokalnogle <> "amagerrtg088" Then
            sSaldi = "SELECT TOP 0 * FROM Saldi where Lnogle = '" & LokalnogleSql & "' and Aplan = " & Plannr & " and Year = " & DatoStart.Year - 5 &
                                 " or  Lnogle = '" & LokalnogleSql & "' and Aplan = " & Plannr & " and Year = " & DatoStart.Year - 4 &
                                 " or Lnogle = '" & LokalnogleSql & "' and Aplan = " & Plannr & " and Year = " & DatoStart.Year - 3 &
                                 " or Lnogle = '" & LokalnogleSql & "' and Aplan = " & Plannr & " and Year = " & DatoStart.Year - 2 &
                                 " or Lnogle = '" & LokalnogleSql & "' and Aplan = " & Plannr & " and Year = " & DatoStart.Year - 1 &
                                 " or  Lnogle = '" & LokalnogleSql & "' and Aplan = " & Plannr & " and Year = " & DatoStart.Year &
                                 " or  Lnogle = '" & LokalnogleSql & "' and Aplan = " & Plannr & " and Year = " & DatoStart.Year + 1 &
                                 " or  Lnogle = '" & LokalnogleSql & "' and Aplan = " & Plannr & " and Year = 0 order by CountFromDate"
        End If

        DSSaldi = SQL_con(sSaldi, "Saldi", "NormWorkRules", Nothing, False, True, "", "")

        ' These are sentinels: Nstart starts above any real date and Nend below any, so the first
        ' matching period replaces both.
        Dim Nstart As Integer = 30000101
        Dim Nend As Integer = 19000101
        ' With no explicit end date, the span is the union of every norm period that covers the
        ' whole week DatoStart..DatoStart+6. Otherwise it runs from DatoStart to Datoslut.
        If Datoslut = 0 Then
            If OtherNormLenght <> "" Then
                NormTimerAdminDS.Tables("Norm").Rows.Add("", 0, Lokalnogle, Plannr, "Insert", OtherNormLenght)
            End If

            For i = 0 To NormTimerAdminDS.Tables("Norm").Rows.Count - 1
                ' Tid holds "|"-separated periods of comma fields. Field 0 is the start, field 2
                ' the end, and field 1 goes with the start to StartStopNormtid.
                Dim s = NormTimerAdminDS.Tables("Norm").Rows(i).Item("Tid").ToString.Split("|")
                For x = 0 To s.Count - 1
                    If s(x) <> "" Then
                        Dim ss() As String = s(x).ToString.Split(",")
                        If ss(0) <= datotodate(CStr(DatoStart.AddDays(0))) And ss(2) >= datotodate(CStr(DatoStart.AddDays(6))) Then
                            ' The result is split on Chr(255) into the norm's from and to dates.
                            ' These widen Nstart and Nend to the earliest start and latest end.
                            Dim args2 As String() = StartStopNormtid(ss(0), ss(1), DatoStart.AddDays(0)).ToString.Split(Chr(255))
                            Dim fraNorm = args2(0)
                            Dim tilNorm = args2(1)

                            If fraNorm < Nstart Then
                                Nstart = fraNorm
                            End If

                            If tilNorm > Nend Then
                                Nend = tilNorm
                            End If
                        End If
                    End If
                Next
            Next
        Else
            Nstart = datotodate(DatoStart)
            Nend = Datoslut
        End If
        Dim DS As New DataSet
        Dim DS_Wish As New DataSet
        Dim wds As New DataSet
        Dim startdato_ As Date = datetodato(Nstart, "")
        Dim slutdato_ As Date = datetodato(Nend, "")


        Dim Result As TimeSpan = slutdato_.Subtract(startdato_)
        ' The seven extra days cover a full extra week. For example, an end 30 days after the
        ' start gives 37.
        AntalDageLoaded = Result.Days + 7

        ' This loads from six days before the start to one day after the end, so a week's carried
        ' balance and the edge days are present.
        DS = SQL_con("select OverfortNormSaldo,Dato, Koder_I_Nornetix from Ugeplan where Dato >= " & datotodate(startdato_.AddDays(-6)) & " and  Dato <= " & datotodate(slutdato_.AddDays(1)) & " and Lnogle = '" & LokalnogleSql & "' and Aplan = " & Plannr & " order by Dato", "Plan", "backWorker_DoWork nornmtimer", Nothing, False, False, "", "")
        ' Any day in 0..AntalDageLoaded with no Ugeplan row gets a placeholder row with empty
        ' balance and codes. The later lookups then find a row for each of those days.
        If DS.Tables("Plan").Rows.Count - 1 <> AntalDageLoaded Then
            For d = 0 To AntalDageLoaded
                Dim Fundet As Boolean = False
                Dim NextDate As Integer = datotodate(startdato_.AddDays(d))
                For p = 0 To DS.Tables("Plan").Rows.Count - 1
                    If DS.Tables("Plan").Rows(p).Item("Dato").ToString = NextDate Then Fundet = True : Exit For

                Next
                If Fundet = False Then DS.Tables("Plan").Rows.Add("", NextDate, "")
            Next
        End If
        Dim vuser(,) As String = New String(3000, 2) {}
        Dim Id1arr() As String
        ' An empty Id1s or "0" means all users employed in the plan around the span. Rows are read
        ' up to the first one whose id is Nothing.
        If Id1s = "" OrElse Id1s = "0" Then
            vuser = All_Users.GetAllFromPlanEmployedBetweenDatesWithSingleusers(Plannr, datotodate(startdato_.AddDays(-1)), datotodate(slutdato_.AddDays(1)))
            Dim singlIds As String = ""
            For n = 0 To vuser.GetLength(0) - 1
                If vuser(n, 0) Is Nothing Then Exit For
                singlIds &= vuser(n, 0) & "-"
            Next
            Id1arr = singlIds.Trim("-").Split("-")
        Else
            ' For an explicit comma list, each user's row is built from SingleUser. vu is declared
            ' Object, so .Inst and the other members are late-bound, which needs Option Strict
            ' Off.
            Id1arr = Id1s.Trim(",").Split(",")
            ReDim vuser(Id1arr.Length - 1, 2)
            For n = 0 To Id1arr.Length - 1
                vuser(n, 0) = Id1arr(n)
                Dim vu As Object = New SingleUser
                All_Users.GetSingelUserFromId1(vu, Id1arr(n))
                vuser(n, 1) = vu.Inst & "/" & vu.AfsCode & "/" & vu.Tjnr
                vuser(n, 2) = vu.PlanAnsatSD
            Next
        End If


        ' From UserCodeTableFromDate on, codes come from the user-code table. Each plan row on or
        ' after that date takes rest(z, 0) from the first rest entry whose column 1 equals its
        ' Dato.
        If ParameterGrouddata.UserCodeTableFromDate <= datotodate(slutdato_.AddDays(1)) Then
            Dim rest(AntalDageLoaded + 1, 1) As String
            rest = GetUserCodeFromDB(AntalDageLoaded + 1, Id1arr, datotodate(startdato_.AddDays(-1)), False, False)

            For d = 0 To DS.Tables("Plan").Rows.Count - 1
                For z = 0 To rest.Length / 3 - 1
                    If ParameterGrouddata.UserCodeTableFromDate <= CDbl(DS.Tables("Plan").Rows(d).Item("Dato").ToString) AndAlso rest(z, 1) = DS.Tables("Plan").Rows(d).Item("Dato").ToString Then
                        DS.Tables("Plan").Rows(d).Item("Koder_I_Nornetix") = rest(z, 0)
                        Exit For
                    End If
                Next
            Next
        End If

        Dim strInstitutioner = ""

        'shf
        For l = 0 To vuser.GetLength(0) - 1
            ' Only users whose column 2 contains "|02," add SHF conditions. These match OrgDate
            ' from Nstart to a year past Nend, or PlannedDat within Nstart..Nend, for that user's
            ' Inst/Afdcode/tjnr.
            If InStr(vuser(l, 2), "|02,", CompareMethod.Binary) > 0 Then
                If strInstitutioner <> "" Then strInstitutioner &= " or "
                Dim inf() = vuser(l, 1).Split("/")
                strInstitutioner &= " OrgDate >= " & Nstart & " and  OrgDate <= " & datotodate(datetodato(Nend, "").AddDays(365)) & " and Inst = '" & Replace(inf(0), "'", "''") & "' and Afdcode =  '" & Replace(inf(1), "'", "''") & "' and tjnr = '" & Replace(inf(2), "'", "''") & "'"
                strInstitutioner &= " or PlannedDat >= " & Nstart & " and  PlannedDat <= " & datotodate(datetodato(Nend, "")) & " and Inst = '" & Replace(inf(0), "'", "''") & "' and Afdcode =  '" & Replace(inf(1), "'", "''") & "' and tjnr = '" & Replace(inf(2), "'", "''") & "'"
            End If
        Next
        Dim sShf = "select * from SHFDays where " & strInstitutioner & "   order by OrgDate"

        ' When no user qualifies, the query is skipped and DSshf is left unassigned.
        If strInstitutioner <> "" Then
            DSshf = SQL_con(sShf, "SHFDays", "SHFDays", Nothing, False, True, "", "")
        End If

        ' Wish-plan rows whose Lock contains "-1000-" are left out, so those days fall back to the
        ' week plan below.
        DS_Wish = SQL_con("select Dato, Koder,Lock from WishPlan where Dato >= " & datotodate(startdato_.AddDays(-1)) & " and  Dato <= " & datotodate(slutdato_.AddDays(1)) & " and Lnogle = '" & LokalnogleSql & "' and Aplan = " & Plannr & " and Lock not like '%-1000-%' order by Dato", "OnskePlan", "backWorker_DoWork nornmtimer", Nothing, False, False, "", "")

        'hent Funk in til wishplankonvertering
        Dim FunktionValue(,) As String = GetFunktionInVariable(Plannr, datotodate(startdato_), datotodate(slutdato_))


        ' WorkSchedule is an instance field created empty, so a day's column 0 is still Nothing
        ' unless the wish-plan pass filled it.
        For i = 0 To AntalDageLoaded + 1
            Dim nextdate As Integer = datotodate(startdato_.AddDays(i))
            If AllowCountFromWishPlan Then
                For n = 0 To DS_Wish.Tables("OnskePlan").Rows.Count - 1
                    If nextdate = CDbl(DS_Wish.Tables("OnskePlan").Rows(n).Item("Dato").ToString) Then
                        WorkSchedule(i, 0) = DS_Wish.Tables("OnskePlan").Rows(n).Item("Dato").ToString
                        Dim dd = CDbl(WorkSchedule(i, 0))
                        WorkSchedule(i, 1) = KonvertereFraWishplan2(Id1s, DS_Wish.Tables("OnskePlan").Rows(n).Item("Koder").ToString, DS_Wish.Tables("OnskePlan").Rows(n).Item("Dato").ToString, FunktionValue, Plannr)


                        WorkSchedule(i, 2) = "W"
                        ' For wish days, the carried balance in column 3 is set only on Mondays,
                        ' from that day's week-plan row. Other wish days leave it Nothing.
                        If startdato_.AddDays(i).DayOfWeek = DayOfWeek.Monday Then

                            For p = 0 To DS.Tables("Plan").Rows.Count - 1
                                If nextdate = CDbl(DS.Tables("Plan").Rows(p).Item("Dato").ToString) Then
                                    WorkSchedule(i, 3) = DS.Tables("Plan").Rows(p).Item("OverfortNormSaldo").ToString
                                    Exit For
                                End If

                            Next
                        End If
                        WorkSchedule(i, 4) = OverforeNorm
                        Exit For
                    End If
                Next
            End If

            If WorkSchedule(i, 0) Is Nothing OrElse WorkSchedule(i, 0) = "" Then
                For p = 0 To DS.Tables("Plan").Rows.Count - 1
                    If nextdate = CDbl(DS.Tables("Plan").Rows(p).Item("Dato").ToString) Then
                        WorkSchedule(i, 0) = DS.Tables("Plan").Rows(p).Item("Dato").ToString
                        WorkSchedule(i, 1) = DS.Tables("Plan").Rows(p).Item("Koder_I_Nornetix").ToString
                        WorkSchedule(i, 2) = "H"
                        WorkSchedule(i, 3) = DS.Tables("Plan").Rows(p).Item("OverfortNormSaldo").ToString
                        WorkSchedule(i, 4) = OverforeNorm
                        Exit For
                    End If

                Next
            End If
        Next
    End Sub

    Public Shared Function KonvertereFraWishplan2(Id1s As String, ByVal DagKoder As String, ByVal Dat As String, ByVal FunktionValue(,) As String, Plannr_ As String)
        Dim Ret_ = ","
        Dim startdato_ As Date = datetodato(Dat, "")

        ' DagKoder is a comma list of entries. Each entry is a user id and code data separated by
        ' Chr(255), and blank entries are skipped.
        Dim WpKoder() = DagKoder.Trim(",").Split(",")
        For j = 0 To WpKoder.Count - 1
            'hop over Privat, Nothing
            If WpKoder(j).Trim = "" Then Continue For
            Dim s() As String = WpKoder(j).Split(Chr(255))
            ' The id is wrapped in commas so only whole ids match. With Id1s "12,45", ",45," is
            ' found but ",4," is not, and an empty Id1s or "0" accepts every user.
            If (s.Length > 1 AndAlso Id1s = "") OrElse (s.Length > 1 AndAlso Id1s = "0") OrElse (s.Length > 1 AndAlso Id1s <> "" AndAlso InStr("," + Id1s + ",", "," + s(0) + ",") > 0) Then


                Dim str As String = ""
                If InStr("[" + s(0) + "]|", "[492]") > 0 Then
                    Dim s12d = CDbl(Dat)
                End If
                Dim SingleUserData As Object = New SingleUser
                All_Users.GetSingelUserFromId1(SingleUserData, s(0))
                ' The code data is split on Chr(254). Each piece adds one "|"-led segment, except
                ' a numeric piece for which GetStandardCodeFromFunk2 returns "" adds nothing.
                Dim ss() = s(1).Split(Chr(254))
                For i = 0 To ss.Length - 1
                    If IsNumeric(ss(i)) AndAlso CDbl(ss(i)) > -1 Then
                        Dim Koder As String = GetStandardCodeFromFunk2(CInt(ss(i)), startdato_.DayOfWeek, FunktionValue, Dat, SingleUserData.PlanAnsat, Plannr_)
                        If Koder <> "" Then str &= "|"
                        ' This drops the first ss(i).Length + 1 characters of the returned code.
                        ' For ss(i) = "12", the first three characters are removed.
                        If Koder <> "" Then str &= Koder.Substring(ss(i).Length + 1, Koder.Length - ss(i).Length - 1)

                    Else
                        ' A piece that is non-numeric, or numeric below -1, is used only when its
                        ' part before "|" matches a FunktionValue id whose columns 23..24 range
                        ' contains Dat. In that case the text after the first "|" is appended.
                        If ss(i) <> "" AndAlso ss(i) <> "-1" Then

                            Dim ss2() As String = ss(i).Split("|")

                            Dim IsOK As Boolean = False

                            For ii = 0 To FunktionValue.GetLength(0) - 1
                                If FunktionValue(ii, 0) = ss2(0) AndAlso Dat >= FunktionValue(ii, 23) AndAlso Dat <= FunktionValue(ii, 24) Then IsOK = True
                            Next

                            If IsOK Then str &= "|" : str &= ss(i).Substring(ss(i).IndexOf("|") + 1, ss(i).Length - ss(i).IndexOf("|") - 1)
                        Else
                            ' An empty piece or "-1" becomes an empty "|||" segment.
                            str &= "|||"
                        End If
                    End If
                Next
                If str = "" Then str = "|||"
                ' Each included user adds "[id]|segments,". The result always starts with ",", so
                ' when no user qualifies it is just ",".
                Ret_ &= "[" & s(0) & "]|" & str & ","
            End If
        Next

        Return Ret_
    End Function

End Class
