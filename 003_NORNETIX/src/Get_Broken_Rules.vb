' Works out working-time rule conflicts for a JSON list of employees in one plan and returns them
' as a JSON array that lines up index for index with the input list. On the old engine with the
' norm database on, a result saved earlier for the same user, period and input is reused, and the
' method returns early if every user was served that way. Otherwise it widens the count period,
' loads the plan, wish-plan, week-plan, accept and SHF data once, and runs an engine for each
' remaining user. The new engine keeps its own violation cache keyed by a hash. Every fresh result
' goes back into workRulesSaved. Id1_PlanAnsat carries each user in and out, and inputString and
' OutputString are the JSON shapes of the saved key and result.
Imports Newtonsoft.Json

Module Get_Broken_Rules
    ''' <summary>
    ''' Brugeren skal være en liste over en eller flere brugere af typen id1_planAnsat
    ''' Int=id1,string = planansat, string = ArbejdsregelText, string=ArbejdsTiderKonflikter
    ''' palnansat skal være en ","  separeret liste 
    ''' </summary>
    Public Function GetWorkBreaks(ByVal AllId1 As String, ByVal Lokalnogle As String, ByVal Plannr As String, ByVal CountDatoFrom As Integer, ByVal CountDatoTo As Integer, ShowDatoFrom As Integer, ShowDatoTo As Integer, ByVal MMT_Koder(,) As String, ByVal Overenskomster(,) As String, ByVal OverenskomstRegler(,) As String, Optional StopAtError As Boolean = True, Optional dsWorkCodesFromRolePlan As DataSet = Nothing)
        Dim sqlText As String = ""
        Dim ReturnNedskrivningsdage(,) As String
        ' Entries in the list may be null. Every loop below checks for Nothing, and a null entry
        ' keeps a null slot in the output.
        Dim AllWorkPlan As List(Of Id1_PlanAnsat) = JsonConvert.DeserializeObject(Of List(Of Id1_PlanAnsat))(AllId1)
        ' Output slots are parallel to AllWorkPlan by index. A slot is filled only when both
        ' result strings are non-empty, so users without conflicts serialize as null.
        Dim ArbejderTider(AllWorkPlan.Count - 1) As Object
        ' The id list is kept as "-id-id-...-" so that replacing "-" & Id1 & "-" removes exactly
        ' one id. For example, removing 3 from "-3-13-" leaves "-13-" and does not touch 13. The
        ' trimmed list is also split on "-" to ask for user codes.
        Dim SeachReexustsWork As String = "-"
        For i2 = 0 To AllWorkPlan.Count - 1
            If AllWorkPlan(i2) IsNot Nothing Then
                SeachReexustsWork &= AllWorkPlan(i2).Id1 & "-"
            End If
        Next
        ' The saved-result lookup is used only when the norm database is on, no role-plan dataset
        ' was passed and the old engine is active. Every other case goes to the lookback widening
        ' in the Else branch.
        If GetNormDB = True AndAlso dsWorkCodesFromRolePlan Is Nothing AndAlso Not ParameterGrouddata.UseNewRuleEngine Then
            ' Prefixing "1" keeps the leading zero of MMDD. For example, 20231115 gives "1115" and
            ' then 11115. This assumes an 8-digit yyyymmdd value.
            Dim MonthDay As Integer = CInt("1" & CountDatoFrom.ToString.Substring(4, 4))
            Dim Year As Integer
            ' From 1 Nov to 30 Mar the count period becomes a 1 Jul to 30 Jun season, and from 31
            ' Mar to 31 Oct it becomes the calendar year. Because the test is "< 10331", 31 Mar
            ' falls into the calendar-year case.
            If MonthDay >= 11101 OrElse MonthDay < 10331 Then
                If MonthDay >= 11101 Then
                    ' Example: 20231115 becomes 20230701 to 20240630.
                    CountDatoFrom = CInt(CInt(CountDatoFrom.ToString.Substring(0, 4)) & "0701")
                    Year = CInt(CountDatoFrom.ToString.Substring(0, 4)) + 1
                    CountDatoTo = CInt(Year.ToString & "0630")
                Else
                    ' Example: 20240215 becomes 20230701 to 20240630. The end date is set from the
                    ' original year before the start is moved back one year.
                    Year = CInt(CountDatoFrom.ToString.Substring(0, 4))
                    CountDatoTo = CInt(Year.ToString & "0630")
                    Year = CInt(CountDatoFrom.ToString.Substring(0, 4)) - 1
                    CountDatoFrom = CInt(Year.ToString & "0701")
                End If
            Else
                ' Example: 20240615 becomes 20240101 to 20241231.
                Year = CInt(CountDatoFrom.ToString.Substring(0, 4))
                CountDatoFrom = CInt(Year.ToString & "0101")
                Year = CInt(CountDatoFrom.ToString.Substring(0, 4))
                CountDatoTo = CInt(Year.ToString & "1231")
            End If
            ' The query runs only if at least one non-null user id is in the list.
            If SeachReexustsWork.Trim("-") <> "" Then

                Dim ds As DataSet = Norm.getWorkRulesFromDbForId1s(SeachReexustsWork, Plannr, Lokalnogle, CountDatoFrom, CountDatoTo)
                ' For each saved row, the first user whose Id1 equals the row's UserId is checked.
                ' Each Exit For below ends the user scan for that row, whether or not the input
                ' matched.
                For i11 = 0 To ds.Tables("Rules").Rows.Count - 1
                    For i2 = 0 To AllWorkPlan.Count - 1
                        If AllWorkPlan(i2) IsNot Nothing Then
                            If AllWorkPlan(i2).Id1 = ds.Tables("Rules").Rows(i11)("UserId") Then

                                ' The key is built the same way as the save at the end of the main
                                ' loop, which also leaves RuleEngine unset. Any difference in
                                ' field values or in serialization breaks the exact string match
                                ' below.
                                Dim JsInput As String = JsonConvert.SerializeObject(
                                    New inputString With {.Id1 = AllWorkPlan(i2).Id1, .LocalSingleRules = AllWorkPlan(i2).LocalSingleRules,
                                                          .PlanAnsatSD = AllWorkPlan(i2).SingleUser.PlanAnsatSD.Trim(","),
                                                          .PlanAnsat = AllWorkPlan(i2).SingleUser.PlanAnsat.Trim(","),
                                                          .CountDatoFrom = CountDatoFrom, .CountDatoTo = CountDatoTo})
                                ' A saved result is reused only if the period and the whole
                                ' serialized input match exactly. Quotes are doubled so the JSON
                                ' can sit inside a DataTable filter literal.
                                Dim dr() As DataRow = ds.Tables(0).Select(" UserID = " & AllWorkPlan(i2).Id1 & " and startPeriode  = " & CountDatoFrom & " and endPeriode  = " & CountDatoTo & " and Input = '" & Replace(JsInput, "'", "''") & "'")
                                If dr.Length > 0 Then
                                    ' Removing the id marks this user as served. The early return
                                    ' checks for an emptied list, and the main loop skips the user
                                    ' through resultFromDB.
                                    SeachReexustsWork = SeachReexustsWork.Replace("-" & AllWorkPlan(i2).Id1 & "-", "-")
                                    Dim r As New OutputString
                                    r = JsonConvert.DeserializeObject(Of OutputString)(dr(0)("result"))
                                    AllWorkPlan(i2).resultFromDB = True
                                    ' The saved result covers the whole count period, so it is cut
                                    ' down to the show range before use.
                                    ArbejdstidsRegler_Modul.KeepDates(r.ArbejdsTiderKonflikter, r.ArbejdsregelText, ShowDatoFrom, ShowDatoTo)
                                    AllWorkPlan(i2).ArbejdsregelText = r.ArbejdsregelText
                                    AllWorkPlan(i2).ArbejdsTiderKonflikter = r.ArbejdsTiderKonflikter
                                    ' When either string is empty after trimming, the user counts
                                    ' as served with no conflicts and the output slot stays null.
                                    If r.ArbejdsregelText = "" OrElse r.ArbejdsTiderKonflikter = "" Then

                                        Exit For

                                    Else
                                        ArbejderTider(i2) = New With {.Id1 = AllWorkPlan(i2).Id1, .ArbejdsregelText = r.ArbejdsregelText, .ArbejdsTiderKonflikter = r.ArbejdsTiderKonflikter, .PlanAnsat = ""}
                                        Exit For
                                    End If
                                Else
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                Next

            End If
            If ParameterGrouddata.UseNewRuleEngine Then
                For i2 = 0 To AllWorkPlan.Count - 1
                    If AllWorkPlan(i2) IsNot Nothing AndAlso AllWorkPlan(i2).resultFromDB Then
                        AllWorkPlan(i2).resultFromDB = False
                        ArbejderTider(i2) = Nothing
                    End If
                Next
                SeachReexustsWork = "-"
                For i2 = 0 To AllWorkPlan.Count - 1
                    If AllWorkPlan(i2) IsNot Nothing Then
                        SeachReexustsWork &= AllWorkPlan(i2).Id1 & "-"
                    End If
                Next
            End If

            ' The early return happens when every listed user was served from saved results, so
            ' none of the data queries below run.
            If SeachReexustsWork.Replace("-", "") = "" Then
                Return JsonConvert.SerializeObject(ArbejderTider)
            End If

        Else
            ' Data is loaded from earlier than the requested start so that rules spanning several
            ' days see the preceding shifts. The new engine takes the number of days from the
            ' agreement rules, and the old path always uses 90.
            If ParameterGrouddata.UseNewRuleEngine Then

                Dim neededDays = OverenskomstModule.CalculateRequiredLookbackDays(AllWorkPlan, OverenskomstRegler, CountDatoFrom, CountDatoTo)

                ' countDatoFrom may cross a month boundary!!
                CountDatoFrom = DatoHelper.datotodate(DatoHelper.datetodato(CountDatoFrom, "").AddDays(-neededDays))
            Else
                ' Example: 20240115 minus 90 days gives 20231017.
                CountDatoFrom = DatoHelper.datotodate(DatoHelper.datetodato(CountDatoFrom, "").AddDays(-90))
            End If

        End If
        Dim dsUgeplanKonflikt1 As New DataSet
        Dim dsSettings As New DataSet
        Dim SHFDagevagter As New DataSet
        Dim dsAccept As New DataSet
        Dim dsWishPlan As New DataSet
        Dim MarkeringSpecielleKoder1 As New DataSet
        ' Plannr must be a plain integer, or Parse throws. The parsed value goes into the SQL
        ' text, and Plannr itself is compared as a string to the Aplan column later.
        Dim PlanId As Integer = Integer.Parse(Plannr, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture)
        ' The old engine reads StregdagEfterVagt and NonCodesWeekendsHolydays from row 0 of this
        ' result, so it needs the plan row to exist.
        sqlText = "SELECT TOP 1    NonCodesWeekendsHolydays,   StregdagEfterVagt ,WorkRules  FROM [plan] where Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and id = " & PlanId
        dsSettings = SQL_con(sqlText, "Plan", "Load_plan_data", Nothing, False, True, "", "")

        ' Only active, non-ground-version wish-plan rows in the count period are loaded. Rows
        ' whose lock contains -1000- are left out.
        sqlText = "select Dato, Koder, Aplan, WishPlanActive, WishGroundVersion from WishPlan INNER JOIN [Plan] ON Aplan = id where  WishPlan.Dato >= " & CountDatoFrom & " and  WishPlan.Dato <= " & CountDatoTo & " and WishPlan.Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Aplan = " & PlanId & " and  lock not like '%-1000-%' and WishPlanActive = 'True' and WishGroundVersion = 'False' order by WishPlan.Dato"
        ' TOP 0 still returns a table with the same columns but no rows. The wish-plan data stays
        ' structurally present and empty when a role-plan dataset is supplied.
        If dsWorkCodesFromRolePlan IsNot Nothing Then
            sqlText = "select Top 0  Dato, Koder, Aplan, WishPlanActive, WishGroundVersion from WishPlan INNER JOIN [Plan] ON Aplan = id where  WishPlan.Dato >= " & CountDatoFrom & " and  WishPlan.Dato <= " & CountDatoTo & " and WishPlan.Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Aplan = " & PlanId & " and  lock not like '%-1000-%' and WishPlanActive = 'True' and WishGroundVersion = 'False' order by WishPlan.Dato"
        End If

        ' Whether this query or its TOP 0 form runs, the result is used as the wish-plan data.
        ' With a role-plan dataset it is also cleared again inside the main loop.
        dsWishPlan = SQL_con(sqlText, "OnskePlan", "backWorker_DoWork nornmtimer", Nothing, False, False, "", "")
        sqlText = "SELECT * FROM WishPlanOpsaetning where Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Aplan = " & PlanId & " and Funktions_Slut >= " & CountDatoFrom & " And Funktions_Start <= " & CountDatoTo & " order by Sorter"
        If dsWorkCodesFromRolePlan IsNot Nothing Then
            ' Same TOP 0 substitution for the wish-plan setup rows, which are ordered by Sorter.
            sqlText = "SELECT Top 0 * FROM WishPlanOpsaetning where Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Aplan = " & PlanId & " and Funktions_Slut >= " & CountDatoFrom & " And Funktions_Start <= " & CountDatoTo & " order by Sorter"
        End If

        MarkeringSpecielleKoder1 = SQL_con(sqlText, "PlanAdmin", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")
        ' Week-plan rows, accepted errors and SHF days are loaded only from the database. With a
        ' role-plan dataset, the week plan is replaced in the main loop and dsAccept and
        ' SHFDagevagter stay empty DataSets.
        If dsWorkCodesFromRolePlan Is Nothing Then
            sqlText = "Select Id1, Dato, Koder_I_Nornetix, Aplan from Ugeplan where    Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and  Aplan = " & PlanId & " and  Dato>= " & CountDatoFrom & " And Dato <= " & CountDatoTo & "   order by Dato"
            dsUgeplanKonflikt1 = SQL_con(sqlText, "Plan", "arbejdtidsregler_udfor", Nothing, False, False, "", "")
            sqlText = "select * from Ugeplan_Fejl_Accept where Dato >= " & CountDatoFrom & " and Dato <= " & CountDatoTo & " and Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Aplan = " & PlanId
            dsAccept = SQL_con(sqlText, "Accept", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")
            sqlText = "select * from SHFDays where PlannedDat >= " & CountDatoFrom & " and PlannedDat <= " & CountDatoTo & " "
            SHFDagevagter = SQL_con(sqlText, "SHFDays", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")
            ' For dates on or after UserCodeTableFromDate, the codes from the code table replace
            ' Koder_I_Nornetix on the week plan rows.
            If ParameterGrouddata.UserCodeTableFromDate <= CountDatoTo Then
                ' NrOfRows is the day difference and is passed to the code lookup as the row
                ' count. For example, 20240101 to 20240131 gives 30.
                Dim NrOfRows As Integer = (DatoHelper.datetodato(CountDatoTo, "").Date - DatoHelper.datetodato(CountDatoFrom, "").Date).Days
                Dim UserCodes2(NrOfRows, 1) As String
                If UseNewRuleEngine = False Then
                    ' The ids passed here come from the search list. On the saved-result path,
                    ' users already served have been removed from it.
                    UserCodes2 = CodeToFromDB.GetUserCodeFromDB(NrOfRows, SeachReexustsWork.Trim("-").Split("-"), CountDatoFrom, False, False)
                Else
                    UserCodes2 = CodeToFromDB.GetUserCodeFromDBV2(NrOfRows, SeachReexustsWork.Trim("-").Split("-"), CountDatoFrom, False, False, True)
                End If

                ' cidx keeps the last matched index so that each scan starts there instead of at
                ' 0. This relies on both the week-plan rows and the user codes being in date
                ' order.
                Dim cidx = 0
                For i1 = 0 To dsUgeplanKonflikt1.Tables("Plan").Rows.Count - 1
                    ' Example: a week-plan row dated 20240103 skips forward from cidx to the entry
                    ' whose column 1 is "20240103". Because cidx is set to the match itself and
                    ' not past it, the next row with the same date can match the same entry again.
                    For i2 = cidx To UserCodes2.Length / 3 - 1

                        If dsUgeplanKonflikt1.Tables("Plan").Rows(i1)("Aplan").ToString = Plannr Then
                            ' Only rows of this plan on or after UserCodeTableFromDate get their
                            ' codes replaced. Earlier rows keep the Koder_I_Nornetix value read
                            ' from Ugeplan.
                            If ParameterGrouddata.UserCodeTableFromDate <= CDbl(dsUgeplanKonflikt1.Tables("Plan").Rows(i1)("Dato").ToString) Then
                                If (UserCodes2(i2, 1) = dsUgeplanKonflikt1.Tables("Plan").Rows(i1)("Dato").ToString) Then
                                    dsUgeplanKonflikt1.Tables("Plan").Rows(i1)("Koder_I_Nornetix") = UserCodes2(i2, 0)
                                    cidx = i2
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                Next
            End If
        End If
        ' Main pass: every non-null user not already served from saved results is evaluated with
        ' the shared datasets loaded above.
        For i12 = 0 To AllWorkPlan.Count - 1
            If AllWorkPlan(i12) IsNot Nothing AndAlso Not AllWorkPlan(i12).resultFromDB Then

                Dim Id1 As Integer = AllWorkPlan(i12).Id1
                Dim PlanAnsat As String = AllWorkPlan(i12).PlanAnsat

                Dim ArbejdsregelText As String = ""
                Dim ArbejdsTiderKonflikter As String = ""
                ' When a role plan is supplied, its dataset stands in for the week plan, and the
                ' wish-plan rows are emptied so only the role-plan codes are checked.
                If dsWorkCodesFromRolePlan IsNot Nothing Then
                    dsUgeplanKonflikt1 = dsWorkCodesFromRolePlan
                    dsWishPlan.Tables(0).Rows.Clear()
                End If
                ' CompareRuleEngines takes priority over UseNewRuleEngine. On this path the
                ' comparer is the only engine call for the user.
                If ParameterGrouddata.CompareRuleEngines Then
                    RuleEngineComparer.CompareEngines(Lokalnogle, AllWorkPlan(i12).SingleUser, Id1, AllWorkPlan(i12).LocalSingleRules, PlanAnsat, ArbejdsTiderKonflikter, ArbejdsregelText, dsUgeplanKonflikt1,
                                              dsWishPlan, SHFDagevagter, Plannr, CountDatoFrom, CountDatoTo, ShowDatoFrom, ShowDatoTo, MarkeringSpecielleKoder1, MMT_Koder, Overenskomster, OverenskomstRegler,
                                              dsSettings, ReturnNedskrivningsdage, dsAccept, StopAtError)
                Else
                    If ParameterGrouddata.UseNewRuleEngine Then
                        ' RuleEngine "V2" is part of this key only, so the new engine's hash never
                        ' matches input serialized without it.
                        Dim inputX = New inputString() With {.Id1 = Id1, .LocalSingleRules = AllWorkPlan(i12).LocalSingleRules,
                                                              .PlanAnsatSD = AllWorkPlan(i12).SingleUser.PlanAnsatSD.Trim(","),
                                                              .PlanAnsat = AllWorkPlan(i12).SingleUser.PlanAnsat.Trim(","),
                                                              .CountDatoFrom = CountDatoFrom, .CountDatoTo = CountDatoTo, .RuleEngine = "V2"}

                        ' Every week-plan row contributes this user's codes for that day, joined
                        ' with "|". A changed code on any day changes the hash and forces a fresh
                        ' evaluation.
                        Dim userCodeBehaviour = ""
                        If dsUgeplanKonflikt1 IsNot Nothing AndAlso dsUgeplanKonflikt1.Tables.Count > 0 AndAlso dsUgeplanKonflikt1.Tables("Plan") IsNot Nothing Then
                            For Each dr As DataRow In dsUgeplanKonflikt1.Tables("Plan").Rows
                                Dim currentKoder = Plan_funk.Hent_Brugers_koder_i_dagV2(Id1, dr("Koder_I_Nornetix").ToString())
                                userCodeBehaviour &= currentKoder & "|"
                            Next
                        End If

                        ' Accepted error texts are added to the hash input, so accepting or
                        ' withdrawing an error also invalidates the cached violations.
                        Dim acceptBehaviour As String = ""
                        If dsAccept IsNot Nothing AndAlso dsAccept.Tables("Accept") IsNot Nothing Then
                            For Each dr As DataRow In dsAccept.Tables("Accept").Rows
                                acceptBehaviour &= dr("Fejl").ToString() & "|"
                            Next
                        End If

                        ' Hvordan kan vi se om noget er ændret?
                        Dim hashKey = WorkRuleViolationRepository.ComputeInputHash(
                            JsonConvert.SerializeObject(inputX) & userCodeBehaviour & acceptBehaviour)

                        ' This is cache checked system for NEWEngine showing violations
                        Dim violations As List(Of WorkTimeRuleViolation) = Nothing

                        ' Any exception from the cache read leaves violations as Nothing, so a
                        ' failing database only costs a fresh evaluation.
                        If GetNormDB Then
                            Try
                                violations = WorkRuleViolationRepository.GetCachedViolations(
                                Lokalnogle, Plannr, Id1, CountDatoFrom, CountDatoTo, hashKey)
                            Catch
                                ' No DB available – fall through to fresh evaluation
                            End Try
                        End If

                        If violations IsNot Nothing Then
                            ' Cache hit: filter accepted violations
                            If dsAccept IsNot Nothing AndAlso dsAccept.Tables("Accept") IsNot Nothing AndAlso dsAccept.Tables("Accept").Rows.Count > 0 Then
                                Dim filtered As New List(Of WorkTimeRuleViolation)
                                For Each viol In violations
                                    If Not viol.IsAccepted Then
                                        ' Build accept-key variants to match existing behavior
                                        Dim errUgeplan As String = viol.ToDisplayText()
                                        ' An accept entry may have been written in any of three
                                        ' text forms: the display text, or "date - initials*
                                        ' description" with or without " - " after the asterisk. A
                                        ' violation is kept only if none of the three is found.
                                        Dim errWork As String = DatoHelper.datetodato(viol.ViolationDate, "").ToShortDateString() & " - " & viol.Initials & "* " & viol.Description
                                        Dim errFrivilig As String = DatoHelper.datetodato(viol.ViolationDate, "").ToShortDateString() & " - " & viol.Initials & "* - " & viol.Description
                                        If Not ArbejdstidsRegler_Modul.FejlAcceptCheck(dsAccept, errUgeplan) AndAlso
                                           Not ArbejdstidsRegler_Modul.FejlAcceptCheck(dsAccept, errWork) AndAlso
                                           Not ArbejdstidsRegler_Modul.FejlAcceptCheck(dsAccept, errFrivilig) Then
                                            filtered.Add(viol)
                                        End If
                                    End If
                                Next
                                violations = filtered
                            End If

                            ' Convert cached violations to legacy output strings
                            ArbejdsTiderKonflikter = WorkRuleViolationRepository.ToLegacyKonflikter(violations)
                            ' The filtered violations are turned back into the same two strings
                            ' that the old engine produces, so the code after this branch handles
                            ' both engines alike.
                            ArbejdsregelText = WorkRuleViolationRepository.ToLegacyRegelText(violations)
                        Else
                            ' Fresh evaluation
                            Dim v2 As New ArbejdsTidsReglerV2
                            ' ArbejdsTiderKonflikter and ArbejdsregelText start empty, and
                            ' whatever they hold after this call is what gets saved and returned.
                            ' LastViolations on the same instance is what gets cached below.
                            v2.TjekForArbejdsReglerV2(Lokalnogle, AllWorkPlan(i12).SingleUser, Id1, AllWorkPlan(i12).LocalSingleRules, PlanAnsat, ArbejdsTiderKonflikter, ArbejdsregelText, dsUgeplanKonflikt1, dsWishPlan, SHFDagevagter, Plannr, CountDatoFrom, CountDatoTo,
                        ShowDatoFrom, ShowDatoTo, MarkeringSpecielleKoder1, MMT_Koder, Overenskomster, OverenskomstRegler, dsAccept, StopAtError)

                            ' Store newly computed violations in DB cache
                            If GetNormDB Then
                                ' Saving is best-effort. A failure is ignored and the computed
                                ' strings are still returned.
                                Try
                                    WorkRuleViolationRepository.SaveViolations(
                                    v2.LastViolations,
                                    Lokalnogle, Plannr, Id1,
                                    AllWorkPlan(i12).SingleUser.Tjnr,
                                    AllWorkPlan(i12).SingleUser.AfsCode,
                                    AllWorkPlan(i12).SingleUser.Navn,
                                    CountDatoFrom, CountDatoTo, hashKey)
                                Catch ex As Exception
                                End Try
                            End If
                        End If

                        If GetNormDB Then
                            Try
                                ' Cleanup runs after both a cache hit and a fresh evaluation,
                                ' always with the current hash. Its errors are ignored too.
                                WorkRuleViolationRepository.CleanupStaleViolations(Lokalnogle, Plannr, Id1, CountDatoFrom, CountDatoTo, hashKey)
                            Catch ex As Exception
                            End Try
                        End If

                    Else
                        ' The old engine gets two plan settings from dsSettings row 0. It also
                        ' gets ReturnNedskrivningsdage, which is declared at the top of the method
                        ' and not assigned anywhere in it.
                        Dim v1 As New NORNETIX.ArbejdsTidsRegler
                        v1.StregdagEfterVagt = dsSettings.Tables("Plan").Rows(0)("StregdagEfterVagt").ToString
                        v1.NonCodesWeekendsHolydays = dsSettings.Tables("Plan").Rows(0)("NonCodesWeekendsHolydays").ToString
                        v1.ReturnNedskrivningsdageKommune = ReturnNedskrivningsdage
                        v1.TjekForArbejdsReglerV2(Lokalnogle, AllWorkPlan(i12).SingleUser, Id1, AllWorkPlan(i12).LocalSingleRules, PlanAnsat, ArbejdsTiderKonflikter, ArbejdsregelText, dsUgeplanKonflikt1, dsWishPlan, SHFDagevagter, Plannr, CountDatoFrom, CountDatoTo,
                        ShowDatoFrom, ShowDatoTo, MarkeringSpecielleKoder1, MMT_Koder, Overenskomster, OverenskomstRegler, dsAccept, StopAtError)
                    End If

                End If
                Try
                    ' Results are saved only with the norm database on and no role-plan dataset,
                    ' which is the same condition under which the lookup at the top can reuse
                    ' them.
                    If GetNormDB AndAlso dsWorkCodesFromRolePlan Is Nothing Then
                        Dim inputX = New inputString() With {.Id1 = Id1, .LocalSingleRules = AllWorkPlan(i12).LocalSingleRules,
                                                                  .PlanAnsatSD = AllWorkPlan(i12).SingleUser.PlanAnsatSD.Trim(","),
                                                                  .PlanAnsat = AllWorkPlan(i12).SingleUser.PlanAnsat.Trim(","),
                                                                  .CountDatoFrom = CountDatoFrom, .CountDatoTo = CountDatoTo}
                        ' The stored result is the untrimmed text for the whole count period. The
                        ' reader applies KeepDates to it with its own show range.
                        Dim resultX = New OutputString() With {.ArbejdsregelText = ArbejdsregelText, .ArbejdsTiderKonflikter = ArbejdsTiderKonflikter}
                        Dim JsInput As String = JsonConvert.SerializeObject(inputX)
                        Dim JsResult As String = JsonConvert.SerializeObject(resultX)
                        ' The UPDATE and INSERT run as one batch: @@ROWCOUNT=0 after the UPDATE
                        ' makes the batch insert a new row for this user, plan, key and period.
                        If SQL_command("Update workRulesSaved set  Dat = " & DatoHelper.datotodate(Date.Now) & ", result ='" & Replace(JsResult, "'", "''") & "',input = '" & Replace(JsInput, "'", "''") & "' where UserID=" & Id1 & " and aplan = " & PlanId & " and Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and startPeriode = " & CountDatoFrom & " and endPeriode = " & CountDatoTo & " " &
                                   " IF @@ROWCOUNT=0 " &
                                   "INSERT INTO workRulesSaved (Tjnr, AfdCode, Dat, Aplan,Lnogle, UserID, startPeriode, endPeriode,  result, input) " &
                                   "VALUES('" & Replace(AllWorkPlan(i12).SingleUser.Tjnr, "'", "''") & "','" & Replace(AllWorkPlan(i12).SingleUser.AfsCode, "'", "''") & "'," & DatoHelper.datotodate(Date.Now) & ", " & PlanId & ",'" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "'," & Id1 & "," & CountDatoFrom & "," & CountDatoTo & ",'" & Replace(JsResult, "'", "''") & "','" & Replace(JsInput, "'", "''") & "') ", "", Nothing, False, "") = 0 Then
                            ' This cleanup runs only when SQL_command returns 0. It deletes saved
                            ' rows whose period covers the current one.
                            If AllWorkPlan(i12).SingleUser.Tjnr <> "" Then
                                ' Because AND binds tighter than OR, this deletes the covering
                                ' rows for this UserID and, separately, those for the same AfdCode
                                ' and Tjnr. This catches rows saved under another user id.
                                SQL_command("Delete FROM workRulesSaved where UserID=" & Id1 & " and startPeriode <= " & CountDatoFrom & " and endPeriode >= " & CountDatoTo & " or AfdCode = '" & Replace(AllWorkPlan(i12).SingleUser.AfsCode, "'", "''") & "' and Tjnr = '" & Replace(AllWorkPlan(i12).SingleUser.Tjnr, "'", "''") & "' and startPeriode <= " & CountDatoFrom & " and endPeriode >= " & CountDatoTo, "", Nothing, False, "")
                            Else
                                SQL_command("Delete FROM workRulesSaved where UserID=" & Id1 & " and startPeriode <= " & CountDatoFrom & " and endPeriode >= " & CountDatoTo & " ", "", Nothing, False, "")
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try

                ' KeepDates cuts both strings down to the show range, the same step the
                ' saved-result path applies.
                ArbejdstidsRegler_Modul.KeepDates(ArbejdsTiderKonflikter, ArbejdsregelText, ShowDatoFrom, ShowDatoTo)
                ' A user gets an output entry only when both strings are non-empty after trimming.
                ' PlanAnsat is always returned empty.
                If ArbejdsregelText <> "" AndAlso ArbejdsTiderKonflikter <> "" Then
                    ArbejderTider(i12) = New With {.Id1 = Id1, .ArbejdsregelText = ArbejdsregelText, .ArbejdsTiderKonflikter = ArbejdsTiderKonflikter, .PlanAnsat = ""}
                End If
            End If
        Next

        ' Serializes the parallel array, with null for users without conflicts, for users the loop
        ' skipped and for null input entries.
        Return JsonConvert.SerializeObject(ArbejderTider)
    End Function
    ''' <summary>
    ''' This is the JSON shape stored in the result column of workRulesSaved and read back on the
    ''' saved-result path.
    ''' </summary>
    Public Structure OutputString
        Dim ArbejdsregelText As String
        Dim ArbejdsTiderKonflikter As String
    End Structure

    ''' <summary>
    ''' This is the JSON key stored in the input column and compared as an exact string. Renaming,
    ''' reordering or adding fields changes what Newtonsoft writes, and saved rows would then stop
    ''' matching.
    ''' </summary>
    Public Structure inputString
        Dim LocalSingleRules As String
        Dim Id1 As Integer
        Dim PlanAnsatSD As String
        Dim PlanAnsat As String
        Dim CountDatoFrom As Integer
        Dim CountDatoTo As Integer
        Dim RuleEngine As String
    End Structure
    ''' <summary>
    ''' This is the deserialization target for each input entry. It carries the rule texts and the
    ''' resultFromDB flag through the method.
    ''' </summary>
    Public Class Id1_PlanAnsat
        Private _Id1 As Integer
        Private _PlanAnsat As String
        Private _ArbejdsregelText As String
        Private _ArbejdsTiderKonflikter As String
        Private _LocalSingleRules As String
        Private _ID As String
        ''' <summary>
        ''' Set only when a saved result was reused. The main loop skips users with this flag so
        ''' they are not evaluated twice.
        ''' </summary>
        Private _resultFromDB As Boolean = False
        ''' <summary>
        ''' A new SingleUser is the default, so SingleUser is not null unless the JSON explicitly
        ''' sets it to null. Its PlanAnsatSD and PlanAnsat are trimmed when the keys are built.
        ''' </summary>
        Private _SingleUser As SingleUser = New SingleUser

        Public Property Id1 As Integer
            Get
                Return _Id1
            End Get
            Set(ByVal value As Integer)
                _Id1 = value
            End Set
        End Property

        Public Property PlanAnsat As String
            Get
                Return _PlanAnsat
            End Get
            Set(ByVal value As String)
                _PlanAnsat = value
            End Set
        End Property

        Public Property ArbejdsregelText As String
            Get
                Return _ArbejdsregelText
            End Get
            Set(ByVal value As String)
                _ArbejdsregelText = value
            End Set
        End Property

        Public Property ArbejdsTiderKonflikter As String
            Get
                Return _ArbejdsTiderKonflikter
            End Get
            Set(ByVal value As String)
                _ArbejdsTiderKonflikter = value
            End Set
        End Property

        Public Property LocalSingleRules As String
            Get
                Return _LocalSingleRules
            End Get
            Set(ByVal value As String)
                _LocalSingleRules = value
            End Set
        End Property

        Public Property ID As String
            Get
                Return _ID
            End Get
            Set(ByVal value As String)
                _ID = value
            End Set
        End Property

        Public Property resultFromDB As Boolean
            Get
                Return _resultFromDB
            End Get
            Set(value As Boolean)
                _resultFromDB = value
            End Set
        End Property

        Public Property SingleUser As SingleUser
            Get
                Return _SingleUser
            End Get
            Set(value As SingleUser)
                _SingleUser = value
            End Set
        End Property
    End Class
End Module
