''' <summary>
''' Maintains the holiday periods of one plan. Each period has a name, a date range, an enabled flag
''' and a set of block configurations it suspends. Periods are stored in
''' Plan_Autoroaster_HolidayPeriods, and the chosen configurations in the link table
''' Plan_Autoroaster_HolidayPeriodConfigs. On load the configuration list is filled before the
''' period grid, and _configIDs keeps each config's ID at the same index as its CheckedListBox item,
''' which is how selection and saving map ticks back to IDs. _editingPeriodID is shared by the grid
''' selection handler, RydDetaljer and the save button, and decides between insert and update.
''' Plannr filters the grid query when the form loads, so it must be set before showing the dialog.
''' Both date pickers get their drop-down calendar patched through Win32 calls to show week numbers
''' and fit its contents.
''' </summary>
Public Class HolidayPeriodDialog

    ''' <summary>
    ''' Win32 message and style values used only by DateTimePicker_DropDown to reach the open
    ''' calendar, add the week-number style and ask for its minimum size.
    ''' </summary>
    Private Const DTM_GETMONTHCAL As Integer = &H1008
    Private Const GWL_STYLE As Integer = -16
    Private Const MCS_WEEKNUMBERS As Integer = &H4
    Private Const MCM_GETMINREQRECT As Integer = &H1009

    Private _Plannr As Integer
    ''' <summary>
    ''' ConfigID for each CheckedListBoxConfigs item at the same index. Placeholder and error items
    ''' are added without an entry, so this list can be shorter than Items.
    ''' </summary>
    Private _configIDs As New List(Of Integer)
    ''' <summary>
    ''' PeriodID of the period shown in the detail panel, or -1 for a new one. After a successful
    ''' insert it holds the new ID, so the config links and row reselection use it.
    ''' </summary>
    Private _editingPeriodID As Integer = -1 ' -1 = ny periode

    ' #######################################
    ' ### Properties
    ' #######################################
    Public Property Plannr As Integer
        Get
            Return _Plannr
        End Get
        Set(value As Integer)
            _Plannr = value
        End Set
    End Property

    ' #######################################
    ' ### Form Load
    ' #######################################
    Private Sub HolidayPeriodDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Opsaet DataGridView kolonner
        SetupDataGridView()

        ' Indlaes blokeringskonfigurationer
        IndlaesKonfigurationer()

        ' Indlaes eksisterende perioder fra DB
        LoadPeriodsFromDB()

        ' Rydt detalje-panelet
        RydDetaljer()
    End Sub

    ' #######################################
    ' ### Opsaet | DataGridView kolonner
    ' #######################################
    Private Sub SetupDataGridView()
        ' Columns are cleared first so running the setup again does not add a second set of
        ' columns.
        DataGridViewPeriods.Columns.Clear()
        ' Hidden copy of PeriodID. The handlers read the ID from the row Tag instead, set in
        ' LoadPeriodsFromDB.
        DataGridViewPeriods.Columns.Add(New DataGridViewTextBoxColumn() With {.Name = "ColPeriodID", .HeaderText = "ID", .Visible = False})
        DataGridViewPeriods.Columns.Add(New DataGridViewTextBoxColumn() With {.Name = "ColNavn", .HeaderText = "Navn", .Width = 180})
        DataGridViewPeriods.Columns.Add(New DataGridViewTextBoxColumn() With {.Name = "ColFra", .HeaderText = "Fra", .Width = 90})
        DataGridViewPeriods.Columns.Add(New DataGridViewTextBoxColumn() With {.Name = "ColTil", .HeaderText = "Til", .Width = 90})

        Dim colEnabled As New DataGridViewCheckBoxColumn() With {.Name = "ColAktiv", .HeaderText = "Aktiv", .Width = 50}
        DataGridViewPeriods.Columns.Add(colEnabled)

        DataGridViewPeriods.Font = New Font("Segoe UI", 9)
        ' The grid as a whole is editable only so the Aktiv checkbox can be toggled in place. The
        ' loop below locks every other column.
        DataGridViewPeriods.ReadOnly = False

        ' Kun ColAktiv er redigerbar
        For Each col As DataGridViewColumn In DataGridViewPeriods.Columns
            ' Name and dates are changed only through the detail panel and ButtonGem, while Aktiv
            ' is saved directly by CellContentClick.
            If col.Name <> "ColAktiv" Then col.ReadOnly = True
        Next
    End Sub

    ' #######################################
    ' ### Indlaes perioder fra database
    ' #######################################
    Private Sub LoadPeriodsFromDB()
        ' Rows are cleared before any early exit, so a missing table or a failed query leaves an
        ' empty grid rather than stale rows.
        DataGridViewPeriods.Rows.Clear()

        Try
            ' Tjek om tabellen eksisterer
            Dim checkDS = connect_db.SQL_con(
                "SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = 'Plan_Autoroaster_HolidayPeriods'",
                "Check", "Tjekker HolidayPeriods tabel", Nothing, False, True, "", "")
            ' If the period table does not exist, the grid simply stays empty instead of the
            ' SELECT below failing.
            If checkDS Is Nothing OrElse CInt(checkDS.Tables("Check").Rows(0)(0)) = 0 Then Exit Sub

            Dim sql As String = "SELECT PeriodID, Navn, FromDate, ToDate, Enabled " &
                "FROM Plan_Autoroaster_HolidayPeriods " &
                "WHERE Lnogle = @lnogle AND Plannr = @plannr " &
                "ORDER BY FromDate"
            Dim parms() As SqlClient.SqlParameter = {
                New SqlClient.SqlParameter("@lnogle", ParameterGrouddata.Lokalnogle),
                New SqlClient.SqlParameter("@plannr", Plannr)}
            Dim ds = connect_db.SQL_conV2(sql, "Periods", "Henter ferieperioder", parms, False, True, "", "")
            If ds Is Nothing OrElse ds.Tables("Periods").Rows.Count = 0 Then Exit Sub

            For Each row As DataRow In ds.Tables("Periods").Rows
                ' Dates are held as dd-MM-yyyy text. SelectionChanged parses them back with
                ' ParseExact and the same pattern, so both places must change together.
                Dim fra As String = CDate(row("FromDate")).ToString("dd-MM-yyyy")
                Dim til As String = CDate(row("ToDate")).ToString("dd-MM-yyyy")
                Dim idx As Integer = DataGridViewPeriods.Rows.Add(
                    CInt(row("PeriodID")), row("Navn").ToString(), fra, til, CBool(row("Enabled")))
                ' The Tag carries the PeriodID that selection, toggling, deletion and reselection
                ' after save all rely on. Rows without a Tag are ignored by those handlers.
                DataGridViewPeriods.Rows(idx).Tag = CInt(row("PeriodID"))
            Next
        Catch ex As Exception
            ' Errors are only written to the console, so the grid may hold the rows added before
            ' the failure.
            Console.WriteLine($"[ERROR] LoadPeriodsFromDB: {ex.Message}")
        End Try
    End Sub

    ' #######################################
    ' ### Indlaes blokeringskonfigurationer til CheckedListBox
    ' #######################################
    Private Sub IndlaesKonfigurationer()
        Try
            ' The ID list and the items are cleared together so their indexes stay aligned.
            _configIDs.Clear()
            CheckedListBoxConfigs.Items.Clear()

            Dim checkDS = connect_db.SQL_con(
                "SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = 'Plan_Autoroaster_BlockConfigurations'",
                "Check", "Tjekker BlockConfigurations tabel", Nothing, False, True, "", "")
            ' A missing configuration table yields one placeholder item with no matching
            ' _configIDs entry.
            If checkDS Is Nothing OrElse CInt(checkDS.Tables("Check").Rows(0)(0)) = 0 Then
                CheckedListBoxConfigs.Items.Add("(Ingen blokeringsregler fundet)")
                Exit Sub
            End If

            Dim parmsConfigs() As SqlClient.SqlParameter = {
                New SqlClient.SqlParameter("@lnogle", ParameterGrouddata.Lokalnogle)}
            ' Each config row comes with a correlated count of its employees from
            ' Plan_Autoroaster_BlockConfigurationEmployees, shown as "pers." in the item text.
            Dim ds = connect_db.SQL_conV2(
                "SELECT bc.ConfigID, bc.Navn, bc.Interval, bc.Offset, bc.AktiveUger, bc.Ugedage, " &
                "(SELECT COUNT(*) FROM Plan_Autoroaster_BlockConfigurationEmployees bce WHERE bce.ConfigID = bc.ConfigID) AS AntalMedarbejdere " &
                "FROM Plan_Autoroaster_BlockConfigurations bc " &
                "WHERE bc.Lnogle = @lnogle " &
                "ORDER BY bc.Navn",
                "Configs", "Henter blokeringskonfigurationer til ferieperiode", parmsConfigs, False, True, "", "")
            If ds Is Nothing OrElse ds.Tables("Configs").Rows.Count = 0 Then
                CheckedListBoxConfigs.Items.Add("(Ingen blokeringsregler fundet)")
                Exit Sub
            End If

            ' Dansk uge starter mandag = 0 i denne kodebase
            Dim ugenavne() As String = {"Man", "Tir", "Ons", "Tor", "Fre", "Loe", "Soe"}

            For Each row As DataRow In ds.Tables("Configs").Rows
                Dim cID As Integer = CInt(row("ConfigID"))
                Dim cNavn As String = row("Navn").ToString()
                ' Interval is shown as "every Nth week" in the display text.
                Dim cInterval As Integer = CInt(row("Interval"))
                Dim cAntalMedarb As Integer = CInt(row("AntalMedarbejdere"))
                ' Ugedage is a comma-separated list of day numbers, where 0 is Monday, per
                ' ugenavne.
                Dim cUgedage As String = row("Ugedage").ToString()

                ' Byg ugedagstekst
                Dim ugeDageListe As New List(Of String)
                If Not String.IsNullOrWhiteSpace(cUgedage) Then
                    Dim udArr() As String = cUgedage.Split(","c)
                    For Each udStr As String In udArr
                        Dim uNr As Integer
                        ' Unparsable or out-of-range entries are dropped. For example, "0, 2,9,x"
                        ' gives Man and Ons: " 2" is trimmed, 9 is past index 6, and x fails
                        ' TryParse.
                        If Integer.TryParse(udStr.Trim(), uNr) AndAlso uNr >= 0 AndAlso uNr < ugenavne.Length Then
                            ugeDageListe.Add(ugenavne(uNr))
                        End If
                    Next
                End If
                ' With the example above this becomes "Man+Ons". An empty or blank Ugedage gives
                ' an empty string in the display text.
                Dim ugeDage As String = String.Join("+", ugeDageListe)

                ' Display tekst
                Dim displayTekst As String = $"{cNavn} (hver {cInterval}. uge, {ugeDage}, {cAntalMedarb} pers.)"

                ' The ID is added immediately before its item so _configIDs(i) always describes
                ' item i.
                _configIDs.Add(cID)
                CheckedListBoxConfigs.Items.Add(displayTekst)
            Next
        Catch ex As Exception
            Console.WriteLine($"[ERROR] Kunne ikke indlaese konfigurationer: {ex.Message}")
            ' The error text becomes an item without an ID. Any configs added before the failure
            ' keep their aligned IDs.
            CheckedListBoxConfigs.Items.Add($"(Fejl: {ex.Message})")
        End Try
    End Sub

    ' #######################################
    ' ### Valg af række
    ' #######################################
    Private Sub DataGridViewPeriods_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridViewPeriods.SelectionChanged
        ' Selection clears (including RydDetaljer's ClearSelection) arrive here with no selected
        ' rows and leave the panel untouched.
        If DataGridViewPeriods.SelectedRows.Count = 0 Then Exit Sub

        Dim row As DataGridViewRow = DataGridViewPeriods.SelectedRows(0)
        ' Only rows that LoadPeriodsFromDB tagged with a PeriodID fill the panel.
        If row.Tag Is Nothing Then Exit Sub

        ' Setting the ID makes the next ButtonGem update this period instead of inserting a new
        ' one.
        _editingPeriodID = CInt(row.Tag)

        ' Udfyld detaljer fra data-raekke
        TextBoxNavn.Text = row.Cells("ColNavn").Value.ToString()
        ' Parses the grid text written in LoadPeriodsFromDB, with the same dd-MM-yyyy pattern.
        DateTimePickerFra.Value = Date.ParseExact(row.Cells("ColFra").Value.ToString(), "dd-MM-yyyy", Nothing)
        DateTimePickerTil.Value = Date.ParseExact(row.Cells("ColTil").Value.ToString(), "dd-MM-yyyy", Nothing)

        ' Nulstil alle checkboxes
        For i As Integer = 0 To CheckedListBoxConfigs.Items.Count - 1
            ' All ticks are reset first, so a period with no links, or a failed query, never keeps
            ' the previous period's choices.
            CheckedListBoxConfigs.SetItemChecked(i, False)
        Next

        ' Hent valgte configs fra databasen
        Try
            Dim sql As String = "SELECT ConfigID FROM Plan_Autoroaster_HolidayPeriodConfigs WHERE PeriodID = @periodID"
            Dim parms() As SqlClient.SqlParameter = {
                New SqlClient.SqlParameter("@periodID", _editingPeriodID)}
            Dim ds = connect_db.SQL_conV2(sql, "Configs", "Henter periode configs", parms, False, True, "", "")
            ' No link rows means every config stays unticked.
            If ds IsNot Nothing AndAlso ds.Tables("Configs").Rows.Count > 0 Then
                Dim valgteConfigs As New HashSet(Of Integer)
                For Each r As DataRow In ds.Tables("Configs").Rows
                    valgteConfigs.Add(CInt(r("ConfigID")))
                Next

                ' Marker checkboxes baseret på gemte valg
                For i As Integer = 0 To _configIDs.Count - 1
                    If valgteConfigs.Contains(_configIDs(i)) Then
                        CheckedListBoxConfigs.SetItemChecked(i, True)
                    End If
                Next
            End If
        Catch ex As Exception
            Console.WriteLine($"[ERROR] Hent configs: {ex.Message}")
        End Try
    End Sub

    ' #######################################
    ' ### Toggle aktiv/inaktiv via checkbox i grid
    ' #######################################
    Private Sub DataGridViewPeriods_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewPeriods.CellContentClick
        ' RowIndex -1 is the header row. Only clicks in the Aktiv column are handled.
        If e.RowIndex >= 0 AndAlso DataGridViewPeriods.Columns(e.ColumnIndex).Name = "ColAktiv" Then
            ' A checkbox cell's new value is not committed on content click, so without CommitEdit
            ' the Value read below would still be the old state.
            DataGridViewPeriods.CommitEdit(DataGridViewDataErrorContexts.Commit)

            Dim periodID As Integer = CInt(DataGridViewPeriods.Rows(e.RowIndex).Tag)
            Dim newEnabled As Boolean = CBool(DataGridViewPeriods.Rows(e.RowIndex).Cells("ColAktiv").Value)

            Try
                Dim sql As String = "UPDATE Plan_Autoroaster_HolidayPeriods SET Enabled = @enabled WHERE PeriodID = @periodID"
                Dim parms() As SqlClient.SqlParameter = {
                    New SqlClient.SqlParameter("@enabled", newEnabled),
                    New SqlClient.SqlParameter("@periodID", periodID)}
                ' The toggle is saved at once, independently of ButtonGem, whose UPDATE never
                ' touches Enabled.
                connect_db.SQL_commandV2(sql, "Toggle Enabled", parms, True, "")
            Catch ex As Exception
                ' On failure the grid keeps the toggled value even though the database did not
                ' change.
                MessageBox.Show($"Fejl ved opdatering: {ex.Message}", "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ' #######################################
    ' ### Knap: Ny
    ' #######################################
    Private Sub ButtonNy_Click(sender As Object, e As EventArgs) Handles ButtonNy.Click
        ' Switches the panel to new-period mode, then puts the cursor in the name field.
        RydDetaljer()
        TextBoxNavn.Focus()
    End Sub

    ' #######################################
    ' ### Nulstil detalje-panelet til ny tilstand
    ' #######################################
    Private Sub RydDetaljer()
        ' -1 makes the next ButtonGem insert rather than update.
        _editingPeriodID = -1
        TextBoxNavn.Text = ""
        DateTimePickerFra.Value = Date.Today
        ' The default range of today to fourteen days ahead already passes ButtonGem's rule that
        ' Fra must be before Til.
        DateTimePickerTil.Value = Date.Today.AddDays(14)

        ' Afmarker alle checkboxes
        For i As Integer = 0 To CheckedListBoxConfigs.Items.Count - 1
            CheckedListBoxConfigs.SetItemChecked(i, False)
        Next

        ' Clearing the selection keeps a grid row from looking like it belongs to the cleared
        ' panel.
        DataGridViewPeriods.ClearSelection()
    End Sub

    ' #######################################
    ' ### Knap: Slet
    ' #######################################
    Private Sub ButtonSlet_Click(sender As Object, e As EventArgs) Handles ButtonSlet.Click
        If DataGridViewPeriods.SelectedRows.Count = 0 Then
            MessageBox.Show("Vælg en periode at slette.", "Ingen valgt", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim row As DataGridViewRow = DataGridViewPeriods.SelectedRows(0)
        ' Only tagged rows carry a PeriodID that can be deleted.
        If row.Tag Is Nothing Then Exit Sub

        Dim periodID As Integer = CInt(row.Tag)
        Dim navn As String = row.Cells("ColNavn").Value.ToString()

        If MessageBox.Show($"Slet ferieperioden '{navn}'?", "Bekræft sletning",
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Try
                ' Slet konfigurationsstoetter forst
                Dim sql1 As String = "DELETE FROM Plan_Autoroaster_HolidayPeriodConfigs WHERE PeriodID = @periodID"
                ' Link rows are removed before the period row so no links are left pointing at a
                ' deleted PeriodID.
                Dim parms1() As SqlClient.SqlParameter = {
                    New SqlClient.SqlParameter("@periodID", periodID)}
                connect_db.SQL_commandV2(sql1, "Slet periode configs", parms1, True, "")

                ' Slet selve perioden
                Dim sql2 As String = "DELETE FROM Plan_Autoroaster_HolidayPeriods WHERE PeriodID = @periodID"
                Dim parms2() As SqlClient.SqlParameter = {
                    New SqlClient.SqlParameter("@periodID", periodID)}
                connect_db.SQL_commandV2(sql2, "Slet periode", parms2, True, "")

                ' The grid is reloaded from the database and then the panel reset, since the
                ' deleted period may have been the one shown.
                LoadPeriodsFromDB()
                RydDetaljer()
            Catch ex As Exception
                MessageBox.Show($"Fejl ved sletning: {ex.Message}", "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ' #######################################
    ' ### Knap: Gem
    ' #######################################
    Private Sub ButtonGem_Click(sender As Object, e As EventArgs) Handles ButtonGem.Click
        ' Validér
        If String.IsNullOrWhiteSpace(TextBoxNavn.Text) Then
            MessageBox.Show("Angiv et navn for ferieperioden.", "Manglende navn", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TextBoxNavn.Focus()
            Exit Sub
        End If

        ' Values are compared as full DateTime, so equal dates are rejected. For example, Fra and
        ' Til on the same day fail, while Til one day later passes.
        If DateTimePickerFra.Value >= DateTimePickerTil.Value Then
            MessageBox.Show("'Fra dato' skal være før 'Til dato'.", "Ugyldig periode", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Tjek at mindst et blokeringsregel er valgt
        Dim harValgt As Boolean = False
        ' Stops at the first ticked item. Saving requires at least one config to suspend.
        For i As Integer = 0 To CheckedListBoxConfigs.Items.Count - 1
            If CheckedListBoxConfigs.GetItemChecked(i) Then
                harValgt = True
                Exit For
            End If
        Next

        If Not harValgt Then
            MessageBox.Show("Vælg mindst én blokeringsregel at suspendere.", "Ingen regler valgt", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Try
            ' -1 means the panel holds a new period. Any other value is the PeriodID to update.
            If _editingPeriodID = -1 Then

                ' ### Ny periode
                Dim sql As String = "INSERT INTO Plan_Autoroaster_HolidayPeriods (Lnogle, Plannr, Navn, FromDate, ToDate, Enabled) " &
                    "VALUES (@lnogle, @plannr, @navn, @fromDate, @toDate, 1); " &
                    "SELECT SCOPE_IDENTITY()"
                Dim parms() As SqlClient.SqlParameter = {
                    New SqlClient.SqlParameter("@lnogle", ParameterGrouddata.Lokalnogle),
                    New SqlClient.SqlParameter("@plannr", Plannr),
                    New SqlClient.SqlParameter("@navn", TextBoxNavn.Text.Trim()),
                    New SqlClient.SqlParameter("@fromDate", DateTimePickerFra.Value.Date),
                    New SqlClient.SqlParameter("@toDate", DateTimePickerTil.Value.Date)}
                ' The INSERT and SCOPE_IDENTITY run as one batch. The new ID comes back as the
                ' single cell of table "NewID". New periods are always saved as enabled.
                Dim ds = connect_db.SQL_conV2(sql, "NewID", "Indsæt ferieperiode", parms, False, True, "", "")
                If ds IsNot Nothing AndAlso ds.Tables("NewID").Rows.Count > 0 Then
                    ' If no row comes back, _editingPeriodID stays -1 and the config step below is
                    ' skipped.
                    _editingPeriodID = CInt(ds.Tables("NewID").Rows(0)(0))
                End If
            Else
                ' ### Opdater eksisterende
                Dim sql As String = "UPDATE Plan_Autoroaster_HolidayPeriods SET Navn = @navn, FromDate = @fromDate, ToDate = @toDate WHERE PeriodID = @periodID"
                ' Only name and dates are updated. Enabled keeps whatever the grid checkbox last
                ' saved.
                Dim parms() As SqlClient.SqlParameter = {
                    New SqlClient.SqlParameter("@navn", TextBoxNavn.Text.Trim()),
                    New SqlClient.SqlParameter("@fromDate", DateTimePickerFra.Value.Date),
                    New SqlClient.SqlParameter("@toDate", DateTimePickerTil.Value.Date),
                    New SqlClient.SqlParameter("@periodID", _editingPeriodID)}
                connect_db.SQL_commandV2(sql, "Opdater ferieperiode", parms, True, "")
            End If

            ' ### Gem valgte configs (slet gamle + indsaet nye)
            If _editingPeriodID > 0 Then
                ' Slet gamle configs for perioden
                Dim sqlDel As String = "DELETE FROM Plan_Autoroaster_HolidayPeriodConfigs WHERE PeriodID = @periodID"
                ' Links are replaced wholesale: all old rows for the period are deleted, then one
                ' row is inserted per ticked config.
                Dim parmsDel() As SqlClient.SqlParameter = {
                    New SqlClient.SqlParameter("@periodID", _editingPeriodID)}
                connect_db.SQL_commandV2(sqlDel, "Slet gamle configs", parmsDel, True, "")

                ' Indsaet valgte configs
                For i As Integer = 0 To _configIDs.Count - 1
                    ' Item i is tied to _configIDs(i), so only aligned items can be saved. The
                    ' bounds check guards reading the tick state.
                    If i < CheckedListBoxConfigs.Items.Count AndAlso CheckedListBoxConfigs.GetItemChecked(i) Then
                        Dim sqlIns As String = "INSERT INTO Plan_Autoroaster_HolidayPeriodConfigs (PeriodID, ConfigID) VALUES (@periodID, @configID)"
                        Dim parmsIns() As SqlClient.SqlParameter = {
                            New SqlClient.SqlParameter("@periodID", _editingPeriodID),
                            New SqlClient.SqlParameter("@configID", _configIDs(i))}
                        ' Each ticked config gets its own INSERT. Unticked configs therefore end
                        ' up with no link row.
                        connect_db.SQL_commandV2(sqlIns, "Gem config", parmsIns, True, "")
                    End If
                Next
            End If

            ' The grid is reloaded so new and changed rows appear in FromDate order.
            LoadPeriodsFromDB()

            ' Marker den gemte raekke
            For Each r As DataGridViewRow In DataGridViewPeriods.Rows
                ' Selecting the saved row raises SelectionChanged, which refills the panel and
                ' ticks from the database.
                If r.Tag IsNot Nothing AndAlso CInt(r.Tag) = _editingPeriodID Then
                    r.Selected = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            MessageBox.Show($"Fejl ved gem: {ex.Message}", "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' #######################################
    ' ### Knap: Vaelg alle konfigurationer
    ' #######################################
    Private Sub ButtonSelectAll_Click(sender As Object, e As EventArgs) Handles ButtonSelectAll.Click
        ' Ticks every item, including any placeholder or error item.
        For i As Integer = 0 To CheckedListBoxConfigs.Items.Count - 1
            CheckedListBoxConfigs.SetItemChecked(i, True)
        Next
    End Sub

    ' #######################################
    ' ### Knap: Fravaelg alle konfigurationer
    ' #######################################
    Private Sub ButtonDeselectAll_Click(sender As Object, e As EventArgs) Handles ButtonDeselectAll.Click
        ' Unticks every item. The panel's other fields and _editingPeriodID are unchanged.
        For i As Integer = 0 To CheckedListBoxConfigs.Items.Count - 1
            CheckedListBoxConfigs.SetItemChecked(i, False)
        Next
    End Sub

    ' #######################################
    ' ### DateTimePicker DropDown - Vis ugenumre og gor kalender storre
    ' #######################################
    Private Structure RECT
        ''' <summary>
        ''' Field order matches the Win32 RECT layout, so the ByRef calls can fill it directly.
        ''' </summary>
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    ''' <summary>
    ''' Runs each time either picker opens its drop-down calendar.
    ''' </summary>
    Private Sub DateTimePicker_DropDown(sender As Object, e As EventArgs) Handles DateTimePickerFra.DropDown, DateTimePickerTil.DropDown
        Try
            Dim picker As DateTimePicker = CType(sender, DateTimePicker)
            ' Returns the open calendar's window handle, or zero, in which case nothing is
            ' changed.
            Dim hwndCal As IntPtr = SendMessage(picker.Handle, DTM_GETMONTHCAL, IntPtr.Zero, IntPtr.Zero)
            If hwndCal <> IntPtr.Zero Then
                ' Tilfoej MCS_WEEKNUMBERS flag for at vise ugenumre
                Dim currentStyle As Integer = GetWindowLong(hwndCal, GWL_STYLE)
                ' OR keeps the existing style bits and only adds the week-number flag.
                SetWindowLong(hwndCal, GWL_STYLE, currentStyle Or MCS_WEEKNUMBERS)

                ' Hent praecis minimum krav-rektangel for at tilpasse vinduets storrelse
                Dim minRect As New RECT
                ' Fills minRect with the smallest size that shows the calendar, week numbers
                ' included.
                SendMessage(hwndCal, MCM_GETMINREQRECT, IntPtr.Zero, minRect)

                ' Tilfoej lidt margin til minimum-rektanglen
                Dim margin As Integer = 4
                ' Right and Bottom serve as width and height. For example, 220 by 160 gives a 224
                ' by 164 calendar.
                Dim calWidth As Integer = minRect.Right + margin
                Dim calHeight As Integer = minRect.Bottom + margin

                ' Flyt og resize kalenderkontrollen
                MoveWindow(hwndCal, 0, 0, calWidth, calHeight, True)

                ' Resize ogsa forælderen (popup-vinduet)
                Dim parentHwnd As IntPtr = GetParent(hwndCal)
                ' The popup that hosts the calendar keeps its screen position but is resized to
                ' fit.
                If parentHwnd <> IntPtr.Zero Then
                    Dim parentRect As New RECT
                    GetWindowRect(parentHwnd, parentRect)
                    ' The parent is made 6 pixels larger than the calendar each way. Continuing
                    ' the example, that is 230 by 170.
                    MoveWindow(parentHwnd, parentRect.Left, parentRect.Top, calWidth + 6, calHeight + 6, True)
                End If
            End If
        Catch
            ' Ignorer fejl ved Win32-kald
        End Try
    End Sub

    ''' <summary>
    ''' Overload for messages that need no lParam, used for DTM_GETMONTHCAL.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Auto)>
    Private Shared Function SendMessage(hWnd As IntPtr, msg As Integer, wParam As IntPtr, lParam As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Overload with a ByRef RECT, so MCM_GETMINREQRECT can write its result into minRect.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Auto)>
    Private Shared Function SendMessage(hWnd As IntPtr, msg As Integer, wParam As IntPtr, ByRef lParam As RECT) As IntPtr
    End Function

    ''' <summary>
    ''' Reads the calendar's current style bits, so the flag is added rather than overwriting them.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Auto)>
    Private Shared Function GetWindowLong(hWnd As IntPtr, nIndex As Integer) As Integer
    End Function

    ''' <summary>
    ''' Writes back the combined style.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Auto)>
    Private Shared Function SetWindowLong(hWnd As IntPtr, nIndex As Integer, dwNewLong As Integer) As Integer
    End Function

    ''' <summary>
    ''' Finds the popup window that hosts the calendar.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function GetParent(hWnd As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Gives the popup's current screen position, which is kept when it is resized.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function GetWindowRect(hWnd As IntPtr, ByRef lpRect As RECT) As Boolean
    End Function

    ''' <summary>
    ''' Resizes, and for the popup repositions, both windows and repaints them.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function MoveWindow(hWnd As IntPtr, X As Integer, Y As Integer, nWidth As Integer, nHeight As Integer, bRepaint As Boolean) As Boolean
    End Function

    ' #######################################
    ' ### Knap: Luk
    ' #######################################
    Private Sub ButtonLuk_Click(sender As Object, e As EventArgs) Handles ButtonLuk.Click
        ' Closes the dialog. Changes are already in the database, because every save, toggle and
        ' delete writes at once.
        Me.Close()
    End Sub

End Class
