Imports System.Threading

Public Class AutoroasterV2
    Public Shared Plannr As Integer

    ''' <summary>
    ''' Sorteringsrækkefølge for medarbejdere ved skema-optimering
    ''' </summary>
    Public Enum StaffSortOrder
        ArrayOrder = 0 ' Array-rækkefølge (original rækkefølge)
        LowestHoursFirst = 1 ' Laveste timer først (1-120)
        HighestHoursFirst = 2 ' Højeste timer først (120-1)
        FewestCompetenciesFirst = 3 ' Færreste kompetencer først (1-120)
        MostCompetenciesFirst = 4 ' Fleste kompetencer først (120-1)
    End Enum


    ''' <summary>
    ''' Forbereder data og sætter rammerne for optimering af medarbejder-vagtplanen.
    ''' Gemmer medarbejderoplysninger og vagtspecifikationer så de er klar til planlægningsprocessen.
    ''' </summary>
    ''' <param name="oversigtSort">
    ''' Valgfri custom sorteringsrækkefølge.
    ''' Format: "|"-separeret liste af "tekstÿfarveÿposition" (gruppeoverskrifter) og "id¤position" (medarbejderrækker).
    ''' Eksempel: "Afdeling XÿLightBlueÿ0|7¤1|3¤2"
    ''' </param>
    ''' <param name="useCustomSort">
    ''' Hvis True, anvend custom sortering fra oversigtSort parameteren.
    ''' Hvis False, sorteres rækkerne alfabetisk efter rækkeoverskrift.
    ''' </param>
    Public Shared Sub Empl(medarbejdere As String(,), Weeks As Integer, FromDate As Integer,
                            sortOrder As AutoroasterV2.StaffSortOrder,
                            profil As VagtProfil,
                            Optional oversigtSort As String = "",
                            Optional useCustomSort As Boolean = False)
        AutoStart.ShowProgress(100, "Forbereder autorostering...")
        Try

        ' --- STEP 1: Medarbejderliste ---
        Dim staff As New List(Of EmployeeInfo)

        ' Reading stops at the first row whose column 0 is Nothing, and any rows after it are
        ' ignored.
        For i = 0 To medarbejdere.GetLength(0) - 1
            If medarbejdere(i, 0) Is Nothing Then Exit For
            Dim Medarbejder = medarbejdere(i, 0).ToString()
            ' The array is String(,), so column 1 is converted to Integer here. A non-numeric
            ' value throws.
            Dim target As Integer = medarbejdere(i, 1)
            Dim listitems = Nothing
            Dim employmentPeriods As List(Of EmploymentPeriod) = Nothing

            ' ★★★ Indlæs ansættelsesperioder fra kolonne 2 ★★★
            If medarbejdere.GetLength(1) > 2 AndAlso Not String.IsNullOrWhiteSpace(medarbejdere(i, 2)) Then
                Console.WriteLine($"[DEBUG] {Medarbejder}: Raw periode string = '{medarbejdere(i, 2)}'")
                employmentPeriods = ParseEmploymentPeriods(medarbejdere(i, 2))
                If employmentPeriods.Count > 0 Then
                    Console.WriteLine($"[INFO] {Medarbejder}: {employmentPeriods.Count} ansættelsesperioder indlæst")
                    For Each period In employmentPeriods
                        Console.WriteLine($"       - {period.ToString()}")
                    Next
                Else
                    Console.WriteLine($"[WARNING] {Medarbejder}: INGEN perioder kunne parses fra '{medarbejdere(i, 2)}'")
                End If
            End If

            ' ★★★ Indlæs aktiv status fra kolonne 3 ★★★
            Dim status As String = Nothing
            If medarbejdere.GetLength(1) > 3 AndAlso Not String.IsNullOrWhiteSpace(medarbejdere(i, 3)) Then
                status = medarbejdere(i, 3).ToString()
            End If

            ' ★★★ Indlæs kompetence-perioder fra kolonne 4 ★★★
            Dim competencePeriodList As List(Of CompetencePeriod) = Nothing
            If medarbejdere.GetLength(1) > 4 AndAlso Not String.IsNullOrWhiteSpace(medarbejdere(i, 4)) Then
                Console.WriteLine($"[DEBUG] {Medarbejder}: Raw kompetence string = '{medarbejdere(i, 4)}'")
                ' Plannr is a shared field and must be set before Empl runs. Competences, block
                ' preferences and pattern rules are all read for that plan number.
                competencePeriodList = ParseCompetencyPeriods(medarbejdere(i, 4), CStr(Plannr))
                If competencePeriodList.Count > 0 Then
                    Console.WriteLine($"[INFO] {Medarbejder}: {competencePeriodList.Count} kompetence-perioder indlæst for Plan {Plannr}")
                    For Each period In competencePeriodList
                        Console.WriteLine($"       - {period.ToString()}")
                    Next
                Else
                    Console.WriteLine($"[WARNING] {Medarbejder}: INGEN kompetence-perioder kunne parses fra '{medarbejdere(i, 4)}' for Plan {Plannr}")
                End If
            End If

            ' ★★★ Check om medarbejder er IMPORTERET fra kolonne 5 ★★★
            Dim erImporteret As Boolean = False
            If medarbejdere.GetLength(1) > 5 AndAlso Not String.IsNullOrWhiteSpace(medarbejdere(i, 5)) Then
                ' Only an exact, case-sensitive "I" marks the employee as imported.
                erImporteret = (medarbejdere(i, 5) = "I")
                If erImporteret Then
                    Console.WriteLine($"[INFO] {Medarbejder}: Markeret som IMPORTERET medarbejder")
                End If
            End If

            Dim emp = mkEmp(Medarbejder, target, listitems, Weeks, employmentPeriods, status, erImporteret)

            ' Tilføj kompetence-perioder direkte til medarbejderen (backup hvis Jobfunktion ikke matcher)
            If competencePeriodList IsNot Nothing AndAlso competencePeriodList.Count > 0 Then
                emp.CompetencyPeriods = competencePeriodList
            End If

            staff.Add(emp)
        Next


        ' ★★★ STEP 1b: Indlæs tilstedeværelsesdata (ferie/syge/udd) fra Import-faneblad ★★★
        LoadImportAvailability(staff, CStr(Plannr), FromDate, Weeks)

        ' ★★★ SORTER STAFF FØR OPTIMERING ★★★
        Select Case sortOrder
            Case StaffSortOrder.ArrayOrder
                ' Ingen sortering - bevar array-rækkefølge
                Console.WriteLine("[INFO] Bruger array-rækkefølge")
            Case StaffSortOrder.LowestHoursFirst
                ' OrderBy is stable, so employees with equal values keep their array order.
                staff = staff.OrderBy(Function(e) e.TargetHoursPerWeek).ToList()
                Console.WriteLine("[INFO] Sorteret: Laveste timer først")

            Case StaffSortOrder.HighestHoursFirst
                staff = staff.OrderByDescending(Function(e) e.TargetHoursPerWeek).ToList()
                Console.WriteLine("[INFO] Sorteret: Højeste timer først")

            Case StaffSortOrder.FewestCompetenciesFirst
                ' The sort key is the sum of CompetencyPercent values, not the number of
                ' competences.
                staff = staff.OrderBy(Function(e) e.CompetencyPercent.Values.Sum()).ToList()
                Console.WriteLine("[INFO] Sorteret: Færreste kompetencer først")

            Case StaffSortOrder.MostCompetenciesFirst
                staff = staff.OrderByDescending(Function(e) e.CompetencyPercent.Values.Sum()).ToList()
                Console.WriteLine("[INFO] Sorteret: Fleste kompetencer først")
        End Select

        ' --- STEP 2: Brug vagter fra vagtprofil  ---
        Dim specs As New List(Of FunctionSpec)

        If profil IsNot Nothing AndAlso profil.VagtIDs IsNot Nothing AndAlso profil.VagtIDs.Count > 0 Then
            ' Brug vagter fra vagtprofil
            ' VIGTIGT: Filtrer på Activ igen her, da specs kan have ændrede værdier efter profil-oprettelse
            For Each vagtID In profil.VagtIDs
                ' Profile IDs with no matching spec are skipped. An ID listed twice adds its spec
                ' twice.
                Dim specItem = SchedulerModuleV2.specs.FirstOrDefault(Function(s) s.ID = vagtID)
                If specItem IsNot Nothing Then
                    Console.WriteLine($"[DEBUG] Vagt '{specItem.Name}' (ID={specItem.ID}): Activ={specItem.Activ}")
                    If specItem.Activ Then
                        specs.Add(specItem)
                        Console.WriteLine($"[INFO] Tilføjet vagt til profil: {specItem.Name}")
                    Else
                        Console.WriteLine($"[INFO] Springer over inaktiv vagt: {specItem.Name}")
                    End If
                End If
            Next
            Console.WriteLine($"[INFO] Profil '{profil.Name}': {specs.Count} aktive vagter indlæst")
        Else
            ' Fallback: Brug alle aktive vagter
            specs = SchedulerModuleV2.specs.Where(Function(s) s.Activ).ToList()
            Console.WriteLine($"[INFO] Bruger alle aktive vagter: {specs.Count} vagter")
        End If

        ' Sorter altid specs efter deres SortOrder for korrekt planlægningsrækkefølge
        specs = specs.OrderBy(Function(s) s.SortOrder).ToList()
        Console.WriteLine("[INFO] Vagter sorteret efter SortOrder")
        ' With no shifts, nothing is scheduled and the grid is not reordered.
        If specs.Count = 0 Then
            Console.WriteLine("[WARNING] Ingen vagter fundet - afbryder")
            Exit Sub
        End If

        ' --- STEP 3: Pattern rules (udfyldes fra databasen i STEP 8) ---
        Dim rules As New List(Of PatternRule)

        ' --- STEP 4: Compute målsætning (target + baseline) ---
        ComputeTargets(staff, Weeks, 0)

        ' --- STEP 5a: Beregn funktionskvoter (som komponent af target) ---
        ComputeFunctionQuotas(staff, specs, Weeks, FromDate)

        ' --- STEP 5b: Autogenerer BlockPreference for weekend-vagter ---
        ComputeWeekendBlockQuotas(staff, specs, Weeks)

        ' --- STEP 7: Indlæs pre-scheduled vagter ---
        LoadPreScheduledShifts(staff, specs, FromDate, Weeks, 1)

        ' --- STEP 7b: Clear unavailable shifts for IMPORTERED medarbejdere (ferie/syge/udd) ---
        ClearImportUnavailableShifts(staff, FromDate, Weeks)

        ' --- STEP 7c: Auto-tildel vagter baseret på ferie/syge/udd perioder ---
        AssignImportedEmployeesToShifts(staff, specs, FromDate, Weeks)

        ' --- STEP 7d: Indlæs og anvend BlockPreferences fra database ---
        LoadAndApplyBlockPreferences(staff, Plannr)

        ' --- STEP 8: Indlæs PatternRules fra database ---  
        LoadPatternRulesFromDatabase(Plannr)

        ' patternRules is filled by the call above. When it is empty, rules stays the empty list
        ' from STEP 3, so ScheduleAll runs without pattern rules.
        If patternRules.Count > 0 Then
            rules = patternRules
            Console.WriteLine($"[INFO] Bruger {rules.Count} pattern rules fra database")
        Else
            Console.WriteLine($"[INFO] Bruger {rules.Count} hardcodede pattern rules (ingen fundet i database)")
        End If

        ' --- STEP 9: Schedule all vagter ---
        SchedulerModuleV2.WriteToLogFile("")
        SchedulerModuleV2.WriteToLogFile("╔══════════════════════════════════════════════════════════════╗")
        SchedulerModuleV2.WriteToLogFile("║  AutoroasterV2: FØR ScheduleAll kald                         ║")
        SchedulerModuleV2.WriteToLogFile("╚══════════════════════════════════════════════════════════════╝")
        SchedulerModuleV2.WriteToLogFile($"Staff: {staff.Count}, Specs: {specs.Count}, Weeks: {Weeks}, FromDate: {FromDate}")
        ScheduleAll(staff, specs, rules, Weeks, FromDate)
        SchedulerModuleV2.WriteToLogFile("")
        SchedulerModuleV2.WriteToLogFile("╔══════════════════════════════════════════════════════════════╗")
        SchedulerModuleV2.WriteToLogFile("║  AutoroasterV2: EFTER ScheduleAll kald                       ║")
        SchedulerModuleV2.WriteToLogFile("╚══════════════════════════════════════════════════════════════╝")

        ' --- STEP 10: Display results ---
        AutoStart.currentStaff = staff
        ' Custom sort needs both the flag and a non-blank string. Otherwise rows are sorted
        ' alphabetically by header text.
        If useCustomSort AndAlso Not String.IsNullOrWhiteSpace(oversigtSort) Then
            ApplyCustomSort(oversigtSort, staff)
        Else
            Dim sortedRows = AutoStart.DGV.Rows.Cast(Of DataGridViewRow)().OrderBy(Function(r) r.HeaderCell.Value.ToString()).ToList()

            ' sortedRows still references the removed rows, and values are copied from them below.
            AutoStart.DGV.Rows.Clear()
            For Each row In sortedRows
                AutoStart.DGV.Rows.Add(row.Clone())
                Dim newIdx = AutoStart.DGV.Rows.Count - 1
                ' Copy cell values
                For c = 0 To row.Cells.Count - 1
                    AutoStart.DGV.Rows(newIdx).Cells(c).Value = row.Cells(c).Value
                    AutoStart.DGV.Rows(newIdx).Cells(c).Style.BackColor = row.Cells(c).Style.BackColor
                Next
                ' Copy the header cell value and background color
                AutoStart.DGV.Rows(newIdx).HeaderCell.Value = row.HeaderCell.Value
                AutoStart.DGV.Rows(newIdx).HeaderCell.Style.BackColor = row.HeaderCell.Style.BackColor
                ' Behold Tag med employee ID
                AutoStart.DGV.Rows(newIdx).Tag = row.Tag
            Next

        End If
        Finally
            AutoStart.HideProgress()
        End Try
    End Sub

    ''' <summary>
    ''' Extract employee ID from header string
    ''' Format: "Navn (ID)" -> returns "ID"
    ''' Ellers: returnerer teksten før første mellemrum
    ''' </summary>
    Private Shared Function ExtractEmployeeId(headerStr As String) As String
        ' Format 1: "Navn (90)" -> extract "90"
        If headerStr.Contains("(") AndAlso headerStr.Contains(")") Then
            ' Only the first "(" and the first ")" are used. "Navn (90)" gives "90". Empty
            ' parentheses or ")" before "(" fall through to the space rule.
            Dim startParen As Integer = headerStr.IndexOf("("c) + 1
            Dim endParen As Integer = headerStr.IndexOf(")"c)
            If endParen > startParen Then
                Return headerStr.Substring(startParen, endParen - startParen).Trim()
            End If
        End If

        ' Format 2: header med mellemrum -> extract første ord
        Dim lastSpace As Integer = headerStr.IndexOf(" "c)
        ' Despite its name, lastSpace is the first space, so "Anna Berg" gives "Anna". A leading
        ' space (index 0) returns the whole trimmed text.
        If lastSpace > 0 Then
            Return headerStr.Substring(0, lastSpace).Trim()
        End If
        Return headerStr.Trim()
    End Function


    ''' <summary>
    ''' Anvend custom sortering fra oversigtSort string på DGV rows.
    ''' Medarbejdere med IDs i oversigtSort sorteres efter deres position.
    ''' Medarbejdere UDEN ID'er i oversigtSort placeres først, sorteret efter ID.
    ''' Gruppeoverskrifter indsættes som egne rækker med deres farve.
    ''' </summary>
    ''' <param name="oversigtSort">
    ''' Format: "|"-separeret liste af teksttokens for sortering.
    ''' - "tekstÿfarveÿposition" - Gruppeoverskrift (farve som navn eller hex-kode)
    ''' - "id¤position" - Medarbejder ID med position
    ''' </param>
    ''' <param name="staff">Staff list med medarbejderdata (valgfri - bruges ikke længere)</param>
    ''' <example>
    ''' ApplyCustomSort("Afdeling XÿLightBlueÿ0|7¤1|3¤2|Afdeling YÿYellowÿ3|15¤4")
    ''' </example>
    Public Shared Sub ApplyCustomSort(oversigtSort As String, Optional staff As List(Of EmployeeInfo) = Nothing)
        ' Any error is only written to the console and not rethrown. After the Clear below, the
        ' grid can be left with only part of the rows.
        Try
            ' Parse sorteringsrækkefølgen
            ' Token format:
            '   "id¤position"            - Medarbejder-ID med position
            '   "tekstÿfarveÿposition"   - Gruppeoverskrift med farve

            Dim sortTokens As List(Of String) = oversigtSort.Split("|"c) _
                .Where(Function(s) Not String.IsNullOrWhiteSpace(s)) _
                .ToList()

            ' Byg dictionary: ID → DGV-række
            Dim headerById As New Dictionary(Of String, DataGridViewRow)()
            For Each dgvRow As DataGridViewRow In AutoStart.DGV.Rows
                If dgvRow.Tag IsNot Nothing Then
                    Dim empId As String = dgvRow.Tag.ToString()
                    ' Rows are keyed by Tag, so with a duplicate Tag the last row wins. Rows
                    ' without a Tag are not collected here, so only the alphabetical fallback
                    ' below keeps them after the grid is cleared.
                    headerById(empId) = dgvRow
                    Console.WriteLine($"[CUSTOM SORT DEBUG] Row Tag ID: '{empId}'")
                End If
            Next

            ' Byg liste af sorteringsinstruktioner med (id, position, isForster)
            Dim sortedRowsData As New List(Of (rowId As String, position As Integer, isForsterOverskrift As Boolean, displayText As String, farveNavn As String))
            For Each token As String In sortTokens
                ' A heading token must contain exactly two ChrW(255) separators. It is checked
                ' before the "¤" branch, so a heading whose text contains "¤" is still read as a
                ' heading. A token that matches neither shape is dropped, and a position that
                ' fails to parse becomes 0.
                If token.Count(Function(c As Char) c = ChrW(255)) = 2 Then
                    Dim parts As String() = token.Split(ChrW(255))
                    If parts.Length = 3 Then
                        Dim displayText As String = parts(0)
                        Dim farveNavn As String = parts(1)
                        Dim idTxt As String = parts(2)
                        Dim posNum As Integer = 0
                        Integer.TryParse(idTxt, posNum)
                        sortedRowsData.Add((token, posNum, True, displayText, farveNavn))
                    End If
                ElseIf token.Contains("¤") Then
                    Dim parts As String() = token.Split("¤"c)
                    If parts.Length = 2 Then
                        Dim empId As String = parts(0)
                        Dim posStr As String = parts(1)
                        Dim posNum As Integer = 0
                        Integer.TryParse(posStr, posNum)
                        sortedRowsData.Add((token, posNum, False, empId, ""))
                    End If
                End If
            Next

            ' ═══════════════════════════════════════════════════════════════════
            ' BYG DISPLAY NAME PER EMPLOYEE (rækkeoverskrift som sekundær sorteringsnøgle)
            ' ═══════════════════════════════════════════════════════════════════
            Dim employeeDisplayName As New Dictionary(Of String, String)()
            For Each kvp In headerById
                Dim empHeaderTxt As String = If(kvp.Value.HeaderCell.Value IsNot Nothing,
                    kvp.Value.HeaderCell.Value.ToString(), "")
                employeeDisplayName(kvp.Key) = empHeaderTxt
            Next
            Dim getSortKey As Func(Of (rowId As String, position As Integer, isForsterOverskrift As Boolean, displayText As String, farveNavn As String), String) =
                             Function(e)
                                 If e.isForsterOverskrift Then Return e.displayText
                                 Return If(employeeDisplayName.ContainsKey(e.displayText), employeeDisplayName(e.displayText), e.displayText)
                             End Function
            ' Entries are ordered by position, then by row-header text for employees and by
            ' heading text for headings. For "Afdeling XÿLightBlueÿ0|7¤1|3¤2" the order is heading
            ' (0), ID 7 (1), ID 3 (2). A heading and an employee with the same position are
            ' ordered by text, so the employee can come before its heading.
            sortedRowsData = sortedRowsData.OrderBy(Function(e) e.position).ThenBy(getSortKey).ToList()

            ' Byg Hashset med ID'er og tilføj alle sorterede ID'er
            Dim sortedRowIds As New HashSet(Of String)
            For Each rowData In sortedRowsData
                If Not rowData.isForsterOverskrift Then
                    sortedRowIds.Add(rowData.displayText)
                    Console.WriteLine($"[CUSTOM SORT DEBUG] Sorted ID added: '{rowData.displayText}'")
                End If
            Next
            ' Byg remainingIds: medarbejdere der IKKE fik sorterede rækkefølger
            Dim remainingIds As New List(Of String)()
            For Each kvp As KeyValuePair(Of String, DataGridViewRow) In headerById
                ' Find ID'er uden tilhørende placering
                If Not sortedRowIds.Contains(kvp.Key) Then
                    remainingIds.Add(kvp.Key)
                    Console.WriteLine($"[CUSTOM SORT DEBUG] Unsorted employee: '{kvp.Key}'")
                Else
                    Console.WriteLine($"[CUSTOM SORT DEBUG] Sorted employee found: '{kvp.Key}'")
                End If
            Next

            ' Hvis ingen placering er givet bruges alfabetisk sortering
            If remainingIds.Count = headerById.Count Then
                Console.WriteLine("[CUSTOM SORT] Alle medarbejdere er usorterede - bruger alfabetisk sortering")
                Dim sortedRows = AutoStart.DGV.Rows.Cast(Of DataGridViewRow)().OrderBy(Function(r) r.HeaderCell.Value.ToString()).ToList()
                AutoStart.DGV.Rows.Clear()
                For Each row In sortedRows
                    AutoStart.DGV.Rows.Add(row.Clone())
                    Dim newIdx = AutoStart.DGV.Rows.Count - 1
                    For c = 0 To row.Cells.Count - 1
                        AutoStart.DGV.Rows(newIdx).Cells(c).Value = row.Cells(c).Value
                        AutoStart.DGV.Rows(newIdx).Cells(c).Style.BackColor = row.Cells(c).Style.BackColor
                    Next
                    AutoStart.DGV.Rows(newIdx).HeaderCell.Value = row.HeaderCell.Value
                    AutoStart.DGV.Rows(newIdx).HeaderCell.Style.BackColor = row.HeaderCell.Style.BackColor
                    ' Behold Tag med employee ID
                    AutoStart.DGV.Rows(newIdx).Tag = row.Tag
                Next
                Return
            End If

            ' Behold den sorterede / påkrævet rækkefølge
            AutoStart.DGV.Rows.Clear()
            ' This colour carries across iterations. Each employee row takes the colour of the
            ' nearest heading above it. Before any heading, and after a heading whose colour
            ' failed to parse, it is White.
            Dim forsterFarveaktuel As Color = Color.White

            ' Sorter usorterede medarbejdere efter ID
            remainingIds.Sort()

            For Each rowId As String In remainingIds
                ' Find matching row
                If headerById.ContainsKey(rowId) Then
                    Dim sourceRow = headerById(rowId)
                    ' Cell values, back colours, header value and Tag are copied one by one. Clone
                    ' does not carry cell values, and Tag keeps the row findable by a later custom
                    ' sort.
                    AutoStart.DGV.Rows.Add(sourceRow.Clone())
                    Dim newIdx = AutoStart.DGV.Rows.Count - 1
                    ' Kopiér cell-værdierne
                    For c = 0 To sourceRow.Cells.Count - 1
                        AutoStart.DGV.Rows(newIdx).Cells(c).Value = sourceRow.Cells(c).Value
                        AutoStart.DGV.Rows(newIdx).Cells(c).Style.BackColor = sourceRow.Cells(c).Style.BackColor
                    Next
                    ' Kopiér headerCell-værdien og farver
                    AutoStart.DGV.Rows(newIdx).HeaderCell.Value = sourceRow.HeaderCell.Value
                    ' Unplaced employees always get a LightGray header, whatever their original
                    ' colour.
                    AutoStart.DGV.Rows(newIdx).HeaderCell.Style.BackColor = Color.LightGray
                    ' Behold Tag med employee ID
                    AutoStart.DGV.Rows(newIdx).Tag = sourceRow.Tag
                End If
            Next

            ' Indsæt de sorted rows
            For Each sdata In sortedRowsData
                If sdata.isForsterOverskrift Then
                    ' Tilføj blank række for gruppeoverskrift
                    AutoStart.DGV.Rows.Add()
                    Dim newIndex As Integer = AutoStart.DGV.Rows.Count - 1
                    ' Heading rows get a fixed height of 20 and the heading colour on every
                    ' column.
                    AutoStart.DGV.Rows(newIndex).Height = 20
                    AutoStart.DGV.Rows(newIndex).HeaderCell.Value = sdata.displayText
                    ' Parse farve fra navn eller hex-kode
                    Try
                        If sdata.farveNavn.StartsWith("#") Then
                            ' Hex farve
                            forsterFarveaktuel = ColorTranslator.FromHtml(sdata.farveNavn)
                            Console.WriteLine($"[INFO] Parsed hex farve: {sdata.farveNavn} -> {forsterFarveaktuel}")
                        Else
                            ' Navngivet farve
                            forsterFarveaktuel = Color.FromName(sdata.farveNavn)
                            ' Color.FromName does not fail on an unknown name. It returns a colour
                            ' that is not a known colour, so the check falls back to White.
                            If Not forsterFarveaktuel.IsKnownColor Then
                                forsterFarveaktuel = Color.White
                                Console.WriteLine($"[WARNING] Ukendt farve '{sdata.farveNavn}', bruger White")
                            End If
                        End If

                        AutoStart.DGV.Rows(newIndex).HeaderCell.Style.BackColor = forsterFarveaktuel
                        AutoStart.DGV.Rows(newIndex).HeaderCell.Style.Font = New Font(AutoStart.DGV.Font, FontStyle.Bold)
                        ' Sæt samme farve på alle celler i rækken
                        For colIdx = 0 To AutoStart.DGV.Columns.Count - 1
                            AutoStart.DGV.Rows(newIndex).Cells(colIdx).Style.BackColor = forsterFarveaktuel
                        Next
                    Catch ex As Exception
                        Console.WriteLine($"[WARNING] Kunne ikke parse farve: {sdata.farveNavn}")
                        forsterFarveaktuel = Color.White
                    End Try

                Else
                    ' Tilføj medarbejderrække
                    Dim empId As String = sdata.displayText
                    If headerById.ContainsKey(empId) Then
                        Dim sourceRow = headerById(empId)
                        AutoStart.DGV.Rows.Add(sourceRow.Clone())
                        Dim newIndex As Integer = AutoStart.DGV.Rows.Count - 1

                        ' Kopiér celle-værdier
                        For c = 0 To sourceRow.Cells.Count - 1
                            AutoStart.DGV.Rows(newIndex).Cells(c).Value = sourceRow.Cells(c).Value
                            AutoStart.DGV.Rows(newIndex).Cells(c).Style.BackColor = sourceRow.Cells(c).Style.BackColor
                        Next
                        AutoStart.DGV.Rows(newIndex).HeaderCell.Value = sourceRow.HeaderCell.Value
                        ' Behold Tag med employee ID
                        AutoStart.DGV.Rows(newIndex).Tag = sourceRow.Tag
                        ' Sæt medarbejder header farve til afdelingens farve
                        AutoStart.DGV.Rows(newIndex).HeaderCell.Style.BackColor = forsterFarveaktuel
                    End If
                End If
            Next

            Console.WriteLine($"[INFO] Custom sort anvendt med {sortedRowsData.Count} entries")

        Catch ex As Exception
            Console.WriteLine($"[ERROR] Fejl ved custom sort: {ex.Message}")
        End Try
    End Sub


End Class
