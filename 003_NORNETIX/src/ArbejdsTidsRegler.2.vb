' Turns one employee's planned codes for a counting period into a table of timed and untimed
' intervals and passes that table to arbejdtidsreglerV3 for the working-time rule check. It first
' sorts the code table MMT_Koder into comma-separated lookup lists. It then finds every plan the
' employee belongs to and trims copies of the plan, wish-plan and plan-admin data down to those
' plans. For each day it takes the codes from the wish plan, or from the plan when the wish plan
' has no row for that day. It parses those codes into start/end/code triples. Each triple is
' classified against the lookup lists and stored as one row of PlanArray.
Partial Public Class ArbejdsTidsRegler



    Public Sub TjekForArbejdsReglerV2(ByVal Lokalnogle As String, SingleUser As SingleUser, ByVal Id1 As Integer, ByVal LocalSingleRules As String, ByVal PlanAnsat As String, ByRef ArbejdsTiderKonflikter As String, ByRef ArbejdsregelText As String, ByVal dsNorneTix_ As System.Data.DataSet, ByVal dsOnskePlan_ As System.Data.DataSet, ByVal dsSHF As System.Data.DataSet, Plannr As String, CountDatoFrom As Integer, CountDatoTo As Integer, ShowDatoFrom As Integer, ShowDatoTo As Integer, dsWishPlanAdmin_ As System.Data.DataSet, MMT_Koder As String(,), Overenskomster As String(,), OverenskomstRegler As String(,), Optional AcceptDataset As System.Data.DataSet = Nothing, Optional StopAtError As Boolean = True)

        ' DataSet.Copy gives private copies, so the row deletions below never reach the caller's
        ' datasets.
        Dim dsNorneTix As System.Data.DataSet = dsNorneTix_.Copy
        Dim dswishplanAdmin As System.Data.DataSet = dsWishPlanAdmin_.Copy
        Dim dsOnskePlan As System.Data.DataSet = dsOnskePlan_.Copy

        ' Each list holds entries such as ",851///," and starts with a comma, so a lookup for ","
        ' & code & "///," cannot match inside a longer code. The lookups further down also accept
        ' "code//Lokalnogle/Plannr" and "code/group/Lokalnogle/Plannr" forms.
        Dim NotNattevagt As String = ","
        Dim NotNattevagtKorsel As String = ","
        Dim Intervallerfea As String = ","
        Dim Special As String = ""
        Dim NeedKbr = False

        ' Norm is the "|"-separated result of FindNorm_Overenskomst for the first shown date. This
        ' method reads field 0 (the group value passed to Ttime), field 1 (the "-1" marker), field
        ' 3 and field 9.
        Dim Norm As String() = Plan_Wish_Module.FindNorm_Overenskomst(Plannr, PlanAnsat, ShowDatoFrom, False, "", Overenskomster, OverenskomstRegler, SingleUser).ToString.Split("|")

        Dim Undtagelser As String
        Dim DatoFra, DatoTil As Date
        Dim diff As TimeSpan
        Dim PlanArray As String(,)
        Dim Aplanner As String()

        ' When field 1 is "-1" on the first shown date, the lookup is retried one day at a time
        ' for up to 97 following days. It keeps the first result whose field 1 is not "-1". If all
        ' fail, the last result is kept.
        If Norm(1) = "-1" Then
            For ak = 1 To 97
                Norm = Plan_Wish_Module.FindNorm_Overenskomst(Plannr, PlanAnsat, DatoHelper.datotodate(DatoHelper.datetodato(ShowDatoFrom).AddDays(ak)), False, "", Overenskomster, OverenskomstRegler, SingleUser).ToString.Split("|")
                If Norm(1) <> "-1" Then Exit For
            Next
        End If

        ' With field 9 equal to "33304" or field 3 equal to "2", codes 851, 853, 866 and 602 go
        ' straight into the NotNattevagtKorsel and Special lists. The loop below then skips those
        ' codes, so they are not classified a second time.
        If Norm(9) = "33304" OrElse Norm(3) = "2" Then
            NeedKbr = True
            NotNattevagtKorsel &= "851///,853///,866///,602///,"
            Special &= "851///,853///,866///,602///,"
        End If

        ' The table is read row by row up to index 350 and stops at the first row whose code
        ' column (1) is Nothing. Rows after such a gap are never read.
        For iKode = 0 To 350
            If MMT_Koder(iKode, 1) Is Nothing Then Exit For
            ' An empty column 13 is normalised to "/" in the caller's array itself, because the
            ' array is passed by reference and is not copied.
            If MMT_Koder(iKode, 13) = "" Then
                MMT_Koder(iKode, 13) = "/"
            End If
            ' AndAlso binds tighter than OrElse. The test reads as (code not in the
            ' 851/853/866/602/AEA set AndAlso NeedKbr) OrElse (code is not AEA AndAlso Not
            ' NeedKbr). So AEA is always skipped, and the four codes above are skipped only when
            ' NeedKbr is set.
            If InStr(",851,853,866,602,AEA,", "," & MMT_Koder(iKode, 1) & ",") = 0 AndAlso NeedKbr OrElse InStr(",AEA,", "," & MMT_Koder(iKode, 1) & ",") = 0 AndAlso Not NeedKbr Then
                ' This branch applies only without NeedKbr. A code goes to Intervallerfea if it is
                ' numeric between 831 and 859, appears in the dash list, has a name (column 2)
                ' starting with "fea" in any case, or is 250 or 321. Such codes take no part in
                ' the other three lists.
                If Not NeedKbr AndAlso IsNumeric(MMT_Koder(iKode, 1)) AndAlso CDbl(MMT_Koder(iKode, 1)) >= 831 AndAlso CDbl(MMT_Koder(iKode, 1)) <= 859 OrElse Not NeedKbr AndAlso InStr("-839-841-847-848-607-608-609-644-645-646-653-656-859-851-852-853-854-855-856-857-859-861-863-864-865-866-867-868-869-871-872-873-874-875-876-877-878-879-", "-" & MMT_Koder(iKode, 1) & "-") > 0 OrElse Not NeedKbr AndAlso MMT_Koder(iKode, 2).Length >= 3 AndAlso MMT_Koder(iKode, 2).ToLower.Substring(0, 3) = "fea" OrElse Not NeedKbr AndAlso MMT_Koder(iKode, 1) = "250" OrElse Not NeedKbr AndAlso MMT_Koder(iKode, 1) = "321" Then
                    Intervallerfea = Intervallerfea & MMT_Koder(iKode, 1) & "///,"
                Else
                    ' The value is compared unrounded, so "0.8" passes but "0.5" does
                    ' not.
                    If IsNumeric(MMT_Koder(iKode, 7)) AndAlso CDbl(MMT_Koder(iKode, 7)) >= 0.75 AndAlso InStr("-380-001-002-003-099-430-", "-" & MMT_Koder(iKode, 1) & "-") = 0 OrElse MMT_Koder(iKode, 6) <> "" AndAlso IsNumeric(MMT_Koder(iKode, 6)) AndAlso CInt(MMT_Koder(iKode, 6)) > 0 AndAlso InStr("-380-001-002-003-099-430-", "-" & MMT_Koder(iKode, 1) & "-") = 0 Then
                        NotNattevagtKorsel = NotNattevagtKorsel & MMT_Koder(iKode, 1) & "///,"
                    End If
                    ' Column 5 equal to "1" or "2" puts the code in NotNattevagt, which is the
                    ' list that decides below whether a code is read with times. Code 640 is
                    ' excluded even when it qualifies.
                    If MMT_Koder(iKode, 1) <> "640" Then
                        If MMT_Koder(iKode, 5) = "1" OrElse MMT_Koder(iKode, 5) = "2" Then
                            NotNattevagt = NotNattevagt & MMT_Koder(iKode, 1) & "///,"
                        End If
                    End If
                    ' Column 4 equal to "0" adds the code to Special, which is handed unchanged to
                    ' arbejdtidsreglerV3.
                    If MMT_Koder(iKode, 4) = "0" Then
                        Special = Special & MMT_Koder(iKode, 1) & "///,"
                    End If
                End If
                ' BFText changes only while it still holds "BF.". So the first of code 700 or code
                ' PF met in table order decides its value.
                If BFText = "BF." AndAlso MMT_Koder(iKode, 1) = "700" Then
                    BFText = "BF"
                End If
                If BFText = "BF." AndAlso MMT_Koder(iKode, 1) = "PF" Then
                    BFText = "PF"
                End If
                ' Column 11 sorts codes into the class-level BF and RenBF lists. RenBF codes are
                ' added to both lists, and FSH codes count as BF. These lists are appended to and
                ' never reset here, so repeated calls keep growing them.
                If MMT_Koder(iKode, 11) = "BF" OrElse MMT_Koder(iKode, 11) = "BFE" Then
                    BF &= MMT_Koder(iKode, 1) & ","
                End If
                If MMT_Koder(iKode, 11) = "RenBF" Then
                    RenBF &= MMT_Koder(iKode, 1) & ","
                    BF &= MMT_Koder(iKode, 1) & ","
                End If
                If MMT_Koder(iKode, 11) = "FSH" Then
                    BF &= MMT_Koder(iKode, 1) & ","
                End If
            End If
        Next

        ' For this single Lokalnogle value, nine more codes are always treated as FEA intervals,
        ' whatever the code table says.
        If Lokalnogle.ToLower = "biaabenraa_046" Then
            Intervallerfea &= "853///,854///,855///,856///,536///,537///,538///,539///,535///,"
        End If

        ' Each entry has the form "|code,number,flag". The lookup at the exception step searches
        ' for "|" & code & ",", so code 28 cannot match the entry for 280.
        Undtagelser = "|270,7,False|281,7,False|280,7,False|290,7,False|291,7,False"


        ' The count period comes in as integer dates and is turned into Date values. diff.Days is
        ' the number of days after the first one; for example, the 1st to the 7th gives diff.Days
        ' = 6 and seven loop passes.
        Dim DatoFromTmp = DatoHelper.datetodato(CountDatoFrom)
        Dim DatoToTmp = DatoHelper.datetodato(CountDatoTo)

        DatoFra = DatoFromTmp
        DatoTil = DatoToTmp
        diff = DatoTil.Subtract(DatoFra)


        ' PlanArray has room for 2001 interval rows of 8 columns each. Column 0 is the start, 1
        ' the end, 2 the interval type, 3 the code, 4 the exception number, 5 and 6 the exception
        ' flags, and 7 the FEA marker.
        PlanArray = New String(2000, 7) {}
        Dim Teller As Integer = 0


        ' Planner collects plan numbers between dashes, such as "-3-17-". Membership can then be
        ' tested with InStr on "-" & plan & "-" without partial matches.
        Dim Planner As String = "-"

        ' For this one Lokalnogle value only the current plan is checked. For every other value,
        ' plans 1 to 99 are each tested for employment during some part of the period.
        If Lokalnogle.ToLower.TrimEnd = "kskvinde_049" Then
                'Kontrol om parsonen er ansvarlig på den pågældende dag. 
                If Plan_funk.Ansat_I_En_Del_Af_Perioden_Som_Fast_eller_Vikar(Plannr, PlanAnsat, DatoHelper.datotodate(DatoFra), DatoHelper.datotodate(DatoTil), SingleUser.PlanAnsatSD.ToString) Then
                    Planner = Planner & Plannr & "-"
                End If
            Else
                For i = 1 To 99
                    'Kontrol om parsonen er ansvarlig på den pågældende dag. 
                    If Plan_funk.Ansat_I_En_Del_Af_Perioden_Som_Fast_eller_Vikar(i, PlanAnsat, DatoHelper.datotodate(DatoFra), DatoHelper.datotodate(DatoTil), SingleUser.PlanAnsatSD.ToString) Then
                        Planner = Planner & i & "-"
                    End If
                Next
            End If



        Dim Uregistrerede As String()
        ' Trimming the outer dashes and splitting gives the plan numbers as an array. If no plan
        ' matched, this is a single empty string and no plan passes the daily employment check.
        Uregistrerede = Planner.Trim("-").Split("-")
        ' Rows whose Aplan is not in Planner are removed. The loop runs from the last row down so
        ' that removing a row does not shift the indexes still to be visited. The same pattern is
        ' repeated for the PlanAdmin and OnskePlan tables.
        For i1 = dsNorneTix.Tables("Plan").Rows.Count - 1 To 0 Step -1
            If InStr(Planner, "-" & dsNorneTix.Tables("Plan").Rows(i1).Item("Aplan").ToString & "-") = 0 Then
                dsNorneTix.Tables("Plan").Rows(i1).Delete()
                dsNorneTix.Tables("Plan").Rows(i1).AcceptChanges()
            End If

        Next

        For i1 = dswishplanAdmin.Tables("PlanAdmin").Rows.Count - 1 To 0 Step -1
            If InStr(Planner, "-" & dswishplanAdmin.Tables("PlanAdmin").Rows(i1).Item("Aplan").ToString & "-") = 0 Then
                dswishplanAdmin.Tables("PlanAdmin").Rows(i1).Delete()
                dswishplanAdmin.Tables("PlanAdmin").Rows(i1).AcceptChanges()
            End If

        Next

        For i1 = dsOnskePlan.Tables("OnskePlan").Rows.Count - 1 To 0 Step -1
            If InStr(Planner, "-" & dsOnskePlan.Tables("OnskePlan").Rows(i1).Item("Aplan").ToString & "-") = 0 Then
                dsOnskePlan.Tables("OnskePlan").Rows(i1).Delete()
                dsOnskePlan.Tables("OnskePlan").Rows(i1).AcceptChanges()
            End If

        Next

        ' For each of the employee's plans, its PlanAdmin rows are copied field by field into
        ' slots 0 to 24. Slot 22 is never filled. The order matches the layout that
        ' FindCodesForPerson2FromWishPlan is given.
        Dim WishKoderSortPlanadmin(Uregistrerede.Length - 1, 450, 30) As String
        Dim WishKoderSortPOne(450, 30) As String
        Dim WishKoderSortPone2(450, 30) As String
        For i1 = 0 To Uregistrerede.Length - 1

            Dim j1 As Integer = 0
            For i4 = 0 To dswishplanAdmin.Tables("PlanAdmin").Rows.Count - 1
                If dswishplanAdmin.Tables("PlanAdmin").Rows(i4).Item("Aplan").ToString = Uregistrerede(i1) Then
                    WishKoderSortPlanadmin(i1, j1, 0) = dswishplanAdmin.Tables("PlanAdmin").Rows(i4).Item("Id1").ToString
                    WishKoderSortPlanadmin(i1, j1, 1) = dswishplanAdmin.Tables("PlanAdmin").Rows(i4).Item("WishKoder").ToString
                    WishKoderSortPlanadmin(i1, j1, 2) = dswishplanAdmin.Tables("PlanAdmin").Rows(i4).Item("Color").ToString
                    WishKoderSortPlanadmin(i1, j1, 3) = dswishplanAdmin.Tables("PlanAdmin").Rows(i4).Item("WishNavn").ToString
                    WishKoderSortPlanadmin(i1, j1, 4) = dswishplanAdmin.Tables("PlanAdmin").Rows(i4).Item("Bemanding1").ToString
                    WishKoderSortPlanadmin(i1, j1, 5) = dswishplanAdmin.Tables("PlanAdmin").Rows(i4).Item("Bemanding2").ToString
                    WishKoderSortPlanadmin(i1, j1, 6) = dswishplanAdmin.Tables("PlanAdmin").Rows(i4).Item("Kontrol").ToString
                    WishKoderSortPlanadmin(i1, j1, 7) = dswishplanAdmin.Tables("PlanAdmin").Rows(i4).Item("ForcePakke").ToString
                    WishKoderSortPlanadmin(i1, j1, 8) = dswishplanAdmin.Tables("PlanAdmin").Rows(i4).Item("Type").ToString
                    WishKoderSortPlanadmin(i1, j1, 9) = dswishplanAdmin.Tables("PlanAdmin").Rows(i4).Item("FreeCode").ToString
                    WishKoderSortPlanadmin(i1, j1, 10) = dswishplanAdmin.Tables("PlanAdmin").Rows(i4).Item("Nr").ToString
                    WishKoderSortPlanadmin(i1, j1, 11) = dswishplanAdmin.Tables("PlanAdmin").Rows(i4).Item("OnlyKompetence").ToString
                    WishKoderSortPlanadmin(i1, j1, 12) = dswishplanAdmin.Tables("PlanAdmin").Rows(i4).Item("OnlyOverenskomst").ToString
                    WishKoderSortPlanadmin(i1, j1, 13) = dswishplanAdmin.Tables("PlanAdmin").Rows(i4).Item("OnlyGrupper").ToString
                    WishKoderSortPlanadmin(i1, j1, 14) = dswishplanAdmin.Tables("PlanAdmin").Rows(i4).Item("OnlyId1").ToString
                    WishKoderSortPlanadmin(i1, j1, 15) = dswishplanAdmin.Tables("PlanAdmin").Rows(i4).Item("FromSkabelon").ToString
                    WishKoderSortPlanadmin(i1, j1, 16) = dswishplanAdmin.Tables("PlanAdmin").Rows(i4).Item("Konflict").ToString
                    WishKoderSortPlanadmin(i1, j1, 17) = dswishplanAdmin.Tables("PlanAdmin").Rows(i4).Item("WishKoderNew").ToString
                    WishKoderSortPlanadmin(i1, j1, 18) = dswishplanAdmin.Tables("PlanAdmin").Rows(i4).Item("OverBookAllow").ToString
                    WishKoderSortPlanadmin(i1, j1, 19) = dswishplanAdmin.Tables("PlanAdmin").Rows(i4).Item("AllwaysLock").ToString
                    WishKoderSortPlanadmin(i1, j1, 20) = dswishplanAdmin.Tables("PlanAdmin").Rows(i4).Item("CountFromFunctions").ToString
                    WishKoderSortPlanadmin(i1, j1, 21) = dswishplanAdmin.Tables("PlanAdmin").Rows(i4).Item("Adskild").ToString
                    WishKoderSortPlanadmin(i1, j1, 23) = dswishplanAdmin.Tables("PlanAdmin").Rows(i4).Item("Funktions_Start").ToString
                    WishKoderSortPlanadmin(i1, j1, 24) = dswishplanAdmin.Tables("PlanAdmin").Rows(i4).Item("Funktions_Slut").ToString
                    j1 = j1 + 1
                End If
            Next
            ' A fallback row with Id1 "-1" and a validity range from 2000 to 3016/3000 is placed
            ' after each plan's real rows. The result is marked "Ikke på planen".
            WishKoderSortPlanadmin(i1, j1, 0) = "-1"
            WishKoderSortPlanadmin(i1, j1, 1) = "||/,||/,||/,||/,||/,||/,||/"
            WishKoderSortPlanadmin(i1, j1, 2) = "lightgray"
            WishKoderSortPlanadmin(i1, j1, 3) = "Ikke på planen"
            WishKoderSortPlanadmin(i1, j1, 4) = ""
            WishKoderSortPlanadmin(i1, j1, 5) = ""
            WishKoderSortPlanadmin(i1, j1, 6) = ""
            WishKoderSortPlanadmin(i1, j1, 7) = ""
            WishKoderSortPlanadmin(i1, j1, 8) = ""
            WishKoderSortPlanadmin(i1, j1, 9) = ""
            WishKoderSortPlanadmin(i1, j1, 17) = "20000101:30161231:||/,||/,||/,||/,||/,||/,||/"
            WishKoderSortPlanadmin(i1, j1, 19) = False
            WishKoderSortPlanadmin(i1, j1, 20) = ""
            WishKoderSortPlanadmin(i1, j1, 21) = ""
            WishKoderSortPlanadmin(i1, j1, 23) = 20000101
            WishKoderSortPlanadmin(i1, j1, 24) = 30000101
        Next
        ' The current plan's rows 0 to 250 are copied into a two-dimensional table once before the
        ' day loop, because it is the table used most often. Rows above 250 are not copied.
        For i1 = 0 To Uregistrerede.Length - 1
            If Uregistrerede(i1) = Plannr Then
                For j1 = 0 To 250
                    For i5 = 0 To 24
                        WishKoderSortPOne(j1, i5) = WishKoderSortPlanadmin(i1, j1, i5)
                    Next
                Next
            End If
        Next
        ' Holds the end of the most recently recorded timed interval, starting 1000 days before
        ' today. Untimed codes on the same date start at this moment.
        Dim Tjekkprestationerfra As Date = Date.Now
        Tjekkprestationerfra = Tjekkprestationerfra.AddDays(-1000)
        Dim tmp As String()
        ReDim tmp(1)
        ' The loop covers every day from DatoFra to DatoTil inclusive. tmp(1) gathers the codes of
        ' all the employee's plans for the day as "|"-separated text.
        For c = 0 To diff.Days
            Dim TmpDato = DatoFra.AddDays(c)

            Dim caldate As Integer = DatoHelper.datotodate(TmpDato)
            ' tmp is cleared for every day so that one day's codes never carry into the next.
            If tmp IsNot Nothing Then Array.Clear(tmp, 0, tmp.Length)

            For i2 = 0 To Uregistrerede.Length - 1
                ' A plan counts only on days when the employee is employed on it, either
                ' permanently or as a substitute.
                If Plan_funk.Ansat_Denne_Dag_Som_Fast_eller_Vikar(Uregistrerede(i2), PlanAnsat, caldate, SingleUser.PlanAnsatSD) = False Then Continue For


                Dim OnskeplanFinde As Boolean = False
                If Not dsOnskePlan Is Nothing Then
                    For i3 = 0 To dsOnskePlan.Tables("OnskePlan").Rows.Count - 1
                        ' The first OnskePlan row for this date and plan wins. Any later
                        ' duplicates for the same date and plan are never read.
                        If caldate = dsOnskePlan.Tables("OnskePlan").Rows(i3).Item("Dato").ToString AndAlso dsOnskePlan.Tables("OnskePlan").Rows(i3).Item("Aplan").ToString = Uregistrerede(i2) Then
                            If dsOnskePlan.Tables("OnskePlan").Rows(i3).Item("Aplan").ToString = Plannr Then
                                Aplanner = FindCodesForPerson2FromWishPlan(Id1, DatoFra.AddDays(c), dsOnskePlan.Tables("OnskePlan").Rows(i3).Item("Koder").ToString, WishKoderSortPOne, PlanAnsat, Uregistrerede(i2)).ToString.Split(Chr(252))
                            Else
                                ' Other plans' tables are copied into the shared buffer before
                                ' each call. That buffer is overwritten for every such row, so it
                                ' only ever holds the plan currently being read.
                                For i4 = 0 To 250
                                    For i5 = 0 To 24
                                        WishKoderSortPone2(i4, i5) = WishKoderSortPlanadmin(i2, i4, i5)
                                    Next
                                Next
                                Aplanner = FindCodesForPerson2FromWishPlan(Id1, DatoFra.AddDays(c), dsOnskePlan.Tables("OnskePlan").Rows(i3).Item("Koder").ToString, WishKoderSortPone2, PlanAnsat, Uregistrerede(i2)).ToString.Split(Chr(252))
                            End If

                            OnskeplanFinde = True

                            ' The text before the first Chr(252) is this plan's code string. A
                            ' result of one character or less ends the search and adds nothing,
                            ' and "||||" also adds nothing.
                            If Aplanner(0).Length <= 1 Then Exit For
                            tmp(0) = Id1
                            If Aplanner(0) <> "||||" Then
                                tmp(1) &= "|" & Aplanner(0)
                            End If
                            Exit For
                        End If
                    Next
                End If
                ' The plan table is used only when no wish-plan row was found for this plan and
                ' day.
                If OnskeplanFinde = False AndAlso Not dsNorneTix.Tables("Plan") Is Nothing Then
                    Dim Koder As String = ""
                    For i3 = 0 To dsNorneTix.Tables("Plan").Rows.Count - 1
                        If caldate = dsNorneTix.Tables("Plan").Rows(i3).Item("Dato").ToString AndAlso dsNorneTix.Tables("Plan").Rows(i3).Item("Aplan").ToString = Uregistrerede(i2) Then
                            Koder = dsNorneTix.Tables("Plan").Rows(i3).Item("Koder_I_Nornetix").ToString
                            Exit For
                        End If
                    Next
                    ' The text after the first "]" in the returned value is the code string.
                    ' Without a "]", nothing from this plan is added.
                    Dim tmpvagtKoder As String() = Plan_funk.Hent_Brugers_koder_i_dag(Id1, Koder).ToString.Split("]")

                    If tmpvagtKoder.Length > 1 Then
                        tmp(0) = Id1
                        If tmpvagtKoder(1).Length > 1 AndAlso tmpvagtKoder(1) <> "||||" Then
                            ' When an earlier plan has already filled tmp(1), the first two "|"
                            ' pieces of this string are dropped. For example, "|A|0700|1500|100"
                            ' becomes "|0700|1500|100". When tmp(1) is still empty, only the
                            ' leading character is dropped, so "A" stays.
                            If tmp(1) IsNot Nothing AndAlso tmp(1) <> "" Then

                                Dim tmpsplt As String() = tmpvagtKoder(1).Split("|")
                                tmpvagtKoder(1) = ""
                                For i = 2 To tmpsplt.Length - 1
                                    tmpvagtKoder(1) &= "|" & tmpsplt(i)
                                Next
                                If tmpvagtKoder(1) <> "" Then
                                    ' Once caldate has reached
                                    ' ParameterGrouddata.UserCodeTableFromDate, codes from a
                                    ' second plan are no longer merged.
                                    If ParameterGrouddata.UserCodeTableFromDate <= caldate Then
                                        tmpvagtKoder(1) = ""
                                    End If
                                End If
                                ' If both the codes gathered so far and this plan's codes contain
                                ' "||700", this plan's codes are dropped, so the same 700 code is
                                ' not counted twice.
                                If InStr(tmpvagtKoder(1), "||700") > 0 AndAlso InStr(tmp(1), "||700") > 0 Then
                                    tmpvagtKoder(1) = ""
                                    tmp(1) &= ""
                                End If
                                If tmpvagtKoder(1) <> "" Then
                                    tmp(1) &= "|"
                                End If

                            End If
                            ' Substring(1) removes the leading "|" because a separator was already
                            ' appended just before.
                            If tmpvagtKoder(1) <> "" Then
                                tmp(1) &= tmpvagtKoder(1).Substring(1, tmpvagtKoder(1).Length - 1)
                            End If

                        End If
                    End If



                End If
            Next
            ' tmp(1) splits at Chr(254) into segments, and each segment splits at "|". Piece 0 is
            ' skipped and the rest are read as start/end/code triples. For example,
            ' "|2200|0600|100" gives start 2200, end 0600 and code 100.
            If tmp IsNot Nothing AndAlso tmp.Length > 1 AndAlso tmp(1) IsNot Nothing Then
                Dim ar() As String = tmp(1).Split(Chr(254))
                For i = 0 To ar.Count - 1
                    Dim Items() As String = ar(i).Split("|")
                    ' A segment needs at least one full triple after piece 0, which means four
                    ' pieces.
                    If Items.Length < 4 Then Continue For
                    ' tjekkpresfra tracks the latest end time reached inside the current segment.
                    ' It is reset far in the past for each segment, so no segment affects another.
                    Dim tjekkpresfra As Date = Date.Now.AddYears(-1000)
                    For j = 1 To Items.Length - 1 Step 3
                        Dim Tmptime As Integer = 0
                        Items(j + 2) = Plan_funk.ConvertToNewCode(Items(j + 2))
                        Dim MedTider As Boolean = False
                        ' MedTider decides whether a code's times are used. An entry ending in
                        ' "///," always qualifies. An entry with "//" qualifies only for this
                        ' Lokalnogle with this plan or with plan 0. Any other form qualifies when
                        ' the employee's field 3 appears in the entry's dash-separated group part.
                        If InStr(NotNattevagt, "," & Items(j + 2) & "///,") > 0 Then
                            MedTider = True
                        ElseIf InStr(NotNattevagt, "," & Items(j + 2) & "/") > 0 Then
                            If InStr(NotNattevagt, "," & Items(j + 2) & "//") > 0 Then
                                If InStr(NotNattevagtKorsel, "," & Items(j + 2) & "//" & Lokalnogle & "/" & Plannr & ",") > 0 OrElse InStr(NotNattevagtKorsel, "," & Items(j + 2) & "//" & Lokalnogle & "/0,") > 0 Then
                                    MedTider = True
                                End If
                            Else
                                Dim Brugerarr As String() = Plan_Wish_Module.FindNorm_Overenskomst(Plannr, PlanAnsat, caldate, False, "", Overenskomster, OverenskomstRegler, SingleUser).ToString.Split("|")
                                Dim tmparr As String() = NotNattevagtKorsel.Trim(","c).Split(",")
                                For i1 = 0 To tmparr.Count - 1
                                    Dim testtmp As String() = tmparr(i1).Split("/")
                                    If testtmp(0) = Items(j + 2) AndAlso Brugerarr(3) <> "" AndAlso InStr("-" & testtmp(1) & "-", "-" & Brugerarr(3) & "-") > 0 Then
                                        MedTider = True
                                    End If
                                Next

                            End If
                        End If
                        ' A triple becomes a timed row only when MedTider is set and both start
                        ' and end are longer than three characters, such as "0700". Every other
                        ' triple becomes an untimed row in the Else branch.
                        If MedTider AndAlso Items(j).Length > 3 AndAlso Items(j + 1).Length > 3 Then

                            ' An end time containing "T" is converted by Ttime, using field 0 of
                            ' the employee's norm for that day as the group value.
                            If InStr(Items(j + 1), "T") > 0 Then
                                Dim brugergruppe As String = CDec(Plan_Wish_Module.FindNorm_Overenskomst(Plannr, PlanAnsat, caldate, False, "", Overenskomster, OverenskomstRegler, SingleUser).ToString.Split("|")(0))
                                Items(j + 1) = Plan_Wish_Module.Ttime(Items(j), Items(j + 1), brugergruppe)
                            End If

                            Dim FraDato As Date = CDate(DatoFra.AddDays(c) & " " & DatoHelper.FormaterTid(Items(j)) & ":00")
                            Dim tildato As Date = CDate(DatoFra.AddDays(c) & " " & DatoHelper.FormaterTid(Items(j + 1)) & ":00")

                            ' An end time of "00:00" means the following midnight. It is built as
                            ' 23:59 plus one minute, which rolls the date forward.
                            If DatoHelper.FormaterTid(Items(j + 1)) = "00:00" Then
                                tildato = CDate(DatoFra.AddDays(c) & " 23:59:00")
                                tildato = tildato.AddMinutes(1)
                            End If

                            ' This is a string comparison, so four-digit times order correctly.
                            ' For example, start "2200" and end "0600" compare as start >= end,
                            ' and the end moves to 06:00 the next day. Equal start and end also
                            ' count as overnight, so the interval lasts 24 hours.
                            If Items(j) >= Items(j + 1) Then
                                Dim tmpDag = DatoFra.AddDays(c)
                                tildato = CDate(tmpDag.AddDays(1).ToShortDateString & " " & DatoHelper.FormaterTid(Items(j + 1)) & ":00")
                            End If

                            ' This applies to a later triple in a segment that also holds a 280 or
                            ' 290 code. The first 280/290 triple with both times gives an end in
                            ' HHMM form, with 2400 added when it crosses midnight. If this
                            ' interval ends no later than that, its code becomes "000", as the
                            ' comment below explains.
                            If j > 1 AndAlso InStr(",280,290,", Items(j + 2)) = 0 AndAlso InStr(ar(i), "|280|") > 0 OrElse j > 1 AndAlso InStr(",280,290,", Items(j + 2)) = 0 AndAlso InStr(ar(i), "|290|") > 0 Then
                                Dim testsplit As String() = ar(i).Split("|")
                                Dim testsplit1 As Integer = 0
                                For i00 = 1 To testsplit.Length - 4
                                    If testsplit(i00 + 2) = "280" AndAlso testsplit(i00) <> "" AndAlso testsplit(i00 + 1) <> "" OrElse testsplit(i00 + 2) = "290" AndAlso testsplit(i00) <> "" AndAlso testsplit(i00 + 1) <> "" Then
                                        Dim testsplit0 As Integer = testsplit(i00)
                                        testsplit1 = testsplit(i00 + 1)
                                        If testsplit0 >= testsplit1 Then
                                            testsplit1 = testsplit1 + 2400
                                        End If
                                        Exit For
                                    End If
                                Next

                                ' Characters 11 to 15 of the date's string form are taken as
                                ' "HH:MM" and reduced to HHMM. The later comparison against
                                ' testsplit1 relies on implicit numeric conversion.
                                Dim teststart As String = FraDato.ToString().Substring(11, 5).Replace(":", "")
                                Dim testslut As String = tildato.ToString().Substring(11, 5).Replace(":", "")
                                If Tmptime = 0 Then
                                    If teststart >= testslut Then
                                        testslut = testslut + 2400
                                    End If
                                Else
                                    testslut = testslut + 2400
                                End If
                                If testslut <= testsplit1 Then

                                    ' Hvis tiden passer med kode fra sidste dage sæt den til nul
                                    ' Dette er for at der ikke bliver tjekket for adgang til koder som er hentet ind fra sidste dag på planen
                                    PlanArray(Teller, 0) = FraDato.ToShortDateString
                                    PlanArray(Teller, 1) = tildato.ToShortDateString
                                    Items(j + 2) = "000"

                                End If

                            End If


                            Try

                                ' When an interval starts before the previous end in this segment,
                                ' it moves one day forward. That happens when both fall on the
                                ' same date and the previous end is after 19:00, or when the start
                                ' is on an earlier date. The move is cancelled if the shifted end
                                ' would pass 15:00 the day after. For example, 22:00–06:00
                                ' followed by 01:00–05:00 becomes day+1 01:00–05:00.
                                If FraDato < tjekkpresfra AndAlso Tmptime = 0 AndAlso DatoHelper.datotodate(FraDato) = DatoHelper.datotodate(tjekkpresfra) AndAlso tjekkpresfra.Hour > 19 OrElse FraDato < tjekkpresfra AndAlso Tmptime = 0 AndAlso DatoHelper.datotodate(FraDato) < DatoHelper.datotodate(tjekkpresfra) Then
                                    Tmptime = 1
                                    Dim testdate As Date = tildato.AddDays(Tmptime)
                                    Dim maxdato As Date = DatoFra.AddDays(c + 1) & " 15:00:00"
                                    If testdate > maxdato Then
                                        Tmptime = 0
                                    End If
                                End If
                                ' The running end moves forward only for codes other than 280,
                                ' 281, 290 and 291. Those four codes combine the start date with
                                ' the end time instead. Any conversion error is swallowed, and the
                                ' interval keeps its unshifted times.
                                If CDate(tildato.AddDays(Tmptime).ToShortDateString & " " & DatoHelper.FormaterTid(Items(j + 1)) & ":00") > tjekkpresfra AndAlso InStr(",280,281,290,291,", "," & Items(j + 2) & ",") = 0 Then
                                    tjekkpresfra = CDate(tildato.AddDays(Tmptime).ToShortDateString & " " & DatoHelper.FormaterTid(Items(j + 1)) & ":00")
                                End If

                                If CDate(FraDato.AddDays(Tmptime).ToShortDateString & " " & DatoHelper.FormaterTid(Items(j + 1)) & ":00") > tjekkpresfra AndAlso InStr(",280,281,290,291,", "," & Items(j + 2) & ",") > 0 Then
                                    tjekkpresfra = CDate(FraDato.AddDays(Tmptime).ToShortDateString & " " & DatoHelper.FormaterTid(Items(j + 1)) & ":00")
                                End If

                            Catch ex As Exception

                            End Try

                            ' The day shift worked out above is applied to both ends, so the
                            ' recorded row uses the corrected dates.
                            FraDato = FraDato.AddDays(Tmptime)
                            tildato = tildato.AddDays(Tmptime)
                            Dim Undtagelse As Integer = 0
                            Dim Undtagelse1 As Boolean = False
                            Dim Undtagelse2 As Boolean = False
                            Dim VagtType = "AndenKode"


                            ' The type becomes "Normal" when the code matches NotNattevagtKorsel
                            ' under the same three entry forms as the MedTider test, and
                            ' "AndenKode" otherwise. An exception listed in Undtagelser overrides
                            ' either type below.
                            If InStr(NotNattevagtKorsel, "," & Items(j + 2) & "///,") > 0 Then
                                '700///,
                                VagtType = "Normal"

                            ElseIf InStr(NotNattevagtKorsel, "," & Items(j + 2) & "/") > 0 Then
                                '700/
                                If InStr(NotNattevagtKorsel, "," & Items(j + 2) & "//") > 0 Then
                                    'Vigtigt der står 700// - her tjekkes for usernede intervaller
                                    '700//Lokalnogle/Plannr
                                    '700//Lokalnogle/0

                                    If InStr(NotNattevagtKorsel, "," & Items(j + 2) & "//" & Lokalnogle & "/" & Plannr & ",") > 0 OrElse InStr(NotNattevagtKorsel, "," & Items(j + 2) & "//" & Lokalnogle & "/0,") > 0 Then
                                        VagtType = "Normal"
                                    End If
                                Else
                                    'Plangruppe rettigheder 

                                    Dim Brugerarr1 As String() = Plan_Wish_Module.FindNorm_Overenskomst(Plannr, PlanAnsat, caldate, False, "", Overenskomster, OverenskomstRegler, SingleUser).ToString.Split("|")
                                    If InStr(NotNattevagtKorsel, "," & Items(j + 2) & "/" & Brugerarr1(3) & "/" & Lokalnogle & "/" & Plannr & ",") > 0 OrElse InStr(NotNattevagtKorsel, "," & Items(j + 2) & "/" & Brugerarr1(3) & "/" & Lokalnogle & "/0,") > 0 OrElse InStr(NotNattevagtKorsel, "," & Items(j + 2) & "/" & Brugerarr1(3) & "//,") > 0 Then
                                        VagtType = "Normal"
                                    End If
                                End If
                            End If

                            ' A listed exception code takes its number and flag from its entry.
                            ' For example, code 280 gives Undtagelse 7 and False for both flags.
                            If InStr(Undtagelser, "|" & Items(j + 2) & ",") > 0 Then

                                VagtType = "Undtagelse"
                                Dim undtagelsesPoster As String() = Undtagelser.Trim(","c).Split("|")


                                For grp = 0 To undtagelsesPoster.Count - 1

                                    If undtagelsesPoster(grp).Split(",")(0) = Items(j + 2) Then
                                        Dim undtagelsesFelter As String() = undtagelsesPoster(grp).Split(",")
                                        Undtagelse = CInt(undtagelsesFelter(1))
                                        Undtagelse1 = CBool(undtagelsesFelter(2))
                                        Undtagelse2 = CBool(undtagelsesFelter(2))
                                        Exit For
                                    End If
                                Next

                            End If

                            ' The Date values are stored as text by implicit conversion.
                            ' Tjekkprestationerfra records this end, so untimed codes later on the
                            ' same date start from it.
                            PlanArray(Teller, 0) = FraDato
                            PlanArray(Teller, 1) = tildato
                            Tjekkprestationerfra = tildato
                            PlanArray(Teller, 2) = VagtType
                            PlanArray(Teller, 3) = Items(j + 2)
                            PlanArray(Teller, 4) = Undtagelse
                            PlanArray(Teller, 5) = Undtagelse1
                            PlanArray(Teller, 6) = Undtagelse2
                            PlanArray(Teller, 7) = ""

                            ' Column 7 is set to "FEA" when the code matches Intervallerfea under
                            ' the same kinds of entry forms used for NotNattevagtKorsel.
                            If InStr(Intervallerfea, "," & Items(j + 2) & "/") > 0 Then
                                If InStr(Intervallerfea, "," & Items(j + 2) & "///,") > 0 Then
                                    PlanArray(Teller, 7) = "FEA"
                                End If
                                If InStr(Intervallerfea, "," & Items(j + 2) & "//,") > 0 AndAlso InStr(Intervallerfea, "," & Items(j + 2) & "//") > 0 Then
                                    If InStr(Intervallerfea, "," & Items(j + 2) & "//" & Lokalnogle & "/" & Plannr & ",") > 0 OrElse InStr(Intervallerfea, "," & Items(j + 2) & "0/" & Lokalnogle & "/0,") > 0 Then
                                        PlanArray(Teller, 7) = "FEA"
                                    End If
                                End If

                                If PlanArray(Teller, 7) = "" Then

                                    Dim Brugerarr As String() = Plan_Wish_Module.FindNorm_Overenskomst(Plannr, PlanAnsat, caldate, False, "", Overenskomster, OverenskomstRegler, SingleUser).ToString.Split("|")
                                    If InStr(Intervallerfea, "," & Items(j + 2) & "/" & Brugerarr(3) & "/" & Lokalnogle & "/" & Plannr & ",") > 0 OrElse InStr(Intervallerfea, "," & Items(j + 2) & "/" & Brugerarr(3) & "/" & Lokalnogle & "/0,") > 0 OrElse InStr(Intervallerfea, "," & Items(j + 2) & "/" & Brugerarr(3) & "//,") > 0 Then
                                        PlanArray(Teller, 7) = "FEA"
                                    End If

                                End If

                            End If
                            ' A Date at exactly midnight converts to text without a time part. For
                            ' a 10-character date form, " 00:00:00" is appended so the end always
                            ' carries a time.
                            If PlanArray(Teller, 1).Length = 10 Then PlanArray(Teller, 1) &= " 00:00:00"

                            Teller = Teller + 1

                        Else
                            ' An untimed code gets a zero-length row at the day's midnight. When a
                            ' timed interval already ended earlier on this same date, the row
                            ' starts at that end time instead.
                            Dim datotil_ As Date = CDate(DatoFra.AddDays(c) & " 00:00:00")
                            Dim datofra_ As Date = CDate(DatoFra.AddDays(c) & " 00:00:00")
                            If Tjekkprestationerfra.ToShortDateString = datofra_.ToShortDateString Then datofra_ = Tjekkprestationerfra

                            PlanArray(Teller, 0) = datofra_
                            PlanArray(Teller, 1) = datotil_
                            PlanArray(Teller, 2) = "UdenTider"
                            PlanArray(Teller, 3) = Items(j + 2)
                            PlanArray(Teller, 4) = "0"

                            PlanArray(Teller, 5) = False
                            PlanArray(Teller, 6) = False
                            PlanArray(Teller, 7) = ""

                            If InStr(Intervallerfea, "," & Items(j + 2) & "/") > 0 Then
                                If InStr(Intervallerfea, "," & Items(j + 2) & "///,") > 0 Then
                                    PlanArray(Teller, 7) = "FEA"
                                End If
                                If InStr(Intervallerfea, "," & Items(j + 2) & "//,") > 0 AndAlso InStr(Intervallerfea, "," & Items(j + 2) & "//") > 0 Then
                                    If InStr(Intervallerfea, "," & Items(j + 2) & "//" & Lokalnogle & "/" & Plannr & ",") > 0 OrElse InStr(Intervallerfea, "," & Items(j + 2) & "0/" & Lokalnogle & "/0,") > 0 Then
                                        PlanArray(Teller, 7) = "FEA"
                                    End If
                                End If

                                If PlanArray(Teller, 7) = "" Then

                                    Dim Brugerarr As String() = Plan_Wish_Module.FindNorm_Overenskomst(Plannr, PlanAnsat, caldate, False, "", Overenskomster, OverenskomstRegler, SingleUser).ToString.Split("|")
                                    If InStr(Intervallerfea, "," & Items(j + 2) & "/" & Brugerarr(3) & "/" & Lokalnogle & "/" & Plannr & ",") > 0 OrElse InStr(Intervallerfea, "," & Items(j + 2) & "/" & Brugerarr(3) & "/" & Lokalnogle & "/0,") > 0 OrElse InStr(Intervallerfea, "," & Items(j + 2) & "/" & Brugerarr(3) & "//,") > 0 Then
                                        PlanArray(Teller, 7) = "FEA"
                                    End If

                                End If


                            End If


                            Teller = Teller + 1
                        End If
                    Next
                Next
            End If

        Next

        ' The rows are copied into an array sized exactly to Teller. Array.Copy on two-dimensional
        ' arrays copies row by row, so Teller * 8 elements are exactly the first Teller rows. With
        ' Teller = 0 the result has no rows.
        Dim PlanArray2 As String(,) = New String(Teller - 1, 7) {}
        Array.Copy(PlanArray, PlanArray2, Teller * 8)
        PlanArray = PlanArray2

        ' PlanArray.Length counts all cells, so dividing by 8 gives the row count. Every row with
        ' code 410 is turned into an exception row.
        For i3 As Integer = 0 To PlanArray.Length / 8 - 1
            If InStr("|410,", "|" & PlanArray(i3, 3) & ",") > 0 Then
                PlanArray(i3, 2) = "Undtagelse"
            End If
        Next
        Dim UserId = Id1


        ' The trimmed interval table, the Special list and both ByRef result strings are passed on
        ' for the actual rule evaluation. StopAtError and AcceptDataset are forwarded unchanged.
        arbejdtidsreglerV3(PlanArray, Plannr, UserId, PlanAnsat, LocalSingleRules, CountDatoFrom, CountDatoTo, ArbejdsTiderKonflikter, ArbejdsregelText, Overenskomster, OverenskomstRegler, Special, SingleUser, dsSHF, StopAtError, AcceptDataset)

    End Sub


End Class
