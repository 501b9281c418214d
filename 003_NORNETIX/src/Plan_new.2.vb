' Builds the weekly plan form on load: it checks one date parameter, restyles the menus, and puts
' pill-style controls and a custom progress bar in place of several designer controls. It then
' sets up the grids and list views, and reads plan, group and web-service data to decide which
' menus the logged-on user sees. The replaced controls stay alive, either hidden or moved
' off-screen, and keep holding the state. Handlers copy values between them and the new controls:
' Datotop to pillDato, pillSog to Sog, pillFordel to Cballe, and ProgressBar1 to modernProgress
' through an 80 ms timer. Handlers are attached before later steps change Datotop.Text, and
' me_risize runs at the very end.
Partial Class Plan_new
    Inherits System.Windows.Forms.Form

    Private Sub Plan_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' When UserCodeTableFromDate holds exactly this value, the user gets a message and Load
        ' returns at once. No control, handler or data set below is then created.
        If ParameterGrouddata.UserCodeTableFromDate = 90000101 Then
            MsgBox("Fejl If UserCodeTableFromDate - kontakt Planverk Support")
            Exit Sub
        End If
        Plan_Count_People.AllGroupWithDates = Nothing

        ' Chart2 is added to the form here and kept hidden, and its area, legend and series are
        ' attached in code.
        Me.Controls.Add(Chart2)
        Chart2.Visible = False
        Chart2.BringToFront()
        'ChartArea1
        Me.ChartArea1.Name = "ChartArea1"
        ' Only NotImplementedException is caught. When it is thrown, the rest of the Try block is
        ' skipped, Location included, while Size, TabIndex and Text below still run.
        Try
        Me.Chart2.ChartAreas.Add(Me.ChartArea1)
        'Legend1
        Me.Legend1.Name = "Legend1"
        Me.Chart2.Legends.Add(Me.Legend1)
        Me.Chart2.Location = New System.Drawing.Point(225, 1044)
        Me.Chart2.Name = "Chart2"
        Me.Series1.ChartArea = "ChartArea1"
        Me.Series1.Legend = "Legend1"
        Me.Series1.Name = "Series1"
        Me.Chart2.Series.Add(Me.Series1)
        Catch ex As NotImplementedException ' Mono's charting holds no areas, legends or series
        End Try
        Me.Chart2.Size = New System.Drawing.Size(300, 300)
        Me.Chart2.TabIndex = 128
        Me.Chart2.Text = "Chart2"

        ' Forstør listen i TypePanel så den matcher bredden
        TypeListBox1.Width = TypePanel.Width


        ' Moderne menu-renderer for alle MenuStrip
        Dim modernRenderer = New ModernMenuRenderer()
        ' One renderer instance is shared by the menu strip and the column-2 context menu, so both
        ' draw the same way.
        MenuStrip1.Renderer = modernRenderer
        Me.MenuStrip1.Font = New System.Drawing.Font("Segoe UI", 8.5F)
        MenuStrip1.BackColor = Me.BackColor
        MenuStrip1.Padding = New Padding(2, 1, 0, 1)
        MenuStrip1.ShowItemToolTips = False

        ' Moderne render til kontekstmenuen for kolonne 2
        ' (Render, font, margins and rounded corners on open)
        contextMenuForColumn2.Renderer = modernRenderer
        contextMenuForColumn2.Font = New System.Drawing.Font("Segoe UI", 9.5F)
        contextMenuForColumn2.ShowImageMargin = False
        ' The Region is rebuilt on every opening from the menu's current Width and Height, with a
        ' 6-pixel corner radius, so it fits whatever size the menu has that time. Any failure is
        ' swallowed, and the menu then keeps square corners.
        AddHandler contextMenuForColumn2.Opened, Sub(s2, ev2)
                                                      Try
                                                          Using pathCtx = VagtplanColors.RoundedRectPath(New RectangleF(0, 0, contextMenuForColumn2.Width, contextMenuForColumn2.Height), 6)
                                                              contextMenuForColumn2.Region = New Region(pathCtx)
                                                          End Using
                                                      Catch
                                                      End Try
                                                  End Sub

        ' Alle MenuStrip-undermenuer: ingen billed-margin + rundede hjørner på åben
        For Each item As ToolStripMenuItem In MenuStrip1.Items
            ' Only a drop-down of type ToolStripDropDownMenu has an image margin to switch off;
            ' any other drop-down type is left as it is.
            If TypeOf item.DropDown Is ToolStripDropDownMenu Then
                DirectCast(item.DropDown, ToolStripDropDownMenu).ShowImageMargin = False
            End If
            ' Each top-level item gets its own handler. The sender is cast back to the item to
            ' reach the drop-down that actually opened, and that drop-down's Region is cut to a
            ' 6-pixel rounded rectangle.
            AddHandler item.DropDownOpened, Sub(s3, ev3)
                                             Try
                                                 Dim dd = DirectCast(s3, ToolStripMenuItem).DropDown
                                                 Using pathDd = VagtplanColors.RoundedRectPath(New RectangleF(0, 0, dd.Width, dd.Height), 6)
                                                     dd.Region = New Region(pathDd)
                                                 End Using
                                             Catch
                                             End Try
                                         End Sub
        Next

        ' AI-knappen under Adminunderpunktet
        Dim btnAI As ToolStripMenuItem
        ' The AI entry is added under ToolStripMenuItem2 only when ParameterGrouddata.Sasha is
        ' True; otherwise btnAI stays Nothing and is not used.
        If ParameterGrouddata.Sasha Then
            btnAI = New ToolStripMenuItem("AI - Planverk ASSIST")
            AddHandler btnAI.Click, Sub(s2, e2)
                                       AdminPanel.AI_Click()
                                   End Sub
            ToolStripMenuItem2.DropDownItems.Add(btnAI)
        End If

        ' Moderne pille-navigator for dato (erstatter ByttPeriodeToolStripMenuItem)
        pillDato = VagtplanUI.MakeDateNavigator(220, VagtplanColors.PillBlue)
        ' The navigator sits at y = 23, just under the menu strip, and takes the form's background
        ' colour so it blends in.
        pillDato.Location = New Point(0, 23)
        Me.Controls.Add(pillDato)
        pillDato.BringToFront()
        pillDato.BackColor = Me.BackColor
        pillDato.DisplayText = Datotop.Text
        PictureBox1.Visible = False   'Fremad
        PictureBox2.Visible = False   'Bagud
        PictureBox3.Visible = False   'Oversigt
        Datotop.Visible = False       'Ugenr dato

        ' The six navigator events are routed to form methods, which act on the date the user
        ' picked.
        AddHandler pillDato.NavigateBack, AddressOf PillDato_NavigateBack
        AddHandler pillDato.NavigateForward, AddressOf PillDato_NavigateForward
        AddHandler pillDato.GoToToday, AddressOf PillDato_GoToToday
        AddHandler pillDato.CalendarDateSelected, AddressOf PillDato_CalendarDateSelected
        AddHandler pillDato.CalendarOpening, AddressOf PillDato_CalendarOpening
        AddHandler pillDato.WeekSelected, AddressOf PillDato_WeekSelected
        ' After the user finishes typing in the navigator, focus goes back to the plan grid.
        AddHandler pillDato.InputCompleted, Sub(s, ev) DataGridView1.Focus()
        ' Datotop is hidden but still receives the week text. This handler must be attached before
        ' Datotop.Text is assigned further down in Load, or the pill would keep the designer text
        ' copied above.
        AddHandler Datotop.TextChanged, Sub(s, ev)
                                            If pillDato IsNot Nothing Then pillDato.DisplayText = Datotop.Text
                                        End Sub

        ' Moderne pille-ugekalender
        pillUgeIndikator = VagtplanUI.MakeWeekIndicator(190)
        ' The seven week pictureboxes are passed in order Uge0 to Uge6 and remain the source of
        ' the state; the indicator reads them when refreshed.
        pillUgeIndikator.SetSources(New PictureBox() {Uge0, Uge1, Uge2, Uge3, Uge4, Uge5, Uge6})
        pillUgeIndikator.SetFormTooltip(ToolTip1)
        ' Placed 80 pixels right of Panel4's left edge and 3 pixels above the form's top edge.
        pillUgeIndikator.Location = New Point(Panel4.Left + 80, -3)
        pillUgeIndikator.BackColor = Me.BackColor
        pillUgeIndikator.Visible = False
        ' Skjul den gamle Panel4 permanent (pile + uge-pictureboxes)
        '   NB: Uge-billederne bruges stadig internt til at holde state
        '   Designer-synligheden sættes IKKE her, lad flow-koden styre det
        Panel4.Location = New Point(-500, -500)
        Me.Controls.Add(pillUgeIndikator)
        pillUgeIndikator.BringToFront()
        ' The clicked picturebox is passed as sender, so the single Uge0_Click handler serves all
        ' seven days.
        AddHandler pillUgeIndikator.WeekClicked, Sub(s, box) Uge0_Click(box, EventArgs.Empty)
        AddHandler Panel4.VisibleChanged, Sub(s, ev)
                                            ' Panel4 er altid usynligt nu, men vi syncer stadig pille-synligheden
                                            If pillUgeIndikator IsNot Nothing Then
                                                pillUgeIndikator.Visible = Panel4.Visible
                                                pillUgeIndikator.RefreshFromSources()
                                            End If
                                        End Sub
        ' Hook refresh op når pictureboxes faktisk males (efter dato ændret)
        AddHandler Uge6.Paint, Sub(s, ev)
                                    ' The indicator is refreshed only while it is visible, so no
                                    ' work is done when Panel4 is flagged hidden.
                                    If pillUgeIndikator IsNot Nothing AndAlso pillUgeIndikator.Visible Then
                                        pillUgeIndikator.RefreshFromSources()
                                    End If
                                End Sub

        ' Moderne pille-typer-knap (erstatter PictureBox7 ved TYPER-labelen)
        pillTyper = New PillIconButton()
        pillTyper.IconText = "T"
        pillTyper.Text = ""
        pillTyper.UseAccentText = True
        pillTyper.Font = New Font("Segoe UI Black", 11.0F, FontStyle.Bold)
        pillTyper.Size = New Size(28, 28)
        pillTyper.AccentColor = VagtplanColors.PillBlue
        ' Offset 2 pixels right of and 7 pixels above PictureBox7. The new button takes over that
        ' box's visibility before the box is hidden.
        pillTyper.Location = New Point(PictureBox7.Left + 2, PictureBox7.Top - 7)
        pillTyper.BackColor = Me.BackColor
        pillTyper.Visible = PictureBox7.Visible
        PictureBox7.Visible = False
        Me.Controls.Add(pillTyper)
        pillTyper.BringToFront()

        ' TypePanel – hvid baggrund med grå ramme
        TypePanel.BackColor = Color.White
        ' One pixel of padding keeps the list and checkbox from covering the border drawn in
        ' Paint.
        TypePanel.Padding = New Padding(1)
        AddHandler TypePanel.Paint, Sub(s2, pe)
                                        Using bp As New Pen(ColorTranslator.FromHtml("#D0D0D0"))
                                            ' Width - 1 and Height - 1 are used because
                                            ' DrawRectangle with a 1-pixel pen covers one pixel
                                            ' beyond the given size. Without the subtraction, the
                                            ' right and bottom edges would fall outside the panel
                                            ' and not show.
                                            pe.Graphics.DrawRectangle(bp, 0, 0, TypePanel.Width - 1, TypePanel.Height - 1)
                                        End Using
                                    End Sub
        TypeListBox1.BackColor = Color.White
        TypeListBox1.BorderStyle = BorderStyle.None
        TypeListBox1.Font = New Font("Segoe UI", 9)
        CheckBox1.BackColor = Color.White
        CheckBox1.Font = New Font("Segoe UI", 9)
        CheckBox1.FlatStyle = FlatStyle.System
        ' The checkbox is pinned to the panel's top edge and keeps its horizontal position.
        CheckBox1.Location = New Point(CheckBox1.Left, 0)

        ' Stop auto-skjul-timeren når musen kommer ind i nogen af filter-zonerne
        ' (pill-knappen ELLER TypePanel og alle dets børn, inkl. checkbokse)
        Dim onTypeZoneEnter = Sub(s, ev)
                                  _typePanelHideTimer.Stop()
                              End Sub
        ' Child controls raise MouseEnter on themselves, not on TypePanel. Each one therefore
        ' needs the handler, or moving the mouse straight onto the list would let the hide timer
        ' run on.
        AddHandler pillTyper.MouseEnter, onTypeZoneEnter
        AddHandler TypePanel.MouseEnter, onTypeZoneEnter
        AddHandler TypeListBox1.MouseEnter, onTypeZoneEnter
        AddHandler CheckBox1.MouseEnter, onTypeZoneEnter

        ' Klik på pille-knappen – vis TypePanel ved siden af type-knappen
        AddHandler pillTyper.Click, Sub(s, ev)
                                        TypePanel.Visible = True
                                        ' On open, the panel grows to 156 pixels and the list
                                        ' fills the space below its own Top, less a 5-pixel
                                        ' margin. For example, a list at Top 20 becomes 156 - 20 -
                                        ' 5 = 131 pixels high.
                                        TypePanel.Height = 156
                                        TypeListBox1.Height = TypePanel.Height - TypeListBox1.Top - 5
                                        ' Beregn screenposition relativt til dette form,
                                        ' så panelet altid flugter med knappen
                                        Dim loc = pillTyper.PointToScreen(New Point(0, pillTyper.Height))
                                        loc = Me.PointToClient(loc)
                                        TypePanel.Top = loc.Y
                                        TypePanel.Left = loc.X
                                        TypePanel.BringToFront()
                                    End Sub

        '
        ' Moderne pille-refresh-knap (erstatter PictureBox11)
        '
        pillRefresh = New PillIconButton()
        pillRefresh.IconText = "↻"
        pillRefresh.Text = ""
        pillRefresh.Size = New Size(28, 28)
        pillRefresh.AccentColor = VagtplanColors.PillTeal
        pillRefresh.DrawRefreshIcon = True
        pillRefresh.IsActive = True   ' ikke toggle – bare tryk og genindlæs
        ' Placed 14 pixels right of and 7 pixels above PictureBox11.
        pillRefresh.Location = New Point(PictureBox11.Left + 14, PictureBox11.Top - 7)
        pillRefresh.BackColor = Me.BackColor
        PictureBox11.Visible = False
        Me.Controls.Add(pillRefresh)
        pillRefresh.BringToFront()
        ' A click reloads the page through Refresh_Page.
        AddHandler pillRefresh.Click, Sub(s, ev) Refresh_Page()

        '
        ' Moderne pille-fordel-knap (erstatter Fordelknap)
        '
        pillFordel = New PillFordelButton()
        pillFordel.Size = New Size(150, 26)
        ' The 150-pixel pill starts 74 pixels left of Fordelknap and shares its top.
        pillFordel.Location = New Point(Fordelknap.Left - 74, Fordelknap.Top)
        pillFordel.BackColor = Me.BackColor
        pillFordel.AccentColor = VagtplanColors.PillOrange
        ' The starting state mirrors Cballe: when checked, the pill shows the fixed all-rooms
        ' text; when unchecked, it shows Fordelknap's current text.
        pillFordel.IsToggled = Cballe.Checked
        pillFordel.ActionText = If(Cballe.Checked, "I alle rum", Fordelknap.Text)
        pillFordel.Visible = Fordelknap.Visible
        ' Fordelknap and Cballe stay on the form but hidden. Their Checked, Text and Enabled
        ' values keep being read and written through the handlers below.
        Fordelknap.Visible = False
        Cballe.Visible = False
        Me.Controls.Add(pillFordel)
        pillFordel.BringToFront()

        AddHandler pillFordel.ToggleChanged, Sub(s, ev)
                                                  ' The toggle is written back to Cballe first, so the
                                                  ' hidden checkbox and the pill always agree.
                                                  Cballe.Checked = pillFordel.IsToggled
                                                  If pillFordel.IsToggled Then
                                                      pillFordel.ActionText = "I alle rum"
                                                  Else
                                                      ' When toggled off, the text becomes the first cell
                                                      ' of the grid's current row, but only when
                                                      ' MaxRowsDGV is above zero. With no rows, the
                                                      ' previous text is kept.
                                                      If MaxRowsDGV > 0 Then
                                                          pillFordel.ActionText = DataGridView1.CurrentRow.Cells(0).Value.ToString
                                                      End If
                                                  End If
                                              End Sub
        AddHandler pillFordel.ActionClicked, Sub(s, ev)
                                                 ' Placer modernProgress præcis der hvor pillFordel ligger, FØR den vises
                                                 modernProgress.Location = pillFordel.Location
                                                 modernProgress.Size = pillFordel.Size
                                                 ' Value 10 gives an early visible fill. On its next
                                                 ' tick, the 80 ms timer overwrites it with
                                                 ' ProgressBar1.Value, or hides the bar if
                                                 ' ProgressBar1 is not visible.
                                                 modernProgress.Value = 10
                                                 modernProgress.Visible = True
                                                 modernProgress.BringToFront()
                                                 modernProgress.Refresh() ' vis straks, inden lange operationer skjuler den
                                                 ' Button2i_Click is called directly, with Nothing
                                                 ' for sender and event args.
                                                 Button2i_Click(Nothing, Nothing)
                                             End Sub
        ' Any later change to Fordelknap.Text is copied to the pill, except while Cballe is
        ' checked, when the all-rooms text is shown instead.
        AddHandler Fordelknap.TextChanged, Sub(s, ev)
                                               If pillFordel IsNot Nothing Then
                                                   If Cballe.Checked Then
                                                       pillFordel.ActionText = "I alle rum"
                                                   Else
                                                       pillFordel.ActionText = Fordelknap.Text
                                                   End If
                                               End If
                                           End Sub
        AddHandler Fordelknap.EnabledChanged, Sub(s, ev)
                                                  ' Enabling or disabling the hidden Fordelknap does
                                                  ' the same to the pill.
                                                  If pillFordel IsNot Nothing Then pillFordel.Enabled = Fordelknap.Enabled
                                              End Sub

        ' Status-hover på pillFordel
        AddHandler pillFordel.MouseHover, Sub(s, ev)
                                              Try
                                                  ' The first cell of the current row is selected
                                                  ' before Blaamangl is called. Any exception is
                                                  ' swallowed, so hovering never raises an error.
                                                  If DataGridView1.CurrentRow IsNot Nothing Then DataGridView1.CurrentRow.Cells(0).Selected = True
                                                  'Dette vises i statusbaren.
                                                  Blaamangl("j")
                                              Catch ex As Exception
                                              End Try
                                          End Sub

        '
        ' Moderne progress-bar (erstatter ProgressBar1)
        '
        modernProgress = New ModernProgressBar()
        ' Minimum and Maximum are copied from ProgressBar1 as it stands at this point in Load.
        modernProgress.Minimum = ProgressBar1.Minimum
        modernProgress.Maximum = ProgressBar1.Maximum
        modernProgress.BackColor = Me.BackColor
        modernProgress.AccentColor = VagtplanColors.PillBlue
        ' ProgressBar1 is moved off-screen instead of being hidden, because its Visible flag and
        ' Value are what the sync timer reads.
        ProgressBar1.Location = New Point(-9999, -9999)
        modernProgress.Visible = False
        Me.Controls.Add(modernProgress)
        modernProgress.BringToFront()
        ' Placer modernProgress der hvor pillFordel ligger
        Dim positionProgress = Sub()
                                   If pillFordel IsNot Nothing AndAlso modernProgress IsNot Nothing Then
                                       modernProgress.Location = pillFordel.Location
                                       modernProgress.Size = pillFordel.Size
                                   End If
                               End Sub
        ' Run once now; the ActionClicked handler repeats the same placement each time it shows
        ' the bar.
        positionProgress()

        ' Skjul også modernProgressbaren når ProgressBar1 skjules
        AddHandler ProgressBar1.VisibleChanged, Sub(s, ev)
                                                     If modernProgress IsNot Nothing AndAlso Not ProgressBar1.Visible Then
                                                         modernProgress.Visible = False
                                                     End If
                                                 End Sub

        ' Synkroniser progressbar
        Dim timerProgress As New Timer()
        ' While modernProgress is shown, each tick copies ProgressBar1.Value into it. The bar
        ' hides itself once ProgressBar1 is hidden or the value reaches Maximum; with Maximum 100,
        ' a value of 100 hides it on that tick. While hidden, the tick does nothing, so only
        ' ActionClicked makes the bar appear.
        timerProgress.Interval = 80
        AddHandler timerProgress.Tick, Sub(s, ev)
                                           If modernProgress IsNot Nothing AndAlso modernProgress.Visible Then
                                               ' Vis modernProgress kun når ProgressBar1 stadig vises
                                               If Not ProgressBar1.Visible Then
                                                   modernProgress.Visible = False
                                                   Exit Sub
                                               End If
                                               If modernProgress.Value <> ProgressBar1.Value Then
                                                   modernProgress.Value = ProgressBar1.Value
                                               End If
                                               If modernProgress.Value >= modernProgress.Maximum Then
                                                   modernProgress.Visible = False
                                               End If
                                           End If
                                       End Sub
        timerProgress.Start()

        '
        ' Moderne pille-Oversigt-knap (erstatter Oversigt / PictureBox3)
        '
        pillOversigt = New PillIconButton()
        pillOversigt.IconText = "O"
        pillOversigt.Text = ""
        pillOversigt.UseAccentText = True
        pillOversigt.Font = New Font("Segoe UI Black", 11.0F, FontStyle.Bold)
        pillOversigt.Size = New Size(28, 28)
        pillOversigt.AccentColor = VagtplanColors.PillBlue
        ' Placed directly right of the refresh pill at the same top, so its position follows
        ' pillRefresh.
        pillOversigt.Location = New Point(pillRefresh.Right, pillRefresh.Top)
        pillOversigt.BackColor = Me.BackColor
        Me.Oversigt.Visible = False  ' erstattet af pillOversigt
        Me.Controls.Add(pillOversigt)
        pillOversigt.BringToFront()
        ' Runs the same handler as ToolStripMenuItem3, with Nothing for sender and args.
        AddHandler pillOversigt.Click, Sub(s, ev) ToolStripMenuItem3_Click(Nothing, Nothing)

        '
        ' Moderne pille-søgeboks (erstatter Sog + PictureBox10)
        '
        pillSog = VagtplanUI.MakeSearchBox("Sog...", 111)
        ' Pille er højere end Sog-boksen; skru ned
        pillSog.Height = pillSog.Height - 4
        ' Takes the position of the hidden Sog box.
        pillSog.Location = New Point(Sog.Left, Sog.Top)
        pillSog.BackColor = Me.BackColor
        Sog.Visible = False
        Me.Controls.Add(pillSog)
        pillSog.BringToFront()
        ' Fejl22 is brought to the front again so the search pill does not cover it.
        Fejl22.BringToFront()
        ' Lup-ikonet placeres i pillens venstre side og justeres lodret i midten
        PictureBox10.Location = New Point(pillSog.Left + 4, pillSog.Top + (pillSog.Height - PictureBox10.Height) \ 2)
        PictureBox10.BringToFront()
        ' Sog keeps holding the search text while hidden, and every change in the pill is copied
        ' into it.
        AddHandler pillSog.SearchTextChanged, Sub(s, ev) Sog.Text = pillSog.SearchText

        TimerBringMeToFront.Enabled = True


        ' her ryddes listviewfiler
        ListViewFiler.Columns.Clear()
        ListViewFiler.Items.Clear()
        ' her ryddes listviewnormminus
        ListViewNormMinus.Columns.Clear()
        ListViewNormMinus.Items.Clear()
        ListViewNormMinus.Columns.Add("ID", 45, HorizontalAlignment.Left)
        ListViewNormMinus.Columns.Add("Balance", 57, HorizontalAlignment.Right)
        ListViewNormMinus.Columns.Add("DT", 36, HorizontalAlignment.Right)
        ListViewNormMinus.Columns.Add("Dif/uge", 50, HorizontalAlignment.Right)
        ListViewNormMinus.ShowItemToolTips = False
        ListViewNormMinus.BackColor = Color.Red


        ListViewFiler.Columns.Add("ID", 40, HorizontalAlignment.Left)
        ListViewFiler.Columns.Add("Balance", 57, HorizontalAlignment.Right)
        ListViewFiler.Columns.Add("BF", 30, HorizontalAlignment.Right)
        ListViewFiler.Columns.Add("SH", 80, HorizontalAlignment.Right)
        ListViewFiler.Columns.Add("Aktuel", 50, HorizontalAlignment.Right)
        ListViewFiler.Columns.Add("DT", 30, HorizontalAlignment.Right)
        ListViewFiler.Columns(3).Name = "DT Dage tilbage af rullet"
        ListViewFiler.Columns.Add("Planlagt", 60, HorizontalAlignment.Right)
        ListViewFiler.Columns.Add("Normtimer", 60, HorizontalAlignment.Right)
        ' Id1 has width 0, so it cannot be seen but still holds a value for each row.
        ListViewFiler.Columns.Add("Id1", 0, HorizontalAlignment.Left)


        Dim itm6 As New ToolStripMenuItem
        ' Plan numbers 1 to 9 and 10 to 19 each get a key value from the two branches. Number 13,
        ' and any number outside those ranges, leaves itm6.ShortcutKeys at Keys.None, and that is
        ' what gets copied to the menu item below.
        If plannr < 10 Then
            If plannr = 1 Then itm6.ShortcutKeys = Keys.Control + Keys.Space + Keys.ShiftKey + Keys.LButton
            If plannr = 2 Then itm6.ShortcutKeys = Keys.Control + Keys.Space + Keys.ShiftKey + Keys.RButton
            If plannr = 3 Then itm6.ShortcutKeys = Keys.Control + Keys.Space + Keys.ShiftKey + Keys.LButton + Keys.RButton
            If plannr = 4 Then itm6.ShortcutKeys = Keys.Control + Keys.Space + Keys.ShiftKey + Keys.MButton
            If plannr = 5 Then itm6.ShortcutKeys = Keys.Control + Keys.Space + Keys.ShiftKey + Keys.LButton + Keys.MButton
            If plannr = 6 Then itm6.ShortcutKeys = Keys.Control + Keys.Space + Keys.ShiftKey + Keys.RButton + Keys.MButton
            If plannr = 7 Then itm6.ShortcutKeys = Keys.Control + Keys.Space + Keys.ShiftKey + Keys.LButton + Keys.RButton + Keys.MButton
            If plannr = 8 Then itm6.ShortcutKeys = Keys.Control + Keys.Space + Keys.ShiftKey + Keys.Back
            If plannr = 9 Then itm6.ShortcutKeys = Keys.Control + Keys.Space + Keys.ShiftKey + Keys.Back + Keys.LButton
        Else
            If plannr = 10 Then itm6.ShortcutKeys = Keys.Control Or Keys.A
            If plannr = 11 Then itm6.ShortcutKeys = Keys.Control Or Keys.B
            If plannr = 12 Then itm6.ShortcutKeys = Keys.Control Or Keys.D
            If plannr = 14 Then itm6.ShortcutKeys = Keys.Control Or Keys.E
            If plannr = 15 Then itm6.ShortcutKeys = Keys.Control Or Keys.F
            If plannr = 16 Then itm6.ShortcutKeys = Keys.Control Or Keys.G
            If plannr = 17 Then itm6.ShortcutKeys = Keys.Control Or Keys.H
            If plannr = 18 Then itm6.ShortcutKeys = Keys.Control Or Keys.I
            If plannr = 19 Then itm6.ShortcutKeys = Keys.Control Or Keys.J
        End If
        ' itm6 is used only to work out the key value that OversigtToolStripMenuItem1 receives.
        OversigtToolStripMenuItem1.ShortcutKeys = itm6.ShortcutKeys


        opret_ny_person.tilknyt_Id1 = 0
        ListViewFiler.OwnerDraw = True


        ' Any exception from the transfer is ignored, so the form still loads when the transfer
        ' fails.
        Try
            PlanerHtml_new.transfere_lost_plans_to_web_new()
        Catch ex As Exception

        End Try


        DatoHelper.CheckIfWebservicesIsAvailable()

        Plan_AntalGangeIFunktion.copy_dgv_1.DoubleBuffered(True)

        DataGridView1.DoubleBuffered(True)

        Dim dgviewProps As Type = GetType(DataGridView)
        ' DataGridView.DoubleBuffered is a protected property, so it is set through reflection
        ' with NonPublic and Instance binding.
        dgviewProps.InvokeMember("DoubleBuffered",
    System.Reflection.BindingFlags.SetProperty Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic,
    Nothing, Me.DataGridView1, New Object() {True})

        Vagtervalg_new.TjekVagterSalgUdloeb()
        Timer_updateForespoergselDGV.Enabled = True

        Plan_Forespoerg_planlaegger.UdfyldDropdown_enkelt()

        ' The side panels are parked mostly off-screen: a Left of -Width + 13 leaves a 13-pixel
        ' strip showing. For example, a 200-pixel panel gets Left -187.
        PanelAntalIFunktion.Left = -PanelAntalIFunktion.Width + 13
        PanelAntalIFunktion.Height = 100
        PanelAntalIFunktion.Top = 221


        TypePanel.Left = -TypePanel.Width + 13
        TypePanel.Height = 100
        ' The list height follows the 100-pixel panel, ending 5 pixels short of its bottom; the
        ' pill click enlarges both later.
        TypeListBox1.Height = TypePanel.Height - TypeListBox1.Top - 5
        TypePanel.Top = 321

        ' The request panel is parked the same way on the right, with its Left 22 pixels less than
        ' the form's width.
        ForespoergselPanel.Left = Me.Width - 22
        ForespoergselPanel.Height = 100
        ForespoergselPanel.Top = 221

        Plan_AntalGangeIFunktion.DsSkabelon = Nothing
        Plan_AntalGangeIFunktion.DsRegler = Nothing

        ' The exchange list box is created in code and wired to Plan_exchange for click,
        ' double-click and mouse leave. It is then added to the form and hidden.
        exchange_ListBox = New myListBox1
        AddHandler exchange_ListBox.MouseClick, AddressOf Plan_exchange.View_exchange
        AddHandler exchange_ListBox.MouseDoubleClick, AddressOf Plan_exchange.Dobbelt_click_exchange
        AddHandler exchange_ListBox.MouseLeave, AddressOf Plan_exchange.Leave_exchange
        Me.Controls.Add(exchange_ListBox)

        exchange_ListBox.Visible = False

        ' A hidden light-yellow label for symbol text; Plan_Symbol.Leave_Symbol_text runs when the
        ' mouse leaves it.
        Symbol_text = New Label
        Symbol_text.Visible = False
        Symbol_text.BackColor = Color.LightYellow
        AddHandler Symbol_text.MouseLeave, AddressOf Plan_Symbol.Leave_Symbol_text
        Me.Controls.Add(Symbol_text)
        ID.Text = ""

        Andreliste.Visible = False
        Datestart.Visible = False
        Dateslut.Visible = False

        Me.BringToFront()
        Me.Refresh()

        ' The extra menus depend on the logged-on user's name from Id1toNavn, in lower case.
        ' IndexOf(...) = 0 means the name starts with that text, so "admin2" matches "admin" but
        ' "xadmin" does not.
        If DatoHelper.Id1toNavn(Plan_funk.Logon_user.Id1).ToString.ToLower.IndexOf("admin") = 0 Then
            SeTidligerePlanerToolStripMenuItem.Visible = True
            ' The domain list is wrapped in commas, and the domain is searched for as ",name,".
            ' Only a whole entry matches, never part of one.
            If (InStr(ParameterGrouddata.Lokalnogle, "GALNELIA") > 0) OrElse DatoHelper.Id1toNavn(Plan_funk.Logon_user.Id1).ToString.ToLower.IndexOf("adsminpi") = 0 OrElse (InStr(",brarelix,galnelia,branetor,", "," & System.Environment.UserDomainName.ToLower & ",") > 0 AndAlso DatoHelper.Id1toNavn(Plan_funk.Logon_user.Id1).ToString.ToLower.IndexOf("admin") = 0) Then
                IndsætAnsatteToolStripMenuItem.Visible = True
            End If
        End If

        ' Compared in lower case, so the key's capitalisation does not matter; only the two listed
        ' keys keep this menu item.
        If ParameterGrouddata.Lokalnogle.ToLower <> "vsneuro014" AndAlso ParameterGrouddata.Lokalnogle.ToLower <> "testdb999" Then
            LokaleplanToolStripMenuItem.Visible = False
        End If
        If ParameterGrouddata.Lokalnogle.ToLower = "amagerrtg088" Then ImportSaldiToolStripMenuItem.Visible = True
        ' The key is wrapped in commas as well, so only a whole entry of the list matches.
        If DatoHelper.Id1toNavn(Plan_funk.Logon_user.Id1).ToString.ToLower.IndexOf("adminpi") = 0 OrElse InStr(",belsavo100,testdb999,", "," & ParameterGrouddata.Lokalnogle.ToLower & ",") > 0 Then
            FileForSDlønToolStripMenuItem.Visible = True
            IntegrationToSDlønToolStripMenuItem.Visible = True
        End If

        ParameterGrouddata.loadGrundData()
        MTTKoderDGV.ShowCellToolTips = False

        Dim service As New GetParameterFromWebservice.GetParameterSoapClient
        ' The SOAP call waits at most 8 seconds, and TLS 1.2 is selected before the request goes
        ' out.
        service.InnerChannel.OperationTimeout = TimeSpan.FromSeconds(8)
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
        'Implicit proxy settings will be used by default, no need for setting them
        ' to check if there is license for deling af webservice.
        Dim myCredential As New GetParameterFromWebservice.AuthenticationHeader
        myCredential.UserName = ParameterGrouddata.WsAuthUsername
        myCredential.Password = ParameterGrouddata.WsAuthPassword
        ' The service's answer for this license number and plan is stored in
        ' SharedPlanToOtherLicens.
        SharedPlanToOtherLicens = service.IsThisFunctionSharedToOthers(myCredential, ParameterGrouddata.Ln, plannr)
        ' hvis ja skal man bare tjekke hvilke funktioner der er delt.


        Dim SQLuge As String = "Select * from PlanOversigtCount where Pages Like '%Ugeplan%' and Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and Aplan = " & plannr & " Order by OrderBy"
        PlanOversigtCountds3 = connect_db.SQL_con(SQLuge, "Count", "Plan_new_Oversigt Plan_new_Oversigt_Load_first", Nothing, False, True, "", "")

        ' The insert runs only when no "BF ERSTAT" row with code "||BFE" exists for this key and
        ' plan. Loading the form again therefore does not add a second such row.
        Dim tjeksql As String = "If not exists(SELECT * from Ugeplan_Koder where   " &
      "Aplan = " & plannr & "  and Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and Kodernavn = 'BF ERSTAT' and Koder = '||BFE' " &
      ")" &
           "  begin " &
           "INSERT INTO Ugeplan_Koder (Lnogle, Aplan, Kodernavn,Koder,Antal,Dato,LonSystem,Tekst,DateFrom,DateTo,Color) VALUES( '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "', " & plannr & ",'BF ERSTAT' ,'||BFE','999',30000101,'SD','',20000101,30000101,'White') " &
           "  End "
        connect_db.SQL_command(tjeksql, "", Nothing, True, "")


        Plan_funk.LoadGrounddataPlan(Me)

        If AutoPlan = True Then AutoplanToolStripMenuItem.Visible = True

        OpenAbcens.LookForAbcens(Plan_new_OversigtLon.HentFunktioner(plannr), plannr, 0, 0, False, 0)

        ' AfdCode is a comma-separated list. An entry "X#Y" sets Inst to X and keeps Y as the
        ' department, and an entry without "#" reuses the Inst set last. For AfdCode "I1#D1,D2",
        ' the loop builds nytAfdeling as "I1\D1|I1\D2|".
        Dim minAfd As String() = AfdCode.Split(",")
        Dim l As Boolean = False
        Dim nytAfdeling As String = ""
        For i As Integer = 0 To minAfd.Length - 1
            If InStr(minAfd(i), "#") > 0 Then
                Dim minAfd2 As String() = minAfd(i).Split("#")
                Inst = minAfd2(0)
                minAfd(i) = minAfd2(1)
            End If
            ' AndAlso binds tighter than OrElse, so there are two alternatives. Either
            ' SallaryApprove contains Inst\department as a whole "|"-delimited entry, or it
            ' contains Inst#department followed by "|". Either one sets l to True.
            If minAfd(i) <> "" AndAlso InStr("|" & Plan_funk.Logon_user.SallaryApprove & "|", "|" & Inst & "\" & minAfd(i) & "|") > 0 OrElse
            minAfd(i) <> "" AndAlso InStr("|" & Plan_funk.Logon_user.SallaryApprove & "|", Inst & "#" & minAfd(i) & "|") > 0 Then
                l = True
            End If
            If Inst <> "" AndAlso
            minAfd(i) <> "" Then
                nytAfdeling = nytAfdeling & Inst & "\" & minAfd(i) & "|"
            End If
        Next

        ' SuperUser is wrapped in dashes so "admin" matches only as a whole dash-separated part;
        ' for example, "x-admin" becomes "-x-admin-". For such a user with TopInst set,
        ' SallaryApprove is replaced by every department built above, with the outer "|" trimmed,
        ' such as "I1\D1|I1\D2".
        If InStr("-" & Plan_funk.Logon_user.SuperUser.ToLower & "-", "-admin-") > 0 AndAlso
    ParameterGrouddata.TopInst <> "" Then
            Plan_funk.Logon_user.SallaryApprove = nytAfdeling.Trim("|")
            l = True
        End If

        ' The approval menu shows only when all four conditions hold: a non-empty approval list,
        ' an Inst, an AfdCode, and a match found above.
        If Plan_funk.Logon_user.SallaryApprove.ToString <> "" AndAlso
            Inst <> "" AndAlso AfdCode <> "" AndAlso l <> False Then
            GodkendTilLønToolStripMenuItem1.Visible = True
        Else
            GodkendTilLønToolStripMenuItem1.Visible = False
        End If


        If OnskePlanActive = False Then OnskePlanToolStripMenuItem.Visible = False
        If ParameterGrouddata.TopInst <> "" Then
            PersonUpdateFromSDToolStripMenuItem.Visible = True
        End If
        OpenRullePlan = True
        RuleplanToolStripMenuItem.Visible = True


        If CheckInCard = "True" Then
            CheckPersonaleIndToolStripMenuItem.Visible = True
        End If

        If ParameterGrouddata.KommuneDatabase = True Then
            NormperiodeOpgørelseToolStripMenuItem.Visible = True
        End If


        Udfyldtyper()

        If Norm_timer_aktive_paa_plan = True Then
            NormPanel.Visible = True
        End If


        ' Setting Datotop.Text here also passes the text to pillDato through the TextChanged
        ' handler attached earlier. The text is "Uge: " plus the week number, then the short date
        ' of planDat.
        Datotop.Text = "Uge: " & DatoHelper.Date2Weeknumber(DatoHelper.datetodato(planDat, "")) & " - " & DatoHelper.datetodato(planDat, "").ToShortDateString
        Datotop.Refresh()


        ProgressBar1.Maximum = 100
        ProgressBar1.Minimum = 0
        Me.WindowState = FormWindowState.Maximized

        ' Fifteen columns: Rum at index 0, then each weekday followed by a companion column with
        ' the suffix 1. Day columns therefore sit at odd indices 1 to 13, and companions at even
        ' indices 2 to 14.
        DataGridView1.Columns.Add("Rum", "Funktion")
        DataGridView1.Columns.Add("Mandag", "Mandag")
        DataGridView1.Columns.Add("Mandag1", "Mandag1")
        DataGridView1.Columns.Add("Tirsdag", "Tirsdag")
        DataGridView1.Columns.Add("Tirsdag1", "Tirsdag1")
        DataGridView1.Columns.Add("Onsdag", "Onsdag")
        DataGridView1.Columns.Add("Onsdag1", "Onsdag1")
        DataGridView1.Columns.Add("Torsdag", "Torsdag")
        DataGridView1.Columns.Add("Torsdag1", "Torsdag1")
        DataGridView1.Columns.Add("Fredag", "Fredag")
        DataGridView1.Columns.Add("Fredag1", "Fredag1")
        DataGridView1.Columns.Add("Lørdag", "Lørdag")
        DataGridView1.Columns.Add("Lørdag1", "Lørdag1")
        DataGridView1.Columns.Add("Søndag", "Søndag")
        DataGridView1.Columns.Add("Søndag1", "Søndag1")
        DataGridView1.Columns.Item("Mandag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
        DataGridView1.Columns.Item("Tirsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
        DataGridView1.Columns.Item("Onsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
        DataGridView1.Columns.Item("Torsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
        DataGridView1.Columns.Item("Fredag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
        DataGridView1.Columns.Item("Lørdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
        DataGridView1.Columns.Item("Søndag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
        Dim Viskolo As Boolean = False

        ' All seven companion columns are hidden through Viskolo, which is False here.
        DataGridView1.Columns.Item("Mandag1").Visible = Viskolo
        DataGridView1.Columns.Item("Tirsdag1").Visible = Viskolo
        DataGridView1.Columns.Item("Onsdag1").Visible = Viskolo
        DataGridView1.Columns.Item("Torsdag1").Visible = Viskolo
        DataGridView1.Columns.Item("Fredag1").Visible = Viskolo
        DataGridView1.Columns.Item("Lørdag1").Visible = Viskolo
        DataGridView1.Columns.Item("Søndag1").Visible = Viskolo
        DataGridView1.Columns.Item("Rum").ReadOnly = True
        ' Sorting is turned off for Rum and the seven visible day columns, so clicking a header
        ' never reorders the rows.
        DataGridView1.Columns("Rum").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Mandag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Tirsdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Onsdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Torsdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Fredag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Lørdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Søndag").SortMode = DataGridViewColumnSortMode.NotSortable
        ' Five text columns come first, then the button column, so index 5 is the "Indsæt" button
        ' and gets width 50. Tekst is the only text column left visible.
        Hvem_er_ikke_indsat_box_new.Columns.Add("Tekst", "Tekst")
        Hvem_er_ikke_indsat_box_new.Columns.Add("Id1", "Id1")
        Hvem_er_ikke_indsat_box_new.Columns.Add("Dato", "Dato")
        Hvem_er_ikke_indsat_box_new.Columns.Add("Dag", "Dag")
        Hvem_er_ikke_indsat_box_new.Columns.Add("Nr", "Nr")
        Dim btn As DataGridViewButtonColumn = New DataGridViewButtonColumn()
        btn.Name = "Indsæt"
        Hvem_er_ikke_indsat_box_new.Columns.Add(btn)
        Hvem_er_ikke_indsat_box_new.Columns("Id1").Visible = False
        Hvem_er_ikke_indsat_box_new.Columns("Dato").Visible = False
        Hvem_er_ikke_indsat_box_new.Columns("Dag").Visible = False
        Hvem_er_ikke_indsat_box_new.Columns("Nr").Visible = False
        Hvem_er_ikke_indsat_box_new.Columns(5).Width = 50
        Hvem_er_ikke_indsat_box_new.Columns("Tekst").ReadOnly = True

        ' The copy grid gets the identical layout, so its column indices match those of
        ' Hvem_er_ikke_indsat_box_new.
        copy_Hvem_er_ikke_indsat_box_dgv.Columns.Add("Tekst", "Tekst")
        copy_Hvem_er_ikke_indsat_box_dgv.Columns.Add("Id1", "Id1")
        copy_Hvem_er_ikke_indsat_box_dgv.Columns.Add("Dato", "Dato")
        copy_Hvem_er_ikke_indsat_box_dgv.Columns.Add("Dag", "Dag")
        copy_Hvem_er_ikke_indsat_box_dgv.Columns.Add("Nr", "Nr")
        Dim btn2 As DataGridViewButtonColumn = New DataGridViewButtonColumn()
        btn2.Name = "Indsæt"
        copy_Hvem_er_ikke_indsat_box_dgv.Columns.Add(btn2)
        copy_Hvem_er_ikke_indsat_box_dgv.Columns("Id1").Visible = False
        copy_Hvem_er_ikke_indsat_box_dgv.Columns("Dato").Visible = False
        copy_Hvem_er_ikke_indsat_box_dgv.Columns("Dag").Visible = False
        copy_Hvem_er_ikke_indsat_box_dgv.Columns("Nr").Visible = False
        copy_Hvem_er_ikke_indsat_box_dgv.Columns(5).Width = 50
        copy_Hvem_er_ikke_indsat_box_dgv.Columns("Tekst").ReadOnly = True

        dsAllPlanAdmin.Reset()
        Dim SQLstreng As String = "SELECT * FROM Ugeplanadmin where  Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and Overskrift = '0' order by Gruppenr"
        ' The data set returned by SQL_con replaces the reset one. It holds only rows with
        ' Overskrift "0" for this key, ordered by Gruppenr.
        dsAllPlanAdmin = connect_db.SQL_con(SQLstreng, "Ugeplanadmin", "plan_new Load", Nothing, False, True, "", "")

        ' Her udfyldes listen over grupper.
        Dim AlleGrupperArray As ArrayList = New ArrayList
        ' The group list is kept in AlleGrupper and also bound to the combo box. DisplayMember and
        ' ValueMember are set before SelectedIndex 0 picks the first entry.
        AlleGrupperArray = Plan_funk.Get_grupper_as_ArrayList("Vælg", "", False, 0, 0, 30000101)
        AlleGrupper = AlleGrupperArray
        ComboBoxGrupperOptael.DataSource = AlleGrupperArray
        ComboBoxGrupperOptael.DisplayMember = "FullName"
        ComboBoxGrupperOptael.ValueMember = "ShortName"
        ComboBoxGrupperOptael.SelectedIndex = 0

        ParameterGrouddata.Load_UserCodeDBFromDate()

        Tjek_for_last_kommentar()

        Dim UgedageArray As ArrayList = New ArrayList
        UgedageArray = Plan_funk.Get_Ugedage_as_ArrayList()
        OptaelMedregUgedage.DataSource = UgedageArray
        OptaelMedregUgedage.DisplayMember = "FullName"
        OptaelMedregUgedage.ValueMember = "ShortName"
        OptaelMedregUgedage.SelectedIndex = 0
        Plan_funk.Alle_Users = New All_Users(True)

        TimerForUpdates.Enabled = True

        AktivFremmode = ""
        ' AktivFremmode is rebuilt from empty as a comma-terminated list. It holds the column-1
        ' code of every MTTKoder row whose column 4 is "0"; for example, codes A and B give
        ' "A,B,".
        For g As Integer = 0 To ParameterMttKoder_Helligdage.maxMTTKoder - 1
            If ParameterMttKoder_Helligdage.MTTKoder(g, 4) = "0" Then
                AktivFremmode = AktivFremmode & ParameterMttKoder_Helligdage.MTTKoder(g, 1) & ","
            End If
        Next
        LoadFunkNamesData()
        LoadKompData()
        If ShowCodeAndPay = True Then ProjektNrAdminToolStripMenuItem.Visible = True
        MonthCalendar1.SelectionStart = DatoHelper.datetodato(planDat, "")

        ' Ugedato holds the result of Datomandag for the plan date, converted to Integer.
        Ugedato = CInt(Datomandag(DatoHelper.datetodato(planDat, "")))


        If ParameterGrouddata.Inst = "" Then RapporterToolStripMenuItem.Visible = False


        ModulsInApp.RemoveComponents(Me)
        Me.BringToFront()
        Me.BringToFront()
        Me.BringToFront()
        Me.BringToFront()
        ' me_risize runs last, after every control above has been created and placed.
        me_risize()

    End Sub
End Class
