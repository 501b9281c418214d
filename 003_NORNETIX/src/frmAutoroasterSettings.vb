' Edits the autoroaster settings for one Lnogle/Aplan pair: transfer rules that map a plan value
' to a shift code name, four numeric scheduler limits and a weekend default code. The constructor
' copies the caller's settings into a private instance, builds the controls in code, makes sure
' the table and its added columns exist, and loads the shift codes into the grid's combo column
' and the weekend combo. It then overlays any stored database row and fills the controls, and that
' order matters because each step reads what the one before it set up. On Gem the grid and
' controls are read back into `_settings`, the stored row is replaced by a delete followed by an
' insert, and the dialog closes with OK so the caller can read `Settings`.
Partial Public Class frmAutoroasterSettings

    ''' <summary>
    ''' Entry type for the weekend combo. `ToString` makes the list show `KoderNavn`, while `Id1` is
    ''' the value that Gem stores as `WeekendDefaultCode`.
    ''' </summary>
    Private Class VagtkodeItem
        Public Property Id1 As String
        Public Property KoderNavn As String
        Public Overrides Function ToString() As String
            Return KoderNavn
        End Function
    End Class

    ''' <summary>
    ''' `_lnogle` and `_aplan` are the key for every query and for the delete and insert, and they
    ''' match the UNIQUE (Lnogle, Aplan) constraint on the settings table.
    ''' </summary>
    Private _lnogle As String
    Private _aplan As Integer
    ''' <summary>
    ''' Working copy edited by this form. Controls write back into it only in `btnGem_Click`, so
    ''' after Annuller it still holds the loaded values rather than the user's edits.
    ''' </summary>
    Private _settings As SchedulerModuleV2.AutoroasterSettings
    ''' <summary>
    ''' Rows of Id1, KoderNavn and Koder from the last `LoadVagtkoder`. `LookupKoderFromNavn`
    ''' searches it to fill `VagtkodeKoder` when rules are collected.
    ''' </summary>
    Private _vagtkodeTable As DataTable
    ''' <summary>
    ''' Distinct non-empty code names in query order. They are the only values the grid's Vagtkode
    ''' column accepts, and `PopulateControls` checks saved rule names against them.
    ''' </summary>
    Private _vagtkodeNavne As New List(Of String)

    ''' <summary>
    ''' Holds the caller's values overlaid with the database row at construction. It reflects the
    ''' user's edits only after Gem has run.
    ''' </summary>
    Public ReadOnly Property Settings As SchedulerModuleV2.AutoroasterSettings
        Get
            Return _settings
        End Get
    End Property

    Public Sub New(lnogle As String, aplan As Integer, currentSettings As SchedulerModuleV2.AutoroasterSettings)
        _lnogle = lnogle
        _aplan = aplan

        ' The rules are rebuilt as new `TransferRule` objects in a new list, so adding or removing
        ' rules in this form does not touch the caller's list.
        _settings = New SchedulerModuleV2.AutoroasterSettings()
        For Each r In currentSettings.TransferRules
            _settings.TransferRules.Add(New SchedulerModuleV2.TransferRule With {
                .ScheduleName = r.ScheduleName,
                .VagtkodeNavn = r.VagtkodeNavn,
                .VagtkodeKoder = r.VagtkodeKoder,
                .Enabled = r.Enabled
            })
        Next
        _settings.WeekendBlockBeforeAfter = currentSettings.WeekendBlockBeforeAfter
        _settings.FreeFromHeavyShift = currentSettings.FreeFromHeavyShift
        _settings.MaxKonsekutiveDage = currentSettings.MaxKonsekutiveDage
        _settings.FairnessHistoryWeeks = currentSettings.FairnessHistoryWeeks
        ' Hent weekend kode fra currentSettings
        _settings.WeekendDefaultCode = If(currentSettings.WeekendDefaultCode, "")

        ' `LoadVagtkoder` fills controls created by `BuildUI`. `PopulateControls` needs both the
        ' code names and the database overlay from `LoadFromDatabase`, so these calls must stay in
        ' this order.
        BuildUI()
        EnsureTableExists()
        LoadVagtkoder()
        LoadFromDatabase()
        PopulateControls()

    End Sub

    ''' <summary>
    ''' Assigns the `dgvTransfer`, button, `NumericUpDown` and combo fields. Their `Handles` clauses
    ''' require these fields to be declared `WithEvents`, so assigning them here is what connects
    ''' the click handlers.
    ''' </summary>
    Private Sub BuildUI()
        Me.Text = "Planindstillinger - Autoroaster"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Size = New Size(520, 520)

        Dim grpTransfer As New GroupBox()
        grpTransfer.Text = "Overførselsindstillinger (planværdi → vagtkode)"
        grpTransfer.Location = New Point(15, 10)
        grpTransfer.Size = New Size(475, 210)
        Me.Controls.Add(grpTransfer)

        ' The column names "Aktiv", "Planvaerdi" and "Vagtkode" are used as keys in
        ' `PopulateControls`, `CollectRulesFromDGV` and `btnTilfoej_Click`, so renaming a column
        ' breaks those lookups.
        dgvTransfer = New DataGridView()
        dgvTransfer.Location = New Point(15, 22)
        dgvTransfer.Size = New Size(445, 145)
        ' Rows are added only through Tilføj, so no blank new-row placeholder ever reaches
        ' `CollectRulesFromDGV`.
        dgvTransfer.AllowUserToAddRows = False
        dgvTransfer.AllowUserToDeleteRows = False
        dgvTransfer.AllowUserToResizeRows = False
        dgvTransfer.RowHeadersVisible = False
        dgvTransfer.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvTransfer.MultiSelect = False
        dgvTransfer.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgvTransfer.BackgroundColor = SystemColors.Window
        dgvTransfer.BorderStyle = BorderStyle.FixedSingle

        Dim colAktiv As New DataGridViewCheckBoxColumn()
        colAktiv.Name = "Aktiv"
        colAktiv.HeaderText = "Aktiv"
        colAktiv.Width = 50
        dgvTransfer.Columns.Add(colAktiv)

        Dim colPlanVaerdi As New DataGridViewTextBoxColumn()
        colPlanVaerdi.Name = "Planvaerdi"
        colPlanVaerdi.HeaderText = "Planværdi"
        colPlanVaerdi.Width = 140
        dgvTransfer.Columns.Add(colPlanVaerdi)

        ' The items are filled later by `LoadVagtkoder`. A cell value missing from the items would
        ' make the grid raise `DataError`, which is why `PopulateControls` sets only names that
        ' are present.
        Dim colVagtkode As New DataGridViewComboBoxColumn()
        colVagtkode.Name = "Vagtkode"
        colVagtkode.HeaderText = "Vagtkode"
        colVagtkode.Width = 230
        colVagtkode.FlatStyle = FlatStyle.Flat
        dgvTransfer.Columns.Add(colVagtkode)

        grpTransfer.Controls.Add(dgvTransfer)

        btnTilfoej = New Button()
        btnTilfoej.Text = "Tilføj"
        btnTilfoej.Location = New Point(15, 174)
        btnTilfoej.Size = New Size(70, 26)
        grpTransfer.Controls.Add(btnTilfoej)

        btnFjern = New Button()
        btnFjern.Text = "Fjern"
        btnFjern.Location = New Point(90, 174)
        btnFjern.Size = New Size(70, 26)
        grpTransfer.Controls.Add(btnFjern)

        Dim grpSettings As New GroupBox()
        grpSettings.Text = "Scheduler parametre"
        grpSettings.Location = New Point(15, 230)
        grpSettings.Size = New Size(475, 195)
        Me.Controls.Add(grpSettings)

        ' Each label and its control sit on a row 35 px below the previous one, and labels are
        ' offset 3 px down so they line up with the control text.
        Dim yPos As Integer = 25
        Dim yGap As Integer = 35

        Dim lblWeekendBlock As New Label()
        lblWeekendBlock.Text = "Weekend-blokering (weekender):"
        lblWeekendBlock.Location = New Point(15, yPos + 3)
        lblWeekendBlock.Size = New Size(250, 20)
        grpSettings.Controls.Add(lblWeekendBlock)

        nudWeekendBlock = New NumericUpDown()
        nudWeekendBlock.Location = New Point(370, yPos)
        nudWeekendBlock.Size = New Size(85, 23)
        nudWeekendBlock.Minimum = 0
        nudWeekendBlock.Maximum = 10
        ' These starting values are always overwritten by `PopulateControls`. The Minimum and
        ' Maximum set here are the range it clamps stored values into.
        nudWeekendBlock.Value = 3
        grpSettings.Controls.Add(nudWeekendBlock)

        yPos += yGap
        Dim lblFreeFromHeavy As New Label()
        lblFreeFromHeavy.Text = "Pause efter tunge vagter (dage):"
        lblFreeFromHeavy.Location = New Point(15, yPos + 3)
        lblFreeFromHeavy.Size = New Size(250, 20)
        grpSettings.Controls.Add(lblFreeFromHeavy)

        nudFreeFromHeavy = New NumericUpDown()
        nudFreeFromHeavy.Location = New Point(370, yPos)
        nudFreeFromHeavy.Size = New Size(85, 23)
        nudFreeFromHeavy.Minimum = 0
        nudFreeFromHeavy.Maximum = 14
        nudFreeFromHeavy.Value = 3
        grpSettings.Controls.Add(nudFreeFromHeavy)

        yPos += yGap
        Dim lblMaxKonsekutive As New Label()
        lblMaxKonsekutive.Text = "Max konsekutive arbejdsdage:"
        lblMaxKonsekutive.Location = New Point(15, yPos + 3)
        lblMaxKonsekutive.Size = New Size(250, 20)
        grpSettings.Controls.Add(lblMaxKonsekutive)

        nudMaxKonsekutive = New NumericUpDown()
        nudMaxKonsekutive.Location = New Point(370, yPos)
        nudMaxKonsekutive.Size = New Size(85, 23)
        nudMaxKonsekutive.Minimum = 1
        nudMaxKonsekutive.Maximum = 14
        nudMaxKonsekutive.Value = 6
        grpSettings.Controls.Add(nudMaxKonsekutive)

        yPos += yGap
        Dim lblFairnessWeeks As New Label()
        lblFairnessWeeks.Text = "Fairness historik (uger):"
        lblFairnessWeeks.Location = New Point(15, yPos + 3)
        lblFairnessWeeks.Size = New Size(250, 20)
        grpSettings.Controls.Add(lblFairnessWeeks)

        nudFairnessWeeks = New NumericUpDown()
        nudFairnessWeeks.Location = New Point(370, yPos)
        nudFairnessWeeks.Size = New Size(85, 23)
        nudFairnessWeeks.Minimum = 1
        nudFairnessWeeks.Maximum = 52
        nudFairnessWeeks.Value = 12
        grpSettings.Controls.Add(nudFairnessWeeks)

        yPos += yGap
        Dim lblWeekendCode As New Label()
        lblWeekendCode.Text = "Weekend standardkode (lør/søn):"
        lblWeekendCode.Location = New Point(15, yPos + 3)
        lblWeekendCode.Size = New Size(250, 20)
        grpSettings.Controls.Add(lblWeekendCode)

        cboWeekendCode = New ComboBox()
        cboWeekendCode.Location = New Point(370, yPos)
        cboWeekendCode.Size = New Size(85, 23)
        ' DropDownList allows only listed `VagtkodeItem` entries. With nothing selected, Gem
        ' stores an empty weekend code.
        cboWeekendCode.DropDownStyle = ComboBoxStyle.DropDownList
        grpSettings.Controls.Add(cboWeekendCode)

        btnGem = New Button()
        btnGem.Text = "Gem"
        btnGem.Location = New Point(320, 440)
        btnGem.Size = New Size(80, 30)
        Me.Controls.Add(btnGem)

        btnAnnuller = New Button()
        btnAnnuller.Text = "Annuller"
        btnAnnuller.Location = New Point(410, 440)
        btnAnnuller.Size = New Size(80, 30)
        ' Annuller closes the dialog with Cancel and does not save. Gem has no `DialogResult` of
        ' its own and sets OK only after saving.
        btnAnnuller.DialogResult = DialogResult.Cancel
        Me.Controls.Add(btnAnnuller)
        Me.CancelButton = btnAnnuller
    End Sub

    '  TABEL OPSÆTNING
    'Tilføj TransferRules kolonne hvis den mangler
    Private Sub EnsureTableExists()
        ' Each of the three statements is guarded by IF NOT EXISTS, so opening the form again
        ' changes nothing. A failure is only logged to the console, and the loads that follow then
        ' catch their own errors.
        Try
            ' Opret tabel med alle kolonner
            Dim createSQL As String = "IF NOT EXISTS (SELECT * FROM sysobjects WHERE name='Plan_Autoroaster_Settings' AND xtype='U') " &
                                     "CREATE TABLE Plan_Autoroaster_Settings ( " &
                                     "[ID] [int] IDENTITY(1,1) NOT NULL, " &
                                     "[Lnogle] [varchar](50) NOT NULL, " &
                                     "[Aplan] [int] NOT NULL, " &
                                     "[TransferFri] [bit] NOT NULL DEFAULT 0, " &
                                     "[TransferFriKode] [nvarchar](100) DEFAULT '/', " &
                                     "[TransferBF] [bit] NOT NULL DEFAULT 0, " &
                                     "[TransferBFKode] [nvarchar](100) DEFAULT 'BF', " &
                                     "[TransferSovnDag] [bit] NOT NULL DEFAULT 0, " &
                                     "[TransferSovnDagKode] [nvarchar](100) DEFAULT '', " &
                                     "[TransferRules] [nvarchar](MAX) NULL, " &
                                     "[WeekendBlockBeforeAfter] [int] NOT NULL DEFAULT 3, " &
                                     "[FreeFromHeavyShift] [int] NOT NULL DEFAULT 3, " &
                                     "[MaxKonsekutiveDage] [int] NOT NULL DEFAULT 6, " &
                                     "[FairnessHistoryWeeks] [int] NOT NULL DEFAULT 12, " &
                                     "[ModifiedBy] [nvarchar](100) NULL, " &
                                     "[ModifiedDate] [datetime] NULL, " &
                                     "CONSTRAINT [PK_Plan_Autoroaster_Settings] PRIMARY KEY CLUSTERED ([ID] ASC), " &
                                     "CONSTRAINT [UQ_Autoroaster_Settings] UNIQUE ([Lnogle], [Aplan]) " &
                                     ")"
            ' One empty parameter array is shared by all three DDL calls, since none of them takes
            ' parameters.
            Dim noParams As SqlClient.SqlParameter() = New SqlClient.SqlParameter() {}
            SQL_commandV2(createSQL, "EnsureAutoroasterSettingsTable", noParams, True, "")

            ' Tilføj TransferRules kolonne hvis tabellen allerede eksisterer (ældre installation)
            Dim alterSQL As String = "IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('Plan_Autoroaster_Settings') AND name = 'TransferRules') " &
                                     "ALTER TABLE Plan_Autoroaster_Settings ADD [TransferRules] [nvarchar](MAX) NULL"
            ' The CREATE statement already contains TransferRules, so this step only adds the
            ' column to a table that existed before it was introduced.
            SQL_commandV2(alterSQL, "AlterAutoroasterSettingsTransferRules", noParams, True, "")

            Dim alterWeekendSQL As String = "IF NOT EXISTS (SELECT * FROM sys.columns WHERE object_id = OBJECT_ID('Plan_Autoroaster_Settings') AND name = 'WeekendDefaultCode') " &
                                            "ALTER TABLE Plan_Autoroaster_Settings ADD [WeekendDefaultCode] [nvarchar](100) DEFAULT 'BF'"
            ' WeekendDefaultCode is not part of the CREATE statement, so this ALTER adds it even
            ' to a freshly created table.
            SQL_commandV2(alterWeekendSQL, "AlterAutoroasterSettingsWeekendCode", noParams, True, "")

        Catch ex As Exception
            Console.WriteLine($"[SETTINGS] Fejl ved oprettelse af tabel: {ex.Message}")
        End Try
    End Sub

    '  INDLÆS VAGTKODER
    Private Sub LoadVagtkoder()
        Try
            ' DateTo is compared as a yyyyMMdd string, which sorts in the same order as the dates
            ' it represents. A code whose DateTo equals today's string is still listed, as are
            ' codes with a NULL or empty DateTo.
            Dim idag As String = Date.Today.ToString("yyyyMMdd")
            Dim sql As String = "SELECT Id1, KoderNavn, Koder FROM Ugeplan_Koder " &
                               "WHERE Lnogle = @Lnogle AND Aplan = @Aplan " &
                               "AND (DateTo IS NULL OR DateTo = '' OR DateTo >= @Today) " &
                               "ORDER BY KoderNavn"
            Dim parameters = {
                New SqlClient.SqlParameter("@Lnogle", _lnogle),
                New SqlClient.SqlParameter("@Aplan", _aplan),
                New SqlClient.SqlParameter("@Today", idag)
            }
            Dim result = SQL_conV2(sql, "Vagtkoder", "LoadVagtkoder", parameters, False, True, "", "")

            If result IsNot Nothing AndAlso result.Tables("Vagtkoder") IsNot Nothing Then
                ' The table is copied out of the returned DataSet so that later lookups do not
                ' depend on that DataSet.
                _vagtkodeTable = result.Tables("Vagtkoder").Copy()
            Else
                ' The fallback has the same three columns, so the row loops below and
                ' `LookupKoderFromNavn` run over zero rows without errors.
                _vagtkodeTable = New DataTable()
                _vagtkodeTable.Columns.Add("Id1")
                _vagtkodeTable.Columns.Add("KoderNavn")
                _vagtkodeTable.Columns.Add("Koder")
            End If

            ' Names are deduplicated here. Two codes sharing one name appear only once in the grid
            ' combo, and `LookupKoderFromNavn` then resolves that name to the first matching row.
            _vagtkodeNavne.Clear()
            For Each row As DataRow In _vagtkodeTable.Rows
                Dim navn = row("KoderNavn")?.ToString()
                If Not String.IsNullOrEmpty(navn) AndAlso Not _vagtkodeNavne.Contains(navn) Then
                    _vagtkodeNavne.Add(navn)
                End If
            Next

            Dim colVagt As DataGridViewComboBoxColumn = dgvTransfer.Columns("Vagtkode")
            ' Both lists are cleared before filling so that a repeated load does not duplicate
            ' entries.
            colVagt.Items.Clear()
            cboWeekendCode.Items.Clear()
            For Each navn In _vagtkodeNavne
                colVagt.Items.Add(navn)
            Next

            ' Every row with both an Id1 and a name goes into the weekend combo, so names are not
            ' deduplicated there. Entries that show the same name still carry different Id1
            ' values.
            For Each row As DataRow In _vagtkodeTable.Rows
                Dim id1 = row("Id1")?.ToString()
                Dim navn = row("KoderNavn")?.ToString()
                If Not String.IsNullOrEmpty(id1) AndAlso Not String.IsNullOrEmpty(navn) Then
                    cboWeekendCode.Items.Add(New VagtkodeItem With {.Id1 = id1, .KoderNavn = navn})
                End If
            Next

        Catch ex As Exception
            Console.WriteLine($"[SETTINGS] Fejl ved indlæsning af vagtkoder: {ex.Message}")
        End Try
    End Sub

    '  UDFYLD KONTROLLER
    Private Sub PopulateControls()
        ' A rule whose `VagtkodeNavn` is not among the current code names gets an empty Vagtkode
        ' cell. `CollectRulesFromDGV` then drops that rule when Gem is clicked.
        dgvTransfer.Rows.Clear()
        For Each rule In _settings.TransferRules
            Dim idx = dgvTransfer.Rows.Add()
            dgvTransfer.Rows(idx).Cells("Aktiv").Value = rule.Enabled
            dgvTransfer.Rows(idx).Cells("Planvaerdi").Value = rule.ScheduleName
            If _vagtkodeNavne.Contains(rule.VagtkodeNavn) Then
                dgvTransfer.Rows(idx).Cells("Vagtkode").Value = rule.VagtkodeNavn
            End If
        Next

        ' Stored values are clamped because setting `Value` outside the control's range throws.
        ' For example, a stored 20 for weekend block gives Min(10, 20) = 10, then Max(0, 10) = 10.
        nudWeekendBlock.Value = Math.Max(nudWeekendBlock.Minimum, Math.Min(nudWeekendBlock.Maximum, _settings.WeekendBlockBeforeAfter))
        nudFreeFromHeavy.Value = Math.Max(nudFreeFromHeavy.Minimum, Math.Min(nudFreeFromHeavy.Maximum, _settings.FreeFromHeavyShift))
        nudMaxKonsekutive.Value = Math.Max(nudMaxKonsekutive.Minimum, Math.Min(nudMaxKonsekutive.Maximum, _settings.MaxKonsekutiveDage))
        nudFairnessWeeks.Value = Math.Max(nudFairnessWeeks.Minimum, Math.Min(nudFairnessWeeks.Maximum, _settings.FairnessHistoryWeeks))

        ' The saved code is matched against `Id1` first, since Gem stores `Id1`. If nothing
        ' matches, the combo is left without a selection and the next Gem saves an empty code.
        Dim savedCode = _settings.WeekendDefaultCode
        Dim codeFound = False
        For i = 0 To cboWeekendCode.Items.Count - 1
            Dim item = TryCast(cboWeekendCode.Items(i), VagtkodeItem)
            If item IsNot Nothing AndAlso item.Id1 = savedCode Then
                cboWeekendCode.SelectedIndex = i
                codeFound = True
                Exit For
            End If
        Next
        ' The second pass matches `KoderNavn` so that a value stored as a name still selects an
        ' entry. An empty saved code skips this pass.
        If Not codeFound AndAlso Not String.IsNullOrEmpty(savedCode) Then
            For j = 0 To cboWeekendCode.Items.Count - 1
                Dim item = TryCast(cboWeekendCode.Items(j), VagtkodeItem)
                If item IsNot Nothing AndAlso item.KoderNavn = savedCode Then
                    cboWeekendCode.SelectedIndex = j
                    codeFound = True
                    Exit For
                End If
            Next
        End If
    End Sub

    '  HENT FRA DATABASE
    Private Sub LoadFromDatabase()
        ' If a row exists, it replaces the caller's values. With no row, or on any error, the
        ' values copied in the constructor remain.
        Try
            Dim sql As String = "SELECT * FROM Plan_Autoroaster_Settings WHERE Lnogle = @Lnogle AND Aplan = @Aplan"
            Dim parameters = {
                New SqlClient.SqlParameter("@Lnogle", _lnogle),
                New SqlClient.SqlParameter("@Aplan", _aplan)
            }
            Dim result = SQL_conV2(sql, "Settings", "LoadAutoroasterSettings", parameters, False, True, "", "")

            ' The UNIQUE (Lnogle, Aplan) constraint allows at most one row, so taking `Rows(0)`
            ' covers the stored state.
            If result Is Nothing OrElse result.Tables("Settings") Is Nothing OrElse result.Tables("Settings").Rows.Count = 0 Then Return

            Dim row = result.Tables("Settings").Rows(0)

            ' These four columns are NOT NULL with defaults in the table definition, so `CInt`
            ' receives a number here.
            _settings.WeekendBlockBeforeAfter = CInt(row("WeekendBlockBeforeAfter"))
            _settings.FreeFromHeavyShift = CInt(row("FreeFromHeavyShift"))
            _settings.MaxKonsekutiveDage = CInt(row("MaxKonsekutiveDage"))
            _settings.FairnessHistoryWeeks = CInt(row("FairnessHistoryWeeks"))

            If row.Table.Columns.Contains("WeekendDefaultCode") Then
                ' A NULL in this column yields an empty string through `DBNull`'s `ToString`,
                ' which leaves the weekend combo without a selection.
                _settings.WeekendDefaultCode = If(row("WeekendDefaultCode")?.ToString(), "")
            End If

            ' Indlæs TransferRules – primary path
            _settings.TransferRules.Clear()
            ' When the column is missing, `rulesString` is empty and the rules are built from the
            ' older per-flag columns instead.
            Dim hasRulesColumn = row.Table.Columns.Contains("TransferRules")
            Dim rulesString As String = If(hasRulesColumn, row("TransferRules")?.ToString(), "")

            If Not String.IsNullOrEmpty(rulesString) Then
                ' Ny deserialisering: "ScheduleName:VagtkodeNavn:Enabled|..."
                _settings.TransferRules = DeserializeRules(rulesString)
            Else
                ' Older flag layout: TransferFri becomes a "Fri" rule defaulting to "/", and
                ' TransferBF becomes a "BF" rule defaulting to "BF". A row written by
                ' `SaveToDatabase` has both flags set to 0, so an empty rule string from this form
                ' loads as no rules.
                If CBool(row("TransferFri")) Then
                    _settings.TransferRules.Add(New SchedulerModuleV2.TransferRule With {
                        .ScheduleName = "Fri", .VagtkodeNavn = If(IsDBNull(row("TransferFriKode")), "/", row("TransferFriKode").ToString()), .Enabled = True})
                End If
                If CBool(row("TransferBF")) Then
                    _settings.TransferRules.Add(New SchedulerModuleV2.TransferRule With {
                        .ScheduleName = "BF", .VagtkodeNavn = If(IsDBNull(row("TransferBFKode")), "BF", row("TransferBFKode").ToString()), .Enabled = True})
                End If
                ' The TransferSovnDag flag becomes a rule with plan value "*". This is only read
                ' when both the TransferRules and TransferSovnDag columns exist.
                If hasRulesColumn AndAlso row.Table.Columns.Contains("TransferSovnDag") AndAlso
                   CBool(row("TransferSovnDag")) Then
                    _settings.TransferRules.Add(New SchedulerModuleV2.TransferRule With {
                        .ScheduleName = "*", .VagtkodeNavn = If(row("TransferSovnDagKode")?.ToString(), ""), .Enabled = True})
                End If
            End If
            Console.WriteLine($"[SETTINGS] Loaded {_settings.TransferRules.Count} transfer rules")

        Catch ex As Exception
            Console.WriteLine($"[SETTINGS] Kunne ikke indlæse fra database: {ex.Message}")
        End Try
    End Sub

    '  GEM TIL DATABASE
    Private Sub SaveToDatabase()
        ' The row is replaced by a delete followed by a separate insert. Errors are shown in a
        ' message box and not rethrown, so `btnGem_Click` still closes the dialog with OK
        ' afterwards.
        Try
            Dim deleteSQL As String = "DELETE FROM Plan_Autoroaster_Settings WHERE Lnogle = @Lnogle AND Aplan = @Aplan"
            Dim deleteParams = {
                New SqlClient.SqlParameter("@Lnogle", _lnogle),
                New SqlClient.SqlParameter("@Aplan", _aplan)
            }
            SQL_commandV2(deleteSQL, "DeleteAutoroasterSettings", deleteParams, True, "")

            ' Only `ScheduleName`, `VagtkodeNavn` and `Enabled` are persisted. `VagtkodeKoder` is
            ' not, so rules read back by `DeserializeRules` have no `Koder` until they are
            ' collected from the grid again.
            Dim rulesString = SerializeRules(_settings.TransferRules)

            ' The older flag columns are written as 0 and '' so that a later load never rebuilds
            ' rules from them.
            Dim insertSQL As String = "INSERT INTO Plan_Autoroaster_Settings " &
                                     "(Lnogle, Aplan, TransferFri, TransferFriKode, TransferBF, TransferBFKode, " &
                                     "TransferRules, WeekendDefaultCode, " &
                                     "WeekendBlockBeforeAfter, FreeFromHeavyShift, MaxKonsekutiveDage, " &
                                     "FairnessHistoryWeeks, ModifiedBy, ModifiedDate) " &
                                     "VALUES (@Lnogle, @Aplan, 0, '', 0, '', @TransferRules, @WeekendDefaultCode, " &
                                     "@WeekendBlockBeforeAfter, @FreeFromHeavyShift, @MaxKonsekutiveDage, " &
                                     "@FairnessHistoryWeeks, @ModifiedBy, @ModifiedDate)"

            Dim insertParams = {
                New SqlClient.SqlParameter("@Lnogle", _lnogle),
                New SqlClient.SqlParameter("@Aplan", _aplan),
                New SqlClient.SqlParameter("@TransferRules", If(rulesString, "")),
                New SqlClient.SqlParameter("@WeekendDefaultCode", If(_settings.WeekendDefaultCode, "")),
                New SqlClient.SqlParameter("@WeekendBlockBeforeAfter", _settings.WeekendBlockBeforeAfter),
                New SqlClient.SqlParameter("@FreeFromHeavyShift", _settings.FreeFromHeavyShift),
                New SqlClient.SqlParameter("@MaxKonsekutiveDage", _settings.MaxKonsekutiveDage),
                New SqlClient.SqlParameter("@FairnessHistoryWeeks", _settings.FairnessHistoryWeeks),
                New SqlClient.SqlParameter("@ModifiedBy", ParameterGrouddata.LoginUsername),
                New SqlClient.SqlParameter("@ModifiedDate", DateTime.Now)
            }
            SQL_commandV2(insertSQL, "InsertAutoroasterSettings", insertParams, True, "")
            Console.WriteLine($"[SETTINGS] Gemt {_settings.TransferRules.Count} transfer rules til database")

        Catch ex As Exception
            MessageBox.Show($"Fejl ved gemning af indstillinger:{vbCrLf}{vbCrLf}{ex.Message}",
                           "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '  SERIALISERING AF TRANSFER RULES
    Private Shared Function SerializeRules(rules As List(Of SchedulerModuleV2.TransferRule)) As String
        ' Joins rules as "plan:name:flag" with "|" between them. For example, "Fri" to "/" enabled
        ' and "BF" to "BF" disabled gives "Fri:/:1|BF:BF:0". A ':' or '|' inside a value would
        ' shift the fields when read back, so the format assumes values without them.
        If rules Is Nothing OrElse rules.Count = 0 Then Return ""
        Dim parts As New List(Of String)
        For Each r In rules
            parts.Add($"{r.ScheduleName}:{r.VagtkodeNavn}:{If(r.Enabled, "1", "0")}")
        Next
        Return String.Join("|", parts)
    End Function

    ''' <summary>
    ''' Segments with fewer than two fields, such as an empty one, are skipped. A missing third
    ''' field means enabled, so "Fri:/" gives an enabled rule, and fields after the third are
    ''' ignored.
    ''' </summary>
    Private Shared Function DeserializeRules(s As String) As List(Of SchedulerModuleV2.TransferRule)
        Dim result As New List(Of SchedulerModuleV2.TransferRule)
        If String.IsNullOrEmpty(s) Then Return result
        For Each part In s.Split("|"c)
            Dim fields = part.Split(":"c)
            If fields.Length >= 2 Then
                result.Add(New SchedulerModuleV2.TransferRule With {
                    .ScheduleName = fields(0),
                    .VagtkodeNavn = fields(1),
                    .Enabled = If(fields.Length >= 3, fields(2) = "1", True)
                })
            End If
        Next
        Return result
    End Function

    '  SLÅ VAGTKODE KODE OP FRA NAVN (DataTable)
    Private Function LookupKoderFromNavn(koderNavn As String) As String
        If String.IsNullOrEmpty(koderNavn) OrElse _vagtkodeTable Is Nothing Then Return ""
        For Each row As DataRow In _vagtkodeTable.Rows
            If row("KoderNavn")?.ToString() = koderNavn Then
                Return If(row("Koder")?.ToString(), "")
            End If
        Next
        Return ""
    End Function

    '  SAML REGLER FRA DataGridView → _settings
    Private Sub CollectRulesFromDGV()
        ' The rule list is rebuilt from scratch, so rows removed with Fjern disappear and the grid
        ' order becomes the rule order.
        _settings.TransferRules.Clear()
        For Each r As DataGridViewRow In dgvTransfer.Rows
            Dim planVaerdi As String = If(r.Cells("Planvaerdi").Value?.ToString(), "")
            Dim vagtkodeNavn As String = If(r.Cells("Vagtkode").Value?.ToString(), "")

            ' A row missing either the plan value or the code name is dropped, which includes a
            ' new row from Tilføj whose code was never chosen.
            If String.IsNullOrEmpty(planVaerdi) OrElse String.IsNullOrEmpty(vagtkodeNavn) Then Continue For

            ' `VagtkodeKoder` is looked up by name at this point, so it reflects the shift codes
            ' loaded when the form opened.
            _settings.TransferRules.Add(New SchedulerModuleV2.TransferRule With {
                .ScheduleName = planVaerdi.Trim(),
                .VagtkodeNavn = vagtkodeNavn,
                .VagtkodeKoder = LookupKoderFromNavn(vagtkodeNavn),
                .Enabled = CBool(If(r.Cells("Aktiv").Value, True))
            })
        Next
    End Sub

    '  EVENT HANDLERS
    ' GEM
    Private Sub btnGem_Click(sender As Object, e As EventArgs) Handles btnGem.Click
        ' Collecting must happen before `SaveToDatabase`, because saving serializes
        ' `_settings.TransferRules` and not the grid.
        CollectRulesFromDGV()

        _settings.WeekendBlockBeforeAfter = CInt(nudWeekendBlock.Value)
        _settings.FreeFromHeavyShift = CInt(nudFreeFromHeavy.Value)
        _settings.MaxKonsekutiveDage = CInt(nudMaxKonsekutive.Value)
        _settings.FairnessHistoryWeeks = CInt(nudFairnessWeeks.Value)

        Dim selItem = TryCast(cboWeekendCode.SelectedItem, VagtkodeItem)
        ' The `Id1` of the selected entry is stored, not its name. With no selection an empty
        ' string is saved.
        _settings.WeekendDefaultCode = If(selItem IsNot Nothing, selItem.Id1, "")

        SaveToDatabase()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ' Tilføj ny regel
    Private Sub btnTilfoej_Click(sender As Object, e As EventArgs) Handles btnTilfoej.Click
        ' A new row starts enabled, with an empty plan value and no code. Focus moves to its plan
        ' cell and editing begins right away.
        Dim idx = dgvTransfer.Rows.Add()
        dgvTransfer.Rows(idx).Cells("Aktiv").Value = True
        dgvTransfer.Rows(idx).Cells("Planvaerdi").Value = ""
        dgvTransfer.CurrentCell = dgvTransfer.Rows(idx).Cells("Planvaerdi")
        dgvTransfer.BeginEdit(True)
    End Sub

    ' Fjern valgt regel
    Private Sub btnFjern_Click(sender As Object, e As EventArgs) Handles btnFjern.Click
        ' `CurrentRow` is Nothing when the grid has no rows. Removing a row changes only the grid
        ' until Gem collects the rules.
        If dgvTransfer.CurrentRow IsNot Nothing Then
            dgvTransfer.Rows.Remove(dgvTransfer.CurrentRow)
        End If
    End Sub

End Class
