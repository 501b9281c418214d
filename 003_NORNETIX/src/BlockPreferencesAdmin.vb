''' <summary>
''' Maintains block configurations for one plan: each has a name, an interval, a Monday start date,
''' an optional time window, checked weekdays, assigned employees and date periods. On load it makes
''' sure three tables exist, then reads the plan's active employees and the plan's configurations,
''' with their employee and period rows, into in-memory lists. Selecting an entry sets
''' AktuelKonfiguration, and every editing handler changes only that object in memory. Nothing
''' reaches the database until Save, which copies the controls into the object, inserts or updates
''' the configuration row, then deletes and reinserts its employee and period rows. The
''' available-employee list is owner-drawn, so names assigned in other configurations show in bold
''' with a tooltip naming those configurations.
''' </summary>
Public Class BlockPreferencesAdmin

    ''' <summary>
    ''' Repräsenterar en blokeringskonfiguration
    ''' </summary>
    Public Class BlockConfiguration
        ''' <summary>
        ''' Database identity of the configuration. Any value of 0 or below marks an unsaved
        ''' configuration: GemKonfiguration then inserts instead of updating, and the delete handler
        ''' skips the database.
        ''' </summary>
        Public ConfigID As Integer
        ''' <summary>
        ''' Overwritten with the form's Plannr on every save, whatever was loaded.
        ''' </summary>
        Public Plannr As Integer
        Public Navn As String
        Public Beskrivelse As String
        ''' <summary>
        ''' Checked on save to be at least 1; new and cleared configurations start at 2.
        ''' </summary>
        Public Interval As Integer
        ''' <summary>
        ''' Read from the database on load, but Button_Gem_Click always sets it to 0 before saving.
        ''' </summary>
        Public Offset As Integer
        ''' <summary>
        ''' Trimmed free text from TextBox_AktiveUger; Nothing when the box is blank, which is
        ''' stored as NULL.
        ''' </summary>
        Public AktiveUger As String
        ''' <summary>
        ''' Moved to a Monday before saving; a NULL column value loads as Today.
        ''' </summary>
        Public StartDate As Date
        ''' <summary>
        ''' FraTid and TilTid are set together or cleared together from CheckBox_BrugTid, and the
        ''' window is shown only when both have values.
        ''' </summary>
        Public FraTid As TimeSpan?
        Public TilTid As TimeSpan?
        ''' <summary>
        ''' Indexes of the checked items in CheckedListBox_Ugedage, stored as a comma-joined string;
        ''' checking items 0, 2 and 4 saves "0,2,4".
        ''' </summary>
        Public Ugedage As New List(Of Integer)
        ''' <summary>
        ''' Holds EmployeeInfo.ID values, while the list boxes show only names, so every UI action
        ''' maps a name back to an ID.
        ''' </summary>
        Public TildelteMedarbejdere As New List(Of String)
        ''' <summary>
        ''' Kept in the same order as the rows of DataGridView_Perioder, because removing a period
        ''' uses the grid row index as the list index; loading sorts it by DateFrom.
        ''' </summary>
        Public Perioder As New List(Of BlockPeriod)
    End Class

    ''' <summary>
    ''' Repräsenterar en aktiv periode för en blokeringsregel
    ''' </summary>
    Public Class BlockPeriod
        ''' <summary>
        ''' -1 for periods added in the form. Saving never reads this value: all period rows are
        ''' deleted and inserted again, so the database gives them new IDs.
        ''' </summary>
        Public PeriodID As Integer = -1
        ''' <summary>
        ''' Periods added through the form always have DateTo strictly later than DateFrom.
        ''' </summary>
        Public DateFrom As Date
        Public DateTo As Date
    End Class

    ''' <summary>
    ''' Information om en medarbejder
    ''' </summary>
    Public Class EmployeeInfo
        ''' <summary>
        ''' Taken from the loaded user's Id1 and compared with EmployeeID in the assignment table.
        ''' </summary>
        Public ID As String
        ''' <summary>
        ''' Shown in both list boxes, and also the key used to find an employee again and to look up
        ''' _medarbejderRegelMap, so names act as identifiers in the UI.
        ''' </summary>
        Public Navn As String
    End Class

    ''' <summary>
    ''' Plannummer
    ''' </summary>
    Public Property Plannr As Integer

    ''' <summary>
    ''' Alle konfigurationer
    ''' </summary>
    Private Konfigurationer As New List(Of BlockConfiguration)

    ''' <summary>
    ''' Alle medarbejdere i planen
    ''' </summary>
    Private AlleMedarbejdere As New List(Of EmployeeInfo)

    ''' <summary>
    ''' Aktuel konfiguration der redigeres
    ''' </summary>
    Private AktuelKonfiguration As BlockConfiguration = Nothing

    ''' <summary>
    ''' Cache over hvilke medarbejdere der er tildelt regler fra andre konfigurationer
    ''' </summary>
    Private _medarbejderRegelMap As New Dictionary(Of String, List(Of String))

    ''' <summary>
    ''' Tooltip til medarbejder-listen
    ''' </summary>
    Private _tilgaengeligTooltip As New ToolTip()

    ''' <summary>
    ''' Index for tooltip hover tracking
    ''' </summary>
    Private _lastTooltipIndex As Integer = -1

    ''' <summary>
    ''' Formloekket
    ''' </summary>
    Private Sub BlockPreferencesAdmin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Opret database tabeller hvis de ikke eksisterer
        OpretDatabaseTabeller()

        ' Indlaes data
        IndlaesAlleMedarbejder()
        ' Both lists must be filled before OpdaterKonfigurationerListe, since showing a selected
        ' configuration looks names up in AlleMedarbejdere.
        IndlaesKonfigurationer()

        ' Tilgaengelige medarbejdere listbox med tooltip support
        ListBox_TilgaengeligeMedarbejdere.DrawMode = DrawMode.OwnerDrawFixed
        ' DrawItem is only raised because DrawMode was just set to OwnerDrawFixed; the handlers
        ' are attached here with AddHandler rather than through Handles.
        AddHandler ListBox_TilgaengeligeMedarbejdere.DrawItem, AddressOf TilgaengeligeLB_DrawItem
        ' MouseMove drives the tooltip that lists a hovered employee's other configurations.
        AddHandler ListBox_TilgaengeligeMedarbejdere.MouseMove, AddressOf TilgaengeligeLB_MouseMove

        ' Opdater UI
        OpdaterKonfigurationerListe()

        ' Saet vindue storrelse
        Me.Width = 1000
        ' The window size is set after the data is loaded and the list has been filled.
        Me.Height = 850
    End Sub

    ''' <summary>
    ''' Opretter database tabeller hvis de ikke eksisterer
    ''' </summary>
    Private Sub OpretDatabaseTabeller()
        ' Opret BlockConfigurations tabel
        Try
            ' The result is used late-bound as a data set holding a table named by the second
            ' argument, here "Check".
            Dim checkTable As Object = connect_db.SQL_con("SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES " &
                "WHERE TABLE_NAME = 'Plan_Autoroaster_BlockConfigurations'",
                "Check", "Tjekker BlockConfigurations tabel", Nothing, False, True, "", "")

            ' The table counts as present only when the query returns a row with a count above 0;
            ' a Nothing result or an empty table leads to the create branch.
            If checkTable IsNot Nothing AndAlso checkTable.Tables("Check").Rows.Count > 0 AndAlso CInt(checkTable.Tables("Check").Rows(0)(0)) > 0 Then
                ' Tabellen eksisterer allerede
                Console.WriteLine("[INFO] BlockConfigurations tabel eksisterer allerede")
            Else
                ' Tabellen eksisterer ikke - opret den
                connect_db.SQL_con("
                CREATE TABLE Plan_Autoroaster_BlockConfigurations (
                    ConfigID INT IDENTITY(1,1) PRIMARY KEY,
                    Lnogle VARCHAR(50) NOT NULL,
                    Plannr INT NOT NULL,
                    Navn NVARCHAR(200) NOT NULL,
                    Beskrivelse NVARCHAR(500),
                    Interval INT NOT NULL,
                    Offset INT NOT NULL,
                    StartDate DATE NOT NULL,
                    FromTime TIME NULL,
                    ToTime TIME NULL,
                    Ugedage VARCHAR(50) NOT NULL
                )
            ", "Create", "Opretter BlockConfigurations tabel", Nothing, False, True, "", "")

                ' Created only in the same branch as the configurations table, after it, because
                ' its foreign key refers to it; ON DELETE CASCADE removes assignments together
                ' with their configuration.
                connect_db.SQL_con("
                CREATE TABLE Plan_Autoroaster_BlockConfigurationEmployees (
                    ConfigID INT NOT NULL,
                    EmployeeID VARCHAR(50) NOT NULL,
                    CONSTRAINT PK_BlockConfigEmployees PRIMARY KEY (ConfigID, EmployeeID),
                    CONSTRAINT FK_BlockConfig FOREIGN KEY (ConfigID) REFERENCES Plan_Autoroaster_BlockConfigurations(ConfigID) ON DELETE CASCADE
                )
            ", "Create", "Opretter BlockConfigurationEmployees tabel", Nothing, False, True, "", "")

                Console.WriteLine("[INFO] Blokeringskonfiguration tabeller oprettet")
            End If
        Catch ex As Exception
            ' Errors are only written to the console, and the later checks still run.
            Console.WriteLine($"[ERROR] Kunne ikke oprette tabeller: {ex.Message}")
        End Try

        ' Tilføj AktiveUger kolonne hvis den ikke eksisterer
        Try
            ' AktiveUger is not part of the CREATE TABLE above, so this step also adds it to a
            ' table created moments earlier in the same run.
            Dim checkColumn As Object = connect_db.SQL_con("SELECT COUNT(*) FROM INFORMATION_SCHEMA.COLUMNS " &
                "WHERE TABLE_NAME = 'Plan_Autoroaster_BlockConfigurations' AND COLUMN_NAME = 'AktiveUger'",
                "CheckColumn", "Tjekker AktiveUger kolonne", Nothing, False, True, "", "")

            ' The column is added only when the count is exactly 0; a Nothing result falls to the
            ' else branch and is logged as already existing.
            If checkColumn IsNot Nothing AndAlso checkColumn.Tables("CheckColumn").Rows.Count > 0 AndAlso CInt(checkColumn.Tables("CheckColumn").Rows(0)(0)) = 0 Then
                connect_db.SQL_con("ALTER TABLE Plan_Autoroaster_BlockConfigurations ADD AktiveUger VARCHAR(50) NULL",
                "AlterTable", "Tilføjer AktiveUger kolonne", Nothing, False, True, "", "")
                Console.WriteLine("[INFO] AktiveUger kolonne tilføjet til BlockConfigurations tabel")
            Else
                Console.WriteLine("[INFO] AktiveUger kolonne eksisterer allerede")
            End If
        Catch ex As Exception
            Console.WriteLine($"[ERROR] Kunne ikke tilføje AktiveUger kolonne: {ex.Message}")
        End Try

        ' Opret BlockConfigPeriods tabel
        Try
            Dim checkPeriodsTable As Object = connect_db.SQL_con("SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES " &
                "WHERE TABLE_NAME = 'Plan_Autoroaster_BlockConfigPeriods'",
                "CheckPeriods", "Tjekker BlockConfigPeriods tabel", Nothing, False, True, "", "")

            ' Unlike the first check, creation here needs a non-null result with a count of 0;
            ' with a Nothing result no table is created.
            If checkPeriodsTable IsNot Nothing AndAlso checkPeriodsTable.Tables("CheckPeriods").Rows.Count > 0 AndAlso CInt(checkPeriodsTable.Tables("CheckPeriods").Rows(0)(0)) = 0 Then
            ' Periods carry Lnogle as well as ConfigID, and cascade away when their configuration
            ' row is deleted.
            connect_db.SQL_con("
                    CREATE TABLE Plan_Autoroaster_BlockConfigPeriods (
                        PeriodID INT IDENTITY(1,1) PRIMARY KEY,
                        ConfigID INT NOT NULL,
                        Lnogle VARCHAR(50) NOT NULL,
                        DateFrom DATE NOT NULL,
                        DateTo DATE NOT NULL,
                        FOREIGN KEY (ConfigID) REFERENCES Plan_Autoroaster_BlockConfigurations(ConfigID) ON DELETE CASCADE
                    )", "CreatePeriods", "Opretter BlockConfigPeriods tabel", Nothing, False, True, "", "")
                Console.WriteLine("[INFO] BlockConfigPeriods tabel oprettet")
            Else
                Console.WriteLine("[INFO] BlockConfigPeriods tabel eksisterer allerede")
            End If
        Catch ex As Exception
            Console.WriteLine($"[ERROR] Kunne ikke oprette BlockConfigPeriods tabel: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Indlaeser alle medarbejdere fra planen
    ''' </summary>
    Private Sub IndlaesAlleMedarbejder()
        Try
            ' Cleared first so that loading again does not duplicate entries.
            AlleMedarbejdere.Clear()

            ' Plan_Ansat is matched with LIKE; for Plannr 7 the pattern is "%,7|%", so only values
            ' containing ",7|" match. Rows also need a non-empty ID and Aktive = 1, and come
            ' ordered by id.
            Dim sqlCmd As String = "SELECT UserId,   Navn,    id  FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = FatherId where Lnogle = @Lnogle and ID <> '' and Plan_Ansat like @PlanAnsat and Aktive = 1  order by id"
            Dim sqlParams As SqlClient.SqlParameter() = {
                New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle),
                New SqlClient.SqlParameter("@PlanAnsat", "%," & Plannr & "|%")
            }
            ' Same late-bound data set use as SQL_con, here with parameters.
            Dim ds As Object = connect_db.SQL_conV2(sqlCmd, "Employees", "Henter medarbejdere", sqlParams, False, True, "", "")

            If ds IsNot Nothing AndAlso ds.Tables("Employees").Rows.Count > 0 Then
                For Each row As System.Data.DataRow In ds.Tables("Employees").Rows
                    ' Tjek om medarbejderen er ansat i planen
                    Dim user As Object = New SingleUser()
                    ' One extra user lookup per returned row, keyed by UserId.
                    Call All_Users.GetSingelUserFromId1(user, row("UserId"))
                    ' A second filter on top of the SQL: only users for whom
                    ' Plan_funk.Ansat_I_Fremtid returns "Ja" for this plan are kept.
                    If Plan_funk.Ansat_I_Fremtid(Plannr, user.planAnsat, "", 0) = "Ja" Then
                        ' ID and name come from the loaded user object, not from the query row.
                        Dim emp As New EmployeeInfo With {
                            .ID = user.Id1,
                        .Navn = user.Navn.ToString
                    }
                        AlleMedarbejdere.Add(emp)
                    End If
                Next
            End If
            ' An exception part way through keeps the employees already added, and the form
            ' carries on with that list.
            Console.WriteLine($"[INFO] Indlæste {AlleMedarbejdere.Count} medarbejdere")
        Catch ex As Exception
            Console.WriteLine($"[ERROR] Kunne ikke indlæse medarbejdere: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Indlaeser alle konfigurationer fra database
    ''' </summary>
    Private Sub IndlaesKonfigurationer()
        Try
            ' Cleared first so that loading again does not duplicate entries.
            Konfigurationer.Clear()

            ' Filtered on Lnogle and Plannr, so only this plan's configurations are listed.
            ' Saving writes this form's Plannr.
            Dim sqlCmd As String = "SELECT * FROM Plan_Autoroaster_BlockConfigurations WHERE Lnogle = @Lnogle AND Plannr = @Plannr ORDER BY Navn"
            Dim sqlParams As SqlClient.SqlParameter() = {
                New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle),
                New SqlClient.SqlParameter("@Plannr", Plannr)
            }
            Dim ds As Object = connect_db.SQL_conV2(sqlCmd, "Configs", "Henter blokeringskonfigurationer", sqlParams, False, True, "", "")

            ' With no rows the list stays empty and the per-configuration queries below are
            ' skipped.
            If ds Is Nothing OrElse ds.Tables("Configs").Rows.Count = 0 Then
                Console.WriteLine("[INFO] Ingen blokeringskonfigurationer fundet")
                Exit Sub
            End If

            For Each row As System.Data.DataRow In ds.Tables("Configs").Rows
                ' Nullable columns get defaults: Beskrivelse becomes "", StartDate becomes Today,
                ' FromTime and ToTime become Nothing, and AktiveUger stays Nothing. Reading
                ' AktiveUger needs the column that OpretDatabaseTabeller adds.
                Dim config As New BlockConfiguration With {
                .ConfigID = CInt(row("ConfigID")),
                .Plannr = CInt(row("Plannr")),
                .Navn = row("Navn").ToString,
                .Beskrivelse = If(row("Beskrivelse") IsNot DBNull.Value, row("Beskrivelse").ToString, ""),
                .Interval = CInt(row("Interval")),
                .Offset = CInt(row("Offset")),
                .StartDate = If(row("StartDate") IsNot DBNull.Value, CDate(row("StartDate")), Today),
                .FraTid = If(row("FromTime") Is DBNull.Value, CType(Nothing, TimeSpan?), CType(row("FromTime"), TimeSpan)),
                .TilTid = If(row("ToTime") Is DBNull.Value, CType(Nothing, TimeSpan?), CType(row("ToTime"), TimeSpan)),
                .AktiveUger = If(row("AktiveUger") IsNot DBNull.Value, row("AktiveUger").ToString, Nothing),
                .Ugedage = ParseIntList(row("Ugedage").ToString)
            }

                ' Indlaes tildelte medarbejdere
                Dim empParams As SqlClient.SqlParameter() = {
                    New SqlClient.SqlParameter("@ConfigID", config.ConfigID)
                }
                ' Assignments are read with one query per configuration.
                Dim empData As Object = connect_db.SQL_conV2("SELECT EmployeeID FROM Plan_Autoroaster_BlockConfigurationEmployees " &
                "WHERE ConfigID = @ConfigID",
                "Employees", "Henter tildelte medarbejdere", empParams, False, True, "", "")

                If empData IsNot Nothing AndAlso empData.Tables("Employees").Rows.Count > 0 Then
                    For Each empRow As System.Data.DataRow In empData.Tables("Employees").Rows
                        config.TildelteMedarbejdere.Add(empRow("EmployeeID").ToString)
                    Next
                End If

                ' Indlaes perioder for denne konfiguration
                Dim periodSql As String = "SELECT PeriodID, DateFrom, DateTo FROM Plan_Autoroaster_BlockConfigPeriods WHERE ConfigID = @ConfigID AND Lnogle = @Lnogle ORDER BY DateFrom"
                ' Periods are filtered by Lnogle as well and ordered by DateFrom, which sets the
                ' row order later shown in the grid.
                Dim periodParams As SqlClient.SqlParameter() = {
                    New SqlClient.SqlParameter("@ConfigID", config.ConfigID),
                    New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle)
                }
                Dim periodData As Object = connect_db.SQL_conV2(periodSql, "Periods", "Henter perioder", periodParams, False, True, "", "")

                If periodData IsNot Nothing AndAlso periodData.Tables("Periods").Rows.Count > 0 Then
                    For Each periodRow As System.Data.DataRow In periodData.Tables("Periods").Rows
                        config.Perioder.Add(New BlockPeriod With {
                            .PeriodID = CInt(periodRow("PeriodID")),
                            .DateFrom = CDate(periodRow("DateFrom")),
                            .DateTo = CDate(periodRow("DateTo"))
                        })
                    Next
                End If

                ' Added only after its employees and periods are attached, so a failure in those
                ' queries leaves the configuration out.
                Konfigurationer.Add(config)
            Next

            ' A failure in any query stops the loop; configurations already added stay in the
            ' list.
            Console.WriteLine($"[INFO] Indlæste {Konfigurationer.Count} blokeringskonfigurationer")
        Catch ex As Exception
            Console.WriteLine($"[ERROR] Kunne ikke indlæse konfigurationer: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Parse kommaseparerede heltall til liste
    ''' </summary>
    Private Function ParseIntList(str As String) As List(Of Integer)
        ' Returns an empty list for Nothing, empty or whitespace input.
        Dim result As New List(Of Integer)
        If String.IsNullOrWhiteSpace(str) Then Return result
        ' Each part is trimmed and parsed; parts that are not integers are skipped, so "1, 3,x,,5"
        ' gives 1, 3 and 5.
        For Each part As String In str.Split(","c)
            Dim val As Integer
            If Integer.TryParse(part.Trim, val) Then result.Add(val)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Opdaterer konfigurationslisten i UI
    ''' </summary>
    Private Sub OpdaterKonfigurationerListe()
        ' Items hold names only, and item i stands for Konfigurationer(i); the selection handler
        ' depends on that matching order.
        ListBox_Konfigurationer.Items.Clear()
        For Each config As BlockConfiguration In Konfigurationer
            ListBox_Konfigurationer.Items.Add(config.Navn)
        Next

        ' Vaelg aktuel konfiguration hvis der er en
        If AktuelKonfiguration IsNot Nothing Then
            ' The selection is restored by ConfigID, not by name.
            Dim idx As Integer = Konfigurationer.FindIndex(Function(c) c.ConfigID = AktuelKonfiguration.ConfigID)
            If idx >= 0 Then
                ListBox_Konfigurationer.SelectedIndex = idx
            End If
        End If
    End Sub

    ''' <summary>
    ''' Haandterer valg af konfiguration i listen
    ''' </summary>
    Private Sub ListBox_Konfigurationer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox_Konfigurationer.SelectedIndexChanged
        ' A negative index means nothing is selected: the details are cleared and both group boxes
        ' are disabled so no edit can target a missing configuration.
        If ListBox_Konfigurationer.SelectedIndex < 0 Then
            AktuelKonfiguration = Nothing
            RydDetaljer()
            GroupBox_Detaljer.Enabled = False
            GroupBox_Medarbejdere.Enabled = False
            Exit Sub
        End If

        ' Indexes straight into Konfigurationer, relying on the list box having been filled in the
        ' same order.
        AktuelKonfiguration = Konfigurationer(ListBox_Konfigurationer.SelectedIndex)
        GroupBox_Detaljer.Enabled = True
        GroupBox_Medarbejdere.Enabled = True

        VisDataljer()
    End Sub

    ''' <summary>
    ''' Rydder detaljerne i UI
    ''' </summary>
    Private Sub RydDetaljer()
        ' Clears the details back to the same defaults a new configuration gets: interval 2, this
        ' week's Monday and no time window.
        TextBox_Navn.Text = ""
        TextBox_Beskrivelse.Text = ""
        NumericUpDown_Interval.Value = 2
        TextBox_AktiveUger.Text = ""
        DateTimePicker_StartDate.Value = FindNaermestMandag(Today)
        CheckBox_BrugTid.Checked = False
        ' The time pickers hold full DateTime values; only TimeOfDay is used on save.
        DateTimePicker_FraTid.Value = Today.Date.AddHours(8)
        DateTimePicker_TilTid.Value = Today.Date.AddHours(16)

        ' Ryd ugedage
        For i As Integer = 0 To CheckedListBox_Ugedage.Items.Count - 1
            ' Unchecks every weekday item.
            CheckedListBox_Ugedage.SetItemChecked(i, False)
        Next

        ' Ryd medarbejder lister
        ListBox_TilgaengeligeMedarbejdere.Items.Clear()
        ListBox_TildelteMedarbejdere.Items.Clear()

        ' Ryd perioder
        DataGridView_Perioder.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Viser detaljerne for den valgte konfiguration
    ''' </summary>
    Private Sub VisDataljer()
        ' Copies every field of AktuelKonfiguration into the controls.
        If AktuelKonfiguration Is Nothing Then Exit Sub

        TextBox_Navn.Text = AktuelKonfiguration.Navn
        TextBox_Beskrivelse.Text = AktuelKonfiguration.Beskrivelse
        ' NumericUpDown throws ArgumentOutOfRangeException when the value lies outside its Minimum
        ' and Maximum.
        NumericUpDown_Interval.Value = AktuelKonfiguration.Interval
        TextBox_AktiveUger.Text = If(AktuelKonfiguration.AktiveUger IsNot Nothing, AktuelKonfiguration.AktiveUger, "")
        DateTimePicker_StartDate.Value = AktuelKonfiguration.StartDate

        ' A window is shown only when both times have values; a single stored time is shown as no
        ' window.
        If AktuelKonfiguration.FraTid.HasValue AndAlso AktuelKonfiguration.TilTid.HasValue Then
            CheckBox_BrugTid.Checked = True
            ' The stored time is added to today's date so the pickers show it; the date part is
            ' ignored again on save.
            DateTimePicker_FraTid.Value = Today.Date.Add(AktuelKonfiguration.FraTid.Value)
            DateTimePicker_TilTid.Value = Today.Date.Add(AktuelKonfiguration.TilTid.Value)
        Else
            CheckBox_BrugTid.Checked = False
            DateTimePicker_FraTid.Value = Today.Date.AddHours(8)
            DateTimePicker_TilTid.Value = Today.Date.AddHours(16)
        End If

        ' Saet ugedage
        For i As Integer = 0 To CheckedListBox_Ugedage.Items.Count - 1
            ' Item i is checked when Ugedage contains i; stored numbers with no matching item are
            ' never shown.
            CheckedListBox_Ugedage.SetItemChecked(i, AktuelKonfiguration.Ugedage.Contains(i))
        Next

        ' Vis perioder
        DataGridView_Perioder.Rows.Clear()
        If AktuelKonfiguration.Perioder IsNot Nothing Then
            For Each periode As BlockPeriod In AktuelKonfiguration.Perioder
                ' Periods are shown as text in dd-MM-yyyy format, one grid row per list entry in
                ' list order.
                DataGridView_Perioder.Rows.Add(periode.DateFrom.ToString("dd-MM-yyyy"),
                                               periode.DateTo.ToString("dd-MM-yyyy"))
            Next
        End If

        ' Opdater medarbejder lister
        OpdaterMedarbejderLister()
    End Sub

    ''' <summary>
    ''' Opdaterer tilgaengelige og tildelte medarbejdere
    ''' </summary>
    Private Sub OpdaterMedarbejderLister()
        ' Both lists are cleared even when no configuration is selected.
        ListBox_TilgaengeligeMedarbejdere.Items.Clear()
        ListBox_TildelteMedarbejdere.Items.Clear()

        ' The rule map is rebuilt before any item is added, because adding items makes the
        ' owner-drawn list paint from it.
        If AktuelKonfiguration Is Nothing Then Exit Sub

        ' Byg cache over hvilke medarbejdere der allerede er tildelt i andre konfigurationer
        BygMedarbejderRegelMap()

        ' Tilgaengelige medarbejdere (ikke allerede tildelt)
        For Each emp As EmployeeInfo In AlleMedarbejdere
            ' Lists every loaded employee not assigned to this configuration, including those
            ' assigned elsewhere, which the draw handler marks.
            If Not AktuelKonfiguration.TildelteMedarbejdere.Contains(emp.ID) Then
                ListBox_TilgaengeligeMedarbejdere.Items.Add(emp.Navn)
            End If
        Next

        ' Tildelte medarbejdere
        For Each empId As String In AktuelKonfiguration.TildelteMedarbejdere
            ' IDs with no match in AlleMedarbejdere are not shown, but they stay in
            ' TildelteMedarbejdere and are written again on save.
            Dim emp As EmployeeInfo = AlleMedarbejdere.FirstOrDefault(Function(e) e.ID = empId)
            If emp IsNot Nothing Then
                ListBox_TildelteMedarbejdere.Items.Add(emp.Navn)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Opretter ny konfiguration
    ''' </summary>
    Private Sub Button_NyKonfiguration_Click(sender As Object, e As EventArgs) Handles Button_NyKonfiguration.Click
        ' A new configuration has ConfigID -1 until its first save; Perioder keeps its empty list
        ' from the field initializer.
        Dim newConfig As New BlockConfiguration With {
            .ConfigID = -1,
            .Plannr = Plannr,
        .Navn = "Ny blokering",
        .Beskrivelse = "",
        .Interval = 2,
        .Offset = 0,
        .StartDate = FindNaermestMandag(Date.Today),
        .FraTid = Nothing,
        .TilTid = Nothing,
        .Ugedage = New List(Of Integer),
        .TildelteMedarbejdere = New List(Of String)
    }

        ' Added in memory only; closing the form before saving discards it.
        Konfigurationer.Add(newConfig)
        AktuelKonfiguration = newConfig
        OpdaterKonfigurationerListe()
        ' The new entry is last in Konfigurationer, and selecting it raises SelectedIndexChanged,
        ' which shows its details.
        ListBox_Konfigurationer.SelectedIndex = Konfigurationer.Count - 1
    End Sub

    ''' <summary>
    ''' Sletter den valgte konfiguration
    ''' </summary>
    Private Sub Button_SletKonfiguration_Click(sender As Object, e As EventArgs) Handles Button_SletKonfiguration.Click
        If AktuelKonfiguration Is Nothing Then Exit Sub

        ' Asks the user to confirm; answering No leaves everything unchanged.
        Dim result As DialogResult = MessageBox.Show($"Er du sikker på at du vil slette konfigurationen '{AktuelKonfiguration.Navn}'?",
                                                      "Slet konfiguration",
                                                      MessageBoxButtons.YesNo,
                                                      MessageBoxIcon.Question)

        If result = DialogResult.Yes Then
            Try
                ' Only saved configurations have a row to delete; the cascades on both child
                ' tables remove their employees and periods with it.
                If AktuelKonfiguration.ConfigID > 0 Then
                    Dim deleteParams As SqlClient.SqlParameter() = {
                        New SqlClient.SqlParameter("@ConfigID", AktuelKonfiguration.ConfigID)
                    }
                    connect_db.SQL_conV2("DELETE FROM Plan_Autoroaster_BlockConfigurations WHERE ConfigID = @ConfigID",
                                     "Delete", "Sletter konfiguration", deleteParams, False, True, "", "")
                    Console.WriteLine($"[INFO] Slettet konfiguration {AktuelKonfiguration.ConfigID} fra database")
                End If

                ' Removed by reference from the in-memory list, then the list box is rebuilt and
                ' the details cleared.
                Konfigurationer.Remove(AktuelKonfiguration)
                AktuelKonfiguration = Nothing
                OpdaterKonfigurationerListe()
                RydDetaljer()
            Catch ex As Exception
                ' On a database error the configuration stays in the list and stays selected.
                MessageBox.Show($"Kunne ikke slette konfiguration: {ex.Message}", "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Tilfoejer valgte medarbejdere til konfigurationen
    ''' </summary>
    Private Sub Button_TilfoejMedarbejder_Click(sender As Object, e As EventArgs) Handles Button_TilfoejMedarbejder.Click
        If AktuelKonfiguration Is Nothing Then Exit Sub
        If ListBox_TilgaengeligeMedarbejdere.SelectedItems.Count = 0 Then Exit Sub

        ' Brug SelectedItems for at understotte multi-valg
        For Each selectedItems In ListBox_TilgaengeligeMedarbejdere.SelectedItems
            Dim empName As String = CStr(selectedItems)
            ' The list boxes hold names only, so the employee is found by name. With two employees
            ' of the same name, the first one in AlleMedarbejdere not yet assigned is taken.
            Dim emp As EmployeeInfo = AlleMedarbejdere.FirstOrDefault(Function(x) x.Navn = empName AndAlso Not AktuelKonfiguration.TildelteMedarbejdere.Contains(x.ID))

            ' The extra Contains check keeps TildelteMedarbejdere free of duplicate IDs, which the
            ' assignment table's primary key requires on save.
            If emp IsNot Nothing AndAlso Not AktuelKonfiguration.TildelteMedarbejdere.Contains(emp.ID) Then
                AktuelKonfiguration.TildelteMedarbejdere.Add(emp.ID)
            End If
        Next

        ' Rebuilds both lists and the rule map so the moved names change sides.
        OpdaterMedarbejderLister()
    End Sub

    ''' <summary>
    ''' Fjerner valgte medarbejdere fra konfigurationen
    ''' </summary>
    Private Sub Button_FjernMedarbejder_Click(sender As Object, e As EventArgs) Handles Button_FjernMedarbejder.Click
        If AktuelKonfiguration Is Nothing Then Exit Sub
        If ListBox_TildelteMedarbejdere.SelectedItems.Count = 0 Then Exit Sub

        ' Brug SelectedItems for at understotte multi-valg
        For Each selectedItems In ListBox_TildelteMedarbejdere.SelectedItems
            Dim empName As String = CStr(selectedItems)
            ' Same name lookup as when adding, among the employees assigned.
            Dim emp As EmployeeInfo = AlleMedarbejdere.FirstOrDefault(Function(x) x.Navn = empName AndAlso AktuelKonfiguration.TildelteMedarbejdere.Contains(x.ID))

            If emp IsNot Nothing Then
                ' Removes the first matching ID from the assignment list.
                AktuelKonfiguration.TildelteMedarbejdere.Remove(emp.ID)
            End If
        Next

        ' Rebuilds both lists and the rule map so the moved names change sides.
        OpdaterMedarbejderLister()
    End Sub

    ''' <summary>
    ''' Gemmer den aktuelle konfiguration
    ''' </summary>
    Private Sub Button_Gem_Click(sender As Object, e As EventArgs) Handles Button_Gem.Click
        If AktuelKonfiguration Is Nothing Then Exit Sub

        ' Validér startdato er en mandag
        DateTimePicker_StartDate_ValueChanged()

        ' Laes UI data ind i objektet
        Try
            ' By this point the Monday check above has already corrected the picker, so StartDate
            ' is read as a Monday.
            AktuelKonfiguration.Plannr = Plannr
            AktuelKonfiguration.Navn = TextBox_Navn.Text.Trim
            AktuelKonfiguration.Beskrivelse = TextBox_Beskrivelse.Text.Trim
            AktuelKonfiguration.Interval = CInt(NumericUpDown_Interval.Value)
            ' Offset is always saved as 0.
            AktuelKonfiguration.Offset = 0
            AktuelKonfiguration.AktiveUger = If(String.IsNullOrWhiteSpace(TextBox_AktiveUger.Text), Nothing, TextBox_AktiveUger.Text.Trim)
            ' Date drops the time of day from the picker value.
            AktuelKonfiguration.StartDate = DateTimePicker_StartDate.Value.Date

            ' Times are taken only when the checkbox is ticked; otherwise both are cleared,
            ' whatever the pickers show.
            If CheckBox_BrugTid.Checked Then
                AktuelKonfiguration.FraTid = DateTimePicker_FraTid.Value.TimeOfDay
                AktuelKonfiguration.TilTid = DateTimePicker_TilTid.Value.TimeOfDay
            Else
                AktuelKonfiguration.FraTid = Nothing
                AktuelKonfiguration.TilTid = Nothing
            End If

            ' Laes ugedage
            AktuelKonfiguration.Ugedage.Clear()
            ' Weekdays are rebuilt from the checked item indexes, replacing the previous list.
            For i As Integer = 0 To CheckedListBox_Ugedage.Items.Count - 1
                If CheckedListBox_Ugedage.GetItemChecked(i) Then
                    AktuelKonfiguration.Ugedage.Add(i)
                End If
            Next

            ' Validering
            If String.IsNullOrWhiteSpace(AktuelKonfiguration.Navn) Then
                ' Validation runs after the object has been changed, so a rejected save keeps the
                ' edited values in memory without writing them.
                MessageBox.Show("Navn må ikke være tomt", "Valideringsfejl", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Interval must be 1 or more.
            If AktuelKonfiguration.Interval < 1 Then
                MessageBox.Show("Interval skal være mindst 1", "Valideringsfejl", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Gem til database
            GemKonfiguration(AktuelKonfiguration)
            ' The list is rebuilt so a changed name shows, and the saved configuration is selected
            ' again.
            OpdaterKonfigurationerListe()
            MessageBox.Show("Konfiguration gemt", "Gemt", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ' The statements in GemKonfiguration run one at a time, so those before a failing one
            ' stay applied.
            MessageBox.Show($"Kunne ikke gemme konfiguration: {ex.Message}", "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Gemmer en konfiguration til database
    ''' </summary>
    Private Sub GemKonfiguration(config As BlockConfiguration)
        ' An empty weekday list gives "", which the NOT NULL column accepts and ParseIntList reads
        ' back as an empty list.
        Dim ugedageStr As String = String.Join(",", config.Ugedage)
        Dim sql As String
        Dim params As SqlClient.SqlParameter()

        ' Inserts when the configuration has never been saved; otherwise it updates the row with
        ' this ConfigID.
        If config.ConfigID <= 0 Then
            ' INSERT ny konfiguration
            sql = "INSERT INTO Plan_Autoroaster_BlockConfigurations " &
              "(Lnogle, Plannr, Navn, Beskrivelse, Interval, Offset, StartDate, FromTime, ToTime, AktiveUger, Ugedage) " &
              "VALUES (@Lnogle, @Plannr, @Navn, @Beskrivelse, @Interval, @Offset, @StartDate, @FromTime, @ToTime, @AktiveUger, @Ugedage); " &
              "SELECT SCOPE_IDENTITY();"

            ' An empty description or AktiveUger is sent as NULL, and a missing time as a NULL
            ' TIME.
            params = {
            New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle),
            New SqlClient.SqlParameter("@Plannr", config.Plannr),
            New SqlClient.SqlParameter("@Navn", config.Navn),
            New SqlClient.SqlParameter("@Beskrivelse", If(Not String.IsNullOrEmpty(config.Beskrivelse), CType(config.Beskrivelse, Object), DBNull.Value)),
            New SqlClient.SqlParameter("@Interval", config.Interval),
            New SqlClient.SqlParameter("@Offset", config.Offset),
            New SqlClient.SqlParameter("@StartDate", config.StartDate.Date),
            New SqlClient.SqlParameter("@FromTime", If(config.FraTid.HasValue, CType(config.FraTid.Value, Object), DBNull.Value)),
            New SqlClient.SqlParameter("@ToTime", If(config.TilTid.HasValue, CType(config.TilTid.Value, Object), DBNull.Value)),
            New SqlClient.SqlParameter("@AktiveUger", If(Not String.IsNullOrEmpty(config.AktiveUger), CType(config.AktiveUger, Object), DBNull.Value)),
            New SqlClient.SqlParameter("@Ugedage", ugedageStr)
        }

            ' SCOPE_IDENTITY returns the new ConfigID as the only row of the "Insert" table.
            Dim resultData As Object = connect_db.SQL_conV2(sql, "Insert", "Gemmer ny konfiguration", params, False, True, "", "")
            If resultData IsNot Nothing AndAlso resultData.Tables("Insert").Rows.Count > 0 Then
                ' Storing the new ID on the object makes the child rows below use it, and later
                ' saves take the update branch.
                config.ConfigID = CInt(resultData.Tables("Insert").Rows(0)(0))
                Console.WriteLine($"[INFO] Ny konfiguration oprettet med ID {config.ConfigID}")
            End If
        Else
            ' UPDATE eksisterende konfiguration
            sql = "UPDATE Plan_Autoroaster_BlockConfigurations SET " &
                  "Plannr = @Plannr, Navn = @Navn, Beskrivelse = @Beskrivelse, Interval = @Interval, " &
                  "Offset = @Offset, StartDate = @StartDate, FromTime = @FromTime, ToTime = @ToTime, " &
                  "AktiveUger = @AktiveUger, " &
                  "Ugedage = @Ugedage WHERE ConfigID = @ConfigID"

            ' Lnogle is not part of the UPDATE, so it keeps the value written at insert time.
            params = {
                New SqlClient.SqlParameter("@ConfigID", config.ConfigID),
                New SqlClient.SqlParameter("@Plannr", config.Plannr),
                New SqlClient.SqlParameter("@Navn", config.Navn),
                New SqlClient.SqlParameter("@Beskrivelse", If(Not String.IsNullOrEmpty(config.Beskrivelse), CType(config.Beskrivelse, Object), DBNull.Value)),
                New SqlClient.SqlParameter("@Interval", config.Interval),
                New SqlClient.SqlParameter("@Offset", config.Offset),
                New SqlClient.SqlParameter("@StartDate", config.StartDate.Date),
                New SqlClient.SqlParameter("@FromTime", If(config.FraTid.HasValue, CType(config.FraTid.Value, Object), DBNull.Value)),
                New SqlClient.SqlParameter("@ToTime", If(config.TilTid.HasValue, CType(config.TilTid.Value, Object), DBNull.Value)),
                New SqlClient.SqlParameter("@AktiveUger", If(Not String.IsNullOrEmpty(config.AktiveUger), CType(config.AktiveUger, Object), DBNull.Value)),
                New SqlClient.SqlParameter("@Ugedage", ugedageStr)
            }

            connect_db.SQL_conV2(sql, "Update", "Opdaterer konfiguration", params, False, True, "", "")
            Console.WriteLine($"[INFO] Konfiguration {config.ConfigID} opdateret")
        End If

        ' Gem medarbejder tildelinger
        Dim deleteEmpParams As SqlClient.SqlParameter() = {
            New SqlClient.SqlParameter("@ConfigID", config.ConfigID)
        }
        ' Assignments are replaced as a whole: every old row for this ConfigID is deleted, then
        ' one row is inserted per ID. This must run after the insert so that ConfigID holds the
        ' real ID.
        connect_db.SQL_conV2("DELETE FROM Plan_Autoroaster_BlockConfigurationEmployees WHERE ConfigID = @ConfigID",
                        "Delete", "Sletter gamle medarbejder tildelinger", deleteEmpParams, False, True, "", "")

        ' One INSERT per employee; a duplicate ID here would break the (ConfigID, EmployeeID)
        ' primary key.
        For Each empId As String In config.TildelteMedarbejdere
            Dim empSql As String = "INSERT INTO Plan_Autoroaster_BlockConfigurationEmployees (ConfigID, EmployeeID) " &
                               "VALUES (@ConfigID, @EmployeeID)"
            Dim empParams As SqlClient.SqlParameter() = {
                New SqlClient.SqlParameter("@ConfigID", config.ConfigID),
                New SqlClient.SqlParameter("@EmployeeID", empId)
            }
            connect_db.SQL_conV2(empSql, "Insert", "Gemmer medarbejder tildeling", empParams, False, True, "", "")
        Next
        Console.WriteLine($"[INFO] Gemt {config.TildelteMedarbejdere.Count} medarbejder tildelinger")

        ' Slet gamle perioder
        Dim deletePeriodsSql As String = "DELETE FROM Plan_Autoroaster_BlockConfigPeriods WHERE ConfigID = @ConfigID AND Lnogle = @Lnogle"
        Dim deletePeriodsParams As SqlClient.SqlParameter() = {
            New SqlClient.SqlParameter("@ConfigID", config.ConfigID),
            New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle)
        }
        ' Periods are replaced the same way, limited to this ConfigID and Lnogle.
        connect_db.SQL_conV2(deletePeriodsSql, "DeletePeriods", "Sletter gamle perioder", deletePeriodsParams, False, True, "", "")

        ' Gem perioder
        For Each periode As BlockPeriod In config.Perioder
            ' Periods are inserted in list order; PeriodID is not sent, so the identity column
            ' numbers the new rows.
            Dim periodSql As String = "INSERT INTO Plan_Autoroaster_BlockConfigPeriods (ConfigID, Lnogle, DateFrom, DateTo) " &
                                  "VALUES (@ConfigID, @Lnogle, @DateFrom, @DateTo)"
            Dim periodParams As SqlClient.SqlParameter() = {
                New SqlClient.SqlParameter("@ConfigID", config.ConfigID),
                New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle),
                New SqlClient.SqlParameter("@DateFrom", periode.DateFrom),
                New SqlClient.SqlParameter("@DateTo", periode.DateTo)
            }
            connect_db.SQL_conV2(periodSql, "InsertPeriod", "Gemmer periode", periodParams, False, True, "", "")
        Next
        Console.WriteLine($"[INFO] Gemt {config.Perioder.Count} perioder")
    End Sub

    ''' <summary>
    ''' Lukker formen
    ''' </summary>
    Private Sub Button_Luk_Click(sender As Object, e As EventArgs) Handles Button_Luk.Click
        ' Closing discards any unsaved configurations and edits.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Finder naermeste/nuvaerende mandag for en given dato
    ''' </summary>
    ''' <param name="dato">Dato</param>
    ''' <returns>Naermeste mandag</returns>
    Public Function FindNaermestMandag(dato As Date) As Date
        ' DayOfWeek: Sunday=0, Monday=1, ..., Saturday=6
        If dato.DayOfWeek = DayOfWeek.Monday Then
            ' A Monday is returned as is, without its time of day.
            Return dato.Date
        Else
            ' Counts the days back to Monday: a Wednesday (3) gives (3 + 6) Mod 7 = 2, so two days
            ' back; a Sunday (0) gives 6. The result is always the Monday on or before the date,
            ' never a later one.
            Dim offset As Integer = ((dato.DayOfWeek + 6) Mod 7)
            If offset = 0 Then offset = 7
            Return dato.Date.AddDays(-offset)
        End If
    End Function

    ''' <summary>
    ''' Validerer at StartDate er en mandag
    ''' </summary>
    Private Sub DateTimePicker_StartDate_ValueChanged()
        ' Called directly from Button_Gem_Click with no arguments; a non-Monday is moved back to
        ' the Monday of its week and the user is told.
        If DateTimePicker_StartDate.Value.DayOfWeek <> DayOfWeek.Monday Then
            Dim korrektMandag = FindNaermestMandag(DateTimePicker_StartDate.Value)
            DateTimePicker_StartDate.Value = korrektMandag
            MessageBox.Show("Startdato skal være en mandag. Datoen er justeret til nærmeste mandag: " & korrektMandag.ToShortDateString,
                        "Dato justeret", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Toggle tidsoplysninger (FraTid/TilTid) baseret paa checkbox
    ''' </summary>
    Private Sub CheckBox_BrugTid_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_BrugTid.CheckedChanged
        ' Only enables or disables the controls; their values stay, and saving ignores them while
        ' the box is unticked.
        Label_FraTid.Enabled = CheckBox_BrugTid.Checked
        DateTimePicker_FraTid.Enabled = CheckBox_BrugTid.Checked
        Label_TilTid.Enabled = CheckBox_BrugTid.Checked
        DateTimePicker_TilTid.Enabled = CheckBox_BrugTid.Checked
        Label_TidHelp.Enabled = CheckBox_BrugTid.Checked
    End Sub

    ''' <summary>
    ''' Tilfoejer en ny periode til den aktuelle konfiguration
    ''' </summary>
    Private Sub Button_TilfoejPeriode_Click(sender As Object, e As EventArgs) Handles Button_TilfoejPeriode.Click
        If AktuelKonfiguration Is Nothing Then Exit Sub

        ' Date drops the time part, so only whole days are compared.
        Dim fra As Date = DTP_PeriodeFra.Value.Date
        Dim til As Date = DTP_PeriodeTil.Value.Date

        ' Validering
        If til <= fra Then
            ' The end must be strictly later than the start, so a period of one day needs an end
            ' date one day after its start.
            MessageBox.Show("'Til dato' skal være efter 'Fra dato'", "Valideringsfejl", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Tilfoej til objektet
        Dim nyPeriode As New BlockPeriod With {
            .PeriodID = -1,
            .DateFrom = fra,
            .DateTo = til
        }
        ' Added to the object and the grid together, which keeps the list and grid rows in the
        ' same order; it is only stored on Save.
        AktuelKonfiguration.Perioder.Add(nyPeriode)

        ' Tilfoej til UI
        DataGridView_Perioder.Rows.Add(fra.ToString("dd-MM-yyyy"), til.ToString("dd-MM-yyyy"))
    End Sub

    ''' <summary>
    ''' Fjerner den valgte periode fra den aktuelle konfiguration
    ''' </summary>
    Private Sub Button_FjernPeriode_Click(sender As Object, e As EventArgs) Handles Button_FjernPeriode.Click
        If AktuelKonfiguration Is Nothing Then Exit Sub
        If DataGridView_Perioder.SelectedRows.Count = 0 Then Exit Sub

        ' The first selected grid row's index doubles as the index into Perioder.
        Dim idx As Integer = DataGridView_Perioder.SelectedRows(0).Index
        ' The bounds check stops a removal when the grid index has no matching period.
        If idx >= 0 AndAlso idx < AktuelKonfiguration.Perioder.Count Then
            AktuelKonfiguration.Perioder.RemoveAt(idx)
            DataGridView_Perioder.Rows.RemoveAt(idx)
        End If
    End Sub

    ''' <summary>
    ''' Bygger map over hvilke medarbejdere der er tildelt regler (fra andre konfigurationer)
    ''' </summary>
    Private Sub BygMedarbejderRegelMap()
        ' Maps each employee name to the names of the other configurations that assign it; the
        ' draw and tooltip handlers read only this map.
        _medarbejderRegelMap.Clear()
        For Each cfg As BlockConfiguration In Konfigurationer
            ' The current configuration is skipped by ConfigID; while it is unsaved (-1), other
            ' unsaved configurations share that ID and are skipped too.
            If AktuelKonfiguration IsNot Nothing AndAlso cfg.ConfigID = AktuelKonfiguration.ConfigID Then Continue For
            For Each empId As String In cfg.TildelteMedarbejdere
                Dim emp As EmployeeInfo = AlleMedarbejdere.FirstOrDefault(Function(x) x.ID = empId)
                If emp IsNot Nothing Then
                    ' An employee assigned in configurations "A" and "B" ends up with the list
                    ' {"A", "B"} under their name; IDs not in AlleMedarbejdere are left out.
                    If Not _medarbejderRegelMap.ContainsKey(emp.Navn) Then
                        _medarbejderRegelMap(emp.Navn) = New List(Of String)
                    End If
                    _medarbejderRegelMap(emp.Navn).Add(cfg.Navn)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Custom draw for tilgaengelige medarbejdere listbox
    ''' </summary>
    Private Sub TilgaengeligeLB_DrawItem(sender As Object, e As DrawItemEventArgs)
        ' Index is -1 when the list draws without any items.
        If e.Index < 0 Then Exit Sub

        Dim lb As ListBox = DirectCast(sender, ListBox)
        Dim empName As String = lb.Items(e.Index).ToString
        ' The lookup uses the displayed name, which is also the map's key.
        Dim hasRules As Boolean = _medarbejderRegelMap.ContainsKey(empName)

        e.DrawBackground()

        ' The light fill is drawn only for unselected items, so the selection highlight from
        ' DrawBackground stays visible.
        If hasRules AndAlso (e.State And DrawItemState.Selected) = 0 Then
            ' Subtil gul highlight for medarbejdere med tildelte regler
            Using brush As New SolidBrush(Color.FromArgb(255, 255, 220))
                e.Graphics.FillRectangle(brush, e.Bounds)
            End Using
        End If

        ' Selected items take the system highlight text colour; others the normal control text
        ' colour.
        Dim textColor As Color = If((e.State And DrawItemState.Selected) <> 0, SystemColors.HighlightText, SystemColors.ControlText)

        If hasRules Then
            ' A bold copy of the list font marks employees assigned elsewhere; it is created per
            ' draw and disposed right after.
            Using fontBold As New Font(lb.Font, FontStyle.Bold)
                TextRenderer.DrawText(e.Graphics, empName, fontBold, e.Bounds, textColor, TextFormatFlags.VerticalCenter)
            End Using
        Else
            TextRenderer.DrawText(e.Graphics, empName, lb.Font, e.Bounds, textColor, TextFormatFlags.VerticalCenter)
        End If

        ' Draws the focus rectangle last, over the fill and the text.
        e.DrawFocusRectangle()
    End Sub

    ''' <summary>
    ''' Tooltip for tilgaengelige medarbejdere med tildelte regler
    ''' </summary>
    Private Sub TilgaengeligeLB_MouseMove(sender As Object, e As MouseEventArgs)
        Dim lb As ListBox = DirectCast(sender, ListBox)
        ' IndexFromPoint returns -1 when the pointer is not over an item.
        Dim idx As Integer = lb.IndexFromPoint(e.Location)

        ' The tooltip is only updated when the hovered index changes, not on every mouse move.
        If idx = _lastTooltipIndex Then Exit Sub
        _lastTooltipIndex = idx

        ' Outside the items the tooltip text is set to an empty string, hiding it.
        If idx < 0 OrElse idx >= lb.Items.Count Then
            _tilgaengeligTooltip.SetToolTip(lb, "")
            Exit Sub
        End If

        Dim empName As String = lb.Items(idx).ToString
        If _medarbejderRegelMap.ContainsKey(empName) Then
            ' One configuration name per line; an employee in "A" and "B" shows "Tildelt regler:"
            ' followed by A and B on separate lines.
            Dim ruleNames As String = String.Join(vbNewLine, _medarbejderRegelMap(empName))
            _tilgaengeligTooltip.SetToolTip(lb, "Tildelt regler:" & vbNewLine & ruleNames)
        Else
            _tilgaengeligTooltip.SetToolTip(lb, "")
        End If
    End Sub
End Class
