' Loads one plan's settings from the plan table and copies them onto a form passed in as a
' late-bound object, choosing which settings to apply by the form's name; it also holds two small
' helpers for web-service clients and grid cells. LoadGrounddataPlan reads every plan row for
' Lokalnogle. From all of them it builds a deduplicated list of institution and department-code
' pairs, then fills the page from the row whose id equals the page's plannr. For the salary pages
' and Plan_new it asks the GetParameter web service which pairs send salary, and closes that
' client through CloseClient in a Finally block. TommeCellerSomTekst fills empty grid cells on the
' grid's own thread through Invoke.
Partial Module Plan_funk
    ''' <summary>
    ''' Page is typed Object, so members such as plannr, name and PlanInst are resolved at run time;
    ''' a form that lacks a member its branch touches fails only when that assignment runs. When no
    ''' plan row matches plannr, nothing is set on Page.
    ''' </summary>
    Public Sub LoadGrounddataPlan(ByVal Page As Object)
        ' Every plan row for Lokalnogle is fetched, not only the active one, because all rows feed
        ' the pair list used by the salary lookups further down.
        Dim sqlSelect As String = "SELECT   *  FROM [plan] where Lnogle = '" & Lokalnogle & "' "
        Dim ds As New DataSet
        ds = SQL_con(sqlSelect, "Plan", "Load_plan_data", Nothing, False, True, "", "")

        ' PlanInst starts with "#" so that the first stored pair is also preceded by a separator
        ' and can be found by the "#"-wrapped duplicate search below.
        Dim PlanInst As String = "#"
        ' Holds the row index of the active plan, not its id; -1 means no row matched, and all
        ' Page assignments below are skipped.
        Dim AktivplanId = -1

        For i As Integer = 0 To ds.Tables("Plan").Rows.Count - 1
            ' If several rows carried the same id, the last one would win, because the loop keeps
            ' overwriting the index.
            If ds.Tables("Plan").Rows(i).Item("id") = Page.plannr Then AktivplanId = i
            ' Leading and trailing commas are stripped before splitting, so ",A,B," yields A and
            ' B; an empty AfdCode yields a single empty entry, which the check below skips.
            Dim SplitUdAfdCode() As String = ds.Tables("Plan").Rows(i).Item("AfdCode").ToString.Trim(",").Split(",")
            For i1 As Integer = 0 To SplitUdAfdCode.Length - 1
                ' Inst is re-read for every code, so an Inst taken from one "inst#code" entry does
                ' not carry over to the next code of the same row.
                Dim Inst As String = ds.Tables("Plan").Rows(i).Item("Inst").ToString
                If Inst = "" Then Inst = ParameterGrouddata.Inst
                Dim AfdCode As String = SplitUdAfdCode(i1)
                ' An entry such as "K#A" overrides the row's Inst with K and uses A as the code;
                ' anything after a second "#" is ignored.
                If InStr(SplitUdAfdCode(i1), "#") > 0 Then
                    Dim valuepairInfo2() As String = SplitUdAfdCode(i1).Split("#")
                    Inst = valuepairInfo2(0)
                    AfdCode = valuepairInfo2(1)
                End If
                ' Pairs with an empty Inst or code are dropped, which happens when neither the row
                ' nor ParameterGrouddata supplies an Inst.
                If Inst <> "" And AfdCode <> "" Then
                    ' Wrapping both sides in "#" makes the test match whole pairs only, so X|A is
                    ' not taken as present just because X|AB is. Trace: PlanInst "#", Inst X, code
                    ' A: "##" has no "#X|A#", so a "#" and the pair are added, giving "##X|A"; a
                    ' later "B#C" entry gives "##X|A#B|C".
                    If InStr(PlanInst & "#", "#" & Inst & "|" & AfdCode & "#") = 0 Then
                        If PlanInst <> "" Then PlanInst = PlanInst & "#"
                        PlanInst = PlanInst & Inst & "|" & AfdCode
                    End If
                End If
            Next
        Next

        ' Built for every call, but handed to the page only inside the active-row branch.
        Dim MinNormParameter As New Norm.NormParameter
        MinNormParameter.Plannr = Page.plannr
        If AktivplanId <> -1 Then
            ' WeekendCountFromTo holds four "|"-separated values: from day, from time, to day and
            ' to time. Any other count falls back to the fixed default, including an empty cell,
            ' which splits into a single part.
            Dim Arrayparameter() As String = ds.Tables("Plan").Rows(AktivplanId).Item("WeekendCountFromTo").ToString.Split("|")
            If Arrayparameter.Length <> 4 Then Arrayparameter = "5|15:00|1|07:00".Split("|")
            MinNormParameter.WeekendCountFromDay = Arrayparameter(0)
            MinNormParameter.WeekendCountFromTime = Arrayparameter(1)
            MinNormParameter.WeekendCountToDay = Arrayparameter(2)
            MinNormParameter.WeekendCountToTime = Arrayparameter(3)

            ' The page's Inst falls back to the global ParameterGrouddata.Inst, the same fallback
            ' used for rows while building the pair list.
            Page.PlanInst = ds.Tables("Plan").Rows(AktivplanId).Item("Inst").ToString
            If Page.PlanInst = "" Then Page.PlanInst = ParameterGrouddata.Inst
            ' PlanAfdCode keeps the raw comma-separated AfdCode text, including any "inst#code"
            ' entries, unlike the split pairs in PlanInst.
            Page.PlanAfdCode = ds.Tables("Plan").Rows(AktivplanId).Item("AfdCode").ToString
            Page.NormParameter = MinNormParameter
            Page.StregdagEfterVagt = ds.Tables("Plan").Rows(AktivplanId).Item("StregdagEfterVagt").ToString
            Page.NonCodesWeekendsHolydays = ds.Tables("Plan").Rows(AktivplanId).Item("NonCodesWeekendsHolydays").ToString
            ' Boolean settings here and below are true only for the exact text "True"; an empty
            ' cell or a DBNull, whose ToString is empty, reads as False.
            If ds.Tables("Plan").Rows(AktivplanId).Item("WishGroundVersion").ToString = "True" Then
                Page.WishGroundVersion = True
            Else
                Page.WishGroundVersion = False
            End If

            If ds.Tables("Plan").Rows(AktivplanId).Item("AutoPlan").ToString = "True" Then
                Page.AutoPlan = True
            Else
                Page.AutoPlan = False
            End If

            Page.IkkeHelligdage = ds.Tables("Plan").Rows(AktivplanId).Item("IkkeHelligdage").ToString
            Page.TaelSomAndenDag = ds.Tables("Plan").Rows(AktivplanId).Item("TaelSomAndenDag").ToString
            Page.NoShowComponentsPlan = ds.Tables("Plan").Rows(AktivplanId).Item("NoShowComponentsPlan").ToString

            '######### Wish Planner #########
            If Page.name = "Plan_Wish_Planner" Then
                If ds.Tables("Plan").Rows(AktivplanId).Item("ShowCodeAndPay").ToString = "True" Then
                    Page.ShowCodeAndPay = True
                Else
                    Page.ShowCodeAndPay = False
                End If

                ' Overenskomst is 2 when the cell is empty; otherwise the cell text is assigned as
                ' it stands.
                Page.PlanOverenskomst = 2
                If ds.Tables("Plan").Rows(AktivplanId).Item("Overenskomst").ToString <> "" Then
                    Page.PlanOverenskomst = ds.Tables("Plan").Rows(AktivplanId).Item("Overenskomst").ToString
                End If
                If ds.Tables("Plan").Rows(AktivplanId).Item("AllowAnotherUserSameWeek").ToString = "True" Then
                    Page.AllowAnotherUserSameWeek = True
                Else
                    Page.AllowAnotherUserSameWeek = False
                End If

                Page.AfdCode = ds.Tables("Plan").Rows(AktivplanId).Item("AfdCode").ToString
                ' The plan name goes into the form's Tag here, whereas Plan_new keeps it in
                ' Plannavn.
                Page.tag = ds.Tables("Plan").Rows(AktivplanId).Item("Navn").ToString

            End If
            '######### End Wish Planner #########

            If Page.name <> "Plan_Wish_Planner" Then

                If ds.Tables("Plan").Rows(AktivplanId).Item("SortCellByTime").ToString = "True" Then
                    Page.SortCellByTime = True
                Else
                    Page.SortCellByTime = False
                End If

                If ds.Tables("Plan").Rows(AktivplanId).Item("Kontrol_New").ToString = "True" Then
                    Page.Kontrol_New = True
                Else
                    Page.Kontrol_New = False
                End If

                ' Each error colour starts from a named default and is replaced by the stored HTML
                ' colour text when one is present; ColorTranslator.FromHtml throws on text it
                ' cannot parse.
                Page.ErrorColorConflikt = Drawing.ColorTranslator.FromHtml("Yellow")
                If ds.Tables("Plan").Rows(AktivplanId).Item("ErrorColorConflikt").ToString <> "" Then Page.ErrorColorConflikt = Drawing.ColorTranslator.FromHtml(ds.Tables("Plan").Rows(AktivplanId).Item("ErrorColorConflikt").ToString)
                ' A stored colour equal to White becomes Transparent for Conflikt, Vikar, OffTime
                ' and Ferie, but Orange and Red for WrongTime and Unknow, so those two stay
                ' visible; the Search colour has no such mapping.
                If Page.ErrorColorConflikt = Color.White Then
                    Page.ErrorColorConflikt = Color.Transparent
                End If

                Page.ErrorColorSearch = Drawing.ColorTranslator.FromHtml("LightGreen")
                If ds.Tables("Plan").Rows(AktivplanId).Item("ErrorColorSearch").ToString <> "" Then Page.ErrorColorSearch = Drawing.ColorTranslator.FromHtml(ds.Tables("Plan").Rows(AktivplanId).Item("ErrorColorSearch").ToString)

                Page.ErrorColorVikar = Drawing.ColorTranslator.FromHtml("YellowGreen")
                If ds.Tables("Plan").Rows(AktivplanId).Item("ErrorColorVikar").ToString <> "" Then Page.ErrorColorVikar = Drawing.ColorTranslator.FromHtml(ds.Tables("Plan").Rows(AktivplanId).Item("ErrorColorVikar").ToString)
                If Page.ErrorColorVikar = Color.White Then
                    Page.ErrorColorVikar = Color.Transparent
                End If

                Page.ErrorColorWrongTime = Drawing.ColorTranslator.FromHtml("Orange")
                If ds.Tables("Plan").Rows(AktivplanId).Item("ErrorColorWrongTime").ToString <> "" Then Page.ErrorColorWrongTime = Drawing.ColorTranslator.FromHtml(ds.Tables("Plan").Rows(AktivplanId).Item("ErrorColorWrongTime").ToString)
                If Page.ErrorColorWrongTime = Color.White Then
                    Page.ErrorColorWrongTime = Color.Orange
                End If

                Page.ErrorColorUnknow = Drawing.ColorTranslator.FromHtml("Red")
                If ds.Tables("Plan").Rows(AktivplanId).Item("ErrorColorUnknow").ToString <> "" Then Page.ErrorColorUnknow = Drawing.ColorTranslator.FromHtml(ds.Tables("Plan").Rows(AktivplanId).Item("ErrorColorUnknow").ToString)
                If Page.ErrorColorUnknow = Color.White Then
                    Page.ErrorColorUnknow = Color.Red
                End If

                Page.ErrorColorOffTime = Drawing.ColorTranslator.FromHtml("Bisque")
                If ds.Tables("Plan").Rows(AktivplanId).Item("ErrorColorOffTime").ToString <> "" Then Page.ErrorColorOffTime = Drawing.ColorTranslator.FromHtml(ds.Tables("Plan").Rows(AktivplanId).Item("ErrorColorOffTime").ToString)
                If Page.ErrorColorOffTime = Color.White Then
                    Page.ErrorColorOffTime = Color.Transparent
                End If

                Page.ErrorColorFerie = Drawing.ColorTranslator.FromHtml("Orchid")
                If ds.Tables("Plan").Rows(AktivplanId).Item("ErrorColorFerie").ToString <> "" Then Page.ErrorColorFerie = Drawing.ColorTranslator.FromHtml(ds.Tables("Plan").Rows(AktivplanId).Item("ErrorColorFerie").ToString)
                If Page.ErrorColorFerie = Color.White Then
                    Page.ErrorColorFerie = Color.Transparent
                End If

                If ds.Tables("Plan").Rows(AktivplanId).Item("ShowNonKompetence").ToString = "True" Then
                    Page.VisNonKompetence = True
                Else
                    Page.VisNonKompetence = False
                End If

                If ds.Tables("Plan").Rows(AktivplanId).Item("VisAntalICelle").ToString = "True" Then
                    Page.VisAntalICelle = True
                Else
                    Page.VisAntalICelle = False
                End If

                If ds.Tables("Plan").Rows(AktivplanId).Item("WorkRules").ToString = "True" Then
                    Page.ShowWorkRules = True
                Else
                    Page.ShowWorkRules = False
                End If

                If ds.Tables("Plan").Rows(AktivplanId).Item("NormOnOff").ToString = "True" Then
                    Page.Norm_timer_aktive_paa_plan = True
                Else
                    Page.Norm_timer_aktive_paa_plan = False
                End If

                Page.Overenskomst = 2
                If ds.Tables("Plan").Rows(AktivplanId).Item("Overenskomst").ToString <> "" Then
                    Page.Overenskomst = ds.Tables("Plan").Rows(AktivplanId).Item("Overenskomst").ToString
                End If

                ' The norm period table is loaded only when NormOnOff is set. The flag is turned
                ' back off when the plan has no Plan_Norm_Admin rows or the load throws, so while
                ' the flag stays true NormTimerAdminDS holds at least one row.
                If Page.Norm_timer_aktive_paa_plan = True Then
                    Try
                        Page.NormTimerAdminDS = Nothing
                        Dim sqlSelect2 As String = "SELECT * FROM Plan_Norm_Admin where Lnogle = '" & Lokalnogle & "' and Aplan = " & Page.plannr
                        Page.NormTimerAdminDS = SQL_con(sqlSelect2, "Norm", "Load_plan_data", Nothing, False, True, "", "")
                        If Page.NormTimerAdminDS.Tables("Norm").Rows.Count = 0 Then
                            Page.Norm_timer_aktive_paa_plan = False
                        End If
                    Catch ex As Exception
                        ' The error is shown in a message box and swallowed, so loading continues
                        ' without norm hours.
                        MsgBox("Fejl load af normtids-perioden")
                        Page.Norm_timer_aktive_paa_plan = False
                    End Try
                End If

                ' An empty Besked_antal_dage means 0 days; otherwise the cell's value is assigned
                ' without explicit conversion.
                If ds.Tables("Plan").Rows(AktivplanId).Item("Besked_antal_dage").ToString = "" Then
                    Page.Send_besked_til_bruger_ved_andring_dage_for = 0
                Else
                    Page.Send_besked_til_bruger_ved_andring_dage_for = ds.Tables("Plan").Rows(AktivplanId).Item("Besked_antal_dage")
                End If

                If ds.Tables("Plan").Rows(AktivplanId).Item("SendMessageOnlyAccepted").ToString = "True" Then
                    Page.SendMessageOnlyAccepted = True
                Else
                    Page.SendMessageOnlyAccepted = False
                End If

                ' Reset to False first, so a value from an earlier load does not survive when the
                ' cell is not "True".
                Page.OnskePlanActive = False
                If ds.Tables("Plan").Rows(AktivplanId).Item("WishPlanActive").ToString = "True" Then Page.OnskePlanActive = True
            End If

            ' Salary pages check each pair in a separate call and keep only the pairs the service
            ' marks for salary sending.
            If Page.name = "Plan_new_OversigtLon" OrElse Page.name = "Lon" Then

                '############# Ønskeplan #############
                Dim gbf As New GetParameterFromWebservice.GetParameterSoapClient
                ' Each service call may take at most 8 seconds before it times out.
                gbf.InnerChannel.OperationTimeout = New TimeSpan(0, 0, 8)
                ' This sets TLS 1.2 for the whole process through the global ServicePointManager,
                ' not just for this client.
                Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                Dim au As New GetParameterFromWebservice.AuthenticationHeader()
                au.UserName = WsAuthUsername
                au.Password = WsAuthPassword
                Dim AllSendSalaryx As String = ""
                ' Trimming "#" removes the leading separators, so "##X|A#B|C" becomes the pairs
                ' X|A and B|C; a PlanInst holding no pairs becomes one empty entry.
                Dim indholdNyt() As String = PlanInst.Trim("#").Split("#")
                ' There is no Catch, so a failing call leaves the method with its exception once
                ' the client is closed, and the rest of this block is not applied.
                Try
                    For i1 As Integer = 0 To indholdNyt.Length - 1
                        Dim info2() As String = indholdNyt(i1).Split("|")
                        ' Skips the empty entry that an empty pair list produces.
                        If indholdNyt(i1) <> "" Then
                            ' The reply is split on "#" and only its fifth field is read; a pair
                            ' counts when that field is exactly "True", and replies with fewer
                            ' than five fields are ignored. Example: X|A and B|C both marked give
                            ' "X|A,B|C".
                            Dim StringInstAfdcode As String = gbf.SalaryCode(au, TopInst, info2(0), info2(1), "").ToString
                            Dim StringInstAfdcode2() As String = StringInstAfdcode.Split("#")
                            If StringInstAfdcode2.Length >= 5 Then
                                If StringInstAfdcode2(4) = "True" Then
                                    If AllSendSalaryx <> "" Then AllSendSalaryx = AllSendSalaryx & ","
                                    AllSendSalaryx = AllSendSalaryx & indholdNyt(i1)
                                End If
                            End If
                        End If
                    Next
                Finally
                    CloseClient(gbf)
                End Try

                If ds.Tables("Plan").Rows(AktivplanId).Item("ClosedUgeplan").ToString = "True" Then
                    Page.ClosedUgeplan = True
                Else
                    Page.ClosedUgeplan = False
                End If
                Page.AllSendSalary = AllSendSalaryx
                '############# End Ønskeplan #############


                If ds.Tables("Plan").Rows(AktivplanId).Item("CheckInCard").ToString = "True" Then
                    Page.CheckInCard = True
                Else
                    Page.CheckInCard = False
                End If


                If ds.Tables("Plan").Rows(AktivplanId).Item("FrihedAnsogning").ToString = "True" Then
                    Page.Forespoergsel = ds.Tables("Plan").Rows(AktivplanId).Item("Id").ToString
                Else
                    If IsNothing(ds.Tables("Plan").Rows(AktivplanId).Item("FrihedAnsogning").ToString) Then

                        Page.Forespoergsel = ds.Tables("Plan").Rows(AktivplanId).Item("FrihedAnsogning").ToString
                    Else
                        Page.Forespoergsel = ds.Tables("Plan").Rows(AktivplanId).Item("Id").ToString
                    End If

                End If

                If ds.Tables("Plan").Rows(AktivplanId).Item("ShowCodeAndPay").ToString = "True" Then
                    Page.ShowCodeAndPay = True
                Else
                    Page.ShowCodeAndPay = False
                End If

                If ds.Tables("Plan").Rows(AktivplanId).Item("AllowAnotherUserSameWeek").ToString = "True" Then
                    Page.AllowAnotherUserSameWeek = True
                Else
                    Page.AllowAnotherUserSameWeek = False
                End If
            End If

            ' Only Plan_new gets Inst, the panel colours and the remaining display settings below.
            If Page.name = "Plan_new" Then

                Page.Inst = ParameterGrouddata.Inst
                If ds.Tables("Plan").Rows(AktivplanId).Item("Inst").ToString <> "" Then
                    Page.Inst = ds.Tables("Plan").Rows(AktivplanId).Item("Inst").ToString
                End If
                Page.AfdCode = ds.Tables("Plan").Rows(AktivplanId).Item("AfdCode").ToString
                '############# Ønskeplan #############


                Dim gbf As New GetParameterFromWebservice.GetParameterSoapClient
                gbf.InnerChannel.OperationTimeout = New TimeSpan(0, 0, 8)
                Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                Dim au As New GetParameterFromWebservice.AuthenticationHeader()
                au.UserName = WsAuthUsername
                au.Password = WsAuthPassword
                Dim AuthWebservice As GetParameterFromWebservice.GetParameterSoapClient = gbf
                Dim AllSendSalaryx As String = ""
                Try
                    ' Here the whole PlanInst string, leading separators included, goes to
                    ' SalaryCodeBatch in a single call, and the reply is stored unchanged, unlike
                    ' the per-pair filtering done for the salary pages.
                    AllSendSalaryx = AuthWebservice.SalaryCodeBatch(au, TopInst, PlanInst).ToString
                Finally
                    CloseClient(gbf)
                End Try

                Page.AllSendSalary = AllSendSalaryx

                '############# End Ønskeplan #############
                Page.FaaKompetencerEjIndsaette = ds.Tables("Plan").Rows(AktivplanId).Item("FaaKompetencerEjIndsaette").ToString
                Page.FaaKompetencerFordelProcent = ds.Tables("Plan").Rows(AktivplanId).Item("FaaKompetencer").ToString

                ' Appends to the title the name the page held before this call, because Plannavn
                ' is reloaded from the row only on the next line.
                Page.Text += " " & Page.Plannavn

                Page.Plannavn = ds.Tables("Plan").Rows(AktivplanId).Item("Navn").ToString
                ' The panels take the error colours set in the non-wish block above, which always
                ' runs for this page name.
                Page.Panel6.BackColor = Page.ErrorColorConflikt
                Page.Panel7.BackColor = Page.ErrorColorWrongTime
                Page.Panel5.BackColor = Page.ErrorColorUnknow
                Page.Panel12.BackColor = Page.ErrorColorOffTime


                Page.OversigtSort = Plan_new_Oversigt_sort.SortString(ds.Tables("Plan").Rows(AktivplanId).Item("OversigtSort").ToString, Page.plannr)
                If ds.Tables("Plan").Rows(AktivplanId).Item("Plandato") IsNot Nothing Then
                    Page.plandato = ds.Tables("Plan").Rows(AktivplanId).Item("Plandato").ToString
                    Page.Dragdroptext.Text = "Sidste plan indsat: " & ds.Tables("Plan").Rows(AktivplanId).Item("Plandato").ToString
                End If

                If ds.Tables("Plan").Rows(AktivplanId).Item("Rest_timer_vises").ToString <> "" Then
                    ' CInt throws on text that is not a number; an empty cell gives 0.
                    Page.Rest_tid__registrere_over_antal_minutter = CInt(ds.Tables("Plan").Rows(AktivplanId).Item("Rest_timer_vises").ToString)
                Else
                    Page.Rest_tid__registrere_over_antal_minutter = 0
                End If

                If ds.Tables("Plan").Rows(AktivplanId).Item("LogoutTime").ToString <> "" Then
                    Page.LogoutTime = CInt(ds.Tables("Plan").Rows(AktivplanId).Item("LogoutTime").ToString)
                Else
                    ' LogoutTime, and TimerPrUgeNorm below, both default to 10 when the cell is
                    ' empty.
                    Page.LogoutTime = 10
                End If

                If ds.Tables("Plan").Rows(AktivplanId).Item("TimerPrUgeNorm").ToString <> "" Then
                    Page.TimerPrUgeNorm = CInt(ds.Tables("Plan").Rows(AktivplanId).Item("TimerPrUgeNorm").ToString)
                Else
                    Page.TimerPrUgeNorm = 10
                End If

                Page.IdWithSymbol = ds.Tables("Plan").Rows(AktivplanId).Item("Symbol").ToString
                Page.Lukket_rum_farve = ds.Tables("Plan").Rows(AktivplanId).Item("Lukket_rum_farve").ToString

                ' Forespoergsel is the plan's Id when FrihedAnsogning is "True"; otherwise it is
                ' the cell text itself, such as "False" or an empty string.
                If ds.Tables("Plan").Rows(AktivplanId).Item("FrihedAnsogning").ToString = "True" Then
                    Page.Forespoergsel = ds.Tables("Plan").Rows(AktivplanId).Item("Id").ToString
                Else
                    Page.Forespoergsel = ds.Tables("Plan").Rows(AktivplanId).Item("FrihedAnsogning").ToString
                End If

                ' The request panel shows for any non-empty value other than "False", so both
                ' "True" and any other stored text show it.
                If ds.Tables("Plan").Rows(AktivplanId).Item("FrihedAnsogning").ToString <> "" Then
                    If ds.Tables("Plan").Rows(AktivplanId).Item("FrihedAnsogning").ToString <> "False" Then
                        Page.ForespoergselPanel.Visible = True
                    Else
                        Page.ForespoergselPanel.Visible = False
                    End If
                Else
                    Page.ForespoergselPanel.Visible = False
                End If

                ' VikarModul follows the same rule: it is on unless the cell is empty or "False".
                If ds.Tables("Plan").Rows(AktivplanId).Item("Vikar").ToString <> "" Then
                    If ds.Tables("Plan").Rows(AktivplanId).Item("Vikar").ToString <> "False" Then
                        Page.VikarModul = True
                    Else
                        Page.VikarModul = False
                    End If
                Else
                    Page.VikarModul = False
                End If

                If ds.Tables("Plan").Rows(AktivplanId).Item("ShowSaldi").ToString = "True" Then
                    Page.CountSaldi = True
                Else
                    Page.CountSaldi = False
                End If

                ' Each page-name branch sets its own ShowCodeAndPay, AllowAnotherUserSameWeek and
                ' CheckInCard, because at most one of the Wish Planner, salary and Plan_new
                ' branches runs for a page.
                If ds.Tables("Plan").Rows(AktivplanId).Item("ShowCodeAndPay").ToString = "True" Then
                    Page.ShowCodeAndPay = True
                Else
                    Page.ShowCodeAndPay = False
                End If

                Page.Lukket_rum_farve = ds.Tables("Plan").Rows(AktivplanId).Item("Lukket_rum_farve").ToString

                If ds.Tables("Plan").Rows(AktivplanId).Item("WishPlanActive").ToString = "True" Then
                    Page.OnskePlanToolStripMenuItem.Visible = True
                Else
                    Page.OnskePlanToolStripMenuItem.Visible = False
                End If

                If ds.Tables("Plan").Rows(AktivplanId).Item("OpenRullePlan").ToString = "True" Then
                    Page.OpenRullePlan = True
                Else
                    Page.OpenRullePlan = False
                End If

                If ds.Tables("Plan").Rows(AktivplanId).Item("RoomPlan").ToString = "True" Then
                    Page.RoomPlan = True
                Else
                    Page.RoomPlan = False
                End If

                If ds.Tables("Plan").Rows(AktivplanId).Item("CheckInCard").ToString = "True" Then
                    Page.CheckInCard = True
                Else
                    Page.CheckInCard = False
                End If

                If ds.Tables("Plan").Rows(AktivplanId).Item("AllowAnotherUserSameWeek").ToString = "True" Then
                    Page.AllowAnotherUserSameWeek = True
                Else
                    Page.AllowAnotherUserSameWeek = False
                End If

                ' FlexParameter is stored as raw text and is not parsed here.
                Page.FlexParameter = ds.Tables("Plan").Rows(AktivplanId).Item("FlexParameter").ToString

            End If

        End If

    End Sub

    ''' <summary>
    ''' Closes a web-service client after use, or aborts it when it is faulted or the close fails.
    ''' </summary>
    Friend Sub CloseClient(ByVal client As System.ServiceModel.ICommunicationObject)
        ' A Nothing client is accepted, so callers can pass their client from a Finally block
        ' without checking it first.
        If client Is Nothing Then Return
        Try
            ' Calling Close on a faulted channel throws, so a faulted client is aborted instead.
            If client.State = System.ServiceModel.CommunicationState.Faulted Then
                client.Abort()
            Else
                client.Close()
            End If
        Catch ex As Exception
            ' When Close itself throws, for example on timeout or a communication error, Abort
            ' releases the client without waiting, and the exception is not passed on.
            client.Abort()
        End Try
    End Sub

    ''' <summary>
    ''' Writes "" into a row's empty Fra, Til and Kode cells on the grid's own thread, so that a
    ''' background worker's Replace calls and comparisons on them have a value to work on.
    ''' </summary>
    Friend Sub TommeCellerSomTekst(ByVal DGV As DataGridView, ByVal Raekke As Integer)
        ' Invoke is synchronous, so the calling worker waits until the UI thread has filled the
        ' cells; a Raekke outside the grid's rows throws.
        DGV.Invoke(New MethodInvoker(Sub()
                                         For Each Kolonne In {"Fra", "Til", "Kode"}
                                             ' Only a Nothing value is replaced; any other value,
                                             ' including an existing empty string, stays as it is.
                                             If DGV.Rows(Raekke).Cells(Kolonne).Value Is Nothing Then
                                                 DGV.Rows(Raekke).Cells(Kolonne).Value = ""
                                             End If
                                         Next
                                     End Sub))
    End Sub
End Module
