Imports System.Data.SqlClient

''' <summary>
''' Project numbers for the current Lokalnogle. Edits, pasted rows and reordering stay in the bound
''' table until Gem, while deletions go to the database at once. The row order is stored per plan in
''' Plan.KonteringOrder as a comma-separated list of Id1 values.
''' </summary>
Public Class Projektnr
    Private dt As DataTable  ' DataTable field for data binding
    ''' <summary>
    ''' Only decides whether Gem does anything and whether closing asks first.
    ''' </summary>
    Private hasChanges As Boolean = False  ' Flag to track unsaved changes
    Private dateTimePicker As DateTimePicker  ' Date picker for date cells
    ''' <summary>
    ''' Must be set before the form loads. Zero or less means no order is read or saved.
    ''' </summary>
    Public Plannr As Integer  ' Plan number to get KonteringOrder from

    Private Sub Projektnr_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Setup DataGridView
            SetupDataGridView()

            ' Setup hover effects and button positions
            SetupButtonHoverEffects()
            CenterVerticalButtons()

            ' Load data from database
            LoadData()
        Catch ex As Exception
            ' On a load error the form still opens, with whatever was loaded.
            MessageBox.Show("Fejl ved indlæsning: " & ex.Message, "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub SetupButtonHoverEffects()
        ' Apply to all buttons
        Dim buttons As Button() = {btnOpret, btnRet, btnSlet, btnPaste, btnFlytOp, btnFlytNed, btnLuk}

        For Each btn As Button In buttons
            ' The handler uses the sender, so one lambda serves every button in the array.
            AddHandler btn.MouseEnter, Sub(s, ev) DirectCast(s, Button).BackColor = Color.FromArgb(224, 224, 224)
            ' The restore colour must match the designer's BackColor for these buttons,
            ' 240,240,240. btnGem is left out of the array because it uses a different colour.
            AddHandler btn.MouseLeave, Sub(s, ev) DirectCast(s, Button).BackColor = Color.FromArgb(240, 240, 240)
        Next

        ' Special hover for Gem button (blue)
        AddHandler btnGem.MouseEnter, Sub(s, ev) btnGem.BackColor = Color.FromArgb(16, 110, 190)
        ' Restores the designer's blue for btnGem.
        AddHandler btnGem.MouseLeave, Sub(s, ev) btnGem.BackColor = Color.FromArgb(0, 120, 212)

    End Sub

    Private Sub CenterVerticalButtons()
        ' Extend DataGridView down to 100px from bottom
        DataGridView1.Height = Me.Height - DataGridView1.Top - 100

        ' Calculate center position between form top and DataGridView bottom
        Dim dataGridCenter As Integer = DataGridView1.Top + (DataGridView1.Height \ 2)

        ' Center the up/down buttons vertically
        ' Total height of both buttons plus spacing
        Dim buttonsTotalHeight As Integer = btnFlytOp.Height + 4 + btnFlytNed.Height
        ' The arrows are centred on the grid's middle with a 4 px gap. For example, Top 48 and
        ' Height 340 give centre 218; the total height 36+4+36 = 76 puts btnFlytOp at 180 and
        ' btnFlytNed at 220.
        Dim startY As Integer = dataGridCenter - (buttonsTotalHeight \ 2)

        btnFlytOp.Top = startY
        btnFlytNed.Top = startY + btnFlytOp.Height + 4
    End Sub

    Private Sub Projektnr_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' Re-center buttons when window is resized
        CenterVerticalButtons()
    End Sub

    ''' <summary>
    ''' Decodes a yyyyMMdd integer. For example, 20241002 gives year 20241002 \ 10000 = 2024, month
    ''' (20241002 Mod 10000) \ 100 = 10, and day 20241002 Mod 100 = 2.
    ''' </summary>
    Private Function IntToDate(dateInt As Integer) As DateTime
        ' Convert integer date (20241002) to DateTime
        If dateInt = 0 Then
            Return New DateTime(2000, 1, 1)
        End If

        Dim year As Integer = dateInt \ 10000
        Dim month As Integer = (dateInt Mod 10000) \ 100
        Dim day As Integer = dateInt Mod 100

        Try
            Return New DateTime(year, month, day)
        Catch
            Return New DateTime(2000, 1, 1)
        End Try
    End Function

    ''' <summary>
    ''' The parameter dt shadows the form's table field inside this function. For example, 2 October
    ''' 2024 gives 2024*10000 + 10*100 + 2 = 20241002.
    ''' </summary>
    Private Function DateToInt(dt As DateTime) As Integer
        ' Convert DateTime to integer (20241002)
        Return dt.Year * 10000 + dt.Month * 100 + dt.Day
    End Function

    Private Sub SetupDataGridView()
        ' Must be False before binding so only the columns defined here appear. Each
        ' DataPropertyName must match a table column.
        DataGridView1.AutoGenerateColumns = False
        ' Clearing first keeps a repeated call from adding the columns twice.
        DataGridView1.Columns.Clear()

        ' ID column (hidden)
        Dim idColumn As New DataGridViewTextBoxColumn()
        idColumn.Name = "Id1"
        idColumn.HeaderText = "ID"
        idColumn.DataPropertyName = "Id1"
        idColumn.Visible = False
        ' Hidden columns still hold their values. Id1 is read from the grid by delete and by the
        ' saved order.
        DataGridView1.Columns.Add(idColumn)

        ' ProjectNumber column
        Dim projectNumberColumn As New DataGridViewTextBoxColumn()
        projectNumberColumn.Name = "ProjectNumber"
        projectNumberColumn.HeaderText = "Projekt Nr"
        projectNumberColumn.DataPropertyName = "ProjectNumber"
        projectNumberColumn.Width = 120
        DataGridView1.Columns.Add(projectNumberColumn)

        ' ProjectName column
        Dim projectNameColumn As New DataGridViewTextBoxColumn()
        projectNameColumn.Name = "ProjectName"
        projectNameColumn.HeaderText = "Projekt Navn"
        projectNameColumn.DataPropertyName = "ProjectName"
        projectNameColumn.Width = 200
        DataGridView1.Columns.Add(projectNameColumn)

        ' Lnogle column (read-only, filtered by Lokalnogle, hidden)
        Dim lnogleColumn As New DataGridViewTextBoxColumn()
        lnogleColumn.Name = "Lnogle"
        lnogleColumn.HeaderText = "Lokal Nøgle"
        lnogleColumn.DataPropertyName = "Lnogle"
        lnogleColumn.Width = 100
        lnogleColumn.ReadOnly = True
        lnogleColumn.Visible = False
        DataGridView1.Columns.Add(lnogleColumn)

        ' Aplan column (read-only, always "-0-", hidden)
        Dim aplanColumn As New DataGridViewTextBoxColumn()
        aplanColumn.Name = "Aplan"
        aplanColumn.HeaderText = "A-Plan"
        aplanColumn.DataPropertyName = "Aplan"
        aplanColumn.Width = 80
        aplanColumn.ReadOnly = True
        aplanColumn.Visible = False
        DataGridView1.Columns.Add(aplanColumn)

        ' UsersAllowed column (default "-0-", hidden)
        Dim usersAllowedColumn As New DataGridViewTextBoxColumn()
        usersAllowedColumn.Name = "UsersAllowed"
        usersAllowedColumn.HeaderText = "Brugere Tilladt"
        usersAllowedColumn.DataPropertyName = "UsersAllowed"
        usersAllowedColumn.Width = 120
        usersAllowedColumn.Visible = False
        DataGridView1.Columns.Add(usersAllowedColumn)

        ' DateFrom column (integer as dd-MM-yyyy string, editable via DateTimePicker)
        Dim dateFromColumn As New DataGridViewTextBoxColumn()
        dateFromColumn.Name = "DateFrom"
        dateFromColumn.HeaderText = "Dato Fra"
        dateFromColumn.DataPropertyName = "DateFrom"
        dateFromColumn.Width = 100
        dateFromColumn.ReadOnly = True  ' Use DateTimePicker instead of direct edit
        DataGridView1.Columns.Add(dateFromColumn)

        ' DateTo column (integer as dd-MM-yyyy string, editable via DateTimePicker)
        Dim dateToColumn As New DataGridViewTextBoxColumn()
        dateToColumn.Name = "DateTo"
        dateToColumn.HeaderText = "Dato Til"
        dateToColumn.DataPropertyName = "DateTo"
        dateToColumn.Width = 100
        dateToColumn.ReadOnly = True  ' Use DateTimePicker instead of direct edit
        DataGridView1.Columns.Add(dateToColumn)

        ' OnlyTogetherWithCode column (hidden)
        Dim onlyTogetherWithCodeColumn As New DataGridViewTextBoxColumn()
        onlyTogetherWithCodeColumn.Name = "OnlyTogetherWithCode"
        onlyTogetherWithCodeColumn.HeaderText = "Kun Sammen Med Kode"
        onlyTogetherWithCodeColumn.DataPropertyName = "OnlyTogetherWithCode"
        onlyTogetherWithCodeColumn.Width = 150
        onlyTogetherWithCodeColumn.Visible = False
        DataGridView1.Columns.Add(onlyTogetherWithCodeColumn)

        ' Oversigt column (color picker for Color field)
        Dim colorColumn As New DataGridViewTextBoxColumn()
        ' The column Name differs from its DataPropertyName. Code that reads the cell uses
        ' "Oversigt", while the table and database use Color.
        colorColumn.Name = "Oversigt"
        colorColumn.HeaderText = "Oversigt"
        colorColumn.DataPropertyName = "Color"
        colorColumn.Width = 80
        colorColumn.ReadOnly = True
        DataGridView1.Columns.Add(colorColumn)

        ' OversigtColor column (color picker for OversigtColor field)
        Dim oversigtColorColumn As New DataGridViewTextBoxColumn()
        oversigtColorColumn.Name = "OversigtColor"
        oversigtColorColumn.HeaderText = "Aktivitets oversigt"
        oversigtColorColumn.DataPropertyName = "OversigtColor"
        oversigtColorColumn.Width = 80
        oversigtColorColumn.ReadOnly = True
        DataGridView1.Columns.Add(oversigtColorColumn)

        ' Enable editing, deleting, and drag & drop
        DataGridView1.ReadOnly = False
        DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        DataGridView1.MultiSelect = False  ' Single selection for clarity
        DataGridView1.AllowDrop = True  ' Enable drag & drop
    End Sub

    Private Sub LoadData()
        Try
            ' Execute SQL query to get project numbers, filtered by Lokalnogle
            Dim loadParams As SqlParameter() = {
                New SqlParameter("@lnogle", ParameterGrouddata.Lokalnogle)
            }
            ' ORDER BY gives the starting order; ApplySortOrder then rearranges rows by the plan's
            ' stored order.
            Dim ds As DataSet = SQL_conV2("SELECT Id1, ProjectNumber, ProjectName, Lnogle, Aplan, UsersAllowed, DateFrom, DateTo, OnlyTogetherWithCode, Color, OversigtColor FROM ProjectNumbers WHERE Lnogle = @lnogle ORDER BY ProjectNumber", "ProjectNumbers", "LoadProjectNumbers", loadParams, False, True, "", "")

            ' Create DataTable from SQL result
            If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                ' Copy gives a table independent of the returned DataSet.
                dt = ds.Tables(0).Copy()
            Else
                ' Create empty DataTable with correct schema if no data
                dt = New DataTable()
                dt.Columns.Add("Id1", GetType(Integer))
                dt.Columns.Add("ProjectNumber", GetType(String))
                dt.Columns.Add("ProjectName", GetType(String))
                dt.Columns.Add("Lnogle", GetType(String))
                dt.Columns.Add("Aplan", GetType(String))
                dt.Columns.Add("UsersAllowed", GetType(String))
                dt.Columns.Add("DateFrom", GetType(Integer))
                dt.Columns.Add("DateTo", GetType(Integer))
                dt.Columns.Add("OnlyTogetherWithCode", GetType(String))
                dt.Columns.Add("Color", GetType(String))
                dt.Columns.Add("OversigtColor", GetType(String))
            End If

            ' Add SortOrder column for drag & drop
            dt.Columns.Add("SortOrder", GetType(Integer))

            ' Set DataSource to DataTable
            DataGridView1.DataSource = dt

            ' Load sort order from Plan.KonteringOrder and apply
            Dim sortOrder As String = LoadKonteringOrder()
            ApplySortOrder(sortOrder)

            ' Apply search filter if there's text in search box
            If txtSoeg IsNot Nothing AndAlso txtSoeg.Text.Length > 0 Then
                ' The filter is set after ApplySortOrder because that method copies the view into
                ' a new table. A filter set earlier would limit the copy to the matching rows.
                ApplySearchFilter()
            End If

            ' Loading leaves nothing unsaved, whatever flags were set while the table was rebuilt.
            hasChanges = False
        Catch ex As Exception
            MessageBox.Show("Fejl ved indlæsning af data: " & ex.Message, "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub btnOpret_Click(sender As Object, e As EventArgs) Handles btnOpret.Click
        Try
            ' The table is missing only if LoadData failed.
            If dt Is Nothing Then
                MessageBox.Show("Data ikke indlæst korrekt", "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If

            ' Create a new row with default values
            Dim newRow As DataRow = dt.NewRow()
            newRow("ProjectNumber") = ""
            newRow("ProjectName") = ""
            newRow("Lnogle") = ParameterGrouddata.Lokalnogle
            newRow("Aplan") = "-0-"
            newRow("UsersAllowed") = "-0-"
            ' The default range runs from 01-01-2000 to 01-01-3000 in the yyyyMMdd scheme, so a
            ' new row passes the DateFrom <= DateTo check.
            newRow("DateFrom") = 20000101
            newRow("DateTo") = 30000101
            newRow("OnlyTogetherWithCode") = ""
            newRow("Color") = ""
            newRow("OversigtColor") = ""
            newRow("SortOrder") = Integer.MaxValue  ' Put new rows at end
            ' The search text is cleared so the empty new row is not hidden by the filter.
            txtSoeg.Text = ""
            dt.Rows.Add(newRow)

            ' The new Added row counts as a change even before anything is typed.
            hasChanges = True

            ' Start editing the ProjectNumber cell
            DataGridView1.CurrentCell = DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells("ProjectNumber")
            DataGridView1.BeginEdit(True)
        Catch ex As Exception
            MessageBox.Show("Fejl ved oprettelse: " & ex.Message, "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnRet_Click(sender As Object, e As EventArgs) Handles btnRet.Click
        Try
            If DataGridView1.CurrentRow IsNot Nothing Then
                ' Edit mode is active - start editing the current row
                DataGridView1.BeginEdit(True)
                ' The flag is set even if the edit is cancelled. Rows that stay Unchanged are not
                ' written.
                hasChanges = True
            Else
                MessageBox.Show("Vælg venligst en række at redigere", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Fejl ved redigering: " & ex.Message, "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnSlet_Click(sender As Object, e As EventArgs) Handles btnSlet.Click
        Try
            If DataGridView1.CurrentRow IsNot Nothing Then
                If MessageBox.Show("Er du sikker på at du vil slette dette projekt?", "Bekræft sletning", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' Id1 is read before LoadData replaces the rows. A row not yet saved has no
                    ' positive Id1, so nothing is sent to the database, and the reload alone
                    ' removes it.
                    Dim currentRow As Integer = DataGridView1.CurrentRow.Index
                    Dim projectId = DataGridView1.Rows(currentRow).Cells("Id1").Value

                    ' Delete project from database if it exists
                    If projectId IsNot Nothing AndAlso Not IsDBNull(projectId) AndAlso CInt(projectId) > 0 Then
                        Dim deleteSql As String = "DELETE FROM ProjectNumbers WHERE Id1 = " & projectId.ToString()
                        SQL_command(deleteSql, "SletProjekt", Nothing, True, "")
                    End If

                    ' LoadData replaces the whole table, so any other unsaved edits in the grid
                    ' are dropped along with the deleted row. The flag is cleared to match.
                    hasChanges = False

                    ' Reload data from database
                    LoadData()
                    MessageBox.Show("Projekt slettet", "Slettet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                MessageBox.Show("Vælg venligst en række at slette", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Fejl ved sletning: " & ex.Message, "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnGem_Click(sender As Object, e As EventArgs) Handles btnGem.Click
        Try
            ' hasChanges only allows the save to run. What is written is decided per row by
            ' RowState.
            If Not hasChanges Then
                MessageBox.Show("Ingen ændringer at gemme", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            ' Validate all rows
            For Each row As DataRow In dt.Rows
                If row.RowState <> DataRowState.Deleted Then
                    ' Validate ProjectNumber not empty
                    If String.IsNullOrWhiteSpace(row("ProjectNumber").ToString()) Then
                        MessageBox.Show("Projekt Nr må ikke være tomt", "Validering", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return
                    End If

                    ' Validate ProjectName not empty
                    If String.IsNullOrWhiteSpace(row("ProjectName").ToString()) Then
                        MessageBox.Show("Projekt Navn må ikke være tomt", "Validering", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return
                    End If

                    ' Validate no duplicate ProjectNumber within the same Lnogle
                    Dim projectNumber As String = row("ProjectNumber").ToString()
                    ' Added rows have no database id to exclude. Passing -1 makes
                    ' ProjectNumberExistsInDatabase skip the Id1 filter. A Modified row excludes
                    ' its own id, so keeping its number is not reported as a duplicate.
                    Dim rowId As Integer = If(row.RowState = DataRowState.Added, -1, CInt(row("Id1")))

                    ' Rows not yet saved are compared with the other rows in the table as well.
                    If ProjectNumberExists(projectNumber, row) OrElse ProjectNumberExistsInDatabase(projectNumber, rowId) Then
                        MessageBox.Show("Projekt Nr '" & projectNumber & "' eksisterer allerede. Vælg et andet nummer.", "Duplikat", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return
                    End If

                    ' Validate DateFrom <= DateTo
                    Dim dateFromInt As Integer = CInt(row("DateFrom"))
                    Dim dateToInt As Integer = CInt(row("DateTo"))

                    ' Dates are yyyyMMdd integers, so integer order equals date order. For
                    ' example, 20240315 < 20241002 matches 15 March before 2 October 2024.
                    If dateFromInt > dateToInt Then
                        ' IntToDate shows an invalid stored integer as 01-01-2000 in this message.
                        MessageBox.Show("'Dato Fra' (" & IntToDate(dateFromInt).ToString("dd-MM-yyyy") & ") må ikke ligge efter 'Dato Til' (" & IntToDate(dateToInt).ToString("dd-MM-yyyy") & ") for projekt '" & projectNumber & "'.", "Validering", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return
                    End If
                End If
            Next

            ' Process row
            For Each row As DataRow In dt.Rows
                ' Only the RowState decides what is written. Unchanged rows are skipped, and
                ' deleted rows were already removed by btnSlet_Click.
                If row.RowState = DataRowState.Added Then
                    ' Insert new row into ProjectNumbers table
                    Dim insertSql As String = "INSERT INTO ProjectNumbers (ProjectNumber, ProjectName, Lnogle, Aplan, UsersAllowed, DateFrom, DateTo, OnlyTogetherWithCode, Color, OversigtColor) " &
                                             "VALUES (@projectNumber, @projectName, @lnogle, @aplan, @usersAllowed, @dateFrom, @dateTo, @onlyTogetherWithCode, @color, @oversigtColor)"
                    Dim insertParams As SqlParameter() = {
                        New SqlParameter("@projectNumber", row("ProjectNumber").ToString()),
                        New SqlParameter("@projectName", row("ProjectName").ToString()),
                        New SqlParameter("@lnogle", row("Lnogle").ToString()),
                        New SqlParameter("@aplan", row("Aplan").ToString()),
                        New SqlParameter("@usersAllowed", row("UsersAllowed").ToString()),
                        New SqlParameter("@dateFrom", CInt(row("DateFrom"))),
                        New SqlParameter("@dateTo", CInt(row("DateTo"))),
                        New SqlParameter("@onlyTogetherWithCode", If(IsDBNull(row("OnlyTogetherWithCode")), "", row("OnlyTogetherWithCode").ToString())),
                        New SqlParameter("@color", If(IsDBNull(row("Color")), "", row("Color").ToString())),
                        New SqlParameter("@oversigtColor", If(IsDBNull(row("OversigtColor")), "", row("OversigtColor").ToString()))
                    }

                    SQL_commandV2(insertSql, "OpretProjekt", insertParams, True, "")

                ElseIf row.RowState = DataRowState.Modified Then
                    ' Update existing row in ProjectNumbers table
                    Dim updateSql As String = "UPDATE ProjectNumbers SET " &
                                            "ProjectNumber = @projectNumber, " &
                                            "ProjectName = @projectName, " &
                                            "Lnogle = @lnogle, " &
                                            "Aplan = @aplan, " &
                                            "UsersAllowed = @usersAllowed, " &
                                            "DateFrom = @dateFrom, " &
                                            "DateTo = @dateTo, " &
                                            "OnlyTogetherWithCode = @onlyTogetherWithCode, " &
                                            "Color = @color, " &
                                            "OversigtColor = @oversigtColor " &
                                            "WHERE Id1 = @id"
                    Dim updateParams As SqlParameter() = {
                        New SqlParameter("@projectNumber", row("ProjectNumber").ToString()),
                        New SqlParameter("@projectName", row("ProjectName").ToString()),
                        New SqlParameter("@lnogle", row("Lnogle").ToString()),
                        New SqlParameter("@aplan", row("Aplan").ToString()),
                        New SqlParameter("@usersAllowed", row("UsersAllowed").ToString()),
                        New SqlParameter("@dateFrom", CInt(row("DateFrom"))),
                        New SqlParameter("@dateTo", CInt(row("DateTo"))),
                        New SqlParameter("@onlyTogetherWithCode", If(IsDBNull(row("OnlyTogetherWithCode")), "", row("OnlyTogetherWithCode").ToString())),
                        New SqlParameter("@color", If(IsDBNull(row("Color")), "", row("Color").ToString())),
                        New SqlParameter("@oversigtColor", If(IsDBNull(row("OversigtColor")), "", row("OversigtColor").ToString())),
                        New SqlParameter("@id", CInt(row("Id1")))
                    }

                    SQL_commandV2(updateSql, "OpdaterProjekt", updateParams, True, "")
                End If
            Next

            ' AcceptChanges on DataTable
            dt.AcceptChanges()

            ' Save sort order to Plan.KonteringOrder
            SaveKonteringOrder()

            hasChanges = False

            MessageBox.Show("Ændringer gemt", "Gemt", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' Reload data from database
            LoadData()
        Catch ex As Exception
            MessageBox.Show("Fejl ved gemning: " & ex.Message, "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnLuk_Click(sender As Object, e As EventArgs) Handles btnLuk.Click
        Try
            If hasChanges Then
                Dim result As DialogResult = MessageBox.Show("Du har ugemte ændringer. Vil du gemme før lukning?", "Ugemte ændringer", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                If result = DialogResult.Yes Then
                    btnGem_Click(sender, e)
                    ' If the save stops on a validation message, hasChanges stays True and
                    ' FormClosing asks again, so the user can still cancel the close. After a
                    ' successful save the flag is False and no second question appears.
                    Me.Close()
                ElseIf result = DialogResult.No Then
                    Me.Close()
                End If
                ' Cancel - do nothing
            Else
                Me.Close()
            End If
        Catch ex As Exception
            MessageBox.Show("Fejl ved lukning: " & ex.Message, "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnPaste_Click(sender As Object, e As EventArgs) Handles btnPaste.Click
        PasteFromClipboard()
    End Sub

    Private Sub txtSoeg_TextChanged(sender As Object, e As EventArgs) Handles txtSoeg.TextChanged
        ApplySearchFilter()
    End Sub

    Private Sub ApplySearchFilter()
        ' TextChanged can fire before LoadData has built the table.
        If dt IsNot Nothing Then
            Dim searchText As String = txtSoeg.Text.Trim()
            If String.IsNullOrEmpty(searchText) Then
                dt.DefaultView.RowFilter = ""
            Else
                ' Escape quotes and brackets in search text
                Dim escaped As String = searchText.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]")
                ' '*' on both sides makes this a contains-search on either column. Escaping keeps
                ' the user's text literal: "10%" becomes "10[%]", and "O'Hara" becomes "O''Hara".
                dt.DefaultView.RowFilter = String.Format("ProjectNumber LIKE '*{0}*' OR ProjectName LIKE '*{1}*'", escaped, escaped)
            End If
        End If
    End Sub

    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        ' Mark hasChanges when cell value changed
        If e.RowIndex >= 0 Then
            hasChanges = True
        End If
    End Sub

    Private Sub Projektnr_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' The picker is closed first so its date lands in the cell and counts in hasChanges before
        ' the user is asked about unsaved changes.
        HideDateTimePicker()
        If hasChanges Then
            Dim result As DialogResult = MessageBox.Show("Du har ugemte ændringer. Vil du gemme før lukning?", "Ugemte ændringer", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

            If result = DialogResult.Yes Then
                btnGem_Click(sender, e)
                ' A save that stopped leaves the changes unsaved, so the form stays open.
                If hasChanges Then e.Cancel = True
            ElseIf result = DialogResult.Cancel Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub DataGridView1_Scroll(sender As Object, e As ScrollEventArgs) Handles DataGridView1.Scroll
        ' Hide DateTimePicker when scrolling
        HideDateTimePicker()
    End Sub

    Private Sub DataGridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyDown
        ' Handle Ctrl+V for paste
        If e.Control AndAlso e.KeyCode = Keys.V Then
            e.Handled = True
            PasteFromClipboard()
        End If
    End Sub

    Private Sub PasteFromClipboard()
        Try
            If Not Clipboard.ContainsText() Then
                MessageBox.Show("Clipboard indeholder ikke tekst data", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            Dim clipboardText As String = Clipboard.GetText()
            ' vbCrLf is listed first so a Windows line break is taken as one separator.
            ' RemoveEmptyEntries drops blank lines, so the row numbers in the messages count only
            ' non-blank lines.
            Dim rows As String() = clipboardText.Split(New String() {vbCrLf, vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries)

            If rows.Length = 0 Then
                MessageBox.Show("Ingen data at indsætte", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            ' First pass: validate all rows before importing
            Dim validationErrors As New List(Of String)
            Dim validRows As New List(Of String())
            Dim updateRows As New List(Of String())  ' Existing rows to update

            For i As Integer = 0 To rows.Length - 1
                Dim row As String = rows(i)
                ' Only the first four tab-separated cells are used; extra columns are ignored.
                Dim cells As String() = row.Split(ControlChars.Tab)

                ' Check minimum columns count (at least 4: ProjectNumber, ProjectName, DateFrom, DateTo)
                If cells.Length < 4 Then
                    validationErrors.Add($"Række {i + 1}: Mangler kolonner (forventet 4, fandt {cells.Length})")
                    Continue For
                End If

                Dim projectNumber As String = cells(0).Trim()
                Dim projectName As String = cells(1).Trim()
                Dim dateFromStr As String = cells(2).Trim()
                Dim dateToStr As String = cells(3).Trim()

                ' Validate ProjectNumber
                If String.IsNullOrWhiteSpace(projectNumber) Then
                    validationErrors.Add($"Række {i + 1}: Projekt Nr er tomt")
                    Continue For
                End If
                ' Anything other than letters, digits, space, '-', '.' and ',' rejects the row.
                If Not IsValidText(projectNumber) Then
                    validationErrors.Add($"Række {i + 1}: Projekt Nr '{projectNumber}' indeholder ugyldige tegn (kun a-z, æøå, 0-9, mellemrum tilladt)")
                    Continue For
                End If

                ' Validate ProjectName
                If String.IsNullOrWhiteSpace(projectName) Then
                    validationErrors.Add($"Række {i + 1}: Projekt Navn er tomt")
                    Continue For
                End If
                If Not IsValidText(projectName) Then
                    validationErrors.Add($"Række {i + 1}: Projekt Navn '{projectName}' indeholder ugyldige tegn (kun a-z, æøå, 0-9, mellemrum tilladt)")
                    Continue For
                End If

                ' Validate date formats with Danish format support
                Dim dateFromInt As Integer = 0
                Dim dateToInt As Integer = 0

                If Not TryParseDateToInt(dateFromStr, dateFromInt) Then
                    validationErrors.Add($"Række {i + 1}: Ugyldig 'Dato Fra' format: '{dateFromStr}' (forventet dd-MM-yyyy eller dd/MM/yyyy)")
                    Continue For
                End If

                If Not TryParseDateToInt(dateToStr, dateToInt) Then
                    validationErrors.Add($"Række {i + 1}: Ugyldig 'Dato Til' format: '{dateToStr}' (forventet dd-MM-yyyy eller dd/MM/yyyy)")
                    Continue For
                End If

                ' Validate DateFrom <= DateTo
                If dateFromInt > dateToInt Then
                    validationErrors.Add($"Række {i + 1}: 'Dato Fra' ({dateFromStr}) må ikke være efter 'Dato Til' ({dateToStr})")
                    Continue For
                End If

                ' Check for duplicate ProjectNumber
                If ProjectNumberExists(projectNumber) Then
                    ' Project exists - prepare for update check
                    Dim existingRow As DataRow = FindRowByProjectNumber(projectNumber)
                    ' FindRowByProjectNumber uses the same case-insensitive match as
                    ' ProjectNumberExists, so it finds the row that was just detected.
                    If existingRow IsNot Nothing Then
                        ' Check if data is different before marking for update
                        Dim existingName As String = existingRow("ProjectName").ToString()
                        Dim existingDateFrom As Integer = CInt(existingRow("DateFrom"))
                        Dim existingDateTo As Integer = CInt(existingRow("DateTo"))

                        ' Only name and dates are compared and later copied. The project number of
                        ' the existing row, including its casing, is left as it was.
                        If existingName <> projectName OrElse existingDateFrom <> dateFromInt OrElse existingDateTo <> dateToInt Then
                            updateRows.Add(New String() {projectNumber, projectName, dateFromInt.ToString(), dateToInt.ToString()})
                        End If
                        ' If data is identical, skip (don't show error)
                    End If
                    ' An existing number never reaches validRows. If its data is identical, the
                    ' line is dropped without any message.
                    Continue For
                End If

                ' A number already taken by an earlier pasted line is not added twice.
                If validRows.Any(Function(r) String.Equals(r(0), projectNumber, StringComparison.OrdinalIgnoreCase)) Then
                    validationErrors.Add($"Række {i + 1}: Projekt Nr '{projectNumber}' findes flere gange i de indsatte data")
                    Continue For
                End If

                ' All validations passed - add to valid rows
                validRows.Add(New String() {projectNumber, projectName, dateFromInt.ToString(), dateToInt.ToString()})
            Next

            ' If there are validation errors, show them and ask if user wants to proceed
            If validationErrors.Count > 0 Then
                Dim errorMsg As String = "Følgende fejl blev fundet:" & vbCrLf & vbCrLf & String.Join(vbCrLf, validationErrors)

                ' Valid lines can be processed even when other lines failed, but only after the
                ' user agrees. In that case the dialog already lists the update count.
                If validRows.Count > 0 OrElse updateRows.Count > 0 Then
                    ' Calculate actions needed
                    Dim actions As New List(Of String)
                    If validRows.Count > 0 Then actions.Add($"{validRows.Count} ny(e)")
                    If updateRows.Count > 0 Then actions.Add($"{updateRows.Count} opdatering(er)")
                    errorMsg &= vbCrLf & vbCrLf & $"{String.Join(" og ", actions)} kan behandles. Vil du fortsætte?"

                    Dim result As DialogResult = MessageBox.Show(errorMsg, "Valideringsfejl", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                    If result <> DialogResult.Yes Then
                        Return
                    End If
                Else
                    ' No valid rows and no updates - just show errors
                    MessageBox.Show(errorMsg, "Valideringsfejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If
            End If

            ' Confirm if there are updates
            If updateRows.Count > 0 AndAlso validationErrors.Count = 0 Then
                Dim updateNames As String = String.Join(", ", updateRows.Select(Function(r) r(0)))
                Dim result As DialogResult = MessageBox.Show($"{updateRows.Count} projekt(er) eksisterer allerede og vil blive opdateret: {updateNames}" & vbCrLf & vbCrLf & "Vil du fortsætte?", "Bekræft opdatering", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If result <> DialogResult.Yes Then
                    Return
                End If
            End If

            ' Update existing rows
            Dim updatedCount As Integer = 0
            Dim importedCount As Integer = 0
            ' The lists hold strings, not rows, so each existing row is looked up again.
            For Each row As String() In updateRows
                Dim existingRow As DataRow = FindRowByProjectNumber(row(0))
                If existingRow IsNot Nothing Then
                    existingRow("ProjectName") = row(1)
                    existingRow("DateFrom") = CInt(row(2))
                    existingRow("DateTo") = CInt(row(3))
                    updatedCount += 1
                End If
            Next

            ' Second pass: import new valid rows
            For Each row As String() In validRows
                Dim newRow As DataRow = dt.NewRow()
                newRow("ProjectNumber") = row(0)
                newRow("ProjectName") = row(1)
                newRow("Lnogle") = ParameterGrouddata.Lokalnogle
                newRow("Aplan") = "-0-"
                newRow("UsersAllowed") = "-0-"
                newRow("DateFrom") = CInt(row(2))
                newRow("DateTo") = CInt(row(3))
                newRow("OnlyTogetherWithCode") = ""
                newRow("Color") = ""
                newRow("OversigtColor") = ""
                newRow("SortOrder") = Integer.MaxValue  ' Put new rows at end
                dt.Rows.Add(newRow)
                importedCount += 1
            Next

            ' Pasted rows stay in the table as Added or Modified until Gem is pressed; nothing is
            ' written to the database here.
            If importedCount > 0 OrElse updatedCount > 0 Then
                hasChanges = True
                Dim actions As New List(Of String)
                If importedCount > 0 Then actions.Add($"{importedCount} indsat")
                If updatedCount > 0 Then actions.Add($"{updatedCount} opdateret")
                MessageBox.Show($"Projekter: {String.Join(", ", actions)}", "Succes", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            MessageBox.Show("Fejl ved paste: " & ex.Message, "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Function IsValidText(text As String) As Boolean
        ' Validate text contains only allowed characters (Danish + normal)
        ' Allowed: letters, æøå, digits, space, and - . ,
        If String.IsNullOrWhiteSpace(text) Then
            Return False
        End If

        ' Check each character
        For Each c As Char In text
            ' Char.IsLetterOrDigit accepts any Unicode letter or digit, so æøå and their capitals
            ' already pass through it.
            If Not (Char.IsLetterOrDigit(c) OrElse c = " "c OrElse c = "-"c OrElse c = "."c OrElse c = ","c OrElse
                   c = ChrW(230) OrElse ' æ
                   c = ChrW(248) OrElse ' ø
                   c = ChrW(229) OrElse ' å
                   c = ChrW(198) OrElse ' Æ
                   c = ChrW(216) OrElse ' Ø
                   c = ChrW(197)) Then ' Å
                Return False
            End If
        Next

        Return True
    End Function

    Private Function FindRowByProjectNumber(projectNumber As String) As DataRow
        ' Find existing row in DataTable by ProjectNumber (excluding deleted rows)
        If dt Is Nothing Then Return Nothing

        For Each row As DataRow In dt.Rows
            If row.RowState <> DataRowState.Deleted AndAlso
               String.Equals(row("ProjectNumber").ToString(), projectNumber, StringComparison.OrdinalIgnoreCase) Then
                Return row
            End If
        Next

        Return Nothing
    End Function

    Private Function ProjectNumberExists(projectNumber As String, Optional exceptRow As DataRow = Nothing) As Boolean
        ' Check if a row with the given ProjectNumber exists in the DataTable (excluding deleted rows and exceptRow)
        If dt Is Nothing Then Return False

        For Each row As DataRow In dt.Rows
            If row IsNot exceptRow AndAlso row.RowState <> DataRowState.Deleted AndAlso
               String.Equals(row("ProjectNumber").ToString(), projectNumber, StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' excludeId must be positive to take effect; the default -1 excludes no row.
    ''' </summary>
    Private Function ProjectNumberExistsInDatabase(projectNumber As String, Optional excludeId As Integer = -1) As Boolean
        ' Check if a row with the given ProjectNumber exists in the database within the same Lnogle
        ' excludeId can be used to exclude the row being edited (when updating)
        Dim sql As String = "SELECT COUNT(*) FROM ProjectNumbers WHERE ProjectNumber = @projectNumber AND Lnogle = @lnogle"

        If excludeId > 0 Then
            sql &= " AND Id1 <> " & excludeId.ToString()
        End If

        Dim params As SqlParameter() = {
            New SqlParameter("@projectNumber", projectNumber),
            New SqlParameter("@lnogle", ParameterGrouddata.Lokalnogle)
        }

        Dim ds As DataSet = SQL_conV2(sql, "Count", "TjekDuplikatProjekt", params, False, True, "", "")
        If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            ' The COUNT(*) result is the first cell. No result counts as no duplicate, so the save
            ' goes on.
            Return CInt(ds.Tables(0).Rows(0)(0)) > 0
        End If

        Return False
    End Function

    Private Function TryParseDateToInt(dateStr As String, ByRef dateInt As Integer) As Boolean
        ' Try to parse a date string in various formats and convert to integer (yyyyMMdd)
        ' Supports: dd-MM-yyyy, dd/MM/yyyy, dd.MM.yyyy (Danish format)
        dateInt = 0

        If String.IsNullOrWhiteSpace(dateStr) Then
            Return False
        End If

        dateStr = dateStr.Trim()

        ' Try various date formats
        Dim formats As String() = {
            "dd-MM-yyyy",
            "dd/MM/yyyy",
            "dd.MM.yyyy",
            "d-M-yyyy",
            "d/M/yyyy",
            "d.M.yyyy",
            "yyyy-MM-dd",
            "yyyy/MM/dd",
            "yyyy.MM.dd",
            "yyyyMMdd"
        }

        Dim parsedDate As DateTime

        ' DateTimeStyles.None allows no leading or trailing white space, which is why the string
        ' is trimmed first. Day-first formats are tried before year-first ones, so "03/04/2024"
        ' gives 20240403.
        If DateTime.TryParseExact(dateStr, formats, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, parsedDate) Then
            dateInt = DateToInt(parsedDate)
            Return True
        End If

        ' Try standard parsing as fallback
        If DateTime.TryParse(dateStr, parsedDate) Then
            dateInt = DateToInt(parsedDate)
            Return True
        End If

        Return False
    End Function

    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting
        ' Format DateFrom and DateTo columns to show integer as dd-MM-yyyy
        Try
            If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
                Dim colName As String = DataGridView1.Columns(e.ColumnIndex).Name

                ' Format DateFrom and DateTo columns
                If colName = "DateFrom" OrElse colName = "DateTo" Then
                    If e.Value IsNot Nothing AndAlso Not IsDBNull(e.Value) Then
                        Dim dateInt As Integer = CInt(e.Value)
                        ' Zero or negative values are left as raw integers, because no date is
                        ' shown for them.
                        If dateInt > 0 Then
                            Dim dateValue As DateTime = IntToDate(dateInt)
                            e.Value = dateValue.ToString("dd-MM-yyyy")
                            ' FormattingApplied tells the grid the string is final, so it does not
                            ' try to convert it back to the column's integer type.
                            e.FormattingApplied = True
                        End If
                    End If
                End If

                ' Handle Oversigt column (Color) - set value to empty and handle color
                If colName = "Oversigt" Then
                    Dim row As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
                    Dim colorValue As String = ""
                    ' Cells are looked up by column Name. The table field behind "Oversigt" is
                    ' Color, set through DataPropertyName.
                    If row.Cells("Oversigt").Value IsNot Nothing AndAlso row.Cells("Oversigt").Value IsNot DBNull.Value Then
                        colorValue = row.Cells("Oversigt").Value.ToString()
                    End If

                    If Not String.IsNullOrEmpty(colorValue) Then
                        Try
                            ' An unreadable colour string throws. The error is swallowed and the
                            ' cell keeps its default background.
                            e.CellStyle.BackColor = ColorTranslator.FromHtml(colorValue)
                        Catch
                        End Try
                    End If

                    ' Set value to empty to hide hex code
                    e.Value = ""
                    e.FormattingApplied = True
                End If

                ' Handle OversigtColor column (OversigtColor) - set value to empty and handle color
                If colName = "OversigtColor" Then
                    Dim row As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
                    Dim colorValue As String = ""
                    If row.Cells("OversigtColor").Value IsNot Nothing AndAlso row.Cells("OversigtColor").Value IsNot DBNull.Value Then
                        colorValue = row.Cells("OversigtColor").Value.ToString()
                    End If

                    If Not String.IsNullOrEmpty(colorValue) Then
                        Try
                            e.CellStyle.BackColor = ColorTranslator.FromHtml(colorValue)
                        Catch
                        End Try
                    End If

                    ' Set value to empty to hide hex code
                    e.Value = ""
                    e.FormattingApplied = True
                End If
            End If
        Catch ex As Exception
            ' Ignore formatting errors
        End Try
    End Sub

    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If e.RowIndex >= 0 Then
            Dim colName As String = DataGridView1.Columns(e.ColumnIndex).Name

            ' Handle color columns
            If colName = "Oversigt" OrElse colName = "OversigtColor" Then
                Dim row As DataGridViewRow = DataGridView1.Rows(e.RowIndex)

                ' Open color picker for color columns
                Using colorDialog As New ColorDialog()
                    ' Set current color if available
                    Dim currentColorValue As String = ""
                    If row.Cells(colName).Value IsNot Nothing AndAlso row.Cells(colName).Value IsNot DBNull.Value Then
                        currentColorValue = row.Cells(colName).Value.ToString()
                    End If
                    If Not String.IsNullOrEmpty(currentColorValue) Then
                        Try
                            colorDialog.Color = ColorTranslator.FromHtml(currentColorValue)
                        Catch
                        End Try
                    End If

                    If colorDialog.ShowDialog() = DialogResult.OK Then
                        ' ToHtml and FromHtml round-trip the stored string. Writing the cell
                        ' updates the bound row, which marks it Modified for the save.
                        row.Cells(colName).Value = ColorTranslator.ToHtml(colorDialog.Color)
                        hasChanges = True
                        ' Repainting the row runs CellFormatting again, so the new colour shows at
                        ' once.
                        DataGridView1.InvalidateRow(e.RowIndex)
                    End If
                End Using
            End If
        End If
    End Sub

    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        ' Show DateTimePicker for date cells
        Try
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                Dim colName As String = DataGridView1.Columns(e.ColumnIndex).Name

                If colName = "DateFrom" OrElse colName = "DateTo" Then
                    ' First hide any existing date picker
                    HideDateTimePicker()

                    ' Create date picker
                    dateTimePicker = New DateTimePicker()
                    dateTimePicker.Format = DateTimePickerFormat.Short
                    ' The picker keeps its own cell, since the current cell may change before it is hidden.
                    dateTimePicker.Tag = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex)

                    ' Set current value from cell
                    Dim cellValue As Object = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                    If cellValue IsNot Nothing AndAlso Not IsDBNull(cellValue) Then
                        Dim dateInt As Integer = CInt(cellValue)
                        ' A zero or missing date leaves the picker at its default value.
                        If dateInt > 0 Then
                            dateTimePicker.Value = IntToDate(dateInt)
                        End If
                    End If

                    ' Position date picker over cell
                    Dim rect As Rectangle = DataGridView1.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True)
                    dateTimePicker.Size = New Size(rect.Width, rect.Height)
                    dateTimePicker.Location = New Point(rect.X, rect.Y)

                    ' Add to DataGridView
                    DataGridView1.Controls.Add(dateTimePicker)
                    ' The handlers are attached only after Value has been set above. Setting the
                    ' starting value therefore does not write back into the cell or set
                    ' hasChanges.
                    AddHandler dateTimePicker.ValueChanged, AddressOf DateTimePicker_ValueChanged
                    AddHandler dateTimePicker.CloseUp, AddressOf DateTimePicker_CloseUp
                    dateTimePicker.Visible = True
                    dateTimePicker.BringToFront()
                    dateTimePicker.Focus()
                Else
                    ' Hide date picker for non-date cells
                    HideDateTimePicker()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Fejl ved visning af dato vælger: " & ex.Message, "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub HideDateTimePicker()
        Try
            If dateTimePicker IsNot Nothing Then
                ' Update cell value with date from picker
                Dim pickerCell As DataGridViewCell = TryCast(dateTimePicker.Tag, DataGridViewCell)
                If pickerCell IsNot Nothing AndAlso pickerCell.DataGridView Is DataGridView1 Then
                    Dim colName As String = DataGridView1.Columns(pickerCell.ColumnIndex).Name
                    If colName = "DateFrom" OrElse colName = "DateTo" Then
                        Dim dateInt As Integer = DateToInt(dateTimePicker.Value)
                        pickerCell.Value = dateInt
                        hasChanges = True
                    End If
                End If

                ' Remove from DataGridView
                RemoveHandler dateTimePicker.ValueChanged, AddressOf DateTimePicker_ValueChanged
                RemoveHandler dateTimePicker.CloseUp, AddressOf DateTimePicker_CloseUp
                DataGridView1.Controls.Remove(dateTimePicker)
                dateTimePicker.Dispose()
                dateTimePicker = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each pick is written to the cell at once. The cell then holds the chosen date even when the
    ''' picker is removed without its own write in HideDateTimePicker taking effect, for example
    ''' when the picker's cell is no longer in the grid.
    ''' </summary>
    Private Sub DateTimePicker_ValueChanged(sender As Object, e As EventArgs)
        Try
            If dateTimePicker IsNot Nothing AndAlso DataGridView1.CurrentCell IsNot Nothing Then
                Dim dateInt As Integer = DateToInt(dateTimePicker.Value)
                DataGridView1.CurrentCell.Value = dateInt
                hasChanges = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DateTimePicker_CloseUp(sender As Object, e As EventArgs)
        ' Closing the dropdown commits the date and removes the picker. Changes made with the
        ' keyboard without opening the dropdown are written by DateTimePicker_ValueChanged.
        HideDateTimePicker()
    End Sub

    Private Sub DataGridView1_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
    End Sub

    ''' <summary>
    ''' Load KonteringOrder from Plan.KonteringOrder
    ''' </summary>
    ''' <returns>Comma-separated string of ProjectNumbers IDs</returns>
    Private Function LoadKonteringOrder() As String
        ' Without a plan number no order is read, and rows keep the ProjectNumber order from the
        ' query.
        If Plannr <= 0 Then Return ""

        ' The Lnogle condition means a plan under a different Lokalnogle yields no order.
        Dim sql As String = "SELECT KonteringOrder FROM [Plan] WHERE id = @id AND Lnogle = @lnogle"
        Dim params As SqlParameter() = {
            New SqlParameter("@id", Plannr),
            New SqlParameter("@lnogle", ParameterGrouddata.Lokalnogle)
        }

        Dim ds As DataSet = SQL_conV2(sql, "Plan", "LoadKonteringOrder", params, False, True, "", "")
        If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            Dim order = ds.Tables(0).Rows(0)("KonteringOrder")
            If order IsNot Nothing AndAlso Not IsDBNull(order) Then
                Return order.ToString()
            End If
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Apply sort order to DataGridView based on konteringOrder string
    ''' </summary>
    Private Sub ApplySortOrder(konteringOrder As String)
        ' With no rows there is nothing to order, and the table stays bound as LoadData set it.
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return

        ' Parse order string to list of IDs
        Dim orderList As New List(Of Integer)
        If Not String.IsNullOrEmpty(konteringOrder) Then
            Dim idStrings = konteringOrder.Split(","c)
            For Each idStr In idStrings
                Dim id As Integer
                ' Entries that are not integers, including empty ones from ",," or a trailing
                ' comma, are skipped.
                If Integer.TryParse(idStr.Trim(), id) Then
                    orderList.Add(id)
                End If
            Next
        End If

        ' Set SortOrder for each row based on position in orderList
        For Each row As DataRow In dt.Rows
            If row.RowState <> DataRowState.Deleted Then
                Dim projectId = row("Id1")
                If projectId IsNot Nothing AndAlso Not IsDBNull(projectId) Then
                    Dim projectIdInt As Integer = CInt(projectId)
                    ' IndexOf returns the first position, so an id listed twice takes its first
                    ' place. Ids not in the list get Integer.MaxValue and come after all listed
                    ' ones.
                    Dim index As Integer = orderList.IndexOf(projectIdInt)
                    row("SortOrder") = If(index >= 0, index, Integer.MaxValue)
                Else
                    row("SortOrder") = Integer.MaxValue
                End If
            End If
        Next

        ' Sort DataTable by SortOrder
        dt.DefaultView.Sort = "SortOrder ASC"
        ' The sorted view is copied into a new table so that the physical order of dt.Rows matches
        ' the order the grid shows. SwapRows and MoveRow work on the order of dt.Rows, so they
        ' depend on this. ToTable copies only the rows the view lets through.
        dt = dt.DefaultView.ToTable()
        ' AcceptChanges marks every row Unchanged. This method is only called from LoadData, right
        ' after loading, so no pending edit is lost. A row added or edited before a call here
        ' would no longer be Added or Modified, and btnGem_Click would not write it.
        dt.AcceptChanges()

        ' Update DataGridView
        DataGridView1.DataSource = dt
    End Sub

    ''' <summary>
    ''' Save sort order to Plan.KonteringOrder
    ''' </summary>
    Private Sub SaveKonteringOrder()
        ' Without a plan number the projects are still saved, but their order is not stored.
        If Plannr <= 0 Then Return

        ' Build order string from the current row order
        Dim orderList As New List(Of String)
        ' The order is the one the grid shows, read without the search filter, so rows hidden by
        ' it keep their places. Only positive Id1 values are written.
        For Each tableRow As DataRowView In New DataView(dt, "", dt.DefaultView.Sort, DataViewRowState.CurrentRows)
            Dim projectId = tableRow("Id1")
            If projectId IsNot Nothing AndAlso Not IsDBNull(projectId) AndAlso CInt(projectId) > 0 Then
                orderList.Add(CInt(projectId).ToString())
            End If
        Next

        ' For example, three projects with Id1 12, 7 and 30 shown in that order are stored as
        ' "12,7,30".
        Dim konteringOrder As String = String.Join(",", orderList)

        ' Update Plan.KonteringOrder
        Dim sql As String = "UPDATE [Plan] SET KonteringOrder = @konteringOrder WHERE id = @id AND Lnogle = @lnogle"
        Dim params As SqlParameter() = {
            New SqlParameter("@konteringOrder", konteringOrder),
            New SqlParameter("@id", Plannr),
            New SqlParameter("@lnogle", ParameterGrouddata.Lokalnogle)
        }

        SQL_commandV2(sql, "GemKonteringOrder", params, True, "")
    End Sub

    ''' <summary>
    ''' Move selected row up one position
    ''' </summary>
    Private Sub btnFlytOp_Click(sender As Object, e As EventArgs) Handles btnFlytOp.Click
        ' Row 0 cannot move up.
        If DataGridView1.CurrentRow IsNot Nothing AndAlso DataGridView1.CurrentRow.Index > 0 Then
            Dim rowIndex As Integer = DataGridView1.CurrentRow.Index
            ' The column is kept so the selection stays in the same column after the rebinding in
            ' SwapRows.
            Dim columnIndex As Integer = If(DataGridView1.CurrentCell IsNot Nothing, DataGridView1.CurrentCell.ColumnIndex, 0)
            SwapRows(rowIndex, rowIndex - 1)
            DataGridView1.CurrentCell = DataGridView1.Rows(rowIndex - 1).Cells(columnIndex)
            hasChanges = True
        End If
    End Sub

    ''' <summary>
    ''' Move selected row down one position
    ''' </summary>
    Private Sub btnFlytNed_Click(sender As Object, e As EventArgs) Handles btnFlytNed.Click
        ' The last row cannot move down.
        If DataGridView1.CurrentRow IsNot Nothing AndAlso DataGridView1.CurrentRow.Index < DataGridView1.Rows.Count - 1 Then
            Dim rowIndex As Integer = DataGridView1.CurrentRow.Index
            Dim columnIndex As Integer = If(DataGridView1.CurrentCell IsNot Nothing, DataGridView1.CurrentCell.ColumnIndex, 0)
            SwapRows(rowIndex, rowIndex + 1)
            DataGridView1.CurrentCell = DataGridView1.Rows(rowIndex + 1).Cells(columnIndex)
            hasChanges = True
        End If
    End Sub

    ''' <summary>
    ''' Swap two rows in DataTable
    ''' </summary>
    Private Sub SwapRows(index1 As Integer, index2 As Integer)
        ' The grid indices are turned into table indices, since a search filter may hide rows.
        index1 = TableIndexOf(index1)
        index2 = TableIndexOf(index2)
        If index1 < 0 OrElse index2 < 0 OrElse index1 >= dt.Rows.Count OrElse index2 >= dt.Rows.Count Then Return

        ' Use DataTable.Clone() to create empty table with same schema
        Dim newDt As DataTable = dt.Clone()

        ' Import rows in new order (row states are kept so unsaved rows are still saved)
        For i As Integer = 0 To dt.Rows.Count - 1
            ' Every index except the two swapped ones copies itself. For example, with index1 = 2
            ' and index2 = 1, position 1 takes row 2 and position 2 takes row 1.
            Dim sourceIndex As Integer = i
            If i = index1 Then sourceIndex = index2
            If i = index2 Then sourceIndex = index1

            newDt.ImportRow(dt.Rows(sourceIndex))
        Next

        dt = newDt
        ' Rebinding resets the grid's position, so callers put the selection back on the moved row
        ' afterwards.
        DataGridView1.DataSource = dt
        ApplySearchFilter()
    End Sub

    ''' <summary>
    ''' Table index of the row shown at a grid index, or -1 when no table row is bound there.
    ''' </summary>
    Private Function TableIndexOf(gridIndex As Integer) As Integer
        If gridIndex < 0 OrElse gridIndex >= DataGridView1.Rows.Count Then Return -1
        Dim view As DataRowView = TryCast(DataGridView1.Rows(gridIndex).DataBoundItem, DataRowView)
        If view Is Nothing Then Return -1
        Return dt.Rows.IndexOf(view.Row)
    End Function

    ''' <summary>
    ''' Move row to a specific position (used for drag & drop)
    ''' </summary>
    Private Sub MoveRow(fromIndex As Integer, toIndex As Integer)
        ' toIndex stays a grid index for the selection below; the table indices may differ when a
        ' search filter hides rows.
        Dim fromRow As Integer = TableIndexOf(fromIndex)
        Dim toRow As Integer = TableIndexOf(toIndex)
        If fromRow < 0 OrElse toRow < 0 OrElse fromRow >= dt.Rows.Count OrElse toRow >= dt.Rows.Count Then Return

        ' Use DataTable.Clone() to create empty table with same schema
        Dim newDt As DataTable = dt.Clone()

        ' Create list of rows in current order
        Dim rowList As New List(Of DataRow)(dt.Rows.Cast(Of DataRow)())

        ' Move the row from fromIndex to toIndex
        Dim rowToMove As DataRow = rowList(fromRow)
        ' Removing first shifts later rows down by one, so the row still ends up at toIndex. For
        ' example, moving 0 to 2 in A,B,C,D gives B,C,D and then B,C,A,D.
        rowList.RemoveAt(fromRow)
        rowList.Insert(toRow, rowToMove)

        ' Import rows in new order (row states are kept so unsaved rows are still saved)
        For Each row As DataRow In rowList
            newDt.ImportRow(row)
        Next

        dt = newDt
        DataGridView1.DataSource = dt
        ApplySearchFilter()

        ' Select the moved row
        DataGridView1.CurrentCell = DataGridView1.Rows(toIndex).Cells(0)
    End Sub

    ''' <summary>
    ''' Handle drag & drop - start drag on left mouse button down
    ''' </summary>
    Private Sub DataGridView1_MouseDown(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseDown
        ' A drag starts only from a row header.
        If e.Button = MouseButtons.Left Then
            Dim hitTest As DataGridView.HitTestInfo = DataGridView1.HitTest(e.X, e.Y)
            If hitTest.RowIndex >= 0 AndAlso hitTest.Type = DataGridViewHitTestType.RowHeader Then
                ' DoDragDrop blocks until the drop ends. The row index is the data that
                ' DataGridView1_DragDrop reads back as Integer.
                DataGridView1.DoDragDrop(hitTest.RowIndex, DragDropEffects.Move)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handle drag over - allow drop
    ''' </summary>
    Private Sub DataGridView1_DragOver(sender As Object, e As DragEventArgs) Handles DataGridView1.DragOver
        ' Every drag is accepted here. A drop outside a row is ignored in DataGridView1_DragDrop.
        e.Effect = DragDropEffects.Move
    End Sub

    ''' <summary>
    ''' Handle drag & drop - move row on drop
    ''' </summary>
    Private Sub DataGridView1_DragDrop(sender As Object, e As DragEventArgs) Handles DataGridView1.DragDrop
        ' DragEventArgs gives screen coordinates, so they are converted before the hit test.
        Dim clientPoint As Point = DataGridView1.PointToClient(New Point(e.X, e.Y))
        Dim targetRowIndex As Integer = DataGridView1.HitTest(clientPoint.X, clientPoint.Y).RowIndex

        If targetRowIndex >= 0 Then
            ' The payload is the row index boxed by DoDragDrop in DataGridView1_MouseDown.
            Dim fromIndex As Integer = CInt(e.Data.GetData(GetType(Integer)))
            If fromIndex <> targetRowIndex Then
                MoveRow(fromIndex, targetRowIndex)
                hasChanges = True
            End If
        End If
    End Sub

End Class
