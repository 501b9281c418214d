' Lets a user view, add, edit and delete one employee's "plustid" periods (extra weekly hours) in
' the PlusTime table, logging each change to PlusTimeLog. The parent sets the public Employee*
' fields before showing the form, and every query filters on them. Load builds the controls, fills
' the grid and enters insert mode. Clicking a row switches to edit mode through _editId and
' _isInsertMode, which Gem reads to choose between INSERT and UPDATE. Every successful save or
' delete reloads the grid, pushes all still-active periods to the rules engine through
' SendPlusTid, and returns to insert mode.
Imports System.Data.SqlClient

Public Class PlustidForm

    ' --- Felter sat fra parent ---
    Public EmployeeTjnr As String = ""
    Public EmployeeName As String = ""
    Public EmployeeTopInst As String = ""
    Public EmployeeInst As String = ""
    Public EmployeeAfsCode As String = ""
    Public EmployeeUserID2 As String = ""

    ' --- State ---
    Private _editId As Integer = -1
    ''' <summary>
    ''' True while the input fields describe a new period. btnGem_Click and HasOverlap branch on it,
    ''' and only SetEditMode and SetInsertMode change it.
    ''' </summary>
    Private _isInsertMode As Boolean = False

    ' --- UI Controls ---
    Private WithEvents dgv As DataGridView
    Private WithEvents dtpFra As DateTimePicker
    Private WithEvents dtpTil As DateTimePicker
    Private WithEvents chkIngenSlut As CheckBox
    Private WithEvents nudTimer As NumericUpDown
    Private lblProcent As Label
    Private WithEvents btnNy As PillButton
    Private WithEvents btnGem As PillButton
    Private WithEvents btnSlet As PillButton
    Private WithEvents btnLuk As PillButton
    Private WithEvents btnLog As PillButton

    ' ============================================
    ' LOAD
    ' ============================================

    Private Sub PlustidForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "Plustid"
        Me.BackColor = VagtplanColors.PageBg
        Me.MinimumSize = New Size(700, 500)

        ' BuildUI must run first because LoadPeriods writes into dgv. SetInsertMode runs last so
        ' the fields start on today's date and the selection the grid makes after loading is
        ' cleared.
        BuildUI()
        LoadPeriods()
        SetInsertMode()
    End Sub

    ' --- Byg UI ---

    Private Sub BuildUI()
        ' Header
        Dim header As New VagtplanHeader()
        header.Title = "Plustid"
        header.Subtitle = EmployeeName
        header.ShowHamburger = False
        header.AvatarInitials = GetInitials(EmployeeName)
        header.Dock = DockStyle.Top
        Me.Controls.Add(header)

        ' Content panel
        Dim pnlContent As New Panel()
        pnlContent.Dock = DockStyle.Fill
        pnlContent.Padding = New Padding(16, 8, 16, 8)
        Me.Controls.Add(pnlContent)
        ' Docking works from the back of the z-order to the front, so bringing the Fill panel to
        ' the front makes it dock after the Top header and take only the remaining space.
        pnlContent.BringToFront()

        ' --- DataGridView ---
        dgv = New DataGridView()
        dgv.ReadOnly = True
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgv.MultiSelect = False
        dgv.RowHeadersVisible = False
        dgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgv.BackgroundColor = Color.White
        dgv.BorderStyle = BorderStyle.FixedSingle
        dgv.Font = New Font("Segoe UI", 9)
        dgv.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 9, FontStyle.Bold)
        dgv.ColumnHeadersDefaultCellStyle.BackColor = VagtplanColors.HeaderBg
        dgv.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
        dgv.EnableHeadersVisualStyles = False
        dgv.ColumnHeadersHeight = 32

        ' The hidden Id column carries the PlusTime key for SetEditMode. The other column names
        ' are the keys LoadPeriods and SetEditMode use to read and write cells.
        dgv.Columns.Add("Id", "Id")
        dgv.Columns("Id").Visible = False
        dgv.Columns.Add("FraDato", "Fra dato")
        dgv.Columns.Add("TilDato", "Til dato")
        dgv.Columns.Add("TimerUge", "Timer/uge")
        dgv.Columns.Add("TillaegPct", "Tillaeg %")
        dgv.Columns.Add("Status", "Status")

        dgv.Dock = DockStyle.Top
        dgv.Height = 200

        ' --- Form panel ---
        Dim pnlForm As New Panel()
        pnlForm.Dock = DockStyle.Top
        pnlForm.Height = 170
        pnlForm.Padding = New Padding(0, 12, 0, 0)

        ' --- Fra dato ---
        Dim lblFra As New Label()
        lblFra.Text = "Fra dato:"
        lblFra.Font = New Font("Segoe UI", 9)
        lblFra.ForeColor = VagtplanColors.TextPrimary
        lblFra.Location = New Point(0, 16)
        lblFra.AutoSize = True
        pnlForm.Controls.Add(lblFra)

        dtpFra = New DateTimePicker()
        dtpFra.Format = DateTimePickerFormat.Short
        dtpFra.Location = New Point(90, 13)
        dtpFra.Width = 130
        dtpFra.Font = New Font("Segoe UI", 9)
        pnlForm.Controls.Add(dtpFra)

        ' --- Til dato ---
        Dim lblTil As New Label()
        lblTil.Text = "Til dato:"
        lblTil.Font = New Font("Segoe UI", 9)
        lblTil.ForeColor = VagtplanColors.TextPrimary
        lblTil.Location = New Point(240, 16)
        lblTil.AutoSize = True
        pnlForm.Controls.Add(lblTil)

        dtpTil = New DateTimePicker()
        dtpTil.Format = DateTimePickerFormat.Short
        dtpTil.Location = New Point(310, 13)
        dtpTil.Width = 130
        dtpTil.Font = New Font("Segoe UI", 9)
        pnlForm.Controls.Add(dtpTil)

        chkIngenSlut = New CheckBox()
        chkIngenSlut.Text = "Ingen slutdato"
        chkIngenSlut.Font = New Font("Segoe UI", 9)
        chkIngenSlut.ForeColor = VagtplanColors.TextPrimary
        chkIngenSlut.Location = New Point(460, 15)
        chkIngenSlut.AutoSize = True
        pnlForm.Controls.Add(chkIngenSlut)

        ' --- Ekstra timer/uge ---
        Dim lblTimer As New Label()
        lblTimer.Text = "Ekstra timer/uge:"
        lblTimer.Font = New Font("Segoe UI", 9)
        lblTimer.ForeColor = VagtplanColors.TextPrimary
        lblTimer.Location = New Point(0, 56)
        lblTimer.AutoSize = True
        pnlForm.Controls.Add(lblTimer)

        nudTimer = New NumericUpDown()
        ' The 0.1 to 11 range limits a period to 0.1 to 11 extra hours, about 0.27 % to 29.73 % of
        ' 37. Raising Minimum above the default value also fires ValueChanged before lblProcent
        ' exists, which is why UpdateProcentLabel checks for Nothing.
        nudTimer.Minimum = 0.1D
        nudTimer.Maximum = 11D
        nudTimer.DecimalPlaces = 1
        nudTimer.Increment = 0.1D
        nudTimer.Value = 1D
        nudTimer.Location = New Point(130, 53)
        nudTimer.Width = 80
        nudTimer.Font = New Font("Segoe UI", 9)
        pnlForm.Controls.Add(nudTimer)

        lblProcent = New Label()
        lblProcent.Font = New Font("Segoe UI", 9, FontStyle.Bold)
        lblProcent.ForeColor = VagtplanColors.TextPrimary
        lblProcent.Location = New Point(230, 56)
        lblProcent.AutoSize = True
        pnlForm.Controls.Add(lblProcent)
        ' Fills the label for the starting value of 1 hour, because nudTimer's ValueChanged
        ' already fired while lblProcent was still Nothing.
        UpdateProcentLabel()

        ' --- Knapper ---
        Dim flpButtons As New FlowLayoutPanel()
        flpButtons.FlowDirection = FlowDirection.LeftToRight
        flpButtons.Location = New Point(0, 100)
        flpButtons.AutoSize = True
        flpButtons.Padding = New Padding(0)

        btnNy = CreatePillButton("Ny periode", VagtplanColors.PillBlue, Nothing)
        btnGem = CreatePillButton("Gem", VagtplanColors.PillGreen, Nothing)
        btnSlet = CreatePillButton("Slet valgt", VagtplanColors.PillOrange, Nothing)
        btnLuk = CreatePillButton("Luk", Color.FromArgb(200, 200, 200), Color.Black)
        btnLog = CreatePillButton("Log", Color.FromArgb(108, 117, 125), Color.White)

        flpButtons.Controls.Add(btnNy)
        flpButtons.Controls.Add(btnGem)
        flpButtons.Controls.Add(btnSlet)
        flpButtons.Controls.Add(btnLuk)
        flpButtons.Controls.Add(btnLog)
        pnlForm.Controls.Add(flpButtons)

        ' Tilfoj til content
        pnlContent.Controls.Add(pnlForm)
        pnlContent.Controls.Add(dgv)
        ' Both panels dock Top, and the front-most control docks last, so the grid takes the top
        ' 200 pixels and the input panel sits under it.
        pnlForm.BringToFront()
    End Sub

    ''' <summary>
    ''' Passing no textColor leaves the default Color, which equals Color.Empty, so the button only
    ''' gets ActiveColor and IsActive = True. Passing a color also sets InactiveColor to the same
    ''' fill with that text color and sets IsActive = False, as Luk and Log do.
    ''' </summary>
    Private Function CreatePillButton(text As String, activeColor As Color, Optional textColor As Color = Nothing) As PillButton
        Dim btn As New PillButton()
        btn.Text = text
        btn.Size = New Size(100, 30)
        btn.Margin = New Padding(0, 0, 8, 0)
        btn.IsToggle = False
        btn.ActiveColor = activeColor
        btn.IsActive = True
        If textColor <> Nothing AndAlso textColor <> Color.Empty Then
            btn.InactiveColor = activeColor
            btn.InactiveTextColor = textColor
            btn.IsActive = False
        End If
        Return btn
    End Function

    ''' <summary>
    ''' Uses the first letter of the first and last words, or the first two letters of a single
    ''' word. "Anna Maria Berg" gives "AB", "Ole" gives "OL", and a blank or one-letter name gives
    ''' "??".
    ''' </summary>
    Private Function GetInitials(name As String) As String
        If String.IsNullOrWhiteSpace(name) Then Return "??"
        ' Trim guarantees the first part is non-empty. Inner double spaces produce empty middle
        ' parts, which are never read.
        Dim parts = name.Trim().Split(" "c)
        If parts.Length >= 2 Then
            Return (parts(0)(0).ToString() & parts(parts.Length - 1)(0).ToString()).ToUpper()
        ElseIf parts.Length = 1 AndAlso parts(0).Length >= 2 Then
            Return parts(0).Substring(0, 2).ToUpper()
        End If
        Return "??"
    End Function

    ' ============================================
    ' DATA LOADING
    ' ============================================

    Private Sub LoadPeriods()
        ' Clearing first keeps a reload after save or delete from appending duplicate rows.
        dgv.Rows.Clear()

        Try
            Dim params(3) As SqlParameter
            params(0) = New SqlParameter("@TopInstitutionId", EmployeeTopInst)
            params(1) = New SqlParameter("@InstitutionId", EmployeeInst)
            params(2) = New SqlParameter("@EmployeeId", EmployeeTjnr)
            params(3) = New SqlParameter("@Idag", Date.Today)

            Dim ds As DataSet = connect_db.SQL_conV2(
                "SELECT Id, DateFrom, DateTo, Percentage, " &
                "CASE WHEN DateTo IS NULL OR DateTo >= @Idag THEN 'Aktiv' ELSE 'Afsluttet' END AS Status " &
                "FROM PlusTime " &
                "WHERE TopInstitutionId = @TopInstitutionId " &
                "AND InstitutionId = @InstitutionId " &
                "AND EmployeeId = @EmployeeId " &
                "ORDER BY DateFrom ASC", "PlusTime", "PlustidForm_Load", params, False, True, "", "")

            For Each row As DataRow In ds.Tables("PlusTime").Rows
                Dim idx = dgv.Rows.Add()
                dgv.Rows(idx).Cells("Id").Value = row("Id")
                ' Dates are written as dd-MM-yyyy with literal hyphens, and SetEditMode parses
                ' them back with that exact pattern, so the two formats must change together.
                dgv.Rows(idx).Cells("FraDato").Value = If(IsDBNull(row("DateFrom")), "", CDate(row("DateFrom")).ToString("dd-MM-yyyy"))
                dgv.Rows(idx).Cells("TilDato").Value = If(IsDBNull(row("DateTo")), "Ingen slutdato", CDate(row("DateTo")).ToString("dd-MM-yyyy"))

                ' Timer/uge: Pct / 100 * 37
                Dim pctVal As Decimal = If(IsDBNull(row("Percentage")), 0D, CDec(row("Percentage")))
                ' Converts the stored share of a 37-hour week back to hours. For example, 5.4054
                ' gives 5.4054 / 100 × 37 ≈ 1.99999, shown as "2.0". A null percentage shows as
                ' 0.0.
                Dim timerUge As Decimal = (pctVal / 100D) * 37D
                dgv.Rows(idx).Cells("TimerUge").Value = timerUge.ToString("0.0")

                ' Tillaeg % vises med 4 decimaler
                dgv.Rows(idx).Cells("TillaegPct").Value = If(IsDBNull(row("Percentage")), "", CDec(row("Percentage")).ToString("0.0000") & "%")
                ' Only the rows' text and styling are stored in the grid, with no bound DataTable.
                ' SetEditMode therefore rebuilds the editor values from these strings.
                dgv.Rows(idx).Cells("Status").Value = row("Status").ToString()

                ' Gron baggrund for aktive linjer
                If row("Status").ToString() = "Aktiv" Then
                    dgv.Rows(idx).DefaultCellStyle.BackColor = Color.FromArgb(232, 245, 233)
                End If
            Next

        Catch ex As Exception
            MessageBox.Show("Fejl ved indlæsning af plustid perioder: " & ex.Message, "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' ============================================
    ' SELECTION MODE
    ' ============================================

    Private Sub dgv_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgv.CellClick
        ' A header click reports RowIndex -1, and reading Rows(-1) would throw.
        If e.RowIndex < 0 Then Return
        SetEditMode(e.RowIndex)
    End Sub

    ''' <summary>
    ''' Loads the clicked row's displayed strings into the editor and switches Gem to UPDATE for
    ''' that Id. Hours come from the rounded "0.0" text, so an untouched re-save can store a
    ''' slightly different percentage than before (1.99999 h reloads as 2.0 h = 5.405405…%).
    ''' </summary>
    Private Sub SetEditMode(rowIndex As Integer)
        Dim row As DataGridViewRow = dgv.Rows(rowIndex)
        _editId = CInt(row.Cells("Id").Value)
        _isInsertMode = False

        Dim fraStr As String = row.Cells("FraDato").Value.ToString()
        If fraStr <> "" Then
            dtpFra.Value = Date.ParseExact(fraStr, "dd-MM-yyyy", Globalization.CultureInfo.InvariantCulture)
        End If

        Dim tilStr As String = row.Cells("TilDato").Value.ToString()
        If tilStr = "Ingen slutdato" Then
            chkIngenSlut.Checked = True
            ' An open-ended row still needs some value in the picker. The checkbox handler
            ' disables it, and the value is ignored while the box is ticked.
            dtpTil.Value = Date.Today
        Else
            chkIngenSlut.Checked = False
            dtpTil.Value = Date.ParseExact(tilStr, "dd-MM-yyyy", Globalization.CultureInfo.InvariantCulture)
        End If

        Dim timerStr As String = row.Cells("TimerUge").Value.ToString()
        If timerStr <> "" Then
            Dim timerVal As Decimal
            ' The cell text was made with the current culture's decimal separator, and TryParse
            ' reads it with the same culture. NumericUpDown only accepts 0.1 to 11, so a stored
            ' percentage outside that span of hours cannot be loaded into the editor.
            If Decimal.TryParse(timerStr, timerVal) Then nudTimer.Value = timerVal
        End If

        btnGem.Enabled = True
        btnSlet.Enabled = True
        UpdateProcentLabel()
    End Sub

    Private Sub SetInsertMode()
        ' Resets to a blank new period. The grid selection is cleared so no highlighted row
        ' suggests an edit target, and Slet is disabled because there is no Id to delete.
        _editId = -1
        _isInsertMode = True

        dtpFra.Value = Date.Today
        dtpTil.Value = Date.Today
        chkIngenSlut.Checked = False
        nudTimer.Value = 1D

        btnGem.Enabled = True
        btnSlet.Enabled = False
        dgv.ClearSelection()
        UpdateProcentLabel()
    End Sub

    ' ============================================
    ' KNAPPER
    ' ============================================

    Private Sub btnNy_Click(sender As Object, e As EventArgs) Handles btnNy.Click
        SetInsertMode()
    End Sub

    Private Sub btnGem_Click(sender As Object, e As EventArgs) Handles btnGem.Click
        ' Validation covers date order and overlap with the employee's other periods. A failed
        ' check shows its own message and leaves the inputs untouched.
        If Not ValidateInput() Then Return

        Try
            ' Timer/uge -> Percentage: (timer / 37) x 100
            Dim percentage As Decimal = (nudTimer.Value / 37D) * 100D
            Dim dateFrom As Date = dtpFra.Value.Date
            ' Ticking "Ingen slutdato" stores NULL in DateTo, which the queries treat as an
            ' open-ended, still-active period.
            Dim dateTo As Date? = If(chkIngenSlut.Checked, Nothing, CType(dtpTil.Value.Date, Date?))

            If _isInsertMode Then
                Dim insertParams(6) As SqlParameter
                insertParams(0) = New SqlParameter("@TopInstitutionId", EmployeeTopInst)
                insertParams(1) = New SqlParameter("@InstitutionId", EmployeeInst)
                insertParams(2) = New SqlParameter("@EmployeeId", EmployeeTjnr)
                insertParams(3) = New SqlParameter("@DateFrom", dateFrom)
                insertParams(4) = New SqlParameter("@DateTo", If(dateTo.HasValue, CType(dateTo.Value, Object), DBNull.Value))
                insertParams(5) = New SqlParameter("@Percentage", percentage)
                insertParams(6) = New SqlParameter("@DepartmentId", EmployeeAfsCode)

                connect_db.SQL_commandV2(
                    "INSERT INTO PlusTime (TopInstitutionId, InstitutionId, EmployeeId, DateFrom, DateTo, Percentage, DepartmentId, Created, SendToRuleEngine) " &
                    "VALUES (@TopInstitutionId, @InstitutionId, @EmployeeId, @DateFrom, @DateTo, @Percentage, @DepartmentId, GETDATE(), 0)",
                    "PlustidForm_Insert", insertParams, True, "")

                ' The new Id is taken as the highest Id for this employee right after the INSERT,
                ' and is used only for the log entry.
                Dim newId As Integer = GetLastInsertedId()
                LogAction("INSERT", newId, Nothing, Nothing, Nothing, dateFrom, dateTo, percentage)
            Else
                Dim updateParams(3) As SqlParameter
                updateParams(0) = New SqlParameter("@Id", _editId)
                updateParams(1) = New SqlParameter("@DateFrom", dateFrom)
                updateParams(2) = New SqlParameter("@DateTo", If(dateTo.HasValue, CType(dateTo.Value, Object), DBNull.Value))
                updateParams(3) = New SqlParameter("@Percentage", percentage)

                ' Old values are read before the UPDATE so the log row records the state being
                ' replaced.
                Dim oldVals = GetOldValues(_editId)

                connect_db.SQL_commandV2(
                    "UPDATE PlusTime SET DateFrom = @DateFrom, DateTo = @DateTo, Percentage = @Percentage WHERE Id = @Id",
                    "PlustidForm_Update", updateParams, True, "")

                LogAction("UPDATE", _editId, oldVals.Item1, oldVals.Item2, oldVals.Item3, dateFrom, dateTo, percentage)
            End If

            ' The grid is reloaded before syncing so it shows the saved data even when the
            ' rules-engine call fails.
            LoadPeriods()

            Try
                ' Sends every currently active period for the employee, not just the one changed.
                ' A failure here is reported as a warning only, because the database change is
                ' already committed.
                Dim records As List(Of HelperClass.RecordPlusTime) = GetAllActiveRecords()
                SendPlusTid(EmployeeTopInst, EmployeeInst, EmployeeAfsCode, EmployeeTjnr.ToString(), EmployeeUserID2, records)
            Catch syncEx As Exception
                MessageBox.Show("Data er gemt, men kunne ikke sendes til regelmotoren: " & syncEx.Message, "Advarsel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try

            SetInsertMode()

        Catch ex As Exception
            MessageBox.Show("Fejl ved gem: " & ex.Message, "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' This reminder sits outside the Try, so it appears after every Gem click that passes
        ' validation, including when the save itself reported an error.
        MsgBox("Husk ændringerne også skal oprettes i lønsystemet for at sikre korrekt løn!")
    End Sub

    Private Sub btnSlet_Click(sender As Object, e As EventArgs) Handles btnSlet.Click
        ' Without a selected row there is no Id to delete; the Slet button is also disabled in
        ' insert mode.
        If _editId = -1 Then Return

        Dim result = MessageBox.Show("Er du sikker på du vil slette den valgte periode?", "Bekræft sletning", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If result <> DialogResult.Yes Then Return

        Try
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@Id", _editId)

            ' Captured before the DELETE, because the row cannot be read afterwards. The log entry
            ' then has old values and empty new values.
            Dim oldVals = GetOldValues(_editId)

            connect_db.SQL_commandV2(
                "DELETE FROM PlusTime WHERE Id = @Id",
                "PlustidForm_Delete", params, True, "")

            LogAction("DELETE", _editId, oldVals.Item1, oldVals.Item2, oldVals.Item3, Nothing, Nothing, Nothing)

            LoadPeriods()

            Try
                Dim records As List(Of HelperClass.RecordPlusTime) = GetAllActiveRecords()
                SendPlusTid(EmployeeTopInst, EmployeeInst, EmployeeAfsCode, EmployeeTjnr.ToString(), EmployeeUserID2, records)
            Catch syncEx As Exception
                MessageBox.Show("Data er gemt, men kunne ikke sendes til regelmotoren: " & syncEx.Message, "Advarsel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try

            SetInsertMode()

        Catch ex As Exception
            MessageBox.Show("Fejl ved sletning: " & ex.Message, "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnLog_Click(sender As Object, e As EventArgs) Handles btnLog.Click
        Dim logForm As New PlustidLogForm()
        ' CInt requires EmployeeTjnr to hold a whole number, otherwise opening the log throws.
        logForm.EmployeeUserId = CInt(EmployeeTjnr)
        logForm.EmployeeName = EmployeeName
        logForm.EmployeeTopInst = EmployeeTopInst
        logForm.EmployeeInst = EmployeeInst
        logForm.ShowDialog(Me)
    End Sub

    Private Sub btnLuk_Click(sender As Object, e As EventArgs) Handles btnLuk.Click
        Me.Close()
    End Sub

    ' ============================================
    ' CHECKBOX / VALUE CHANGED
    ' ============================================

    Private Sub chkIngenSlut_CheckedChanged(sender As Object, e As EventArgs) Handles chkIngenSlut.CheckedChanged
        ' Disabling the picker shows that its value is ignored. HasOverlap and btnGem_Click both
        ' read the checkbox, not the picker's Enabled state, to decide on a NULL end date.
        dtpTil.Enabled = Not chkIngenSlut.Checked
    End Sub

    Private Sub nudTimer_ValueChanged(sender As Object, e As EventArgs) Handles nudTimer.ValueChanged
        UpdateProcentLabel()
    End Sub

    Private Sub UpdateProcentLabel()
        ' nudTimer raises ValueChanged while BuildUI is still setting it up, before lblProcent is
        ' created.
        If lblProcent IsNot Nothing Then
            Dim timer = nudTimer.Value
            ' For example, 1.0 h shows "2.7027% (1.0 timer/37 x 100)", the same value btnGem_Click
            ' will store.
            Dim pct As Decimal = (timer / 37D) * 100D
            lblProcent.Text = pct.ToString("0.0000") & "% (" & timer.ToString("0.0") & " timer/37 x 100)"
        End If
    End Sub

    ' ============================================
    ' VALIDERING
    ' ============================================

    Private Function ValidateInput() As Boolean
        ' Dato-konsekvens: Til > Fra (undtagen ingen slutdato)
        If Not chkIngenSlut.Checked Then
            ' Equal dates are rejected too, so a bounded period spans at least two calendar days.
            If dtpFra.Value.Date >= dtpTil.Value.Date Then
                MessageBox.Show("Til dato skal være efter Fra dato.", "Validering", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        End If

        If HasOverlap() Then
            MessageBox.Show("Den nye periode overlapper med en eksisterende periode.", "Validering", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        Return True
    End Function

    Private Function HasOverlap() As Boolean
        Try
            Dim dateFrom As Date = dtpFra.Value.Date
            Dim dateTo As Date? = If(chkIngenSlut.Checked, Nothing, CType(dtpTil.Value.Date, Date?))

            Dim sql As String
            Dim params As SqlParameter()

            If _isInsertMode Then
                If dateTo.HasValue Then
                    ReDim params(4)
                    params(0) = New SqlParameter("@TopInstitutionId", EmployeeTopInst)
                    params(1) = New SqlParameter("@InstitutionId", EmployeeInst)
                    params(2) = New SqlParameter("@EmployeeId", EmployeeTjnr)
                    params(3) = New SqlParameter("@DateFrom", dateFrom)
                    params(4) = New SqlParameter("@DateTo", dateTo.Value)
                    sql = "SELECT COUNT(*) AS Antal FROM PlusTime " &
                          "WHERE TopInstitutionId = @TopInstitutionId " &
                          "AND InstitutionId = @InstitutionId " &
                          "AND EmployeeId = @EmployeeId " &
                          "AND DateFrom <= @DateTo " &
                          "AND (DateTo IS NULL OR DateTo >= @DateFrom)"
                Else
                    ReDim params(3)
                    params(0) = New SqlParameter("@TopInstitutionId", EmployeeTopInst)
                    params(1) = New SqlParameter("@InstitutionId", EmployeeInst)
                    params(2) = New SqlParameter("@EmployeeId", EmployeeTjnr)
                    params(3) = New SqlParameter("@DateFrom", dateFrom)
                    sql = "SELECT COUNT(*) AS Antal FROM PlusTime " &
                          "WHERE TopInstitutionId = @TopInstitutionId " &
                          "AND InstitutionId = @InstitutionId " &
                          "AND EmployeeId = @EmployeeId " &
                          "AND (DateTo IS NULL OR DateTo >= @DateFrom)"
                End If
            Else
                If dateTo.HasValue Then
                    ReDim params(5)
                    params(0) = New SqlParameter("@TopInstitutionId", EmployeeTopInst)
                    params(1) = New SqlParameter("@InstitutionId", EmployeeInst)
                    params(2) = New SqlParameter("@EmployeeId", EmployeeTjnr)
                    params(3) = New SqlParameter("@DateFrom", dateFrom)
                    params(4) = New SqlParameter("@DateTo", dateTo.Value)
                    params(5) = New SqlParameter("@Id", _editId)
                    sql = "SELECT COUNT(*) AS Antal FROM PlusTime " &
                          "WHERE TopInstitutionId = @TopInstitutionId " &
                          "AND InstitutionId = @InstitutionId " &
                          "AND EmployeeId = @EmployeeId " &
                          "AND Id <> @Id " &
                          "AND DateFrom <= @DateTo " &
                          "AND (DateTo IS NULL OR DateTo >= @DateFrom)"
                Else
                    ReDim params(4)
                    params(0) = New SqlParameter("@TopInstitutionId", EmployeeTopInst)
                    params(1) = New SqlParameter("@InstitutionId", EmployeeInst)
                    params(2) = New SqlParameter("@EmployeeId", EmployeeTjnr)
                    params(3) = New SqlParameter("@DateFrom", dateFrom)
                    params(4) = New SqlParameter("@Id", _editId)
                    sql = "SELECT COUNT(*) AS Antal FROM PlusTime " &
                          "WHERE TopInstitutionId = @TopInstitutionId " &
                          "AND InstitutionId = @InstitutionId " &
                          "AND EmployeeId = @EmployeeId " &
                          "AND Id <> @Id " &
                          "AND (DateTo IS NULL OR DateTo >= @DateFrom)"
                End If
            End If

            ' The four branches differ only in the end-date test and the Id exclusion. Each builds
            ' a params array exactly matching the placeholders in its SQL.
            Dim ds As DataSet = connect_db.SQL_conV2(sql, "Overlap", "PlustidForm_Overlap", params, False, True, "", "")
            Dim antal As Integer = CInt(ds.Tables("Overlap").Rows(0)("Antal"))
            Return antal > 0

        Catch ex As Exception
            Return False
        End Try
    End Function

    ' ============================================
    ' LOG / HELPER METODER
    ' ============================================

    Private Sub LogAction(action As String, plusTimeId As Integer, Optional oldDateFrom As Date? = Nothing, Optional oldDateTo As Date? = Nothing, Optional oldPercentage As Decimal? = Nothing,
                          Optional newDateFrom As Date? = Nothing, Optional newDateTo As Date? = Nothing, Optional newPercentage As Decimal? = Nothing)
        Try
            ' The ten parameters here and the two extras are merged into one 12-element array, in
            ' the order of the INSERT's VALUES list.
            Dim params(9) As SqlParameter
            params(0) = New SqlParameter("@PlusTimeId", plusTimeId)
            params(1) = New SqlParameter("@TopInstitutionId", EmployeeTopInst)
            params(2) = New SqlParameter("@InstitutionId", EmployeeInst)
            params(3) = New SqlParameter("@EmployeeId", EmployeeTjnr)
            params(4) = New SqlParameter("@Action", action)
            params(5) = New SqlParameter("@OldDateFrom", If(oldDateFrom.HasValue, CType(oldDateFrom.Value, Object), DBNull.Value))
            params(6) = New SqlParameter("@OldDateTo", If(oldDateTo.HasValue, CType(oldDateTo.Value, Object), DBNull.Value))
            params(7) = New SqlParameter("@OldPercentage", If(oldPercentage.HasValue, CType(oldPercentage.Value, Object), DBNull.Value))
            params(8) = New SqlParameter("@NewDateFrom", If(newDateFrom.HasValue, CType(newDateFrom.Value, Object), DBNull.Value))
            params(9) = New SqlParameter("@NewDateTo", If(newDateTo.HasValue, CType(newDateTo.Value, Object), DBNull.Value))

            Dim paramsExtra(1) As SqlParameter
            paramsExtra(0) = New SqlParameter("@NewPercentage", If(newPercentage.HasValue, CType(newPercentage.Value, Object), DBNull.Value))
            ' The log records the logged-in application user, not the employee the period belongs
            ' to.
            paramsExtra(1) = New SqlParameter("@ChangedBy", ParameterGrouddata.LoginUsername)

            Dim paramsAll(11) As SqlParameter
            Array.Copy(params, paramsAll, 10)
            paramsAll(10) = paramsExtra(0)
            paramsAll(11) = paramsExtra(1)

            ' Errors are swallowed so a failed log write never undoes or blocks the save or delete
            ' that already happened.
            connect_db.SQL_commandV2(
                "INSERT INTO PlusTimeLog (PlusTimeId, TopInstitutionId, InstitutionId, EmployeeId, [Action], " &
                "OldDateFrom, OldDateTo, OldPercentage, NewDateFrom, NewDateTo, NewPercentage, ChangedBy, ChangedDate) " &
                "VALUES (@PlusTimeId, @TopInstitutionId, @InstitutionId, @EmployeeId, @Action, " &
                "@OldDateFrom, @OldDateTo, @OldPercentage, @NewDateFrom, @NewDateTo, @NewPercentage, @ChangedBy, GETDATE())",
                "PlustidForm_Log", paramsAll, True, "")

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the row's current DateFrom, DateTo and Percentage, with each database NULL mapped to
    ''' Nothing. If the Id is not found or the query fails, all three are Nothing.
    ''' </summary>
    Private Function GetOldValues(id As Integer) As (Date?, Date?, Decimal?)
        Try
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@Id", id)
            Dim ds As DataSet = connect_db.SQL_conV2(
                "SELECT DateFrom, DateTo, Percentage FROM PlusTime WHERE Id = @Id",
                "OldVal", "PlustidForm_OldVal", params, False, True, "", "")
            If ds.Tables("OldVal").Rows.Count > 0 Then
                Dim row As DataRow = ds.Tables("OldVal").Rows(0)
                Dim fra As Date? = If(IsDBNull(row("DateFrom")), CType(Nothing, Date?), CType(CDate(row("DateFrom")), Date?))
                Dim til As Date? = If(IsDBNull(row("DateTo")), CType(Nothing, Date?), CType(CDate(row("DateTo")), Date?))
                Dim pct As Decimal? = If(IsDBNull(row("Percentage")), CType(Nothing, Decimal?), CType(CDec(row("Percentage")), Decimal?))
                Return (fra, til, pct)
            End If
        Catch ex As Exception
        End Try
        Return (Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Returns the highest PlusTime Id for the employee, or -1 when there is none or the query
    ''' fails.
    ''' </summary>
    Private Function GetLastInsertedId() As Integer
        Try
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@TopInstitutionId", EmployeeTopInst)
            params(1) = New SqlParameter("@InstitutionId", EmployeeInst)
            params(2) = New SqlParameter("@EmployeeId", EmployeeTjnr)
            Dim ds As DataSet = connect_db.SQL_conV2(
                "SELECT TOP 1 Id FROM PlusTime " &
                "WHERE TopInstitutionId = @TopInstitutionId " &
                "AND InstitutionId = @InstitutionId " &
                "AND EmployeeId = @EmployeeId " &
                "ORDER BY Id DESC",
                "LastId", "PlustidForm_LastId", params, False, True, "", "")
            If ds.Tables("LastId").Rows.Count > 0 Then
                Return CInt(ds.Tables("LastId").Rows(0)("Id"))
            End If
        Catch ex As Exception
        End Try
        Return -1
    End Function

    ' ============================================
    ' SEND / SYNC  (Fase 3)
    ' ============================================

    Private Function GetAllActiveRecords() As List(Of HelperClass.RecordPlusTime)
        Dim records As New List(Of HelperClass.RecordPlusTime)
        Dim params(3) As SqlParameter
        params(0) = New SqlParameter("@TopInstitutionId", EmployeeTopInst)
        params(1) = New SqlParameter("@InstitutionId", EmployeeInst)
        params(2) = New SqlParameter("@EmployeeId", EmployeeTjnr)
        params(3) = New SqlParameter("@Idag", Date.Today)

        Dim ds As DataSet = connect_db.SQL_conV2(
            "SELECT DateFrom, DateTo, Percentage FROM PlusTime " &
            "WHERE TopInstitutionId = @TopInstitutionId " &
            "AND InstitutionId = @InstitutionId " &
            "AND EmployeeId = @EmployeeId " &
            "AND (DateTo IS NULL OR DateTo >= @Idag) " &
            "ORDER BY DateFrom",
            "ActivePlusTime", "PlustidForm_ActiveRecords", params, False, True, "", "")

        For Each row As DataRow In ds.Tables("ActivePlusTime").Rows
            Dim rec As New HelperClass.RecordPlusTime()
            ' Dates are sent as ISO yyyy-MM-dd strings, unlike the dd-MM-yyyy format used in the
            ' grid.
            rec.dateFrom = CDate(row("DateFrom")).ToString("yyyy-MM-dd")
            ' An open-ended period is sent with the fixed end date "9999-12-01" instead of a null.
            rec.dateTo = If(IsDBNull(row("DateTo")), "9999-12-01", CDate(row("DateTo")).ToString("yyyy-MM-dd"))
            ' A NULL percentage is sent as 0.
            Dim pct As Decimal = If(IsDBNull(row("Percentage")), 0D, CDec(row("Percentage")))
            rec.percentage = pct
            records.Add(rec)
        Next

        Return records
    End Function

    ''' <summary>
    ''' Shared so it can be called without a form instance. It serializes the four scope keys plus
    ''' the period list as JSON, posts it as UTF-8 and returns the response text. Callers build the
    ''' list with GetAllActiveRecords, so each call sends the employee's complete active set.
    ''' </summary>
    Public Shared Function SendPlusTid(ByVal TopInst As String, ByVal Inst As String, ByVal AfdCode As String, ByVal employeeid As String, ByVal EmployeeUserID2 As String, ByVal RecordsPlusTime As List(Of HelperClass.RecordPlusTime))
        Dim url As New Uri("https://rulesengine.example/api/rulesengine/v1/employees/addplustime")
        Dim postdata As String = Newtonsoft.Json.JsonConvert.SerializeObject(New Helper.CBPlusTime With {.topInstitutionId = TopInst, .institutionId = Inst, .departmentId = AfdCode, .employeeId = employeeid, .settings = RecordsPlusTime})
        Dim postdataAsByteArray As Byte() = System.Text.Encoding.UTF8.GetBytes(postdata)
        Dim result As String = Helper.SendRequest(url, postdataAsByteArray, "application/json", "POST")

        ' Assigns a new All_Users(True) to the shared Plan_funk.Alle_Users before looking up the
        ' user identified by EmployeeUserID2.
        Plan_funk.Alle_Users = New All_Users(True)
        Dim EnkeltBruger As Object = New SingleUser
        All_Users.GetSingelUserFromId1(EnkeltBruger, EmployeeUserID2)
        Dim Ansat As String = EnkeltBruger.PlanAnsat

        Return result
    End Function

End Class
