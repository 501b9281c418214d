''' <summary>
''' Loads one plan's settings row from the [Plan] table into the form's controls and writes it back
''' whenever the user changes a setting. The Load event fills the two day combo boxes first and then
''' calls opdate_Click, which reads the row, fills the shift-code grid and lists the other front
''' plans. The shared Loader flag stays True while code fills the controls, so the save handler and
''' the grid handler return at once and do not write half-loaded values. generelle_aendringer saves
''' all settings as one row update, except AllowCodeUserChange, which the grid handler writes on its
''' own.
''' </summary>
Public Class AdminrumOversigt
    ''' <summary>
    ''' Set while code is filling controls. Both change handlers check it and exit, so changes made
    ''' during loading are not written back.
    ''' </summary>
    Dim Loader As Boolean = False
    ''' <summary>
    ''' Reads the current plan row, pushes each stored setting into its control, then lists the
    ''' other front plans and ticks the ones stored for this plan. Loader is raised first so the
    ''' control events fired by these assignments do not save. The plan row must exist, because
    ''' every read uses Rows(0) and an empty result throws.
    ''' </summary>
    Private Sub opdate_Click()
        Loader = True
        Dim SQLconn As New SqlClient.SqlConnection
        SQLconn.ConnectionString = conn(0)
        SQLconn.Open()
        Try

        Dim planDs As New DataSet
        Dim dato_min As New DataSet
        Dim dato_max As New DataSet
        Dim Plan_CheckGruppe_tjk As New DataSet
        Dim Funktion_regel As New DataSet

        Dim SQLquery As String

        Dim Plan_loops As Integer = 0

        SQLquery = "SELECT TOP 1 * FROM [Plan] where Lnogle = @Lnogle and id = @Plannr"
        Dim sqlammen As New SqlClient.SqlDataAdapter(SQLquery, SQLconn)
        sqlammen.SelectCommand.Parameters.AddWithValue("@Lnogle", Lokalnogle)
        sqlammen.SelectCommand.Parameters.AddWithValue("@Plannr", Plan_new_OversigtLon.Plannr)
        sqlammen.Fill(planDs, "Plan")

        ' Read here, before planDs is reset and refilled with the other plans further down. It is
        ' a dash-delimited value list such as "-7-12-", used later to tick those plans.
        Dim AllowAnotherPlanMemberToSee As String = planDs.Tables("Plan").Rows(0).Item("AllowAnotherPlanMemberToSee").ToString

        ' A NULL column gives "" from ToString, and DBNull cannot be assigned to Value, so a blank
        ' column maps to 0.
        If planDs.Tables("Plan").Rows(0).Item("Besked_antal_dage").ToString = "" Then
            Besked_antal_dage.Value = 0
        Else
            Besked_antal_dage.Value = planDs.Tables("Plan").Rows(0).Item("Besked_antal_dage")
        End If

        If planDs.Tables("Plan").Rows(0).Item("AllowCodeUserChangeNorm").ToString = "" Then
            VagsedlerNorm.Value = 0
        Else
            VagsedlerNorm.Value = planDs.Tables("Plan").Rows(0).Item("AllowCodeUserChangeNorm")
        End If


        ' The grid is filled while Loader is True, so its CellValueChanged handler does not write
        ' the codes straight back.
        VagsedlerLoad(VagsedlerDGV, planDs.Tables("Plan").Rows(0).Item("AllowCodeUserChange").ToString)

        Dim authentication = New DN2Lkey.AuthenticationHeader()
        authentication.UserName = WsAuthUsername
        authentication.Password = WsAuthPassword


        Dim Vagsedler_Servisen As New DN2Lkey.DN2LkeySoapClient
        Dim Vagsedler_Kode As String = Vagsedler_Servisen.GetUserChangeCode(authentication, TopInst, Inst, "", Ln, Plan_new_OversigtLon.Plannr)
        Label77.Text = Vagsedler_Kode



        ' Bit columns read as Boolean and ToString to "True" or "False". NULL gives "", which
        ' leaves the box unchecked.
        If planDs.Tables("Plan").Rows(0).Item("SendMessageOnlyAccepted").ToString = "True" Then
            SendMessageOnlyAccepted.Checked = True
        Else
            SendMessageOnlyAccepted.Checked = False
        End If

        If planDs.Tables("Plan").Rows(0).Item("ShowOnlyAcceptPlans").ToString = "True" Then
            ShowOnlyAcceptPlans.Checked = True
        Else
            ShowOnlyAcceptPlans.Checked = False
        End If

        'arbejdstidsregler

        If planDs.Tables("Plan").Rows(0).Item("WorkRules").ToString = "True" Then
            ArbejdstidsreglerChecked.Checked = True
        Else
            ArbejdstidsreglerChecked.Checked = False
        End If

        NonCodesWeekendsHolydays.Text = planDs.Tables("Plan").Rows(0).Item("NonCodesWeekendsHolydays").ToString.Trim(",")
        ' Stored as day|time|day|time, the same order the save handler writes. Anything that does
        ' not split into exactly four parts falls back to the built-in default, including a NULL
        ' column, which gives one empty part.
        Dim WeekendCountFromToString() As String = planDs.Tables("Plan").Rows(0).Item("WeekendCountFromTo").ToString.Split("|")
        If WeekendCountFromToString.Length <> 4 Then
            WeekendCountFromToString = "5|15:00|1|07:00".Split("|")
        End If
        ' Matched against the combo's value members, which the Load event bound before calling
        ' this method.
        ComboBoxCountFromDay.SelectedValue = WeekendCountFromToString(0)
        TextBoxCountFromDayTime.Text = WeekendCountFromToString(1)
        ComboBoxCountToDay.SelectedValue = WeekendCountFromToString(2)
        TextBoxCountToDayTime.Text = WeekendCountFromToString(3)

        ' A non-numeric or NULL value leaves the control at whatever value it already has.
        If IsNumeric(planDs.Tables("Plan").Rows(0).Item("ForespoergselCantWishWeeksFromNow")) Then
            ForespoergselCantWishWeeksFromNow.Value = planDs.Tables("Plan").Rows(0).Item("ForespoergselCantWishWeeksFromNow")
        End If

        'StregdagEfterVagt

        Dim StregdagEfterVagt As String = planDs.Tables("Plan").Rows(0).Item("StregdagEfterVagt").ToString
        ' Checked weekdays are stored as digits between dashes, for example "-0-4-" for Monday and
        ' Friday. Each box is only set to checked here and is never cleared.
        If InStr(StregdagEfterVagt, "-0-", CompareMethod.Binary) > 0 Then
            StregMonday.Checked = True
        End If
        If InStr(StregdagEfterVagt, "-1-", CompareMethod.Binary) > 0 Then
            StregTuesday.Checked = True
        End If
        If InStr(StregdagEfterVagt, "-2-", CompareMethod.Binary) > 0 Then
            StregWednesday.Checked = True
        End If
        If InStr(StregdagEfterVagt, "-3-", CompareMethod.Binary) > 0 Then
            StregThursday.Checked = True
        End If
        If InStr(StregdagEfterVagt, "-4-", CompareMethod.Binary) > 0 Then
            StregFriday.Checked = True
        End If
        If InStr(StregdagEfterVagt, "-5-", CompareMethod.Binary) > 0 Then
            StregSaturday.Checked = True
        End If
        If InStr(StregdagEfterVagt, "-6-", CompareMethod.Binary) > 0 Then
            StregSunday.Checked = True
        End If


        Panel3.Visible = True

        SQLquery = "SELECT * FROM Ugeplan_Funktions_regler where Aplan = @Plannr and Lnogle = @Lnogle "
        Dim sqlammen_Funktion_regel As New SqlClient.SqlDataAdapter(SQLquery, SQLconn)
        sqlammen_Funktion_regel.SelectCommand.Parameters.AddWithValue("@Plannr", Plan_new_OversigtLon.Plannr)
        sqlammen_Funktion_regel.SelectCommand.Parameters.AddWithValue("@Lnogle", Lokalnogle)
        sqlammen_Funktion_regel.Fill(Funktion_regel, "Funktion_regel")


        SQLquery = "SELECT * FROM Ugeplanadmin where Aplan = @Plannr and Lnogle = @Lnogle order by Gruppenr"
        Dim sqlammen3 As New SqlClient.SqlDataAdapter(SQLquery, SQLconn)
        sqlammen3.SelectCommand.Parameters.AddWithValue("@Plannr", Plan_new_OversigtLon.Plannr)
        sqlammen3.SelectCommand.Parameters.AddWithValue("@Lnogle", Lokalnogle)
        sqlammen3.Fill(Plan_CheckGruppe_tjk, "Plan")

        Dim Find_scroll_pos As Integer = 0

        Dim Funktion_reel_obligatoriske_numre As ArrayList = New ArrayList

        Do While Plan_loops < Plan_CheckGruppe_tjk.Tables("Plan").Rows.Count
            If Plan_CheckGruppe_tjk.Tables("Plan").Rows(Plan_loops).Item("Funktions_Slut").ToString = "" Then
                Plan_CheckGruppe_tjk.Tables("Plan").Rows(Plan_loops).Item("Funktions_Slut") = "30000101"
            End If
            If datotodate(DateTime.Now.ToShortDateString) <= Plan_CheckGruppe_tjk.Tables("Plan").Rows(Plan_loops).Item("Funktions_Slut").ToString Then
                If Plan_CheckGruppe_tjk.Tables("Plan").Rows(Plan_loops).Item("Indsat_Ved_Indlasning").ToString <> "" Then
                    If CInt(Plan_CheckGruppe_tjk.Tables("Plan").Rows(Plan_loops).Item("Indsat_Ved_Indlasning")) = 1 Then
                    Else
                    End If
                End If
                Dim Funktions_regel_med_funktioner As String = ""
                If Plan_CheckGruppe_tjk.Tables("Plan").Rows(Plan_loops).Item("Funktions_regel").ToString <> "" Then
                    If Plan_CheckGruppe_tjk.Tables("Plan").Rows(Plan_loops).Item("Funktions_regel").ToString = "0" Then
                    Else
                        Funktions_regel_med_funktioner = "*" & vbCrLf
                        For Function_count_regel = 0 To Funktion_regel.Tables("Funktion_regel").Rows.Count - 1
                            If Funktion_regel.Tables("Funktion_regel").Rows(Function_count_regel).Item("Id11").ToString = Plan_CheckGruppe_tjk.Tables("Plan").Rows(Plan_loops).Item("Funktions_regel").ToString Then
                                Funktions_regel_med_funktioner = Funktions_regel_med_funktioner & "Regel: '" & Funktion_regel.Tables("Funktion_regel").Rows(Function_count_regel).Item("Navn").ToString & "' / Max = " & Funktion_regel.Tables("Funktion_regel").Rows(Function_count_regel).Item("Maks_antal").ToString & " / Max efter hinanden = " & Funktion_regel.Tables("Funktion_regel").Rows(Function_count_regel).Item("Maks_antal_efter").ToString & " / Fri efter opnået max = " & Funktion_regel.Tables("Funktion_regel").Rows(Function_count_regel).Item("Min_fri").ToString & vbCrLf & vbCrLf & "Tilknyttede funktioner: " & vbCrLf
                                Exit For
                            End If
                        Next
                        If Funktions_regel_med_funktioner <> "*" & vbCrLf Then
                            For Function_count = 0 To Plan_CheckGruppe_tjk.Tables("Plan").Rows.Count - 1
                                If Plan_CheckGruppe_tjk.Tables("Plan").Rows(Function_count).Item("Funktions_Slut").ToString = "" Then
                                    Plan_CheckGruppe_tjk.Tables("Plan").Rows(Function_count).Item("Funktions_Slut") = "30000101"
                                End If
                                If datotodate(DateTime.Now.ToShortDateString) <= Plan_CheckGruppe_tjk.Tables("Plan").Rows(Function_count).Item("Funktions_Slut").ToString Then
                                    If (Plan_CheckGruppe_tjk.Tables("Plan").Rows(Function_count).Item("Funktions_regel").ToString) = Plan_CheckGruppe_tjk.Tables("Plan").Rows(Plan_loops).Item("Funktions_regel").ToString Then
                                        Funktions_regel_med_funktioner = Funktions_regel_med_funktioner & Plan_CheckGruppe_tjk.Tables("Plan").Rows(Function_count).Item("Navn").ToString & vbCrLf
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
                Find_scroll_pos = Find_scroll_pos + 1
            End If
            Plan_loops = Plan_loops + 1
        Loop

        ' Clears the first plan's table and schema, so the next Fill into "Plan" holds only the
        ' other plans instead of merging them with the current row.
        planDs.Reset()

        ' Selects the other plans with Front = 'Ja' under the same Lnogle, excluding the current
        ' plan. These fill the checked list whose ticks are stored in AllowAnotherPlanMemberToSee.
        SQLquery = "SELECT  * FROM [Plan] where Front = 'Ja' and Lnogle = @Lnogle and id <> @Plannr"
        Dim sqlammen2 As New SqlClient.SqlDataAdapter(SQLquery, SQLconn)
        sqlammen2.SelectCommand.Parameters.AddWithValue("@Lnogle", Lokalnogle)
        sqlammen2.SelectCommand.Parameters.AddWithValue("@Plannr", Plan_new_OversigtLon.Plannr)
        sqlammen2.Fill(planDs, "Plan")

        Dim kope_people_Autofill As New ArrayList

        For i = 0 To planDs.Tables("Plan").Rows.Count - 1
            kope_people_Autofill.Add(New GroupItem(planDs.Tables("Plan").Rows(i).Item("Navn"), planDs.Tables("Plan").Rows(i).Item("id")))
        Next

        ' With no other front plans the list gets no data source and nothing is ticked.
        If kope_people_Autofill.Count > 0 Then
            OtherplansList.DataSource = kope_people_Autofill
            OtherplansList.DisplayMember = "FullName"
            OtherplansList.ValueMember = "ShortName"
            OtherplansList.SelectedIndex = 0

            ' SelectedValue reflects only the selected item, so each item is selected in turn to
            ' read its value. With a stored "-7-12-", the items with values 7 and 12 are ticked
            ' and all others unticked. The selection then returns to the first item.
            For i = 0 To OtherplansList.Items.Count - 1
                OtherplansList.SelectedIndex = i
                If InStr(AllowAnotherPlanMemberToSee, "-" & OtherplansList.SelectedValue & "-") > 0 Then
                    OtherplansList.SetItemChecked(i, True)
                Else
                    OtherplansList.SetItemChecked(i, False)
                End If
            Next
            OtherplansList.SetSelected(0, True)
        End If
        Plan_loops = 0

        Finally
            SQLconn.Close()
        End Try
        Loader = False
    End Sub
    ''' <summary>
    ''' Binds the weekday combo boxes, then loads the plan. Loader is raised here and stays True
    ''' through opdate_Click, which clears it when done.
    ''' </summary>
    Private Sub AdminrumOversigt_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Loader = True
        Dim kope_people_Autofill As New ArrayList

        kope_people_Autofill.Add(New GroupItem("Mandag", 1))
        kope_people_Autofill.Add(New GroupItem("Tirsdag", 2))
        kope_people_Autofill.Add(New GroupItem("Onsdag", 3))
        kope_people_Autofill.Add(New GroupItem("Torsdag", 4))
        kope_people_Autofill.Add(New GroupItem("Fredag", 5))
        kope_people_Autofill.Add(New GroupItem("Lørdag", 6))
        kope_people_Autofill.Add(New GroupItem("Søndag", 0))

        ComboBoxCountFromDay.DataSource = kope_people_Autofill
        ComboBoxCountFromDay.DisplayMember = "FullName"
        ComboBoxCountFromDay.ValueMember = "ShortName"
        ComboBoxCountFromDay.SelectedIndex = 0

        ' A fresh ArrayList is used for the second combo box. Two controls bound to the same list
        ' on one form share a currency position, so picking a day in one would move the other.
        kope_people_Autofill = New ArrayList
        kope_people_Autofill.Add(New GroupItem("Mandag", 1))
        kope_people_Autofill.Add(New GroupItem("Tirsdag", 2))
        kope_people_Autofill.Add(New GroupItem("Onsdag", 3))
        kope_people_Autofill.Add(New GroupItem("Torsdag", 4))
        kope_people_Autofill.Add(New GroupItem("Fredag", 5))
        kope_people_Autofill.Add(New GroupItem("Lørdag", 6))
        kope_people_Autofill.Add(New GroupItem("Søndag", 0))

        ComboBoxCountToDay.DataSource = kope_people_Autofill
        ComboBoxCountToDay.DisplayMember = "FullName"
        ComboBoxCountToDay.ValueMember = "ShortName"
        ComboBoxCountToDay.SelectedIndex = 0

        ' Called only after both combo boxes are bound, so the stored day values can be selected.
        opdate_Click()

    End Sub
    ''' <summary>
    ''' Runs whenever any listed control changes and saves every setting on the form except the code
    ''' grid, by re-reading the plan row and updating it. Each event writes the whole set of
    ''' columns, so a change to one control also stores the current state of all the others.
    ''' </summary>
    Private Sub generelle_aendringer() Handles OtherplansList.MouseUp, OtherplansList.KeyUp, ForespoergselCantWishWeeksFromNow.ValueChanged, ShowOnlyAcceptPlans.CheckedChanged, SendMessageOnlyAccepted.CheckedChanged, Besked_antal_dage.ValueChanged, VagsedlerNorm.ValueChanged, ComboBoxCountFromDay.SelectedIndexChanged, ComboBoxCountToDay.SelectedIndexChanged, TextBoxCountFromDayTime.TextChanged, TextBoxCountToDayTime.TextChanged, NonCodesWeekendsHolydays.TextChanged, ArbejdstidsreglerChecked.CheckedChanged,
            StregMonday.CheckedChanged, StregTuesday.CheckedChanged, StregWednesday.CheckedChanged, StregThursday.CheckedChanged, StregFriday.CheckedChanged, StregSaturday.CheckedChanged, StregSunday.CheckedChanged
        ' Skipped while the Load event and opdate_Click are filling the controls.
        If Loader = True Then Exit Sub
        Dim SQLconn As New SqlClient.SqlConnection
        SQLconn.ConnectionString = conn(0)
        SQLconn.Open()
        Try
        Dim planDs As New DataSet
        Dim SQLquery As String

        ' The SqlCommandBuilder below derives its UPDATE from this SELECT, so any column assigned
        ' later must appear in this list. The builder also needs key column information among the
        ' selected columns. AllowCodeUserChange is absent here and is written by the grid handler
        ' instead.
        SQLquery = "SELECT TOP 1   AllowAnotherPlanMemberToSee,AllowCodeUserChangeNorm,SeeOtherChoise,WeekendCountFromTo,ForespoergselCantWishWeeksFromNow, NonCodesWeekendsHolydays,StregdagEfterVagt,NoBlockUserRulesWishPlan,VisAntalICelleBruger, VisAntalICelle, TimerPrUgeNorm,LogoutTime,FaaKompetencerEjIndsaette,WorkRules,ShowOnlyAcceptPlans,FaaKompetencer,ErrorColorFerie,ErrorColorOffTime,ErrorColorUnknow,ErrorColorWrongTime,ErrorColorVikar,ErrorColorSearch,ErrorColorConflikt, ShowNonKompetence,Indsaet_ved_blank_dag,Id1,Besked_antal_dage,Rest_timer_vises,Lukket_rum_farve,SendMessageOnlyAccepted FROM [Plan] where Lnogle = @Lnogle and id = @Plannr"
        Dim sqlammen As New SqlClient.SqlDataAdapter(SQLquery, SQLconn)
        sqlammen.SelectCommand.Parameters.AddWithValue("@Lnogle", Lokalnogle)
        sqlammen.SelectCommand.Parameters.AddWithValue("@Plannr", Plan_new_OversigtLon.Plannr)
        sqlammen.Fill(planDs, "Plan")
        Dim cb As New SqlClient.SqlCommandBuilder(sqlammen)


        'WeekendCountFromTo = ComboBoxCountFromDay, TextBoxCountFromDayTime, ComboBoxCountToDay, TextBoxCountToDayTime

        Dim FromTime As String = FormaterTid(TextBoxCountFromDayTime.Text)
        Dim ToTime As String = FormaterTid(TextBoxCountToDayTime.Text)

        ' Written in the same day|time|day|time order the loader splits, for example
        ' "5|15:00|1|07:00". Both times pass through FormaterTid first.
        planDs.Tables("Plan").Rows(0).Item("WeekendCountFromTo") = ComboBoxCountFromDay.SelectedValue & "|" & FromTime & "|" & ComboBoxCountToDay.SelectedValue & "|" & ToTime


        ' Rebuilt from scratch as "-" plus each ticked plan's value and a dash. Ticks on 7 and 12
        ' give "-7-12-", and no ticks give "-". Each ticked item is selected to read its
        ' SelectedValue, which leaves the list's selection on the last ticked item.
        Dim AllowAnotherPlanMemberToSee As String = "-"
        For i = 0 To OtherplansList.Items.Count - 1
            If OtherplansList.GetItemCheckState(i) = CheckState.Checked Then
                OtherplansList.SelectedIndex = i
                AllowAnotherPlanMemberToSee += OtherplansList.SelectedValue & "-"
            End If
        Next
        planDs.Tables("Plan").Rows(0).Item("AllowAnotherPlanMemberToSee") = AllowAnotherPlanMemberToSee

        planDs.Tables("Plan").Rows(0).Item("Besked_antal_dage") = Besked_antal_dage.Value

        ' The same value is also set on Plan_new_OversigtLon, alongside the stored column.
        Plan_new_OversigtLon.Send_besked_til_bruger_ved_andring_dage_for = Besked_antal_dage.Value

        planDs.Tables("Plan").Rows(0).Item("AllowCodeUserChangeNorm") = VagsedlerNorm.Value
        Try
            planDs.Tables("Plan").Rows(0).Item("SendMessageOnlyAccepted") = SendMessageOnlyAccepted.Checked
            Plan_new_OversigtLon.SendMessageOnlyAccepted = SendMessageOnlyAccepted.Checked
        Catch ex As Exception

        End Try
        planDs.Tables("Plan").Rows(0).Item("ShowOnlyAcceptPlans") = ShowOnlyAcceptPlans.Checked


        planDs.Tables("Plan").Rows(0).Item("WorkRules") = ArbejdstidsreglerChecked.Checked
        ' Only the stored value is trimmed; the text box keeps what the user is typing.
        planDs.Tables("Plan").Rows(0).Item("NonCodesWeekendsHolydays") = NonCodesWeekendsHolydays.Text.Trim.Trim(",").Trim
        planDs.Tables("Plan").Rows(0).Item("ForespoergselCantWishWeeksFromNow") = ForespoergselCantWishWeeksFromNow.Value

        'StregdagEfterVagt
        Dim StregdagEfterVagt As String = "-"
        ' Built in the format the loader searches: "-" plus each checked day's digit and a dash,
        ' from Monday 0 to Sunday 6. Tuesday and Sunday give "-1-6-", and no checked day gives
        ' "-".
        If StregMonday.Checked = True Then
            StregdagEfterVagt = StregdagEfterVagt & "0-"
        End If
        If StregTuesday.Checked = True Then
            StregdagEfterVagt = StregdagEfterVagt & "1-"
        End If
        If StregWednesday.Checked = True Then
            StregdagEfterVagt = StregdagEfterVagt & "2-"
        End If
        If StregThursday.Checked = True Then
            StregdagEfterVagt = StregdagEfterVagt & "3-"
        End If
        If StregFriday.Checked = True Then
            StregdagEfterVagt = StregdagEfterVagt & "4-"
        End If
        If StregSaturday.Checked = True Then
            StregdagEfterVagt = StregdagEfterVagt & "5-"
        End If
        If StregSunday.Checked = True Then
            StregdagEfterVagt = StregdagEfterVagt & "6-"
        End If
        planDs.Tables("Plan").Rows(0).Item("StregdagEfterVagt") = StregdagEfterVagt

        ' Sends the changed row through the builder's generated UPDATE. The connection is closed
        ' in Finally whether or not the update succeeds.
        sqlammen.Update(planDs, "Plan")
        Finally
            SQLconn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Fills a Vagtsedler grid from [Plan].AllowCodeUserChange; Adminrum fills its grid the same way.
    ''' </summary>
    Friend Shared Sub VagsedlerLoad(VagsedlerDGV As DataGridView, AllowCodeUserChange As String)
        ' Columns and rows are rebuilt on each call, so a second call replaces the grid's contents
        ' rather than appending to them.
        VagsedlerDGV.Columns.Clear()
        VagsedlerDGV.Rows.Clear()

        VagsedlerDGV.Columns.Add("Kode", "Kode")
        Dim checkBoxColumn As New DataGridViewCheckBoxColumn(False)
        VagsedlerDGV.Columns.Add(checkBoxColumn)
        VagsedlerDGV.Columns(1).Name = "Sendes automatisk"
        VagsedlerDGV.Columns(0).Width = 80
        VagsedlerDGV.Columns(1).Width = 115


        ' AllowCodeUserChange holds comma-separated "code:A" or "code:NA" pairs. An empty string
        ' splits to one empty piece and adds no rows.
        Dim verdi() As String = AllowCodeUserChange.Split(",")
        ' Lists the codes whose checkbox may be ticked: this fixed list plus each MTTKoder entry
        ' whose column 4 is 2 or 3, up to maxMTTKoder inclusive. The commas at both ends let the
        ' InStr tests below match whole codes only.
        Dim BaggrundKode As String = ",101,102,A100,B100,660,"

        For i = 0 To maxMTTKoder
            If MTTKoder(i, 4) = 2 OrElse MTTKoder(i, 4) = 3 Then
                BaggrundKode = BaggrundKode & MTTKoder(i, 1) & ","
            End If
        Next


        For Each verdiValue As String In verdi
            Dim LilleSplit() As String = verdiValue.Split(":")
            ' Entries that do not split into exactly two parts on ":" are dropped.
            If LilleSplit.Length = 2 Then
                ' A code is ticked only when its stored value is not "NA" and the code is in the
                ' list. For example, "101:A,X:A" ticks 101 but shows X unticked, because X is not
                ' in the list.
                If LilleSplit(1) = "NA" OrElse InStr(BaggrundKode, "," & LilleSplit(0) & ",") = 0 Then
                    VagsedlerDGV.Rows.Add(LilleSplit(0), False)
                Else
                    VagsedlerDGV.Rows.Add(LilleSplit(0), True)
                End If
                ' Codes outside the list get a read-only grey checkbox. Rows.Count - 2 addresses
                ' the row just added, because the grid's trailing new row counts as the last row.
                If InStr(BaggrundKode, "," & LilleSplit(0) & ",") = 0 Then
                    VagsedlerDGV.Rows(VagsedlerDGV.Rows.Count - 2).Cells(1).ReadOnly = True
                    VagsedlerDGV.Rows(VagsedlerDGV.Rows.Count - 2).Cells(1).Style.BackColor = Color.LightGray

                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' The grid as AllowCodeUserChange again: "code:A" for a ticked code, "code:NA" for one not ticked.
    ''' </summary>
    Friend Shared Function VagsedlerKoder(VagsedlerDGV As DataGridView) As String
        ' Leaves out the new row and rows with a blank code, and treats a checkbox cell holding
        ' Nothing as unticked. Rows with 101 ticked and X unticked give "101:A,X:NA", which
        ' VagsedlerLoad reads back with X read-only.
        Return String.Join(",", VagsedlerDGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow AndAlso "" & r.Cells(0).Value <> "").Select(Function(r) r.Cells(0).Value & ":" & If(CBool(If(r.Cells(1).Value, False)), "A", "NA")))
    End Function

    ''' <summary>
    ''' Writes the whole grid back to AllowCodeUserChange on every cell change, separately from
    ''' generelle_aendringer, whose SELECT does not include that column. Skipped during loading, so
    ''' the rows added by VagsedlerLoad are not saved.
    ''' </summary>
    Private Sub VagsedlerDGV_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles VagsedlerDGV.CellValueChanged
        If Loader = True Then Exit Sub
        SQL_commandV2("UPDATE [Plan] SET AllowCodeUserChange = @Koder WHERE Lnogle = @Lnogle AND id = @Plannr", "AdminrumOversigt VagsedlerDGV", {New SqlClient.SqlParameter("@Koder", VagsedlerKoder(VagsedlerDGV)), New SqlClient.SqlParameter("@Lnogle", Lokalnogle), New SqlClient.SqlParameter("@Plannr", Plan_new_OversigtLon.Plannr)})
    End Sub
End Class
