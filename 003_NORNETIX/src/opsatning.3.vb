Imports NORNETIX.SchedulerModuleV2

Partial Public Class opsatning
    Inherits System.Windows.Forms.Form


    Public Sub LoadUgeplanKoder()
        Try
            Dim currentDateStr As String = DateTime.Today.ToString("yyyyMMdd")
            ' Keeps codes with no DateTo or one on or after today, compared as yyyyMMdd. Quotes in
            ' Lokalnogle are doubled before being put in the SQL text.
            Dim ds As Object = connect_db.SQL_con("SELECT * FROM Ugeplan_Koder WHERE Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and Aplan = " & Plannr & " AND (DateTo IS NULL OR DateTo = '' OR DateTo >= " & currentDateStr & ") ORDER BY KoderNavn", "UgeplanKoder", "Henter Ugeplan koder", Nothing, False, True, "", "")

            ' The dictionaries and combo sources are replaced only when rows come back. On no rows
            ' or an error, the earlier data stays in place.
            If ds IsNot Nothing AndAlso ds.Tables("UgeplanKoder").Rows.Count > 0 Then
                ' Rens alle dictionaries før indlæsning
                UgeplanKoderData.Clear()
                UgeplanKoderNavne.Clear()
                UgeplanKoderOrder.Clear()

                ' Byg dictionaries
                For Each row As DataRow In ds.Tables("UgeplanKoder").Rows
                    Dim id1 As String = row("Id1").ToString()
                    Dim koder As String = If(row("Koder") IsNot DBNull.Value, row("Koder").ToString(), "")
                    Dim kodenavn As String = If(row("KoderNavn") IsNot DBNull.Value, row("KoderNavn").ToString(), "")
                    ' 999999 stands for no order when the column is missing or null.
                    Dim vagtOrder As Integer = 999999 ' Default for NULL
                    If ds.Tables("UgeplanKoder").Columns.Contains("OrderVagtkoder") AndAlso Not IsDBNull(row("OrderVagtkoder")) Then
                        vagtOrder = CInt(row("OrderVagtkoder"))
                    End If
                    ' If Id1 repeats, the last row read wins in all three dictionaries.
                    UgeplanKoderData(id1) = koder
                    UgeplanKoderNavne(id1) = kodenavn
                    UgeplanKoderOrder(id1) = vagtOrder
                Next
                Console.WriteLine($"[INFO] Indlæst {UgeplanKoderData.Count} vagtkoder til dictionary")
                ' Kopier tabellen til en ny DataTable så vi kan tilføje et "ingen kode" række
                Dim dt As DataTable = ds.Tables("UgeplanKoder").Copy()

                ' Tilføj en tom række øverst med "(Ingen kode)"
                Dim emptyRow As DataRow = dt.NewRow()
                emptyRow("Id1") = 0  ' Sæt ID til 0 for at indikere "ingen kode"
                emptyRow("KoderNavn") = "(Ingen kode)"  ' Sæt navnet på den tomme række
                If dt.Columns.Contains("Koder") Then emptyRow("Koder") = ""
                ' Inserted at index 0 so that SelectedIndex = 0 selects the no-code row.
                dt.Rows.InsertAt(emptyRow, 0)  ' Indsæt den tomme række øverst

                ' Sæt ComboBox op til visning og værdi
                ComboBox_UgeplanKode.DisplayMember = "KoderNavn"
                ' DisplayMember and ValueMember are set before DataSource, so the binding uses
                ' them from the start.
                ComboBox_UgeplanKode.ValueMember = "Id1"
                ComboBox_UgeplanKode.DataSource = dt
                ComboBox_UgeplanKode.SelectedIndex = 0  ' Vælg den tomme værdi som default

                ' Sæt også de 7 dags-kode ComboBoxe
                Dim dagKodeComboBoxes As ComboBox() = {
                    ComboBox_UgeplanKode_Man, ComboBox_UgeplanKode_Tir, ComboBox_UgeplanKode_Ons,
                    ComboBox_UgeplanKode_Tor, ComboBox_UgeplanKode_Fre, ComboBox_UgeplanKode_Lor,
                    ComboBox_UgeplanKode_Son
                }

                For Each cb As ComboBox In dagKodeComboBoxes
                    cb.DisplayMember = "KoderNavn"
                    cb.ValueMember = "Id1"
                    ' Each day combo gets its own copy of the table. Combos bound to one shared
                    ' DataTable share a CurrencyManager through the form's BindingContext, so
                    ' choosing a code in one day would move all seven.
                    cb.DataSource = dt.Copy()  ' Brug kopi så hver ComboBox har sin egen data
                    cb.SelectedIndex = 0  ' Vælg den tomme værdi som default
                Next

                Console.WriteLine($"Indlæst {ds.Tables("UgeplanKoder").Rows.Count} Ugeplan koder")
            Else
                Console.WriteLine("Ingen Ugeplan koder fundet")
            End If
        Catch ex As Exception
            Console.WriteLine($"Fejl ved indlæsning af Ugeplan koder: {ex.Message}")
        End Try
    End Sub

    Private Sub UpdateUgeplanKodeVisibility()
        ' Toggle visibility between single and individual day codes
        If CheckBox_SammeKodeAlleDage.Checked Then
            ' Vis den fælles ComboBox og label, skjul panel med individuelle koder
            Label_UgeplanKode.Visible = True
            ComboBox_UgeplanKode.Visible = True
            Panel_UgeplanKoder.Visible = False
        Else
            ' Skjul den fælles ComboBox og label, vis panel med individuelle koder
            Label_UgeplanKode.Visible = False
            ComboBox_UgeplanKode.Visible = False
            Panel_UgeplanKoder.Visible = True
        End If
    End Sub

    Private Sub CheckBox_SammeKodeAlleDage_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_SammeKodeAlleDage.CheckedChanged
        If _suppressEvents Then Return

        ' Når "Brug samme kode for alle dage" deaktiveres (bliver unchecked)
        If Not CheckBox_SammeKodeAlleDage.Checked Then
            ' Kopier koden fra den fælles ComboBox til alle individuelle ComboBoxe
            Dim fællesKodeValue As String = ""
            ' The "(Ingen kode)" row has Id1 = 0, so choosing it gives "0", not an empty string.
            ' The SelectedIndex = 0 branch runs only when SelectedValue is Nothing.
            If ComboBox_UgeplanKode.SelectedValue IsNot Nothing Then
                fællesKodeValue = ComboBox_UgeplanKode.SelectedValue.ToString()
            End If

            ' Sæt alle individuelle ComboBoxe til den fælles værdi (kun én gang pr ComboBox)
            Dim dagKodeComboBoxes As ComboBox() = {
                ComboBox_UgeplanKode_Man, ComboBox_UgeplanKode_Tir, ComboBox_UgeplanKode_Ons,
                ComboBox_UgeplanKode_Tor, ComboBox_UgeplanKode_Fre, ComboBox_UgeplanKode_Lor,
                ComboBox_UgeplanKode_Son
            }

            ' Undertryk events så vi kun får én change event per ComboBox
            _suppressEvents = True
            ' Flag set so each combo change is not treated as a user edit by handlers that check
            ' _suppressEvents.
            For Each cb As ComboBox In dagKodeComboBoxes
                If Not String.IsNullOrEmpty(fællesKodeValue) Then
                    cb.SelectedValue = fællesKodeValue
                Else
                    cb.SelectedIndex = 0  ' Vælg tom værdi hvis ingen fælles kode er valgt
                End If
            Next
            _suppressEvents = False
        End If

        ' Visibility is updated on both check and uncheck. The shared code is copied only on
        ' uncheck.
        UpdateUgeplanKodeVisibility()
    End Sub

    Private Sub ComboBoxFunktion_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxFunktion.SelectedIndexChanged
        If _suppressEvents Then Return

        ' Når funktion ændres og "Indlæs bemanding" er aktiveret, indlæs bemanding fra valgt funktion
        If CheckBox_IndlaesBemanding.Checked AndAlso ComboBoxFunktion.SelectedValue IsNot Nothing AndAlso ComboBoxFunktion.SelectedValue.ToString() <> "0" Then
            LoadBemandingFromFunktion(ComboBoxFunktion.SelectedValue.ToString())
        End If
    End Sub

    ''' <summary>
    ''' Enabled state is updated before the suppress check, so it follows the checkbox even when the
    ''' change comes from code.
    ''' </summary>
    Private Sub CheckBox_IndlaesBemanding_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_IndlaesBemanding.CheckedChanged
        ' Opdater enabled status for bemanding controls
        UpdateBemandingControlsEnabled()

        ' Hvis aktiveret, indlæs bemanding fra valgt funktion med det samme
        If _suppressEvents Then Return

        If CheckBox_IndlaesBemanding.Checked AndAlso ComboBoxFunktion.SelectedValue IsNot Nothing AndAlso ComboBoxFunktion.SelectedValue.ToString() <> "0" Then
            LoadBemandingFromFunktion(ComboBoxFunktion.SelectedValue.ToString())
        End If
    End Sub

    Private Sub UpdateBemandingControlsEnabled()
        ' Hvis "Indlæs bemanding fra funktion" er aktiveret, gemmes bemanding dynamisk
        ' Derfor bør brugeren ikke kunne redigere bemanding manuelt
        ' Hvis deaktiveret, kan brugeren editere bemanding manuelt
        Dim enabled = Not CheckBox_IndlaesBemanding.Checked

        ' The week count is set from the loaded data while loading is on, so it cannot be changed
        ' by hand.
        CheckBox_ToUger.Enabled = enabled  ' Disable ToUger hvis indlæs bemanding er aktivt
        ' Indexes 0-6 are week one and 7-13 are week two. Entries that are Nothing are skipped.
        For i = 0 To 13
            If MinCountControls(i) IsNot Nothing Then MinCountControls(i).Enabled = enabled
            If MaxCountControls(i) IsNot Nothing Then MaxCountControls(i).Enabled = enabled
        Next

        ' Opdater visuel indikation
        If enabled Then
            TableLayout_Ugedage.BackColor = SystemColors.Control
        Else
            TableLayout_Ugedage.BackColor = SystemColors.ControlLight
        End If
    End Sub

    Private Sub LoadBemandingFromFunktion(funktionNr As String)
        ' Indlæs bemanding fra Ugeplanadmin for den valgte funktion
        Try
            ' Only the first matching row is used. A non-numeric funktionNr makes CLng throw, and
            ' the Catch below handles it.
            Dim ds As Object = connect_db.SQL_con("SELECT Bemanding1, Bemanding2, Bemanding1max, Bemanding2max FROM Ugeplanadmin WHERE Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' AND Aplan = " & Plannr & " AND Nr = " & CLng(funktionNr), "Bemanding", "Henter bemanding fra funktion", Nothing, False, True, "", "")

            If ds IsNot Nothing AndAlso ds.Tables("Bemanding").Rows.Count > 0 Then
                ' Læs min bemanding fra database
                Dim row = ds.Tables("Bemanding").Rows(0)
                ' The field holds dash-separated numbers. "-2-3-3-" is trimmed to "2-3-3" and
                ' gives {"2","3","3"}. Empty segments are dropped, so "2--3" gives {"2","3"} and
                ' later values move one day earlier. DBNull gives an empty array.
                Dim min1 As String() = (If(row("Bemanding1") IsNot DBNull.Value, row("Bemanding1").ToString().Trim(New Char() {"-"c}), "")).Split(New Char() {"-"c}).Where(Function(s) Not String.IsNullOrWhiteSpace(s)).ToArray()
                Dim min2 As String() = (If(row("Bemanding2") IsNot DBNull.Value, row("Bemanding2").ToString().Trim(New Char() {"-"c}), "")).Split(New Char() {"-"c}).Where(Function(s) Not String.IsNullOrWhiteSpace(s)).ToArray()
                ' Læs max bemanding fra database
                Dim max1 As String() = (If(row("Bemanding1max") IsNot DBNull.Value, row("Bemanding1max").ToString().Trim(New Char() {"-"c}), "")).Split(New Char() {"-"c}).Where(Function(s) Not String.IsNullOrWhiteSpace(s)).ToArray()
                Dim max2 As String() = (If(row("Bemanding2max") IsNot DBNull.Value, row("Bemanding2max").ToString().Trim(New Char() {"-"c}), "")).Split(New Char() {"-"c}).Where(Function(s) Not String.IsNullOrWhiteSpace(s)).ToArray()

                ' Auto-select "Vis i alle uger" hvis de to første værdier forskellig for min ELLER max
                Dim shouldEnableVisIAlleUger As Boolean = False

                ' Check min
                If min1.Length = min2.Length AndAlso min1.Length > 0 Then
                    For i = 0 To Math.Min(6, min1.Length - 1)
                        If min1(i) <> min2(i) Then
                            shouldEnableVisIAlleUger = True
                            Exit For
                        End If
                    Next
                ElseIf min1.Length <> min2.Length Then
                    shouldEnableVisIAlleUger = True
                End If

                ' Check max (kun hvis min ikke allerede trigget)
                If Not shouldEnableVisIAlleUger AndAlso max1.Length = max2.Length AndAlso max1.Length > 0 Then
                    For i = 0 To Math.Min(6, max1.Length - 1)
                        If max1(i) <> max2(i) Then
                            shouldEnableVisIAlleUger = True
                            Exit For
                        End If
                    Next
                ElseIf Not shouldEnableVisIAlleUger AndAlso max1.Length <> max2.Length Then
                    shouldEnableVisIAlleUger = True
                End If

                ' CheckBox_ToUger is set while events are suppressed, so its handler does not save
                ' the controls or copy week one into week two. The layout is rebuilt here instead,
                ' so indexes 7-13 can be filled below.
                If shouldEnableVisIAlleUger AndAlso Not CheckBox_ToUger.Checked Then
                    _suppressEvents = True
                    CheckBox_ToUger.Checked = True
                    InitializeTableLayoutUgedage()
                    ' Enabled state is applied again after the rebuild, because MinCountControls
                    ' and MaxCountControls may now hold new week-two entries.
                    UpdateBemandingControlsEnabled()
                    _suppressEvents = False
                End If

                _suppressEvents = True
                ' Opdater UI-kontrollerne
                ' Min værdier for uge 1 (indexes 0-6)
                For i = 0 To Math.Min(6, min1.Length - 1)
                    If MinCountControls(i) IsNot Nothing Then
                        Dim val As Integer = 0
                        If Integer.TryParse(min1(i).Trim(), val) Then
                            MinCountControls(i).Value = val
                        End If
                    End If
                Next

                ' Max værdier for uge 1 (indexes 0-6)
                For i = 0 To Math.Min(6, max1.Length - 1)
                    If MaxCountControls(i) IsNot Nothing Then
                        Dim val As Integer = 0
                        If Integer.TryParse(max1(i).Trim(), val) Then
                            MaxCountControls(i).Value = val
                        End If
                    End If
                Next

                ' Indlæs uge 2 værdier hvis ToUger er checked
                If CheckBox_ToUger.Checked Then
                    ' Min værdier for uge 2 (indexes 7-13 i UI)
                    For i = 0 To Math.Min(6, min2.Length - 1)
                        If MinCountControls(i + 7) IsNot Nothing Then
                            Dim val As Integer = 0
                            If Integer.TryParse(min2(i).Trim(), val) Then
                                MinCountControls(i + 7).Value = val
                            End If
                        End If
                    Next

                    ' Max værdier for uge 2 (indexes 7-13 i UI)
                    For i = 0 To Math.Min(6, max2.Length - 1)
                        If MaxCountControls(i + 7) IsNot Nothing Then
                            Dim val As Integer = 0
                            If Integer.TryParse(max2(i).Trim(), val) Then
                                MaxCountControls(i + 7).Value = val
                            End If
                        End If
                    Next
                End If
                _suppressEvents = False

                ' Gem bemanding til den valgte vagt i Vagter listen
                If ListBox_Vagter.SelectedIndex >= 0 AndAlso ListBox_Vagter.SelectedItem IsNot Nothing Then
                    Dim selectedVagt = DirectCast(ListBox_Vagter.SelectedItem, FunctionSpec)
                    SaveControlsToVagt(selectedVagt)
                End If

                Console.WriteLine($"[BEMANDING] Indlæst fra funktion {funktionNr}")
            Else
                Console.WriteLine($"[BEMANDING] Ingen bemanding fundet for funktion {funktionNr}")
            End If
        Catch ex As Exception
            Console.WriteLine($"Fejl ved indlæsning af bemanding: {ex.Message}")
            ' Resets the flag if a value set throws part way through. NumericUpDown.Value throws
            ' when a loaded number is outside the control's Minimum/Maximum.
            _suppressEvents = False
        End Try
    End Sub

    Private Sub CheckBox_ToUger_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_ToUger.CheckedChanged
        If _suppressEvents Then Return

        ' Først: Gem den aktuelt valgte vagts data FØR vi ændrer listen
        Dim currentVagt As FunctionSpec = Nothing

        ' Order matters. Save the controls to the spec, copy week one to week two, rebuild the
        ' layout, then load the spec back. Unchecking copies nothing, and week-two values stay in
        ' the arrays.
        If ListBox_Vagter.SelectedIndex >= 0 Then
            currentVagt = DirectCast(ListBox_Vagter.Items(ListBox_Vagter.SelectedIndex), FunctionSpec)

            ' Gem de aktuelle kontroller værdier til den valgte vagt
            SaveControlsToVagt(currentVagt)

            ' Hvis der er krydset af, kopier uge 1 til uge 2
            If CheckBox_ToUger.Checked Then
                ' Kopier min counts
                If currentVagt.MinCountsPerWeekday IsNot Nothing AndAlso currentVagt.MinCountsPerWeekday.Length >= 14 Then
                    For i = 0 To 6 ' Uge 1 (0-6)
                        currentVagt.MinCountsPerWeekday(i + 7) = currentVagt.MinCountsPerWeekday(i)
                    Next
                End If
                ' Kopier max counts
                If currentVagt.MaxCountsPerWeekday IsNot Nothing AndAlso currentVagt.MaxCountsPerWeekday.Length >= 14 Then
                    For i = 0 To 6 ' Uge 1 (0-6)
                        currentVagt.MaxCountsPerWeekday(i + 7) = currentVagt.MaxCountsPerWeekday(i)
                    Next
                End If
            End If
        End If

        ' Derefter: Opdater UI
        InitializeTableLayoutUgedage()

        ' Til sidst: Indlæs værdier tilbage til UI
        If currentVagt IsNot Nothing Then
            LoadVagtToControls(currentVagt)
        End If
    End Sub

    Private Sub LoadVagterFromAutoroaster()
        ' Først: Prøv at indlæse fra database
        If Not LoadVagterFromDatabase() Then
            ' Hvis ingen vagter i database, indlæs fra autoroaster
            Vagter.Clear()

            Dim sortOrder As Integer = 0
            ' Runs only when LoadVagterFromDatabase returns False. New specs take their SortOrder
            ' from their position in specs.
            For Each spec In specs
                ' Brug IDen fra autoroaster hvis den findes
                Dim plan As New FunctionSpec() With {
                .ID = If(Not String.IsNullOrEmpty(spec.ID), spec.ID, Guid.NewGuid().ToString()),
                .Name = spec.Name,
                .Color = spec.Color,
                .Activ = True,
                .SortOrder = sortOrder,
                .FunktionId = If(spec.FunktionId IsNot Nothing, spec.FunktionId, ""),
                .UgeplanKodeId = If(spec.UgeplanKodeId IsNot Nothing, spec.UgeplanKodeId, ""),
                .SammeKodeAlleDage = spec.SammeKodeAlleDage,
                .UgeplanKodeIds = spec.UgeplanKodeIds,
                .GetCountsperWeekFromUA = If(spec.GetCountsperWeekFromUA, spec.GetCountsperWeekFromUA, False),
                .MinCountsPerWeekday = If(spec.MinCountsPerWeekday IsNot Nothing, CType(spec.MinCountsPerWeekday.Clone(), Integer()), New Integer(13) {}),
                .MaxCountsPerWeekday = If(spec.MaxCountsPerWeekday IsNot Nothing, CType(spec.MaxCountsPerWeekday.Clone(), Integer()), New Integer(13) {1, 1, 1, 1, 1, 0, 0, 1, 1, 1, 1, 1, 0, 0}),
                .PairShift = spec.PairShift,
                .StartTime = spec.StartTime,
                .EndTime = spec.EndTime,
                .RequiresNextDayOff = spec.RequiresNextDayOff,
                .RequireBFFriBefore = spec.RequireBFFriBefore,
                .RequireBFMonAfter = spec.RequireBFMonAfter
                }
                Vagter.Add(plan)
                sortOrder += 1
            Next
        End If

        ' Tildel ID til vagter der ikke har en (bagudkompatibilitet)
        For Each vagt In Vagter
            ' Covers both the database and fallback paths.
            If String.IsNullOrEmpty(vagt.ID) Then
                vagt.ID = Guid.NewGuid().ToString()
            End If
        Next

        Console.WriteLine($"[DEBUG] Kopierer {Vagter.Count} vagter til SchedulerModuleV2.specs")
        ' Specs was read above as the fallback source, so it must be cleared only after Vagter is
        ' built.
        SchedulerModuleV2.specs.Clear()
        For Each vagt In Vagter
            Console.WriteLine($"[DEBUG CopyToSpecs] Vagt '{vagt.Name}': Activ={vagt.Activ}, BalanceDay={vagt.BalanceDay}")
            SchedulerModuleV2.specs.Add(vagt)
        Next
        Console.WriteLine($"[DEBUG] SchedulerModuleV2.specs har nu {SchedulerModuleV2.specs.Count} vagter")

        ' Refreshed after specs is filled, so the list shows the same set the scheduler gets.
        UpdateListBox()
    End Sub

End Class
