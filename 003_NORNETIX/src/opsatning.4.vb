' Stores the setup form's shift list (Vagter) and shift profiles (Profiler) in two SQL tables
' keyed by Lnogle and plan number, and runs the list box and detail panel that edit those shifts.
' Shifts are saved by syncing row by row: the stored VagtIDs are read, each shift in memory is
' updated or inserted with its list index as SortOrder, and stored rows no longer in the list are
' deleted. ReadVagterFromDatabase undoes the text encodings the save helpers apply to the list
' columns. Profiles are replaced as a whole, and their table is created on first load or given an
' Aplan column if it lacks one. While the list box is refilled or a shift is copied into the
' controls, _suppressEvents is raised, so SelectedIndexChanged ignores those programmatic changes.
Partial Public Class opsatning
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Any exception ends the sync where it happened and is shown in a message box instead of being
    ''' rethrown, so the caller cannot tell a failed save from a successful one.
    ''' </summary>
    Private Sub SaveVagterToDatabase()
        Try
            ' Hent eksisterende vagter fra databasen med Aplan filter
            Dim existingVagter = SQL_con("SELECT VagtID FROM Plan_Autoroaster_Vagter WHERE Lnogle = '" & ParameterGrouddata.Lokalnogle & "' AND Aplan = " & Plannr, "Existing", "Henter eksisterende vagter", Nothing, False, True, "", "")

            ' These are the IDs stored for this plan before the save. They decide update versus
            ' insert and are the candidates for deletion. If the query returns Nothing the set
            ' stays empty, so every shift is inserted and nothing is deleted.
            Dim existingIDs As New HashSet(Of String)
            If existingVagter IsNot Nothing AndAlso existingVagter.Tables("Existing").Rows.Count > 0 Then
                For Each row As DataRow In existingVagter.Tables("Existing").Rows
                    existingIDs.Add(row("VagtID").ToString())
                Next
            End If

            Dim skabt = 0
            Dim opdateret = 0
            ' The loop index is written as SortOrder, which is how list order persists. A shift
            ' moved to position 0 in Vagter is saved with SortOrder 0, and ReadVagterFromDatabase
            ' sorts on that column.
            For i = 0 To Vagter.Count - 1
                Dim v = Vagter(i)

                ' Generer unik ID hvis mangler
                If String.IsNullOrEmpty(v.ID) Then
                    ' The new GUID is written back onto the shift object itself. The next save
                    ' therefore finds it in existingIDs and updates the row instead of inserting a
                    ' duplicate.
                    v.ID = Guid.NewGuid().ToString()
                End If

                ' Check om eksisterende
                If existingIDs.Contains(v.ID) Then
                    ' UPDATE
                    Dim sqlUpdate = "UPDATE Plan_Autoroaster_Vagter SET
                        Lnogle = '{0}',
                        Aplan = {1},
                        Name = '{2}',
                        FunktionId = '{3}',
                        UgeplanKodeId = '{4}',
                        SammeKodeAlleDage = {5},
                        UgeplanKodeIds = '{6}',
                        GetCountsperWeekFromUA = {7},
                        ColorARGB = {8},
                        Activ = {9},
                        MinCountsPerWeekday = '{10}',
                        MaxCountsPerWeekday = '{11}',
                        PairShift = {12},
                        StartTime = '{13}',
                        EndTime = '{14}',
                        RequiresNextDayOff = {15},
                        RequireBFFriBefore = {16},
                        RequireBFMonAfter = {17},
                        DayGroups = '{18}',
                        SortOrder = {19},
                        BalanceDay = {20},
                        CompetencyLevelRequirements = '{21}',
                        AllowCompetencyFallback = {22},
                        HeavyDuty = {23}
                        WHERE VagtID = '{24}' AND Aplan = {25}"

                    ' Booleans are sent as 1/0 and the colour as its signed ARGB integer. Name and
                    ' the two single IDs are escaped inline by doubling quotes, the same as
                    ' QuoteSqlText. The WHERE clause repeats Aplan, so a row with the same VagtID
                    ' under another plan is left alone.
                    SQL_con(String.Format(sqlUpdate,
                        ParameterGrouddata.Lokalnogle,
                        Plannr,
                        v.Name.Replace("'", "''"),
                        If(String.IsNullOrEmpty(v.FunktionId), "", v.FunktionId.Replace("'", "''")),
                        If(String.IsNullOrEmpty(v.UgeplanKodeId), "", v.UgeplanKodeId.Replace("'", "''")),
                        If(v.SammeKodeAlleDage, 1, 0),
                        QuoteSqlText(StringArrayToString(v.UgeplanKodeIds)),
                        If(v.GetCountsperWeekFromUA, 1, 0),
                        v.Color.ToArgb(),
                        If(v.Activ, 1, 0),
                        IntArrayToString(v.MinCountsPerWeekday),
                        IntArrayToString(v.MaxCountsPerWeekday),
                        If(v.PairShift, 1, 0),
                        v.StartTime.ToString(),
                        v.EndTime.ToString(),
                        If(v.RequiresNextDayOff, 1, 0),
                        If(v.RequireBFFriBefore, 1, 0),
                        If(v.RequireBFMonAfter, 1, 0),
                        QuoteSqlText(DayGroupsToString(v.DayGroups)),
                        i, ' SortOrder = index
                        If(v.BalanceDay, 1, 0),
                        QuoteSqlText(CompetencyLevelRequirementsToString(v.CompetencyLevelRequirements)),
                        If(v.AllowCompetencyFallback, 1, 0),
                        If(v.HeavyDuty, 1, 0),
                        QuoteSqlText(v.ID),
                        Plannr
                    ), "Update", $"Opdaterer vagt {v.Name}", Nothing, False, True, "", "")

                    ' These counters only feed the console summary at the end.
                    opdateret += 1
                Else
                    ' INSERT
                    Dim sqlInsert = "INSERT INTO Plan_Autoroaster_Vagter
                        (VagtID, Lnogle, Aplan, Name, FunktionId, UgeplanKodeId, SammeKodeAlleDage, UgeplanKodeIds, GetCountsperWeekFromUA, ColorARGB, Activ, MinCountsPerWeekday, MaxCountsPerWeekday,
                         PairShift, StartTime, EndTime, RequiresNextDayOff, RequireBFFriBefore, RequireBFMonAfter, DayGroups, SortOrder, BalanceDay, CompetencyLevelRequirements, AllowCompetencyFallback, HeavyDuty)
                        VALUES (
                            '{0}',
                            '{1}',
                            {2},
                            '{3}',
                            '{4}',
                            '{5}',
                            {6},
                            '{7}',
                            {8},
                            {9},
                            {10},
                            '{11}',
                            '{12}',
                            {13},
                            '{14}',
                            '{15}',
                            {16},
                            {17},
                            {18},
                            '{19}',
                            {20},
                            {21},
                            '{22}',
                            {23},
                            {24}
                        )"

                    ' The arguments follow the update's order, but with VagtID first to match the
                    ' column list. Placeholder numbers must line up with that list, so a new
                    ' column has to be added to both statements and both argument lists.
                    SQL_con(String.Format(sqlInsert,
                        QuoteSqlText(v.ID),
                        ParameterGrouddata.Lokalnogle,
                        Plannr,
                        v.Name.Replace("'", "''"),
                        If(String.IsNullOrEmpty(v.FunktionId), "", v.FunktionId.Replace("'", "''")),
                        If(String.IsNullOrEmpty(v.UgeplanKodeId), "", v.UgeplanKodeId.Replace("'", "''")),
                        If(v.SammeKodeAlleDage, 1, 0),
                        QuoteSqlText(StringArrayToString(v.UgeplanKodeIds)),
                        If(v.GetCountsperWeekFromUA, 1, 0),
                        v.Color.ToArgb(),
                        If(v.Activ, 1, 0),
                        IntArrayToString(v.MinCountsPerWeekday),
                        IntArrayToString(v.MaxCountsPerWeekday),
                        If(v.PairShift, 1, 0),
                        v.StartTime.ToString(),
                        v.EndTime.ToString(),
                        If(v.RequiresNextDayOff, 1, 0),
                        If(v.RequireBFFriBefore, 1, 0),
                        If(v.RequireBFMonAfter, 1, 0),
                        QuoteSqlText(DayGroupsToString(v.DayGroups)),
                        i,
                        If(v.BalanceDay, 1, 0),
                        QuoteSqlText(CompetencyLevelRequirementsToString(v.CompetencyLevelRequirements)),
                        If(v.AllowCompetencyFallback, 1, 0),
                        If(v.HeavyDuty, 1, 0)
                    ), "Insert", $"Gemmer ny vagt {v.Name}", Nothing, False, True, "", "")

                    skabt += 1
                End If
            Next

            ' Slet vagter fra databasen der ikke længere findes i listen (med Aplan filter)
            Dim currentIDs As New List(Of String)
            ' By now every shift has an ID, because the loop above assigned GUIDs, so this list
            ' covers all of Vagter.
            For Each v In Vagter
                If Not String.IsNullOrEmpty(v.ID) Then
                    currentIDs.Add(v.ID)
                End If
            Next

            Dim slettet = 0
            ' Example: the database holds A, B and C, and the list holds A, C and D. A and C were
            ' updated and D inserted, so only B is deleted here. The summary reads 1 new, 2
            ' updated, 1 deleted.
            For Each existingID In existingIDs
                If Not currentIDs.Contains(existingID) Then
                    SQL_con($"DELETE FROM Plan_Autoroaster_Vagter WHERE VagtID = '{QuoteSqlText(existingID)}' AND Aplan = {Plannr}",
                           "Delete", $"Sletter vagt {existingID}", Nothing, False, True, "", "")
                    slettet += 1
                End If
            Next

            ' The summary goes to the console only; the user sees nothing on success.
            Console.WriteLine($"Database: {skabt} nye, {opdateret} opdateret, {slettet} slettet")
        Catch ex As Exception
            MessageBox.Show($"Fejl ved gemning til database: {ex.Message}", "Database fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Doubling single quotes lets the value sit inside a '...' literal. Nothing becomes "", which
    ''' the readers turn back into Nothing for the list columns.
    ''' </summary>
    Private Shared Function QuoteSqlText(value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' The list columns of Plan_Autoroaster_Vagter: values split by ",", day groups split by "|"
    ''' (e.g. "0,1,2|5,6"), competency requirements as "CompetencyId:RequiredCount:Level" split by
    ''' "|". Nothing is written as "" and read back as Nothing.
    ''' </summary>
    Private Shared Function StringArrayToString(arr As String()) As String
        ' Empty entries keep their place. For example, {"A","B",""} becomes "A,B,", which Split
        ' reads back as three entries. This matters because LoadVagtToControls expects seven
        ' per-day codes.
        Return If(arr Is Nothing, "", String.Join(",", arr))
    End Function

    Private Shared Function IntArrayToString(arr As Integer()) As String
        ' Example: {2,3,0} becomes "2,3,0"; StringToIntArray reverses it.
        Return If(arr Is Nothing, "", String.Join(",", arr))
    End Function

    Private Shared Function DayGroupsToString(groups As Integer()()) As String
        ' Groups are joined by "|" and their members by ",". For example, {{0,1,2},{5,6}} becomes
        ' "0,1,2|5,6".
        Return If(groups Is Nothing, "", String.Join("|", groups.Select(Function(g) String.Join(",", g))))
    End Function

    Private Shared Function CompetencyLevelRequirementsToString(reqs As List(Of SchedulerModuleV2.CompetencyLevelRequirement)) As String
        ' Each requirement becomes CompetencyId:RequiredCount:Level and requirements are joined by
        ' "|". Two requirements give "X:2:1|Y:1:3", which the reader splits on "|" and then ":".
        Return If(reqs Is Nothing, "", String.Join("|", reqs.Select(Function(r) $"{r.CompetencyId}:{r.RequiredCount}:{r.Level}")))
    End Function

    Private Shared Function StringToIntArray(value As String) As Integer()
        ' "" gives Nothing, and anything else is split on commas and converted with CInt. For
        ' example, "2,3,0" gives {2,3,0}, and a non-numeric part throws. Because this also runs
        ' per day group, an empty group as in "0,1||5" becomes Nothing inside the group array.
        Return If(value = "", Nothing, value.Split(","c).Select(Function(x) CInt(x)).ToArray())
    End Function

    ''' <summary>
    ''' Reads the plan's shifts back from Plan_Autoroaster_Vagter in SortOrder, the reverse of
    ''' SaveVagterToDatabase. An empty list when the plan has none.
    ''' </summary>
    Friend Shared Function ReadVagterFromDatabase(plannr As Integer) As List(Of SchedulerModuleV2.FunctionSpec)
        Dim result As New List(Of SchedulerModuleV2.FunctionSpec)
        ' Unlike the other queries in this class, the filter values are passed as parameters.
        Dim parms() As SqlClient.SqlParameter = {New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@Aplan", plannr)}
        Dim ds As DataSet = connect_db.SQL_conV2("SELECT * FROM Plan_Autoroaster_Vagter WHERE Lnogle = @Lnogle AND Aplan = @Aplan ORDER BY SortOrder", "Vagter", "Henter vagter", parms, False, True, "", "")
        ' A failed query gives an empty list, the same as a plan with no shifts, so callers cannot
        ' tell the two apart.
        If ds Is Nothing Then Return result
        For Each row As DataRow In ds.Tables("Vagter").Rows
            ' Bit columns go through CBool, and the times go through TimeSpan.Parse of the
            ' TimeSpan.ToString text written by the save, such as "07:30:00". UgeplanKodeIds keeps
            ' empty entries so day positions survive. CompetencyLevelRequirements drops empty
            ' entries, so an empty column gives an empty list rather than Nothing, unlike the
            ' other list columns.
            result.Add(New SchedulerModuleV2.FunctionSpec With {
                .ID = row("VagtID").ToString(), .Name = row("Name").ToString(),
                .FunktionId = row("FunktionId").ToString(), .UgeplanKodeId = row("UgeplanKodeId").ToString(),
                .SammeKodeAlleDage = CBool(row("SammeKodeAlleDage")),
                .UgeplanKodeIds = If(row("UgeplanKodeIds").ToString() = "", Nothing, row("UgeplanKodeIds").ToString().Split(","c)),
                .GetCountsperWeekFromUA = CBool(row("GetCountsperWeekFromUA")),
                .Color = Color.FromArgb(CInt(row("ColorARGB"))), .Activ = CBool(row("Activ")),
                .MinCountsPerWeekday = StringToIntArray(row("MinCountsPerWeekday").ToString()),
                .MaxCountsPerWeekday = StringToIntArray(row("MaxCountsPerWeekday").ToString()),
                .PairShift = CBool(row("PairShift")),
                .StartTime = TimeSpan.Parse(row("StartTime").ToString()), .EndTime = TimeSpan.Parse(row("EndTime").ToString()),
                .RequiresNextDayOff = CBool(row("RequiresNextDayOff")),
                .RequireBFFriBefore = CBool(row("RequireBFFriBefore")), .RequireBFMonAfter = CBool(row("RequireBFMonAfter")),
                .DayGroups = If(row("DayGroups").ToString() = "", Nothing, row("DayGroups").ToString().Split("|"c).Select(Function(g) StringToIntArray(g)).ToArray()),
                .SortOrder = CInt(row("SortOrder")), .BalanceDay = CBool(row("BalanceDay")),
                .CompetencyLevelRequirements = row("CompetencyLevelRequirements").ToString().Split({"|"c}, StringSplitOptions.RemoveEmptyEntries).
                    Select(Function(r) r.Split(":"c)).Select(Function(x) New SchedulerModuleV2.CompetencyLevelRequirement(x(0), CInt(x(1)), CInt(x(2)))).ToList(),
                .AllowCompetencyFallback = CBool(row("AllowCompetencyFallback")), .HeavyDuty = CBool(row("HeavyDuty"))})
        Next
        Return result
    End Function

    ''' <summary>
    ''' Loads the plan's saved shifts into Vagter; False when the plan has none saved yet.
    ''' </summary>
    Private Function LoadVagterFromDatabase() As Boolean
        ' Vagter is replaced by a new list object rather than refilled, so anything still holding
        ' the old list keeps the old shifts.
        Vagter = ReadVagterFromDatabase(Plannr)
        Return Vagter.Count > 0
    End Function

    ''' <summary>
    ''' Returns False in three cases: the table was missing and has just been created, the plan has
    ''' no profiles, or an exception occurred. Profiler is cleared only once rows are found, so on
    ''' False the profiles in memory are kept.
    ''' </summary>
    Private Function LoadProfilerFromDatabase() As Boolean
        Try
            ' Tjek om tabellen eksisterer
            Dim tableExists = SQL_con("SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = 'Plan_Autoroaster_Profiler'", "Check", "Tjekker om profil tabel eksisterer", Nothing, False, True, "", "")

            ' If the count query fails or reports 0, the table is created and the load reports
            ' that nothing was found.
            If tableExists Is Nothing OrElse tableExists.Tables("Check").Rows.Count = 0 OrElse CInt(tableExists.Tables("Check").Rows(0)(0)) = 0 Then
                CreateProfilTable()
                Return False
            End If

            ' Tjek om Aplan kolonne eksisterer, tilføj hvis mangler
            Dim columnExists = SQL_con("SELECT COUNT(*) FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = 'Plan_Autoroaster_Profiler' AND COLUMN_NAME = 'Aplan'", "CheckAplan", "Tjekker om Aplan kolonne eksisterer", Nothing, False, True, "", "")
            ' The column is added only when the count query succeeded and reports 0. Existing rows
            ' get Aplan 0 from the DEFAULT, so they match only plan number 0.
            If columnExists IsNot Nothing AndAlso columnExists.Tables("CheckAplan").Rows.Count > 0 AndAlso CInt(columnExists.Tables("CheckAplan").Rows(0)(0)) = 0 Then
                SQL_con("ALTER TABLE Plan_Autoroaster_Profiler ADD Aplan INT NOT NULL DEFAULT 0", "Alter", "Tilføjer Aplan kolonne", Nothing, False, True, "", "")
                Console.WriteLine("[INFO] Aplan kolonne tilføjet til Plan_Autoroaster_Profiler")
            End If

            ' Hent profiler fra databasen med Aplan filter
            Dim DS = SQL_con("SELECT * FROM Plan_Autoroaster_Profiler WHERE Lnogle = '" & ParameterGrouddata.Lokalnogle & "' AND Aplan = " & Plannr & " ORDER BY ID", "Profiler", "Henter vagt-profiler", Nothing, False, True, "", "")

            ' An empty result leaves Profiler untouched.
            If DS Is Nothing OrElse DS.Tables("Profiler").Rows.Count = 0 Then
                Return False
            End If

            Profiler.Clear()

            ' Rows come back ordered by the identity ID, which is insertion order. Because
            ' SaveProfilerToDatabase reinserts in list order, the profile order round-trips.
            For Each row As DataRow In DS.Tables("Profiler").Rows
                Dim profil As New SchedulerModuleV2.VagtProfil(row("Name").ToString())

                Dim vagtIDsStr = row("VagtIDs").ToString()
                If Not String.IsNullOrWhiteSpace(vagtIDsStr) Then
                    ' Split keeps empty entries, so "a,,b" yields three IDs, one of them "". A
                    ' blank or whitespace-only column leaves the profile with no shift IDs.
                    profil.VagtIDs.AddRange(vagtIDsStr.Split(","c))
                End If

                Profiler.Add(profil)
            Next

            Return True

        Catch ex As Exception
            Console.WriteLine($"Fejl ved indlæsning af profiler fra database: {ex.Message}")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Failures are reported only on the console; LoadProfilerFromDatabase returns False either
    ''' way.
    ''' </summary>
    Private Sub CreateProfilTable()
        Try
            SQL_con("CREATE TABLE Plan_Autoroaster_Profiler (
                ID INT IDENTITY(1,1) PRIMARY KEY,
                Lnogle VARCHAR(50) NOT NULL,
                Aplan INT NOT NULL,
                Name VARCHAR(100) NOT NULL,
                VagtIDs VARCHAR(MAX)
            )", "Create", "Opretter profil tabel", Nothing, False, True, "", "")

            Console.WriteLine("Plan_Autoroaster_Profiler tabel oprettet")
        Catch ex As Exception
            Console.WriteLine($"Fejl ved oprettelse af profil tabel: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the plan's profiles entirely: every row for this Lnogle and Plannr is deleted, then
    ''' one row is inserted per profile. Profiles removed from Profiler disappear from the table
    ''' this way.
    ''' </summary>
    Private Sub SaveProfilerToDatabase()
        Try
            ' Slet gamle profiler med samme Lnogle og Aplan
            SQL_con("DELETE FROM Plan_Autoroaster_Profiler WHERE Lnogle = '" & ParameterGrouddata.Lokalnogle & "' AND Aplan = " & Plannr, "Delete", "Sletter gamle profiler", Nothing, False, True, "", "")

            ' Gem nye profiler
            For Each profil In Profiler
                ' The shift IDs are joined with commas, which is the inverse of the Split in
                ' LoadProfilerFromDatabase.
                Dim vagtIDsStr = String.Join(",", profil.VagtIDs)

                SQL_con(String.Format("INSERT INTO Plan_Autoroaster_Profiler (Lnogle, Aplan, Name, VagtIDs)
                    VALUES (
                        '{0}',
                        {1},
                        '{2}',
                        '{3}'
                    )",
                    ParameterGrouddata.Lokalnogle,
                    Plannr,
                    profil.Name.Replace("'", "''"),
                    QuoteSqlText(vagtIDsStr)
                ), "Insert", $"Gemmer profil {profil.Name}", Nothing, False, True, "", "")
            Next

            Console.WriteLine($"Gemt {Profiler.Count} profiler til database")
        Catch ex As Exception
            MessageBox.Show($"Fejl ved gemning af profiler til database: {ex.Message}", "Database fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub UpdateListBox()
        ' Clearing and refilling the items changes the selection. The flag makes
        ' SelectedIndexChanged ignore those changes, so the detail controls are not reloaded
        ' mid-refill.
        _suppressEvents = True
        Dim selectedIndex = ListBox_Vagter.SelectedIndex
        ListBox_Vagter.Items.Clear()
        For Each vagt In Vagter
            ListBox_Vagter.Items.Add(vagt)
        Next

        ' The selection is restored by position, not by object. After an earlier shift is removed,
        ' the same index points at the next shift. If the list got shorter than the old index,
        ' nothing is reselected.
        If selectedIndex >= 0 AndAlso selectedIndex < ListBox_Vagter.Items.Count Then
            ListBox_Vagter.SelectedIndex = selectedIndex
        End If
        _suppressEvents = False
    End Sub

    Private Sub ListBox_Vagter_DrawItem(sender As Object, e As DrawItemEventArgs) Handles ListBox_Vagter.DrawItem
        ' An index of -1 is passed when the list is empty, and there is no item to draw.
        If e.Index < 0 Then Return

        e.DrawBackground()

        Dim vagt = DirectCast(ListBox_Vagter.Items(e.Index), SchedulerModuleV2.FunctionSpec)

        ' Tegn farvefirkant
        Dim colorRect As New Rectangle(e.Bounds.Left + 2, e.Bounds.Top + 2, 16, e.Bounds.Height - 4)
        Using brush As New SolidBrush(vagt.Color)
            e.Graphics.FillRectangle(brush, colorRect)
        End Using
        e.Graphics.DrawRectangle(Pens.Black, colorRect)

        ' Tegn navn
        Dim textRect As New Rectangle(colorRect.Right + 5, e.Bounds.Top, e.Bounds.Width - colorRect.Width - 7, e.Bounds.Height)
        ' Selected rows use the highlight text colour so the name stays readable on the
        ' highlighted background.
        Dim textBrush = If((e.State And DrawItemState.Selected) = DrawItemState.Selected, SystemBrushes.HighlightText, SystemBrushes.WindowText)
        e.Graphics.DrawString(vagt.Name, e.Font, textBrush, textRect, StringFormat.GenericDefault)

        e.DrawFocusRectangle()
    End Sub

    Private Sub ListBox_Vagter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox_Vagter.SelectedIndexChanged
        ' Selection changes made while the list is refilled or controls are loaded are ignored
        ' here.
        If _suppressEvents Then Return

        If ListBox_Vagter.SelectedIndex >= 0 AndAlso ListBox_Vagter.SelectedItem IsNot Nothing Then
            PanelDetail.Enabled = True
            Dim vagt = DirectCast(ListBox_Vagter.SelectedItem, SchedulerModuleV2.FunctionSpec)
            LoadVagtToControls(vagt)
        Else
            ' With no selection the detail panel is disabled, so its controls cannot edit a shift
            ' that is not shown.
            PanelDetail.Enabled = False
        End If
    End Sub

    Private Sub LoadVagtToControls(vagt As SchedulerModuleV2.FunctionSpec)
        ' The flag is raised while the controls are written and cleared before the two follow-up
        ' calls at the end, so those calls run with events live.
        _suppressEvents = True
        TextBox_Navn.Text = vagt.Name
        Panel_FarvePreview.BackColor = vagt.Color
        CheckBox_PairShift.Checked = vagt.PairShift
        CheckBox_Activ.Checked = vagt.Activ

        If Not String.IsNullOrEmpty(vagt.FunktionId) Then
            ' An empty FunktionId falls back to the first item, so the combo never shows a stale
            ' function from the previously selected shift.
            ComboBoxFunktion.SelectedValue = vagt.FunktionId
        Else
            If ComboBoxFunktion.Items.Count > 0 Then
                ComboBoxFunktion.SelectedIndex = 0
            End If
        End If

        CheckBox_IndlaesBemanding.Checked = vagt.GetCountsperWeekFromUA
        CheckBox_SammeKodeAlleDage.Checked = vagt.SammeKodeAlleDage

        If vagt.SammeKodeAlleDage Then
            ' Enkelt ugeplan - vælg den konfigurerede kode
            If Not String.IsNullOrEmpty(vagt.UgeplanKodeId) Then
                ComboBox_UgeplanKode.SelectedValue = vagt.UgeplanKodeId
            Else
                If ComboBox_UgeplanKode.Items.Count > 0 Then
                    ComboBox_UgeplanKode.SelectedIndex = 0
                End If
            End If
        Else
            ' Individuel plan - vælg pr. dag
            Dim comboBoxes = {ComboBox_UgeplanKode_Man, ComboBox_UgeplanKode_Tir, ComboBox_UgeplanKode_Ons,
                              ComboBox_UgeplanKode_Tor, ComboBox_UgeplanKode_Fre, ComboBox_UgeplanKode_Lor, ComboBox_UgeplanKode_Son}

            ' The per-day codes need at least seven entries, in the order Monday to Sunday,
            ' matching the combo array above. Otherwise every day falls back to the first item.
            If vagt.UgeplanKodeIds IsNot Nothing AndAlso vagt.UgeplanKodeIds.Length >= 7 Then
                For dag = 0 To 6
                    If Not String.IsNullOrEmpty(vagt.UgeplanKodeIds(dag)) Then
                        comboBoxes(dag).SelectedValue = vagt.UgeplanKodeIds(dag)
                    Else
                        ' Default til første element
                        If comboBoxes(dag).Items.Count > 0 Then
                            comboBoxes(dag).SelectedIndex = 0
                        End If
                    End If
                Next
            Else
                ' Hvis UgeplanKodeIds mangler eller er forkert længde, vælg første for alle dage
                For Each cb In comboBoxes
                    If cb.Items.Count > 0 Then
                        cb.SelectedIndex = 0
                    End If
                Next
            End If
        End If
        ' Called after the same-code flag is set, so the single combo or the seven per-day combos
        ' are shown to match it.
        UpdateUgeplanKodeVisibility()

        ' Substring(0, 5) keeps hours and minutes of the TimeSpan text, so "07:30:00" shows as
        ' "07:30".
        Tid1.Text = vagt.StartTime.ToString.Substring(0, 5)
        Tid2.Text = vagt.EndTime.ToString.Substring(0, 5)

        Dim bemRange As Integer
        ' In two-week mode 14 day slots (0–13) are filled, otherwise 7 (0–6). MinCountControls and
        ' MaxCountControls must hold at least that many entries.
        If CheckBox_ToUger.Checked Then
            bemRange = 13
        Else
            bemRange = 6
        End If

        For dag = 0 To bemRange
            ' Missing entries default to minimum 0 and maximum 1. For example, in one-week mode
            ' with MinCountsPerWeekday {2,2}, days 0–1 get 2 and days 2–6 get 0.
            If vagt.MinCountsPerWeekday IsNot Nothing AndAlso dag < vagt.MinCountsPerWeekday.Length Then
                MinCountControls(dag).Value = vagt.MinCountsPerWeekday(dag)
            Else
                MinCountControls(dag).Value = 0
            End If

            If vagt.MaxCountsPerWeekday IsNot Nothing AndAlso dag < vagt.MaxCountsPerWeekday.Length Then
                MaxCountControls(dag).Value = vagt.MaxCountsPerWeekday(dag)
            Else
                MaxCountControls(dag).Value = 1
            End If
        Next

        CheckBox_NextDayOff.Checked = vagt.RequiresNextDayOff
        CheckBox_BFFriBefore.Checked = vagt.RequireBFFriBefore
        CheckBox_BFMonAfter.Checked = vagt.RequireBFMonAfter
        CheckBox_BalanceDay.Checked = vagt.BalanceDay
        CheckBox_HeavyDuty.Checked = vagt.HeavyDuty
        CheckBox_AllowFallback.Checked = vagt.AllowCompetencyFallback

        _suppressEvents = False

        ' These run after the flag is cleared, so the enabled state of the staffing controls and
        ' the competency list reflect the values just loaded.
        UpdateBemandingControlsEnabled()
        LoadKompetenceNiveauToListBox()
    End Sub

End Class
