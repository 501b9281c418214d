' Builds the news form's plan menus and department buttons once a user is logged on, driven by a
' one-shot LoadTimer tick. The handler reads the site's front plans, layout settings and
' departments through SQL_conV2, sharing a single parameter array across every query. It drops
' plans the user may not see and then creates menu entries for each remaining plan in the edit,
' plan, work-plan and comment menus. Each entry's Tag carries the plan id, or "id|Overenskomst"
' for overview handlers, for the click handler to read. It finally fills the on-call phone buttons
' and enables Timer1, so Timer1 starts only after the menus exist.
Imports System.Data.SqlClient
Imports NORNETIX.Security
Imports System.Net.Mail
Imports Newtonsoft.Json

Partial Public Class Nyheder
    Inherits Form

    ''' <summary>
    ''' Runs its body once: the first tick with a logged-on user disables LoadTimer, so any later
    ''' tick leaves at the Enabled check. Ticks before logon exit without disabling, so the timer
    ''' keeps polling until Logon_user is set.
    ''' </summary>
    Private Sub LoadTimer_Tick(sender As Object, e As EventArgs) Handles LoadTimer.Tick

        If Logon_user Is Nothing Then Exit Sub
        If LoadTimer.Enabled = False Then Exit Sub

        With Me
            ' ArbejdsplanerMenu and Label13 start hidden and are shown again only when the plan
            ' loop finds a plan where Ansat_I_Fremtid returns "Ja" for the user.
            .ArbejdsplanerMenu.Visible = False
            .Label13.Visible = False
            .LoadTimer.Enabled = False
        End With
        ' Admin and the watch list's admin are for users whose SuperUser holds "admin" or "-1-".
        Dim ErAdmin As Boolean = InStr(Logon_user.SuperUser.ToLower, "admin") > 0 OrElse InStr(Logon_user.SuperUser.ToLower, "-1-") > 0
        AdminToolStripMenuItem.Visible = ErAdmin
        LogViewToolStripMenuItem1.Visible = ErAdmin
        LogViewAdminToolStripMenuItem1.Visible = ErAdmin

        Skriv.Tag = "n"

        Dim Afd_data As New System.Data.DataSet
        Dim Bet_data As New System.Data.DataSet
        Dim plan_data_old As New System.Data.DataSet
        Dim Ugeplanadmin As New System.Data.DataSet

        ShowPlansWhenSendingNews = True

        Dim Bet_antal As Integer
        Dim varAkt As Integer
        Dim i As Integer

        ' All four parameters go to every query below, and each SQL text uses only the ones it
        ' names. @id starts as "0" and is replaced for each plan before the ShowLayoutAdmin query.
        Dim sqlParam(3) As SqlParameter
        sqlParam(0) = New SqlParameter("@Lokalnogle", ParameterGrouddata.Lokalnogle)
        sqlParam(1) = New SqlParameter("@FatherID", Logon_user.FatherID)
        sqlParam(2) = New SqlParameter("@Ln", ParameterGrouddata.Ln)
        sqlParam(3) = New SqlParameter("@id", "0")

        ' Bet_data holds the site's front plans ordered by id. After filtering it becomes the
        ' source for the menus, for CheckedListBoxAfdelinger and for the Bet_antal count.
        Bet_data = SQL_conV2(" select ClosedUgeplan,AllowAnotherPlanMemberToSee,NoShowComponentsPlan,FrihedAnsogning,WishPlanActive,Overenskomst,Navn, id, Id1 from [Plan] where Lnogle = @Lokalnogle and Front = 'ja' order by id", "Plan", "Nyheder_load_timer_tick", sqlParam, False, True, "", "")

        Ugeplanadmin = SQL_conV2(" select * from Ugeplanadmin where Lnogle = @Lokalnogle order by Aplan", "Ugeplanadmin", "Nyheder_load_timer_tick", sqlParam, False, True, "", "")

        For i = 0 To Ugeplanadmin.Tables("Ugeplanadmin").Rows.Count - 1
            ' Offers a comment entry only for rows that match every condition:
            ' ShowCommentFieldNews "True", Fremmode_kategori "-1", Alle_rette "True", and today
            ' between Funktions_Start and Funktions_Slut. The date bounds are compared as strings
            ' against datotodate(Date.Now). This loop runs before the visibility filter below, so
            ' it matches Aplan against every front plan of the site.
            If Ugeplanadmin.Tables("Ugeplanadmin").Rows(i)("ShowCommentFieldNews").ToString = "True" AndAlso Ugeplanadmin.Tables("Ugeplanadmin").Rows(i)("Fremmode_kategori").ToString = "-1" AndAlso Ugeplanadmin.Tables("Ugeplanadmin").Rows(i)("Alle_rette").ToString = "True" AndAlso Ugeplanadmin.Tables("Ugeplanadmin").Rows(i)("Funktions_Start").ToString <= datotodate(Date.Now) AndAlso Ugeplanadmin.Tables("Ugeplanadmin").Rows(i)("Funktions_Slut").ToString >= datotodate(Date.Now) Then
                Dim planName As String = ""
                Dim planid As String = ""
                ' Looks up the plan by id. A row whose Aplan matches no front plan leaves planName
                ' empty and gets no menu entry.
                For a As Integer = 0 To Bet_data.Tables("Plan").Rows.Count - 1
                    If Bet_data.Tables("Plan").Rows(a)("id").ToString = Ugeplanadmin.Tables("Ugeplanadmin").Rows(i)("Aplan").ToString Then
                        planName = Bet_data.Tables("Plan").Rows(a)("Navn").ToString
                        planid = Bet_data.Tables("Plan").Rows(a)("id").ToString
                    End If
                Next

                If planName <> "" Then
                    Dim mi As ToolStripMenuItem = New ToolStripMenuItem() With {.Text = planName & ": " & Ugeplanadmin.Tables("Ugeplanadmin").Rows(i)("Navn").ToString}
                    AddHandler mi.Click, AddressOf OpenCommentForPlan
                    ' OpenCommentForPlan receives "planid|Nr". For example, plan 12 with
                    ' Ugeplanadmin row Nr 3 gives the Tag "12|3".
                    mi.Tag = planid & "|" & Ugeplanadmin.Tables("Ugeplanadmin").Rows(i)("Nr").ToString
                    ProgrammerToolStripMenuItem.DropDownItems.Add(mi)
                End If
            End If
        Next


        For i = 0 To Bet_data.Tables("Plan").Rows.Count - 1
            ' Marks every plan that AllowedToSeePlan rejects for this user. AcceptChanges below
            ' then removes the marked rows, so all later indices and counts cover visible plans
            ' only.
            If ParameterGrouddata.AllowedToSeePlan(Logon_user, Bet_data.Tables("Plan").Rows(i)("id").ToString, Bet_data.Tables("Plan").Rows(i)("AllowAnotherPlanMemberToSee").ToString) = False Then
                Bet_data.Tables("Plan").Rows(i).Delete()
            End If
        Next
        Bet_data.Tables("Plan").AcceptChanges()

        ' Bet_antal is the number of visible plans. It is used later as the first bound of the
        ' department loop.
        Bet_antal = Bet_data.Tables("Plan").Rows.Count

        'Lav Topmenu (plejeplan)
        For i = 0 To Bet_data.Tables("Plan").Rows.Count - 1


            Dim mi As ToolStripMenuItem = New ToolStripMenuItem(Bet_data.Tables("Plan").Rows(i)("Navn").ToString)
            mi.ShowShortcutKeys = True
            ' Gives the first 18 plans an Alt shortcut. Indices 0 to 8 get Alt+1 to Alt+9, and
            ' indices 9 to 17 get Alt+B and then Alt+D through Alt+K. For example, the eleventh
            ' plan (i = 10) gets Alt+D, and plans from the nineteenth on get no shortcut.
            If i < 9 Then
                If i = 0 Then mi.ShortcutKeys = Keys.Alt Or Keys.D1
                If i = 1 Then mi.ShortcutKeys = Keys.Alt Or Keys.D2
                If i = 2 Then mi.ShortcutKeys = Keys.Alt Or Keys.D3
                If i = 3 Then mi.ShortcutKeys = Keys.Alt Or Keys.D4
                If i = 4 Then mi.ShortcutKeys = Keys.Alt Or Keys.D5
                If i = 5 Then mi.ShortcutKeys = Keys.Alt Or Keys.D6
                If i = 6 Then mi.ShortcutKeys = Keys.Alt Or Keys.D7
                If i = 7 Then mi.ShortcutKeys = Keys.Alt Or Keys.D8
                If i = 8 Then mi.ShortcutKeys = Keys.Alt Or Keys.D9
            Else
                If i = 9 Then mi.ShortcutKeys = Keys.Alt Or Keys.B
                If i = 10 Then mi.ShortcutKeys = Keys.Alt Or Keys.D
                If i = 11 Then mi.ShortcutKeys = Keys.Alt Or Keys.E
                If i = 12 Then mi.ShortcutKeys = Keys.Alt Or Keys.F
                If i = 13 Then mi.ShortcutKeys = Keys.Alt Or Keys.G
                If i = 14 Then mi.ShortcutKeys = Keys.Alt Or Keys.H
                If i = 15 Then mi.ShortcutKeys = Keys.Alt Or Keys.I
                If i = 16 Then mi.ShortcutKeys = Keys.Alt Or Keys.J
                If i = 17 Then mi.ShortcutKeys = Keys.Alt Or Keys.K
            End If
            mi.Name = Bet_data.Tables("Plan").Rows(i)("Navn").ToString
            ' Logon_user.Super lists plan ids wrapped as "-id-" or "-id(". For example, with Super
            ' "-4-7(" plans 4 and 7 are enabled, while plan 47 is not, because the search text is
            ' "-47-" or "-47(".
            If InStr(Logon_user.Super, "-" & Bet_data.Tables("Plan").Rows(i)("id").ToString & "-") > 0 OrElse InStr(Logon_user.Super, "-" & Bet_data.Tables("Plan").Rows(i)("id").ToString & "(") > 0 Then
                mi.Enabled = True
                ' A plan with ClosedUgeplan set only opens its overview, so its Tag also carries
                ' Overenskomst. An open plan opens through PlejegruppenToolStripMenuItem_Click
                ' with just the id.
                If Bet_data.Tables("Plan").Rows(i)("ClosedUgeplan").ToString <> "True" Then
                    mi.Tag = Bet_data.Tables("Plan").Rows(i)("id").ToString
                    AddHandler mi.Click, AddressOf PlejegruppenToolStripMenuItem_Click
                Else
                    mi.Tag = Bet_data.Tables("Plan").Rows(i)("id").ToString & "|" & Bet_data.Tables("Plan").Rows(i)("Overenskomst").ToString
                    AddHandler mi.Click, AddressOf OpenOverview
                End If
            Else
                mi.Enabled = False
            End If

            ' A closed plan gets a single item in each of the two menus. An open plan gets a
            ' submenu with plan, overview and optional wish plan entries instead.
            If Bet_data.Tables("Plan").Rows(i)("ClosedUgeplan").ToString = "True" Then
                RedigereToolStripMenuItem.DropDownItems.Add(mi)
                Dim mi2 As ToolStripMenuItem = New ToolStripMenuItem(Bet_data.Tables("Plan").Rows(i)("Navn").ToString)
                mi2.Tag = Bet_data.Tables("Plan").Rows(i)("id").ToString & "|" & Bet_data.Tables("Plan").Rows(i)("Overenskomst").ToString
                AddHandler mi2.Click, AddressOf OpenOverview
                PlejeplanToolStripMenuItem.DropDownItems.Add(mi2)
            Else
                ' mitemp refers to the same item as mi, so the Control shortcuts set below replace
                ' mi's Alt shortcut. mi2a copies the Alt shortcut before that change, and mi3
                ' copies the Control shortcut after it. For example, at i = 0, mi2a gets Alt+1
                ' while mi and mi3 get Control+1.
                Dim mitemp As ToolStripMenuItem = mi
                Dim mi2a As ToolStripMenuItem = New ToolStripMenuItem(Bet_data.Tables("Plan").Rows(i)("Navn").ToString)
                AddHandler mi2a.Click, AddressOf PlejegruppenToolStripMenuItem_Click
                mi2a.Tag = Bet_data.Tables("Plan").Rows(i)("id").ToString
                mi2a.ShortcutKeys = mi.ShortcutKeys
                mi2a.Enabled = mi.Enabled
                mi.DropDownItems.Add(mi2a)

                If i < 9 Then
                    If i = 0 Then mitemp.ShortcutKeys = Keys.Control Or Keys.D1
                    If i = 1 Then mitemp.ShortcutKeys = Keys.Control Or Keys.D2
                    If i = 2 Then mitemp.ShortcutKeys = Keys.Control Or Keys.D3
                    If i = 3 Then mitemp.ShortcutKeys = Keys.Control Or Keys.D4
                    If i = 4 Then mitemp.ShortcutKeys = Keys.Control Or Keys.D5
                    If i = 5 Then mitemp.ShortcutKeys = Keys.Control Or Keys.D6
                    If i = 6 Then mitemp.ShortcutKeys = Keys.Control Or Keys.D7
                    If i = 7 Then mitemp.ShortcutKeys = Keys.Control Or Keys.D8
                    If i = 8 Then mitemp.ShortcutKeys = Keys.Control Or Keys.D9
                Else
                    If i = 9 Then mitemp.ShortcutKeys = Keys.Control Or Keys.B
                    If i = 10 Then mitemp.ShortcutKeys = Keys.Control Or Keys.D
                    If i = 11 Then mitemp.ShortcutKeys = Keys.Control Or Keys.E
                    If i = 12 Then mitemp.ShortcutKeys = Keys.Control Or Keys.F
                    If i = 13 Then mitemp.ShortcutKeys = Keys.Control Or Keys.G
                    If i = 14 Then mitemp.ShortcutKeys = Keys.Control Or Keys.H
                    If i = 15 Then mitemp.ShortcutKeys = Keys.Control Or Keys.I
                    If i = 16 Then mitemp.ShortcutKeys = Keys.Control Or Keys.J
                    If i = 17 Then mitemp.ShortcutKeys = Keys.Control Or Keys.K
                End If

                Dim mi3 As ToolStripMenuItem = New ToolStripMenuItem("Oversigt")
                AddHandler mi3.Click, AddressOf OpenOverview
                mi3.Tag = Bet_data.Tables("Plan").Rows(i)("id").ToString & "|" & Bet_data.Tables("Plan").Rows(i)("Overenskomst").ToString
                mi3.ShortcutKeys = mi.ShortcutKeys
                mi3.Enabled = mi.Enabled
                mi.DropDownItems.Add(mi3)

                If Bet_data.Tables("Plan").Rows(i)("WishPlanActive").ToString = "True" Then
                    ' Adds the wish plan entry through the string overload of Add. The item it
                    ' creates is then reached as the last entry of DropDownItems so the handler
                    ' and Tag can be attached to it.
                    mi.DropDownItems.Add("Ønskeplan") : AddHandler mi.DropDownItems(mi.DropDownItems.Count - 1).Click, AddressOf OpenWishPlan : mi.DropDownItems(mi.DropDownItems.Count - 1).Tag = Bet_data.Tables("Plan").Rows(i)("id").ToString

                    ' The wish plan entry follows mi's enabled state only when the user's Super
                    ' has no "-id(" form for this plan. When that form is present, the entry is
                    ' disabled even though the plan itself is enabled.
                    If InStr(Logon_user.Super, "-" & Bet_data.Tables("Plan").Rows(i)("id").ToString & "(") = 0 Then

                        mi.DropDownItems(mi.DropDownItems.Count - 1).Enabled = mi.Enabled
                    Else
                        mi.DropDownItems(mi.DropDownItems.Count - 1).Enabled = False
                    End If
                End If


                RedigereToolStripMenuItem.DropDownItems.Add(mi)

                ' mi2 is the plan's entry under PlejeplanToolStripMenuItem. Clicking it, or its
                ' "Plan" child, calls dPlejegruppenToolStripMenuItem_Click with the plan id.
                Dim mi2 As ToolStripMenuItem = New ToolStripMenuItem(Bet_data.Tables("Plan").Rows(i)("Navn").ToString)
                mi2.Tag = Bet_data.Tables("Plan").Rows(i)("id").ToString
                AddHandler mi2.Click, AddressOf dPlejegruppenToolStripMenuItem_Click

                Dim mlpo As New ToolStripMenuItem("Plan")
                AddHandler mlpo.Click, AddressOf dPlejegruppenToolStripMenuItem_Click
                mlpo.Tag = Bet_data.Tables("Plan").Rows(i)("id").ToString
                mi2.DropDownItems.Add(mlpo)

                Dim mlo As New ToolStripMenuItem("Oversigt")
                AddHandler mlo.Click, AddressOf OpenOverview
                mlo.Tag = Bet_data.Tables("Plan").Rows(i)("id").ToString & "|" & Bet_data.Tables("Plan").Rows(i)("Overenskomst").ToString
                mi2.DropDownItems.Add(mlo)

                ' Puts the current plan's id into the shared array so that the ShowLayoutAdmin
                ' query picks up this plan's active layouts. After the loop, the array keeps the
                ' last plan's id.
                sqlParam(3) = New SqlParameter("@id", Bet_data.Tables("Plan").Rows(i)("id").ToString)
                Dim strShowLayoutAdmin As String = " SELECT  * FROM ShowLayoutAdmin where Aplan = @id and Active = 'True' and Lnogle = @Lokalnogle  order by PlanName"
                Dim ShowLayoutAdmin As New DataSet
                ' The result is loaded into a new DataSet under the table name "Plan", separate
                ' from Bet_data. Its rows describe large-screen layouts, not plans.
                ShowLayoutAdmin = SQL_conV2(strShowLayoutAdmin, "Plan", "ShowLayout_Load", sqlParam, False, False, "", "")
                Dim miskarm1 As New ToolStripMenuItem
                Dim miskarm2 As New ToolStripMenuItem

                ' With one active layout, a single "Storskærm: name" item opens it directly. With
                ' several layouts, a "Storskærm" parent lists each by PlanName. Every item's Tag
                ' is the layout's Id1 for FunktionScreen.
                If ShowLayoutAdmin.Tables("Plan").Rows.Count > 0 Then
                    If ShowLayoutAdmin.Tables("Plan").Rows.Count = 1 Then
                        miskarm1 = New ToolStripMenuItem("Storskærm: " & ShowLayoutAdmin.Tables("Plan").Rows(0)("PlanName").ToString)
                        AddHandler miskarm1.Click, AddressOf FunktionScreen
                        miskarm1.Tag = ShowLayoutAdmin.Tables("Plan").Rows(0)("Id1").ToString

                        ' A second, identical item is built because a ToolStripItem belongs to one
                        ' owner at a time. miskarm1 goes under mi2, and miskarm2 is kept for the
                        ' work-plan menu below.
                        miskarm2 = New ToolStripMenuItem("Storskærm: " & ShowLayoutAdmin.Tables("Plan").Rows(0)("PlanName").ToString)
                        AddHandler miskarm2.Click, AddressOf FunktionScreen
                        miskarm2.Tag = ShowLayoutAdmin.Tables("Plan").Rows(0)("Id1").ToString
                        mi2.DropDownItems.Add(miskarm1)
                    Else
                        miskarm1 = New ToolStripMenuItem("Storskærm")
                        miskarm2 = New ToolStripMenuItem("Storskærm")
                        For sa As Integer = 0 To ShowLayoutAdmin.Tables("Plan").Rows.Count - 1
                            If ShowLayoutAdmin.Tables("Plan").Rows(sa)("Active").ToString = "" Then ShowLayoutAdmin.Tables("Plan").Rows(sa)("Active") = "True"
                            Dim ms1 As New ToolStripMenuItem(ShowLayoutAdmin.Tables("Plan").Rows(sa)("PlanName").ToString)
                            AddHandler ms1.Click, AddressOf FunktionScreen
                            ms1.Tag = ShowLayoutAdmin.Tables("Plan").Rows(sa)("Id1").ToString
                            miskarm1.DropDownItems.Add(ms1)

                            Dim ms2 As New ToolStripMenuItem(ShowLayoutAdmin.Tables("Plan").Rows(sa)("PlanName").ToString)
                            AddHandler ms2.Click, AddressOf FunktionScreen
                            ms2.Tag = ShowLayoutAdmin.Tables("Plan").Rows(sa)("Id1").ToString
                            miskarm2.DropDownItems.Add(ms2)
                        Next
                        mi2.DropDownItems.Add(miskarm1)
                    End If
                End If


                ' The personal wish plan entry is shown only when the plan has WishPlanActive set
                ' and Ansat_I_Fremtid returns "Ja" for the user's PlanAnsat.
                If Ansat_I_Fremtid(Bet_data.Tables("Plan").Rows(i)("id").ToString, Logon_user.PlanAnsat, "", 0) = "Ja" AndAlso Bet_data.Tables("Plan").Rows(i)("WishPlanActive").ToString = "True" Then
                    Dim mlpow As New ToolStripMenuItem("Ønskeplan")
                    AddHandler mlpow.Click, AddressOf OpenWishPlanOneUser
                    mlpow.Tag = Bet_data.Tables("Plan").Rows(i)("id").ToString
                    mi2.DropDownItems.Add(mlpow)
                End If

                PlejeplanToolStripMenuItem.DropDownItems.Add(mi2)

                ' Each plan that passes this test adds a submenu to ArbejdsplanerMenu and makes
                ' the menu and Label13 visible.
                If Ansat_I_Fremtid(Bet_data.Tables("Plan").Rows(i)("id").ToString, Logon_user.PlanAnsat, "", 0) = "Ja" Then

                    ArbejdsplanerMenu.Visible = True
                    Label13.Visible = True

                    Dim mi2plan As ToolStripMenuItem = New ToolStripMenuItem(Bet_data.Tables("Plan").Rows(i)("Navn").ToString)

                    Dim mlpoPlan As New ToolStripMenuItem("Plan")
                    AddHandler mlpoPlan.Click, AddressOf dPlejegruppenToolStripMenuItem_Click
                    mlpoPlan.Tag = Bet_data.Tables("Plan").Rows(i)("id").ToString
                    mi2plan.DropDownItems.Add(mlpoPlan)

                    Dim mloPlan As New ToolStripMenuItem("Oversigt")
                    AddHandler mloPlan.Click, AddressOf OpenOverview
                    mloPlan.Tag = Bet_data.Tables("Plan").Rows(i)("id").ToString & "|" & Bet_data.Tables("Plan").Rows(i)("Overenskomst").ToString
                    mi2plan.DropDownItems.Add(mloPlan)

                    ' miskarm1 has text only when the ShowLayoutAdmin query above returned rows.
                    ' The placeholders created without text therefore keep the large-screen entry
                    ' out of the work-plan menu when there are no layouts.
                    If miskarm1.Text <> "" Then mi2plan.DropDownItems.Add(miskarm2)


                    ' The shift, shift-sale and leave-request entries appear when
                    ' Ansat_I_Fremtid_Som_Fast returns "Ja" for this plan. They also appear when
                    ' Ansat_I_Fremtid_Som_Fast_Paa_Min_1_Plan returns "Nej" and
                    ' Ansat_I_Fremtid_Som_Timelønned returns "Ja" for this plan.
                    If Ansat_I_Fremtid_Som_Fast(Bet_data.Tables("Plan").Rows(i)("id").ToString, Logon_user.PlanAnsat) = "Ja" OrElse (Ansat_I_Fremtid_Som_Fast_Paa_Min_1_Plan(Logon_user.PlanAnsat) = "Nej" AndAlso Ansat_I_Fremtid_Som_Timelønned(Bet_data.Tables("Plan").Rows(i)("id").ToString, Logon_user.PlanAnsat) = "Ja") Then
                        Dim mLv As New ToolStripMenuItem("Vagtsedler...")
                        AddHandler mLv.Click, AddressOf VagtsedlerToolStripMenuItem_Click
                        mLv.Tag = Bet_data.Tables("Plan").Rows(i)("id").ToString
                        mi2plan.DropDownItems.Add(mLv)

                        Dim mLVt As New ToolStripMenuItem("Vagter til salg...")
                        AddHandler mLVt.Click, AddressOf VagterTilSalgToolStripMenuItem_Click
                        mLVt.Tag = Bet_data.Tables("Plan").Rows(i)("id").ToString
                        mi2plan.DropDownItems.Add(mLVt)

                        ' The leave and change request entry additionally needs FrihedAnsogning
                        ' set on the plan.
                        If Bet_data.Tables("Plan").Rows(i)("FrihedAnsogning").ToString = "True" Then
                            Dim mf As New ToolStripMenuItem("Forespørgsel om frihed/ændringer...")
                            AddHandler mf.Click, AddressOf ForespørgselOmFrihedToolStripMenuItem_Click
                            mf.Tag = Bet_data.Tables("Plan").Rows(i)("id").ToString
                            mi2plan.DropDownItems.Add(mf)
                        End If

                    End If
                    If Bet_data.Tables("Plan").Rows(i)("WishPlanActive").ToString = "True" Then
                        Dim mf As New ToolStripMenuItem("Ønskeplan")
                        AddHandler mf.Click, AddressOf OpenWishPlanOneUser
                        mf.Tag = Bet_data.Tables("Plan").Rows(i)("id").ToString
                        mi2plan.DropDownItems.Add(mf)
                    End If

                    ' Wraps the dash-separated list in dashes so the token matches whole, even in
                    ' first or last place. For example, "A-CheckInOutShow" becomes
                    ' "-A-CheckInOutShow-" and matches, while "CheckInOutShowX" does not.
                    If InStr("-" & Bet_data.Tables("Plan").Rows(i)("NoShowComponentsPlan").ToString & "-", "-CheckInOutShow-") > 0 Then

                        Dim km As New ToolStripMenuItem("Tjek ind/ud")
                        AddHandler km.Click, AddressOf OpenCheckInOut
                        km.Tag = Bet_data.Tables("Plan").Rows(i)("id").ToString
                        mi2plan.DropDownItems.Add(km)

                    End If

                    ArbejdsplanerMenu.Items.Add(mi2plan)

                End If
            End If

        Next

        'Tidligere planer
        i = 0

        ' Outdated plans use Front = 'Outdate' and skip the AllowedToSeePlan filter. Only the
        ' "-id-" form in Super enables them, so the "-id(" form used for front plans does not.
        plan_data_old = SQL_conV2(" select ClosedUgeplan,WishPlanActive,Overenskomst,Navn, id, Id1 from [Plan] where Lnogle = @Lokalnogle  and Front = 'Outdate' order by id", "Plan", "Nyheder_load_timer_tick", sqlParam, False, True, "", "")

        ' Both "Tidligere planer" groups are created only when at least one outdated plan exists.
        ' mi goes to RedigereToolStripMenuItem, and mi2a goes to PlejeplanToolStripMenuItem.
        If plan_data_old.Tables("Plan").Rows.Count > 0 Then
            Dim mi As ToolStripMenuItem = New ToolStripMenuItem("Tidligere planer")
            mi.Enabled = True
            Dim mi2a As ToolStripMenuItem = New ToolStripMenuItem("Tidligere planer")
            mi2a.Enabled = True

            For i = 0 To plan_data_old.Tables("Plan").Rows.Count - 1
                Dim mi2 As ToolStripMenuItem = New ToolStripMenuItem(plan_data_old.Tables("Plan").Rows(i)("Navn").ToString)
                mi2.Name = plan_data_old.Tables("Plan").Rows(i)("Navn").ToString
                If InStr(Logon_user.Super, "-" & plan_data_old.Tables("Plan").Rows(i)("id").ToString & "-") > 0 Then
                    mi2.Enabled = True
                    If plan_data_old.Tables("Plan").Rows(i)("ClosedUgeplan").ToString <> "True" Then
                        AddHandler mi2.Click, AddressOf PlejegruppenToolStripMenuItem_Click
                        mi2.Tag = plan_data_old.Tables("Plan").Rows(i)("id").ToString
                    Else
                        AddHandler mi2.Click, AddressOf OpenOverview
                        mi2.Tag = plan_data_old.Tables("Plan").Rows(i)("id").ToString & "|" & plan_data_old.Tables("Plan").Rows(i)("Overenskomst").ToString
                    End If

                Else
                    mi2.Enabled = False
                End If
                ' A closed outdated plan appears only in the edit menu's group. An open one also
                ' gets overview and wish plan children, plus a copy in the plan menu's group, so
                ' mi2a stays empty when every outdated plan is closed.
                If plan_data_old.Tables("Plan").Rows(i)("ClosedUgeplan").ToString = "True" Then
                    mi.DropDownItems.Add(mi2)
                Else
                    mi2.DropDownItems.Add("Oversigt")
                    AddHandler mi2.DropDownItems(mi2.DropDownItems.Count - 1).Click, AddressOf OpenOverview
                    mi2.DropDownItems(mi2.DropDownItems.Count - 1).Tag = plan_data_old.Tables("Plan").Rows(i)("id").ToString & "|" & plan_data_old.Tables("Plan").Rows(i)("Overenskomst").ToString

                    If plan_data_old.Tables("Plan").Rows(i)("WishPlanActive").ToString = "True" Then
                        mi2.DropDownItems.Add("Ønskeplan")
                        AddHandler mi2.DropDownItems(mi2.DropDownItems.Count - 1).Click, AddressOf OpenWishPlan
                        mi2.DropDownItems(mi2.DropDownItems.Count - 1).Tag = plan_data_old.Tables("Plan").Rows(i)("id").ToString
                        ' The outdated wish plan entry copies the plan item's enabled state and
                        ' has no separate check on the "-id(" form.
                        mi2.DropDownItems(mi2.DropDownItems.Count - 1).Enabled = mi2.Enabled
                    End If

                    mi.DropDownItems.Add(mi2)


                    Dim mi3 As ToolStripMenuItem = New ToolStripMenuItem(plan_data_old.Tables("Plan").Rows(i)("Navn").ToString)
                    mi3.Tag = plan_data_old.Tables("Plan").Rows(i)("id").ToString
                    AddHandler mi3.Click, AddressOf dPlejegruppenToolStripMenuItem_Click

                    Dim mlpo As New ToolStripMenuItem("Plan")
                    AddHandler mlpo.Click, AddressOf dPlejegruppenToolStripMenuItem_Click
                    mlpo.Tag = plan_data_old.Tables("Plan").Rows(i)("id").ToString
                    mi3.DropDownItems.Add(mlpo)

                    Dim mlo As New ToolStripMenuItem("Oversigt")
                    AddHandler mlo.Click, AddressOf OpenOverview
                    mlo.Tag = plan_data_old.Tables("Plan").Rows(i)("id").ToString & "|" & plan_data_old.Tables("Plan").Rows(i)("Overenskomst").ToString
                    mi3.DropDownItems.Add(mlo)

                    If Ansat_I_Fremtid(plan_data_old.Tables("Plan").Rows(i)("id").ToString, Logon_user.PlanAnsat, "", 0) = "Ja" AndAlso plan_data_old.Tables("Plan").Rows(i)("WishPlanActive").ToString = "True" Then
                        Dim mlpow As New ToolStripMenuItem("Ønskeplan")
                        AddHandler mlpow.Click, AddressOf OpenWishPlanOneUser
                        mlpow.Tag = plan_data_old.Tables("Plan").Rows(i)("id").ToString
                        mi3.DropDownItems.Add(mlpow)
                    End If

                    mi2a.DropDownItems.Add(mi3)


                End If
            Next
            RedigereToolStripMenuItem.DropDownItems.Add(mi)
            PlejeplanToolStripMenuItem.DropDownItems.Add(mi2a)


        End If

        ' ShowPlansWhenSendingNews is set to True near the top of this method, so the checked list
        ' shows the visible front plans. It displays Navn and uses the plan id as its value.
        If ShowPlansWhenSendingNews = True Then 'True hvis hele kompetent, False hvis kun dagevagte..
            CheckedListBoxAfdelinger.Visible = True
            With CheckedListBoxAfdelinger
                .DataSource = Bet_data.Tables("Plan")
                .DisplayMember = "Navn"
                .ValueMember = "id"
                ' Setting SelectedIndex to 0 throws when the list is empty, which happens when the
                ' user may see no plan. The empty Catch leaves the list with no selection in that
                ' case.
                Try
                    .SelectedIndex = 0
                Catch ex As Exception

                End Try
            End With
        End If


        ' Reads the site's Bet rows that have a positive Katastrofe_Order. With none, the phone
        ' menu item is hidden and the department buttons below are not filled.
        Dim betOrder As DataSet = SQL_conV2(" SELECT * FROM Bet where Lnogle = @Lokalnogle  and Katastrofe_Order > 0 order by  Katastrofe_Order", "betOrder", "Nyheder_load_timer_tick", sqlParam, False, True, "", "")
        If betOrder.Tables("betOrder").Rows.Count = 0 Then TlfnrToolStripMenuItem.Visible = False


        i = 0
        ' The loop bound starts as the visible-plan count. Once departments are loaded, Bet_antal
        ' is replaced by the department count, so the number of passes follows the department
        ' list. With no visible plans, the body never runs.
        Do While i < Bet_antal
            Afd_data.Reset()


            If betOrder.Tables("betOrder").Rows.Count > 0 Then
                ' AND binds tighter than OR in SQL, so the query returns the site's departments
                ' whose Inaktiv is 0 or null.
                Afd_data = SQL_conV2(" select * from Afd where Lnogle = @Lokalnogle and Inaktiv = 0 or Lnogle = @Lokalnogle  and Inaktiv is null", "Afd", "Nyheder_load_timer_tick", sqlParam, False, True, "", "")
                Bet_antal = Afd_data.Tables("Afd").Rows.Count
                ' Fills BeredTlf1 to BeredTlf10 in query order, with the department name as text
                ' and Id1 as Tag. Departments past the tenth get no button, and buttons with no
                ' department keep their earlier state.
                For x As Integer = 0 To Afd_data.Tables("Afd").Rows.Count - 1
                    If x = 0 Then
                        BeredTlf1.Text = Afd_data.Tables("Afd").Rows(x)("Afd").ToString
                        BeredTlf1.Tag = Afd_data.Tables("Afd").Rows(x)("Id1").ToString
                        BeredTlf1.Visible = True
                    End If
                    If x = 1 Then
                        BeredTlf2.Text = Afd_data.Tables("Afd").Rows(x)("Afd").ToString
                        BeredTlf2.Tag = Afd_data.Tables("Afd").Rows(x)("Id1").ToString
                        BeredTlf2.Visible = True
                    End If
                    If x = 2 Then
                        BeredTlf3.Text = Afd_data.Tables("Afd").Rows(x)("Afd").ToString
                        BeredTlf3.Tag = Afd_data.Tables("Afd").Rows(x)("Id1").ToString
                        BeredTlf3.Visible = True
                    End If
                    If x = 3 Then
                        BeredTlf4.Text = Afd_data.Tables("Afd").Rows(x)("Afd").ToString
                        BeredTlf4.Tag = Afd_data.Tables("Afd").Rows(x)("Id1").ToString
                        BeredTlf4.Visible = True
                    End If
                    If x = 4 Then
                        BeredTlf5.Text = Afd_data.Tables("Afd").Rows(x)("Afd").ToString
                        BeredTlf5.Tag = Afd_data.Tables("Afd").Rows(x)("Id1").ToString
                        BeredTlf5.Visible = True
                    End If
                    If x = 5 Then
                        BeredTlf6.Text = Afd_data.Tables("Afd").Rows(x)("Afd").ToString
                        BeredTlf6.Tag = Afd_data.Tables("Afd").Rows(x)("Id1").ToString
                        BeredTlf6.Visible = True
                    End If
                    If x = 6 Then
                        BeredTlf7.Text = Afd_data.Tables("Afd").Rows(x)("Afd").ToString
                        BeredTlf7.Tag = Afd_data.Tables("Afd").Rows(x)("Id1").ToString
                        BeredTlf7.Visible = True
                    End If
                    If x = 7 Then
                        BeredTlf8.Text = Afd_data.Tables("Afd").Rows(x)("Afd").ToString
                        BeredTlf8.Tag = Afd_data.Tables("Afd").Rows(x)("Id1").ToString
                        BeredTlf8.Visible = True
                    End If
                    If x = 8 Then
                        BeredTlf9.Text = Afd_data.Tables("Afd").Rows(x)("Afd").ToString
                        BeredTlf9.Tag = Afd_data.Tables("Afd").Rows(x)("Id1").ToString
                        BeredTlf9.Visible = True
                    End If
                    If x = 9 Then
                        BeredTlf10.Text = Afd_data.Tables("Afd").Rows(x)("Afd").ToString
                        BeredTlf10.Tag = Afd_data.Tables("Afd").Rows(x)("Id1").ToString
                        BeredTlf10.Visible = True
                    End If
                Next
            End If
            If ShowPlansWhenSendingNews = False Then
                Nyheder_Afd_combo.Items.Add(Afd_data.Tables("Afd").Rows(i)("Afd"))

                If TextBox2.Text = Afd_data.Tables("Afd").Rows(i)("Id1").ToString Then Nyheder_Afd_combo.SelectedText = Afd_data.Tables("Afd").Rows(i)("Afd")

                Dim Teks As String = Afd_data.Tables("Afd").Rows(i)("Afd").ToString
                If Teks.Length > 12 Then Teks = Teks.Substring(0, 12) & "."

                If i = 0 Then
                    Afd1.Text = Teks
                    Afd1.Visible = True
                    a1b1.Visible = True
                    a1b2.Visible = True
                    a1b3.Visible = True
                    a1b4.Visible = True
                End If

                If i = 1 Then
                    Afd2.Text = Teks
                    Afd2.Visible = True
                    a2b1.Visible = True
                    a2b2.Visible = True
                    a2b3.Visible = True
                    a2b4.Visible = True
                End If
                If i = 2 Then
                    Afd3.Text = Teks
                    Afd3.Visible = True
                    a3b1.Visible = True
                    a3b2.Visible = True
                    a3b3.Visible = True
                    a3b4.Visible = True
                End If
                If i = 3 Then
                    Afd4.Text = Teks
                    Afd4.Visible = True
                    a4b1.Visible = True
                    a4b2.Visible = True
                    a4b3.Visible = True
                    a4b4.Visible = True
                End If

            End If
            i += 1
        Loop
        Afd_data.Reset()
        i = 0
        varAkt = 0

        If ShowPlansWhenSendingNews = False Then
            Afd_data = SQL_conV2(" select * from Bet where Lnogle = @Lokalnogle  ", "Bet", "Nyheder_load_timer_tick", sqlParam, False, True, "", "")

            varAkt = Afd_data.Tables("Bet").Rows.Count
            While i < varAkt
                ComboBox2.Items.Add(Afd_data.Tables("Bet").Rows(i)("Bet"))

                If TextBox1.Text = Afd_data.Tables("Bet").Rows(i)("Id1").ToString Then ComboBox2.SelectedText = Afd_data.Tables("Bet").Rows(i)("Bet")
                If i = 0 Then
                    Dim Teks As String = Afd_data.Tables("Bet").Rows(i)("Bet").ToString
                    If Teks.Length > 12 Then Teks = Teks.Substring(0, 12) & "."
                    Bet1.Text = Teks
                    Bet1.Visible = True
                End If
                If i = 1 Then
                    Dim Teks As String = Afd_data.Tables("Bet").Rows(i)("Bet").ToString
                    If Teks.Length > 12 Then Teks = Teks.Substring(0, 12) & "."
                    Bet2.Text = Teks
                    Bet2.Visible = True
                End If
                If i = 2 Then
                    Dim Teks As String = Afd_data.Tables("Bet").Rows(i)("Bet").ToString
                    If Teks.Length > 12 Then Teks = Teks.Substring(0, 12) & "."
                    Bet3.Text = Teks
                    Bet3.Visible = True
                End If
                If i = 3 Then
                    Dim Teks As String = Afd_data.Tables("Bet").Rows(i)("Bet").ToString
                    If Teks.Length > 12 Then Teks = Teks.Substring(0, 12) & "."
                    Bet4.Text = Teks
                    Bet4.Visible = True
                End If

                i += 1
            End While
        End If



        ' varAkt counts the Bet rows loaded in the block above and stays 0 when that block is
        ' skipped. Column n of the a?b? buttons is hidden when fewer than n rows exist. For
        ' example, varAkt = 2 hides columns 3 and 4, and varAkt = 0 hides all four.
        If varAkt < 1 Then
            a1b1.Visible = False
            a2b1.Visible = False
            a3b1.Visible = False
            a4b1.Visible = False
        End If
        If varAkt < 2 Then
            a1b2.Visible = False
            a2b2.Visible = False
            a3b2.Visible = False
            a4b2.Visible = False
        End If
        If varAkt < 3 Then
            a1b3.Visible = False
            a2b3.Visible = False
            a3b3.Visible = False
            a4b3.Visible = False
        End If
        If varAkt < 4 Then
            a1b4.Visible = False
            a2b4.Visible = False
            a3b4.Visible = False
            a4b4.Visible = False
        End If

        Afd_data.Reset()
        i = 0

        ' Timer1 is enabled only here, after every menu and button has been built.
        Timer1.Enabled = True
    End Sub

End Class
