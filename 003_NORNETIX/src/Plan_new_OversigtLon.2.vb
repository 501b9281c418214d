' Builds a pill-style toolbar and routes its input into the form's older controls. BuildUI creates
' the pills, docks them in a wrapping filterBar and moves the older menu, panels, buttons and
' pickers above the visible area, so they stay in place as the holders of state and handlers. Each
' pill handler copies its value into the matching older checkbox, TrackBar1, NumericUpDown1, MD or
' MonthCalendar1, then calls that control's existing handler where a reload is needed. The date
' handlers then read MonthCalendar1.SelectionStart back into the date pill, so the pill shows the
' date the calendar ended on.
Partial Class Plan_new_OversigtLon
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents but not created here. The type picker's MouseEnter handlers in BuildUI
    ''' stop this timer while the pointer is over the picker.
    ''' </summary>
    Private WithEvents _typePanelHideTimer As System.Windows.Forms.Timer

    ''' <summary>
    ''' BuildUI must run after the designer controls exist, because it reads their positions,
    ''' checked states and events. It creates every pill before the loop at the end wires the shared
    ''' handlers.
    ''' </summary>
    Private Sub BuildUI()
        header = New VagtplanHeader()
        header.Title = "Vagtplan"
        header.Subtitle = "Ortopædkirurgisk Afdeling"
        navBar = New NavBar()
        navBar.WeekText = "Uge 20"
        navBar.PeriodText = "1 uge"
        ' The width comes from ClientSize and the bar is anchored left and right, so it stretches
        ' with the form. AutoSize together with WrapContents lets it grow taller when the pills no
        ' longer fit on one row.
        filterBar = VagtplanUI.MakeFilterBar(38)
        filterBar.Visible = False
        filterBar.Dock = DockStyle.None
        filterBar.Top = 0
        filterBar.Left = 0
        filterBar.Width = ClientSize.Width
        filterBar.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        filterBar.WrapContents = True
        filterBar.AutoSize = True
        searchBox = VagtplanUI.MakeSearchBox("Søg...", 130)
        ' Each change to the search text is passed straight to UpdateStatus.
        AddHandler searchBox.SearchTextChanged, Sub(s As Object, ev As EventArgs)
                                                    UpdateStatus(searchBox.SearchText)
                                                End Sub
        pillVisVagtkoder = VagtplanUI.MakeToggle("Vagtkoder", 90, VagtplanColors.PillGreen)
        pillVisArbejdstider = VagtplanUI.MakeToggle("Arbejdstider", 90, VagtplanColors.PillBlue)
        pillVisFunktioner = VagtplanUI.MakeToggle("Funktioner", 90, VagtplanColors.PillTeal)
        pillFarveFunktion = VagtplanUI.MakeToggle("Funktionsfarver", 110, VagtplanColors.PillTeal)
        pillFarveArbejdstid = VagtplanUI.MakeToggle("Tidsfarver", 85, VagtplanColors.PillOrange)
        pillSorter = VagtplanUI.MakeToggle("Sorter Medarbejdere", 70, VagtplanColors.PillBlue)
        ' These six toggles are hidden and are never added to filterBar, so the handler loop below
        ' does not wire them. Their settings are reached through the Vis dropdown instead.
        pillVisVagtkoder.Visible = False
        pillVisArbejdstider.Visible = False
        pillVisFunktioner.Visible = False
        pillFarveFunktion.Visible = False
        pillFarveArbejdstid.Visible = False
        pillSorter.Visible = False
        pillVis = VagtplanUI.MakePill("Vis", 55, True)
        pillVis.ActiveColor = VagtplanColors.PillBlue
        visDropdown = New VisToggleDropdown()
        AddHandler pillVis.Click, AddressOf PillVis_Click
        AddHandler visDropdown.ToggleChanged, AddressOf VisToggle_Changed
        pillVisEnDag = VagtplanUI.MakeToggle("Én dag", 70, VagtplanColors.PillPurple)
        pillMinutInterval = VagtplanUI.MakeToggle("Minutter", 75, VagtplanColors.PillPurple)
        pillMinutInterval.Visible = False
        pillSortTime = VagtplanUI.MakeToggle("Sort. tid", 75, VagtplanColors.PillBlue)
        pillSortTime.Visible = False
        pillZoom = VagtplanUI.MakeSlider("Zoom", 180, VagtplanColors.PillBlue, 3, 12, 7)
        pillZoom.HasToggle = True
        pillZoom.ToggleText = "TB"
        AddHandler pillZoom.ValueChanged, AddressOf PillZoom_ValueChanged
        AddHandler pillZoom.ToggleChanged, AddressOf PillZoomToggle_Changed
        pillUger = VagtplanUI.MakeNumericInput("Vis uger:", 150, VagtplanColors.PillTeal, 1, 14, 4)
        AddHandler pillUger.ApplyClicked, AddressOf PillUger_ApplyClicked
        AddHandler pillUger.MdToggled, AddressOf PillUger_MdToggled
        pillAktivitet = VagtplanUI.MakeToggle("Visning", 85, VagtplanColors.PillPurple)
        ' A Top of -200 places the panel above the client area, out of sight. It still exists and
        ' keeps its state.
        PanelKnap5.Top = -200
        Dim subHeight As Integer = 16
        Dim subFont As New Font("Segoe UI", 7.0F, FontStyle.Bold)
        Dim subBar As New FlowLayoutPanel()
        subBar.AutoSize = True
        subBar.AutoSizeMode = AutoSizeMode.GrowAndShrink
        subBar.WrapContents = False
        subBar.BackColor = Color.Transparent
        subBar.Margin = New Padding(0)
        subBar.Padding = New Padding(0)
        subBar.Visible = False
        ' The sub pills are plain buttons rather than toggles (IsToggle False), 16 pixels high
        ' with a 7-point bold font. Each starts with IsActive copied from its radio button, so it
        ' shows the radio group's current choice.
        pillSubAktiviteter = VagtplanUI.MakeToggle("Funktioner", 58, VagtplanColors.PillPurple)
        pillSubAktiviteter.IsToggle = False
        pillSubAktiviteter.Size = New Size(58, subHeight)
        pillSubAktiviteter.Font = subFont
        pillSubAktiviteter.Margin = New Padding(0, 0, 2, 0)
        pillSubAktiviteter.IsActive = RadioButtonAktiviteter.Checked
        pillSubVagtkoder = VagtplanUI.MakeToggle("Vagtkoder", 54, VagtplanColors.PillPurple)
        pillSubVagtkoder.IsToggle = False
        pillSubVagtkoder.Size = New Size(54, subHeight)
        pillSubVagtkoder.Font = subFont
        pillSubVagtkoder.Margin = New Padding(0, 0, 2, 0)
        pillSubVagtkoder.IsActive = RadioButtonVagtkoder.Checked
        pillSubKontering = VagtplanUI.MakeToggle("Kontering", 52, VagtplanColors.PillPurple)
        pillSubKontering.IsToggle = False
        pillSubKontering.Size = New Size(52, subHeight)
        pillSubKontering.Font = subFont
        pillSubKontering.Margin = New Padding(0)
        pillSubKontering.IsActive = RadioButtonKont.Checked
        ' subBar is added to the form itself rather than to filterBar, and brought to the front so
        ' the pills draw above other controls. It starts hidden.
        subBar.Controls.AddRange(New Control() {pillSubAktiviteter, pillSubVagtkoder, pillSubKontering})
        Me.Controls.Add(subBar)
        subBar.BringToFront()
        ' Copies the three radio buttons' checked states onto the sub pills. The Nothing check
        ' covers a call made before the pills exist.
        Dim syncSubPills As Action = Sub()
                                         If pillSubAktiviteter IsNot Nothing Then
                                             pillSubAktiviteter.IsActive = RadioButtonAktiviteter.Checked
                                             pillSubVagtkoder.IsActive = RadioButtonVagtkoder.Checked
                                             pillSubKontering.IsActive = RadioButtonKont.Checked
                                         End If
                                     End Sub
        pillGrupper = VagtplanUI.MakeDropdown("Vis grupper", 160, VagtplanColors.PillTeal, 220)
        AddHandler pillGrupper.SelectedIndexChanged, AddressOf PillGrupper_SelectedIndexChanged
        ' The undo, redo and swap pills start disabled. Their click lambdas call the existing
        ' handlers directly.
        pillTilbage = VagtplanUI.MakeIconButton("↩", "Fortryd", 70, VagtplanColors.PillBlue)
        pillTilbage.IsDisabled = True
        AddHandler pillTilbage.Click, Sub(s As Object, ev As EventArgs)
                                          Tilbage_Click(False)
                                      End Sub
        pillFrem = VagtplanUI.MakeIconButton("↪", "Gendan", 70, VagtplanColors.PillBlue)
        pillFrem.IsDisabled = True
        AddHandler pillFrem.Click, Sub(s As Object, ev As EventArgs)
                                       Frem_Click(False)
                                   End Sub
        pillByt = VagtplanUI.MakeIconButton("⇄", "Byt", 55, VagtplanColors.PillOrange)
        pillByt.IsDisabled = True
        AddHandler pillByt.Click, Sub(s As Object, ev As EventArgs)
                                      BytKnap_Click(Nothing, EventArgs.Empty)
                                  End Sub
        pillSaldi = VagtplanUI.MakeIconButton("Σ", "", 32, VagtplanColors.PillPurple)
        pillSaldi.IconOffsetY = 2.0F
        pillSaldi.Visible = False
        Dim saldiList As New ListBox()
        saldiList.BorderStyle = BorderStyle.None
        saldiList.Font = New Font("Segoe UI", 9.0F)
        saldiList.DrawMode = DrawMode.OwnerDrawFixed
        saldiList.ItemHeight = 32
        saldiList.BackColor = Color.White
        ' The names and colors line up by index, five each. The list is 160 wide and 32 × 5 + 2 =
        ' 162 high, one 32-pixel owner-drawn row per entry plus two pixels.
        Dim saldiNames As String() = New String() {"Afspadsering", "Ferie", "6. ferieuge", "Oms/senior", "SHF"}
        Dim saldiColors As Color() = New Color() {VagtplanColors.PillBlue, VagtplanColors.PillGreen, VagtplanColors.PillTeal, VagtplanColors.PillOrange, VagtplanColors.PillPurple}
        Dim saldiHoverIndex As Integer = -1
        saldiList.Items.AddRange(saldiNames)
        saldiList.Size = New Size(160, 32 * saldiNames.Length + 2)
        pillSaldiPopup = New ToolStripDropDown()
        pillSaldiPopup.Padding = Padding.Empty
        Dim saldiHost As New ToolStripControlHost(saldiList)
        saldiHost.Padding = Padding.Empty
        saldiHost.Margin = Padding.Empty
        ' With AutoSize off and the size set by hand, the host matches the list exactly. The popup
        ' then shows all five rows with no scrolling.
        saldiHost.AutoSize = False
        saldiHost.Size = saldiList.Size
        pillSaldiPopup.Items.Add(saldiHost)
        pillTyper = VagtplanUI.MakeIconButton("T", "", 28, VagtplanColors.PillBlue)
        pillTyper.UseAccentText = True
        pillTyper.Font = New Font("Segoe UI Black", 11.0F, FontStyle.Bold)
        pillTyper.Margin = New Padding(3, 2, 3, 3)
        pillTyper.Visible = False
        TypePanel.BackColor = Color.White
        ' The one-pixel padding keeps child controls inside the border that the Paint handler
        ' draws.
        TypePanel.Padding = New Padding(1)
        AddHandler TypePanel.Paint, Sub(s2 As Object, pe As PaintEventArgs)
                                        Using p As New Pen(ColorTranslator.FromHtml("#D0D0D0"))
                                            ' DrawRectangle covers Width + 1 by Height + 1 pixels,
                                            ' so subtracting 1 keeps the right and bottom edges
                                            ' inside the panel.
                                            pe.Graphics.DrawRectangle(p, 0, 0, TypePanel.Width - 1, TypePanel.Height - 1)
                                        End Using
                                    End Sub
        TypeListBox1.BackColor = Color.White
        TypeListBox1.BorderStyle = BorderStyle.None
        TypeListBox1.Font = New Font("Segoe UI", 9.0F)
        CheckBox1.BackColor = Color.White
        CheckBox1.Font = New Font("Segoe UI", 9.0F)
        CheckBox1.FlatStyle = FlatStyle.System
        CheckBox1.Location = New Point(CheckBox1.Left, 0)
        ' One shared handler is attached to the type button, the panel and its two children. While
        ' the pointer is over any of them, _typePanelHideTimer is stopped.
        Dim cancelHide As EventHandler = Sub(s As Object, ev As EventArgs)
                                             _typePanelHideTimer.Stop()
                                         End Sub
        AddHandler pillTyper.MouseEnter, cancelHide
        AddHandler TypePanel.MouseEnter, cancelHide
        AddHandler TypeListBox1.MouseEnter, cancelHide
        AddHandler CheckBox1.MouseEnter, cancelHide
        AddHandler pillTyper.Click, Sub(s As Object, ev As EventArgs)
                                        TypePanel.Visible = True
                                        ' The panel is fixed at 156 high. The list fills the rest,
                                        ' minus 5 pixels: with TypeListBox1.Top at 30, for
                                        ' example, the list becomes 156 − 30 − 5 = 121 high.
                                        TypePanel.Height = 156
                                        TypeListBox1.Height = TypePanel.Height - TypeListBox1.Top - 5
                                        ' The button's bottom-left corner is converted to screen
                                        ' coordinates and then to form coordinates. This puts the
                                        ' panel just below the button even though the button sits
                                        ' inside filterBar.
                                        Dim pt As Point = pillTyper.PointToScreen(New Point(0, pillTyper.Height))
                                        pt = Me.PointToClient(pt)
                                        TypePanel.Top = pt.Y
                                        TypePanel.Left = pt.X
                                        TypePanel.BringToFront()
                                    End Sub
        pillPrint = VagtplanUI.MakeIconButton("⎙", "Print", 65, VagtplanColors.PillBlue)
        ' Print and refresh call the existing menu and button handlers with a Nothing sender.
        AddHandler pillPrint.Click, Sub(s As Object, ev As EventArgs)
                                        PrintToolStripMenuItem_Click(Nothing, EventArgs.Empty)
                                    End Sub
        pillOpdater = VagtplanUI.MakeIconButton("↻", "Opdater", 75, VagtplanColors.PillGreen)
        AddHandler pillOpdater.Click, Sub(s As Object, ev As EventArgs)
                                          Button1_Click(Nothing, EventArgs.Empty)
                                      End Sub
        pillMenu = VagtplanUI.MakeIconButton("☰", "", 32, VagtplanColors.PillBlue)
        Dim menuRenderer As New ModernMenuRenderer()
        Dim pillMenuStrip As New ContextMenuStrip()
        pillMenuStrip.Font = New Font("Segoe UI", 9.5F)
        pillMenuStrip.ShowImageMargin = False
        pillMenuStrip.Renderer = menuRenderer
        pillMenuStrip.Padding = New Padding(2, 4, 2, 4)
        pillMenuStrip.MinimumSize = New Size(220, 0)
        pillUgeIndikator = VagtplanUI.MakeWeekIndicator(190)
        ' The indicator takes its state from the seven week picture boxes, which stay on the form
        ' as the source.
        pillUgeIndikator.SetSources(New PictureBox() {Uge0, Uge1, Uge2, Uge3, Uge4, Uge5, Uge6})
        pillUgeIndikator.SetFormTooltip(ToolTip1)
        pillUgeIndikator.Visible = True
        ' The clicked source box is passed as the sender, so the one Uge0_Click handler serves
        ' every week box.
        AddHandler pillUgeIndikator.WeekClicked, Sub(s As Object, box As PictureBox)
                                                     Uge0_Click(box, EventArgs.Empty)
                                                 End Sub
        ' The indicator is rebuilt from its sources whenever Panel4 changes visibility or Uge6
        ' repaints. This keeps it in step with the picture boxes it copies.
        AddHandler Panel4.VisibleChanged, Sub(s As Object, ev As EventArgs)
                                              If pillUgeIndikator IsNot Nothing Then
                                                  pillUgeIndikator.RefreshFromSources()
                                              End If
                                          End Sub
        AddHandler Uge6.Paint, Sub(s As Object, ev As PaintEventArgs)
                                   If pillUgeIndikator IsNot Nothing AndAlso pillUgeIndikator.Visible Then
                                       pillUgeIndikator.RefreshFromSources()
                                   End If
                               End Sub
        pillDato = VagtplanUI.MakeDateNavigator(220, VagtplanColors.PillBlue)
        AddHandler pillDato.NavigateBack, AddressOf PillDato_NavigateBack
        AddHandler pillDato.NavigateForward, AddressOf PillDato_NavigateForward
        AddHandler pillDato.GoToToday, AddressOf PillDato_GoToToday
        AddHandler pillDato.CalendarDateSelected, AddressOf PillDato_CalendarDateSelected
        AddHandler pillDato.CalendarOpening, AddressOf PillDato_CalendarOpening
        AddHandler pillDato.WeekSelected, AddressOf PillDato_WeekSelected
        ' When input in the date pill is complete, focus returns to the grid.
        AddHandler pillDato.InputCompleted, Sub(s As Object, ev As EventArgs)
                                                DataGridView1.Focus()
                                            End Sub
        ' Datotop keeps the date text. Mirroring every change into DisplayText keeps the pill
        ' showing the same text, whichever code sets it.
        AddHandler Datotop.TextChanged, Sub(s As Object, ev As EventArgs)
                                            If pillDato IsNot Nothing Then
                                                pillDato.DisplayText = Datotop.Text
                                            End If
                                        End Sub
        VagtplanUI.MakePill("Medarbejdere", 105, True)
        VagtplanUI.MakePill("Aktiviteter", 95, True)
        VagtplanUI.MakePill("Vagtkoder", 88, True)
        VagtplanUI.MakePill("Lønarter", 80, True)
        VagtplanUI.MakePill("Fravær", 72, True)
        Dim wrapBreak As New Panel()
        wrapBreak.Height = 1
        wrapBreak.Width = 0
        wrapBreak.Visible = False
        wrapBreak.Margin = New Padding(0)
        ' Only the controls in this array go into the toolbar, in this order. wrapBreak sits
        ' between the week indicator and the view pills.
        filterBar.Controls.AddRange(New Control() {pillMenu, pillDato, pillUger, searchBox, pillGrupper, pillAktivitet, pillTyper, pillTilbage, pillFrem, pillByt, pillSaldi, pillUgeIndikator, wrapBreak, pillVis, pillVisEnDag, pillMinutInterval, pillSortTime, pillZoom})
        Dim isArranging As Boolean = False
        Me.Controls.Add(filterBar)
        BackColor = VagtplanColors.PageBg
        Dim gridTop As Integer = DataGridView1.Top - 10
        Dim label5Top As Integer = Label5.Top - 10
        Dim normTop As Integer = TextBoxNormFremTil.Top - 10
        Dim barHeight As Integer = 38
        ' Items that are not PillButton, such as the search box and wrapBreak, are skipped. Toggle
        ' pills get ActiveChanged, which feeds Pill_ActiveChanged; every other PillButton here
        ' gets the status-line Click handler.
        For Each ctl As Object In filterBar.Controls
            If TypeOf ctl Is PillButton Then
                Dim pill As PillButton = CType(ctl, PillButton)
                If pill.IsToggle Then
                    AddHandler pill.ActiveChanged, AddressOf Pill_ActiveChanged
                Else
                    AddHandler pill.Click, AddressOf Pill_Click
                End If
            End If
        Next
        ' A Top of -100 moves each older control above the client area. It stays loaded, with its
        ' Checked, Value and Text state and its Handles clauses, which the pill handlers depend
        ' on.
        Dim hideTop As Integer = -100
        MenuStrip1.Visible = False
        MenuStrip1.Height = 0
        ' Clearing MainMenuStrip and removing the strip from Controls means the form no longer
        ' treats it as its main menu. Its items can still be called through their handlers, for
        ' example the print pill.
        MainMenuStrip = Nothing
        Me.Controls.Remove(MenuStrip1)
        PanelKnap2.Top = hideTop
        Panelknap1.Top = hideTop
        Panel3.Top = hideTop
        ' Panel4 is moved only to -30, not to hideTop. The indicator follows its VisibleChanged
        ' event.
        Panel4.Top = -30
        Datotop.Top = hideTop
        Typebox.Top = hideTop
        Button1.Top = hideTop
        FunktionCheckBox.Top = hideTop
        MD.Top = hideTop
        Label2.Top = hideTop
        TrackBar1.Top = hideTop
        Print.Top = hideTop
        PictureBox1.Top = hideTop
        PictureBox2.Top = hideTop
        PictureBox3.Top = hideTop
        Tilpasskaermbredde.Top = hideTop
    End Sub

    ''' <summary>
    ''' Maps a toggle pill to its checkbox by exact match on its display text, read late-bound from
    ''' sender. Text that matches no case changes nothing, and "Visning" drives FunktionCheckBox.
    ''' Application.DoEvents handles queued window messages before any checkbox changes.
    ''' </summary>
    Private Sub Pill_ActiveChanged(sender As Object, e As EventArgs)
        Dim pill As PillButton = CType(sender, PillButton)
        Application.DoEvents()
        If sender.text = "Arbejdstider" Then
            VisArbejdstider.Checked = pill.IsActive
        End If
        If sender.text = "Vagtkoder" Then
            VisVagtkoder.Checked = pill.IsActive
        End If
        If sender.text = "Funktioner" Then
            VisFunktioner.Checked = pill.IsActive
        End If
        If sender.text = "Funktionsfarver" Then
            FarveFunktionChecked.Checked = pill.IsActive
        End If
        If sender.text = "Tidsfarver" Then
            VisFarverForArbejdstid.Checked = pill.IsActive
        End If
        If sender.text = "Sorter Medarbejdere" Then
            SorterChecked.Checked = pill.IsActive
        End If
        If sender.text = "Én dag" Then
            VisEnDag.Checked = pill.IsActive
        End If
        If sender.text = "Minutter" Then
            MinutInterval.Checked = pill.IsActive
        End If
        If sender.text = "Sort. tid" Then
            SortTime.Checked = pill.IsActive
        End If
        If sender.text = "Visning" Then
            FunktionCheckBox.Checked = pill.IsActive
        End If
    End Sub

    ''' <summary>
    ''' Pills that open a dropdown are left to it. Any other pill only reports its text plus "
    ''' klikket" on the status line.
    ''' </summary>
    Private Sub Pill_Click(sender As Object, e As EventArgs)
        Dim pill As PillButton = CType(sender, PillButton)
        If Not pill.HasDropDown Then
            UpdateStatus(pill.Text & " klikket")
        End If
    End Sub

    ''' <summary>
    ''' The item list is rebuilt from the checkboxes on every click, so the dropdown always opens
    ''' showing their current state. There are six items, or seven when ClosedUgeplan is False.
    ''' </summary>
    Private Sub PillVis_Click(sender As Object, e As EventArgs)
        Dim items As New List(Of VisToggleItem) From {
            New VisToggleItem With {.Key = "Arbejdstider", .Label = "Arbejdstider", .AccentColor = VagtplanColors.PillBlue, .IsOn = VisArbejdstider.Checked},
            New VisToggleItem With {.Key = "Tidsfarver", .Label = "Tidsfarver", .AccentColor = VagtplanColors.PillOrange, .IsOn = VisFarverForArbejdstid.Checked},
            New VisToggleItem With {.Key = "Vagtkoder", .Label = "Vagtkoder", .AccentColor = VagtplanColors.PillGreen, .IsOn = VisVagtkoder.Checked},
            New VisToggleItem With {.Key = "Funktioner", .Label = "Funktioner", .AccentColor = VagtplanColors.PillTeal, .IsOn = VisFunktioner.Checked},
            New VisToggleItem With {.Key = "Sorter Medarbejdere", .Label = "Sorter Medarbejdere", .AccentColor = VagtplanColors.PillBlue, .IsOn = SorterChecked.Checked},
            New VisToggleItem With {.Key = "Optaelling", .Label = "Optælling", .AccentColor = VagtplanColors.PillPurple, .IsOn = VisOptaelling.Checked}
        }
        ' Index 4 puts Funktionsfarver directly before "Sorter Medarbejdere".
        If Not ClosedUgeplan Then
            items.Insert(4, New VisToggleItem With {.Key = "Funktionsfarver", .Label = "Funktionsfarver", .AccentColor = VagtplanColors.PillTeal, .IsOn = FarveFunktionChecked.Checked})
        End If
        visDropdown.SetItems(items)
        ' The dropdown opens at the screen point just below pillVis.
        Dim pt As Point = pillVis.PointToScreen(New Point(0, pillVis.Height))
        visDropdown.Show(pt)
    End Sub

    ''' <summary>
    ''' Keys must match the ones set in PillVis_Click: "Optaelling" is written without æ even though
    ''' its label has it. An unknown key changes nothing.
    ''' </summary>
    Private Sub VisToggle_Changed(sender As Object, item As VisToggleItem)
        Select Case item.Key
            Case "Arbejdstider"
                VisArbejdstider.Checked = item.IsOn
            Case "Tidsfarver"
                VisFarverForArbejdstid.Checked = item.IsOn
            Case "Vagtkoder"
                VisVagtkoder.Checked = item.IsOn
            Case "Funktioner"
                VisFunktioner.Checked = item.IsOn
            Case "Funktionsfarver"
                FarveFunktionChecked.Checked = item.IsOn
            Case "Sorter Medarbejdere"
                SorterChecked.Checked = item.IsOn
            Case "Optaelling"
                VisOptaelling.Checked = item.IsOn
        End Select
    End Sub

    Private Sub PillZoom_ValueChanged(sender As Object, e As EventArgs)
        ' The Value comparison skips the redraw when nothing changed. TrackBar1_Scroll is called
        ' by hand because a programmatic Value change does not raise Scroll. A value outside
        ' TrackBar1's Minimum..Maximum makes the assignment throw.
        If TrackBar1.Value <> pillZoom.Value Then
            TrackBar1.Value = pillZoom.Value
            TrackBar1_Scroll()
        End If
    End Sub

    Private Sub PillZoomToggle_Changed(sender As Object, e As EventArgs)
        ' The slider's "TB" toggle mirrors the Tilpasskaermbredde checkbox.
        Tilpasskaermbredde.Checked = pillZoom.IsToggleActive
    End Sub

    ''' <summary>
    ''' The week count goes into NumericUpDown1, then Button1_Click reloads, the same path as the
    ''' refresh pill. The pill's range is 1 to 14, and a value outside NumericUpDown1's own range
    ''' would throw.
    ''' </summary>
    Private Sub PillUger_ApplyClicked(sender As Object, e As EventArgs)
        Application.DoEvents()
        NumericUpDown1.Value = pillUger.Value
        Button1_Click(Button1, EventArgs.Empty)
    End Sub

    Private Sub PillUger_MdToggled(sender As Object, e As EventArgs)
        Application.DoEvents()
        MD.Checked = pillUger.IsMonthMode
    End Sub

    ''' <summary>
    ''' Runs the older back handler with its own picture box as the sender. The pill then takes its
    ''' date from the calendar, because that handler decides where the calendar lands.
    ''' </summary>
    Private Sub PillDato_NavigateBack(sender As Object, e As EventArgs)
        Tilbage_Click(PictureBox1, EventArgs.Empty)
        If pillDato IsNot Nothing Then
            pillDato.CalendarDate = MonthCalendar1.SelectionStart
        End If
    End Sub

    Private Sub PillDato_NavigateForward(sender As Object, e As EventArgs)
        Frem_Click(PictureBox2, EventArgs.Empty)
        If pillDato IsNot Nothing Then
            pillDato.CalendarDate = MonthCalendar1.SelectionStart
        End If
    End Sub

    Private Sub PillDato_GoToToday(sender As Object, e As EventArgs)
        Idag_Click(PictureBox3, EventArgs.Empty)
        If pillDato IsNot Nothing Then
            pillDato.CalendarDate = MonthCalendar1.SelectionStart
        End If
    End Sub

    ''' <summary>
    ''' SetDate selects the current date and time. The date-changed handler is then called directly,
    ''' with a range of Now to Now, so the view reloads through the same path as a calendar pick.
    ''' </summary>
    Private Sub Idag_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        MonthCalendar1.SetDate(Now)
        MonthCalendar1_DateChanged(MonthCalendar1, New DateRangeEventArgs(Now, Now))
    End Sub

    ''' <summary>
    ''' The calendar is set first, so MonthCalendar1_DateChanged and later reads of SelectionStart
    ''' see the chosen start date.
    ''' </summary>
    Private Sub PillDato_CalendarDateSelected(sender As Object, e As DateRangeEventArgs)
        MonthCalendar1.SetDate(e.Start)
        MonthCalendar1_DateChanged(MonthCalendar1, e)
    End Sub

    ''' <summary>
    ''' Before its calendar opens, the pill is synced to the form calendar, so it opens on the date
    ''' shown.
    ''' </summary>
    Private Sub PillDato_CalendarOpening(sender As Object, e As EventArgs)
        pillDato.CalendarDate = MonthCalendar1.SelectionStart
    End Sub

    Private Sub PillDato_WeekSelected(sender As Object, e As EventArgs)
        ' A picked week becomes a one-day range, SelectedWeekDate to SelectedWeekDate, and goes
        ' through the normal date-selection path.
        PillDato_CalendarDateSelected(sender, New DateRangeEventArgs(pillDato.SelectedWeekDate, pillDato.SelectedWeekDate))
    End Sub

    Private Sub PillGrupper_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' Setting ComboBoxGrupper.Text hands the group choice to the older combo box.
        ComboBoxGrupper.Text = pillGrupper.SelectedText
    End Sub

    ''' <summary>
    ''' Shared by a click on Datotop and a hover over the calendar. Either one only makes
    ''' MonthCalendar1 visible.
    ''' </summary>
    Private Sub Datotop_Click(sender As Object, e As EventArgs) Handles Datotop.Click, MonthCalendar1.MouseHover
        MonthCalendar1.Visible = True
    End Sub
End Class
