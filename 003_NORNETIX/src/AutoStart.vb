Partial Public Class AutoStart
    Inherits System.Windows.Forms.Form

#Region "Variable"
    Private _plannr As Integer
    Public currentStaff As List(Of SchedulerModuleV2.EmployeeInfo)
    Private _schedulingStartDate As DateTime
    Private _schedulingEndDate As DateTime

    Private _lockedWeeksBitmap As Long

    Private WithEvents _lockWeekContextMenu As New ContextMenuStrip
    Private _planIsDirty As Boolean
    Private rnd As New Random()

    ' Pill controls that StyleControls puts in place of the designer's buttons and sliders
    Private _pillSavedSchedules As PillButton
    Private _topPillButtons As Dictionary(Of Button, PillButton)
    Private _pillDato As PillDateNavigator
    Private _pillZoom As PillSlider
    Private _pillHolidayPeriod As PillButton

#End Region

    Public Property Plannr As Integer
        Get
            Return _plannr
        End Get
        Set(value As Integer)
            _plannr = value
            ' Setting the property also pushes the plan number into both scheduler modules.
            ' Assigning _plannr directly would leave them out of sync.
            SchedulerModuleV2.Plannr = value
            AutoroasterV2.Plannr = value
        End Set
    End Property


    ''' <summary>
    ''' Aktiverer anonymisering af navne
    ''' </summary>
    Public Shared ANONYMIZE_NAMES As Boolean

    Private Shared ReadOnly DanskeFornavne() As String

    Private Shared ReadOnly DanskeEfternavne() As String

    Private Shared _anonymMap As Dictionary(Of String, String)

    Public Shared Function AnonymiserNavn(rigtNavn As String) As String
        ' Hvis anonymisering er slået fra, returnér det rigtige navn
        If Not ANONYMIZE_NAMES Then
            ' When anonymisation is off the input comes back unchanged, including Nothing.
            Return rigtNavn
        End If

        If String.IsNullOrWhiteSpace(rigtNavn) Then
            ' Blank names are not stored in the map, so they do not use up an index.
            Return "Ukendt"
        End If

        ' Check om vi allerede har anonymiseret dette navn
        If _anonymMap.ContainsKey(rigtNavn) Then
            Return _anonymMap(rigtNavn)
        End If

        ' Generer nyt unikt anonym navn
        Dim index As Integer = _anonymMap.Count
        ' Fordel fornavne og efternavne forskudt så forskellige kombinationer skabes
        Dim fornavnIndex = index Mod DanskeFornavne.Length
        ' The surname index moves forward by one extra step each time the first names wrap around.
        ' With 10 first names and 7 surnames, index 12 gives first name 2 and surname (1 + 12) Mod
        ' 7 = 6, so later passes pair first names with different surnames.
        Dim efternavnIndex = (index \ DanskeFornavne.Length + index) Mod DanskeEfternavne.Length

        Dim anonymtNavn = DanskeFornavne(fornavnIndex) & " " & DanskeEfternavne(efternavnIndex)
        _anonymMap(rigtNavn) = anonymtNavn
        Return anonymtNavn
    End Function


    ''' <summary>
    ''' Filtrerer specs baseret på valgt profil i ComboBox
    ''' </summary>
    Private Sub FilterSpecsByProfil()
        Try
            ' With nothing selected, specs keeps its current contents.
            If ComboBox_Profil.SelectedItem Is Nothing Then Exit Sub

            ' Brug bare valgt item (profil)
            If TypeOf ComboBox_Profil.SelectedItem Is SchedulerModuleV2.VagtProfil Then
                Dim profil As SchedulerModuleV2.VagtProfil = DirectCast(ComboBox_Profil.SelectedItem, SchedulerModuleV2.VagtProfil)

                ' Filtrer specs til kun dem i profilen
                Dim filtretListe As New List(Of SchedulerModuleV2.FunctionSpec)(SchedulerModuleV2.specs)
                ' Specs is filtered in place from a copy of itself. Filtering again can only
                ' narrow the list, so switching to another profile does not bring back specs the
                ' earlier profile removed. Specs with an empty ID are always dropped.
                SchedulerModuleV2.specs.Clear()

                For Each spec In filtretListe
                    If Not String.IsNullOrEmpty(spec.ID) AndAlso profil.VagtIDs.Contains(spec.ID) Then
                        SchedulerModuleV2.specs.Add(spec)
                    End If
                Next

                Console.WriteLine($"[PROFIL] Bruger profil '{profil.Name}' med {SchedulerModuleV2.specs.Count} vagter")
            End If
        Catch ex As Exception
            Console.WriteLine($"Fejl ved filtrering af specs: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Filtrerer specs baseret på valgt profilnavn i ComboBox (V2)
    ''' </summary>
    Private Sub FilterSpecsByProfilV2()
        Try
            If ComboBox_Profil.SelectedItem Is Nothing Then Exit Sub

            Dim valgtProfilNavn As String = ComboBox_Profil.SelectedItem.ToString()
            ' The match is by the selected item's ToString text, and the first profile with that
            ' name is used. If no name matches, specs is left untouched.
            Dim profil = SchedulerModuleV2.vagtProfiler.FirstOrDefault(Function(p) p.Name = valgtProfilNavn)

            If profil IsNot Nothing Then
                ' Filtrér specs til kun dem i profilen
                Dim filtretListe As New List(Of SchedulerModuleV2.FunctionSpec)(SchedulerModuleV2.specs)
                SchedulerModuleV2.specs.Clear()

                For Each spec In filtretListe
                    If Not String.IsNullOrEmpty(spec.ID) AndAlso profil.VagtIDs.Contains(spec.ID) Then
                        SchedulerModuleV2.specs.Add(spec)
                    End If
                Next

                Console.WriteLine($"[V2 PROFIL] Bruger profil '{profil.Name}' med {SchedulerModuleV2.specs.Count} vagter")
            Else
                Console.WriteLine($"[V2 PROFIL] Kunne ikke finde profil '{valgtProfilNavn}'")
            End If

        Catch ex As Exception
            Console.WriteLine($"[V2] Fejl ved filtrering af specs: {ex.Message}")
        End Try
    End Sub


#Region "Weeks / Saved schedules"

    Private Sub ButtonSavedSchedules_Click(sender As Object, e As EventArgs) Handles ButtonSavedSchedules.Click
        ' Hent valgt profil fra ComboBox
        Dim valgtProfil As String = ""
        If ComboBox_Profil.SelectedItem IsNot Nothing Then
            valgtProfil = ComboBox_Profil.SelectedItem.ToString()
        End If

        ' Hent startdato som nummerisk værdi
        Dim startdato As Integer = CInt(DateTimePicker1.Value.ToString("yyyyMMdd"))

        Using manager As New SavedSchedulesManager(currentStaff, CStr(Plannr), startdato, CInt(Weeks.Value), valgtProfil, _lockedWeeksBitmap)
            manager.ShowDialog(Me)
            ' Nulstil dirty flag hvis der blev gemt
            If manager.DidSave Then _planIsDirty = False
            If manager.DialogResult = DialogResult.OK AndAlso manager.LoadedStaff IsNot Nothing Then
                currentStaff = manager.LoadedStaff
                ' Restore locked weeks from saved schedule
                _lockedWeeksBitmap = manager.LoadedLockedWeeksBitmap

                ' Opdater datepicker med loadet startdato (YYYYMMDD som Integer)
                Try
                    Dim år As Integer = manager.LoadedFromDate \ 10000
                    Dim måned As Integer = (manager.LoadedFromDate Mod 10000) \ 100
                    Dim dag As Integer = manager.LoadedFromDate Mod 100
                    ' If the stored number does not form a valid date, the picker keeps its
                    ' previous value.
                    DateTimePicker1.Value = New DateTime(år, måned, dag)
                Catch
                End Try

                ' NumericUpDown throws if the loaded week count is outside its Minimum/Maximum.
                Weeks.Value = manager.LoadedWeeks

                ' Anvend profil-baseret filtrering på specs for loadet plan
                FilterSpecsByProfilV2()

                ' Loadet schedule gemmer ikke kompetence-perioder. Genparse dem her
                ' fra hver medarbejders nuværende Kompetence-felt.
                For Each emp In currentStaff
                    Try
                        Dim tmp As New SingleUser()
                        All_Users.GetSingelUserFromId1(tmp, emp.ID)
                        ' An empty Kompetence field keeps the employee's existing periods. The
                        ' per-employee Try lets one failed lookup skip only that employee.
                        If Not String.IsNullOrWhiteSpace(tmp.Kompetence) Then
                            emp.CompetencyPeriods = SchedulerModuleV2.ParseCompetencyPeriods(tmp.Kompetence, CStr(Plannr))
                        End If
                    Catch ex2 As Exception
                        Console.WriteLine($"[LOAD] Kunne ikke hente kompetence for {emp.ID}: {ex2.Message}")
                    End Try
                Next

                ' Sæt SchedulingFromDate til loadet start dato (YYYYMMDD som Integer)
                SchedulerModuleV2.SchedulingFromDate = manager.LoadedFromDate

                ' Load UgeplanKoder for vagt-status resolution (idempotent)
                If SchedulerModuleV2.UgeplanKoderData.Count = 0 Then
                    Dim configInstance As New opsatning()
                    configInstance.Plannr = Plannr
                    configInstance.LoadUgeplanKoder()
                    configInstance.Dispose()
                    Console.WriteLine($"[LOAD] UgeplanKoderData indlæst: {SchedulerModuleV2.UgeplanKoderData.Count} vagtkoder")
                End If

                ' The grid is filled only after the profile filter and the code load above have
                ' run.
                PopulateDGVFromSavedStaff(currentStaff, manager.LoadedWeeks, manager.LoadedFromDate)
                UpdateLockedWeekHeaders()

                ' Anvend Custom Sort hvis checkbox er valgt
                If CheckBoxCustomSort.Checked Then
                    Try
                        Dim dsTemp As DataSet = CType(connect_db.SQL_con("SELECT OversigtSort FROM [Plan] WHERE id = " & CStr(Plannr),
                                                      "Plan",
                                                      "Load: Henter OversigtSort",
                                                      Nothing,  ' Ingen params
                                                      False,    ' visError = False
                                                      True,     ' Commit = True
                                                      "",
                                                      ""), DataSet)

                        Dim sortXml As String = ""
                        ' If any part of the chain is Nothing, the comparison yields Nothing,
                        ' which If treats as false, so sortXml stays empty.
                        If dsTemp?.Tables("Plan")?.Rows?.Count > 0 Then
                            sortXml = dsTemp.Tables("Plan").Rows(0)("OversigtSort").ToString()
                        End If

                        If Not String.IsNullOrWhiteSpace(sortXml) Then
                            AutoroasterV2.ApplyCustomSort(sortXml, Nothing)
                        End If
                    Catch ex As Exception
                        Console.WriteLine($"[LOAD] Kunne ikke anvende custom sort: {ex.Message}")
                    End Try
                Else
                    ' Standard sortering efter brugerId (HeaderCell.Value)
                    Dim sortedRows = DGV.Rows.Cast(Of DataGridViewRow)().OrderBy(Function(r) If(r.HeaderCell.Value IsNot Nothing, r.HeaderCell.Value.ToString(), "")).ToList()
                    ' ToList above takes a snapshot of the rows first. Without it, clearing the
                    ' grid would also empty the sequence being iterated.
                    DGV.Rows.Clear()
                    For Each row In sortedRows
                        Dim newIndex = DGV.Rows.Add(row.Clone())
                        ' Kopier celleværdier fra den oprindelige række (da Clone() kan fjerne værdierne)
                        For i = 0 To row.Cells.Count - 1
                            DGV.Rows(newIndex).Cells(i).Value = row.Cells(i).Value
                            ' Only the back and fore colours are carried over. Any other cell
                            ' style settings are lost by the re-add.
                            DGV.Rows(newIndex).Cells(i).Style.BackColor = row.Cells(i).Style.BackColor
                            DGV.Rows(newIndex).Cells(i).Style.ForeColor = row.Cells(i).Style.ForeColor
                        Next
                        ' Kopier header cell value og farve
                        DGV.Rows(newIndex).HeaderCell.Value = row.HeaderCell.Value
                        DGV.Rows(newIndex).HeaderCell.Style.BackColor = row.HeaderCell.Style.BackColor
                        ' Kopier rowtag
                        DGV.Rows(newIndex).Tag = row.Tag
                    Next
                End If

                ' Load Foresporgsler
                LoadForesporgsler()

                ' Load kommentarer
                LoadComments()

                ' Juster rækkehøjder til kommentarer
                AdjustRowHeightsForComments()

                DGV.Invalidate()
                AutoStart_Resize()

                ' Sæt scheduling dates for nødvendig beregning (konverter Integer til Date)
                Dim startÅr As Integer = manager.LoadedFromDate \ 10000
                Dim startMåned As Integer = (manager.LoadedFromDate Mod 10000) \ 100
                Dim startDag As Integer = manager.LoadedFromDate Mod 100
                ' The loaded date must form a valid date here, because this conversion has no Try.
                ' The dates must be set before StartNormCalculation runs.
                _schedulingStartDate = New DateTime(startÅr, startMåned, startDag)
                ' The end date is inclusive: 4 weeks gives start + 27 days, which is the 28th day.
                _schedulingEndDate = _schedulingStartDate.AddDays((manager.LoadedWeeks * 7) - 1)
                Console.WriteLine($"[LOAD] Norm-beregning: {_schedulingStartDate:yyyy-MM-dd} til {_schedulingEndDate:yyyy-MM-dd}")

                ' Start automatisk normberegning
                StartNormCalculation()

                ' Reset dirty flag efter load
                _planIsDirty = False
            End If
        End Using
    End Sub

#End Region

#Region "Shifts and holiday periods"

    ''' <summary>Loads the plan's shifts (Plan_Autoroaster_Vagter) into SchedulerModuleV2.specs.</summary>
    Private Sub LoadVagterFromDatabase()
        SchedulerModuleV2.specs = opsatning.ReadVagterFromDatabase(Plannr)
    End Sub

    ''' <summary>
    ''' Loads the plan's active holiday periods, each with the blocking rules it suspends, into
    ''' SchedulerModuleV3.HolidayPeriods, which the scheduler shares with V2.
    ''' </summary>
    Private Sub LoadHolidayPeriods()
        SchedulerModuleV3.HolidayPeriods.Clear()
        Try
            Dim parms() As SqlClient.SqlParameter = {New SqlClient.SqlParameter("@lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@plannr", Plannr)}
            Dim ds = SQL_conV2("SELECT PeriodID, Navn, FromDate, ToDate FROM Plan_Autoroaster_HolidayPeriods WHERE Lnogle = @lnogle AND Plannr = @plannr AND Enabled = 1 ORDER BY FromDate",
                               "Periods", "Henter ferieperioder", parms, False, True, "", "")
            If ds IsNot Nothing Then
                For Each row As DataRow In ds.Tables("Periods").Rows
                    Dim hp As New HolidayPeriodInfo With {.PeriodID = CInt(row("PeriodID")), .Navn = row("Navn").ToString(),
                        .FromDate = CDate(row("FromDate")), .ToDate = CDate(row("ToDate")), .Enabled = True}
                    Dim cparms() As SqlClient.SqlParameter = {New SqlClient.SqlParameter("@periodID", hp.PeriodID)}
                    Dim dsC = SQL_conV2("SELECT ConfigID FROM Plan_Autoroaster_HolidayPeriodConfigs WHERE PeriodID = @periodID",
                                        "Configs", "Henter ferieperiodens regler", cparms, False, True, "", "")
                    If dsC IsNot Nothing Then
                        For Each c As DataRow In dsC.Tables("Configs").Rows
                            hp.SuspendedConfigIDs.Add(CInt(c("ConfigID")))
                        Next
                    End If
                    SchedulerModuleV3.HolidayPeriods.Add(hp)
                Next
            End If
        Catch ex As Exception
            Console.WriteLine($"[FERIE] Fejl ved indlæsning af ferieperioder: {ex.Message}")
        End Try
        UpdateHolidayPill()
    End Sub

    ''' <summary>Opens the holiday period editor for this plan and reloads the periods after it closes.</summary>
    Private Sub ShowHolidayPeriodDialog(sender As Object, e As EventArgs) Handles ButtonHolidayPeriod.Click
        Using dlg As New HolidayPeriodDialog With {.Plannr = Plannr}
            dlg.ShowDialog(Me)
        End Using
        LoadHolidayPeriods()
    End Sub

    ''' <summary>
    ''' Names on the holiday pill the first active period that overlaps the weeks shown from
    ''' DateTimePicker1, or shows "Ferie..." when none does.
    ''' </summary>
    Private Sub UpdateHolidayPill()
        If _pillHolidayPeriod Is Nothing Then Return
        Dim fra As Date = DateTimePicker1.Value.Date
        Dim til As Date = fra.AddDays(CInt(Weeks.Value) * 7 - 1)
        Dim hp = SchedulerModuleV3.HolidayPeriods.FirstOrDefault(Function(p) p.FromDate <= til AndAlso p.ToDate >= fra)
        _pillHolidayPeriod.Text = If(hp Is Nothing, "Ferie...", "Ferie: " & hp.Navn)
    End Sub

#End Region

#Region "Creating a plan"

    ''' <summary>"Generere": the plan made by the V2 scheduler (AutoroasterV2), which fills DGV itself.</summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim startDate As Integer = ForberedPlan()
        AutoroasterV2.Empl(Medarbejdertabel(), CInt(Weeks.Value), startDate, AutoroasterV2.StaffSortOrder.ArrayOrder, TryCast(ComboBox_Profil.SelectedItem, SchedulerModuleV2.VagtProfil), OversigtSort(), CheckBoxCustomSort.Checked)
        VisNyPlan()
    End Sub

    ''' <summary>"Opret plan": the plan made by the V3 scheduler from the shifts of the chosen profile.</summary>
    Private Sub ButtonV3_Click(sender As Object, e As EventArgs) Handles ButtonV3.Click
        Dim startDate As Integer = ForberedPlan()
        FilterSpecsByProfil()
        SchedulerModuleV2.LoadPatternRulesFromDatabase(Plannr)
        SchedulerModuleV3.FairnessHistoryWeeks = CInt(NumericUpDown_FairnessHistoryWeeks.Value)
        SchedulerModuleV3.WeekendBlockBeforeAfter = SchedulerModuleV2.CurrentSettings.WeekendBlockBeforeAfter
        SchedulerModuleV3.FreeFromHeavyShift = SchedulerModuleV2.CurrentSettings.FreeFromHeavyShift
        SchedulerModuleV3.LockedWeeksBitmap = _lockedWeeksBitmap
        ShowProgress(100, "Opretter plan...")
        Dim res = SchedulerModuleV3.ScheduleAllV3(Medarbejdertabel(), CInt(Weeks.Value), startDate, TryCast(ComboBox_Profil.SelectedItem, SchedulerModuleV2.VagtProfil), OversigtSort())
        HideProgress()
        If Not res.Success Then
            MessageBox.Show(res.ErrorMessage, "Opret plan", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        VisNyPlan()
    End Sub

    ''' <summary>
    ''' Empties the grids and gives them a column a day from the start in DateTimePicker1 over
    ''' Weeks, with the plan's shifts read afresh. Returns the start as yyyyMMdd.
    ''' </summary>
    Private Function ForberedPlan() As Integer
        Dim startDate As Integer = CInt(DateTimePicker1.Value.ToString("yyyyMMdd"))
        ResetDragDropState()
        LoadVagterFromDatabase()
        If SchedulerModuleV2.UgeplanKoderData.Count = 0 Then
            Using configInstance As New opsatning() With {.Plannr = Plannr}
                configInstance.LoadUgeplanKoder()
            End Using
        End If
        PopulateDGVFromSavedStaff(New List(Of SchedulerModuleV2.EmployeeInfo), CInt(Weeks.Value), startDate)
        Return startDate
    End Function

    ''' <summary>
    ''' The plan's active staff as the schedulers read them, a row each and a blank row last: 0
    ''' Id1, 1 hours a week, 2 the plan's periods of Plan_Ansat as "from-to,hours;" (rate times
    ''' 37, 0 when paid by the hour), 3 name, 4 Kompetence, 5 "I" for staff imported to the plan.
    ''' </summary>
    Private Function Medarbejdertabel() As String(,)
        Dim ds As DataSet = SQL_conV2("SELECT UserId FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = FatherId where Lnogle = @Lnogle and ID <> '' and Plan_Ansat like @PlanAnsat and Aktive = 1 order by id", "Employees", "AutoStart Medarbejdertabel",
                                      {New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@PlanAnsat", "%," & Plannr & "|%")})
        Dim tabel(If(ds Is Nothing, 0, ds.Tables("Employees").Rows.Count), 5) As String
        If ds Is Nothing Then Return tabel
        Dim n As Integer = 0
        For Each row As DataRow In ds.Tables("Employees").Rows
            Dim user As New SingleUser()
            All_Users.GetSingelUserFromId1(user, row("UserId"))
            If Plan_funk.Ansat_I_Fremtid(CStr(Plannr), user.PlanAnsat, "", 0) <> "Ja" Then Continue For
            Dim timer As Decimal = 0D
            For Each p In user.PlanAnsat.Split(","c).Select(Function(x) x.Split("|"c)).Where(Function(x) x.Length > 5 AndAlso x(0) = CStr(Plannr))
                timer = If(p(3) = "1", 0D, CDec(Val(p(5).Replace(",", "."))) * 37D)
                tabel(n, 2) &= p(1) & "-" & p(2) & "," & timer.ToString(Globalization.CultureInfo.InvariantCulture) & ";"
                If p.Length > 9 AndAlso p(9) = "I" Then tabel(n, 5) = "I"
            Next
            tabel(n, 0) = CStr(user.Id1) : tabel(n, 1) = CStr(CInt(timer)) : tabel(n, 3) = user.Navn : tabel(n, 4) = user.Kompetence
            n += 1
        Next
        Return tabel
    End Function

    ''' <summary>The plan's own row order (OversigtSort of [Plan]) when "Brug plan sortering" is checked.</summary>
    Private Function OversigtSort() As String
        If Not CheckBoxCustomSort.Checked Then Return ""
        Dim ds As DataSet = SQL_conV2("SELECT OversigtSort FROM [Plan] WHERE id = @id", "Plan", "AutoStart OversigtSort", {New SqlClient.SqlParameter("@id", Plannr)})
        If ds Is Nothing OrElse ds.Tables("Plan").Rows.Count = 0 Then Return ""
        Return ds.Tables("Plan").Rows(0)("OversigtSort").ToString()
    End Function

    ''' <summary>After a run: locks, tooltips, extra rows and norms of the new plan, which is neither saved nor transferred.</summary>
    Private Sub VisNyPlan()
        _schedulingStartDate = _dgvStartDate
        _schedulingEndDate = _dgvStartDate.AddDays(CInt(Weeks.Value) * 7 - 1)
        UpdateLockedWeekHeaders()
        ApplyScheduleTooltips()
        LoadForesporgsler()
        LoadComments()
        AdjustRowHeightsForComments()
        AutoStart_Resize()
        StartNormCalculation()
        _planIsDirty = True
    End Sub

#End Region

#Region "Toolbar and grid sync"

    ''' <summary>Opens the autoroster settings for this plan, then reloads shifts and profiles.</summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Using settings As New opsatning() With {.Plannr = Plannr}
            settings.ShowDialog(Me)
        End Using
        LoadVagterFromDatabase()
        LoadProfiler()
    End Sub

    Private Sub ButtonPrint_Click(sender As Object, e As EventArgs) Handles ButtonPrint.Click
        PrintAutoRoster.PrintBothGrids(DGV, DGVOptal)
    End Sub

    ''' <summary>
    ''' DGV and the needs grid DGVOptal below it share their day columns, so scrolling, column
    ''' widths and row header widths follow each other.
    ''' </summary>
    Private Sub DGV_Scroll(sender As Object, e As ScrollEventArgs) Handles DGV.Scroll, DGVOptal.Scroll
        If e.ScrollOrientation <> ScrollOrientation.HorizontalScroll Then Return
        Dim other As DataGridView = If(sender Is DGV, DGVOptal, DGV)
        other.HorizontalScrollingOffset = DirectCast(sender, DataGridView).HorizontalScrollingOffset
    End Sub

    Private Sub DGV_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles DGV.ColumnWidthChanged, DGVOptal.ColumnWidthChanged
        Dim other As DataGridView = If(sender Is DGV, DGVOptal, DGV)
        If e.Column.Index < other.Columns.Count AndAlso other.Columns(e.Column.Index).Width <> e.Column.Width Then
            other.Columns(e.Column.Index).Width = e.Column.Width
        End If
    End Sub

    Private Sub DGV_RowHeadersWidthChanged(sender As Object, e As EventArgs) Handles DGV.RowHeadersWidthChanged, DGVOptal.RowHeadersWidthChanged
        Dim other As DataGridView = If(sender Is DGV, DGVOptal, DGV)
        If other.RowHeadersWidth <> DirectCast(sender, DataGridView).RowHeadersWidth Then
            other.RowHeadersWidth = DirectCast(sender, DataGridView).RowHeadersWidth
        End If
    End Sub

#End Region

End Class
