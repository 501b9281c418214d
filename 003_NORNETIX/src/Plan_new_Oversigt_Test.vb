''' <summary>
''' Builds, entirely in code, a scrolling showcase form that places sample instances of the custom
''' controls on one page, each under a heading, and echoes user interaction in a status bar. On load
''' the form sets its colours and font, then BuildGallery creates the header, status strip and a
''' scroll panel holding one top-down flow panel, and fills that flow section by section through
''' AddSection and a row container of samples. Interactive samples get lambdas that all funnel into
''' UpdateStatus, which writes to the shared statusLabel field, so that label must exist before any
''' handler can fire. The sample grid is coloured per cell by DgvVagtplan_CellFormatting, which
''' depends on the column order set up in BuildGallery.
''' </summary>
Public Class Plan_new_Oversigt_Test

    ''' <summary>
    ''' Fill-docked, auto-scrolling host for the single content flow; it shows scrollbars when the
    ''' auto-sized flow grows past its client area.
    ''' </summary>
    Private scrollPanel As Panel
    ''' <summary>
    ''' Created in BuildGallery and added to the form last; it carries the one label that every
    ''' event handler writes into.
    ''' </summary>
    Private statusStrip As StatusStrip
    ''' <summary>
    ''' Shared target of UpdateStatus; it is assigned in BuildGallery before any handler is
    ''' attached, so no handler can run while it is still Nothing.
    ''' </summary>
    Private statusLabel As ToolStripStatusLabel

    ''' <summary>
    ''' Page colour and font are set before any child is created, so children that do not set their
    ''' own Font or BackColor pick up these ambient values when they are added.
    ''' </summary>
    Private Sub Plan_new_Oversigt_Test_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.BackColor = VagtplanColors.PageBg
        Me.Font = New Font("Segoe UI", 9.0F)
        BuildGallery()
    End Sub

    ''' <summary>
    ''' Creates every part of the page in one pass and adds the finished containers to the form only
    ''' at the end, so layout runs once over the complete tree instead of on every intermediate add.
    ''' </summary>
    Private Sub BuildGallery()
        ' ====== Header ======
        Dim hdr As New VagtplanHeader()
        hdr.Title = "Komponent-galleri"
        hdr.Subtitle = "ALVOVIA-Info Modern UI Design System"

        ' ====== Status strip at bottom ======
        statusStrip = New StatusStrip()
        statusStrip.BackColor = ColorTranslator.FromHtml("#F5F5F5")
        statusStrip.SizingGrip = False
        statusLabel = New ToolStripStatusLabel()
        statusLabel.ForeColor = VagtplanColors.TextSecondary
        statusLabel.Font = New Font("Segoe UI", 8.5F)
        ' Initial text shown until the first interaction replaces it through UpdateStatus.
        statusLabel.Text = "Klar"
        statusStrip.Items.Add(statusLabel)

        ' ====== Scroll container ======
        scrollPanel = New Panel()
        scrollPanel.Dock = DockStyle.Fill
        ' AutoScroll sizes the scroll range from the child flow's bounds plus this padding, so the
        ' 30/20 pixel border stays reachable at the scrolled ends.
        scrollPanel.AutoScroll = True
        scrollPanel.BackColor = VagtplanColors.PageBg
        scrollPanel.Padding = New Padding(30, 20, 30, 20)

        ' ====== Content flow ======
        Dim flow As New FlowLayoutPanel()
        ' TopDown with WrapContents False stacks every heading and row in one column; the order of
        ' flow.Controls.Add calls below is exactly the vertical order on screen.
        flow.FlowDirection = FlowDirection.TopDown
        flow.WrapContents = False
        ' GrowAndShrink lets the flow resize itself to its content, which in turn is what drives
        ' the scroll panel's scrollbars.
        flow.AutoSize = True
        flow.AutoSizeMode = AutoSizeMode.GrowAndShrink
        flow.Width = 1280
        flow.BackColor = VagtplanColors.PageBg

        ' =========================================================================
        '  1. StatCard
        ' =========================================================================
        AddSection(flow, "StatCard — Dashboard-metrik kort")

        ' Every section repeats one pattern: AddSection for the heading, a row container, the
        ' samples, a loop that overwrites each sample's margin, then adding the row to the flow;
        ' keep the heading call first or the title ends up below its samples.
        Dim statRow As New FlowLayoutPanel() With {
            .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .WrapContents = True, .Height = 130, .Width = 1200,
            .Margin = New Padding(0, 0, 0, 12)
        }

        ' Trend and TrendUp are set together on the first four cards; sc5 and sc6 leave both out
        ' to show a card without a trend line.
        Dim sc1 As New StatCard() With {.Value = "42", .Label = "Medarbejdere", .Icon = ChrW(9786), .AccentColor = VagtplanColors.PillBlue, .Trend = "+3", .TrendUp = True}
        Dim sc2 As New StatCard() With {.Value = "87%", .Label = "Bemanding", .Icon = ChrW(9650), .AccentColor = VagtplanColors.PillGreen, .Trend = "+5%", .TrendUp = True}
        Dim sc3 As New StatCard() With {.Value = "12", .Label = "Åbne vagter", .Icon = ChrW(9679), .AccentColor = VagtplanColors.PillOrange, .Trend = "-2", .TrendUp = False}
        Dim sc4 As New StatCard() With {.Value = "156h", .Label = "Overtid", .Icon = ChrW(8986), .AccentColor = VagtplanColors.PillPurple, .Trend = "+18h", .TrendUp = True}
        Dim sc5 As New StatCard() With {.Value = "98%", .Label = "Dækning", .Icon = ChrW(10003), .AccentColor = VagtplanColors.PillTeal}
        Dim sc6 As New StatCard() With {.Value = "5", .Label = "Sygemeldinger", .Icon = ChrW(10006), .AccentColor = Color.FromArgb(211, 47, 47)}

        ' Controls are added in array order, so the left-to-right order in the row follows this
        ' array.
        statRow.Controls.AddRange({sc1, sc2, sc3, sc4, sc5, sc6})
        ' The loop runs after AddRange so it overrides whatever default margin each card has; only
        ' the right side gets space, giving a 12 pixel gap between neighbours and none after
        ' wrapping to a new line.
        For Each c As Control In statRow.Controls
            c.Margin = New Padding(0, 0, 12, 0)
        Next
        flow.Controls.Add(statRow)

        ' =========================================================================
        '  2. ProgressRing
        ' =========================================================================
        AddSection(flow, "ProgressRing — Cirkulær fremgangsindikator")

        Dim ringRow As New FlowLayoutPanel() With {
            .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .WrapContents = True, .Height = 110, .Width = 1200,
            .Margin = New Padding(0, 0, 0, 12)
        }

        ' Values are given as fractions, running from 0.33F up to 1.0F on pr6, so the row shows
        ' both partial and full rings.
        Dim pr1 As New ProgressRing() With {.Value = 0.87F, .AccentColor = VagtplanColors.PillGreen, .RingLabel = "Bemanding"}
        Dim pr2 As New ProgressRing() With {.Value = 0.65F, .AccentColor = VagtplanColors.PillOrange, .RingLabel = "Budget"}
        Dim pr3 As New ProgressRing() With {.Value = 0.42F, .AccentColor = VagtplanColors.PillBlue, .RingLabel = "Timer"}
        Dim pr4 As New ProgressRing() With {.Value = 0.95F, .AccentColor = VagtplanColors.PillTeal, .RingLabel = "Dækning"}
        Dim pr5 As New ProgressRing() With {.Value = 0.33F, .AccentColor = VagtplanColors.PillPurple, .RingLabel = "Fravær"}
        Dim pr6 As New ProgressRing() With {.Value = 1.0F, .AccentColor = VagtplanColors.PillGreen, .RingLabel = "Fuld"}

        ringRow.Controls.AddRange({pr1, pr2, pr3, pr4, pr5, pr6})
        For Each c As Control In ringRow.Controls
            ' A right-only margin of 16 spaces the rings horizontally without adding height to the
            ' row.
            c.Margin = New Padding(0, 0, 16, 0)
        Next
        flow.Controls.Add(ringRow)

        ' =========================================================================
        '  3. StatusBadge
        ' =========================================================================
        AddSection(flow, "StatusBadge — Statusindikatorer")

        Dim badgeRow As New FlowLayoutPanel() With {
            .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .WrapContents = True, .Height = 40, .Width = 1200,
            .Margin = New Padding(0, 0, 0, 12)
        }

        ' b1 to b4 keep the StatusBadge default size; only b5 and b6 set an explicit Size.
        Dim b1 As New StatusBadge() With {.Text = "Aktiv", .BadgeColor = VagtplanColors.PillGreen}
        Dim b2 As New StatusBadge() With {.Text = "Syg", .BadgeColor = VagtplanColors.PillOrange}
        Dim b3 As New StatusBadge() With {.Text = "Ferie", .BadgeColor = VagtplanColors.PillBlue}
        Dim b4 As New StatusBadge() With {.Text = "Barsel", .BadgeColor = VagtplanColors.PillPurple}
        Dim b5 As New StatusBadge() With {.Text = "Udlånt", .BadgeColor = VagtplanColors.PillTeal, .Size = New Size(80, 22)}
        Dim b6 As New StatusBadge() With {.Text = "Ophørt", .BadgeColor = Color.FromArgb(211, 47, 47), .Size = New Size(80, 22)}

        badgeRow.Controls.AddRange({b1, b2, b3, b4, b5, b6})
        For Each c As Control In badgeRow.Controls
            ' Four pixels above and below give the badges vertical breathing room inside the row.
            c.Margin = New Padding(0, 4, 10, 4)
        Next
        flow.Controls.Add(badgeRow)

        ' =========================================================================
        '  4. AlertBanner
        ' =========================================================================
        AddSection(flow, "AlertBanner — Notifikationsbanner")

        ' A top-down column, unlike the wrapping rows, so each banner gets its own line regardless
        ' of width.
        Dim alertCol As New FlowLayoutPanel() With {
            .FlowDirection = FlowDirection.TopDown,
            .WrapContents = False,
            .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .Width = 1200,
            .Margin = New Padding(0, 0, 0, 12)
        }

        ' Level selects the banner variant through the AlertBanner.AlertLevel enum; all four share
        ' the same fixed 700 by 40 size so only the level styling differs.
        Dim al1 As New AlertBanner() With {
            .Level = AlertBanner.AlertLevel.Info,
            .Message = "Ny version 2.8.1 er tilgængelig. Kontakt din administrator for opdatering.",
            .Size = New Size(700, 40)
        }
        Dim al2 As New AlertBanner() With {
            .Level = AlertBanner.AlertLevel.Success,
            .Message = "Vagtplanen for uge 20 er godkendt og publiceret.",
            .Size = New Size(700, 40)
        }
        Dim al3 As New AlertBanner() With {
            .Level = AlertBanner.AlertLevel.Warning,
            .Message = "3 vagter i uge 21 mangler stadig bemanding. Klik her for at se detaljer.",
            .Size = New Size(700, 40)
        }
        Dim al4 As New AlertBanner() With {
            .Level = AlertBanner.AlertLevel.Error,
            .Message = "Fejl ved beregning af norm for Tanja Petersen. Kontrollér ansættelsesdata.",
            .Size = New Size(700, 40)
        }

        alertCol.Controls.AddRange({al1, al2, al3, al4})
        For Each c As Control In alertCol.Controls
            ' A bottom-only margin of 6 separates stacked banners; the column's own bottom margin
            ' of 12 then separates the section from the next heading.
            c.Margin = New Padding(0, 0, 0, 6)
        Next
        flow.Controls.Add(alertCol)

        ' =========================================================================
        '  5. EmployeeCard
        ' =========================================================================
        AddSection(flow, "EmployeeCard — Medarbejderkort")

        Dim empRow As New FlowLayoutPanel() With {
            .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .WrapContents = True, .Height = 100, .Width = 1200,
            .Margin = New Padding(0, 0, 0, 12)
        }

        ' Initials, Status and StatusColor are independent properties rather than derived from the
        ' name or each other, so a caller must keep the status text and its colour consistent by
        ' hand.
        Dim ec1 As New EmployeeCard() With {
            .EmployeeName = "Tanja Petersen",
            .Initials = "TP",
            .Role = "Sygeplejerske",
            .Status = "Aktiv",
            .StatusColor = VagtplanColors.PillGreen,
            .AvatarColor = VagtplanColors.PillBlue,
            .Hours = "37t/uge"
        }
        Dim ec2 As New EmployeeCard() With {
            .EmployeeName = "Lars Hansen",
            .Initials = "LH",
            .Role = "SOSU-assistent",
            .Status = "Syg",
            .StatusColor = VagtplanColors.PillOrange,
            .AvatarColor = VagtplanColors.PillTeal,
            .Hours = "32t/uge"
        }
        Dim ec3 As New EmployeeCard() With {
            .EmployeeName = "Kirsten Sørensen",
            .Initials = "KS",
            .Role = "Afdelingsleder",
            .Status = "Aktiv",
            .StatusColor = VagtplanColors.PillGreen,
            .AvatarColor = VagtplanColors.PillPurple,
            .Hours = "37t/uge"
        }
        Dim ec4 As New EmployeeCard() With {
            .EmployeeName = "Henrik Madsen",
            .Initials = "HM",
            .Role = "Portør",
            .Status = "Ferie",
            .StatusColor = VagtplanColors.PillBlue,
            .AvatarColor = ColorTranslator.FromHtml("#F4511E"),
            .Hours = "30t/uge"
        }

        empRow.Controls.AddRange({ec1, ec2, ec3, ec4})
        For Each c As Control In empRow.Controls
            c.Margin = New Padding(0, 0, 12, 0)
        Next
        flow.Controls.Add(empRow)

        ' =========================================================================
        '  6. MiniBarChart
        ' =========================================================================
        AddSection(flow, "MiniBarChart — Miniature søjlediagram")

        Dim chartRow As New FlowLayoutPanel() With {
            .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .WrapContents = True, .Height = 100, .Width = 1200,
            .Margin = New Padding(0, 0, 0, 12)
        }

        ' Values and Labels are set after the initializer, as parallel arrays with one entry per
        ' weekday; here both always have seven entries in the same order.
        Dim mc1 As New MiniBarChart() With {
            .Size = New Size(250, 90),
            .AccentColor = VagtplanColors.PillBlue
        }
        mc1.Values = {37, 32, 37, 30, 35, 28, 37}
        mc1.Labels = {"Ma", "Ti", "On", "To", "Fr", "Lø", "Sø"}

        Dim mc2 As New MiniBarChart() With {
            .Size = New Size(250, 90),
            .AccentColor = VagtplanColors.PillGreen
        }
        mc2.Values = {12, 14, 11, 15, 13, 8, 6}
        mc2.Labels = {"Ma", "Ti", "On", "To", "Fr", "Lø", "Sø"}

        Dim mc3 As New MiniBarChart() With {
            .Size = New Size(250, 90),
            .AccentColor = VagtplanColors.PillOrange
        }
        ' This series includes a zero and the other two differ widely in magnitude, showing how
        ' the chart renders each data set.
        mc3.Values = {2, 1, 3, 2, 4, 1, 0}
        mc3.Labels = {"Ma", "Ti", "On", "To", "Fr", "Lø", "Sø"}

        chartRow.Controls.AddRange({mc1, mc2, mc3})
        For Each c As Control In chartRow.Controls
            c.Margin = New Padding(0, 0, 20, 0)
        Next
        flow.Controls.Add(chartRow)

        ' =========================================================================
        '  7. ModernTabBar
        ' =========================================================================
        AddSection(flow, "ModernTabBar — Fanebjælke med understreg")

        ' A plain Panel rather than a flow, so the two tab bars are placed by Location: tab2
        ' starts at y 44, which is tab1's height of 36 plus an 8 pixel gap, and the panel height
        ' of 80 is 44 plus 36.
        Dim tabPanel As New Panel() With {
            .Width = 1200, .Height = 80,
            .Margin = New Padding(0, 0, 0, 12)
        }

        Dim tab1 As New ModernTabBar() With {
            .Location = New Point(0, 0),
            .Size = New Size(600, 36),
            .AccentColor = VagtplanColors.PillBlue
        }
        ' SetTabs receives the captions as one array; only tab1 gets a handler, and it reads
        ' SelectedIndex from the sender so the message shows the index after the change.
        tab1.SetTabs({"Oversigt", "Medarbejdere", "Vagtkoder", "Statistik", "Indstillinger"})
        AddHandler tab1.SelectedIndexChanged, Sub(s, ev) UpdateStatus("Tab valgt: indeks " & CType(s, ModernTabBar).SelectedIndex)

        Dim tab2 As New ModernTabBar() With {
            .Location = New Point(0, 44),
            .Size = New Size(400, 36),
            .AccentColor = VagtplanColors.PillGreen
        }
        tab2.SetTabs({"Uge", "Måned", "Kvartal"})

        tabPanel.Controls.AddRange({tab1, tab2})
        flow.Controls.Add(tabPanel)

        ' =========================================================================
        '  8. PillButton
        ' =========================================================================
        AddSection(flow, "PillButton — Afrundede knapper og toggles")

        Dim pillRow As New FlowLayoutPanel() With {
            .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .WrapContents = True, .Height = 80, .Width = 1200,
            .Margin = New Padding(0, 0, 0, 12)
        }

        ' Action buttons
        Dim pb1 As PillButton = VagtplanUI.MakePill("Gem", 70, False)
        Dim pb2 As PillButton = VagtplanUI.MakePill("Annullér", 85, False)
        Dim pb3 As PillButton = VagtplanUI.MakePill("Gruppe", 80, True)

        ' Toggle buttons
        Dim pt1 As PillButton = VagtplanUI.MakeToggle("Vagtkoder", 90, VagtplanColors.PillGreen)
        Dim pt2 As PillButton = VagtplanUI.MakeToggle("Stilling", 75, VagtplanColors.PillOrange)
        Dim pt3 As PillButton = VagtplanUI.MakeToggle("Noter", 65, VagtplanColors.PillTeal)
        Dim pt4 As PillButton = VagtplanUI.MakeToggle("Ikoner", 65, VagtplanColors.PillPurple)
        Dim pt5 As PillButton = VagtplanUI.MakeToggle("Fravær", 70, VagtplanColors.PillBlue)

        ' Set some toggles on
        pt1.IsActive = True
        pt3.IsActive = True

        pillRow.Controls.AddRange({pb1, pb2, pb3, pt1, pt2, pt3, pt4, pt5})
        ' A single loop both spaces the pills and wires events, choosing by IsToggle: toggle pills
        ' report ActiveChanged with their new state, plain pills report Click.
        For Each c As Control In pillRow.Controls
            c.Margin = New Padding(0, 4, 6, 4)
            If TypeOf c Is PillButton Then
                Dim pb As PillButton = CType(c, PillButton)
                If pb.IsToggle Then
                    ' The handler casts its sender instead of naming a specific button, so one
                    ' lambda body reports whichever pill raised the event.
                    AddHandler pb.ActiveChanged, Sub(s2, ev2)
                                                     Dim p As PillButton = CType(s2, PillButton)
                                                     UpdateStatus(p.Text & " = " & If(p.IsActive, "ON", "OFF"))
                                                 End Sub
                Else
                    AddHandler pb.Click, Sub(s2, ev2)
                                             Dim p As PillButton = CType(s2, PillButton)
                                             UpdateStatus(p.Text & " klikket")
                                         End Sub
                End If
            End If
        Next
        flow.Controls.Add(pillRow)

        ' =========================================================================
        '  9. ToggleSwitch
        ' =========================================================================
        AddSection(flow, "ToggleSwitch — iOS-stil kontakter")

        Dim switchRow As New FlowLayoutPanel() With {
            .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .WrapContents = True, .Height = 50, .Width = 1200,
            .Margin = New Padding(0, 0, 0, 12)
        }

        ' IsOn is set in the initializer, before the Toggled handler is attached below, so these
        ' starting states produce no status message.
        Dim ts1 As New ToggleSwitch() With {.LabelText = "Vis weekender", .IsOn = True, .AccentColor = VagtplanColors.PillGreen, .Size = New Size(160, 28)}
        Dim ts2 As New ToggleSwitch() With {.LabelText = "Overskriv", .IsOn = False, .AccentColor = VagtplanColors.PillOrange, .Size = New Size(130, 28)}
        Dim ts3 As New ToggleSwitch() With {.LabelText = "Justér sluttid", .IsOn = True, .AccentColor = VagtplanColors.PillBlue, .Size = New Size(150, 28)}
        Dim ts4 As New ToggleSwitch() With {.LabelText = "Gem til genbrug", .IsOn = False, .AccentColor = VagtplanColors.PillTeal, .Size = New Size(165, 28)}
        Dim ts5 As New ToggleSwitch() With {.LabelText = "Dark mode", .IsOn = False, .AccentColor = VagtplanColors.PillPurple, .Size = New Size(140, 28)}

        switchRow.Controls.AddRange({ts1, ts2, ts3, ts4, ts5})
        For Each c As Control In switchRow.Controls
            c.Margin = New Padding(0, 4, 20, 4)
            If TypeOf c Is ToggleSwitch Then
                ' DirectCast is enough here because the TypeOf check above has already confirmed
                ' the type.
                AddHandler DirectCast(c, ToggleSwitch).Toggled, Sub(s2, ev2)
                                                                     Dim t As ToggleSwitch = CType(s2, ToggleSwitch)
                                                                     UpdateStatus(t.LabelText & " = " & If(t.IsOn, "ON", "OFF"))
                                                                 End Sub
            End If
        Next
        flow.Controls.Add(switchRow)

        ' =========================================================================
        '  10. PillSearchBox
        ' =========================================================================
        AddSection(flow, "PillSearchBox — Søgefelt")

        Dim searchRow As New FlowLayoutPanel() With {
            .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .WrapContents = True, .Height = 50, .Width = 1200,
            .Margin = New Padding(0, 0, 0, 12)
        }

        ' Both boxes are created with the same factory text and number, then PlaceholderText and
        ' Size are assigned right after, so these later values are the last ones the gallery
        ' applies.
        Dim sb1 As PillSearchBox = VagtplanUI.MakeSearchBox("Søg...", 130)
        sb1.PlaceholderText = "Søg medarbejder..."
        sb1.Size = New Size(250, 30)

        Dim sb2 As PillSearchBox = VagtplanUI.MakeSearchBox("Søg...", 130)
        sb2.PlaceholderText = "Søg vagtkode..."
        sb2.Size = New Size(200, 30)

        ' Only sb1 reports to the status bar; its handler reads SearchText from the sender on each
        ' SearchTextChanged.
        AddHandler sb1.SearchTextChanged, Sub(s2, ev2)
                                               UpdateStatus("Søger: " & CType(s2, PillSearchBox).SearchText)
                                           End Sub

        searchRow.Controls.AddRange({sb1, sb2})
        For Each c As Control In searchRow.Controls
            c.Margin = New Padding(0, 4, 16, 4)
        Next
        flow.Controls.Add(searchRow)

        ' =========================================================================
        '  11. SectionDivider (section headers used in gallery)
        ' =========================================================================
        AddSection(flow, "SectionDivider — Sektionsadskiller (bruges i selve galleriet)")

        Dim divPanel As New FlowLayoutPanel() With {
            .FlowDirection = FlowDirection.TopDown,
            .WrapContents = False,
            .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .Width = 1200,
            .Height = 100,
            .Margin = New Padding(0, 0, 0, 12)
        }

        ' Standalone dividers at 600 pixels wide, half the 1200 width AddSection uses for the page
        ' headings, so the two uses can be told apart.
        Dim div1 As New SectionDivider() With {.Text = "Personale", .Size = New Size(600, 30)}
        Dim div2 As New SectionDivider() With {.Text = "Vagtplanlægning", .Size = New Size(600, 30)}
        Dim div3 As New SectionDivider() With {.Text = "Rapporter", .Size = New Size(600, 30)}

        divPanel.Controls.AddRange({div1, div2, div3})
        flow.Controls.Add(divPanel)

        ' =========================================================================
        '  Combined Showcase — Dashboard-style layout
        ' =========================================================================
        AddSection(flow, "Kombineret dashboard-eksempel")

        ' A plain Panel with absolute positions, because Location is ignored inside a
        ' FlowLayoutPanel; the 230 pixel height holds the top row at y 12 to 22 and the second row
        ' at y 135 to 155.
        Dim showcase As New Panel() With {
            .Width = 1200, .Height = 230,
            .Margin = New Padding(0, 0, 0, 20)
        }
        showcase.BackColor = ColorTranslator.FromHtml("#F8F9FA")

        ' Row of stat cards
        Dim dsc1 As New StatCard() With {.Location = New Point(12, 12), .Value = "28", .Label = "Dag", .Icon = ChrW(9728), .AccentColor = VagtplanColors.PillBlue, .Trend = "OK", .TrendUp = True}
        Dim dsc2 As New StatCard() With {.Location = New Point(194, 12), .Value = "14", .Label = "Aften", .Icon = ChrW(9789), .AccentColor = VagtplanColors.PillOrange}
        Dim dsc3 As New StatCard() With {.Location = New Point(376, 12), .Value = "8", .Label = "Nat", .Icon = ChrW(9733), .AccentColor = VagtplanColors.PillPurple, .Trend = "-1", .TrendUp = False}

        ' Progress rings
        Dim dpr1 As New ProgressRing() With {.Location = New Point(580, 22), .Value = 0.92F, .AccentColor = VagtplanColors.PillGreen, .RingLabel = "Total"}

        ' Mini chart
        Dim dmc1 As New MiniBarChart() With {.Location = New Point(700, 22), .Size = New Size(280, 90), .AccentColor = VagtplanColors.PillBlue}
        dmc1.Values = {42, 38, 44, 40, 41, 22, 18}
        dmc1.Labels = {"Ma", "Ti", "On", "To", "Fr", "Lø", "Sø"}

        ' Employee cards row
        Dim dec1 As New EmployeeCard() With {.Location = New Point(12, 135), .EmployeeName = "Anna Jensen", .Initials = "AJ", .Role = "Sygeplejerske", .Status = "Aktiv", .StatusColor = VagtplanColors.PillGreen, .AvatarColor = VagtplanColors.PillBlue, .Hours = "37t"}
        Dim dec2 As New EmployeeCard() With {.Location = New Point(264, 135), .EmployeeName = "Peter Holm", .Initials = "PH", .Role = "Portør", .Status = "Aktiv", .StatusColor = VagtplanColors.PillGreen, .AvatarColor = VagtplanColors.PillTeal, .Hours = "32t"}

        ' Badges
        Dim db1 As New StatusBadge() With {.Location = New Point(520, 155), .Text = "OK", .BadgeColor = VagtplanColors.PillGreen}
        Dim db2 As New StatusBadge() With {.Location = New Point(600, 155), .Text = "Advarsel", .BadgeColor = VagtplanColors.PillOrange, .Size = New Size(80, 22)}

        ' All nine children go into the showcase panel at once; because their positions are
        ' absolute, the order here only decides which one is drawn on top where they overlap.
        showcase.Controls.AddRange({dsc1, dsc2, dsc3, dpr1, dmc1, dec1, dec2, db1, db2})
        flow.Controls.Add(showcase)

        ' =========================================================================
        '  12. PillProgressBar
        ' =========================================================================
        AddSection(flow, "PillProgressBar — Horisontal fremgangsindikator")

        Dim pbarRow As New FlowLayoutPanel() With {
            .FlowDirection = FlowDirection.TopDown,
            .WrapContents = False,
            .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .Width = 1200,
            .Margin = New Padding(0, 0, 0, 12)
        }

        ' Each bar gets a label, a fill fraction, a colour and the same 300, so all six share one
        ' width and line up in the column.
        Dim prog1 As PillProgressBar = VagtplanUI.MakeProgressBar("Bemanding", 0.87F, VagtplanColors.PillGreen, 300)
        Dim prog2 As PillProgressBar = VagtplanUI.MakeProgressBar("Budget", 0.65F, VagtplanColors.PillBlue, 300)
        Dim prog3 As PillProgressBar = VagtplanUI.MakeProgressBar("Overarbejde", 0.42F, VagtplanColors.PillOrange, 300)
        Dim prog4 As PillProgressBar = VagtplanUI.MakeProgressBar("Feriesaldo", 0.78F, VagtplanColors.PillTeal, 300)
        Dim prog5 As PillProgressBar = VagtplanUI.MakeProgressBar("Normtimer", 0.95F, VagtplanColors.PillPurple, 300)
        Dim prog6 As PillProgressBar = VagtplanUI.MakeProgressBar("Kompetence", 0.33F, Color.FromArgb(211, 47, 47), 300)

        pbarRow.Controls.AddRange({prog1, prog2, prog3, prog4, prog5, prog6})
        For Each c As Control In pbarRow.Controls
            ' Two pixels above and below keep the stacked bars close together.
            c.Margin = New Padding(0, 2, 0, 2)
        Next
        flow.Controls.Add(pbarRow)

        ' =========================================================================
        '  13. DataGridView — Modern Vagtplan Style
        ' =========================================================================
        AddSection(flow, "DataGridView — Modern vagtplan-stil")

        Dim gridPanel As New Panel() With {
            .Width = 1200, .Height = 290,
            .Margin = New Padding(0, 0, 0, 12)
        }

        Dim dgv As New DataGridView()
        dgv.Dock = DockStyle.Fill
        ' The shared grid style is applied before the columns exist, so column-level settings made
        ' below are layered on top of it.
        VagtplanUI.ApplyModernStyle(dgv)

        ' Add columns: Medarbejder + 7 vagtkode columns (Ma-Sø)
        dgv.Columns.Add("Medarbejder", "Medarbejder")
        dgv.Columns(0).Width = 160
        dgv.Columns(0).Frozen = True
        dgv.Columns(0).DefaultCellStyle.Font = New Font("Segoe UI", 9.0F, FontStyle.Bold)
        dgv.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        Dim dgDays() As String = {"Ma", "Ti", "On", "To", "Fr", "Lø", "Sø"}
        ' Adds seven day columns at indexes 1 to 7 in Monday-to-Sunday order;
        ' DgvVagtplan_CellFormatting relies on this order to treat indexes 6 and 7 as the weekend.
        For Each d As String In dgDays
            Dim col As New DataGridViewTextBoxColumn()
            col.HeaderText = d
            col.Width = 70
            col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgv.Columns.Add(col)
        Next

        ' Add sample rows with vagtkoder
        Dim dgData(7)() As String
        dgData(0) = {"Anna Jensen", "D", "D", "A", "A", "-", "N", "N"}
        dgData(1) = {"Lars Hansen", "N", "N", "-", "-", "D", "D", "A"}
        dgData(2) = {"Tanja Petersen", "A", "A", "D", "D", "D", "-", "-"}
        dgData(3) = {"Henrik Madsen", "-", "FV", "D", "D", "A", "A", "-"}
        dgData(4) = {"Kirsten Sørensen", "D", "D", "D", "D", "D", "-", "-"}
        dgData(5) = {"Peter Holm", "S", "-", "-", "N", "N", "N", "-"}
        dgData(6) = {"Mette Andersen", "A", "A", "A", "-", "-", "D", "D"}
        dgData(7) = {"Jens Nielsen", "-", "-", "FV", "A", "A", "A", "-"}
        For Each rowData As String() In dgData
            ' A String() is passed straight through as the ParamArray of values, so each string
            ' fills the column at the same position.
            dgv.Rows.Add(rowData)
        Next

        ' Cell formatting for vagtkode colors
        AddHandler dgv.CellFormatting, AddressOf DgvVagtplan_CellFormatting

        ' The grid fills a fixed 1200 by 290 panel, so large data scrolls inside the grid rather
        ' than stretching the page.
        gridPanel.Controls.Add(dgv)
        flow.Controls.Add(gridPanel)

        ' =========================================================================
        '  14. PillDateNavigator
        ' =========================================================================
        AddSection(flow, "PillDateNavigator — Dato-navigation med uge-vælger")

        Dim navRow As New FlowLayoutPanel() With {
            .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .WrapContents = True, .Height = 50, .Width = 1200,
            .Margin = New Padding(0, 0, 0, 20)
        }

        ' First date navigator with full date display
        Dim nav1 As PillDateNavigator = VagtplanUI.MakeDateNavigator(250, VagtplanColors.PillBlue)
        ' Weeks start on Monday, and week 1 is the first week with at least four days in the new
        ' year. The week and the year shown beside it are taken from the Thursday of this week.
        Dim weekThursday As Date = Date.Today.AddDays(3 - ((CInt(Date.Today.DayOfWeek) + 6) Mod 7))
        Dim currentWeek As Integer = System.Globalization.CultureInfo.CurrentCulture.Calendar.GetWeekOfYear(
            weekThursday, System.Globalization.CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Monday)
        ' The year comes from weekThursday, not today, because in a week spanning New Year the two
        ' dates can fall in different years.
        nav1.DisplayText = "Uge " & currentWeek & " - " & weekThursday.Year
        ' The navigator's date is today itself, while only the displayed week text uses the
        ' Thursday.
        nav1.CalendarDate = Date.Today

        ' Second date navigator with custom weeks
        Dim nav2 As PillDateNavigator = VagtplanUI.MakeDateNavigator(250, VagtplanColors.PillGreen)
        ' nav2 gets fixed text, no CalendarDate and no handlers, so it only shows static styling.
        nav2.DisplayText = "Uge 1 - 2026"

        ' Event handlers
        AddHandler nav1.NavigateBack, Sub(s, ev) UpdateStatus("Navigator 1: Tilbage")
        AddHandler nav1.NavigateForward, Sub(s, ev) UpdateStatus("Navigator 1: Frem")
        AddHandler nav1.GoToToday, Sub(s, ev) UpdateStatus("Navigator 1: I dag")
        AddHandler nav1.CalendarDateSelected, Sub(s, ev)
                                                  Dim nav As PillDateNavigator = CType(s, PillDateNavigator)
                                                  UpdateStatus("Dato valgt: " & nav.CalendarDate.ToString("dd-MM-yyyy"))
                                              End Sub
        AddHandler nav1.WeekSelected, Sub(s, ev)
                                          Dim nav As PillDateNavigator = CType(s, PillDateNavigator)
                                          UpdateStatus("Uge valgt: " & nav.SelectedWeekDate.ToString("dd-MM-yyyy"))
                                      End Sub

        navRow.Controls.AddRange({nav1, nav2})
        For Each c As Control In navRow.Controls
            c.Margin = New Padding(0, 4, 20, 4)
        Next
        flow.Controls.Add(navRow)

        ' =========================================================================
        '  Assemble the form
        ' =========================================================================
        scrollPanel.Controls.Add(flow)

        ' Docked controls are laid out from the last added backwards, so the strip, docked at the
        ' bottom by default, and any docked header claim space first, and the Fill panel added
        ' first takes only what remains.
        Me.Controls.Add(scrollPanel)
        Me.Controls.Add(hdr)
        Me.Controls.Add(statusStrip)
    End Sub

    ''' <summary>
    ''' The 1200 pixel width spans the content rows and the 16 pixel top margin separates each
    ''' section from the one above; call it just before adding the section's row so the heading
    ''' lands directly above it.
    ''' </summary>
    Private Sub AddSection(container As FlowLayoutPanel, title As String)
        Dim div As New SectionDivider()
        div.Text = title
        div.Size = New Size(1200, 30)
        div.Margin = New Padding(0, 16, 0, 4)
        container.Controls.Add(div)
    End Sub

    ''' <summary>
    ''' The single point where interaction reaches the screen; each call replaces the previous text,
    ''' so only the latest event is shown.
    ''' </summary>
    Private Sub UpdateStatus(text As String)
        statusLabel.Text = text
    End Sub

    ''' <summary>CellFormatting handler for the vagtplan DataGridView — applies color to vagtkode cells.</summary>
    Private Sub DgvVagtplan_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
        ' Column 0 holds names and is left unstyled; a Nothing value returns early, before
        ' ToString would be called on it.
        If e.ColumnIndex < 1 OrElse e.Value Is Nothing Then Return
        ' Trimming and upper-casing make matching forgiving, so " fv" matches "FV" and "d" matches
        ' "D".
        Dim val As String = e.Value.ToString().Trim().ToUpper()
        ' Day, evening and night codes get a bold font as well as colours, the absence and
        ' free-day codes get colours only, and any other value keeps the style the grid already
        ' has.
        Select Case val
            Case "D" ' Dagvagt
                e.CellStyle.BackColor = ColorTranslator.FromHtml("#E3F2FD")
                e.CellStyle.ForeColor = ColorTranslator.FromHtml("#1565C0")
                e.CellStyle.Font = New Font("Segoe UI", 9.0F, FontStyle.Bold)
            Case "A" ' Aftenvagt
                e.CellStyle.BackColor = ColorTranslator.FromHtml("#FFF3E0")
                e.CellStyle.ForeColor = ColorTranslator.FromHtml("#E65100")
                e.CellStyle.Font = New Font("Segoe UI", 9.0F, FontStyle.Bold)
            Case "N" ' Nattevagt
                e.CellStyle.BackColor = ColorTranslator.FromHtml("#EDE7F6")
                e.CellStyle.ForeColor = ColorTranslator.FromHtml("#4A148C")
                e.CellStyle.Font = New Font("Segoe UI", 9.0F, FontStyle.Bold)
            Case "F", "FV" ' Ferie
                e.CellStyle.BackColor = ColorTranslator.FromHtml("#E8F5E9")
                e.CellStyle.ForeColor = ColorTranslator.FromHtml("#2E7D32")
            Case "S" ' Syg
                e.CellStyle.BackColor = ColorTranslator.FromHtml("#FFEBEE")
                e.CellStyle.ForeColor = ColorTranslator.FromHtml("#C62828")
            Case "-" ' Fri
                e.CellStyle.BackColor = ColorTranslator.FromHtml("#F5F5F5")
                e.CellStyle.ForeColor = ColorTranslator.FromHtml("#BDBDBD")
        End Select

        ' Weekend shading (columns Lø=6, Sø=7)
        If e.ColumnIndex >= 6 Then
            If val = "-" Then
                e.CellStyle.BackColor = ColorTranslator.FromHtml("#EEEEEE")
            End If
        End If
    End Sub

End Class
