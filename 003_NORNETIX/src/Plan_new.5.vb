' Handles the mouse, context menus, timers and edits of the week-plan grid. Column 0 labels each
' function row, and each day has a shown odd column (1 to 13) followed by an even column holding
' the "[Id1],[Id1]" text that is saved to Ugeplan. A right-click rebuilds contextMenuForColumn2
' and stores in each item's Tag a delimited string (row, column, person, date), which the click
' handlers split again with TagDel. Handlers that place or move people set Aendrefelt_gem_ej while
' writing both columns, save through GemCelle, log through Plan_log and re-check with
' Tjek_DGV_med_traad. Handlers that change other data reload through OK.PerformClick. Id1_Over,
' set on each cell mouse move, decides whether a right-click gets the person menu, and two timers
' poll Ugeplan to repaint or reload.
Imports System.Data.SqlClient

Partial Public Class Plan_new
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Bound to MouseClick, so the cell is found by hit-testing the mouse position. The checks run
    ''' in a fixed order: Ctrl+left in column 0 comes first, then the room-plan day menu, then the
    ''' early exits, then the highlight toggle. The right-click menus come last, and the two at the
    ''' end exclude each other through AndreListe.
    ''' </summary>
    Private Sub DataGridView1_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseClick

        Dim mypoint As Point = Nothing 'Respresents the (X,Y) coordinates
        ' PointToClient gives form coordinates. Subtracting the grid's Left and Top turns them
        ' into the grid-relative point that HitTest expects, which holds while the grid sits
        ' directly on the form.
        mypoint = PointToClient(Control.MousePosition)

        Dim hti As DataGridView.HitTestInfo
        hti = DataGridView1.HitTest(mypoint.X - DataGridView1.Left, mypoint.Y - DataGridView1.Top)
        Dim Columnddate As Integer = hti.ColumnIndex
        ' This is the day index for a shown column c: (c+1)/2-1. Column 1 gives 0, column 5 gives
        ' 2 and column 13 gives 6. The "/" is floating division whose result is rounded when it
        ' goes back into the Integer.
        Columnddate = (Columnddate + 1) / 2 - 1

        ' Ctrl+left-click on the name of a category "0" row opens the work-hour dialog for that
        ' function (Tag = Nr). The method then carries on, so the highlight toggle below also runs
        ' before the Ctrl check at the end exits.
        If hti.ColumnIndex = 0 AndAlso hti.RowIndex > -1 AndAlso e.Button = System.Windows.Forms.MouseButtons.Left Then
            If DGV1ST(hti.RowIndex).Fremmode_kategori = "0" Then
                If My.Computer.Keyboard.CtrlKeyDown = True Then
                    Dim form As New Plan_new_ChangeWorkHour
                    form.Tag = DGV1ST(hti.RowIndex).Nr
                    form.ShowDialog(Me)
                End If
            End If


        End If

        ' hti.RowIndex - 1 <> 0 excludes only row index 1. The column header row (-1) passes, so
        ' right-clicking a day header also gets these items, with Tag "-1|column". The right-click
        ' branch below clears and reshows the same menu, so this one stays open only when that
        ' branch does not run.
        If RoomPlan AndAlso e.Button = System.Windows.Forms.MouseButtons.Right AndAlso hti.RowIndex - 1 <> 0 AndAlso hti.ColumnIndex >= 1 Then
            ' Day menu for room plans. Both items carry Tag "row|column", and FordelPlanOneDay and
            ' DeletePlanOnlyFunktions read only the column part.
            contextMenuForColumn2.Items.Clear()
            'Fordel dag
            Dim fordelerDagItem As System.Windows.Forms.ToolStripMenuItem
            ' The distribute-day item is left out while the module "autoDistributionOff" is in the
            ' app. The delete item is always added.
            If Not ModulsInApp.IsModuleInApp("autoDistributionOff") Then
                fordelerDagItem = New System.Windows.Forms.ToolStripMenuItem("Fordel denne dag")
                fordelerDagItem.Tag = hti.RowIndex & "|" & hti.ColumnIndex
                AddHandler fordelerDagItem.Click, AddressOf FordelPlanOneDay
                contextMenuForColumn2.Items.Add(fordelerDagItem)
            End If

            'Slet planen kun for den dag
            Dim deleteDagItem As System.Windows.Forms.ToolStripMenuItem

            deleteDagItem = New System.Windows.Forms.ToolStripMenuItem("Slet plan denne dag")
            deleteDagItem.Tag = hti.RowIndex & "|" & hti.ColumnIndex
            AddHandler deleteDagItem.Click, AddressOf DeletePlanOnlyFunktions
            contextMenuForColumn2.Items.Add(deleteDagItem)

            ' Control.MousePosition is in screen coordinates. Subtracting the form's Left and Top
            ' gives a point relative to the form for Show(Me, ...), and the extra 50 pixels lift
            ' the menu upward.
            contextMenuForColumn2.Show(Me, New Point(Control.MousePosition.X - Me.Left, Control.MousePosition.Y - 50 - Me.Top))
        End If


        ' Header clicks end here, after the room-plan menu had its chance.
        If hti.RowIndex = -1 Then
            Exit Sub
        End If
        ' Rows of category "-3" take no further mouse handling at all.
        If DGV1ST(hti.RowIndex).Fremmode_kategori = "-3" Then
            Exit Sub
        End If

        ' While the log-out panel is shown, every click only flashes it white for 100 ms and back
        ' to red. Refresh forces each colour to paint at once, because Sleep blocks the UI thread.
        If LogudPanel.Visible = True Then
            LogudPanel.BackColor = Color.WhiteSmoke
            LogudPanel.Refresh()
            System.Threading.Thread.Sleep(100)
            LogudPanel.BackColor = Color.Red
            LogudPanel.Refresh()
            Exit Sub
        End If


        If hti.RowIndex > -1 AndAlso hti.ColumnIndex = 0 AndAlso e.Button = System.Windows.Forms.MouseButtons.Left Then


            ' Clicking the highlighted row again clears the highlight (-1). Clicking another row
            ' moves the highlight there, and sidstevalg remembers the old row so it can be
            ' repainted.
            Dim sidstevalg As Integer = HighlightFunktionRow  'Den hvor musen kom fra row index
            If HighlightFunktionRow = hti.RowIndex Then
                HighlightFunktionRow = -1
            Else
                HighlightFunktionRow = hti.RowIndex
            End If
            AllowCellPainting = True


            ' Adding one pixel to the row height makes the grid lay out and repaint that row. Each
            ' toggle therefore grows the affected rows by a pixel.
            If HighlightFunktionRow > -1 Then DataGridView1.Rows(HighlightFunktionRow).Height += 1

            ' If the remembered row index no longer exists in the grid, the exception is
            ' swallowed.
            Try
                If sidstevalg > -1 Then DataGridView1.Rows(sidstevalg).Height += 1
            Catch ex As Exception
            End Try

        End If
        ' The grid repaints after every click that got past the exits above, not only after
        ' highlight changes.
        AllowCellPainting = True
        DataGridView1.Refresh()



        ' A click of any button on the name of a category "2" row flips the sort order of that
        ' row's day cells and ends the handler.
        If hti.RowIndex > -1 AndAlso hti.ColumnIndex = 0 AndAlso DGV1ST(hti.RowIndex).Fremmode_kategori = "2" Then
            SorterFravarCeller(hti.RowIndex, False)
            Exit Sub
        End If

        ' While Ctrl is held, no right-click menu is built.
        If My.Computer.Keyboard.CtrlKeyDown = True Then
            Exit Sub
        End If

        Dim Celletext As String = ""
        ' This is the main cell menu: a right-click on a day cell of a row whose AndreListe is not
        ' "-1". Rows with AndreListe "-1" fall through to the import menu at the end instead.
        If e.Button = System.Windows.Forms.MouseButtons.Right AndAlso hti.RowIndex >= 0 AndAlso hti.ColumnIndex >= 1 AndAlso DGV1ST(hti.RowIndex).AndreListe <> "-1" Then
            Dim yyCelletext As String = DataGridView1(hti.ColumnIndex, hti.RowIndex).FormattedValue

            If String.IsNullOrEmpty(yyCelletext) Then
            End If

            contextMenuForColumn2.Items.Clear()

            ' Raw shown value of the cell. It is only searched for "SALG" below.
            Celletext = DataGridView1.Rows(hti.RowIndex).Cells(hti.ColumnIndex).Value

            ' Category "4" rows get a submenu of that day's hourly-paid staff. The submenu is
            ' added even when no one qualifies.
            If DGV1ST(hti.RowIndex).Fremmode_kategori = "4" Then
                Dim allerofferiPersonaleMenu As System.Windows.Forms.ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Indsæt timelønnet")
                ' The day's list is run together, as in "[12][34]". Replacing "][" with "],[" and
                ' splitting on "," gives "[12]" and "[34]".
                Dim UserArr() As String = Hvem_er_vikar_denne_dag(Columnddate).Replace("][", "],[").Split(",")
                For uad As Integer = 0 To UserArr.Count - 1
                    If UserArr(uad) <> "" Then
                        ' The brackets are stripped and the text is converted to Integer, so an
                        ' entry that is not numeric throws here.
                        Dim EnUserId As Integer = UserArr(uad).Replace("[", "").Replace("]", "")
                        Dim EnUser
                        EnUser = New SingleUser
                        All_Users.GetSingelUserFromId1(EnUser, EnUserId)

                        ' Only people for whom this Plan_funk check returns "Ja" for the current
                        ' plan are offered.
                        If Plan_funk.Ansat_I_Fremtid_Som_Fast_Timelønnede_Paa_Min_1_Plan_UdenAutomatiskoprettelse(plannr, EnUser.PlanAnsat) = "Ja" Then
                            Dim navntext As String = DatoHelper.Id1toNavn(UserArr(uad).Replace("[", "").Replace("]", ""))
                            Dim EntFrivillige As System.Windows.Forms.ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem(navntext)
                            AddHandler EntFrivillige.Click, AddressOf Indsat_vikar
                            ' Tag is "Id1toID text|column|row". Indsat_vikar finds the person
                            ' again by matching that text among the day's hourly-paid Id1s.
                            EntFrivillige.Tag = DatoHelper.Id1toID(UserArr(uad).Replace("[", "").Replace("]", ""), "") & "|" & hti.ColumnIndex & "|" & hti.RowIndex
                            allerofferiPersonaleMenu.DropDownItems.Add(EntFrivillige)
                        End If
                    End If
                Next
                contextMenuForColumn2.Items.Add(allerofferiPersonaleMenu)
            End If

            ' Rows that everyone may edit (Rette_af_alle "True") skip the sale, staff and
            ' function-log items, and get the "Se log..." item further down instead.
            If DGV1ST(hti.RowIndex).Rette_af_alle = "True" Then
                'Do noting
            Else
                ' Sale and staff items appear only for today or later. Both dates go through
                ' DatoHelper.datotodate before comparison.
                If DatoHelper.datotodate(Datestart.Value.AddDays(Columnddate)) >= DatoHelper.datotodate(DateTime.Now.ToShortDateString) Then

                    ' With the Vikar module, the create item is always offered. Note that this Tag
                    ' is "column|row", the reverse of most Tags in this menu.
                    If VikarModul Then
                        Dim sletvagttilsalg As New System.Windows.Forms.ToolStripMenuItem("Opret vagt i 'til salg' Vikar")
                        AddHandler sletvagttilsalg.Click, AddressOf vagtsalgopret
                        sletvagttilsalg.Tag = hti.ColumnIndex & "|" & hti.RowIndex
                        contextMenuForColumn2.Items.Add(sletvagttilsalg)
                    End If

                    ' The cell counts as on sale when its text contains "SALG" (InStr is 1-based
                    ' and returns 0 when absent) or when VagterTilSalg has an entry for this
                    ' column and row.
                    If InStr(Celletext, "SALG") > 0 OrElse (VagterTilSalg IsNot Nothing AndAlso VikarHelper.FindIdForVagtsalgString(VagterTilSalg, hti.ColumnIndex, hti.RowIndex).ToString <> "") Then
                        Dim pesoanleITilsalg As New System.Windows.Forms.ToolStripMenuItem("Tildel personale i'Vagter til salg'")
                        pesoanleITilsalg.Tag = hti.RowIndex & "|" & hti.ColumnIndex
                        AddHandler pesoanleITilsalg.Click, AddressOf hentpersonale
                        contextMenuForColumn2.Items.Add(pesoanleITilsalg)
                        If VikarModul Then
                            Dim SendNotificationIgen As New System.Windows.Forms.ToolStripMenuItem("Send notifikation igen")
                            SendNotificationIgen.Tag = hti.RowIndex & "|" & hti.ColumnIndex
                            AddHandler SendNotificationIgen.Click, AddressOf SendNotification
                            contextMenuForColumn2.Items.Add(SendNotificationIgen)
                        End If

                        ' Without the Vikar module, an existing sale is changed through the same
                        ' vagtsalgopret handler. That handler looks up the existing offer's Id
                        ' itself.
                        If VikarModul = False Then
                            Dim sletvagttilsalg As New System.Windows.Forms.ToolStripMenuItem("Ændre vagt 'til salg'")
                            AddHandler sletvagttilsalg.Click, AddressOf vagtsalgopret
                            If VagterTilSalg IsNot Nothing AndAlso VikarHelper.FindIdForVagtsalgString(VagterTilSalg, hti.ColumnIndex, hti.RowIndex).ToString <> "" Then
                                Dim tempArr() As String = VikarHelper.FindIdForVagtsalgString(VagterTilSalg, hti.ColumnIndex, hti.RowIndex).ToString().Split("-")
                            End If
                            sletvagttilsalg.Tag = hti.ColumnIndex & "|" & hti.RowIndex
                            contextMenuForColumn2.Items.Add(sletvagttilsalg)
                        End If
                    Else
                        ' This is reached only when nothing is on sale. With the Vikar module, the
                        ' create item was already added above.
                        If VikarModul = False Then
                            Dim sletvagttilsalg As New System.Windows.Forms.ToolStripMenuItem("Opret vagt 'til salg'")
                            AddHandler sletvagttilsalg.Click, AddressOf vagtsalgopret
                            sletvagttilsalg.Tag = hti.ColumnIndex & "|" & hti.RowIndex
                            contextMenuForColumn2.Items.Add(sletvagttilsalg)

                        End If
                    End If

                    ' Tag "column|row" becomes ValgMuligPersonale_new.Rowx and Rowy.
                    Dim PesoanleVedSalg = New System.Windows.Forms.ToolStripMenuItem("Vælg mulige personale")
                    AddHandler PesoanleVedSalg.Click, AddressOf ValgMuligPersonal
                    PesoanleVedSalg.Tag = hti.ColumnIndex & "|" & hti.RowIndex
                    contextMenuForColumn2.Items.Add(PesoanleVedSalg)

                End If

                Dim ShowLogForFunktion As String = "Se log for funktionen"
                Dim ShowLogForFunktionItem = New System.Windows.Forms.ToolStripMenuItem(ShowLogForFunktion)
                ShowLogForFunktionItem.Image = Image.FromFile(Application.StartupPath & "/Resources/log.jpg")
                AddHandler ShowLogForFunktionItem.Click, AddressOf ShowLogForPerson
                ' Tag "-1|date|column|row". The -1 tells ShowLogForPerson to show the function's
                ' log, and it takes the function from the row in part 3.
                ShowLogForFunktionItem.Tag = "-1|" & Me.DataGridView1.Columns(hti.ColumnIndex).HeaderCell.Tag & "|" & hti.ColumnIndex & "|" & hti.RowIndex
                contextMenuForColumn2.Items.Add(ShowLogForFunktionItem)
            End If


            ' With no person under the mouse, the day's extra special competences of the function
            ' are listed as plain items without a click handler.
            If Id1_Over < 1 Then
                Dim kompetencearray() As String = DGV1ST(hti.RowIndex).KompetenceForThisFunctionWeek.Split("-")
                If kompetencearray.Length = 7 Then
                    ' DayOfWeek gives Sunday 0, so the index runs Monday 0 through Saturday 5, and
                    ' Sunday's -1 is moved to 6 to match the seven "-"-separated week parts.
                    Dim DagIUge As Integer = DatoHelper.datetodato(Me.DataGridView1.Columns(hti.ColumnIndex).HeaderCell.Tag, "").DayOfWeek - 1
                    If DagIUge = -1 Then DagIUge = 6
                    ' Each day part is "main|a/b/c". For "5|5/7/9", the entries 7 and 9 are listed
                    ' and 5 is skipped because it equals the main one.
                    Dim Klik_Komp() As String = kompetencearray(DagIUge).Split("|")
                    If Klik_Komp.Length > 1 Then
                        Dim tempArr2() As String = (Klik_Komp(1).Split("/"))
                        For i As Integer = 0 To tempArr2.Length - 1
                            If tempArr2(i) <> Klik_Komp(0) AndAlso tempArr2(i) <> "" Then

                                Dim Skompname As String = "Specialkompetence: " & DatoHelper.Nr2RumSpckomp(plannr, tempArr2(i))
                                Dim tempKompmenutrem As New System.Windows.Forms.ToolStripMenuItem(Skompname)
                                Dim myToolStripSeparator As New System.Windows.Forms.ToolStripSeparator()
                                contextMenuForColumn2.Items.Add(myToolStripSeparator)
                                contextMenuForColumn2.Items.Add(tempKompmenutrem)

                            End If
                        Next
                    End If

                End If

            End If


            ' A person is under the mouse (set by DataGridView1_CellMouseMove), so the person menu
            ' is built.
            If Id1_Over > 0 Then
                LogForm.FunktionNR = DGV1ST(hti.RowIndex).Nr 'Dette er det mest unikke...
                ' Adding the text "-" to a ToolStrip item collection gives a separator line.
                contextMenuForColumn2.Items.Add("-")
                Dim Flyt_tilstring As String = "Flyt '" & DatoHelper.Id1toID(Id1_Over, "") & "' til ->"
                Dim Flyt_til_menu = New System.Windows.Forms.ToolStripMenuItem(Flyt_tilstring)
                Flyt_til_menu.Image = Image.FromFile(Application.StartupPath & "/Resources/pilned.png")
                Flyt_til_menu.Tag = DataGridView1.Columns(hti.ColumnIndex).HeaderCell.Tag
                Dim IndexOfTheEnHeltFunktion = -1
                ' Offers a move to the first row of category "3", unless the clicked row is itself
                ' category "3". Only the first such row is found.
                If DGV1ST(hti.RowIndex).Fremmode_kategori <> "3" Then
                    Dim IndexOfTheEnHeltFunktionString As String = ""
                    For dss As Integer = 0 To DataGridView1.Rows.Count - 1
                        If DGV1ST(dss).Fremmode_kategori = "3" Then
                            IndexOfTheEnHeltFunktion = dss
                            IndexOfTheEnHeltFunktionString = DGV1ST(dss).Rum
                            Exit For
                        End If
                    Next
                    If IndexOfTheEnHeltFunktion > -1 Then
                        Dim Flytningitem = New System.Windows.Forms.ToolStripMenuItem(IndexOfTheEnHeltFunktionString)
                        AddHandler Flytningitem.Click, AddressOf IndsatI
                        ' Chr(255) separates the fields because IndsatI splits on it: column,
                        ' target row, person, source row.
                        Flytningitem.Tag = hti.ColumnIndex & Chr(255) & IndexOfTheEnHeltFunktion & Chr(255) & Id1_Over & Chr(255) & hti.RowIndex
                        Flyt_til_menu.DropDownItems.Add(Flytningitem)
                    End If
                End If

                ' Same as above for the first row of category "2".
                If DGV1ST(hti.RowIndex).Fremmode_kategori <> "2" Then
                    IndexOfTheEnHeltFunktion = -1
                    Dim IndexOfTheEnHeltFunktionString As String = ""
                    For dss As Integer = 0 To DataGridView1.Rows.Count - 1
                        If DGV1ST(dss).Fremmode_kategori = "2" Then
                            IndexOfTheEnHeltFunktion = dss
                            IndexOfTheEnHeltFunktionString = DGV1ST(dss).Rum
                            Exit For
                        End If
                    Next
                    If IndexOfTheEnHeltFunktion > -1 Then
                        Dim Flytningitem = New System.Windows.Forms.ToolStripMenuItem(IndexOfTheEnHeltFunktionString)
                        AddHandler Flytningitem.Click, AddressOf IndsatI
                        Flytningitem.Tag = hti.ColumnIndex & Chr(255) & IndexOfTheEnHeltFunktion & Chr(255) & Id1_Over & Chr(255) & hti.RowIndex
                        Flyt_til_menu.DropDownItems.Add(Flytningitem)
                    End If
                End If
                ' The move submenu is added even when neither target row exists.
                contextMenuForColumn2.Items.Add(Flyt_til_menu)


                contextMenuForColumn2.Items.Add("-")
                Dim ShowLogForPersonString As String = "Se log for '" & DatoHelper.Id1toID(Id1_Over, "") & "'"
                Dim ShowLogForPersonItem = New System.Windows.Forms.ToolStripMenuItem(ShowLogForPersonString)
                ShowLogForPersonItem.Image = Image.FromFile(Application.StartupPath & "/Resources/log.jpg")
                AddHandler ShowLogForPersonItem.Click, AddressOf ShowLogForPerson
                ShowLogForPersonItem.Tag = Id1_Over & "|" & DataGridView1.Columns(hti.ColumnIndex).HeaderCell.Tag & "|" & hti.ColumnIndex & "|" & hti.RowIndex
                contextMenuForColumn2.Items.Add(ShowLogForPersonItem)

                ' This item is created up front so that setting its Tag in the conflict section
                ' never meets Nothing, even when the item is not added to the menu.
                Dim rediger_person_redigerMenuItem = New System.Windows.Forms.ToolStripMenuItem
                ' The edit items appear only when Logon_user.Super does not contain "-<plannr>(".
                ' For plan 7, that is "-7(".
                If InStr(Plan_funk.Logon_user.Super, "-" & plannr & "(") = 0 Then
                    Dim redperstext As String = "Rediger data (" & DatoHelper.Id1toID(Id1_Over, "") & ")"
                    rediger_person_redigerMenuItem = New System.Windows.Forms.ToolStripMenuItem(redperstext, Image.FromFile(Application.StartupPath & "/Resources/person.jpg"), AddressOf RedigerPersonale)
                    rediger_person_redigerMenuItem.Tag = Id1_Over
                    contextMenuForColumn2.Items.Add(rediger_person_redigerMenuItem)
                End If


                ' Stays -1 when Id1_Over is not among the first Maxnavnid1 navn entries. The
                ' competence icon lookups and the conflict list are then skipped.
                Dim SendFastIkon As Integer = -1
                ' navn(i, 0, 0) holds each person's Id1. The found index is used for the
                ' competence fields navn(i, 10, 0) and navn(i, 11, 0) and for Id1_Timer.
                For aa As Integer = 0 To Maxnavnid1 - 1
                    If Id1_Over = navn(aa, 0, 0) Then
                        SendFastIkon = aa
                        Exit For
                    End If
                Next

                Dim rediger_kompetence_Item As System.Windows.Forms.ToolStripMenuItem

                If InStr(Plan_funk.Logon_user.Super, "-" & plannr & "(") = 0 Then
                    ' Kompetence.Plannr and ReadonlyPlan are set when the menu is built, not when
                    ' RedigerKompetence is clicked.
                    Kompetence.Plannr = plannr
                    Kompetence.ReadonlyPlan = False
                    Dim redperstext As String = "Rediger Kompetencer (" & DatoHelper.Id1toID(Id1_Over, "") & ")"
                    rediger_kompetence_Item = New System.Windows.Forms.ToolStripMenuItem(redperstext, Image.FromFile(Application.StartupPath & "/Resources/AutoKomp.JPG"), AddressOf RedigerKompetence)

                    Dim HasAutokomp As Boolean = False
                    Dim HasSpecial As Boolean = False

                    If SendFastIkon > -1 Then
                        ' Both checks cover the displayed week, from Datestart to six days later.
                        ' The auto-distribution icon is set last, so it wins when both are true,
                        ' and neither leaves no icon.
                        HasAutokomp = KompetenceModule.HasUserKomp(navn(SendFastIkon, 10, 0), plannr, DGV1ST(hti.RowIndex).Nr, DatoHelper.datotodate(Datestart.Value), DatoHelper.datotodate(Datestart.Value.AddDays(6)))
                        HasSpecial = KompetenceModule.HasUserKomp(navn(SendFastIkon, 11, 0), plannr, DGV1ST(hti.RowIndex).Nr, DatoHelper.datotodate(Datestart.Value), DatoHelper.datotodate(Datestart.Value.AddDays(6)))

                        rediger_kompetence_Item.Image = Nothing
                        If HasSpecial Then rediger_kompetence_Item.Image = Image.FromFile(Application.StartupPath & "/Resources/kompe.JPG")
                        If HasAutokomp Then rediger_kompetence_Item.Image = Image.FromFile(Application.StartupPath & "/Resources/AutoKomp.JPG")
                    End If

                    rediger_kompetence_Item.Tag = Id1_Over
                    ' An add item is offered only for the kind the person lacks. An unknown person
                    ' (SendFastIkon -1) keeps both flags False and gets both items. Tag "K|" or
                    ' "A|" plus person, date and function Nr goes to KompetenceModule.KompDGVsave.
                    If HasSpecial = False Then
                        Dim tempFordelKompMenu As New System.Windows.Forms.ToolStripMenuItem("Tilføj kompetence", Image.FromFile(Application.StartupPath & "/Resources/kompe.JPG"), AddressOf KompetenceModule.KompDGVsave)
                        tempFordelKompMenu.Tag = "K" & "|" & Id1_Over & "|" & Me.DataGridView1.Columns(hti.ColumnIndex).HeaderCell.Tag & "|" & DGV1ST(hti.RowIndex).Nr
                        rediger_kompetence_Item.DropDownItems.Add(tempFordelKompMenu)
                    End If

                    If HasAutokomp = False Then
                        Dim tempFordelKompMenu As New System.Windows.Forms.ToolStripMenuItem("Tilføj kompetence og autofordeling", Image.FromFile(Application.StartupPath & "/Resources/AutoKomp.JPG"), AddressOf KompetenceModule.KompDGVsave)
                        tempFordelKompMenu.Tag = "A" & "|" & Id1_Over & "|" & Me.DataGridView1.Columns(hti.ColumnIndex).HeaderCell.Tag & "|" & DGV1ST(hti.RowIndex).Nr
                        rediger_kompetence_Item.DropDownItems.Add(tempFordelKompMenu)
                    End If

                    contextMenuForColumn2.Items.Add(rediger_kompetence_Item)

                    ' One item per extra special competence of the day, as in the Id1_Over < 1
                    ' branch. These items carry no Tag, so RedigerKompetence passes Nothing to the
                    ' form.
                    Dim kompetencearray() As String = DGV1ST(hti.RowIndex).KompetenceForThisFunctionWeek.Split("-")
                    If kompetencearray.Length = 7 Then
                        Dim DagIUge As Integer = DatoHelper.datetodato(Me.DataGridView1.Columns(hti.ColumnIndex).HeaderCell.Tag, "").DayOfWeek - 1
                        If DagIUge = -1 Then DagIUge = 6
                        Dim Klik_Komp() As String = kompetencearray(DagIUge).Split("|")
                        If Klik_Komp.Length > 1 Then
                            Dim tempArr2() As String = (Klik_Komp(1).Split("/"))
                            For i As Integer = 0 To tempArr2.Length - 1
                                If tempArr2(i) <> Klik_Komp(0) AndAlso tempArr2(i) <> "" Then
                                    Dim Skompname As String = "Specialkompetence: " & DatoHelper.Nr2RumSpckomp(plannr, tempArr2(i))
                                    Dim tempKompmenutrem As New System.Windows.Forms.ToolStripMenuItem(Skompname, Image.FromFile(Application.StartupPath & "/Resources/AutoKomp.JPG"), AddressOf RedigerKompetence)
                                    If SendFastIkon > -1 Then
                                        ' The flags are reused per competence only for its icon.
                                        ' The add items above were already decided.
                                        HasAutokomp = KompetenceModule.HasUserKomp(navn(SendFastIkon, 10, 0), plannr, tempArr2(i), DatoHelper.datotodate(Datestart.Value), DatoHelper.datotodate(Datestart.Value.AddDays(6)))

                                        HasSpecial = KompetenceModule.HasUserKomp(navn(SendFastIkon, 11, 0), plannr, tempArr2(i), DatoHelper.datotodate(Datestart.Value), DatoHelper.datotodate(Datestart.Value.AddDays(6)))

                                        tempKompmenutrem.Image = Nothing
                                        If HasSpecial Then tempKompmenutrem.Image = Image.FromFile(Application.StartupPath & "/Resources/kompe.JPG")
                                        If HasAutokomp Then tempKompmenutrem.Image = Image.FromFile(Application.StartupPath & "/Resources/AutoKomp.JPG")
                                    End If
                                    contextMenuForColumn2.Items.Add(tempKompmenutrem)
                                End If
                            Next
                        End If
                    End If

                End If


                ' Tag "person|date" goes to CreateComment.
                Dim createcommentString As String = "Opret kommentar..."
                Dim createcomment = New System.Windows.Forms.ToolStripMenuItem(createcommentString, Image.FromFile(Application.StartupPath & "/Resources/skriv.jpg"), AddressOf Me.CreateComment)
                createcomment.Tag = Id1_Over & "|" & DataGridView1.Columns(hti.ColumnIndex).HeaderCell.Tag

                Dim foundRows As List(Of String())
                ' CommentParameter entries hold the person in slot 0 and the date in slot 1. Each
                ' matching entry becomes an edit subitem whose Tag is the whole array.
                foundRows = CommentParameter.FindAll(Function(ByVal arr As String()) (arr(0) = Id1_Over AndAlso arr(1) = DataGridView1.Columns(hti.ColumnIndex).HeaderCell.Tag))

                For i As Integer = 0 To foundRows.Count - 1
                    Dim fundComment As String() = foundRows(i)
                    Dim kommentarVis As String = fundComment(3)
                    ' Texts over 15 characters are cut to 14. A 20-character comment shows 14
                    ' characters, and one of exactly 15 shows in full.
                    If kommentarVis.Length > 15 Then
                        kommentarVis = kommentarVis.Substring(0, 14)
                    End If
                    Dim editcomment = New System.Windows.Forms.ToolStripMenuItem("Rediger kommentar: " & kommentarVis)
                    AddHandler editcomment.Click, AddressOf Me.EditComment
                    editcomment.Tag = foundRows(i)
                    createcomment.DropDownItems.Add(editcomment)
                Next
                contextMenuForColumn2.Items.Add(createcomment)

                Dim sendbeskedtekst As String = "Send besked til " & DatoHelper.Id1toID(Id1_Over, "") & ""
                Dim sendbeskedtil_bruger_direkte_Item As New System.Windows.Forms.ToolStripMenuItem(sendbeskedtekst, Image.FromFile(Application.StartupPath & "/Resources/skriv.jpg"), AddressOf SendMail)
                sendbeskedtil_bruger_direkte_Item.Tag = Id1_Over & Chr(255) & "Ang. d. " & DatoHelper.datetodato(Me.DataGridView1.Columns(hti.ColumnIndex).HeaderCell.Tag, "")
                contextMenuForColumn2.Items.Add(sendbeskedtil_bruger_direkte_Item)


                ' Secretaries are the ViewLog users whose InterestGroup contains "-<Id1_Over>-".
                ' The person's Id1 is passed as a parameter inside the LIKE pattern.
                Dim SecratierString As String = "-"
                Dim sparameter = New SqlParameter(1) {}
                sparameter(0) = New SqlParameter("@Id1_Over", Id1_Over.ToString())
                sparameter(1) = New SqlParameter("@Lokalnogle", ParameterGrouddata.Lokalnogle)
                Dim SQLtext = " SELECT  * FROM ViewLog where InterestGroup like '%-' + @Id1_Over + '-%' and Lnogle = @Lokalnogle"
                Dim ds As New DataSet
                ds = connect_db.SQL_conV2(SQLtext, "Viewlog", "NyPerson Load_allepersoner", sparameter, False, False, "", "")
                If ds.Tables("Viewlog").Rows.Count > 0 Then
                    Dim sendbeskedtekstILasistenString As String = "Send besked til sekretær for: " & DatoHelper.Id1toID(Id1_Over, "") & ""
                    Dim sendbeskedtil_assistent_Item As New System.Windows.Forms.ToolStripMenuItem(sendbeskedtekstILasistenString, Image.FromFile(Application.StartupPath & "/Resources/skriv.jpg"))
                    For i As Integer = 0 To ds.Tables("Viewlog").Rows.Count - 1
                        ' Builds "-5-8-" for users 5 and 8. SendMail skips the empty, non-numeric
                        ' parts, so the outer dashes do no harm.
                        SecratierString = SecratierString & ds.Tables("Viewlog").Rows(i).Item("UserID").ToString & "-"
                    Next
                    Dim SendAllItemString As String = "Alle"
                    Dim SendAllItem As New System.Windows.Forms.ToolStripMenuItem(SendAllItemString)
                    AddHandler SendAllItem.Click, AddressOf SendMail
                    SendAllItem.Tag = SecratierString & Chr(255) & "Ang. " & DatoHelper.Id1toID(Id1_Over, "") & " d. " & DatoHelper.datetodato(Me.DataGridView1.Columns(hti.ColumnIndex).HeaderCell.Tag, "")
                    ' The parent item holds the same Tag but has no Click handler. Sending happens
                    ' through its "Alle" entry and the per-secretary entries.
                    sendbeskedtil_assistent_Item.Tag = SecratierString & Chr(255) & "Ang. " & DatoHelper.Id1toID(Id1_Over, "") & " d. " & DatoHelper.datetodato(Me.DataGridView1.Columns(hti.ColumnIndex).HeaderCell.Tag, "")
                    Dim SendAllItemAssistentJoinBrugerString As String = "Alle + " & DatoHelper.Id1toID(Id1_Over, "")
                    Dim SendAllItemAssistentJoinBruger As New System.Windows.Forms.ToolStripMenuItem(SendAllItemAssistentJoinBrugerString)
                    AddHandler SendAllItemAssistentJoinBruger.Click, AddressOf SendMail
                    ' "Alle + person" appends "<Id1_Over>-", so "-5-8-" becomes
                    ' "-5-8-<Id1_Over>-".
                    SendAllItemAssistentJoinBruger.Tag = SecratierString & Id1_Over & "-" & Chr(255) & "Ang. " & DatoHelper.Id1toID(Id1_Over, "") & " d. " & DatoHelper.datetodato(Me.DataGridView1.Columns(hti.ColumnIndex).HeaderCell.Tag, "")
                    SendAllItem.DropDownItems.Add(SendAllItemAssistentJoinBruger)
                    sendbeskedtil_assistent_Item.DropDownItems.Add(SendAllItem)
                    For i As Integer = 0 To ds.Tables("Viewlog").Rows.Count - 1
                        Dim sendbeskedtil_enassitent_Item_string As String = DatoHelper.Id1toNavn(ds.Tables("Viewlog").Rows(i).Item("UserID").ToString)
                        Dim sendbeskedtil_enassitent_Item As New System.Windows.Forms.ToolStripMenuItem(sendbeskedtil_enassitent_Item_string)
                        AddHandler sendbeskedtil_enassitent_Item.Click, AddressOf SendMail
                        sendbeskedtil_enassitent_Item.Tag = ds.Tables("Viewlog").Rows(i).Item("UserID").ToString & Chr(255) & "Ang. " & DatoHelper.Id1toID(Id1_Over, "") & " d. " & DatoHelper.datetodato(Me.DataGridView1.Columns(hti.ColumnIndex).HeaderCell.Tag, "")

                        Dim SendTilEnAssistentString As String = DatoHelper.Id1toNavn(ds.Tables("Viewlog").Rows(i).Item("UserID").ToString) & " + " & DatoHelper.Id1toID(Id1_Over, "")
                        Dim SendTilEnAssistentJoinBruger As New System.Windows.Forms.ToolStripMenuItem(SendTilEnAssistentString)
                        AddHandler SendTilEnAssistentJoinBruger.Click, AddressOf SendMail
                        ' Each secretary item sends to that secretary alone. Its subitem sends to
                        ' the secretary and the person as "5-<Id1_Over>-".
                        SendTilEnAssistentJoinBruger.Tag = ds.Tables("Viewlog").Rows(i).Item("UserID").ToString & "-" & Id1_Over & "-" & Chr(255) & "Ang. " & DatoHelper.Id1toID(Id1_Over, "") & " d. " & DatoHelper.datetodato(Me.DataGridView1.Columns(hti.ColumnIndex).HeaderCell.Tag, "")
                        sendbeskedtil_enassitent_Item.DropDownItems.Add(SendTilEnAssistentJoinBruger)

                        sendbeskedtil_assistent_Item.DropDownItems.Add(sendbeskedtil_enassitent_Item)
                    Next

                    contextMenuForColumn2.Items.Add(sendbeskedtil_assistent_Item)

                End If
                Dim EnUser
                EnUser = New SingleUser
                All_Users.GetSingelUserFromId1(EnUser, Id1_Over)

                Dim hasfastPlan As Boolean = False

                Dim PlanerOrHjaelpeplanFindActivePlans As String = Plan_funk.FindActivePlans() 'Skal kun være med til at sikre mod fejl.
                ' Only plan numbers 0 to 100 are checked. A plan counts if the person is fast
                ' there that day and the plan appears as "-i-" in FindActivePlans.
                For i As Integer = 0 To 100
                    If Plan_funk.Ansat_denne_dag_som_Fast(i, EnUser.PlanAnsat, DataGridView1.Columns(hti.ColumnIndex).HeaderCell.Tag) = "Ja" AndAlso InStr(PlanerOrHjaelpeplanFindActivePlans, "-" & i & "-") > 0 Then
                        hasfastPlan = True
                        Exit For
                    End If
                Next
                If hasfastPlan Then

                    contextMenuForColumn2.Items.Add("-")

                    Dim showOtherPlanForPersonString As String = "Se plan for '" & DatoHelper.Id1toID(Id1_Over, "") & "'"
                    Dim showOtherPlanForPersonItem = New System.Windows.Forms.ToolStripMenuItem(showOtherPlanForPersonString)
                    showOtherPlanForPersonItem.Image = Image.FromFile(Application.StartupPath & "/Resources/log.jpg")
                    AddHandler showOtherPlanForPersonItem.Click, AddressOf ShowPlanForPerson
                    showOtherPlanForPersonItem.Tag = plannr & "|" & Id1_Over & "|" & DataGridView1.Columns(hti.ColumnIndex).HeaderCell.Tag
                    contextMenuForColumn2.Items.Add(showOtherPlanForPersonItem)
                End If

                contextMenuForColumn2.Items.Add("-")

                ' Field 49 of Id1_Timer holds conflict lines separated by CR (LF is dropped). Each
                ' line starts with a 10-character date and is offered for acceptance when that
                ' date is the clicked day.
                If SendFastIkon > -1 AndAlso Id1_Timer(SendFastIkon, 49) <> "" Then
                    Dim referarray() As String = Id1_Timer(SendFastIkon, 49).Replace(vbLf, "").Split(vbCr)

                    For i As Integer = 0 To referarray.Count - 1
                        If referarray(i).Length > 10 Then
                            Dim JsonDateString As String = referarray(i).Substring(0, 10)
                            ' Implicit String-to-Date conversion. If the first 10 characters do
                            ' not form a date, it throws.
                            Dim dato As Date = JsonDateString
                            If Datestart.Value.AddDays(Columnddate) = dato Then
                                Dim Accepterkonflikt As New System.Windows.Forms.ToolStripMenuItem(referarray(i))
                                Accepterkonflikt.Image = Image.FromFile(Application.StartupPath & "/Resources/A20.png")

                                Dim AccepterkonflikttoolTip As New System.Windows.Forms.ToolStripMenuItem("Accepter konflikt")
                                AddHandler AccepterkonflikttoolTip.Click, AddressOf AcceptereKonflikt
                                ' Chr(23) separates plan, date, line text and person, matching the
                                ' split in AcceptereKonflikt.
                                AccepterkonflikttoolTip.Tag = plannr & Chr(23) & DatoHelper.datotodate(dato) & Chr(23) & referarray(i) & Chr(23) & Id1_Over
                                Accepterkonflikt.DropDownItems.Add(AccepterkonflikttoolTip)

                                contextMenuForColumn2.Items.Add(Accepterkonflikt)

                            End If
                        End If
                    Next
                End If


                ' Nothing is turned into "" so Split works. An empty entry then has one field and
                ' fails the length check.
                If Sogtext(hti.RowIndex, hti.ColumnIndex) Is Nothing Then Sogtext(hti.RowIndex, hti.ColumnIndex) = ""
                Dim sogrskArray() As String = Sogtext(hti.RowIndex, hti.ColumnIndex).Split(Chr(255))
                For si As Integer = 0 To sogrskArray.Length - 1
                    Dim sogrsk() As String = sogrskArray(si).Split(Chr(254)) 'Passer ikke ved langs søgning
                    ' Entries are separated by Chr(255) and fields by Chr(254): row, column, the
                    ' person's Id1toID text and the kind. Only entries for this cell and this
                    ' person count.
                    If sogrsk.Length >= 4 AndAlso sogrsk(0) = hti.RowIndex AndAlso sogrsk(1) = hti.ColumnIndex AndAlso sogrsk(2) = DatoHelper.Id1toID(Id1_Over, "") Then
                        If sogrsk(3) = "NoKompetence" OrElse sogrsk(3) = "Ikke_korrekt_indsat" OrElse sogrsk(3) = "Fejl" Then
                            Dim Tooltiptext As String = ""
                            Dim Ikon_det_valgt_bru As String = ""
                            Dim tagitem2 As String = ""
                            If sogrsk(3) = "NoKompetence" Then
                                Tooltiptext = "Ej kompetence"
                                Ikon_det_valgt_bru = "/Resources/A20.png"
                                tagitem2 = plannr & Chr(23) & Me.DataGridView1.Columns(hti.ColumnIndex).HeaderCell.Tag & Chr(23) & DatoHelper.Dagiugen(DatoHelper.datetodato(Me.DataGridView1.Columns(hti.ColumnIndex).HeaderCell.Tag, "").DayOfWeek, True) & ": " & DatoHelper.Id1toID(Id1_Over, "") & " Har ikke kompetence til: " & DGV1ST(hti.RowIndex).Rum.ToString.Replace(vbCrLf, " ") & Chr(23) & Id1_Over
                            End If
                            If sogrsk(3) = "Ikke_korrekt_indsat" Then
                                Tooltiptext = "Ikke korrekt indsat"
                                Ikon_det_valgt_bru = "/Resources/A20.png"
                                tagitem2 = plannr & Chr(23) & Me.DataGridView1.Columns(hti.ColumnIndex).HeaderCell.Tag & Chr(23) & DatoHelper.Dagiugen(DatoHelper.datetodato(Me.DataGridView1.Columns(hti.ColumnIndex).HeaderCell.Tag, "").DayOfWeek, True) & ": " & DGV1ST(hti.RowIndex).Rum.ToString.Replace(vbCrLf, " ") & " " & DatoHelper.Id1toID(Id1_Over, "") & " Ikke korrekt indsat" & Chr(23) & Id1_Over
                            End If

                            If sogrsk(3) = "Fejl" Then
                                Tooltiptext = "Kan ikke være i to rum"
                                Ikon_det_valgt_bru = "/Resources/A20.png"
                                Dim findfejlString As String = ""

                                ' Searches the Fejl22 list for this weekday and person's "kan ikke
                                ' både være i rum" line that also names this row's room. The last
                                ' match wins, and the text stays empty when none matches.
                                For FE As Integer = 0 To Fejl22.Items.Count - 1
                                    If Not InStr(Fejl22.Items(FE), DatoHelper.Dagiugen(DatoHelper.datetodato(Me.DataGridView1.Columns(hti.ColumnIndex).HeaderCell.Tag, "").DayOfWeek, True) & ": " & DatoHelper.Id1toID(Id1_Over, "") & " kan ikke både være i rum: ") = 0 Then
                                        If InStr(Fejl22.Items(FE), DGV1ST(hti.RowIndex).Rum.ToString.Replace(vbCrLf, " ")) > 0 Then
                                            findfejlString = Fejl22.Items(FE)
                                        End If
                                    End If
                                Next


                                tagitem2 = plannr & Chr(23) & Me.DataGridView1.Columns(hti.ColumnIndex).HeaderCell.Tag & Chr(23) & findfejlString & Chr(23) & Id1_Over
                            End If

                            Dim Manglerkompetence_PeronelKanIkkeVærIToRum As New System.Windows.Forms.ToolStripMenuItem(Tooltiptext)
                            Manglerkompetence_PeronelKanIkkeVærIToRum.Image = Image.FromFile(Application.StartupPath & Ikon_det_valgt_bru)
                            rediger_person_redigerMenuItem.Tag = Id1_Over
                            Dim ManglerkompetencetoolTip As New System.Windows.Forms.ToolStripMenuItem("Accepter konflikt")
                            AddHandler ManglerkompetencetoolTip.Click, AddressOf AcceptereKonflikt
                            ManglerkompetencetoolTip.Tag = tagitem2
                            Manglerkompetence_PeronelKanIkkeVærIToRum.DropDownItems.Add(ManglerkompetencetoolTip)

                            contextMenuForColumn2.Items.Add(Manglerkompetence_PeronelKanIkkeVærIToRum)
                        End If
                    End If

                Next

            End If

            ' These are static fields of Rette_felt_alle_log, filled at menu time. The form opened
            ' by "Se log..." therefore shows the cell of the last right-click.
            Dim ReturToLog_funktion_alle As Boolean = (DGV1ST(hti.RowIndex).Rette_af_alle = "True")
            If ReturToLog_funktion_alle Then
                Rette_felt_alle_log.dato = DatoHelper.datotodate(Datestart.Value.AddDays(Columnddate))
                Rette_felt_alle_log.FunktionNr = DGV1ST(hti.RowIndex).Nr
                Rette_felt_alle_log.Plan = plannr
                Dim ShowInfoText As String = "Se log..."
                Dim ShowInfoTextItem As New System.Windows.Forms.ToolStripMenuItem(ShowInfoText)

                AddHandler ShowInfoTextItem.Click, AddressOf Rette_felt_alle_logShow

                contextMenuForColumn2.Items.Add(ShowInfoTextItem)
            End If


            Sog.Focus()
            ' The menu is shown only after all items are in. Focus moves to the search box first.
            contextMenuForColumn2.Show(Me, New Point(Control.MousePosition.X - Me.Left, Control.MousePosition.Y - 50 - Me.Top))
            DataGridView1.ContextMenuStrip = Nothing 'Virker ikke..
        End If


        'Det sker kun for ikke søgetekster..
        If e.Button = System.Windows.Forms.MouseButtons.Right AndAlso hti.RowIndex >= 0 AndAlso hti.ColumnIndex >= 1 AndAlso DGV1ST(hti.RowIndex).AndreListe = "-1" AndAlso DGV1ST(hti.RowIndex).Fremmode_kategori = "4" Then
            ' The mouse point is converted to coordinates inside the clicked cell: the form point
            ' minus the grid offset and the cell's column and row origin.
            Dim x As Integer = mypoint.X - (hti.ColumnX + DataGridView1.Left)
            Dim y As Integer = mypoint.Y - (hti.RowY + DataGridView1.Top)

            ' The text comes from the even column after the clicked one. Only the line under the
            ' mouse's y matters, and the result is "text|line|text".
            Dim wordUnderCursor() As String = GetWordUnderCursorImportFunktion(x, y, hti.ColumnIndex, DataGridView1.Rows(hti.RowIndex).Cells(hti.ColumnIndex + 1).Value).Split("|")
            If wordUnderCursor(0) <> "" Then
                contextMenuForColumn2.Items.Clear()
                Dim indsatpersonalstring = "Opret '" & wordUnderCursor(0) & "' som timelønnet på planen"
                Dim SendMail_til_nbk_skabelon = New System.Windows.Forms.ToolStripMenuItem(indsatpersonalstring)
                ' Tag "line text|function Nr|date" goes to opret_ny_person through OpretSomVikar.
                SendMail_til_nbk_skabelon.Tag = wordUnderCursor(2) & "|" & DGV1ST(hti.RowIndex).Nr & "|" & DataGridView1.Columns(hti.ColumnIndex).HeaderCell.Tag
                AddHandler SendMail_til_nbk_skabelon.Click, AddressOf OpretSomVikar
                contextMenuForColumn2.Items.Add(SendMail_til_nbk_skabelon)
                contextMenuForColumn2.Show(Me, New Point(Control.MousePosition.X - Me.Left, Control.MousePosition.Y - 50 - Me.Top))
                DataGridView1.ContextMenuStrip = Nothing 'Virker ikke..
            End If

        End If
    End Sub

    ''' <summary>
    ''' Writes the hidden text of a day cell (shown column col or its hidden column) to the
    ''' function's column of the day's Ugeplan row, and the week's text (Ugeplantxt, which the local
    ''' backup and the views of the weeks before and after read) from the grid.
    ''' </summary>
    Private Sub GemCelle(row As Integer, col As Integer)
        ' Either column of a day maps to its shown column, so 3 and 4 both give 3. The text is
        ' read from column c+1 and the date from column c's header Tag.
        Dim c As Integer = If(col Mod 2 = 1, col, col - 1)
        ' The Ugeplan column name is "r" plus CInt(Nr), so only an integer enters the SQL text.
        ' andret is a culture-formatted Date.Now string, which TimerForUpdates compares to detect
        ' changes.
        SQL_command("UPDATE Ugeplan SET [r" & CInt(DGV1ST(row).Nr) & "] = @Tekst, andret = @Andret, andret_af = @Af WHERE Lnogle = @Lnogle AND Aplan = @Aplan AND Dato = @Dato", "Plan_new GemCelle",
            {New SqlParameter("@Tekst", If(DataGridView1.Rows(row).Cells(c + 1).Value, "").ToString), New SqlParameter("@Andret", Date.Now.ToString.Replace("/", "-").Replace(".", ":")),
             New SqlParameter("@Af", Logon_user.Navn), New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlParameter("@Aplan", plannr), New SqlParameter("@Dato", CInt(DataGridView1.Columns(c).HeaderCell.Tag))}, False)
        PlanerHtml_new.SkrivUgeHtml_New(Nothing, False)
    End Sub

    ''' <summary>
    ''' Puts [Id1] into the day cell (shown column col) of row, saves and logs it.
    ''' </summary>
    Private Sub IndsaetICelle(row As Integer, col As Integer, Id1 As String)
        ' Putting in a person who is already in the cell does nothing: no save and no log.
        Dim Raa As String = If(DataGridView1.Rows(row).Cells(col + 1).Value, "").ToString
        If InStr(Raa, "[" & Id1 & "]") > 0 Then Exit Sub
        ' The flag keeps DataGridView1_CellValueChanged from converting and saving again while
        ' both cells are written.
        Aendrefelt_gem_ej = True
        ' "" becomes "[12]", and "[5]" becomes "[5],[12]".
        DataGridView1.Rows(row).Cells(col + 1).Value = If(Raa.Trim = "", "", Raa & ",") & "[" & Id1 & "]"
        ' The shown text is rebuilt from the raw text with day index (col+1)\2-1, so column 3
        ' gives 1.
        DataGridView1.Rows(row).Cells(col).Value = nr2bruger(DataGridView1.Rows(row).Cells(col + 1).Value, (col + 1) \ 2 - 1, DGV1ST(row).Fremmode_kategori)
        Aendrefelt_gem_ej = False
        GemCelle(row, col)
        Plan_log.Ugeplan_log_Function(Id1, "+", DGV1ST(row).Nr, DataGridView1.Columns(col).HeaderCell.Tag, plannr, Logon_user.Id1, "", "Ugeplan", "")
    End Sub

    Private Function TagDel(sender As Object, i As Integer, Optional Skille As String = "|") As String
        ' Splits the sender's Tag on Skille and returns part i. A Tag with fewer parts throws.
        Return sender.Tag.ToString.Split(Skille)(i)
    End Function

    ''' <summary>
    ''' Fills the day cells of the function in the current row (all work functions when Cballe is
    ''' checked, and only shown column Kolonne when given) with staff employed that day who are in
    ''' no function yet and have the function's competence, taking the functions in turn.
    ''' </summary>
    Private Sub Fordel(Optional Kolonne As Integer = -1)
        ' Fordel needs a current row even when Cballe is checked. The target rows are the category
        ' "0" rows: all of them with Cballe, otherwise the current row only when it is category
        ' "0".
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim Raekker As New List(Of Integer)
        For r As Integer = 0 To DataGridView1.Rows.Count - 1
            If DGV1ST(r).Fremmode_kategori = "0" AndAlso (Cballe.Checked OrElse r = DataGridView1.CurrentRow.Index) Then Raekker.Add(r)
        Next
        If Raekker.Count = 0 Then Exit Sub
        ' The shown columns 1, 3 to 13 are the seven days. With Kolonne, only that column runs.
        For c As Integer = 1 To 13 Step 2
            If Kolonne > -1 AndAlso c <> Kolonne Then Continue For
            Dim dag As Integer = (c + 1) \ 2 - 1
            Dim Ledige As New List(Of String)
            ' A person is free for the day when employed that day and not in the raw cell of any
            ' row except category "4" rows.
            For Each Id1 As String In All_Users.GetAllId1_fromCell(Hvem_er_ansat_denne_dag(dag))
                Dim Indsat As Boolean = False
                For r As Integer = 0 To DataGridView1.Rows.Count - 1
                    If DGV1ST(r).Fremmode_kategori <> "4" AndAlso InStr(If(DataGridView1.Rows(r).Cells(c + 1).Value, "").ToString, "[" & Id1 & "]") > 0 Then Indsat = True
                Next
                If Not Indsat Then Ledige.Add(Id1)
            Next
            Dim n As Integer = 0
            For Each Id1 As String In Ledige
                ' Finds the person's index in navn, or -1, for the competence fields.
                Dim k As Integer = Array.FindIndex(Enumerable.Range(0, Maxnavnid1).ToArray, Function(i) navn(i, 0, 0) = Id1)
                For f As Integer = 0 To Raekker.Count - 1
                    ' Rows are tried in turn starting at n, and n moves past the row just filled.
                    ' With rows A, B, C, person 1 goes to A (f=0, n=1). If B fails and C fits for
                    ' person 2 (f=1), n becomes 3, so person 3 starts at A again.
                    Dim r As Integer = Raekker((n + f) Mod Raekker.Count)
                    Dim Krav() As String = DGV1ST(r).KompetenceForThisFunctionWeek.Split("-")
                    ' A row accepts anyone when its week requirement is not seven parts or the
                    ' day's part is empty after trimming "|". Otherwise a known person needs the
                    ' special (11) or auto (10) competence that day, and an unknown person is not
                    ' placed.
                    If Krav.Length <> 7 OrElse Krav(dag).Trim("|") = "" OrElse (k > -1 AndAlso (KompetenceModule.HasUserKompThisDayNew(Id1, navn(k, 11, 0), plannr, DGV1ST(r).KompetenceForThisFunctionWeek, DataGridView1.Columns(c).HeaderCell.Tag) OrElse KompetenceModule.HasUserKompThisDayNew(Id1, navn(k, 10, 0), plannr, DGV1ST(r).KompetenceForThisFunctionWeek, DataGridView1.Columns(c).HeaderCell.Tag))) Then
                        IndsaetICelle(r, c, Id1)
                        n += f + 1
                        Exit For
                    End If
                Next
            Next
        Next
        ' Each placement was saved and logged singly. The conflict check runs once at the end.
        Tjek_DGV_med_traad(-1, -1)
    End Sub

    Private Sub Button2i_Click(sender As Object, e As EventArgs) Handles Fordelknap.Click
        Cursor = Cursors.WaitCursor
        Fordel()
        Cursor = Cursors.Default
        ' After the distribution, the progress control is hidden when one exists.
        If modernProgress IsNot Nothing Then modernProgress.Visible = False
    End Sub

    Private Sub FordelPlanOneDay(sender As Object, e As EventArgs)
        Cursor = Cursors.WaitCursor
        ' Tag part 1 is the clicked column. An even column goes to the shown column before it, so
        ' 6 gives 5.
        Dim c As Integer = CInt(TagDel(sender, 1))
        Fordel(If(c Mod 2 = 1, c, c - 1))
        Cursor = Cursors.Default
    End Sub

    Private Sub DeletePlanOnlyFunktions(sender As Object, e As EventArgs)
        Dim c As Integer = CInt(TagDel(sender, 1))
        ' Either column of a day maps to the shown one, for the header date and for the day index
        ' (c+1)\2-1.
        If c Mod 2 = 0 Then c -= 1
        If MsgBox("Vil du slette planen for " & DatoHelper.datetodato(DataGridView1.Columns(c).HeaderCell.Tag, "").ToShortDateString & "?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' DeletePlan gets False, the day index and that day's date. OK then reloads the grid.
            DeletePlan(False, (c + 1) \ 2 - 1, DataGridView1.Columns(c).HeaderCell.Tag)
            OK.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Tag "initials|column|row": the hourly-paid person with those initials goes into the cell.
    ''' </summary>
    Private Sub Indsat_vikar(sender As Object, e As EventArgs)
        ' Column 5 gives day 2, whose hourly-paid list is searched.
        Dim dag As Integer = (CInt(TagDel(sender, 1)) + 1) \ 2 - 1
        For Each Id1 As String In All_Users.GetAllId1_fromCell(Hvem_er_vikar_denne_dag(dag))
            ' The person is found by comparing Id1toID text, and the first match is inserted.
            If DatoHelper.Id1toID(Id1, "") = TagDel(sender, 0) Then
                IndsaetICelle(CInt(TagDel(sender, 2)), CInt(TagDel(sender, 1)), Id1)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Tag "column|row": offers the function on that day for sale (Vagtersalgtilbyd), or changes
    ''' the number and text of the offer already there.
    ''' </summary>
    Private Sub vagtsalgopret(sender As Object, e As EventArgs)
        Dim c As Integer = CInt(TagDel(sender, 0)), r As Integer = CInt(TagDel(sender, 1))
        ' A Cancel or non-numeric number stops here. The text box may stay empty and is still
        ' saved.
        Dim Antal As String = InputBox("Antal vagter til salg", "Vagt til salg - " & DGV1ST(r).Rum, "1")
        If Not IsNumeric(Antal) Then Exit Sub
        Dim Tekst As String = InputBox("Tekst til vagten", "Vagt til salg - " & DGV1ST(r).Rum, "")
        Dim Id As Integer = 0
        ' FindIdForVagtsalgString may return Nothing or "". Otherwise its part before "-" indexes
        ' VagterTilSalg.
        Dim Fundet As String = If(VikarHelper.FindIdForVagtsalgString(VagterTilSalg, c, r), "").ToString
        If Fundet <> "" Then Id = VagterTilSalg(CInt(Fundet.Split("-")(0))).Id1
        ' Id 0 creates a new offer. The Id1 of an existing offer updates that offer.
        VikarHelper.SaveFreeFunction(Id, plannr, CInt(DGV1ST(r).Nr), DGV1ST(r).Rum, CInt(Antal), CInt(DataGridView1.Columns(c).HeaderCell.Tag), Tekst, "", "", "", "", "", False, 0, "")
        OK.PerformClick()
    End Sub

    Private Sub hentpersonale(sender As Object, e As EventArgs)
        Dim f As New Vagtervalg_new
        f.ShowDialog(Me)
        OK.PerformClick()
    End Sub

    Private Sub SendNotification(sender As Object, e As EventArgs)
        Dim r As Integer = CInt(TagDel(sender, 0)), c As Integer = CInt(TagDel(sender, 1))
        Dim Fundet As String = If(VikarHelper.FindIdForVagtsalgString(VagterTilSalg, c, r), "").ToString
        ' Tag is "row|column". With no offer found, 0 is passed as the offer Id.
        VikarHelper.SendNotificationVikar(CInt(DataGridView1.Columns(c).HeaderCell.Tag), CInt(DGV1ST(r).Nr), If(Fundet = "", 0, VagterTilSalg(CInt(Fundet.Split("-")(0))).Id1))
    End Sub

    Private Sub ValgMuligPersonal(sender As Object, e As EventArgs)
        ' The Tag is "column|row", so Rowx gets the column and Rowy the row.
        ValgMuligPersonale_new.Rowx = CInt(TagDel(sender, 0))
        ValgMuligPersonale_new.Rowy = CInt(TagDel(sender, 1))
        ' The shared form instance is closed before Show, so a window that is already open is
        ' replaced.
        ValgMuligPersonale_new.Close()
        ValgMuligPersonale_new.Show(Me)
    End Sub

    ''' <summary>
    ''' Tag "person|date|column|row"; person -1 shows the function's log, another the person's, and
    ''' no Tag (as from "Se log for fordeling") the plan's.
    ''' </summary>
    Private Sub ShowLogForPerson(sender As Object, e As EventArgs)
        LogForm.Plannr = plannr
        LogForm.TypePlan = "Ugeplan"
        LogForm.OnskePlanActive = False
        ' Each check tests the Tag for Nothing first, so TagDel never runs on a missing Tag. Part
        ' 3 is the row, whose Nr selects the function.
        LogForm.FunktionNR = If(sender.Tag IsNot Nothing AndAlso TagDel(sender, 0) = "-1", DGV1ST(CInt(TagDel(sender, 3))).Nr, "")
        Dim f As New LogForm With {.Person = If(sender.Tag IsNot Nothing AndAlso TagDel(sender, 0) <> "-1", TagDel(sender, 0), "")}
        f.Show(Me)
    End Sub

    ''' <summary>
    ''' Tag "column, target row, person, source row" (Chr(255) between): moves the person on that
    ''' day from the source row to the target row.
    ''' </summary>
    Private Sub IndsatI(sender As Object, e As EventArgs)
        Dim c As Integer = CInt(TagDel(sender, 0, Chr(255))), Til As Integer = CInt(TagDel(sender, 1, Chr(255))), Fra As Integer = CInt(TagDel(sender, 3, Chr(255)))
        Dim Id1 As String = TagDel(sender, 2, Chr(255))
        ' The raw column of the day: odd c gives c+1, and even c stays.
        Dim h As Integer = If(c Mod 2 = 1, c + 1, c)
        Dim Raa As String = If(DataGridView1.Rows(Fra).Cells(h).Value, "").ToString
        Aendrefelt_gem_ej = True
        ' Removes "[Id1]" together with the text that Get_text_after_userId1 returns after it,
        ' then drops the extra comma. "[5],[12],[7]" without 12 gives "[5],[7]", and "[12],[7]"
        ' gives "[7]".
        DataGridView1.Rows(Fra).Cells(h).Value = Raa.Replace("[" & Id1 & "]" & DatoHelper.Get_text_after_userId1(Raa, Id1, False), "").Replace(",,", ",").Trim(","c)
        DataGridView1.Rows(Fra).Cells(h - 1).Value = nr2bruger(DataGridView1.Rows(Fra).Cells(h).Value, h \ 2 - 1, DGV1ST(Fra).Fremmode_kategori)
        Aendrefelt_gem_ej = False
        GemCelle(Fra, h - 1)
        Plan_log.Ugeplan_log_Function(Id1, "-", DGV1ST(Fra).Nr, DataGridView1.Columns(h - 1).HeaderCell.Tag, plannr, Logon_user.Id1, "", "Ugeplan", "")
        ' The source is saved and logged "-" before the target is filled. If the target cell
        ' already holds the person, IndsaetICelle does nothing and the person is only removed from
        ' the source.
        IndsaetICelle(Til, h - 1, Id1)
    End Sub

    Private Sub RedigerPersonale(sender As Object, e As EventArgs)
        Dim f As New RedigerData
        f.Tag = sender.Tag
        f.Plannr = plannr
        f.ShowDialog(Me)
        OK.PerformClick()
    End Sub

    Private Sub RedigerKompetence(sender As Object, e As EventArgs)
        Dim f As New Kompetence
        f.Tag = sender.Tag
        f.ShowDialog(Me)
        ' Competence data is read again before the grid reloads, so the new competences count in
        ' the reload.
        LoadKompData()
        OK.PerformClick()
    End Sub

    ''' <summary>
    ''' Tag "person|date": a new comment for the person on that day.
    ''' </summary>
    Public Sub CreateComment(sender As Object, e As EventArgs)
        Dim Tekst As String = InputBox("Kommentar til " & DatoHelper.Id1toNavn(TagDel(sender, 0)), "Opret kommentar")
        ' Cancel or an empty text creates nothing.
        If Tekst = "" Then Exit Sub
        ' A comment covers one day: Dato and EndDato are both the Tag's date, and Color is left
        ' empty.
        SQL_command("INSERT INTO Ugeplan_Comment (Aplan, Color, CreateId11, Dato, EndDato, Id11, Lnogle, Text) VALUES (@Aplan, '', @Af, @Dato, @Dato, @Id11, @Lnogle, @Tekst)", "Plan_new CreateComment",
            {New SqlParameter("@Aplan", plannr), New SqlParameter("@Af", Logon_user.Id1.ToString), New SqlParameter("@Dato", CInt(TagDel(sender, 1))), New SqlParameter("@Id11", TagDel(sender, 0)),
             New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlParameter("@Tekst", Tekst)}, False)
        OK.PerformClick()
    End Sub

    ''' <summary>
    ''' Tag is the comment's CommentParameter entry; an empty text deletes the comment.
    ''' </summary>
    Public Sub EditComment(sender As Object, e As EventArgs)
        Dim k() As String = sender.Tag
        ' InputBox returns "" for Cancel too, so Cancel also takes the delete branch. Slot 3 is
        ' the current text and slot 4 the comment's Id1.
        Dim Tekst As String = InputBox("Kommentar til " & DatoHelper.Id1toNavn(k(1)) & " (tom sletter)", "Rediger kommentar", k(3))
        Dim p() As SqlParameter = {New SqlParameter("@Id1", CInt(k(4))), New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlParameter("@Tekst", Tekst)}
        ' The same parameters serve both statements. @Tekst is simply unused by the DELETE.
        SQL_command(If(Tekst = "", "DELETE FROM Ugeplan_Comment", "UPDATE Ugeplan_Comment SET Text = @Tekst") & " WHERE Id1 = @Id1 AND Lnogle = @Lnogle", "Plan_new EditComment", p, False)
        OK.PerformClick()
    End Sub

    ''' <summary>
    ''' Tag "recipients Chr(255) subject": one Id1, or Id1s separated by "-".
    ''' </summary>
    Private Sub SendMail(sender As Object, e As EventArgs)
        Dim Tekst As String = InputBox(TagDel(sender, 1, Chr(255)), "Send besked")
        If Tekst = "" Then Exit Sub
        ' "-5-8-12-" sends one mail each to 5, 8 and 12. The Tag's subject is also the prompt, and
        ' an empty text sends nothing.
        For Each Id1 As String In TagDel(sender, 0, Chr(255)).Split("-"c)
            If IsNumeric(Id1) Then SendBesked.SendEmailTilMotagere(Id1, TagDel(sender, 1, Chr(255)), Tekst)
        Next
    End Sub

    ''' <summary>
    ''' Tag "plan|person|date": the person's plan around that week.
    ''' </summary>
    Private Sub ShowPlanForPerson(sender As Object, e As EventArgs)
        Dim f As New ShowPlanForUser
        f.Tag = sender.Tag
        f.Show(Me)
    End Sub

    ''' <summary>
    ''' Tag "plan, date, conflict text, person" (Chr(23) between): the conflict is accepted in
    ''' Ugeplan_Fejl_Accept and no longer reported.
    ''' </summary>
    Private Sub AcceptereKonflikt(sender As Object, e As EventArgs)
        Dim d() As String = sender.Tag.ToString.Split(Chr(23))
        ' The conflict's plan, date and text come from the Tag, @Idag is today through datotodate,
        ' and @Id11 is the logged-on user.
        SQL_command("INSERT INTO Ugeplan_Fejl_Accept (Aplan, Dato, Dato_for_Accept, Fejl, Id11, Lnogle) VALUES (@Aplan, @Dato, @Idag, @Fejl, @Id11, @Lnogle)", "Plan_new AcceptereKonflikt",
            {New SqlParameter("@Aplan", CInt(d(0))), New SqlParameter("@Dato", CInt(d(1))), New SqlParameter("@Idag", DatoHelper.datotodate(Today)), New SqlParameter("@Fejl", d(2)),
             New SqlParameter("@Id11", Logon_user.Id1), New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle)}, False)
        ' The accepted list is read again and the grid re-checked, so the accepted conflict stops
        ' being marked.
        Get_Ugeplan_Fejl_Accept()
        Tjek_DGV_med_traad(-1, -1)
    End Sub

    Private Sub Rette_felt_alle_logShow(sender As Object, e As EventArgs)
        Dim f As New Rette_felt_alle_log
        f.Show(Me)
    End Sub

    ''' <summary>
    ''' "line text|line number|line text" of the line under y in the text of an import cell.
    ''' </summary>
    Private Function GetWordUnderCursorImportFunktion(x As Integer, y As Integer, col As Integer, Tekst As Object) As String
        ' Commas count as line breaks too, so "[1],[2]" gives two lines.
        Dim Linjer() As String = If(Tekst, "").ToString.Replace(vbCr, "").Replace(",", vbLf).Split(vbLf)
        ' Two pixels of top padding are removed, then y is divided by the font height. With height
        ' 15 and y 40, (40-2)\15 = 2, the third line. A point below the last line returns "||",
        ' for which the caller shows nothing.
        Dim Linje As Integer = Math.Max(0, y - 2) \ Math.Max(1, DataGridView1.Font.Height)
        If Linje >= Linjer.Length Then Return "||"
        Return Linjer(Linje).Trim & "|" & Linje & "|" & Linjer(Linje).Trim
    End Function

    ''' <summary>
    ''' Tag "import text|function Nr|date": creates the imported person as hourly paid on the plan.
    ''' </summary>
    Private Sub OpretSomVikar(sender As Object, e As EventArgs)
        ' The static tilknyt_Id1 is reset before the form opens.
        opret_ny_person.tilknyt_Id1 = 0
        Dim f As New opret_ny_person
        f.Tag = sender.Tag
        f.ShowDialog(Me)
        OK.PerformClick()
    End Sub

    ''' <summary>
    ''' Flips the order of the entries in the day cells of Row between text and initials; with
    ''' AlleRaekker every category 2 row is sorted.
    ''' </summary>
    Private Sub SorterFravarCeller(Row As Integer, AlleRaekker As Boolean)
        ' Every call flips the shared sort order between "Text" and "ID". Any other value becomes
        ' "Text".
        If SortI_Fravaer = "Text" Then SortI_Fravaer = "ID" Else SortI_Fravaer = "Text"
        Aendrefelt_gem_ej = True
        For r As Integer = 0 To DataGridView1.Rows.Count - 1
            If r = Row OrElse (AlleRaekker AndAlso DGV1ST(r).Fremmode_kategori = "2") Then
                For i As Integer = 1 To 13 Step 2
                    ' Only the shown day columns are reordered. The flag keeps this from being
                    ' saved or converted, and the raw columns stay as they are.
                    DataGridView1.Rows(r).Cells(i).Value = SorterCelle(If(DataGridView1.Rows(r).Cells(i).Value, "").ToString, SortI_Fravaer, "")
                Next
            End If
        Next
        Aendrefelt_gem_ej = False
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        ' Reloads the grid. Many handlers here click OK to show database changes.
        Plan_udfyld("")
    End Sub

    Private Sub TjekTraad_Click(sender As Object, e As EventArgs) Handles TjekTraad.Click
        Tjek_DGV_med_traad(-1, -1)
    End Sub

    ''' <summary>"Fordel" names what it distributes: all functions, or the current row's.</summary>
    Private Sub Cballe_CheckedChanged(sender As Object, e As EventArgs) Handles Cballe.CheckedChanged, DataGridView1.CellEnter, DataGridView1.CurrentCellChanged
        ' Also bound to CellEnter and CurrentCellChanged, so the button text follows the current
        ' row.
        If Cballe.Checked Then
            Fordelknap.Text = "I alle rum"
        ElseIf DataGridView1.CurrentRow IsNot Nothing Then
            Fordelknap.Text = DataGridView1.CurrentRow.Cells(0).Value
        End If
    End Sub

    ''' <summary>
    ''' A shown day cell edited by hand: its initials become [Id1] in the hidden column, which is
    ''' saved and logged.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        ' Only a shown day column (odd, 1 to 13) reacts, and only while no code here is writing
        ' cells.
        If Aendrefelt_gem_ej OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 1 OrElse e.ColumnIndex > 13 OrElse e.ColumnIndex Mod 2 = 0 Then Exit Sub
        Aendrefelt_gem_ej = True
        ' The typed text becomes "[Id1]" text through bruger2nr, written into the next column
        ' under the flag so this handler is not re-entered.
        DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex + 1).Value = bruger2nr(If(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, "").ToString, e.ColumnIndex)
        Aendrefelt_gem_ej = False
        GemCelle(e.RowIndex, e.ColumnIndex)
        ' Every person now in the cell is logged as "Rettet", not only the ones that changed.
        For Each Id1 As String In All_Users.GetAllId1_fromCell(If(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex + 1).Value, "").ToString)
            Plan_log.Ugeplan_log_Function(Id1, "Rettet", DGV1ST(e.RowIndex).Nr, DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag, plannr, Logon_user.Id1, "", "Ugeplan", "")
        Next
        Tjek_DGV_med_traad(-1, -1)
    End Sub

    ''' <summary>
    ''' Id1_Over is the person on the line under the mouse in a shown day cell, 0 elsewhere.
    ''' </summary>
    Private Sub DataGridView1_CellMouseMove(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseMove
        ' Cleared on every move, so the pointer over an empty line, a raw column or column 0
        ' leaves 0 for the click handler.
        Id1_Over = 0
        If e.RowIndex < 0 OrElse e.ColumnIndex < 1 OrElse e.ColumnIndex > 13 OrElse e.ColumnIndex Mod 2 = 0 Then Exit Sub
        Dim Linjer() As String = If(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, "").ToString.Replace(vbCr, "").Split(vbLf)
        ' e.Y is relative to the cell. With font height 13 and e.Y 30, (30-2)\13 = 2, the third
        ' line.
        Dim l As Integer = Math.Max(0, e.Y - 2) \ Math.Max(1, DataGridView1.Font.Height)
        If l >= Linjer.Length Then Exit Sub
        ' The line's text is turned into "[Id1]" form and the first Id1 is taken. Non-numeric
        ' results leave Id1_Over at 0.
        Dim Id1 As String = All_Users.GetAllId1_fromCell(bruger2nr(Linjer(l), e.ColumnIndex)).FirstOrDefault
        If Id1 IsNot Nothing AndAlso IsNumeric(Id1) Then
            Id1_Over = CInt(Id1)
            Id1_Over_X = e.X
            Id1_Over_Y = e.Y
        End If
    End Sub

    ''' <summary>
    ''' After a load or a check of the grid, works out per day who is not yet placed (Plan_funk) and
    ''' shows it in the day labels and headers.
    ''' </summary>
    Private Sub TimerFordelt_vagter_Tick(sender As Object, e As EventArgs) Handles TimerFordelt_vagter.Tick
        ' Runs once per enabling.
        TimerFordelt_vagter.Enabled = False
        ' The grid and date picker are handed over in copy_dgv and copy_datestart before the two
        ' Plan_funk calls, which run in this order.
        copy_dgv = DataGridView1
        copy_datestart = Datestart
        Plan_funk.Se_efter_Personale_der_ikke_er_fordelt_new()
        Plan_funk.Efter_traad_Personale_fordelt()
    End Sub

    ''' <summary>
    ''' Repaints the plan when today's check-ins (CheckIn in Ugeplan) changed.
    ''' </summary>
    Private Sub TimerCheckIn_Tick(sender As Object, e As EventArgs) Handles TimerCheckIn.Tick
        ' Polls only while CheckBoxFremmodte is checked.
        If Not CheckBoxFremmodte.Checked Then Exit Sub
        Dim ds As DataSet = SQL_conV2("SELECT TOP 1 CheckIn FROM Ugeplan where Dato = @Dato and Lnogle = @Lnogle and Aplan = @Aplan", "Ugeplan", "Plan_new TimerCheckIn",
            {New SqlParameter("@Dato", CInt(datotodate(Today))), New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlParameter("@Aplan", plannr)}, False, False)
        ' Only a changed CheckIn text for today triggers a repaint, not a reload. A missing row
        ' for today does nothing.
        If ds IsNot Nothing AndAlso ds.Tables("Ugeplan").Rows.Count = 1 AndAlso CheckInCodes <> ds.Tables("Ugeplan").Rows(0)("CheckIn").ToString Then
            CheckInCodes = ds.Tables("Ugeplan").Rows(0)("CheckIn").ToString
            DataGridView1.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' The andret values of the week's days, joined by "|", as seen on the last TimerForUpdates
    ''' tick.
    ''' </summary>
    Private SidstAndret As String = ""

    ''' <summary>
    ''' Reads the week again when another user saved in it (the days' andret changed).
    ''' </summary>
    Private Sub TimerForUpdates_Tick(sender As Object, e As EventArgs) Handles TimerForUpdates.Tick
        ' Skipped while a cell is being edited or while I_gang_med_indsættelse is set, so a reload
        ' never replaces the grid under the user.
        If DataGridView1.IsCurrentCellInEditMode OrElse I_gang_med_indsættelse Then Exit Sub
        Dim ds As DataSet = SQL_conV2("SELECT andret FROM Ugeplan where Dato >= @Fra and Dato <= @Til and Lnogle = @Lnogle and Aplan = @Aplan order by Dato", "Ugeplan", "Plan_new TimerForUpdates",
            {New SqlParameter("@Fra", Ugedato), New SqlParameter("@Til", Ugedato2), New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlParameter("@Aplan", plannr)}, False, False)
        If ds Is Nothing Then Exit Sub
        ' For three days this becomes "a|b|c". Any changed, added or missing day makes the text
        ' differ.
        Dim Nu As String = String.Join("|", ds.Tables("Ugeplan").Rows.Cast(Of DataRow).Select(Function(r) r("andret").ToString))
        ' The first tick only records. Saves from this form also change andret, so the tick after
        ' them reloads the week too.
        If SidstAndret <> "" AndAlso Nu <> SidstAndret Then RefreshPlan()
        SidstAndret = Nu
    End Sub

    ''' <summary>
    ''' Marks the day cells whose shown text holds the search text.
    ''' </summary>
    Private Sub Sog_TextChanged(sender As Object, e As EventArgs) Handles Sog.TextChanged
        For Each r As DataGridViewRow In DataGridView1.Rows
            For c As Integer = 1 To Math.Min(13, DataGridView1.Columns.Count - 1) Step 2
                ' The match is case-insensitive on trimmed text. An empty search clears all marks.
                Dim Fundet As Boolean = Sog.Text.Trim <> "" AndAlso If(r.Cells(c).Value, "").ToString.ToUpper.Contains(Sog.Text.Trim.ToUpper)
                ' Color.Empty hands the cell back to the grid's default colour. Without an
                ' ErrorColorSearch set, the mark is yellow.
                r.Cells(c).Style.BackColor = If(Fundet, If(ErrorColorSearch = Color.Empty, Color.Yellow, ErrorColorSearch), Color.Empty)
            Next
        Next
    End Sub

    Private Sub PrintDenneUgeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintDenneUgeToolStripMenuItem.Click
        PrintDenneUgeTESTToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub SletAlleFelterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SletAlleFelterToolStripMenuItem.Click
        If MsgBox("Vil du slette hele ugens plan?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' True deletes the whole week. The grid is reloaded before the week's HTML is written
            ' again.
            DeletePlan(True)
            OK.PerformClick()
            PlanerHtml_new.SkrivUgeHtml_New(Nothing, False)
        End If
    End Sub

    Private Sub SletAccepteredeKonflikterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SletAccepteredeKonflikterToolStripMenuItem.Click
        If MsgBox("Vil du slette ugens accepterede konflikter?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
        ' Deletes only the accepted conflicts in Ugedato to Ugedato2 for this plan, then re-reads
        ' the list and re-checks the grid.
        SQL_command("DELETE FROM Ugeplan_Fejl_Accept WHERE Lnogle = @Lnogle AND Aplan = @Aplan AND Dato >= @Fra AND Dato <= @Til", "Plan_new SletAccepteredeKonflikter",
            {New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlParameter("@Aplan", plannr), New SqlParameter("@Fra", Ugedato), New SqlParameter("@Til", Ugedato2)}, False)
        Get_Ugeplan_Fejl_Accept()
        Tjek_DGV_med_traad(-1, -1)
    End Sub

    Private Sub SeTidligerePlanerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SeTidligerePlanerToolStripMenuItem.Click
        ' The backup form reads the plan name from Login_Offline.Planbackup. The shared instance
        ' is closed and shown again so it opens with that name.
        Login_Offline.Planbackup = Plannavn
        Planreadbackup.Close()
        Planreadbackup.Show()
    End Sub

    Private Sub VerifyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VerifyToolStripMenuItem.Click
        Dim f As New VeryfiDataFromLoen
        f.Show(Me)
    End Sub

    Private Sub CheckPersonaleIndToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckPersonaleIndToolStripMenuItem.Click
        Dim f As New CheckIn
        ' Setting Owner keeps the check-in window above this form.
        f.Owner = Me
        f.Show()
    End Sub

    ''' <summary>
    ''' Stores a saldo PDF on the plan (MTT_Saldo, MTT_Saldo2, Afsp_Saldo or NormSaldo), which the
    ''' "Se ..." items show.
    ''' </summary>
    Private Sub IndsaetSaldoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IndsætNyFeriesaldoToolStripMenuItem.Click, IndsætNyFerieSaldo2ToolStripMenuItem.Click, IndsætNyAfspSaldoToolStripMenuItem.Click, IndsætNyNormTimeSaldoToolStripMenuItem.Click
        ' The database field comes from which menu item was clicked, and the norm-hours item falls
        ' to "NormSaldo". Only these four literals reach the SQL text.
        Dim Felt As String = "NormSaldo"
        If sender Is IndsætNyFeriesaldoToolStripMenuItem Then Felt = "MTT_Saldo"
        If sender Is IndsætNyFerieSaldo2ToolStripMenuItem Then Felt = "MTT_Saldo2"
        If sender Is IndsætNyAfspSaldoToolStripMenuItem Then Felt = "Afsp_Saldo"
        Using d As New OpenFileDialog With {.Filter = "PDF Files|*.pdf"}
            If d.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            ' The whole PDF file is stored as bytes in the plan row. Cancelling the dialog stores
            ' nothing.
            SQL_command("UPDATE [plan] SET " & Felt & " = @Data WHERE Lnogle = @Lnogle AND id = @id", "Plan_new IndsaetSaldo",
                {New SqlParameter("@Data", IO.File.ReadAllBytes(d.FileName)), New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@id", plannr)}, False)
        End Using
    End Sub
End Class
