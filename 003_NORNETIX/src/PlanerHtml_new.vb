' Builds the text of a work plan's weeks and sends it to the Gem_arbejdsplan web service, queueing
' any week that is not accepted so it can be resent later. WritePlanToWeb hands its arguments to a
' background worker as one pipe-joined string. TransferePlans steps through the range one Monday
' at a time, and SkrivUgeHtml_New3 loads each week from the database, builds a per-user day table,
' renders the plan rows through nr2onload and nr2brugerNew, and posts the result. SkrivUgeHtml_New
' builds similar text from the open Plan_new grids and stores it on the week's Ugeplan row. Unsent
' weeks go into Ugeplan_web or Ugeplan_web_new through the two Planer_udgive_vent methods. The
' matching transfere_lost_plans_to_web methods resend those rows and delete them.
Imports NORNETIX.Gem_arbejdsplaner_HTML

Module PlanerHtml_new
    ''' <summary>
    ''' Starts the export only when no AdminPanel form is open; otherwise the call does nothing. The
    ''' work runs on a new BackgroundWorker with no completion handler, so the caller gets no result
    ''' and never learns of a failure. The six values travel as one string joined with pipes and are
    ''' read back by position in MyBackgroundWorker_DoWork. The order here and there must therefore
    ''' match, and neither Ln nor Lokalnogle may contain a pipe.
    ''' </summary>
    Public Sub WritePlanToWeb(Plannr As Integer, FromDate As Integer, Todate As Integer, SortCellByTime As Boolean)
        If Application.OpenForms.OfType(Of AdminPanel).FirstOrDefault() Is Nothing Then
            Dim _MyBackgroundWorker As New System.ComponentModel.BackgroundWorker()
            AddHandler _MyBackgroundWorker.DoWork, AddressOf MyBackgroundWorker_DoWork
            ' Ln and Lokalnogle are read now, on the calling thread, and travel inside the
            ' argument string, so this run keeps the key it started with even if
            ' ParameterGrouddata changes while the worker runs.
            _MyBackgroundWorker.RunWorkerAsync(ParameterGrouddata.Ln & "|" & ParameterGrouddata.Lokalnogle & "|" & Plannr & "|" & FromDate & "|" & Todate & "|" & SortCellByTime)
        End If
    End Sub
    ''' <summary>
    ''' Splits the argument back into its six fields and passes them to TransferePlans. The text
    ''' fields are converted to Integer and Boolean implicitly at the call, so a field that does not
    ''' parse throws. Every exception is caught here and dropped, which ends the whole range without
    ''' any notice.
    ''' </summary>
    Private Sub MyBackgroundWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim Indhold() As String = e.Argument.ToString.Split("|")
        Try
            If InStr(ParameterGrouddata.Serverstreng, "\Network library") = 0 Then
                TransferePlans(Indhold(0), Indhold(1), Indhold(2), Indhold(3), Indhold(4), Indhold(5))
            Else
                TransferePlans(Indhold(0), Indhold(1), Indhold(2), Indhold(3), Indhold(4), Indhold(5))
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes each week of the range in turn, starting from the Monday of FromDate's week.
    ''' DayOfWeek counts Sunday as 0, so subtracting one gives Monday 0 through Saturday 5 and
    ''' Sunday -1, which is mapped to 6. Example: a FromDate on a Wednesday gives wdag 2, so
    ''' FirstDayOfUge is two days earlier. A Todate on the following Tuesday lies 8 days after that
    ''' Monday, so i takes 0 and 7 and two weeks are written.
    ''' </summary>
    Private Sub TransferePlans(Ln As String, Lnogle As String, Plannr As Integer, FromDate As Integer, Todate As Integer, SortCellByTime As Boolean)
        Dim wdag As Integer = DatoHelper.datetodato(FromDate, "").DayOfWeek - 1
        If wdag = -1 Then
            wdag = 6
        End If
        Dim FirstDayOfUge As Integer = DatoHelper.datotodate(DatoHelper.datetodato(FromDate, "").AddDays(-wdag))
        ' Diff counts the days from the Monday to Todate. If Todate lies before that Monday the
        ' count is negative, and the loop writes no week at all.
        Dim Diff As TimeSpan = DatoHelper.datetodato(Todate, "").Subtract(DatoHelper.datetodato(FirstDayOfUge, ""))
        Dim datdato As DateTime = DatoHelper.datetodato(FirstDayOfUge, "")
        ' The bound is inclusive. A Todate that falls exactly on a later Monday still gets that
        ' Monday's week written, because i reaches Diff.Days itself.
        For i = 0 To Diff.Days Step 7
            Call SkrivUgeHtml_New3(Ln, Lnogle, Plannr, DatoHelper.datotodate(datdato.AddDays(i)), SortCellByTime)
        Next

    End Sub
    ''' <summary>
    ''' Builds and sends one week of plan Plannr, the week that holds Datee. It sets no return
    ''' value, so callers get Nothing; its work is posting the text or queueing it. Nothing happens
    ''' for a date more than 183 days ahead of now, for a key other than the local Lokalnogle, or
    ''' for a plan id without a Plan row. A week with fewer than seven Ugeplan day rows is also
    ''' skipped.
    ''' </summary>
    Public Function SkrivUgeHtml_New3(Ln As String, Lnogle As String, Plannr As Integer, Datee As Integer, SortCellByTime As Boolean)
        If Datee <= DatoHelper.datotodate(DateTime.Now.AddDays(183)) Then
            ' The key must equal the local installation's Lokalnogle, so a run started under one
            ' key does nothing if the local key has changed since.
            If ParameterGrouddata.Lokalnogle = Lnogle Then
                Dim wdag As Integer
                Dim FirstDayOfUge As Integer
                Dim LastDayOfUge As Integer
                ' Uses the same Monday-based weekday as TransferePlans. Any day of a week
                ' therefore yields that week's Monday as FirstDayOfUge and the Sunday six days
                ' later as LastDayOfUge.
                wdag = DatoHelper.datetodato(Datee, "").DayOfWeek - 1
                If wdag = -1 Then
                    wdag = 6
                End If
                FirstDayOfUge = DatoHelper.datotodate(DatoHelper.datetodato(Datee, "").AddDays(-wdag))
                LastDayOfUge = DatoHelper.datotodate(DatoHelper.datetodato(FirstDayOfUge, "").AddDays(6))

                ' Visible rows (KunPlanlagger False) are rendered into the web text. Planner-only
                ' rows (KunPlanlagger True, the next query) are rendered only to learn which users
                ' they already place. Both queries skip heading rows (Overskrift 0) and keep
                ' Gruppenr order, which becomes the order of the output rows.
                Dim DatasetPlanTitle As DataSet = SQL_con("SELECT * FROM Ugeplanadmin where Aplan = " & Plannr & " and Lnogle = '" & Replace(Lnogle, "'", "''") & "' and Overskrift = '0'  and KunPlanlagger = 'False' order by Gruppenr", "Plan", "Planread2 Plan_udfyld", Nothing, False, True, "", "")
                Dim DatasetPlanTitleAdmin As DataSet = SQL_con("SELECT * FROM Ugeplanadmin where Aplan = " & Plannr & " and Lnogle = '" & Replace(Lnogle, "'", "''") & "' and Overskrift = '0'  and KunPlanlagger = 'True' order by Gruppenr", "Plan", "Planread2 Plan_udfyld", Nothing, False, True, "", "")
                ' Reads the two display options from the plan's own Plan row. If that row is
                ' missing, the whole week is skipped by the count test below.
                Dim DatasetPlanOptions As DataSet = SQL_con("SELECT TOP 1 ShowOnlyAcceptPlans,ShowCodeAndPay FROM [Plan] where  Lnogle = '" & Replace(Lnogle, "'", "''") & "' and  id = " & Plannr, "plan", "SkrivUgeHtml_New3 plan", Nothing, False, True, "", "")
                Dim ShowOnlyAcceptPlans As String
                Dim ShowCodeAndPay As String
                ' Both options are reduced to exactly True or False, so an empty or unexpected
                ' value counts as False. ShowCodeAndPay later goes as a string into nr2onload's
                ' Boolean parameter, and this reduction keeps that implicit conversion from
                ' failing on an empty value.
                If DatasetPlanOptions.Tables("plan").Rows.Count <> 0 Then
                    ShowOnlyAcceptPlans = DatasetPlanOptions.Tables("plan").Rows(0)("ShowOnlyAcceptPlans").ToString
                    If ShowOnlyAcceptPlans = "True" Then
                        ShowOnlyAcceptPlans = "True"
                    Else
                        ShowOnlyAcceptPlans = "False"
                    End If
                    ShowCodeAndPay = DatasetPlanOptions.Tables("plan").Rows(0)("ShowCodeAndPay").ToString
                    If ShowCodeAndPay = "True" Then
                        ShowCodeAndPay = "True"
                    Else
                        ShowCodeAndPay = "False"
                    End If
                    ' TOP 7 ordered by Dato makes rows 0 to 6 the days Monday to Sunday. Later
                    ' code indexes Rows(0) through Rows(6) directly, which is why the week is
                    ' skipped unless seven rows exist.
                    Dim DatasetPlanDays As DataSet = SQL_con("SELECT TOP 7 * FROM Ugeplan where Dato >= " & FirstDayOfUge & " and Dato <= " & LastDayOfUge & " and Lnogle = '" & Replace(Lnogle, "'", "''") & "' and Aplan = " & Plannr & " order by Dato", "Ugeplan", "Planread2 Plan_udfyld", Nothing, False, True, "", "")
                    Dim Rowcount As Integer = DatasetPlanDays.Tables("Ugeplan").Rows.Count
                    If Rowcount >= 7 Then
                        ' Reads one row per user linked to this key, ordered by id. A user's row
                        ' position x becomes its slot in allenavn and the order in which every
                        ' later scan meets the users.
                        Dim Dataset_bruger As DataSet = SQL_con("SELECT UserID,Id1,id,Plan_Ansat,Navn,Lokal,Tlf,Tlfmob FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = Fatherid where Lnogle = '" & Replace(Lnogle, "'", "''") & "' order by id", "Bruger", "Planread2 Plan_udfyld", Nothing, False, True, "", "")
                        ' allenavn(x, k, j) holds one user per x. Slot k 0 is UserID and 1 is id;
                        ' 2 to 8 are the flag pairs for Monday to Sunday, in j 0 and 1. Slot 10 is
                        ' Plan_Ansat, 11 the name, 12 Lokal and 13 the phones. The array starts
                        ' with 4001 slots for x.
                        Dim allenavn(4000, 13, 1) As String
                        Dim Allemaxnavnid1 As Integer = Dataset_bruger.Tables("Bruger").Rows.Count
                        ' From 4000 users upward the array is resized to the user count plus two
                        ' slots. This happens before any slot is written, so nothing is lost when
                        ' ReDim discards the old contents.
                        If Allemaxnavnid1 > 3999 Then ReDim allenavn(Allemaxnavnid1 + 1, 13, 1)
                        Dim x As Integer = 0
                        Dim i As Integer = 0
                        Dim StrAnsatAllUsers As String = "" ' fylder alle ansatte ind, som skal anvendes til webplan til fravær, ferie osv.
                        ' strAnsatIdagsDato(d) collects, for day d, the users counted that day who
                        ' are not yet placed on any row. Each list is kept as -id1-id2- so an id
                        ' can be removed by replacing -id- with a single dash.
                        Dim strAnsatIdagsDato(6) As String
                        While x < Allemaxnavnid1
                            ' UserTmp is declared As Object, so PlanAnsat and planAnsat below are
                            ' resolved late-bound at run time on the SingleUser filled by
                            ' GetSingelUserFromId1.
                            Dim UserTmp As Object = New SingleUser
                            Call All_Users.GetSingelUserFromId1(UserTmp, Dataset_bruger.Tables("Bruger").Rows(x)("UserID").ToString)
                            allenavn(x, 0, 0) = Dataset_bruger.Tables("Bruger").Rows(x)("UserID").ToString
                            allenavn(x, 1, 0) = Dataset_bruger.Tables("Bruger").Rows(x)("id").ToString
                            allenavn(x, 11, 0) = Dataset_bruger.Tables("Bruger").Rows(x)("Navn").ToString
                            allenavn(x, 12, 0) = Dataset_bruger.Tables("Bruger").Rows(x)("Lokal").ToString
                            ' Joins Tlf and Tlfmob with a slash. The Trim calls give an empty
                            ' string, a slash, an empty string, a slash and an empty string, so
                            ' for example Tlf 111 and Tlfmob 222 give 111/222//.
                            allenavn(x, 13, 0) = Dataset_bruger.Tables("Bruger").Rows(x)("Tlf").ToString & "/" & Dataset_bruger.Tables("Bruger").Rows(x)("Tlfmob").ToString & Trim(" ") & Trim("/") & Trim(" ") & Trim("/") & Trim(" ")
                            allenavn(x, 10, 0) = Dataset_bruger.Tables("Bruger").Rows(x)("Plan_Ansat").ToString
                            ' Ansat_Vikar_7_dage is asked for the seven days from the week's
                            ' Monday, and its result is split on commas. Each of the seven entries
                            ' must contain a pipe, because both halves are read below. Otherwise
                            ' the indexing throws and the worker's handler ends the run.
                            Dim AnsatIdagsDato() As String = Plan_funk.Ansat_Vikar_7_dage(DatoHelper.datetodato(FirstDayOfUge, ""), UserTmp.PlanAnsat, Plannr, UserTmp).ToString.Split(",")
                            i = 0
                            Do
                                ' Seeding an empty day list with a single dash gives it the
                                ' leading delimiter that the -id- removal relies on.
                                If strAnsatIdagsDato(i) = "" Then strAnsatIdagsDato(i) = "-"
                                Dim AnsatInfo() As String = AnsatIdagsDato(i).Split("|")
                                allenavn(x, 2 + i, 0) = AnsatInfo(0)
                                allenavn(x, 2 + i, 1) = AnsatInfo(1)
                                ' Both branches need the first flag to be 1, with the second flag
                                ' 0 or 1. Such a user is listed as unplaced for the day only when
                                ' Importeret_denne_dag does not answer Ja for this plan and date.
                                If (AnsatInfo(0) = "1" AndAlso AnsatInfo(1) = "0") OrElse (AnsatInfo(0) = "1" AndAlso AnsatInfo(1) = "1") Then
                                    '  Vikar men ikke importeret plan Ikke puts på planen men tilføjes den anden plan
                                    If Plan_funk.Importeret_denne_dag(Plannr, UserTmp.planAnsat, DatoHelper.datotodate(DatoHelper.datetodato(FirstDayOfUge, "").AddDays(i))) <> "Ja" Then
                                        strAnsatIdagsDato(i) &= allenavn(x, 0, 0) & "-"
                                    End If
                                End If
                                ' CDbl requires both flags to be numeric. A user with either flag
                                ' 1 on any day enters StrAnsatAllUsers once. Wrapping both sides
                                ' in dashes stops id 12 from matching inside 112.
                                If CDbl(AnsatInfo(0)) = 1 OrElse CDbl(AnsatInfo(1)) = 1 Then
                                    If InStr("-" & StrAnsatAllUsers & "-", "-" & allenavn(x, 0, 0) & "-") = 0 Then
                                        StrAnsatAllUsers &= allenavn(x, 0, 0) & "-"
                                    End If
                                End If
                                i = i + 1
                            Loop While i <= 6
                            x += 1
                        End While
                        ' Both texts start with the week number and a semicolon, then a status and
                        ' a ##**##**## placeholder between Ÿ characters. That placeholder is later
                        ' replaced by the list of unplaced users.
                        Dim UgeplanHTMLmd5 As String = DatoHelper.Date2Weeknumber(DatoHelper.datetodato(FirstDayOfUge, "")) & ";"
                        Dim UgeplanHTMLKoderMD5 As String = DatoHelper.Date2Weeknumber(DatoHelper.datetodato(FirstDayOfUge, "")) & ";"

                        ' Only the first day row's Godkendt value decides the status for the whole
                        ' week. When it is empty, the ShowOnlyAcceptPlans flag is written instead.
                        If DatasetPlanDays.Tables("Ugeplan").Rows(0)("Godkendt").ToString <> "" Then
                            UgeplanHTMLKoderMD5 &= "Godkendt" & "Ÿ##**##**##" & "Ÿ"
                            UgeplanHTMLmd5 &= "Godkendt" & "Ÿ##**##**##" & "Ÿ"
                        Else
                            UgeplanHTMLKoderMD5 &= ShowOnlyAcceptPlans & "Ÿ##**##**##" & "Ÿ"
                            UgeplanHTMLmd5 &= ShowOnlyAcceptPlans & "Ÿ##**##**##" & "Ÿ"
                        End If

                        ' StrAnsatfunk(d) receives, through nr2brugerNew's ByRef parameter, the
                        ' user records for day d. Each record is UserID, id, name, Lokal and
                        ' phones separated by Chr(159) and ended by Chr(158).
                        Dim StrAnsatfunk(6) As String
                        ' From UserCodeTableFromDate on, codes from the user code table replace
                        ' each day row's Koder_I_Nornetix in memory only, because DatasetPlanDays
                        ' is not saved in this method. Weeks starting earlier keep the codes
                        ' stored on the rows.
                        If ParameterGrouddata.UserCodeTableFromDate <= FirstDayOfUge Then
                            ' Muc_Med_Bruger(d, 0) is taken as the code text for day d, Monday
                            ' first. Trim removes the outer dashes, so the split yields no empty
                            ' id at either end.
                            Dim Muc_Med_Bruger As String(,) = CodeToFromDB.GetUserCodeFromDB(7, StrAnsatAllUsers.Trim("-").Split("-"), FirstDayOfUge, False, False)
                            DatasetPlanDays.Tables("Ugeplan").Rows(0)("Koder_I_Nornetix") = Muc_Med_Bruger(0, 0)
                            DatasetPlanDays.Tables("Ugeplan").Rows(1)("Koder_I_Nornetix") = Muc_Med_Bruger(1, 0)
                            DatasetPlanDays.Tables("Ugeplan").Rows(2)("Koder_I_Nornetix") = Muc_Med_Bruger(2, 0)
                            DatasetPlanDays.Tables("Ugeplan").Rows(3)("Koder_I_Nornetix") = Muc_Med_Bruger(3, 0)
                            DatasetPlanDays.Tables("Ugeplan").Rows(4)("Koder_I_Nornetix") = Muc_Med_Bruger(4, 0)
                            DatasetPlanDays.Tables("Ugeplan").Rows(5)("Koder_I_Nornetix") = Muc_Med_Bruger(5, 0)
                            DatasetPlanDays.Tables("Ugeplan").Rows(6)("Koder_I_Nornetix") = Muc_Med_Bruger(6, 0)
                        End If
                        ' Planner-only rows are rendered only to shrink the unplaced lists. Each
                        ' day's cell is computed, and any listed user found in it as [UserID] is
                        ' removed. Nothing from these rows is added to the web text.
                        For x = 0 To DatasetPlanTitleAdmin.Tables("Plan").Rows.Count - 1
                            ' An empty Funktions_Start or Funktions_Slut is filled in memory with
                            ' a far-past or far-future bound, so a row without limits counts as
                            ' active. A row is used when the week's Monday lies within its bounds
                            ' and Hent_Fra_Anden_Plan is False.
                            If DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("Funktions_Start").ToString = "" Then DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("Funktions_Start") = "20000101"
                            If DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("Funktions_Slut").ToString = "" Then DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("Funktions_Slut") = "30000101"
                            If CDbl(DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("Funktions_Start").ToString) <= FirstDayOfUge AndAlso CDbl(DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("Funktions_Slut").ToString) >= FirstDayOfUge AndAlso DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("Hent_Fra_Anden_Plan").ToString = "False" Then
                                Dim startint As String = DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("Start_interval").ToString
                                Dim slutint As String = DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("Slut_interval").ToString
                                Dim Av_Modetider As String = DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("Modetid_avanceret").ToString
                                ' ActionDate is the date of the first day row, the Monday. Each
                                ' later day passes this date plus its own index.
                                Dim ActionDate As DateTime = DatoHelper.datetodato(DatasetPlanDays.Tables("Ugeplan").Rows(0)("Dato").ToString, "")
                                ' An empty InsertTime becomes 0, which makes nr2onload skip its
                                ' TjekForInsertTimeValues step.
                                If DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("InsertTime").ToString = "" Then DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("InsertTime") = 0
                                ' Each day's cell is the column "r" & Nr of that day's row; for
                                ' example, Nr 5 reads r5. Day i gets ActionDate plus i days and
                                ' that day's own Koder_I_Nornetix.
                                Dim r0 = nr2onload(DatasetPlanDays.Tables("Ugeplan").Rows(0).Item("r" & DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("Nr")).ToString, 0, CInt(DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("InsertTime").ToString), ActionDate, Av_Modetider:=Av_Modetider, startint:=startint, slutint:=slutint, Koder_I_Nornetix:=DatasetPlanDays.Tables("Ugeplan").Rows(0)("Koder_I_Nornetix").ToString, Allemaxnavnid1:=Allemaxnavnid1, allenavn:=allenavn, plannr:=Plannr, Fremmode_kategori:=DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("Fremmode_kategori").ToString, ShowCodeAndPay:=ShowCodeAndPay)
                                Dim r1 = nr2onload(DatasetPlanDays.Tables("Ugeplan").Rows(1).Item("r" & DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("Nr")).ToString, 1, CInt(DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("InsertTime").ToString), ActionDate.AddDays(1), Av_Modetider:=Av_Modetider, startint:=startint, slutint:=slutint, Koder_I_Nornetix:=DatasetPlanDays.Tables("Ugeplan").Rows(1)("Koder_I_Nornetix").ToString, Allemaxnavnid1:=Allemaxnavnid1, allenavn:=allenavn, plannr:=Plannr, Fremmode_kategori:=DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("Fremmode_kategori").ToString, ShowCodeAndPay:=ShowCodeAndPay)
                                Dim r2 = nr2onload(DatasetPlanDays.Tables("Ugeplan").Rows(2).Item("r" & DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("Nr")).ToString, 2, CInt(DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("InsertTime").ToString), ActionDate.AddDays(2), Av_Modetider:=Av_Modetider, startint:=startint, slutint:=slutint, Koder_I_Nornetix:=DatasetPlanDays.Tables("Ugeplan").Rows(2)("Koder_I_Nornetix").ToString, Allemaxnavnid1:=Allemaxnavnid1, allenavn:=allenavn, plannr:=Plannr, Fremmode_kategori:=DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("Fremmode_kategori").ToString, ShowCodeAndPay:=ShowCodeAndPay)
                                Dim r3 = nr2onload(DatasetPlanDays.Tables("Ugeplan").Rows(3).Item("r" & DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("Nr")).ToString, 3, CInt(DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("InsertTime").ToString), ActionDate.AddDays(3), Av_Modetider:=Av_Modetider, startint:=startint, slutint:=slutint, Koder_I_Nornetix:=DatasetPlanDays.Tables("Ugeplan").Rows(3)("Koder_I_Nornetix").ToString, Allemaxnavnid1:=Allemaxnavnid1, allenavn:=allenavn, plannr:=Plannr, Fremmode_kategori:=DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("Fremmode_kategori").ToString, ShowCodeAndPay:=ShowCodeAndPay)
                                Dim r4 = nr2onload(DatasetPlanDays.Tables("Ugeplan").Rows(4).Item("r" & DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("Nr")).ToString, 4, CInt(DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("InsertTime").ToString), ActionDate.AddDays(4), Av_Modetider:=Av_Modetider, startint:=startint, slutint:=slutint, Koder_I_Nornetix:=DatasetPlanDays.Tables("Ugeplan").Rows(4)("Koder_I_Nornetix").ToString, Allemaxnavnid1:=Allemaxnavnid1, allenavn:=allenavn, plannr:=Plannr, Fremmode_kategori:=DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("Fremmode_kategori").ToString, ShowCodeAndPay:=ShowCodeAndPay)
                                Dim r5 = nr2onload(DatasetPlanDays.Tables("Ugeplan").Rows(5).Item("r" & DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("Nr")).ToString, 5, CInt(DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("InsertTime").ToString), ActionDate.AddDays(5), Av_Modetider:=Av_Modetider, startint:=startint, slutint:=slutint, Koder_I_Nornetix:=DatasetPlanDays.Tables("Ugeplan").Rows(5)("Koder_I_Nornetix").ToString, Allemaxnavnid1:=Allemaxnavnid1, allenavn:=allenavn, plannr:=Plannr, Fremmode_kategori:=DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("Fremmode_kategori").ToString, ShowCodeAndPay:=ShowCodeAndPay)
                                Dim r6 = nr2onload(DatasetPlanDays.Tables("Ugeplan").Rows(6).Item("r" & DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("Nr")).ToString, 6, CInt(DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("InsertTime").ToString), ActionDate.AddDays(6), Av_Modetider:=Av_Modetider, startint:=startint, slutint:=slutint, Koder_I_Nornetix:=DatasetPlanDays.Tables("Ugeplan").Rows(6)("Koder_I_Nornetix").ToString, Allemaxnavnid1:=Allemaxnavnid1, allenavn:=allenavn, plannr:=Plannr, Fremmode_kategori:=DatasetPlanTitleAdmin.Tables("Plan").Rows(x)("Fremmode_kategori").ToString, ShowCodeAndPay:=ShowCodeAndPay)
                                ' For each day, any listed user found as [UserID] in that day's
                                ' cell is dropped. For example, a Tuesday list -4-9- with [9] in
                                ' r1 becomes -4-.
                                i = 0
                                Do
                                    ' Trim and Split turn -4-9- into the entries 4 and 9. A list
                                    ' holding only the seed dash yields a single empty entry.
                                    Dim Ans() As String = strAnsatIdagsDato(i).Trim("-").Split("-")
                                    For j = 0 To Ans.Length - 1 Step 1
                                        If i = 0 Then
                                            If InStr(r0, "[" & Ans(j) & "]") > 0 Then
                                                strAnsatIdagsDato(i) = strAnsatIdagsDato(i).Replace("-" & Ans(j) & "-", "-")
                                            End If
                                        End If
                                        If i = 1 Then
                                            If InStr(r1, "[" & Ans(j) & "]") > 0 Then
                                                strAnsatIdagsDato(i) = strAnsatIdagsDato(i).Replace("-" & Ans(j) & "-", "-")
                                            End If
                                        End If
                                        If i = 2 Then
                                            If InStr(r2, "[" & Ans(j) & "]") > 0 Then
                                                strAnsatIdagsDato(i) = strAnsatIdagsDato(i).Replace("-" & Ans(j) & "-", "-")
                                            End If
                                        End If
                                        If i = 3 Then
                                            If InStr(r3, "[" & Ans(j) & "]") > 0 Then
                                                strAnsatIdagsDato(i) = strAnsatIdagsDato(i).Replace("-" & Ans(j) & "-", "-")
                                            End If
                                        End If
                                        If i = 4 Then
                                            If InStr(r4, "[" & Ans(j) & "]") > 0 Then
                                                strAnsatIdagsDato(i) = strAnsatIdagsDato(i).Replace("-" & Ans(j) & "-", "-")
                                            End If
                                        End If
                                        If i = 5 Then
                                            If InStr(r5, "[" & Ans(j) & "]") > 0 Then
                                                strAnsatIdagsDato(i) = strAnsatIdagsDato(i).Replace("-" & Ans(j) & "-", "-")
                                            End If
                                        End If
                                        If i = 6 Then
                                            If InStr(r6, "[" & Ans(j) & "]") > 0 Then
                                                strAnsatIdagsDato(i) = strAnsatIdagsDato(i).Replace("-" & Ans(j) & "-", "-")
                                            End If
                                        End If
                                    Next
                                    i = i + 1
                                Loop While i <= 6

                            End If
                        Next
                        ' Visible rows pass the same activity test and rendering as the
                        ' planner-only rows. Unlike those rows, each one then becomes an output
                        ' row of the web text.
                        For x = 0 To DatasetPlanTitle.Tables("Plan").Rows.Count - 1
                            If DatasetPlanTitle.Tables("Plan").Rows(x)("Funktions_Start").ToString = "" Then DatasetPlanTitle.Tables("Plan").Rows(x)("Funktions_Start") = "20000101"
                            If DatasetPlanTitle.Tables("Plan").Rows(x)("Funktions_Slut").ToString = "" Then DatasetPlanTitle.Tables("Plan").Rows(x)("Funktions_Slut") = "30000101"
                            If CDbl(DatasetPlanTitle.Tables("Plan").Rows(x)("Funktions_Start").ToString) <= FirstDayOfUge AndAlso CDbl(DatasetPlanTitle.Tables("Plan").Rows(x)("Funktions_Slut").ToString) >= FirstDayOfUge AndAlso DatasetPlanTitle.Tables("Plan").Rows(x)("Hent_Fra_Anden_Plan").ToString = "False" Then
                                Dim startint As String = DatasetPlanTitle.Tables("Plan").Rows(x)("Start_interval").ToString
                                Dim slutint As String = DatasetPlanTitle.Tables("Plan").Rows(x)("Slut_interval").ToString
                                Dim Av_Modetider As String = DatasetPlanTitle.Tables("Plan").Rows(x)("Modetid_avanceret").ToString
                                Dim ActionDate As DateTime = DatoHelper.datetodato(DatasetPlanDays.Tables("Ugeplan").Rows(0)("Dato").ToString, "")
                                If DatasetPlanTitle.Tables("Plan").Rows(x)("InsertTime").ToString = "" Then DatasetPlanTitle.Tables("Plan").Rows(x)("InsertTime") = 0

                                Dim r0 = nr2onload(DatasetPlanDays.Tables("Ugeplan").Rows(0).Item("r" & DatasetPlanTitle.Tables("Plan").Rows(x)("Nr")).ToString, 0, CInt(DatasetPlanTitle.Tables("Plan").Rows(x)("InsertTime").ToString), ActionDate, Av_Modetider:=Av_Modetider, startint:=startint, slutint:=slutint, Koder_I_Nornetix:=DatasetPlanDays.Tables("Ugeplan").Rows(0)("Koder_I_Nornetix").ToString, Allemaxnavnid1:=Allemaxnavnid1, allenavn:=allenavn, plannr:=Plannr, Fremmode_kategori:=DatasetPlanTitle.Tables("Plan").Rows(x)("Fremmode_kategori").ToString, ShowCodeAndPay:=ShowCodeAndPay)
                                Dim r1 = nr2onload(DatasetPlanDays.Tables("Ugeplan").Rows(1).Item("r" & DatasetPlanTitle.Tables("Plan").Rows(x)("Nr")).ToString, 1, CInt(DatasetPlanTitle.Tables("Plan").Rows(x)("InsertTime").ToString), ActionDate.AddDays(1), Av_Modetider:=Av_Modetider, startint:=startint, slutint:=slutint, Koder_I_Nornetix:=DatasetPlanDays.Tables("Ugeplan").Rows(1)("Koder_I_Nornetix").ToString, Allemaxnavnid1:=Allemaxnavnid1, allenavn:=allenavn, plannr:=Plannr, Fremmode_kategori:=DatasetPlanTitle.Tables("Plan").Rows(x)("Fremmode_kategori").ToString, ShowCodeAndPay:=ShowCodeAndPay)
                                Dim r2 = nr2onload(DatasetPlanDays.Tables("Ugeplan").Rows(2).Item("r" & DatasetPlanTitle.Tables("Plan").Rows(x)("Nr")).ToString, 2, CInt(DatasetPlanTitle.Tables("Plan").Rows(x)("InsertTime").ToString), ActionDate.AddDays(2), Av_Modetider:=Av_Modetider, startint:=startint, slutint:=slutint, Koder_I_Nornetix:=DatasetPlanDays.Tables("Ugeplan").Rows(2)("Koder_I_Nornetix").ToString, Allemaxnavnid1:=Allemaxnavnid1, allenavn:=allenavn, plannr:=Plannr, Fremmode_kategori:=DatasetPlanTitle.Tables("Plan").Rows(x)("Fremmode_kategori").ToString, ShowCodeAndPay:=ShowCodeAndPay)
                                Dim r3 = nr2onload(DatasetPlanDays.Tables("Ugeplan").Rows(3).Item("r" & DatasetPlanTitle.Tables("Plan").Rows(x)("Nr")).ToString, 3, CInt(DatasetPlanTitle.Tables("Plan").Rows(x)("InsertTime").ToString), ActionDate.AddDays(3), Av_Modetider:=Av_Modetider, startint:=startint, slutint:=slutint, Koder_I_Nornetix:=DatasetPlanDays.Tables("Ugeplan").Rows(3)("Koder_I_Nornetix").ToString, Allemaxnavnid1:=Allemaxnavnid1, allenavn:=allenavn, plannr:=Plannr, Fremmode_kategori:=DatasetPlanTitle.Tables("Plan").Rows(x)("Fremmode_kategori").ToString, ShowCodeAndPay:=ShowCodeAndPay)
                                Dim r4 = nr2onload(DatasetPlanDays.Tables("Ugeplan").Rows(4).Item("r" & DatasetPlanTitle.Tables("Plan").Rows(x)("Nr")).ToString, 4, CInt(DatasetPlanTitle.Tables("Plan").Rows(x)("InsertTime").ToString), ActionDate.AddDays(4), Av_Modetider:=Av_Modetider, startint:=startint, slutint:=slutint, Koder_I_Nornetix:=DatasetPlanDays.Tables("Ugeplan").Rows(4)("Koder_I_Nornetix").ToString, Allemaxnavnid1:=Allemaxnavnid1, allenavn:=allenavn, plannr:=Plannr, Fremmode_kategori:=DatasetPlanTitle.Tables("Plan").Rows(x)("Fremmode_kategori").ToString, ShowCodeAndPay:=ShowCodeAndPay)
                                Dim r5 = nr2onload(DatasetPlanDays.Tables("Ugeplan").Rows(5).Item("r" & DatasetPlanTitle.Tables("Plan").Rows(x)("Nr")).ToString, 5, CInt(DatasetPlanTitle.Tables("Plan").Rows(x)("InsertTime").ToString), ActionDate.AddDays(5), Av_Modetider:=Av_Modetider, startint:=startint, slutint:=slutint, Koder_I_Nornetix:=DatasetPlanDays.Tables("Ugeplan").Rows(5)("Koder_I_Nornetix").ToString, Allemaxnavnid1:=Allemaxnavnid1, allenavn:=allenavn, plannr:=Plannr, Fremmode_kategori:=DatasetPlanTitle.Tables("Plan").Rows(x)("Fremmode_kategori").ToString, ShowCodeAndPay:=ShowCodeAndPay)
                                Dim r6 = nr2onload(DatasetPlanDays.Tables("Ugeplan").Rows(6).Item("r" & DatasetPlanTitle.Tables("Plan").Rows(x)("Nr")).ToString, 6, CInt(DatasetPlanTitle.Tables("Plan").Rows(x)("InsertTime").ToString), ActionDate.AddDays(6), Av_Modetider:=Av_Modetider, startint:=startint, slutint:=slutint, Koder_I_Nornetix:=DatasetPlanDays.Tables("Ugeplan").Rows(6)("Koder_I_Nornetix").ToString, Allemaxnavnid1:=Allemaxnavnid1, allenavn:=allenavn, plannr:=Plannr, Fremmode_kategori:=DatasetPlanTitle.Tables("Plan").Rows(x)("Fremmode_kategori").ToString, ShowCodeAndPay:=ShowCodeAndPay)
                                i = 0
                                Do
                                    ' Chr(31) characters are stripped in memory from the day's
                                    ' stored codes. This happens before the code lookup below and
                                    ' before the codes are sent or queued. A failing assignment is
                                    ' ignored.
                                    Try
                                        DatasetPlanDays.Tables("Ugeplan").Rows(i)("Koder_I_Nornetix") = DatasetPlanDays.Tables("Ugeplan").Rows(i)("Koder_I_Nornetix").ToString.Replace(Chr(31), "")
                                    Catch ex As Exception

                                    End Try
                                    Dim Ans() As String = strAnsatIdagsDato(i).Trim("-").Split("-")
                                    For j = 0 To Ans.Length - 1 Step 1
                                        ' The empty check skips the blank entry that a list
                                        ' holding only the seed dash produces.
                                        If Ans(j) <> "" Then
                                            ' A listed user is dropped from the unplaced list
                                            ' whenever their code text for the day, from
                                            ' Hent_Brugers_koder_i_dag, is at most six characters
                                            ' longer than the UserID. With UserID 42 that cutoff
                                            ' is 8 characters. Otherwise the user is dropped only
                                            ' when this row's cell for the day holds [UserID].
                                            If CStr(Plan_funk.Hent_Brugers_koder_i_dag(Ans(j), DatasetPlanDays.Tables("Ugeplan").Rows(i)("Koder_I_Nornetix").ToString)).Length <= Ans(j).Length + 6 Then
                                                strAnsatIdagsDato(i) = strAnsatIdagsDato(i).Replace("-" & Ans(j) & "-", "-")
                                            Else
                                                If i = 0 Then
                                                    If InStr(r0, "[" & Ans(j) & "]") > 0 Then
                                                        strAnsatIdagsDato(i) = strAnsatIdagsDato(i).Replace("-" & Ans(j) & "-", "-")
                                                    End If
                                                End If
                                                If i = 1 Then
                                                    If InStr(r1, "[" & Ans(j) & "]") > 0 Then
                                                        strAnsatIdagsDato(i) = strAnsatIdagsDato(i).Replace("-" & Ans(j) & "-", "-")
                                                    End If
                                                End If
                                                If i = 2 Then
                                                    If InStr(r2, "[" & Ans(j) & "]") > 0 Then
                                                        strAnsatIdagsDato(i) = strAnsatIdagsDato(i).Replace("-" & Ans(j) & "-", "-")
                                                    End If
                                                End If
                                                If i = 3 Then
                                                    If InStr(r3, "[" & Ans(j) & "]") > 0 Then
                                                        strAnsatIdagsDato(i) = strAnsatIdagsDato(i).Replace("-" & Ans(j) & "-", "-")
                                                    End If
                                                End If
                                                If i = 4 Then
                                                    If InStr(r4, "[" & Ans(j) & "]") > 0 Then
                                                        strAnsatIdagsDato(i) = strAnsatIdagsDato(i).Replace("-" & Ans(j) & "-", "-")
                                                    End If
                                                End If
                                                If i = 5 Then
                                                    If InStr(r5, "[" & Ans(j) & "]") > 0 Then
                                                        strAnsatIdagsDato(i) = strAnsatIdagsDato(i).Replace("-" & Ans(j) & "-", "-")
                                                    End If
                                                End If
                                                If i = 6 Then
                                                    If InStr(r6, "[" & Ans(j) & "]") > 0 Then
                                                        strAnsatIdagsDato(i) = strAnsatIdagsDato(i).Replace("-" & Ans(j) & "-", "-")
                                                    End If
                                                End If

                                            End If
                                        End If
                                    Next
                                    i = i + 1
                                Loop While i <= 6
                                ' nr2brugerNew reduces each day cell and appends user records to
                                ' StrAnsatfunk for that day. Every visible row makes this call,
                                ' and nr2brugerNew skips a record that is already present, so a
                                ' user appears once per day.
                                Dim r0ID = nr2brugerNew(r0, 0, Allemaxnavnid1, allenavn, StrAnsatfunk, DatasetPlanTitle.Tables("Plan").Rows(x)("Fremmode_kategori").ToString)
                                Dim r1ID = nr2brugerNew(r1, 1, Allemaxnavnid1, allenavn, StrAnsatfunk, DatasetPlanTitle.Tables("Plan").Rows(x)("Fremmode_kategori").ToString)
                                Dim r2ID = nr2brugerNew(r2, 2, Allemaxnavnid1, allenavn, StrAnsatfunk, DatasetPlanTitle.Tables("Plan").Rows(x)("Fremmode_kategori").ToString)
                                Dim r3ID = nr2brugerNew(r3, 3, Allemaxnavnid1, allenavn, StrAnsatfunk, DatasetPlanTitle.Tables("Plan").Rows(x)("Fremmode_kategori").ToString)
                                Dim r4ID = nr2brugerNew(r4, 4, Allemaxnavnid1, allenavn, StrAnsatfunk, DatasetPlanTitle.Tables("Plan").Rows(x)("Fremmode_kategori").ToString)
                                Dim r5ID = nr2brugerNew(r5, 5, Allemaxnavnid1, allenavn, StrAnsatfunk, DatasetPlanTitle.Tables("Plan").Rows(x)("Fremmode_kategori").ToString)
                                Dim r6ID = nr2brugerNew(r6, 6, Allemaxnavnid1, allenavn, StrAnsatfunk, DatasetPlanTitle.Tables("Plan").Rows(x)("Fremmode_kategori").ToString)
                                ' Category 2 cells are sorted by ID. Every other category is
                                ' sorted by time only when SortCellByTime was requested; otherwise
                                ' the cells keep the order nr2brugerNew produced.
                                If DatasetPlanTitle.Tables("Plan").Rows(x)("Fremmode_kategori").ToString = "2" Then
                                    r0ID = Plan_funk.SorterCelle(r0ID, "ID", "")
                                    r1ID = Plan_funk.SorterCelle(r1ID, "ID", "")
                                    r2ID = Plan_funk.SorterCelle(r2ID, "ID", "")
                                    r3ID = Plan_funk.SorterCelle(r3ID, "ID", "")
                                    r4ID = Plan_funk.SorterCelle(r4ID, "ID", "")
                                    r5ID = Plan_funk.SorterCelle(r5ID, "ID", "")
                                    r6ID = Plan_funk.SorterCelle(r6ID, "ID", "")
                                End If
                                If DatasetPlanTitle.Tables("Plan").Rows(x)("Fremmode_kategori").ToString <> "2" Then
                                    If SortCellByTime Then
                                        r0ID = Plan_funk.SorterCelle(r0ID, "Tid", "")
                                        r1ID = Plan_funk.SorterCelle(r1ID, "Tid", "")
                                        r2ID = Plan_funk.SorterCelle(r2ID, "Tid", "")
                                        r3ID = Plan_funk.SorterCelle(r3ID, "Tid", "")
                                        r4ID = Plan_funk.SorterCelle(r4ID, "Tid", "")
                                        r5ID = Plan_funk.SorterCelle(r5ID, "Tid", "")
                                        r6ID = Plan_funk.SorterCelle(r6ID, "Tid", "")
                                    End If
                                End If
                                ' The row label is the row number Nr, with Syg added for category
                                ' 3 and Fravær for category 2; for example, Nr 5 in category 2
                                ' gives 5Fravær.
                                Dim RowLabelAddText As String = DatasetPlanTitle.Tables("Plan").Rows(x)("Nr").ToString

                                If DatasetPlanTitle.Tables("Plan").Rows(x)("Fremmode_kategori").ToString = "3" Then RowLabelAddText &= "Syg"
                                If DatasetPlanTitle.Tables("Plan").Rows(x)("Fremmode_kategori").ToString = "2" Then RowLabelAddText &= "Fravær"

                                ' Each output row is label;name;seven day cells. Semicolons are
                                ' removed from every field so a split on semicolons stays aligned.
                                ' Any Chr(159) inside the row is removed before one is appended as
                                ' the row terminator, and quotes are dropped before the row joins
                                ' the text.
                                Dim UgeplanRowMd5 As String = (RowLabelAddText & ";" & DatasetPlanTitle.Tables("Plan").Rows(x)("Navn").ToString.Replace(";", "") & ";" & r0ID.Replace(";", "") & ";" & r1ID.Replace(";", "") & ";" & r2ID.Replace(";", "") & ";" & r3ID.Replace(";", "") & ";" & r4ID.Replace(";", "") & ";" & r5ID.Replace(";", "") & ";" & r6ID.Replace(";", ""))
                                UgeplanRowMd5 = UgeplanRowMd5.Replace(Chr(159), "") & Chr(159)
                                UgeplanHTMLmd5 &= UgeplanRowMd5.Replace("""", "").Replace("'", "")
                            End If
                        Next
                        ' The unplaced list starts as a pseudo-row with id 0 and the name Ikke
                        ' tildelt funktion. It then gets one semicolon-ended field per day,
                        ' listing each remaining user as [UserID] on its own line.
                        Dim UserAnsatList As String = "0;" & "Ikke tildelt funktion" & ";"
                        i = 0
                        Do
                            Dim Ans() As String = strAnsatIdagsDato(i).Trim("-").Split("-")
                            ' x is reused here as the entry index. The user table loop above has
                            ' finished, so its value is no longer needed.
                            For x = 0 To Ans.Length - 1 Step 1
                                If Ans(x) <> "" Then
                                    UserAnsatList &= "[" + Ans(x) + "]" & vbCrLf
                                End If
                                Try
                                    ' When no visible row filled a day's records, nr2brugerNew is
                                    ' called on a one-token cell so that StrAnsatfunk for that day
                                    ' still gets records. The returned text is discarded and
                                    ' errors are ignored.
                                    If StrAnsatfunk(i) = "" Then Call nr2brugerNew("[" & Ans(x) & "],", i, Allemaxnavnid1, allenavn, StrAnsatfunk, 0)
                                Catch ex As Exception

                                End Try

                            Next
                            UserAnsatList &= ";"
                            i = i + 1
                        Loop While i <= 6
                        ' Both texts get the unplaced list in place of the placeholder. The header
                        ' therefore reads week number, semicolon, status, Ÿ, the list, and Ÿ
                        ' before the rows.
                        UgeplanHTMLmd5 = UgeplanHTMLmd5.Replace("##**##**##", UserAnsatList)
                        UgeplanHTMLKoderMD5 = UgeplanHTMLKoderMD5.Replace("##**##**##", UserAnsatList)

                        ' The client is built inside the Try, so a failure to construct it also
                        ' reaches the queue branch. CloseClient in Finally then receives Nothing.
                        Dim server As Gem_arbejdsplanSoapClient = Nothing
                        Try
                            If UgeplanHTMLmd5 <> "" Then
                                Dim ConTimeout As Integer = 14
                                ' This sets the process-wide ServicePointManager before each send,
                                ' so TLS 1.2 applies to every later connection the program opens
                                ' that way.
                                System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
                                server = New Gem_arbejdsplanSoapClient
                                ' The call waits 14 seconds, or only 2 when WebservicesConnection
                                ' is False, so an unreachable service costs little time before the
                                ' week is queued.
                                If ParameterGrouddata.WebservicesConnection = False Then ConTimeout = 2
                                server.InnerChannel.OperationTimeout = New TimeSpan(0, 0, ConTimeout)
                                ' Chr(0) characters are removed before the text is either sent or
                                ' queued.
                                UgeplanHTMLmd5 = UgeplanHTMLmd5.Replace(Chr(0), "")
                                ' The sent text has the outer Chr(159) trimmed and Chr(31) turned
                                ' into spaces. The installation key is the first three characters
                                ' of Ln, an underscore and Lnogle, so Ln needs at least three
                                ' characters. An OK answer deletes any queued copy of this week by
                                ' passing add False.
                                If server.Gem_arbjdsplanerWithIdNew3(Ln.Substring(0, 3) & "_" & Lnogle, FirstDayOfUge, DatoHelper.Id2Plan(Plannr), UgeplanHTMLmd5.Trim(Chr(159)).Replace(Chr(31), " "), DatasetPlanDays.Tables("Ugeplan").Rows(0)("Koder_I_Nornetix").ToString, DatasetPlanDays.Tables("Ugeplan").Rows(1)("Koder_I_Nornetix").ToString, DatasetPlanDays.Tables("Ugeplan").Rows(2)("Koder_I_Nornetix").ToString, DatasetPlanDays.Tables("Ugeplan").Rows(3)("Koder_I_Nornetix").ToString, DatasetPlanDays.Tables("Ugeplan").Rows(4)("Koder_I_Nornetix").ToString, DatasetPlanDays.Tables("Ugeplan").Rows(5)("Koder_I_Nornetix").ToString, DatasetPlanDays.Tables("Ugeplan").Rows(6)("Koder_I_Nornetix").ToString, Plannr, StrAnsatfunk(0), StrAnsatfunk(1), StrAnsatfunk(2), StrAnsatfunk(3), StrAnsatfunk(4), StrAnsatfunk(5), StrAnsatfunk(6)) = "OK" Then
                                    Call Planer_udgive_vent_new(Ln.Substring(0, 3) & "_" & Lnogle, FirstDayOfUge, DatoHelper.Id2Plan(Plannr), UgeplanHTMLmd5, DatasetPlanDays.Tables("Ugeplan").Rows(0)("Koder_I_Nornetix").ToString, DatasetPlanDays.Tables("Ugeplan").Rows(1)("Koder_I_Nornetix").ToString, DatasetPlanDays.Tables("Ugeplan").Rows(2)("Koder_I_Nornetix").ToString, DatasetPlanDays.Tables("Ugeplan").Rows(3)("Koder_I_Nornetix").ToString, DatasetPlanDays.Tables("Ugeplan").Rows(4)("Koder_I_Nornetix").ToString, DatasetPlanDays.Tables("Ugeplan").Rows(5)("Koder_I_Nornetix").ToString, DatasetPlanDays.Tables("Ugeplan").Rows(6)("Koder_I_Nornetix").ToString, False, Plannr, StrAnsatfunk)
                                Else
                                    ' Any answer other than OK queues the week in Ugeplan_web_new
                                    ' with add True. The queued text is the text before the
                                    ' Chr(159) trim and Chr(31) replacement applied to the sent
                                    ' argument.
                                    Call Planer_udgive_vent_new(Ln.Substring(0, 3) & "_" & Lnogle, FirstDayOfUge, DatoHelper.Id2Plan(Plannr), UgeplanHTMLmd5, DatasetPlanDays.Tables("Ugeplan").Rows(0)("Koder_I_Nornetix").ToString, DatasetPlanDays.Tables("Ugeplan").Rows(1)("Koder_I_Nornetix").ToString, DatasetPlanDays.Tables("Ugeplan").Rows(2)("Koder_I_Nornetix").ToString, DatasetPlanDays.Tables("Ugeplan").Rows(3)("Koder_I_Nornetix").ToString, DatasetPlanDays.Tables("Ugeplan").Rows(4)("Koder_I_Nornetix").ToString, DatasetPlanDays.Tables("Ugeplan").Rows(5)("Koder_I_Nornetix").ToString, DatasetPlanDays.Tables("Ugeplan").Rows(6)("Koder_I_Nornetix").ToString, True, Plannr, StrAnsatfunk)
                                End If
                            End If
                        Catch ex As Exception
                            ' An exception during the send takes the same path as a refusal, so
                            ' the week is queued for transfere_lost_plans_to_web_new.
                            Call Planer_udgive_vent_new(Ln.Substring(0, 3) & "_" & Lnogle, FirstDayOfUge, DatoHelper.Id2Plan(Plannr), UgeplanHTMLmd5, DatasetPlanDays.Tables("Ugeplan").Rows(0)("Koder_I_Nornetix").ToString, DatasetPlanDays.Tables("Ugeplan").Rows(1)("Koder_I_Nornetix").ToString, DatasetPlanDays.Tables("Ugeplan").Rows(2)("Koder_I_Nornetix").ToString, DatasetPlanDays.Tables("Ugeplan").Rows(3)("Koder_I_Nornetix").ToString, DatasetPlanDays.Tables("Ugeplan").Rows(4)("Koder_I_Nornetix").ToString, DatasetPlanDays.Tables("Ugeplan").Rows(5)("Koder_I_Nornetix").ToString, DatasetPlanDays.Tables("Ugeplan").Rows(6)("Koder_I_Nornetix").ToString, True, Plannr, StrAnsatfunk)
                        Finally
                            CloseClient(server)
                        End Try
                    End If
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Prepares one day cell after RemoveTimeInText. Each [UserID] token of a user whose two flags
    ''' for day dag are both 0 is removed, and tokens of users counted that day stay. svar is a
    ''' scratch copy from which every token seen is removed, so the scan stops once no bracket is
    ''' left. Example: a cell holding [5] and [9], where user 5 has flags 0 and 0 and user 9 has 1
    ''' and 0, keeps only [9].
    ''' </summary>
    Function nr2onload(ByVal dat As String, ByVal dag As Integer, InsertTime As Integer, Date_ As DateTime, Av_Modetider As String, startint As String, slutint As String, Koder_I_Nornetix As String, Allemaxnavnid1 As Integer, allenavn(,,) As String, plannr As String, Fremmode_kategori As String, ShowCodeAndPay As Boolean)
        dat = Plan_funk.RemoveTimeInText(dat, ShowCodeAndPay)
        Dim x As Integer = 0
        Dim svar As String = dat

        ' The scan walks users in allenavn order and reads only slots below Allemaxnavnid1, so
        ' slots beyond the loaded user count are never read.
        While x < Allemaxnavnid1
            If InStr(dat, "[" & allenavn(x, 0, 0) & "]") > 0 Then
                svar = svar.Replace("[" + allenavn(x, 0, 0) + "]", "")
                If allenavn(x, 2 + dag, 0) = "0" AndAlso allenavn(x, 2 + dag, 1) = "0" Then
                    dat = dat.Replace("[" + allenavn(x, 0, 0) + "]", "")
                End If
                ' The early exit saves walking the remaining users once every token in the cell
                ' has been accounted for. Tokens of users not in allenavn keep the scan going to
                ' the end.
                If InStr(svar, "[") = 0 Then
                    Exit While
                End If
            End If
            x += 1
        End While
        ' Only a positive InsertTime runs TjekForInsertTimeValues with the day's codes, date and
        ' interval settings. With 0 the cleaned cell is returned as is.
        If InsertTime > 0 Then
            dat = Plan_funk.TjekForInsertTimeValues(0, dat, InsertTime, Koder_I_Nornetix, Date_, Av_Modetider, startint, slutint, plannr, Fremmode_kategori, False, ShowCodeAndPay)
        End If
        Return dat
    End Function
    ''' <summary>
    ''' Turns a cell's [UserID] tokens into user ids for day dag. A user counted that day has the
    ''' token replaced by its id and, when ID(dag) already holds a string, its record appended. Any
    ''' other user's token is removed, or becomes [] for category 2. The scan stops once the cell
    ''' has no bracket left.
    ''' </summary>
    Function nr2bruger(ByVal dat As String, ByVal dag As String, Allemaxnavnid1 As Integer, allenavn(,,) As String, ByRef ID() As String, Optional Fremmode_kategori As String = "0")
        Dim x As Integer = 0
        Dim dat2 As String = ""
        ' For category 2, only the comma-separated parts that contain a bracket are kept before
        ' the scan. The last comma is cut off so the join leaves no empty trailing part.
        If Fremmode_kategori = "2" Then
            Dim Ansatmedfrav() = dat.Split(",")
            For i = 0 To Ansatmedfrav.Count - 1 Step 1
                If InStr(Ansatmedfrav(i), "[") > 0 Then
                    dat2 &= Ansatmedfrav(i) & ","
                End If
            Next
            If dat2.Length > 0 Then dat2 = dat2.Substring(0, dat2.Length - 1)
            dat = dat2
        End If

        While x < Allemaxnavnid1
            If allenavn(x, 2 + dag, 0) = 1 OrElse allenavn(x, 2 + dag, 1) = 1 Then
                dat = dat.Replace("[" & allenavn(x, 0, 0) & "]", allenavn(x, 1, 0))
                ' A record is appended only when ID(dag) already holds a string. A slot that is
                ' still Nothing never starts a list here.
                If ID(dag) IsNot Nothing Then

                    ID(dag) &= allenavn(x, 0, 0) & Chr(159) & allenavn(x, 1, 0) & Chr(159) & allenavn(x, 11, 0) & Chr(159) & allenavn(x, 12, 0) & Chr(159) & allenavn(x, 13, 0) & Chr(158)
                End If
            Else
                If Fremmode_kategori <> "2" Then

                    dat = dat.Replace("[" & allenavn(x, 0, 0) & "]", "")
                Else
                    ' Category 2 keeps an empty [] in place of a user not counted that day. The
                    ' part stays marked, so the filter after the scan can drop it.
                    dat = dat.Replace("[" & allenavn(x, 0, 0) & "]", "[]")

                End If
            End If
            x += 1
            ' The bracket test runs after x is advanced. The scan therefore ends as soon as the
            ' last token has been replaced or removed.
            If InStr(dat, "[") = 0 Then
                Exit While
            End If
        End While
        ' After the scan, category 2 keeps only parts without a bracket. Parts with replaced ids
        ' survive, and parts marked [] for users not counted that day drop out.
        If Fremmode_kategori = "2" Then
            dat2 = ""
            Dim Ansatmedfrav() = dat.Split(",")
            For i = 0 To Ansatmedfrav.Count - 1 Step 1
                If InStr(Ansatmedfrav(i), "[") = 0 Then
                    dat2 &= Ansatmedfrav(i) & ","
                End If
            Next
            If dat2.Length > 0 Then dat2 = dat2.Substring(0, dat2.Length - 1)
            dat = dat2
        End If
        ' Category -1 keeps the commas. Every other category turns them into line breaks, giving
        ' one entry per line.
        If Fremmode_kategori <> "-1" Then
            dat = dat.Replace(",", vbCrLf)
        End If

        Return dat
    End Function
    ''' <summary>
    ''' Reduces a day cell and collects the user records for day dag into ID(dag), which the caller
    ''' passes as StrAnsatfunk. Unlike nr2bruger, tokens of users counted that day stay as [UserID]
    ''' in the returned text. Only other users' tokens are removed, or become [] for category 2.
    ''' Records are added for every counted user the scan reaches, whether or not that user appears
    ''' in the cell.
    ''' </summary>
    Function nr2brugerNew(ByVal dat As String, ByVal dag As String, Allemaxnavnid1 As Integer, allenavn(,,) As String, ByRef ID() As String, Optional Fremmode_kategori As String = "0")
        Dim x As Integer = 0
        Dim dat2 As String = ""
        ' For category 2, the listed absence words are first uppercased and every remaining ASCII
        ' lowercase letter becomes a space, the same rule as RemoveText. Then only the
        ' comma-separated parts holding a bracket are kept.
        If Fremmode_kategori = "2" Then
            Dim FravarReplace() As String = "Kursus|*|/|bf|afsp|fri|sovedag|sh-dag|møde|Tj.fri iht overenskomst|Ferie|vet|tj.frihed u - løn|tj.frihed m - løn|seniortimer|fædreorlov|Delvis fravær|kursus m - løn|fri sh - dag".Split("|")
            For i = 0 To FravarReplace.Length - 1 Step 1
                ' Replace is case sensitive, so only an all-lowercase occurrence is matched. For
                ' example, ferie becomes FERIE and survives, while Ferie keeps its F and its other
                ' letters turn into spaces.
                dat = dat.Replace(FravarReplace(i).ToLower, FravarReplace(i).ToUpper)
            Next
            ' The pattern covers only a to z, so æ, ø and å are left in place.
            dat = System.Text.RegularExpressions.Regex.Replace(dat, "[a-z]", " ") ' Fjerner alle små bogstaver
            Dim Ansatmedfrav() = dat.Split(",")
            For i = 0 To Ansatmedfrav.Count - 1 Step 1
                If InStr(Ansatmedfrav(i), "[") > 0 Then
                    dat2 &= Ansatmedfrav(i) & ","
                End If
            Next
            If dat2.Length > 0 Then dat2 = dat2.Substring(0, dat2.Length - 1)
            dat = dat2
        End If

        While x < Allemaxnavnid1
            If allenavn(x, 2 + dag, 0) = 1 OrElse allenavn(x, 2 + dag, 1) = 1 Then
                ' The UserID is converted to Double here, so a UserID that is not numeric raises
                ' an exception. That exception leaves nr2brugerNew.
                Dim FullName As Double = allenavn(x, 0, 0)
                ' The record list is searched for ž, the UserID and Ÿ. On a Windows-1252 system
                ' these are Chr(158) and Chr(159), the record end and field separator. Prefixing
                ' the list with ž lets the first record match as well. A UserID is thus found only
                ' as the first field of a record, and a user already listed is not appended again.
                If InStr("ž" & ID(dag), "ž" & allenavn(x, 0, 0) & "Ÿ") = 0 Then
                    ID(dag) &= allenavn(x, 0, 0) & Chr(159) & allenavn(x, 1, 0) & Chr(159) & allenavn(x, 11, 0) & Chr(159) & allenavn(x, 12, 0) & Chr(159) & allenavn(x, 13, 0) & Chr(158)
                End If
                ' Chr(31) in the appended names or phones becomes a space, the same replacement
                ' the sent text gets.
                ID(dag) = ID(dag).Replace(Chr(31), " ")
            Else
                If Fremmode_kategori <> "2" Then

                    ' Tokens are removed only for users not counted that day, so the cell loses
                    ' them while counted users keep their tokens.
                    dat = dat.Replace("[" & allenavn(x, 0, 0) & "]", "")
                Else
                    dat = dat.Replace("[" & allenavn(x, 0, 0) & "]", "[]")

                End If
            End If
            x += 1
            ' The scan ends early only when the cell holds no bracket at all. A cell that still
            ' holds a counted user's token therefore walks every user, and each counted user gets
            ' a record.
            If InStr(dat, "[") = 0 Then
                Exit While
            End If
        End While
        ' After the scan, category 2 keeps only the parts that still contain a bracket. These
        ' include the remaining [UserID] tokens as well as the [] markers.
        If Fremmode_kategori = "2" Then
            dat2 = ""
            Dim Ansatmedfrav() = dat.Split(",")
            For i = 0 To Ansatmedfrav.Count - 1 Step 1
                If InStr(Ansatmedfrav(i), "[") Then
                    dat2 &= Ansatmedfrav(i) & ","
                End If
            Next
            If dat2.Length > 0 Then dat2 = dat2.Substring(0, dat2.Length - 1)
            dat = dat2
        End If
        ' As in nr2bruger, every category but -1 turns the commas into line breaks.
        If Fremmode_kategori <> "-1" Then
            dat = dat.Replace(",", vbCrLf)
        End If
        Return dat
    End Function
    ''' <summary>
    ''' Cleans a grid text by category. Category 2 uppercases the listed absence words and turns
    ''' every other ASCII lowercase letter into a space; category 3 only blanks lowercase letters.
    ''' Other categories return the text unchanged. Blanking keeps the length, so category 3 turns
    ''' Syg 8-16 into S followed by three spaces and 8-16.
    ''' </summary>
    Private Function RemoveText(Fremmodekat As String, Text As String)
        Dim Svar As String = Text
        If Fremmodekat = "2" Then
            Dim FravarReplace() As String = "Kursus|*|/|bf|afsp|fri|sovedag|sh-dag|møde|Tj.fri iht overenskomst|Ferie|vet|tj.frihed u - løn|tj.frihed m - løn|seniortimer|fædreorlov|Delvis fravær|kursus m - løn|fri sh - dag".Split("|")
            For i = 0 To FravarReplace.Length - 1 Step 1
                Text = Text.Replace(FravarReplace(i).ToLower, FravarReplace(i).ToUpper)
            Next
            Svar = System.Text.RegularExpressions.Regex.Replace(Text, "[a-z]", " ") ' Fjerner alle små bogstaver
        End If
        If Fremmodekat = "3" Then
            Svar = System.Text.RegularExpressions.Regex.Replace(Text, "[a-z]", " ") ' Fjerner alle små bogstaver
        End If
        Return Svar
    End Function
    ''' <summary>
    ''' Builds a week text from an overview grid laid out in blocks of three rows per plan. Each
    ''' block writes the plan id, taken from the first row's header Tag through Id1toID, followed by
    ''' seven day fields from columns Col to Col + 6. Each day field holds the three rows' values,
    ''' each on its own line.
    ''' </summary>
    Public Function SkrivUgeHtml_NewOversigt(Dat As Integer, DGV As DataGridView, Col As Integer)
        Dim UgeplanHTMLmd5 As String = DatoHelper.Date2Weeknumber(DatoHelper.datetodato(Dat, "")) & ";"
        ' The status field is fixed to Godkendt here, and no unplaced-user list is added.
        UgeplanHTMLmd5 &= "Godkendt" & ";"
        ' The row count must be a multiple of three. With 6 rows, blocks start at rows 0 and 3;
        ' with 7 rows, the third block starts at row 6 and reading row 7 throws.
        For i = 0 To DGV.Rows.Count - 1 Step 3
            UgeplanHTMLmd5 += DatoHelper.Id1toID(DGV.Rows(i).HeaderCell.Tag, "") & ";"
            For x = Col To Col + 6 Step 1
                For zz = 0 To 2 Step 1
                    ' An empty cell is set to an empty string in the grid itself, so the grid is
                    ' changed as a side effect of building the text.
                    If DGV.Rows(i + zz).Cells(x).Value Is Nothing Then
                        DGV.Rows(i + zz).Cells(x).Value = ""
                    End If
                    UgeplanHTMLmd5 += DGV.Rows(i + zz).Cells(x).Value.ToString & vbCrLf
                Next
                UgeplanHTMLmd5 += ";"
            Next
        Next
        Return UgeplanHTMLmd5
    End Function

    ''' <summary>
    ''' Builds the week text from the open Plan_new form rather than from the database. Each row
    ''' whose KunPlanlagger is False gives one line: the label cell and the seven day texts from
    ''' DataGridView1, plus the matching code texts from DataGridView2. With SaveToPlanRelease False
    ''' it stores both texts on the week's Ugeplan row, tries to send them and returns g. With True
    ''' it stores nothing and returns the two texts joined by Chr(255).
    ''' </summary>
    Function SkrivUgeHtml_New(Optional Symboler(,) As String = Nothing, Optional SaveToPlanRelease As Boolean = False)
        Dim UgeplanHTMLmd5 As String = DatoHelper.Date2Weeknumber(DatoHelper.datetodato(Plan_new.Ugedato, "")) & ";"
        Dim a As Integer = 0
        Dim y0 As String = ""
        Dim y1 As String = ""
        Dim y2 As String = ""
        Dim y3 As String = ""
        Dim y4 As String = ""
        Dim y5 As String = ""
        Dim y6 As String = ""
        Dim y7 As String = ""
        Dim UgeplanHTMLKoderMD5 As String = DatoHelper.Date2Weeknumber(DatoHelper.datetodato(Plan_new.Ugedato, "")) & ";"
        ' A green TextBox4 marks the week as approved and writes Godkendt as status; otherwise the
        ' status field is empty. The placeholder is later replaced with an empty string, so no
        ' unplaced-user list is written here.
        If Plan_new.TextBox4.BackColor = Color.Green Then
            UgeplanHTMLKoderMD5 &= "Godkendt;" & "##**##**##"
            UgeplanHTMLmd5 &= "Godkendt;" & "##**##**##"
        Else
            UgeplanHTMLKoderMD5 &= ";##**##**##"
            UgeplanHTMLmd5 &= ";##**##**##"
        End If

        Dim y0Code As String = ""
        Dim y1Code As String = ""
        Dim y2code As String = ""
        Dim y3code As String = ""
        Dim y4code As String = ""
        Dim y5code As String = ""
        Dim y6code As String = ""
        Dim y7code As String = ""

        Try
            While a < Plan_new.Maxgridrow  ' Gennemløber alle koloner med teksten fra skærmen 
                ' Only rows whose KunPlanlagger is False are written. The day and code values are
                ' cleared for each row, so an empty cell does not carry over the previous row's
                ' text.
                If Plan_new.DGV1ST(a).KunPlanlagger.ToString = "False" Then
                    y1 = ""
                    y2 = ""
                    y3 = ""
                    y4 = ""
                    y5 = ""
                    y6 = ""
                    y7 = ""
                    y0Code = ""
                    y1Code = ""
                    y2code = ""
                    y3code = ""
                    y4code = ""
                    y5code = ""
                    y6code = ""
                    y7code = ""
                    ' Semicolons in cell values become commas, because the semicolon separates the
                    ' fields of the output row.
                    If Plan_new.DataGridView1.Rows(a).Cells(0).Value IsNot Nothing Then
                        y0 = Plan_new.DataGridView1.Rows(a).Cells(0).Value.ToString.Replace(";", ",")
                    Else
                        y0 = ""
                    End If
                    Try
                        If Plan_new.DataGridView2.Rows.Count > a AndAlso Plan_new.DataGridView2.Rows(a).Cells(0).Value IsNot Nothing Then
                            y0Code = Plan_new.DataGridView2.Rows(a).Cells(0).Value.ToString.Replace(";", ",")
                        End If
                    Catch ex As Exception

                    End Try
                    ' Day texts sit in DataGridView1 columns 1, 3 and so on up to 13. Their codes
                    ' sit in DataGridView2 columns 1 to 7. The Try around each code cell allows a
                    ' second grid with fewer rows or columns, leaving that code empty.
                    If Plan_new.DataGridView1.Rows(a).Cells(1).Value IsNot Nothing Then
                        y1 = RemoveText(Plan_new.DGV1ST(a).Fremmode_kategori, Plan_new.DataGridView1.Rows(a).Cells(1).Value.ToString.Replace(";", ","))
                        ' After category cleaning, %% is shown as Lukket. When Symboler is given,
                        ' markers for this row and column are added by IndsaetSymboler, which
                        ' receives Symboler at the same row and column.
                        y1 = y1.Replace("%%", "Lukket")
                        If Symboler IsNot Nothing Then
                            Dim tekst As String = ""
                            tekst = IndsaetSymboler(y1, Plan_new.Sogtext(a, 1), a, 1, Symboler(a, 1))
                            y1 = tekst
                        End If
                    End If
                    Try
                        If Plan_new.DataGridView2.Rows.Count > a AndAlso Plan_new.DataGridView2.Rows(a).Cells(1).Value IsNot Nothing Then
                            y1Code = RemoveText(Plan_new.DGV1ST(a).Fremmode_kategori, Plan_new.DataGridView2.Rows(a).Cells(1).Value.ToString.Replace(";", ","))
                        End If
                    Catch ex As Exception

                    End Try

                    If Plan_new.DataGridView1.Rows(a).Cells(3).Value IsNot Nothing Then
                        y2 = RemoveText(Plan_new.DGV1ST(a).Fremmode_kategori, Plan_new.DataGridView1.Rows(a).Cells(3).Value.ToString.Replace(";", ","))
                        y2 = y2.Replace("%%", "Lukket")
                        If Symboler IsNot Nothing Then
                            Dim tekst2 As String = ""
                            tekst2 = IndsaetSymboler(y2, Plan_new.Sogtext(a, 3), a, 3, Symboler(a, 3))
                            y2 = tekst2
                        End If
                    End If
                    Try
                        If Plan_new.DataGridView2.Rows.Count > a AndAlso Plan_new.DataGridView2.Rows(a).Cells(2).Value IsNot Nothing Then
                            y2code = RemoveText(Plan_new.DGV1ST(a).Fremmode_kategori, Plan_new.DataGridView2.Rows(a).Cells(2).Value.ToString.Replace(";", ","))
                        End If
                    Catch ex As Exception

                    End Try
                    If Plan_new.DataGridView1.Rows(a).Cells(5).Value IsNot Nothing Then
                        y3 = RemoveText(Plan_new.DGV1ST(a).Fremmode_kategori, Plan_new.DataGridView1.Rows(a).Cells(5).Value.ToString.Replace(";", ","))
                        y3 = y3.Replace("%%", "Lukket")
                        If Symboler IsNot Nothing Then
                            Dim tekst3 As String = ""
                            tekst3 = IndsaetSymboler(y3, Plan_new.Sogtext(a, 5), a, 5, Symboler(a, 5))
                            y3 = tekst3
                        End If

                    End If
                    Try
                        If Plan_new.DataGridView2.Rows.Count > a AndAlso Plan_new.DataGridView2.Rows(a).Cells(3).Value IsNot Nothing Then
                            y3code = RemoveText(Plan_new.DGV1ST(a).Fremmode_kategori, Plan_new.DataGridView2.Rows(a).Cells(3).Value.ToString.Replace(";", ","))
                        End If
                    Catch ex As Exception

                    End Try
                    If Plan_new.DataGridView1.Rows(a).Cells(7).Value IsNot Nothing Then
                        y4 = RemoveText(Plan_new.DGV1ST(a).Fremmode_kategori, Plan_new.DataGridView1.Rows(a).Cells(7).Value.ToString.Replace(";", ","))
                        y4 = y4.Replace("%%", "Lukket")
                        If Symboler IsNot Nothing Then
                            Dim tekst4 As String = ""
                            tekst4 = IndsaetSymboler(y4, Plan_new.Sogtext(a, 7), a, 7, Symboler(a, 7))
                            y4 = tekst4
                        End If
                    End If
                    Try
                        If Plan_new.DataGridView2.Rows.Count > a AndAlso Plan_new.DataGridView2.Rows(a).Cells(4).Value IsNot Nothing Then
                            y4code = RemoveText(Plan_new.DGV1ST(a).Fremmode_kategori, Plan_new.DataGridView2.Rows(a).Cells(4).Value.ToString.Replace(";", ","))
                        End If
                    Catch ex As Exception

                    End Try
                    If Plan_new.DataGridView1.Rows(a).Cells(9).Value IsNot Nothing Then
                        y5 = RemoveText(Plan_new.DGV1ST(a).Fremmode_kategori, Plan_new.DataGridView1.Rows(a).Cells(9).Value.ToString.Replace(";", ","))
                        y5 = y5.Replace("%%", "Lukket")
                        If Symboler IsNot Nothing Then
                            Dim tekst5 As String = ""
                            tekst5 = IndsaetSymboler(y5, Plan_new.Sogtext(a, 9), a, 9, Symboler(a, 9))
                            y5 = tekst5
                        End If

                    End If
                    Try
                        If Plan_new.DataGridView2.Rows.Count > a AndAlso Plan_new.DataGridView2.Rows(a).Cells(5).Value IsNot Nothing Then
                            y5code = RemoveText(Plan_new.DGV1ST(a).Fremmode_kategori, Plan_new.DataGridView2.Rows(a).Cells(5).Value.ToString.Replace(";", ","))
                        End If
                    Catch ex As Exception

                    End Try
                    If Plan_new.DataGridView1.Rows(a).Cells(11).Value IsNot Nothing Then
                        y6 = RemoveText(Plan_new.DGV1ST(a).Fremmode_kategori, Plan_new.DataGridView1.Rows(a).Cells(11).Value.ToString.Replace(";", ","))
                        y6 = y6.Replace("%%", "Lukket")
                        If Symboler IsNot Nothing Then
                            Dim tekst6 As String = ""
                            tekst6 = IndsaetSymboler(y6, Plan_new.Sogtext(a, 11), a, 11, Symboler(a, 11))
                            y6 = tekst6
                        End If

                    End If
                    Try
                        If Plan_new.DataGridView2.Rows.Count > a AndAlso Plan_new.DataGridView2.Rows.Count >= a AndAlso Plan_new.DataGridView2.Rows(a).Cells(6).Value IsNot Nothing Then
                            y6code = RemoveText(Plan_new.DGV1ST(a).Fremmode_kategori, Plan_new.DataGridView2.Rows(a).Cells(6).Value.ToString.Replace(";", ","))
                        End If
                    Catch ex As Exception

                    End Try

                    If Plan_new.DataGridView1.Rows(a).Cells(13).Value IsNot Nothing Then
                        y7 = RemoveText(Plan_new.DGV1ST(a).Fremmode_kategori, Plan_new.DataGridView1.Rows(a).Cells(13).Value.ToString.Replace(";", ","))
                        y7 = y7.Replace("%%", "Lukket")
                        If Symboler IsNot Nothing Then
                            Dim tekst7 As String = ""
                            tekst7 = IndsaetSymboler(y7, Plan_new.Sogtext(a, 13), a, 13, Symboler(a, 13))
                            y7 = tekst7
                        End If
                    End If
                    Try
                        ' If the cell value is Nothing, ToString throws inside this Try, which
                        ' leaves y7code empty. The result matches the other code cells.
                        If Plan_new.DataGridView2.Rows.Count > a AndAlso Plan_new.DataGridView2.Rows(a).Cells(7).Value.ToString IsNot Nothing Then
                            y7code = RemoveText(Plan_new.DGV1ST(a).Fremmode_kategori, Plan_new.DataGridView2.Rows(a).Cells(7).Value.ToString.Replace(";", ","))
                        End If
                    Catch ex As Exception

                    End Try
                    ' Each row adds eight semicolon-terminated fields to each text, so the text
                    ' and the code text keep the same row layout.
                    UgeplanHTMLmd5 &= y0 & ";" & y1 & ";" & y2 & ";" & y3 & ";" & y4 & ";" & y5 & ";" & y6 & ";" & y7 & ";"
                    UgeplanHTMLKoderMD5 &= y0Code & ";" & y1Code & ";" & y2code & ";" & y3code & ";" & y4code & ";" & y5code & ";" & y6code & ";" & y7code & ";"
                End If
                a += 1
            End While
            ' Both placeholders become empty strings, so the header is just the week number and
            ' the status.
            Dim Brugernavn0 As String = ""
            Dim Brugeranvn1 As String = ""
            UgeplanHTMLmd5 = UgeplanHTMLmd5.Replace("##**##**##", Brugernavn0)
            UgeplanHTMLKoderMD5 = UgeplanHTMLKoderMD5.Replace("##**##**##", Brugeranvn1)

        Catch ex As Exception
            ' On any error both texts become empty. With SaveToPlanRelease False, nothing is then
            ' stored or sent.
            UgeplanHTMLmd5 = ""
            UgeplanHTMLKoderMD5 = ""
        End Try
        If SaveToPlanRelease = False Then
            Dim Dataset As New DataSet
            Dim Dataadap As SqlClient.SqlDataAdapter
            Dim SQLArray() As Object
            ' An empty text, as left by the error handler above, returns g at once, so no row is
            ' written and nothing is sent.
            If UgeplanHTMLmd5 = "" Then Return "g"

            ' Rows(0) is read directly, so the week's Ugeplan row must already exist.
            ' Ugeplan_sendt_til_web is set to 0 first. It ends as 1 after an OK answer, or -1
            ' after a refused or failed call.
            SQLArray = SQL_con("Select TOP 1 * from Ugeplan where Dato = " & Plan_new.Ugedato & " and Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and Aplan = " & Plan_new.plannr, "Plan", "SkrivUgeHtml_New", Nothing, True, True, "", "")
            Dataset = SQLArray(0)
            Dataadap = SQLArray(1)
            Dataset.Tables("Plan").Rows(0)("Ugeplantxt") = UgeplanHTMLmd5
            Dataset.Tables("Plan").Rows(0)("UgeplanKoder") = UgeplanHTMLKoderMD5
            Dataset.Tables("Plan").Rows(0)("Ugeplan_sendt_til_web") = 0
            ' A send is attempted only when the connection string contains DBMSSOCN followed by a
            ' space. Otherwise the row keeps 0 and nothing is queued.
            If InStr(ParameterGrouddata.Serverstreng, "DBMSSOCN ") > 0 Then

                Dim server As Gem_arbejdsplanSoapClient = Nothing
                Try
                    System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
                    server = New Gem_arbejdsplanSoapClient
                    ' This path waits a fixed 4 seconds, whatever WebservicesConnection says.
                    server.InnerChannel.OperationTimeout = New TimeSpan(0, 0, 4)
                    ' An OK answer marks the row as sent and clears any queued copy in Ugeplan_web
                    ' with add False. Any other answer or an exception queues the current texts
                    ' with add True.
                    If server.Gem_arbjdsplanerWithId(ParameterGrouddata.Ln.Substring(0, 3) & "_" & ParameterGrouddata.Lokalnogle, Plan_new.Ugedato, DatoHelper.Id2Plan(Plan_new.plannr), UgeplanHTMLmd5, UgeplanHTMLKoderMD5, Plan_new.plannr) = "OK" Then
                        Dataset.Tables("Plan").Rows(0)("Ugeplan_sendt_til_web") = 1
                        Planer_udgive_vent(ParameterGrouddata.Ln.Substring(0, 3) & "_" & ParameterGrouddata.Lokalnogle, Plan_new.Ugedato, DatoHelper.Id2Plan(Plan_new.plannr), UgeplanHTMLmd5, UgeplanHTMLKoderMD5, False, Plan_new.plannr)
                    Else
                        Planer_udgive_vent(ParameterGrouddata.Ln.Substring(0, 3) & "_" & ParameterGrouddata.Lokalnogle, Plan_new.Ugedato, DatoHelper.Id2Plan(Plan_new.plannr), UgeplanHTMLmd5, UgeplanHTMLKoderMD5, True, Plan_new.plannr)
                        Dataset.Tables("Plan").Rows(0)("Ugeplan_sendt_til_web") = -1
                    End If

                Catch ex As Exception
                    Planer_udgive_vent(ParameterGrouddata.Ln.Substring(0, 3) & "_" & ParameterGrouddata.Lokalnogle, Plan_new.Ugedato, DatoHelper.Id2Plan(Plan_new.plannr), UgeplanHTMLmd5, UgeplanHTMLKoderMD5, True, Plan_new.plannr)
                    Dataset.Tables("Plan").Rows(0)("Ugeplan_sendt_til_web") = -1
                Finally
                    CloseClient(server)
                End Try

            End If
            ' The save runs after the send attempt, so the stored Ugeplan_sendt_til_web reflects
            ' its outcome.
            SQL_SaveDataset(Dataset, Dataadap, "Plan", "SkrivUgeHtml_New", Nothing, True, "", "", "")
            Return "g"
        Else
            ' Chr(255) is removed from both parts before one is placed between them, so splitting
            ' on Chr(255) returns exactly the two texts.
            Return UgeplanHTMLmd5.Replace(Chr(255), "") & Chr(255) & UgeplanHTMLKoderMD5.Replace(Chr(255), "")
        End If
    End Function
    ''' <summary>
    ''' Reads at most one pending row in Ugeplan_web for the installation key, date and plan name.
    ''' With add True, that row is updated with the latest texts, or a new row is inserted, so a
    ''' later failure overwrites an earlier one. With add False, an existing row is deleted, which
    ''' is how a successful send clears the queue.
    ''' </summary>
    Private Sub Planer_udgive_vent(Ln_lnogle As String, dato As String, plannavn As String, tekst As String, tekst_Koder As String, add As Boolean, Planid As Integer)
        Dim Dataset As New DataSet
        Dim Dataadap As SqlClient.SqlDataAdapter
        Dim SQLArray() As Object
        SQLArray = SQL_con("Select TOP 1 * from Ugeplan_web where Dato = " & dato & " and Ln_Lnogle = '" & Replace(Ln_lnogle, "'", "''") & "' and Plannavn = '" & Replace(plannavn, "'", "''") & "'", "Plan", "Planer_udgive_vent", Nothing, True, True, "", "")
        Dataset = SQLArray(0)
        Dataadap = SQLArray(1)
        If add Then
            If Dataset.Tables("Plan").Rows.Count = 1 Then
                Dataset.Tables("Plan").Rows(0)("Ln_Lnogle") = Ln_lnogle
                Dataset.Tables("Plan").Rows(0)("Dato") = dato
                Dataset.Tables("Plan").Rows(0)("Planid") = Planid
                Dataset.Tables("Plan").Rows(0)("Plannavn") = plannavn
                Dataset.Tables("Plan").Rows(0)("Tekst") = tekst
                Dataset.Tables("Plan").Rows(0)("Tekst_Koder") = tekst_Koder
            Else
                Dim dr As DataRow = Dataset.Tables("Plan").NewRow
                dr("Ln_Lnogle") = Ln_lnogle
                dr("Dato") = dato
                dr("Planid") = Planid
                dr("Plannavn") = plannavn
                dr("Tekst") = tekst
                dr("Tekst_Koder") = tekst_Koder
                Dataset.Tables("Plan").Rows.Add(dr)
            End If
        Else
            If Dataset.Tables("Plan").Rows.Count = 1 Then
                Dataset.Tables("Plan").Rows(0).Delete()
            End If
        End If
        SQL_SaveDataset(Dataset, Dataadap, "Plan", "Planer_udgive_vent", Nothing, True, "", "", "")
    End Sub
    ''' <summary>
    ''' Resends every row queued in Ugeplan_web for this installation's key. Each row gets its own
    ''' client, waiting 8 seconds, or 2 when WebservicesConnection is False. An OK answer marks the
    ''' row deleted; a refusal or exception leaves it for the next run. All deletions are written in
    ''' one save after the loop.
    ''' </summary>
    Public Sub transfere_lost_plans_to_web_old()
        Dim Dataset As New DataSet
        Dim Dataadap As SqlClient.SqlDataAdapter
        Dim SQLArray() As Object
        SQLArray = SQL_con("Select * from Ugeplan_web where Ln_Lnogle = '" & Replace(ParameterGrouddata.Ln.Substring(0, 3) & "_" & ParameterGrouddata.Lokalnogle, "'", "''") & "' ", "Plan", "transfere_lost_plans_to_web", Nothing, True, False, "", "")
        Dataset = SQLArray(0)
        Dataadap = SQLArray(1)
        For x = 0 To Dataset.Tables("Plan").Rows.Count - 1 Step 1
            Dim server As Gem_arbejdsplanSoapClient = Nothing
            Try
                System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
                server = New Gem_arbejdsplanSoapClient
                Dim ConTimeout As Integer = 8
                If ParameterGrouddata.WebservicesConnection = False Then ConTimeout = 2
                server.InnerChannel.OperationTimeout = New TimeSpan(0, 0, ConTimeout)
                If server.Gem_arbjdsplanerWithId(Dataset.Tables("Plan").Rows(x)("Ln_Lnogle").ToString, Dataset.Tables("Plan").Rows(x)("Dato").ToString, Dataset.Tables("Plan").Rows(x)("Plannavn").ToString, Dataset.Tables("Plan").Rows(x)("Tekst").ToString, Dataset.Tables("Plan").Rows(x)("Tekst_Koder").ToString, Dataset.Tables("Plan").Rows(x)("Planid").ToString) = "OK" Then
                    ' Delete only marks a loaded row as deleted, and the row stays in Rows until
                    ' the save. The index loop therefore does not skip the next row.
                    Dataset.Tables("Plan").Rows(x).Delete()

                End If
            Catch ex As Exception
            Finally
                CloseClient(server)
            End Try
        Next
        SQL_SaveDataset(Dataset, Dataadap, "Plan", "transfere_lost_plans_to_web", Nothing, False, "", "", "")

    End Sub

    ''' <summary>
    ''' Applies the same queue rule as Planer_udgive_vent, but to Ugeplan_web_new. The seven day
    ''' code texts and the seven per-day user record strings are stored in their own columns, so the
    ''' row can be resent with the same arguments as the live send.
    ''' </summary>
    Private Sub Planer_udgive_vent_new(Ln_lnogle As String, dato As String, plannavn As String, tekst As String, KoderDag0 As String, KoderDag1 As String, KoderDag2 As String, KoderDag3 As String, KoderDag4 As String, KoderDag5 As String, KoderDag6 As String, add As Boolean, Planid As Integer, ID() As String)
        Dim Dataset As New DataSet
        Dim Dataadap As SqlClient.SqlDataAdapter
        Dim SQLArray() As Object
        SQLArray = SQL_con("Select TOP 1 * from Ugeplan_web_new where Dato = " & dato & " and Ln_Lnogle = '" & Replace(Ln_lnogle, "'", "''") & "' and Plannavn = '" & Replace(plannavn, "'", "''") & "'", "Plan", "Planer_udgive_vent", Nothing, True, True, "", "")
        Dataset = SQLArray(0)
        Dataadap = SQLArray(1)
        If add Then
            If Dataset.Tables("Plan").Rows.Count = 1 Then
                Dataset.Tables("Plan").Rows(0)("Ln_Lnogle") = Ln_lnogle
                Dataset.Tables("Plan").Rows(0)("Dato") = dato
                Dataset.Tables("Plan").Rows(0)("Planid") = Planid
                Dataset.Tables("Plan").Rows(0)("Plannavn") = plannavn
                Dataset.Tables("Plan").Rows(0)("Tekst") = tekst
                Dataset.Tables("Plan").Rows(0)("KoderDag0") = KoderDag0
                Dataset.Tables("Plan").Rows(0)("KoderDag1") = KoderDag1
                Dataset.Tables("Plan").Rows(0)("KoderDag2") = KoderDag2
                Dataset.Tables("Plan").Rows(0)("KoderDag3") = KoderDag3
                Dataset.Tables("Plan").Rows(0)("KoderDag4") = KoderDag4
                Dataset.Tables("Plan").Rows(0)("KoderDag5") = KoderDag5
                Dataset.Tables("Plan").Rows(0)("KoderDag6") = KoderDag6
                Dataset.Tables("Plan").Rows(0)("ID_0") = ID(0)
                Dataset.Tables("Plan").Rows(0)("ID_1") = ID(1)
                Dataset.Tables("Plan").Rows(0)("ID_2") = ID(2)
                Dataset.Tables("Plan").Rows(0)("ID_3") = ID(3)
                Dataset.Tables("Plan").Rows(0)("ID_4") = ID(4)
                Dataset.Tables("Plan").Rows(0)("ID_5") = ID(5)
                Dataset.Tables("Plan").Rows(0)("ID_6") = ID(6)
            Else
                Dim dr As DataRow = Dataset.Tables("Plan").NewRow
                dr("Ln_Lnogle") = Ln_lnogle
                dr("Dato") = dato
                dr("Planid") = Planid
                dr("Plannavn") = plannavn
                dr("Tekst") = tekst
                dr("KoderDag0") = KoderDag0
                dr("KoderDag1") = KoderDag1
                dr("KoderDag2") = KoderDag2
                dr("KoderDag3") = KoderDag3
                dr("KoderDag4") = KoderDag4
                dr("KoderDag5") = KoderDag5
                dr("KoderDag6") = KoderDag6
                dr("ID_0") = ID(0)
                dr("ID_1") = ID(1)
                dr("ID_2") = ID(2)
                dr("ID_3") = ID(3)
                dr("ID_4") = ID(4)
                dr("ID_5") = ID(5)
                dr("ID_6") = ID(6)
                Dataset.Tables("Plan").Rows.Add(dr)
            End If
        Else
            If Dataset.Tables("Plan").Rows.Count = 1 Then
                Dataset.Tables("Plan").Rows(0).Delete()
            End If
        End If
        SQL_SaveDataset(Dataset, Dataadap, "Plan", "Planer_udgive_vent", Nothing, True, "", "", "")
    End Sub
    ''' <summary>
    ''' Resends Ugeplan_web_new rows with Gem_arbjdsplanerWithIdNew3. The stored columns go in the
    ''' order of the live send: key, date, plan name, text, day codes 0 to 6, plan id, then ID_0 to
    ''' ID_6. As in the older method, an OK answer marks the row deleted and everything else keeps
    ''' it queued.
    ''' </summary>
    Public Sub transfere_lost_plans_to_web_new()
        Dim Dataset As New DataSet
        Dim Dataadap As SqlClient.SqlDataAdapter
        Dim SQLArray() As Object
        SQLArray = SQL_con("Select * from Ugeplan_web_new where Ln_Lnogle = '" & Replace(ParameterGrouddata.Ln.Substring(0, 3) & "_" & ParameterGrouddata.Lokalnogle, "'", "''") & "' ", "Plan", "transfere_lost_plans_to_web", Nothing, True, False, "", "")
        Dataset = SQLArray(0)
        Dataadap = SQLArray(1)
        For x = 0 To Dataset.Tables("Plan").Rows.Count - 1 Step 1
            Dim server As Gem_arbejdsplanSoapClient = Nothing
            Try
                System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
                server = New Gem_arbejdsplanSoapClient
                Dim ConTimeout As Integer = 8
                If ParameterGrouddata.WebservicesConnection = False Then ConTimeout = 2
                server.InnerChannel.OperationTimeout = New TimeSpan(0, 0, ConTimeout)
                If server.Gem_arbjdsplanerWithIdNew3(Dataset.Tables("Plan").Rows(x)("Ln_Lnogle").ToString,
                                                     Dataset.Tables("Plan").Rows(x)("Dato").ToString,
                                                     Dataset.Tables("Plan").Rows(x)("Plannavn").ToString,
                                                     Dataset.Tables("Plan").Rows(x)("Tekst").ToString,
                                                     Dataset.Tables("Plan").Rows(x)("KoderDag0").ToString,
                                                     Dataset.Tables("Plan").Rows(x)("KoderDag1").ToString,
                                                     Dataset.Tables("Plan").Rows(x)("KoderDag2").ToString,
                                                     Dataset.Tables("Plan").Rows(x)("KoderDag3").ToString,
                                                     Dataset.Tables("Plan").Rows(x)("KoderDag4").ToString,
                                                     Dataset.Tables("Plan").Rows(x)("KoderDag5").ToString,
                                                     Dataset.Tables("Plan").Rows(x)("KoderDag6").ToString,
                                                     Dataset.Tables("Plan").Rows(x)("Planid").ToString,
                                                     Dataset.Tables("Plan").Rows(x)("ID_0").ToString,
                                                     Dataset.Tables("Plan").Rows(x)("ID_1").ToString,
                                                     Dataset.Tables("Plan").Rows(x)("ID_2").ToString,
                                                     Dataset.Tables("Plan").Rows(x)("ID_3").ToString,
                                                     Dataset.Tables("Plan").Rows(x)("ID_4").ToString,
                                                     Dataset.Tables("Plan").Rows(x)("ID_5").ToString,
                                                     Dataset.Tables("Plan").Rows(x)("ID_6").ToString) = "OK" Then
                    ' As above, Delete only marks the row, so the indexes of the rows after it
                    ' stay valid until the single save.
                    Dataset.Tables("Plan").Rows(x).Delete()

                End If
            Catch ex As Exception
            Finally
                CloseClient(server)
            End Try
        Next
        SQL_SaveDataset(Dataset, Dataadap, "Plan", "transfere_lost_plans_to_web", Nothing, False, "", "", "")

    End Sub


    ''' <summary>
    ''' Adds a marker of the form (#n) after a search text inside one cell's text. SymbolString
    ''' holds entries separated by Chr(255). An entry containing Symbol is split on Chr(254): row at
    ''' index 0, column at 1, search text at 2 and the marker value n at 4. The entry applies only
    ''' when its row and column equal those passed and the text contains the search text.
    ''' </summary>
    Private Function IndsaetSymboler(Tekst As String, Sogtekst As String, row As Integer, col As Integer, SymbolString As String)
        Try
            If SymbolString Is Nothing Then SymbolString = ""

            ' A missing SymbolString is treated as empty. That gives a single entry without
            ' Symbol, so the text comes back unchanged.
            Dim strArr() As String = SymbolString.Split(Chr(255))
            For i = 0 To strArr.Count - 1 Step 1
                If InStr(strArr(i), "Symbol") > 0 Then
                    Dim strArr1() As String = strArr(i).Split(Chr(254))
                    If CDbl(strArr1(0)) = row AndAlso CDbl(strArr1(1)) = col AndAlso InStr(Tekst, strArr1(2)) > 0 Then
                        Dim Findtekst As String = strArr1(2)
                        ' At the start of the text, the search text followed by a space, LF or CR
                        ' gets the marker. The separator after it is dropped and a trailing space
                        ' or CRLF is added. Example: search text A1, marker 3 and text A1 day give
                        ' A1 (#3)day followed by a space.
                        If Tekst.Length >= (Findtekst.Length + 1) Then
                            If Tekst.Substring(0, Findtekst.Length + 1) = Findtekst & " " Then
                                Tekst = strArr1(2) & " (#" & strArr1(4) & ")" & Tekst.Substring(Findtekst.Length + 1, Tekst.Length - (Findtekst.Length + 1)) & " "
                            End If
                        End If
                        If Tekst.Length >= (Findtekst.Length + 1) Then
                            If Tekst.Substring(0, Findtekst.Length + 1) = Findtekst & vbLf Then
                                Tekst = strArr1(2) & " (#" & strArr1(4) & ")" & Tekst.Substring(Findtekst.Length + 1, Tekst.Length - (Findtekst.Length + 1)) & vbCrLf
                            End If
                        End If
                        If Tekst.Length >= (Findtekst.Length + 1) Then
                            If Tekst.Substring(0, Findtekst.Length + 1) = Findtekst & vbCr Then
                                Tekst = strArr1(2) & " (#" & strArr1(4) & ")" & Tekst.Substring(Findtekst.Length + 1, Tekst.Length - (Findtekst.Length + 1)) & vbCrLf
                            End If
                        End If
                        ' The further patterns add the marker where the search text is the whole
                        ' text, follows a line break, sits next to a parenthesis, or stands
                        ' between spaces or line breaks. For example, A1 alone becomes A1 (#3).
                        ' Some patterns put two spaces before the marker.
                        If Tekst = Findtekst Then Tekst = Tekst.Replace(Findtekst, strArr1(2) & " (#" & strArr1(4) & ")")
                        If Tekst.IndexOf(vbLf & Findtekst & " ") > -1 Then Tekst = Tekst.Replace(vbLf & Findtekst & " ", vbCrLf & strArr1(2) & " (#" & strArr1(4) & ")")
                        If Tekst.IndexOf("(" & Findtekst & ")") > -1 Then Tekst = Tekst.Replace("(" & Findtekst & ")", "(" & strArr1(2) & ") (#" & strArr1(4) & ")")
                        If Tekst.IndexOf(" " & Findtekst & ")") > -1 Then Tekst = Tekst.Replace(" " & Findtekst & ")", " " & strArr1(2) & ") (#" & strArr1(4) & ")")
                        If Tekst.IndexOf("(" & Findtekst & " ") > -1 Then Tekst = Tekst.Replace("(" & Findtekst & " ", "(" & strArr1(2) & "  (#" & strArr1(4) & ")")

                        If Tekst.IndexOf(vbLf & Findtekst & vbLf) > -1 Then Tekst = Tekst.Replace(vbLf & Findtekst & vbLf, vbCrLf & strArr1(2) & " (#" & strArr1(4) & ")" & vbCrLf)
                        If Tekst.IndexOf(vbLf & Findtekst & vbCr) > -1 Then Tekst = Tekst.Replace(vbLf & Findtekst & vbCr, vbCrLf & strArr1(2) & " (#" & strArr1(4) & ")" & vbCrLf)
                        If Tekst.IndexOf(" " & Findtekst & vbLf) > -1 Then Tekst = Tekst.Replace(" " & Findtekst & vbLf, " " & strArr1(2) & " (#" & strArr1(4) & ")" & vbCrLf)
                        If Tekst.IndexOf(" " & Findtekst & vbCr) > -1 Then Tekst = Tekst.Replace(" " & Findtekst & vbCr, " " & strArr1(2) & " (#" & strArr1(4) & ")" & vbCrLf)
                        If Tekst.IndexOf(" " & Findtekst & " ") > -1 Then Tekst = Tekst.Replace(" " & Findtekst & " ", " " & strArr1(2) & "  (#" & strArr1(4) & ")")

                        Try
                            ' A text that still ends with the search text gets the two-space
                            ' marker appended; x A1 becomes x A1 followed by two spaces and (#3).
                            If Tekst.Substring(Tekst.Length - Findtekst.Length, Findtekst.Length) = Findtekst Then
                                Tekst = Tekst.Substring(0, Tekst.Length - Findtekst.Length) & strArr1(2) & "  (#" & strArr1(4) & ")"
                            End If
                        Catch ex As Exception

                        End Try

                    End If
                End If
            Next
        Catch ex As Exception

        End Try
        ' An exception, such as a row or column field that is not numeric, ends the loop. The text
        ' is returned as changed so far.
        Return Tekst
    End Function
End Module
