''' <summary>
''' Lets the user maintain the norm groups of one plan (filtered by Plannr and Lokalnogle), each
''' group's list of dated periods, and per-group settings. Clicking or entering a row in the left
''' grid calls FillDGV2. FillDGV2 first saves the settings of the group shown before, then fills the
''' right grid by splitting the group's Tid string, then loads the new group's settings into a panel
''' that was built once at load time. Period edits go through Panel1 and then SavePeriod, which
''' rebuilds Tid from the right grid and writes it back; group names go through Panel2. Settings
''' controls write to the database on each change through SaveSettingsForCurrentGroup, and
''' _suppressSave stops those writes while LoadSettingsForGroup fills the controls.
''' </summary>
Public Class NormPerioderV2
    ''' <summary>
    ''' Plan number used as a filter in the group and period queries; it must be set before the form
    ''' loads, because LoadList treats 0 as an error and stops.
    ''' </summary>
    Public Plannr As Integer = 0

    ' --- Redesign Controls ---
    Private pnlSettings As Panel
    ''' <summary>
    ''' Scrollable container that holds every settings control; its size follows the outer panel, so
    ''' the content scrolls once the list of special days grows past the panel height.
    ''' </summary>
    Private pnlSettingsInner As Panel
    ''' <summary>
    ''' Turning this on enables toggleSHLoerdag; turning it off also switches the Saturday toggle
    ''' off, through ToggleAutoSH_Toggled.
    ''' </summary>
    Private toggleAutoSH As ToggleSwitch
    Private toggleSHLoerdag As ToggleSwitch
    ''' <summary>
    ''' One row per name in uniqueSpecialdage, in the same order; saving writes them in this order,
    ''' and loading matches stored entries to rows by Name.
    ''' </summary>
    Private specialdageControls As New List(Of SpecialdagRow)

    ' Normomregning controls
    Private toggleOmregnNorm As ToggleSwitch
    ''' <summary>
    ''' Enabled only while toggleOmregnNorm is on; on save the text is parsed, and 1 is used when it
    ''' isn't a positive whole number.
    ''' </summary>
    Private txtUger As TextBox
    Private txtDage As TextBox
    ''' <summary>
    ''' Static hint text showing the day-norm formula; nothing here computes it.
    ''' </summary>
    Private lblFormel As Label

    ''' <summary>
    ''' Holiday names shown as read-only labels; they are not part of the stored settings.
    ''' </summary>
    Private uniqueHelligdage As New List(Of String)
    ''' <summary>
    ''' Special-day names; each one gets a SpecialdagRow with a checkbox and two time fields.
    ''' </summary>
    Private uniqueSpecialdage As New List(Of String)

    ''' <summary>
    ''' True while code sets control values itself, so that SettingChanged does not write a
    ''' half-filled state for a group.
    ''' </summary>
    Private _suppressSave As Boolean = False
    ''' <summary>
    ''' Id1 of the group whose settings are on screen; it stays -1 until the first
    ''' LoadSettingsForGroup, and any value of 0 or less blocks saving.
    ''' </summary>
    Private _currentId1 As Integer = -1

    ''' <summary>
    ''' Groups the controls of one special day with its name, and that name is the key used in the
    ''' stored Specialdage_Config string.
    ''' </summary>
    Private Class SpecialdagRow
        Public Property Name As String
        Public Property CheckBox As CheckBox
        Public Property FraTid As MaskedTextBox
        Public Property TilTid As MaskedTextBox
    End Class

    ''' <summary>
    ''' The order matters: the holiday lists must exist before the settings panel creates rows from
    ''' them, and the panel must exist before LoadList, because LoadList reaches
    ''' LoadSettingsForGroup through FillDGV2.
    ''' </summary>
    Private Sub NormPerioder_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Id1 is the hidden key of a group; the hidden Perioder column holds the group's Tid
        ' string, which CancelAll_Click and DelName_Click check to see whether the group has
        ' periods.
        DataGridView1.Columns.Add("Id1", "Id1")
        DataGridView1.Columns("Id1").Visible = False
        DataGridView1.Columns.Add("Navn", "Navn")
        DataGridView1.Columns.Add("Perioder", "Perioder")
        DataGridView1.Columns("Perioder").Visible = False

        ' Each row is one period; the Uger cell holds its length as "4" for weeks or "6M" for
        ' months.
        DataGridView2.Columns.Add("Id1", "Id1")
        DataGridView2.Columns("Id1").Visible = False
        DataGridView2.Columns.Add("Fra", "Fra")
        DataGridView2.Columns.Add("Til", "Til")
        DataGridView2.Columns.Add("Uger", "Uger")

        Label3.Visible = False

        ' --- Segmented pills: Uger / Måneder toggle ---
        pillUger = New PillButton() With {
            .Text = "Uger",
            .IsToggle = False, ' manual management
            .ActiveColor = VagtplanColors.PillTeal,
            .Location = New Point(62, 95),
            .Size = New Size(68, 24),
            .Font = New Font("Segoe UI", 8.5F, FontStyle.Bold)
        }
        pillMaaneder = New PillButton() With {
            .Text = "Måneder",
            .IsToggle = False,
            .ActiveColor = VagtplanColors.PillTeal,
            .Location = New Point(132, 95),
            .Size = New Size(78, 24),
            .Font = New Font("Segoe UI", 8.5F)
        }
        ' Because IsToggle is False, a click does not change the pill by itself; the handlers
        ' switch the state only when the other unit is active, so a click on the already active
        ' pill changes nothing.
        AddHandler pillUger.Click, AddressOf PillUger_Click
        AddHandler pillMaaneder.Click, AddressOf PillMaaneder_Click

        ' Set segmented pill states directly (no toggle cycle needed)
        SetSegmentedState(False) ' Uger active by default

        ' The pills live in Panel1, the period editor, so they are visible only while a period is
        ' being created or changed.
        Panel1.Controls.Add(pillUger)
        Panel1.Controls.Add(pillMaaneder)

        ' Hides the designer buttons and puts pill buttons, wired to the same handlers, in their
        ' place.
        StyleAllButtons()

        ' Build holiday lists then create dynamic settings panel
        BuildHolidayLists()
        BuildSettingsPanel()

        LoadList()
    End Sub

    Private Sub LoadList()
        ' With no plan number there is nothing to filter on, so the form stays empty after the
        ' message.
        If Plannr = 0 Then MsgBox("Fejl") : Exit Sub
        Dim plan As DataSet

        DataGridView1.Rows.Clear()
        DataGridView2.Rows.Clear()

        Dim Params(1) As SqlClient.SqlParameter
        Params(0) = New SqlClient.SqlParameter("@Lnogle", Lokalnogle)
        Params(1) = New SqlClient.SqlParameter("@Aplan", Plannr)
        ' Reads every group of this plan into the table "Planer".
        plan = CType(SQL_conV2("SELECT * from Plan_Norm_Admin where Lnogle = @Lnogle and Aplan = @Aplan", "Planer", "Plan_admin Datagrid1_udfyld", Params, False, True, "", ""), DataSet)

        For i As Integer = 0 To plan.Tables("Planer").Rows.Count - 1
            ' The row gets its values before it is added: Mono raises CellEnter inside Rows.Add(values)
            ' before the values are set, and CellEnter (FillDGV2) reads the row's Navn and Id1.
            Dim Row As New DataGridViewRow
            ' The Tid string goes into the hidden Perioder cell, so the grid has the period text
            ' without running another query.
            Row.CreateCells(DataGridView1, plan.Tables("Planer").Rows(i)("Id1"), plan.Tables("Planer").Rows(i)("NormNavn"), plan.Tables("Planer").Rows(i)("Tid"))
            DataGridView1.Rows.Add(Row)

            ' A red name marks a group with no periods; SavePeriod uses the same colour rule after
            ' each save.
            If plan.Tables("Planer").Rows(i)("Tid") = "" Then
                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells("Navn").Style.BackColor = Color.Red
            Else
                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells("Navn").Style.BackColor = Color.White
            End If
        Next

        ' Shows the first group's periods and settings right away.
        If DataGridView1.Rows.Count > 0 Then FillDGV2(0)
    End Sub

    ''' <summary>
    ''' Handles every cell click, whatever the method name says; header clicks have RowIndex -1 and
    ''' are ignored.
    ''' </summary>
    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If e.RowIndex >= 0 Then FillDGV2(e.RowIndex)
    End Sub
    ''' <summary>
    ''' Runs whenever the current cell moves into a row, including while rows are being added, and
    ''' it enables the add-period button for the entered group.
    ''' </summary>
    Private Sub DataGridView1_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEnter
        FillDGV2(e.RowIndex)
        AddPeriod.Enabled = True
    End Sub

    ''' <summary>
    ''' A period can be deleted only after one of its cells has been entered.
    ''' </summary>
    Private Sub DataGridView2_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView2.CellEnter
        DelPeriod.Enabled = True
    End Sub

    ''' <summary>
    ''' Switching groups commits the old group's settings first, then re-reads the chosen group's
    ''' Tid from the database instead of the hidden cell. Tid holds entries split by "|", and each
    ''' entry is "fra,length,til"; for example "A,4,B|C,6M,D" gives two rows, with lengths 4 and 6M.
    ''' </summary>
    Private Sub FillDGV2(DGV1row As Integer)
        '_currentId1 tidligere gruppe
        If _currentId1 > 0 Then SaveSettingsForCurrentGroup()


        DataGridView2.Rows.Clear()

        ' Header label above the period grid shows the group being edited.
        NormGruppe.Text = DataGridView1.Rows(DGV1row).Cells("Navn").Value.ToString

        Dim Params(2) As SqlClient.SqlParameter
        Params(0) = New SqlClient.SqlParameter("@Id1", DataGridView1.Rows(DGV1row).Cells("Id1").Value.ToString)
        Params(1) = New SqlClient.SqlParameter("@Lnogle", Lokalnogle)
        Params(2) = New SqlClient.SqlParameter("@Aplan", Plannr)
        Dim DS As DataSet = CType(SQL_conV2("SELECT * from Plan_Norm_Admin where Id1 = @Id1 and Lnogle = @Lnogle and Aplan = @Aplan", "Planer", "Plan_admin Datagrid1_udfyld", Params, False, True, "", ""), DataSet)
        ' Rows are filled only when exactly one group matches; zero or several matches leave the
        ' period grid empty.
        If DS.Tables("Planer").Rows.Count = 1 Then
            Dim aa As String() = DS.Tables("Planer").Rows(0)("Tid").ToString.Split("|")
            For i = 0 To aa.Length - 1
                ' Empty pieces, such as one left by a trailing "|", are skipped.
                If aa(i) <> "" Then
                    Dim ss As String() = aa(i).Split(",")
                    ' The stored order is fra, length, til, but the grid columns are Fra, Til,
                    ' Uger, so ss(2) and ss(1) trade places here.
                    DataGridView2.Rows.Add(DS.Tables("Planer").Rows(0)("Id1"), datetodato(ss(0), "").ToShortDateString, datetodato(ss(2), "").ToShortDateString, ss(1))
                End If
            Next
        End If

        Dim NewId1 As Integer = DataGridView1.Rows(DGV1row).Cells("Id1").Value
        ' Sets _currentId1 to the new group, so later setting changes save to it.
        LoadSettingsForGroup(NewId1)

    End Sub


    ''' <summary>
    ''' A double-click on a period opens Panel1 in edit mode. The caption text set here is what
    ''' SaveSingle_Click checks to choose between update and insert, and both grids are disabled so
    ''' the current row cannot change while editing.
    ''' </summary>
    Private Sub DataGridView2_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView2.CellDoubleClick
        If e.RowIndex <> -1 Then
            NewText.Text = "Ændre periode"
            DataGridView2.Enabled = False
            DataGridView1.Enabled = False
            Panel1.Visible = True

            ' The cells hold short-date strings, which are converted to Date when assigned to the
            ' pickers.
            DateTimePicker1.Value = DataGridView2.Rows(e.RowIndex).Cells("Fra").Value
            DateTimePicker2.Value = DataGridView2.Rows(e.RowIndex).Cells("Til").Value
            ParseAndSetPeriodValue(DataGridView2.Rows(e.RowIndex).Cells("Uger").Value.ToString)

        End If
    End Sub

    ''' <summary>
    ''' Checks the picker dates, then either appends a new period or updates the current one, and
    ''' finally SavePeriod writes the whole list for the group.
    ''' </summary>
    Private Sub SaveSingle_Click(sender As Object, e As EventArgs) Handles SaveSingle.Click
        Dim DelParams(1) As SqlClient.SqlParameter
        DelParams(0) = New SqlClient.SqlParameter("@Aplan", Plannr)
        DelParams(1) = New SqlClient.SqlParameter("@Lnogle", Lokalnogle)
        SQL_commandV2("Delete FROM normTimer where aplan = @Aplan and Lnogle = @Lnogle", "", DelParams, True, "")

        ' Equal dates are rejected as well; 'Til' must be strictly later than 'Fra'.
        If DateTimePicker1.Value >= DateTimePicker2.Value Then MsgBox("Dato 'Til' skal ligge senere end 'Fra' dato!!") : Exit Sub
        ' The mode is chosen by an exact match on the caption set by AddPeriod_Click.
        If NewText.Text = "Opret ny periode" Then
            If DataGridView2.Rows.Count > 0 Then
                ' A new period is only ever appended, so it must start after the last period ends:
                ' if the last Til is 31-12, a Fra of 31-12 is refused and 01-01 is accepted.
                If DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Til").Value >= DateTimePicker1.Value Then
                    MsgBox("Dato 'Fra' ligger tidligere en sidste oprettede dato - ret dato", MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
            End If
            ' The new row takes Id1 from the group row that is current in the left grid.
            DataGridView2.Rows.Add(DataGridView1.Rows(DataGridView1.CurrentCellAddress.Y).Cells("Id1").Value, DateTimePicker1.Value.ToShortDateString, DateTimePicker2.Value.ToShortDateString, GetPeriodCellValue)
        Else

            ''Tjek at datoerne i naboperioderne ikke overlapper ændred dato. 
            If DataGridView2.CurrentCellAddress.Y > 0 Then
                If DataGridView2.Rows(DataGridView2.CurrentCellAddress.Y - 1).Cells("Til").Value >= DateTimePicker1.Value Then
                    MsgBox("Dato 'Fra' ligger tidligere en sidste oprettede dato - ret dato", MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
            End If

            If DataGridView2.CurrentCellAddress.Y < DataGridView2.Rows.Count - 1 Then
                If DataGridView2.Rows(DataGridView2.CurrentCellAddress.Y + 1).Cells("Fra").Value <= DateTimePicker2.Value Then
                    MsgBox("Dato 'Til' ligger tidligere en sidste oprettede dato - ret dato", MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
            End If


            ' CurrentCellAddress.Y is still the double-clicked row, because the grid was disabled
            ' while the panel was open.
            DataGridView2.Rows(DataGridView2.CurrentCellAddress.Y).Cells("Fra").Value = DateTimePicker1.Value.ToShortDateString
            DataGridView2.Rows(DataGridView2.CurrentCellAddress.Y).Cells("Til").Value = DateTimePicker2.Value.ToShortDateString
            DataGridView2.Rows(DataGridView2.CurrentCellAddress.Y).Cells("Uger").Value = GetPeriodCellValue()
        End If
        ' Closes the editor and re-enables the grids before the list is written.
        Panel1.Visible = False
        DataGridView2.Enabled = True
        DataGridView1.Enabled = True
        SavePeriod()
    End Sub

    ''' <summary>
    ''' Discards the picker values; the period grid is left as it was.
    ''' </summary>
    Private Sub CancelSingle_Click(sender As Object, e As EventArgs) Handles CancelSingle.Click
        Panel1.Visible = False
        DataGridView2.Enabled = True
        DataGridView1.Enabled = True
    End Sub

    ''' <summary>
    ''' The form does not close while any group has an empty Perioder value; only the first such
    ''' group is named, and closing stops there.
    ''' </summary>
    Private Sub CancelAll_Click(sender As Object, e As EventArgs) Handles CancelAll.Click
        For t = 0 To DataGridView1.Rows.Count - 1
            If DataGridView1.Rows(t).Cells("Perioder").Value.ToString = "" Then
                MsgBox("Normgruppen '" & DataGridView1.Rows(t).Cells("Navn").Value.ToString & "' har ikke en periode!!!! Slet normgruppen eller indsæt normtider")
                Exit Sub
            End If
        Next

        ' Writes the shown group's settings once more before the form closes.
        SaveSettingsForCurrentGroup()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens Panel1 in create mode. If periods exist, Fra starts the day after the last Til, Til is
    ''' set 1000 years ahead as an open end, and the last period's length is copied; if there are
    ''' none, Fra is today and the length is 14 weeks.
    ''' </summary>
    Private Sub AddPeriod_Click(sender As Object, e As EventArgs) Handles AddPeriod.Click
        NewText.Text = "Opret ny periode"

        DataGridView2.Enabled = False
        DataGridView1.Enabled = False
        Panel1.Visible = True
        If DataGridView2.Rows.Count > 0 Then
            ' For example, if the last Til is 31-03, the new Fra becomes 01-04.
            DateTimePicker1.Value = CDate(DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Til").Value).AddDays(1)
            DateTimePicker2.Value = Date.Now.AddYears(1000)
            ParseAndSetPeriodValue(DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Uger").Value.ToString)
        Else
            DateTimePicker1.Value = Date.Now
            DateTimePicker2.Value = Date.Now.AddYears(1000)
            NumericUpDown1.Value = 14
            SetSegmentedState(False) ' Default to Uger
        End If
    End Sub

    ''' <summary>
    ''' Turns the period grid, in row order, into the Tid string, stores it in both the hidden
    ''' Perioder cell and the group's database row, and then recolours the group name.
    ''' </summary>
    Private Sub SavePeriod()

        'lav teksten til database
        Dim s As String = ""

        For i = 0 To DataGridView2.Rows.Count - 1
            ' Each row adds "fra,length,til|"; for example, two rows give "F1,4,T1|F2,6M,T2|"
            ' before the trim.
            s += datotodate(DataGridView2.Rows(i).Cells("Fra").Value) & "," & DataGridView2.Rows(i).Cells("Uger").Value & "," & datotodate(DataGridView2.Rows(i).Cells("Til").Value) & "|"
        Next
        ' Trim("|") removes the trailing separator; this hidden cell is what the close and
        ' delete-group checks read.
        DataGridView1.Rows(DataGridView1.CurrentCellAddress.Y).Cells("Perioder").Value = s.Trim("|")
        Dim values As Object()
        Dim ds As DataSet
        Dim da As SqlClient.SqlDataAdapter

        ' SQL_con returns an array: the DataSet at index 0 and the adapter at index 1, and the
        ' adapter is used to write the change back.
        values = SQL_con("SELECT * from Plan_Norm_Admin where Id1 = " & DataGridView1.Rows(DataGridView1.CurrentCellAddress.Y).Cells("Id1").Value & " and Lnogle = '" & Lokalnogle & "' and Aplan = " & Plannr, "Planer", "NormPeriodeGem", Nothing, True, True, "", "")

        ds = CType(values(0), DataSet)
        da = CType(values(1), SqlClient.SqlDataAdapter)

        ' The update goes to the first returned row of the current group.
        ds.Tables("Planer").Rows(0)("Tid") = s.Trim("|")
        SQL_SaveDataset(ds, da, "Planer", "NormPeriodeGem", Nothing, True, "", "", "")

        ' s is empty only when the grid has no rows, and in that case the group turns red.
        If s = "" Then
            DataGridView1.Rows(DataGridView1.CurrentCellAddress.Y).Cells("Navn").Style.BackColor = Color.Red
        Else
            DataGridView1.Rows(DataGridView1.CurrentCellAddress.Y).Cells("Navn").Style.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation, removes the current period and rewrites the group's Tid; removing the
    ''' last period leaves the group red.
    ''' </summary>
    Private Sub DelPeriod_Click(sender As Object, e As EventArgs) Handles DelPeriod.Click
        If DataGridView2.CurrentCellAddress.Y <> -1 Then
            Const message As String = "Vil slette en periode?"
            Const caption As String = "Slette?"
            Dim result = MessageBox.Show(Me, message, caption, MessageBoxButtons.YesNo)
            If result = DialogResult.Yes Then
                DataGridView2.Rows.Remove(DataGridView2.CurrentRow)
                SavePeriod()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens Panel2 in create mode; the empty Tag is what SaveNormGruppeNavn_Click reads, through
    ''' IsNumeric, as a new group.
    ''' </summary>
    Private Sub AddName_Click(sender As Object, e As EventArgs) Handles AddName.Click
        Panel1.Visible = False
        Panel2.Visible = True
        DataGridView2.Enabled = False
        DataGridView1.Enabled = False
        NormNameTextbox.Text = ""
        NormNameTextbox.Tag = ""

    End Sub

    ''' <summary>
    ''' Only a group with no periods can be deleted; otherwise the user is told to remove its
    ''' periods first.
    ''' </summary>
    Private Sub DelName_Click(sender As Object, e As EventArgs) Handles DelName.Click
        If DataGridView1.CurrentCellAddress.Y <> -1 Then
            If DataGridView1.Rows(DataGridView1.CurrentCellAddress.Y).Cells("Perioder").Value.ToString <> "" Then
                MsgBox("Du skal først slette alle perioder i norm gruppen!")

            Else
                Dim message As String = "Vil du slette norm gruppen '" & DataGridView1.Rows(DataGridView1.CurrentCellAddress.Y).Cells("Navn").Value & "'?"
                Dim caption As String = "Slette?"
                Dim result = MessageBox.Show(Me, message, caption, MessageBoxButtons.YesNo)
                If result = DialogResult.Yes Then


                    Dim values As Object()
                    Dim ds As DataSet
                    Dim da As SqlClient.SqlDataAdapter

                    values = SQL_con("SELECT * from Plan_Norm_Admin where Id1 = " & DataGridView1.Rows(DataGridView1.CurrentCellAddress.Y).Cells("Id1").Value & " and Lnogle = '" & Lokalnogle & "' and Aplan = " & Plannr, "Planer", "NormPeriodeGem", Nothing, True, True, "", "")

                    ds = CType(values(0), DataSet)
                    da = CType(values(1), SqlClient.SqlDataAdapter)

                    ' The row is marked as deleted in the DataSet and handed with its adapter to
                    ' SQL_SaveDataset; the grid row is removed afterwards.
                    ds.Tables("Planer").Rows(0).Delete()
                    SQL_SaveDataset(ds, da, "Planer", "NormPeriodeGem", Nothing, True, "", "", "")

                    DataGridView1.Rows.Remove(DataGridView1.CurrentRow)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles the cancel button of Panel2 and closes the name editor without saving.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles CancelGruppeNavn.Click
        Panel2.Visible = False
        DataGridView2.Enabled = True
        DataGridView1.Enabled = True

    End Sub

    ''' <summary>
    ''' A numeric Tag means a rename of the group with that Id1; anything else inserts a new group
    ''' for this plan with an empty Tid.
    ''' </summary>
    Private Sub SaveNormGruppeNavn_Click(sender As Object, e As EventArgs) Handles SaveNormGruppeNavn.Click
        Dim values As Object()
        Dim ds As DataSet
        Dim da As SqlClient.SqlDataAdapter
        Dim sqltxt As String

        ' In create mode the unfiltered TOP 1 query only supplies the table layout and an adapter;
        ' the row it loads is not changed.
        sqltxt = "SELECT TOP 1 * from Plan_Norm_Admin "
        If IsNumeric(NormNameTextbox.Tag) Then
            sqltxt = "SELECT TOP 1 * from Plan_Norm_Admin where Id1 = " & NormNameTextbox.Tag

        End If
        values = SQL_con(sqltxt, "Planer", "NormPeriodeGem", Nothing, True, True, "", "")
        ds = CType(values(0), DataSet)
        da = CType(values(1), SqlClient.SqlDataAdapter)


        If Not IsNumeric(NormNameTextbox.Tag) Then
            Dim row As DataRow
            row = ds.Tables("Planer").NewRow
            row("Aplan") = Plannr
            row("Lnogle") = Lokalnogle
            row("NormNavn") = NormNameTextbox.Text
            row("Tid") = ""
            ' The new group starts with no periods, so it shows red until a period is saved.
            ds.Tables("Planer").Rows.Add(row)
        Else
            ds.Tables("Planer").Rows(0)("NormNavn") = NormNameTextbox.Text
        End If

        SQL_SaveDataset(ds, da, "Planer", "NormPeriodeGem", Nothing, True, "", "", "")
        Panel2.Visible = False
        DataGridView2.Enabled = True
        DataGridView1.Enabled = True
        ' Reloads the groups, then makes the last row current, which fires CellEnter and shows
        ' that group.
        LoadList()
        DataGridView1.CurrentCell = DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells("Navn")

        ' A newly created group goes straight into the period editor so it can get its first
        ' period.
        If Not IsNumeric(NormNameTextbox.Tag) Then
            AddPeriod.PerformClick()
        End If

        ' Reset so the next use of Panel2 starts in create mode.
        NormNameTextbox.Tag = ""
    End Sub

    ''' <summary>
    ''' A double-click on a group opens Panel2 in rename mode, with the group's Id1 kept in the Tag.
    ''' </summary>
    Private Sub DataGridView1_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDoubleClick
        If e.RowIndex >= 0 Then
            Panel2.Visible = True
            NormNameTextbox.Text = DataGridView1.Rows(e.RowIndex).Cells("Navn").Value.ToString
            NormNameTextbox.Tag = DataGridView1.Rows(e.RowIndex).Cells("Id1").Value.ToString

            DataGridView1.Enabled = False
            DataGridView2.Enabled = False

        End If
    End Sub

    ' --- Segmented pill state for Uger/Måneder toggle ---
    Private pillUger As PillButton
    Private pillMaaneder As PillButton

    ''' <summary>
    ''' Exactly one pill is active after the call: for example, True makes Måneder active and bold,
    ''' and Uger inactive and regular.
    ''' </summary>
    Private Sub SetSegmentedState(ByVal isMonths As Boolean)
        ' Set active state without firing Click events (suppress toggle logic)
        pillUger.IsToggle = True : pillMaaneder.IsToggle = True
        pillUger.IsActive = Not isMonths
        pillMaaneder.IsActive = isMonths
        pillUger.IsToggle = False : pillMaaneder.IsToggle = False
        ' Update fonts to reflect active state
        pillUger.Font = New Font("Segoe UI", 8.5F, If(isMonths, FontStyle.Regular, FontStyle.Bold))
        pillMaaneder.Font = New Font("Segoe UI", 8.5F, If(isMonths, FontStyle.Bold, FontStyle.Regular))
    End Sub

    ''' <summary>
    ''' The active state of the Måneder pill is the only record of the chosen unit.
    ''' </summary>
    Private Function IsMonthsSelected() As Boolean
        Return pillMaaneder.IsActive
    End Function

    Private Sub PillUger_Click(sender As Object, e As EventArgs)
        If IsMonthsSelected() Then
            SetSegmentedState(False)
        End If
    End Sub

    Private Sub PillMaaneder_Click(sender As Object, e As EventArgs)
        If Not IsMonthsSelected() Then
            SetSegmentedState(True)
        End If
    End Sub

    ' Returns the value in DataGridView2 format: "4" for weeks, "6M" for months
    Private Function GetPeriodCellValue() As String
        ' The NumericUpDown value is rounded to a whole number; 6 with months selected gives "6M".
        Dim num As String = CInt(NumericUpDown1.Value).ToString()
        If IsMonthsSelected() Then
            Return num & "M"
        Else
            Return num
        End If
    End Function

    ' Parses a cell value ("4" or "6M") and sets numeric + segmented pill state
    Private Sub ParseAndSetPeriodValue(ByVal cellValue As String)
        ' An empty value falls back to 14 weeks, the same default AddPeriod_Click uses for a group
        ' with no periods.
        If String.IsNullOrEmpty(cellValue) Then
            NumericUpDown1.Value = 14
            SetSegmentedState(False)
            Return
        End If

        ' The suffix check ignores case, so "6m" also counts as months.
        If cellValue.EndsWith("M", StringComparison.OrdinalIgnoreCase) Then
            ' Months format: "6M"
            SetSegmentedState(True)
            Dim numVal As Decimal
            ' A months value that is unparsable or outside the NumericUpDown range falls back to
            ' 1; for weeks the fallback is 14, so "xM" gives 1 month and "x" gives 14 weeks.
            If Decimal.TryParse(cellValue.TrimEnd("M"c, "m"c), numVal) AndAlso numVal >= NumericUpDown1.Minimum AndAlso numVal <= NumericUpDown1.Maximum Then
                NumericUpDown1.Value = numVal
            Else
                NumericUpDown1.Value = 1
            End If
        Else
            ' Week format: "4"
            SetSegmentedState(False)
            Dim numVal As Decimal
            If Decimal.TryParse(cellValue, numVal) AndAlso numVal >= NumericUpDown1.Minimum AndAlso numVal <= NumericUpDown1.Maximum Then
                NumericUpDown1.Value = numVal
            Else
                NumericUpDown1.Value = 14
            End If
        End If
    End Sub

    Private Sub StyleAllButtons()
        ' +/- buttons beside the grids
        ReplaceBtnWithPill(AddName, "+", VagtplanColors.PillTeal, Me, New Size(26, 26), AddressOf AddName_Click, True)
        ReplaceBtnWithPill(DelName, "-", VagtplanColors.PillOrange, Me, New Size(26, 26), AddressOf DelName_Click, True)
        ReplaceBtnWithPill(AddPeriod, "+", VagtplanColors.PillTeal, Me, New Size(26, 26), AddressOf AddPeriod_Click, True)
        ReplaceBtnWithPill(DelPeriod, "-", VagtplanColors.PillOrange, Me, New Size(26, 26), AddressOf DelPeriod_Click, True)

        ' Panel1 action pills
        ReplaceBtnWithPill(SaveSingle, "Gem", VagtplanColors.PillTeal, Panel1, New Size(80, 28), AddressOf SaveSingle_Click, True)
        ReplaceBtnWithPill(CancelSingle, "Annuller", VagtplanColors.PillInactiveBg, Panel1, New Size(80, 28), AddressOf CancelSingle_Click, False)
        ReplaceBtnWithPill(SaveNormGruppeNavn, "Gem", VagtplanColors.PillTeal, Panel2, New Size(80, 28), AddressOf SaveNormGruppeNavn_Click, True)
        ReplaceBtnWithPill(CancelGruppeNavn, "Annuller", VagtplanColors.PillInactiveBg, Panel2, New Size(80, 28), AddressOf Button1_Click, False)

        ' "Luk" pill
        ReplaceBtnWithPill(CancelAll, "Luk", VagtplanColors.HeaderBg, Me, New Size(90, 32), AddressOf CancelAll_Click, True)

        ' Style normgruppe label
        NormGruppe.Font = New Font("Segoe UI", 11.0F, FontStyle.Bold)
        NormGruppe.ForeColor = VagtplanColors.HeaderBg

        ' Form title
        Me.Text = "Normperioder"
        Me.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Hides a Button and puts a styled PillButton at the same position.
    ''' </summary>
    Private Sub ReplaceBtnWithPill(ByVal oldBtn As Button, ByVal text As String,
                                    ByVal accentColor As Color, ByVal parent As Control,
                                    ByVal sz As Size, ByVal handler As EventHandler,
                                    ByVal showActive As Boolean)
        ' The pill takes the old button's location but the size given here, and it is added to the
        ' parent that is passed in.
        Dim pill As New PillButton() With {
            .Text = text,
            .ActiveColor = accentColor,
            .Location = oldBtn.Location,
            .Size = sz
        }
        ' Save, add, delete and close pills show their accent colour; the cancel pills are left
        ' inactive.
        If showActive Then
            pill.IsToggle = True : pill.IsActive = True : pill.IsToggle = False
        End If
        AddHandler pill.Click, handler
        oldBtn.Visible = False
        parent.Controls.Add(pill)
        pill.BringToFront()
    End Sub

#Region "Dynamic Settings Panel"

    ''' <summary>
    ''' Reads the first table of the holiday data and keeps rows from the current year up to two
    ''' years ahead. Names are trimmed and de-duplicated without regard to case, in the order they
    ''' are first seen, and TYPE 10 or 25 goes to helligdage while every other type goes to
    ''' specialdage.
    ''' </summary>
    Private Sub BuildHolidayLists()
        uniqueHelligdage.Clear()
        uniqueSpecialdage.Clear()

        ' With no data both lists stay empty, and the settings panel then shows its no-data label.
        If ParameterGrouddata.SD_Holyday Is Nothing OrElse ParameterGrouddata.SD_Holyday.Tables.Count = 0 Then Return

        Dim dt As DataTable = ParameterGrouddata.SD_Holyday.Tables(0)
        Dim nowYear As Integer = Date.Now.Year
        Dim seenHelligdage As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Dim seenSpecialdage As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        For Each row As DataRow In dt.Rows
            Dim rowYear As Integer
            If Not Integer.TryParse(row("YEAR").ToString(), rowYear) Then Continue For
            ' Rows from before the current year, or more than two years after it, are skipped, so
            ' the window spans three calendar years.
            If rowYear < nowYear OrElse rowYear > nowYear + 2 Then Continue For

            Dim name As String = row("NAME").ToString().Trim()
            If String.IsNullOrEmpty(name) Then Continue For

            Dim dayType As Integer
            ' A TYPE that can't be parsed leaves 0, so that row is counted as a special day.
            Integer.TryParse(row("TYPE").ToString(), dayType)

            If dayType = 10 OrElse dayType = 25 Then
                ' HashSet.Add returns False for a name already seen, which keeps the first
                ' occurrence only.
                If seenHelligdage.Add(name) Then uniqueHelligdage.Add(name)
            Else
                If seenSpecialdage.Add(name) Then uniqueSpecialdage.Add(name)
            End If
        Next

        ' Insert "Juleaftensdag (efter overenskomst)" before Juledag in helligdage
        Dim juleIdx As Integer = uniqueHelligdage.FindIndex(Function(h) h.Equals("Juledag", StringComparison.OrdinalIgnoreCase))
        ' The extra entry is inserted at Juledag's index, which moves Juledag down one place;
        ' nothing is added when Juledag isn't in the list.
        If juleIdx >= 0 Then
            uniqueHelligdage.Insert(juleIdx, "Juleaftensdag (efter overenskomst)")
        End If
    End Sub

    ''' <summary>
    ''' Builds the settings panel once, at a fixed position, and keeps it hidden until
    ''' LoadSettingsForGroup succeeds. yPos is a running top-down layout cursor, and each section
    ''' moves it down by the height of what it added.
    ''' </summary>
    Private Sub BuildSettingsPanel()
        Dim panelX As Integer = 530
        Dim panelY As Integer = 8
        Dim panelW As Integer = 335
        Dim panelH As Integer = 630

        pnlSettings = New Panel() With {
            .Location = New Point(panelX, panelY),
            .Size = New Size(panelW, panelH),
            .BackColor = Color.White,
            .Visible = False
        }
        AddHandler pnlSettings.Paint, AddressOf PnlSettings_Paint
        Me.Controls.Add(pnlSettings)

        ' Header
        Dim lblSettingsHeader As New Label() With {
            .Text = "Indstillinger",
            .Font = New Font("Segoe UI", 11.0F, FontStyle.Bold),
            .ForeColor = VagtplanColors.HeaderBg,
            .Location = New Point(14, 10),
            .AutoSize = True
        }
        pnlSettings.Controls.Add(lblSettingsHeader)

        ' Inner scrollable panel
        pnlSettingsInner = New Panel() With {
            .Location = New Point(6, 36),
            .Size = New Size(panelW - 12, panelH - 42),
            .AutoScroll = True,
            .BackColor = Color.White
        }
        pnlSettings.Controls.Add(pnlSettingsInner)

        Dim yPos As Integer = 4
        ' Section width leaves room for the inner panel's margins and scroll bar.
        Dim sectionW As Integer = panelW - 30

        ' === Section 1: Automatisk S/H-udrulning ===
        yPos = AddSectionHeader(pnlSettingsInner, "Automatisk S/H-udrulning", yPos, sectionW)

        toggleAutoSH = New ToggleSwitch() With {
            .LabelText = "Udrul S/H dage + specialdage",
            .AccentColor = VagtplanColors.PillTeal,
            .Location = New Point(10, yPos),
            .Size = New Size(sectionW, 28)
        }
        AddHandler toggleAutoSH.Toggled, AddressOf ToggleAutoSH_Toggled
        pnlSettingsInner.Controls.Add(toggleAutoSH)
        yPos += 32

        ' Starts disabled and is enabled only while AutoSH is on.
        toggleSHLoerdag = New ToggleSwitch() With {
            .LabelText = "Inkl. lørdage",
            .AccentColor = VagtplanColors.PillTeal,
            .Location = New Point(10, yPos),
            .Size = New Size(sectionW, 28),
            .Enabled = False
        }
        AddHandler toggleSHLoerdag.Toggled, AddressOf SettingChanged
        pnlSettingsInner.Controls.Add(toggleSHLoerdag)
        yPos += 36

        ' === Section 2: Helligdage ===
        If uniqueHelligdage.Count > 0 Then
            yPos = AddSectionHeader(pnlSettingsInner, "Helligdage", yPos, sectionW)

            For Each hdagName In uniqueHelligdage
                Dim lbl As New Label() With {
                    .Text = hdagName,
                    .Font = New Font("Segoe UI", 9.0F),
                    .ForeColor = VagtplanColors.TextPrimary,
                    .Location = New Point(16, yPos),
                    .AutoSize = True
                }
                pnlSettingsInner.Controls.Add(lbl)
                yPos += 20
            Next
            yPos += 8
        End If

        ' === Section 3: Specialdage ===
        If uniqueSpecialdage.Count > 0 Then
            yPos = AddSectionHeader(pnlSettingsInner, "Specialdage", yPos, sectionW)

            ' Each special day becomes one 26-pixel line with a checkbox and two time fields; the
            ' row object is kept so the controls can be read and set by name later.
            For Each sdagName In uniqueSpecialdage
                Dim row As New SpecialdagRow()
                row.Name = sdagName

                ' Checkbox
                row.CheckBox = New CheckBox() With {
                    .Text = sdagName,
                    .Font = New Font("Segoe UI", 9.0F),
                    .ForeColor = VagtplanColors.TextPrimary,
                    .Location = New Point(12, yPos),
                    .Size = New Size(130, 20)
                }
                AddHandler row.CheckBox.CheckedChanged, AddressOf SettingChanged
                pnlSettingsInner.Controls.Add(row.CheckBox)

                ' Fra label + field
                Dim lblFra As New Label() With {
                    .Text = "Fra:",
                    .Font = New Font("Segoe UI", 8.0F),
                    .ForeColor = VagtplanColors.TextSecondary,
                    .Location = New Point(145, yPos + 2),
                    .AutoSize = True
                }
                pnlSettingsInner.Controls.Add(lblFra)

                ' The "00:00" mask takes digits only; unfilled positions come back as spaces in
                ' Text, which FormatMaskedTime turns into zeros.
                row.FraTid = New MaskedTextBox() With {
                    .Mask = "00:00",
                    .Font = New Font("Segoe UI", 8.5F),
                    .Location = New Point(170, yPos),
                    .Size = New Size(45, 20),
                    .TextAlign = HorizontalAlignment.Center
                }
                ' Time fields save when focus leaves them, not on every keystroke.
                AddHandler row.FraTid.Leave, AddressOf SettingChanged
                pnlSettingsInner.Controls.Add(row.FraTid)

                ' Til label + field
                Dim lblTil As New Label() With {
                    .Text = "Til:",
                    .Font = New Font("Segoe UI", 8.0F),
                    .ForeColor = VagtplanColors.TextSecondary,
                    .Location = New Point(220, yPos + 2),
                    .AutoSize = True
                }
                pnlSettingsInner.Controls.Add(lblTil)

                row.TilTid = New MaskedTextBox() With {
                    .Mask = "00:00",
                    .Font = New Font("Segoe UI", 8.5F),
                    .Location = New Point(242, yPos),
                    .Size = New Size(45, 20),
                    .TextAlign = HorizontalAlignment.Center
                }
                AddHandler row.TilTid.Leave, AddressOf SettingChanged
                pnlSettingsInner.Controls.Add(row.TilTid)

                specialdageControls.Add(row)
                yPos += 26
            Next
            yPos += 8
        End If

        ' === Section 4: Normomregning ===
        yPos = AddSectionHeader(pnlSettingsInner, "Normomregning", yPos, sectionW)

        toggleOmregnNorm = New ToggleSwitch() With {
            .LabelText = "Omregn norm",
            .AccentColor = VagtplanColors.PillBlue,
            .Location = New Point(10, yPos),
            .Size = New Size(sectionW, 28)
        }
        AddHandler toggleOmregnNorm.Toggled, AddressOf ToggleOmregnNorm_Toggled
        pnlSettingsInner.Controls.Add(toggleOmregnNorm)
        yPos += 32

        ' Uger field
        Dim lblUger As New Label() With {
            .Text = "Uger:",
            .Font = New Font("Segoe UI", 9.0F),
            .ForeColor = VagtplanColors.TextPrimary,
            .Location = New Point(12, yPos + 2),
            .AutoSize = True
        }
        pnlSettingsInner.Controls.Add(lblUger)

        ' The defaults of 1 week and 5 days match the reset values in LoadSettingsForGroup and the
        ' example in the formula hint.
        txtUger = New TextBox() With {
            .Font = New Font("Segoe UI", 9.0F),
            .Location = New Point(52, yPos),
            .Size = New Size(45, 22),
            .TextAlign = HorizontalAlignment.Center,
            .Text = "1",
            .Enabled = False
        }
        AddHandler txtUger.Leave, AddressOf SettingChanged
        pnlSettingsInner.Controls.Add(txtUger)

        ' Dage field
        Dim lblDage As New Label() With {
            .Text = "Dage:",
            .Font = New Font("Segoe UI", 9.0F),
            .ForeColor = VagtplanColors.TextPrimary,
            .Location = New Point(110, yPos + 2),
            .AutoSize = True
        }
        pnlSettingsInner.Controls.Add(lblDage)

        txtDage = New TextBox() With {
            .Font = New Font("Segoe UI", 9.0F),
            .Location = New Point(150, yPos),
            .Size = New Size(45, 22),
            .TextAlign = HorizontalAlignment.Center,
            .Text = "5",
            .Enabled = False
        }
        AddHandler txtDage.Leave, AddressOf SettingChanged
        pnlSettingsInner.Controls.Add(txtDage)
        yPos += 28

        ' Formula hint
        lblFormel = New Label() With {
            .Text = "Dagsnorm = Ugenorm x Uger / Dage" & vbCrLf & "Eks: 37t/uge, 1 uge, 5 dage: 37 x 1 / 5 = 7,40 t/dag",
            .Font = New Font("Segoe UI", 8.5F, FontStyle.Italic),
            .ForeColor = VagtplanColors.TextSecondary,
            .Location = New Point(12, yPos),
            .AutoSize = True
        }
        pnlSettingsInner.Controls.Add(lblFormel)

        ' If no holiday data found, show a message
        If uniqueHelligdage.Count = 0 AndAlso uniqueSpecialdage.Count = 0 Then
            ' Placed at a fixed height instead of at yPos.
            Dim lblNoData As New Label() With {
                .Text = "Ingen helligdagsdata tilgængelig",
                .Font = New Font("Segoe UI", 9.0F, FontStyle.Italic),
                .ForeColor = VagtplanColors.TextSecondary,
                .Location = New Point(12, 80),
                .AutoSize = True
            }
            pnlSettingsInner.Controls.Add(lblNoData)
        End If
    End Sub

    ''' <summary>
    ''' Adds a bold header and a 1-pixel divider and returns the cursor moved down by 26; for
    ''' example, a yPos of 4 comes back as 30.
    ''' </summary>
    Private Function AddSectionHeader(ByVal parent As Panel, ByVal text As String, ByVal yPos As Integer, ByVal width As Integer) As Integer
        Dim lblHeader As New Label() With {
            .Text = text,
            .Font = New Font("Segoe UI", 9.5F, FontStyle.Bold),
            .ForeColor = VagtplanColors.HeaderBg,
            .Location = New Point(8, yPos),
            .AutoSize = True
        }
        parent.Controls.Add(lblHeader)
        yPos += 20

        ' Thin divider line
        Dim divider As New Label() With {
            .Location = New Point(8, yPos),
            .Size = New Size(width - 16, 1),
            .BackColor = VagtplanColors.BorderColor
        }
        parent.Controls.Add(divider)
        yPos += 6

        Return yPos
    End Function

    Private Sub PnlSettings_Paint(sender As Object, e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' Width and height minus 1 keep the right and bottom edges of the rounded border, radius
        ' 8, inside the panel.
        Using path = VagtplanColors.RoundedRectPath(New RectangleF(0, 0, pnlSettings.Width - 1, pnlSettings.Height - 1), 8)
            Using pen As New Pen(VagtplanColors.BorderColor, 1)
                g.DrawPath(pen, path)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' When AutoSH is switched off, the Saturday toggle is cleared under suppression, so the only
    ''' save is the single SettingChanged call at the end.
    ''' </summary>
    Private Sub ToggleAutoSH_Toggled(sender As Object, e As EventArgs)
        toggleSHLoerdag.Enabled = toggleAutoSH.IsOn
        If Not toggleAutoSH.IsOn Then
            _suppressSave = True
            toggleSHLoerdag.IsOn = False
            _suppressSave = False
        End If
        SettingChanged(sender, e)
    End Sub

    ''' <summary>
    ''' The week and day fields can be edited only while the conversion is on.
    ''' </summary>
    Private Sub ToggleOmregnNorm_Toggled(sender As Object, e As EventArgs)
        txtUger.Enabled = toggleOmregnNorm.IsOn
        txtDage.Enabled = toggleOmregnNorm.IsOn
        SettingChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Shared by every settings control; it writes at once unless values are being set by code.
    ''' </summary>
    Private Sub SettingChanged(sender As Object, e As EventArgs)
        If Not _suppressSave Then
            SaveSettingsForCurrentGroup()
        End If
    End Sub

#End Region

#Region "Settings Persistence"

    ''' <summary>
    ''' Sets _currentId1 before anything else, resets every control to its default, then applies the
    ''' stored values with saving suppressed. A missing row or a DBNull column keeps the default; on
    ''' any error the panel is hidden, and the suppression is always cleared.
    ''' </summary>
    Private Sub LoadSettingsForGroup(ByVal Id1 As Integer)
        _currentId1 = Id1
        _suppressSave = True

        Try
            Dim sqlTxt As String = "SELECT AutoSH, AutoSH_Loerdag, Specialdage_Config, OmregnNorm, OmregnNorm_Uger, OmregnNorm_Dage FROM Plan_Norm_Admin WHERE Id1 = @Id1"
            Dim Params(0) As SqlClient.SqlParameter
            Params(0) = New SqlClient.SqlParameter("@Id1", Id1)
            Dim ds As DataSet = CType(SQL_conV2(sqlTxt, "Settings", "NormSettings_Load", Params, False, True, "", ""), DataSet)

            ' Reset all controls to defaults
            toggleAutoSH.IsOn = False
            toggleSHLoerdag.IsOn = False
            toggleSHLoerdag.Enabled = False
            ' Every special-day row is reset, so values from the previous group do not carry over
            ' when the stored config lacks a name.
            For Each row In specialdageControls
                row.CheckBox.Checked = False
                row.FraTid.Text = "00:00"
                row.TilTid.Text = "00:00"
            Next
            toggleOmregnNorm.IsOn = False
            txtUger.Text = "1"
            txtDage.Text = "5"
            txtUger.Enabled = False
            txtDage.Enabled = False

            ' Populate from DB if row exists
            If ds.Tables("Settings").Rows.Count > 0 Then
                Dim dr As DataRow = ds.Tables("Settings").Rows(0)

                ' AutoSH
                If Not IsDBNull(dr("AutoSH")) Then
                    toggleAutoSH.IsOn = CBool(dr("AutoSH"))
                End If
                ' The Saturday toggle is enabled according to the stored AutoSH value.
                toggleSHLoerdag.Enabled = toggleAutoSH.IsOn

                ' AutoSH_Loerdag
                If Not IsDBNull(dr("AutoSH_Loerdag")) Then
                    toggleSHLoerdag.IsOn = CBool(dr("AutoSH_Loerdag"))
                End If

                ' Specialdage_Config - parse and match by name
                If Not IsDBNull(dr("Specialdage_Config")) Then
                    ' The stored form is entries joined by ";", each "name|checked|fra|til"; for
                    ' example "X|1|08:00|16:00;Y|0|00:00|00:00".
                    Dim config As String = dr("Specialdage_Config").ToString()
                    If config <> "" Then
                        Dim entries As String() = config.Split(";")
                        For Each entry As String In entries
                            If entry = "" Then Continue For
                            Dim parts As String() = entry.Split("|")
                            ' Entries with fewer than four parts are ignored, and so are names
                            ' with no matching row, such as a day outside the current three-year
                            ' window.
                            If parts.Length >= 4 Then
                                Dim sdagName As String = parts(0).Trim()
                                ' Only "1" counts as checked; any other value leaves the day
                                ' unchecked.
                                Dim isChecked As Boolean = (parts(1) = "1")
                                Dim fraVal As String = parts(2).Trim()
                                Dim tilVal As String = parts(3).Trim()

                                ' Find matching control by name
                                For Each row In specialdageControls
                                    If row.Name = sdagName Then
                                        row.CheckBox.Checked = isChecked
                                        row.FraTid.Text = fraVal
                                        row.TilTid.Text = tilVal
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                    End If
                End If

                ' Normomregning
                If Not IsDBNull(dr("OmregnNorm")) Then
                    toggleOmregnNorm.IsOn = CBool(dr("OmregnNorm"))
                End If
                txtUger.Enabled = toggleOmregnNorm.IsOn
                txtDage.Enabled = toggleOmregnNorm.IsOn

                If Not IsDBNull(dr("OmregnNorm_Uger")) Then
                    txtUger.Text = CInt(dr("OmregnNorm_Uger")).ToString()
                End If
                If Not IsDBNull(dr("OmregnNorm_Dage")) Then
                    txtDage.Text = CInt(dr("OmregnNorm_Dage")).ToString()
                End If
            End If

            ' The panel becomes visible only after a successful load.
            pnlSettings.Visible = True

        Catch ex As Exception
            ' The error is only written to the console; the panel is hidden, so stale values are
            ' not shown.
            Console.WriteLine("LoadSettingsForGroup fejl: " & ex.Message)
            pnlSettings.Visible = False
        Finally
            _suppressSave = False
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing without a group or while suppressed. Otherwise it writes all six settings
    ''' columns with one parameterized UPDATE, including unchecked special days, so each stored
    ''' config lists every current special-day row.
    ''' </summary>
    Private Sub SaveSettingsForCurrentGroup()
        If _currentId1 <= 0 OrElse _suppressSave Then Return

        Try
            ' Build Specialdage_Config string
            Dim configParts As New List(Of String)
            For Each row In specialdageControls
                Dim chk As String = If(row.CheckBox.Checked, "1", "0")
                ' Fields left partly empty are normalised first, so the stored time always has
                ' zeros instead of spaces.
                Dim fra As String = FormatMaskedTime(row.FraTid.Text)
                Dim til As String = FormatMaskedTime(row.TilTid.Text)
                configParts.Add(row.Name & "|" & chk & "|" & fra & "|" & til)
            Next
            Dim specConfig As String = String.Join(";", configParts)

            ' Parse numeric values for Uger/Dage
            Dim ugerVal As Integer = 1
            Dim dageVal As Integer = 5
            ' A failed TryParse sets the value to 0, and the checks below turn it back into the
            ' default: "abc" or "-3" for weeks both end up as 1.
            Integer.TryParse(txtUger.Text, ugerVal)
            Integer.TryParse(txtDage.Text, dageVal)
            If ugerVal <= 0 Then ugerVal = 1
            If dageVal <= 0 Then dageVal = 5

            Dim sqlTxt As String = "UPDATE Plan_Norm_Admin SET AutoSH = @AutoSH, AutoSH_Loerdag = @AutoSH_Loerdag, Specialdage_Config = @Specialdage_Config, OmregnNorm = @OmregnNorm, OmregnNorm_Uger = @OmregnNorm_Uger, OmregnNorm_Dage = @OmregnNorm_Dage WHERE Id1 = @Id1"
            Dim Params(6) As SqlClient.SqlParameter
            Params(0) = New SqlClient.SqlParameter("@AutoSH", toggleAutoSH.IsOn)
            Params(1) = New SqlClient.SqlParameter("@AutoSH_Loerdag", toggleSHLoerdag.IsOn)
            Params(2) = New SqlClient.SqlParameter("@Specialdage_Config", specConfig)
            Params(3) = New SqlClient.SqlParameter("@OmregnNorm", toggleOmregnNorm.IsOn)
            Params(4) = New SqlClient.SqlParameter("@OmregnNorm_Uger", ugerVal)
            Params(5) = New SqlClient.SqlParameter("@OmregnNorm_Dage", dageVal)
            Params(6) = New SqlClient.SqlParameter("@Id1", _currentId1)
            ' The update is filtered by Id1 only.
            SQL_commandV2(sqlTxt, "NormSettings_Save", Params, True, "")

        Catch ex As Exception
            ' A failed save is only logged; the controls keep what the user entered.
            Console.WriteLine("SaveSettingsForCurrentGroup fejl: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Empty input gives "00:00"; otherwise spaces become zeros and short strings are padded on the
    ''' right with zeros to five characters, so " 8:30" becomes "08:30".
    ''' </summary>
    Private Function FormatMaskedTime(ByVal input As String) As String
        If String.IsNullOrEmpty(input) Then Return "00:00"
        Dim s As String = input.Replace(" ", "0")
        If s.Length < 5 Then s = s.PadRight(5, "0"c)
        Return s
    End Function

#End Region

End Class
