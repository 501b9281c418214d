Imports System.Data.SqlClient

''' <summary>
''' The shared Plannr must hold a numeric plan number before the form loads: nearly every query
''' converts it with CInt, and with the default "" those conversions throw, which the loaders catch
''' and only write to the console.
''' </summary>
Public Class UdrulLukkePerioder

    ' === Win32 API for native DateTimePicker week numbers ===
    <System.Runtime.InteropServices.DllImport("user32.dll")> _
    Private Shared Function SendMessage(hWnd As IntPtr, msg As Integer, wParam As IntPtr, lParam As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Declared separately with a ByRef RECT so that MCM_GETMINREQRECT can fill the structure in
    ''' place; the plain SendMessage declaration above can only pass an IntPtr and is used to fetch
    ''' the calendar handle.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="SendMessageW")> _
    Private Shared Function SendMessageRect(hWnd As IntPtr, msg As Integer, wParam As IntPtr, ByRef lParam As RECT) As IntPtr
    End Function

    ''' <summary>
    ''' GetWindowLong and SetWindowLong are used as a pair so that a style bit can be ORed into the
    ''' month calendar's existing window style instead of replacing it.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll")> _
    Private Shared Function GetWindowLong(hWnd As IntPtr, nIndex As Integer) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("user32.dll")> _
    Private Shared Function SetWindowLong(hWnd As IntPtr, nIndex As Integer, dwNewLong As Integer) As Integer
    End Function

    ''' <summary>
    ''' Used with SWP_NOMOVE and SWP_NOZORDER, so only the cx/cy size arguments take effect and the
    ''' x/y and hWndAfter arguments are ignored.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll")> _
    Private Shared Function SetWindowPos(hWnd As IntPtr, hWndAfter As IntPtr, x As Integer, y As Integer, cx As Integer, cy As Integer, flags As UInteger) As Boolean
    End Function

    ''' <summary>
    ''' Returns the dropdown window that hosts the month calendar, which has to grow together with
    ''' the calendar or the week column would be clipped.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll")> _
    Private Shared Function GetParent(hWnd As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' The field order Left, Top, Right, Bottom matches the Win32 RECT layout the calendar writes
    ''' into; DtpShowWeekNumbers derives width as Right − Left and height as Bottom − Top.
    ''' </summary>
    Private Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    ''' <summary>
    ''' Standard Win32 message and style values, used only by DtpShowWeekNumbers to switch on week
    ''' numbers in a picker's dropdown calendar.
    ''' </summary>
    Private Const DTM_GETMONTHCAL As Integer = &H1008
    Private Const MCS_WEEKNUMBERS As Integer = &H4
    Private Const GWL_STYLE As Integer = -16
    Private Const MCM_GETMINREQRECT As Integer = &H1009
    ''' <summary>
    ''' The two SetWindowPos flags are combined with Or so that a resize leaves both the window's
    ''' position and its Z-order unchanged.
    ''' </summary>
    Private Const SWP_NOMOVE As UInteger = &H2
    Private Const SWP_NOZORDER As UInteger = &H4

    ' === Global PlanNr ===
    Public Shared Plannr As String = ""

    ' === Dropdown data ===
    Private vagtkodeData As New Dictionary(Of String, String)
    ''' <summary>
    ''' Together with vagtkodeData above, maps a shift code's Id1 (as text) to its name and code
    ''' string; LoadVagtkoder clears and refills both, and a repeated Id1 overwrites the earlier
    ''' entry.
    ''' </summary>
    Private vagtkodeNavne As New Dictionary(Of String, String)
    ''' <summary>
    ''' Full list of employees currently on the plan, built once by LoadMedarbejdere;
    ''' FiltrerMedarbejdere derives the visible subsets from it and returns this same list for the
    ''' Alle and Enkeltvis modes.
    ''' </summary>
    Private medarbejderData As New List(Of MedarbejderInfo)
    Private gruppeData As New Dictionary(Of String, String)
    Private normData As New Dictionary(Of String, String)

    ' === Cachede funktions-numre ===
    Private _cachedNrFremKat2 As Integer = -1
    ''' <summary>
    ''' −1 means "not looked up yet". GetNrForFremKategori fills this field and the one above for
    ''' categories "3" and "2". A result of 0 (no row found) is cached as well, so each category is
    ''' queried at most once per form instance.
    ''' </summary>
    Private _cachedNrFremKat3 As Integer = -1

    ' ============================================================
    ' Load
    ' ============================================================
    Private Sub UdrulLukkePerioder_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The order matters. LoadVagtkoder runs before CreateFravaerControls, so its change event
        ' sees cmbFravaer as Nothing. cmbFravaer must exist before LoadFravaer fills it.
        ' LoadFravaer runs before the holiday panel exists, so ShowHideFerieOptions exits early.
        ' BuildModernUI comes after the loaders because SetupSearchableCombo snapshots the combo
        ' items. The first interval row is added last.
        LoadGemtePerioder()
        LoadVagtkoder()
        CreateFravaerControls()
        LoadFravaer()
        LoadMedarbejdere()
        CreateFerieOptionsPanel()
        BuildModernUI()
        TilfoejIntervalRaekke()
    End Sub

    ' ============================================================
    ' Dynamisk interval-management
    ' ============================================================

    Private Sub TilfoejIntervalRaekke()
        ' Each interval row is a Panel holding, in this order, the "Fra:" label, the from picker,
        ' the "Til:" label, the to picker and the remove button. GetPerioderString depends on the
        ' from picker being added before the to picker.
        Dim rowPanel As New Panel()
        rowPanel.Size = New Size(630, 30)
        rowPanel.Margin = New Padding(0, 0, 0, 2)

        Dim lblFra As New Label()
        lblFra.Text = "Fra:"
        lblFra.Location = New Point(0, 5)
        lblFra.AutoSize = True
        rowPanel.Controls.Add(lblFra)

        Dim dtpFra As New DateTimePicker()
        dtpFra.Location = New Point(30, 2)
        dtpFra.Size = New Size(180, 20)
        dtpFra.Format = DateTimePickerFormat.Short
        ' The month calendar window exists only while the dropdown is open, so week numbers are
        ' switched on in each DropDown event rather than once when the picker is created.
        AddHandler dtpFra.DropDown, AddressOf DtpShowWeekNumbers
        rowPanel.Controls.Add(dtpFra)

        Dim lblTil As New Label()
        lblTil.Text = "Til:"
        lblTil.Location = New Point(220, 5)
        lblTil.AutoSize = True
        rowPanel.Controls.Add(lblTil)

        Dim dtpTil As New DateTimePicker()
        dtpTil.Location = New Point(245, 2)
        dtpTil.Size = New Size(180, 20)
        dtpTil.Format = DateTimePickerFormat.Short
        ' Starting MinDate at the from value keeps the user from picking a to date before the from
        ' date from the first dropdown on.
        dtpTil.MinDate = dtpFra.Value
        AddHandler dtpTil.DropDown, AddressOf DtpShowWeekNumbers
        rowPanel.Controls.Add(dtpTil)

        ' The lambda captures this row's own two pickers. Moving the from date later also moves
        ' the to picker's lower bound, and drags the to date along when it would fall behind; for
        ' example, moving the from date past the to date makes the two equal.
        AddHandler dtpFra.ValueChanged, Sub(s, ev)
                                            dtpTil.MinDate = dtpFra.Value
                                            If dtpTil.Value < dtpFra.Value Then dtpTil.Value = dtpFra.Value
                                        End Sub

        ' The remove button is added directly to rowPanel, so FjernIntervalRaekke_Click can find
        ' the whole row through the button's Parent.
        Dim btnFjern As New PillButton()
        btnFjern.Text = "-"
        btnFjern.Size = New Size(32, 26)
        btnFjern.Location = New Point(435, 0)
        btnFjern.ActiveColor = Color.FromArgb(220, 80, 70)
        btnFjern.IsActive = True
        btnFjern.Font = New Font("Segoe UI", 10, FontStyle.Bold)
        AddHandler btnFjern.Click, AddressOf FjernIntervalRaekke_Click
        rowPanel.Controls.Add(btnFjern)

        pnlIntervaller.Controls.Add(rowPanel)

        ' New rows are appended at the end of pnlIntervaller.Controls, and the restacking places
        ' them below the existing rows.
        RepositionIntervalRows()
    End Sub

    Private Sub RepositionIntervalRows()
        ' Stacks rows in Controls order at a 32-pixel pitch (a 30-pixel row plus a 2-pixel gap),
        ' so the first three rows sit at y = 4, 36 and 68; it runs after every add or remove so
        ' that no gaps are left.
        Dim lastY As Integer = 4
        Dim rowH As Integer = 32
        For Each ctrl As Control In pnlIntervaller.Controls
            ctrl.Location = New Point(0, lastY)
            lastY += rowH
        Next
    End Sub

    ''' <summary>
    ''' Runs on a picker's DropDown. It gets the calendar handle, ORs in MCS_WEEKNUMBERS, asks for
    ''' the minimum size that now includes the week-number column, and resizes both the calendar and
    ''' its host window to that size.
    ''' </summary>
    Private Sub DtpShowWeekNumbers(sender As Object, e As EventArgs)
        ' Use Win32 SendMessage to query the month calendar's required size
        Dim hwndMonthCal As IntPtr = SendMessage(DirectCast(sender, DateTimePicker).Handle, DTM_GETMONTHCAL, IntPtr.Zero, IntPtr.Zero)
        ' DTM_GETMONTHCAL yields a zero handle when no dropdown calendar exists, and every later
        ' call needs that handle.
        If hwndMonthCal = IntPtr.Zero Then Return

        ' Enable week numbers on the month calendar
        Dim style As Integer = GetWindowLong(hwndMonthCal, GWL_STYLE)
        ' ORing into the current style keeps all existing style bits and only adds the week-number
        ' flag.
        SetWindowLong(hwndMonthCal, GWL_STYLE, style Or MCS_WEEKNUMBERS)

        ' Query the minimum required rectangle to get the new size
        Dim rc As New RECT()
        ' MCM_GETMINREQRECT is asked after the style change, so the width it reports already
        ' counts the extra week-number column.
        SendMessageRect(hwndMonthCal, MCM_GETMINREQRECT, IntPtr.Zero, rc)
        Dim w As Integer = rc.Right - rc.Left
        Dim h As Integer = rc.Bottom - rc.Top

        ' Resize the month calendar to fit its content
        SetWindowPos(hwndMonthCal, IntPtr.Zero, 0, 0, w, h, SWP_NOMOVE Or SWP_NOZORDER)

        ' Resize the parent dropdown window to fit the calendar
        Dim hwndParent As IntPtr = GetParent(hwndMonthCal)
        If hwndParent <> IntPtr.Zero Then
            ' The host window gets 4 extra pixels each way so its border does not cover the edge
            ' of the resized calendar; for a 230×160 calendar the host becomes 234×164.
            SetWindowPos(hwndParent, IntPtr.Zero, 0, 0, w + 4, h + 4, SWP_NOMOVE Or SWP_NOZORDER)
        End If
    End Sub


    Private Sub btnTilfoejInterval_Click(sender As Object, e As EventArgs) Handles btnTilfoejInterval.Click
        ' Handler for the hidden designer button; the "+ Tilføj" pill built in BuildModernUI calls
        ' it too.
        TilfoejIntervalRaekke()
    End Sub

    Private Sub FjernIntervalRaekke_Click(sender As Object, e As EventArgs)
        ' At least one row is always kept: with a single row left, the click does nothing.
        If pnlIntervaller.Controls.Count > 1 Then
            Dim rowToRemove As Control = DirectCast(sender, Control).Parent
            pnlIntervaller.Controls.Remove(rowToRemove)
            ' Removing a control only detaches it, so the row is disposed explicitly to release
            ' its pickers, labels and button.
            rowToRemove.Dispose()
            RepositionIntervalRows()
        End If
    End Sub

    Private Function GetPerioderString() As String
        Dim parts As New List(Of String)
        For Each ctrl As Control In pnlIntervaller.Controls
            ' OfType returns the pickers in the order they were added, so index 0 is the from date
            ' and index 1 the to date.
            Dim dtps() As DateTimePicker = DirectCast(ctrl, Panel).Controls.OfType(Of DateTimePicker)().ToArray()
            If dtps.Length >= 2 Then
                ' Only the date part is kept, e.g. a Monday-to-Friday row becomes
                ' "yyyyMMdd:yyyyMMdd" for those two days; the time part of the picker values is
                ' dropped.
                parts.Add(dtps(0).Value.ToString("yyyyMMdd") & ":" & dtps(1).Value.ToString("yyyyMMdd"))
            End If
        Next
        ' Rows are joined with ";" in panel order; with no rows the result is "", which
        ' ParsePerioder turns into an empty list.
        Return String.Join(";", parts)
    End Function

    ''' <summary>
    ''' Inverse of GetPerioderString. It turns "from:to;from:to" into date pairs in the order they
    ''' appear, and is used by validation, day expansion and SetPerioderFraString.
    ''' </summary>
    Private Function ParsePerioder(perioder As String) As List(Of Tuple(Of Date, Date))
        Dim result As New List(Of Tuple(Of Date, Date))
        ' Null, empty or blank input gives an empty list rather than an error.
        If String.IsNullOrWhiteSpace(perioder) Then Return result

        Dim periodeStrings() As String = perioder.Split(CChar(";"))
        For Each pStr As String In periodeStrings
            Dim parts() As String = pStr.Split(CChar(":"))
            ' Entries without exactly one ":" are skipped without any message; an extra ";" at the
            ' end only produces such an empty entry.
            If parts.Length = 2 Then
                Dim fraStr As String = parts(0).Trim()
                Dim tilStr As String = parts(1).Trim()
                ' Both halves must be exactly eight characters (yyyyMMdd), so a shortened or
                ' padded value drops the whole pair.
                If fraStr.Length = 8 AndAlso tilStr.Length = 8 Then
                    ' Year, month and day are cut out by position, so "yyyyMMdd" maps to
                    ' characters 0–3, 4–5 and 6–7.
                    Dim fraDate As New Date(CInt(fraStr.Substring(0, 4)), CInt(fraStr.Substring(4, 2)), CInt(fraStr.Substring(6, 2)))
                    Dim tilDate As New Date(CInt(tilStr.Substring(0, 4)), CInt(tilStr.Substring(4, 2)), CInt(tilStr.Substring(6, 2)))
                    result.Add(Tuple.Create(fraDate, tilDate))
                End If
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Rebuilds pnlIntervaller from a stored period string, so that btnHent can show a saved period
    ''' as editable rows with the same layout and handlers as TilfoejIntervalRaekke.
    ''' </summary>
    Private Sub SetPerioderFraString(perioder As String)
        pnlIntervaller.Controls.Clear()

        Dim parsed As List(Of Tuple(Of Date, Date)) = ParsePerioder(perioder)
        ' A string with no valid pairs still leaves one blank row, which keeps the "at least one
        ' row" rule that FjernIntervalRaekke_Click relies on.
        If parsed.Count = 0 Then
            TilfoejIntervalRaekke()
            Return
        End If

        For Each periode As Tuple(Of Date, Date) In parsed
            Dim rowPanel As New Panel()
            rowPanel.Size = New Size(630, 30)
            rowPanel.Margin = New Padding(0, 0, 0, 2)

            Dim lblFra As New Label()
            lblFra.Text = "Fra:"
            lblFra.Location = New Point(0, 5)
            lblFra.AutoSize = True
            rowPanel.Controls.Add(lblFra)

            Dim dtpFra As New DateTimePicker()
            dtpFra.Location = New Point(30, 2)
            dtpFra.Size = New Size(180, 20)
            dtpFra.Format = DateTimePickerFormat.Short
            ' The from value is assigned before the ValueChanged handler below is attached, so
            ' loading a stored date does not trigger the MinDate cascade.
            dtpFra.Value = periode.Item1
            AddHandler dtpFra.DropDown, AddressOf DtpShowWeekNumbers
            rowPanel.Controls.Add(dtpFra)

            Dim lblTil As New Label()
            lblTil.Text = "Til:"
            lblTil.Location = New Point(220, 5)
            lblTil.AutoSize = True
            rowPanel.Controls.Add(lblTil)

            Dim dtpTil As New DateTimePicker()
            dtpTil.Location = New Point(245, 2)
            dtpTil.Size = New Size(180, 20)
            dtpTil.Format = DateTimePickerFormat.Short
            ' MinDate is set to the stored from date before the to value is assigned, so the to
            ' value is checked against this row's own lower bound.
            dtpTil.MinDate = periode.Item1
            dtpTil.Value = periode.Item2
            AddHandler dtpTil.DropDown, AddressOf DtpShowWeekNumbers
            rowPanel.Controls.Add(dtpTil)

            AddHandler dtpFra.ValueChanged, Sub(s, ev)
                                                dtpTil.MinDate = dtpFra.Value
                                                If dtpTil.Value < dtpFra.Value Then dtpTil.Value = dtpFra.Value
                                            End Sub

            Dim btnFjern As New PillButton()
            btnFjern.Text = "-"
            btnFjern.Size = New Size(32, 26)
            btnFjern.Location = New Point(435, 0)
            btnFjern.ActiveColor = Color.FromArgb(220, 80, 70)
            btnFjern.IsActive = True
            btnFjern.Font = New Font("Segoe UI", 10, FontStyle.Bold)
            AddHandler btnFjern.Click, AddressOf FjernIntervalRaekke_Click
            rowPanel.Controls.Add(btnFjern)

            pnlIntervaller.Controls.Add(rowPanel)
        Next

        ' All rebuilt rows are positioned in one pass at the end instead of after each add.
        RepositionIntervalRows()
    End Sub

    ' ============================================================
    ' Gemte perioder
    ' ============================================================

    Private Sub LoadGemtePerioder()
        ' Index 0 is a placeholder text; btnHent, btnSlet and GemPeriode treat SelectedIndex 0 as
        ' "no saved period selected".
        cmbGemtePerioder.Items.Clear()
        cmbGemtePerioder.Items.Add("(Vælg gemt periode)")

        Try
            ' Only rows saved for reuse (GemTilGenbrug = 1) for this local key and plan are
            ' listed, sorted by name.
            Dim sql As String = "SELECT Id1, Navn, Perioder, VagtKode FROM Skole_Lukkeperioder " &
                                "WHERE Lnogle = @Lnogle AND Aplan = @Aplan AND GemTilGenbrug = 1 " &
                                "ORDER BY Navn"
            Dim param(1) As SqlClient.SqlParameter
            param(0) = New SqlClient.SqlParameter With {.ParameterName = "@Lnogle", .Value = ParameterGrouddata.Lokalnogle}
            param(1) = New SqlClient.SqlParameter With {.ParameterName = "@Aplan", .Value = CInt(Plannr)}
            ' The second argument names the DataTable that is read back below as
            ' ds.Tables("Lukkeperioder").
            Dim ds = connect_db.SQL_conV2(sql, "Lukkeperioder", "LoadGemte", param, False, True, "", "")

            If ds IsNot Nothing AndAlso ds.Tables("Lukkeperioder") IsNot Nothing Then
                For Each row As DataRow In ds.Tables("Lukkeperioder").Rows
                    Dim item As New ComboBoxItem()
                    ' Each saved period becomes a ComboBoxItem that carries its row id, the period
                    ' string and the shift-code id as text, so Hent and Slet need no further
                    ' query.
                    item.Id1 = CInt(row("Id1"))
                    item.Text = row("Navn").ToString()
                    item.Perioder = row("Perioder").ToString()
                    item.VagtKode = row("VagtKode").ToString()
                    cmbGemtePerioder.Items.Add(item)
                Next
            End If
        Catch ex As Exception
            ' On failure only the console is told; the combo still ends up with just the
            ' placeholder selected.
            Console.WriteLine("LoadGemtePerioder fejl: " & ex.Message)
        End Try
        cmbGemtePerioder.SelectedIndex = 0
    End Sub

    Private Sub btnHent_Click(sender As Object, e As EventArgs) Handles btnHent.Click
        ' Nothing happens while the placeholder is selected.
        If cmbGemtePerioder.SelectedIndex <= 0 Then Return
        Dim item As ComboBoxItem = DirectCast(cmbGemtePerioder.SelectedItem, ComboBoxItem)
        txtNavn.Text = item.Text
        SetPerioderFraString(item.Perioder)
        ' The loaded item stays selected in cmbGemtePerioder and reuse is switched on, so the next
        ' rollout goes to GemPeriode's update branch for this record instead of inserting a new
        ' one.
        chkGemTilGenbrug.Checked = True

        ' The stored VagtKode text is compared with each item's Id1 as text. An absence rollout
        ' stores "0", which matches no item, so in that case the shift-code selection is left
        ' unchanged.
        For i As Integer = 0 To cmbVagtkode.Items.Count - 1
            If TypeOf cmbVagtkode.Items(i) Is VagtkodeItem Then
                If DirectCast(cmbVagtkode.Items(i), VagtkodeItem).Id1.ToString() = item.VagtKode Then
                    cmbVagtkode.SelectedIndex = i
                    Exit For
                End If
            End If
        Next
    End Sub

    Private Sub btnSlet_Click(sender As Object, e As EventArgs) Handles btnSlet.Click
        If cmbGemtePerioder.SelectedIndex <= 0 Then Return
        Dim item As ComboBoxItem = DirectCast(cmbGemtePerioder.SelectedItem, ComboBoxItem)
        ' The delete runs only after an explicit Yes.
        If MessageBox.Show("Slet gemt periode '" & item.Text & "'?", "Bekræft sletning", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return
        Try
            Dim sql As String = "DELETE FROM Skole_Lukkeperioder WHERE Id1 = @Id1"
            Dim param As SqlClient.SqlParameter() = {New SqlClient.SqlParameter With {.ParameterName = "@Id1", .Value = item.Id1}}
            connect_db.SQL_commandV2(sql, "SletPeriode", param, True, "")
            ' Reloading also resets the selection to the placeholder, so the deleted item cannot
            ' be picked again.
            LoadGemtePerioder()
        Catch ex As Exception
            MessageBox.Show("Fejl ved sletning: " & ex.Message)
        End Try
    End Sub

    ' ============================================================
    ' Vagtkoder
    ' ============================================================

    Private Sub LoadVagtkoder()
        ' The placeholder at index 0 is why callers test SelectedIndex <= 0 for "no shift code
        ' chosen".
        cmbVagtkode.Items.Clear()
        cmbVagtkode.Items.Add("(Vælg vagtkode)")
        vagtkodeData.Clear()
        vagtkodeNavne.Clear()

        Try
            ' Today as a yyyyMMdd string is compared with DateTo; codes whose DateTo is null,
            ' empty, today or later are listed, so a code ending today is still offered.
            Dim today As String = Date.Now.ToString("yyyyMMdd")
            Dim sql As String = "SELECT Id1, KoderNavn, Koder FROM Ugeplan_Koder WHERE Lnogle = @Lnogle AND Aplan = @Aplan AND (DateTo IS NULL OR DateTo = '' OR DateTo >= @Today) ORDER BY KoderNavn"
            Dim param(2) As SqlClient.SqlParameter
            param(0) = New SqlClient.SqlParameter With {.ParameterName = "@Lnogle", .Value = ParameterGrouddata.Lokalnogle}
            param(1) = New SqlClient.SqlParameter With {.ParameterName = "@Aplan", .Value = CInt(Plannr)}
            param(2) = New SqlClient.SqlParameter With {.ParameterName = "@Today", .Value = today}
            Dim ds = connect_db.SQL_conV2(sql, "Koder", "LoadVagtkoder", param, False, True, "", "")

            If ds IsNot Nothing AndAlso ds.Tables("Koder") IsNot Nothing Then
                For Each row As DataRow In ds.Tables("Koder").Rows
                    Dim id As Integer = CInt(row("Id1"))
                    Dim navn As String = row("KoderNavn").ToString()
                    Dim koder As String = row("Koder").ToString()

                    ' The dictionaries keep the last row for a repeated Id1, while the combo gets
                    ' one item per row.
                    vagtkodeData(id.ToString()) = koder
                    vagtkodeNavne(id.ToString()) = navn

                    Dim item As New VagtkodeItem()
                    item.Id1 = id
                    item.KoderNavn = navn
                    item.Koder = koder
                    cmbVagtkode.Items.Add(item)
                Next
            End If
        Catch ex As Exception
            Console.WriteLine("LoadVagtkoder fejl: " & ex.Message)
        End Try
        ' Setting index 0 raises cmbVagtkode_SelectedIndexChanged while cmbFravaer is still
        ' Nothing, which is why that handler checks for Nothing.
        cmbVagtkode.SelectedIndex = 0
    End Sub

    ' ============================================================
    ' Fravær controls under vagtkode-dropdown
    ' ============================================================
    Private lblFravaer As Label
    ''' <summary>
    ''' Created in code by CreateFravaerControls rather than in the designer; it stays Nothing until
    ''' then, so several methods guard against that.
    ''' </summary>
    Private cmbFravaer As ComboBox

    ''' <summary>
    ''' Adds the absence label and combo to grpVagtkode. BuildModernUI later moves the combo onto
    ''' the shift-code combo's position and hides the label, so only one of the two combos shows at
    ''' a time.
    ''' </summary>
    Private Sub CreateFravaerControls()
        ' Placér "Fravær" label og combobox i grpVagtkode ved siden af vagtkode-comboboxen

        lblFravaer = New Label()
        lblFravaer.Text = "Fravær:"
        lblFravaer.AutoSize = True
        lblFravaer.Location = New Point(700, 38)
        grpVagtkode.Controls.Add(lblFravaer)

        cmbFravaer = New ComboBox()
        cmbFravaer.DropDownStyle = ComboBoxStyle.DropDownList
        cmbFravaer.Location = New Point(770, 34)
        cmbFravaer.Size = New Size(350, 28)
        ' The handler is attached here because the combo does not exist in the designer, so a
        ' Handles clause is not possible.
        AddHandler cmbFravaer.SelectedIndexChanged, AddressOf cmbFravaer_SelectedIndexChanged
        grpVagtkode.Controls.Add(cmbFravaer)
    End Sub

    Private Sub LoadFravaer()
        cmbFravaer.Items.Clear()
        cmbFravaer.Items.Add("(Vælg fravær)")

        Try
            ' The absence list comes from the ParameterTitler.ConvertRule array in memory, not
            ' from a query.
            For i = 0 To ParameterTitler.ConvertRule.Length - 1
                Dim s As ParameterTitler.ShiftTypes = ParameterTitler.ConvertRule(i)
                ' Entries without a SALARYSORT are ignored.
                If s.SALARYSORT IsNot Nothing Then
                    ' An entry is listed when its UNAVAILITYDEGREE is anything other than "0", or
                    ' when its SALARYSORT is exactly "140" regardless of degree.
                    If s.UNAVAILITYDEGREE <> "0" OrElse s.SALARYSORT = "140" Then
                        Dim item As New FravaerItem()
                        item.SalarySortCode = s.SALARYSORT
                        item.Label = s.SHIFTTYPELABEL
                        cmbFravaer.Items.Add(item)
                    End If
                End If
            Next
        Catch ex As Exception
            Console.WriteLine("LoadFravaer fejl: " & ex.Message)
        End Try
        ' This raises cmbFravaer_SelectedIndexChanged, whose call to ShowHideFerieOptions returns
        ' at once because pnlFerieOptions is not created until later in the load chain.
        cmbFravaer.SelectedIndex = 0
    End Sub

    Private Sub cmbVagtkode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbVagtkode.SelectedIndexChanged
        ' Kun én kan være valgt
        If cmbFravaer IsNot Nothing AndAlso cmbVagtkode.SelectedIndex > 0 AndAlso cmbFravaer.SelectedIndex > 0 Then
            cmbFravaer.SelectedIndex = 0
        End If
    End Sub

    Private Sub cmbFravaer_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' The same rule in the other direction, after which the holiday option panel is shown or
        ' hidden to match.
        If cmbVagtkode.SelectedIndex > 0 AndAlso cmbFravaer.SelectedIndex > 0 Then
            cmbVagtkode.SelectedIndex = 0
        End If
        ShowHideFerieOptions()
    End Sub

    ' ============================================================
    ' Medarbejdere
    ' ============================================================

    Private Sub LoadMedarbejdere()
        clbMedarbejdere.Items.Clear()
        medarbejderData.Clear()

        Try
            ' The SQL LIKE only narrows the rows down; the exact check against dates and flags is
            ' IsAnsatPaaPlan on the user's PlanAnsat text.
            Dim sql As String = "SELECT Id1, id, Plan_Ansat FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID WHERE Lnogle = @Lnogle AND Aktive = 1 AND Plan_Ansat LIKE @PlanFilter ORDER BY id"
            Dim param(1) As SqlClient.SqlParameter
            param(0) = New SqlClient.SqlParameter With {.ParameterName = "@Lnogle", .Value = ParameterGrouddata.Lokalnogle}
            ' For plan 5 the pattern is "%,5|%"; the leading comma means a ",15|" segment does not
            ' match.
            param(1) = New SqlClient.SqlParameter With {.ParameterName = "@PlanFilter", .Value = "%," & Plannr & "|%"}
            Dim ds = connect_db.SQL_conV2(sql, "Medarbejdere", "LoadMedarbejdere", param, False, True, "", "")

            If ds IsNot Nothing AndAlso ds.Tables("Medarbejdere") IsNot Nothing Then
                For Each row As DataRow In ds.Tables("Medarbejdere").Rows
                    Dim emp As Integer = CInt(row("Id1"))
                    ' Declared As Object, so the Navn, Tjnr and PlanAnsat reads below are
                    ' late-bound on whatever GetSingelUserFromId1 stores.
                    Dim brugerObj As Object = New SingleUser()
                    All_Users.GetSingelUserFromId1(brugerObj, CStr(emp))

                    Dim info As New MedarbejderInfo()
                    info.Id1 = emp
                    info.Navn = brugerObj.Navn
                    ' A Nothing staff number becomes "", which MedarbejderInfo.ToString shows as
                    ' "(ingen)".
                    info.Tjnr = If(brugerObj.Tjnr IsNot Nothing, brugerObj.Tjnr.ToString(), "")
                    info.PlanAnsat = If(brugerObj.PlanAnsat IsNot Nothing, brugerObj.PlanAnsat.ToString(), "")

                    ' Employees whose segment for this plan is not current today are dropped here
                    ' and never appear in any filter.
                    If IsAnsatPaaPlan(info.PlanAnsat) Then
                        info.Ansaettelsesgrad = GetAnsaettelsesgrad(info.PlanAnsat)
                        medarbejderData.Add(info)
                    End If
                Next
            End If
        Catch ex As Exception
            Console.WriteLine("LoadMedarbejdere fejl: " & ex.Message)
        End Try

        ' Redraws the checklist using the filter mode currently selected.
        FiltrerMedarbejdere()
    End Sub

    ''' <summary>
    ''' PlanAnsat is a comma list of "plan|from|to|flag|…" segments. True when a segment for Plannr
    ''' covers today and its fourth field is not "1".
    ''' </summary>
    Private Function IsAnsatPaaPlan(planAnsat As String) As Boolean
        If String.IsNullOrWhiteSpace(planAnsat) Then Return False
        ' Leading and trailing commas are trimmed first, so ",5|a|b," splits into the single
        ' segment "5|a|b".
        Dim parts() As String = planAnsat.Trim(",").Split(CChar(","))
        For Each p As String In parts
            Dim seg() As String = p.Split(CChar("|"))
            ' A segment needs at least plan, from and to fields.
            If seg.Length > 2 AndAlso seg(0).Trim() = Plannr Then
                Dim aktuelleDato As Integer = CInt(Date.Now.ToString("yyyyMMdd"))
                Dim fraDato As Integer = 0, tilDato As Integer = 99999999
                ' Integer.TryParse writes 0 into its output when parsing fails, so a blank or
                ' non-numeric to-date ends up as 0 rather than 99999999, and the today check then
                ' fails.
                Integer.TryParse(seg(1), fraDato)
                Integer.TryParse(seg(2), tilDato)
                If aktuelleDato >= fraDato AndAlso aktuelleDato <= tilDato Then
                    ' A segment with no fourth field counts as active; one whose fourth field is
                    ' "1" is skipped, and later segments are still checked.
                    If seg.Length <= 3 OrElse seg(3).Trim() <> "1" Then Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Reads the sixth field of the current segment for Plannr as a fraction of full time. It falls
    ''' back to 1 when the text is missing, not current, unparseable, zero or negative.
    ''' </summary>
    Private Function GetAnsaettelsesgrad(planAnsat As String) As Decimal
        If String.IsNullOrWhiteSpace(planAnsat) Then Return 1D
        Dim parts() As String = planAnsat.Trim(",").Split(CChar(","))
        Dim aktuelleDato As Integer = CInt(Date.Now.ToString("yyyyMMdd"))
        For Each p As String In parts
            Dim seg() As String = p.Split(CChar("|"))
            ' At least six fields are needed, because the degree sits at index 5.
            If seg.Length > 5 AndAlso seg(0).Trim() = Plannr Then
                Dim fraDato As Integer = 0, tilDato As Integer = 99999999
                Integer.TryParse(seg(1), fraDato)
                Integer.TryParse(seg(2), tilDato)
                If aktuelleDato >= fraDato AndAlso aktuelleDato <= tilDato Then
                    Try
                        ' "." is replaced by ",", so a stored "0.8" parses as 0.8 under a culture
                        ' whose decimal separator is a comma.
                        Dim g As Decimal = CDec(seg(5).Replace(".", ","))
                        ' Zero or negative values count as full time, so BuildKode never computes
                        ' a zero-length shift from them.
                        If g <= 0D Then g = 1D
                        Return g
                    Catch
                        Return 1D
                    End Try
                End If
            End If
        Next
        Return 1D
    End Function

    ''' <summary>
    ''' Returns the eighth field of the first segment for Plannr, with no date check, for comparison
    ''' with a norm period's Id1; "" when there is no such segment.
    ''' </summary>
    Private Function GetNormId1(planAnsat As String) As String
        If String.IsNullOrWhiteSpace(planAnsat) Then Return ""
        Dim parts() As String = planAnsat.Trim(",").Split(CChar(","))
        For Each p As String In parts
            Dim seg() As String = p.Split(CChar("|"))
            If seg.Length > 7 AndAlso seg(0).Trim() = Plannr Then Return seg(7)
        Next
        Return ""
    End Function

    Private Sub FiltrerMedarbejdere()
        clbMedarbejdere.Items.Clear()
        Dim filtered As List(Of MedarbejderInfo)

        ' Alle and Enkeltvis show the same full list; they differ only in whether the entries
        ' start checked.
        If radAlle.Checked OrElse radEnkeltvis.Checked Then
            filtered = medarbejderData
        ElseIf radGruppe.Checked Then
            filtered = FiltrerMedarbejdereViaGruppe()
        ElseIf radNormPeriode.Checked Then
            filtered = FiltrerMedarbejdereViaNorm()
        Else
            filtered = medarbejderData
        End If

        For Each emp As MedarbejderInfo In filtered
            Dim idx As Integer = clbMedarbejdere.Items.Add(emp)
            ' In every mode except Enkeltvis each listed employee starts checked, so rollout by
            ' default targets the whole filtered set.
            If Not radEnkeltvis.Checked Then clbMedarbejdere.SetItemChecked(idx, True)
        Next
    End Sub

    ''' <summary>
    ''' Keeps the employees whose Id1 appears in the member list that Grupper.findInGroup returns
    ''' for the chosen group over the span from the first to the last rollout day.
    ''' </summary>
    Private Function FiltrerMedarbejdereViaGruppe() As List(Of MedarbejderInfo)
        Dim result As New List(Of MedarbejderInfo)
        ' With no group item selected, everyone is returned rather than no one.
        If cmbGruppeNorm.SelectedIndex < 0 OrElse Not TypeOf cmbGruppeNorm.SelectedItem Is GruppeNormItem Then Return medarbejderData

        Dim gruppeNavn As String = DirectCast(cmbGruppeNorm.SelectedItem, GruppeNormItem).Ekstra

        ' Hent perioden der skal kontrolleres
        Dim alleDage As List(Of Date) = GetAllePeriodeDatoer()

        ' The days are reduced to their lowest and highest yyyyMMdd values, which become the range
        ' for the group lookup.
        Dim firstDate As Integer = 99999999
        Dim lastDate As Integer = 0
        For Each d As Date In alleDage
            Dim dInt As Integer = CInt(d.ToString("yyyyMMdd"))
            If dInt < firstDate Then firstDate = dInt
            If dInt > lastDate Then lastDate = dInt
        Next

        ' When there are no days, firstDate stays 99999999, which exceeds lastDate 0, so the group
        ' filter is skipped and everyone is returned.
        If firstDate > lastDate Then Return medarbejderData

        ' Brug Grupper.findInGroup
        Dim g As New Grupper
        Dim MembersFound = g.findInGroup(gruppeNavn, firstDate, lastDate)
        ' A blank answer means no members, so the list ends up empty.
        If String.IsNullOrWhiteSpace(MembersFound) Then Return result

        ' MembersFound format: "[id1],[id2],..." eller "[]" eller tomt
        Dim Members = MembersFound.Replace("[", "").Replace("]", "").Split(CChar(","))
        ' Brackets are stripped and each part is compared with Id1 as text, e.g. "[12],[40]" keeps
        ' employees 12 and 40; Exit For prevents adding the same employee twice.
        For Each emp As MedarbejderInfo In medarbejderData
            For Each med In Members
                If med.Trim = emp.Id1.ToString Then
                    result.Add(emp)
                    Exit For
                End If
            Next
        Next
        Return result
    End Function

    ''' <summary>
    ''' Keeps the employees whose PlanAnsat field for this plan (via GetNormId1) equals the Id1 of
    ''' the chosen norm period.
    ''' </summary>
    Private Function FiltrerMedarbejdereViaNorm() As List(Of MedarbejderInfo)
        Dim result As New List(Of MedarbejderInfo)
        If cmbGruppeNorm.SelectedIndex < 0 OrElse Not TypeOf cmbGruppeNorm.SelectedItem Is GruppeNormItem Then Return medarbejderData

        Dim valgtNormId1 As Integer = DirectCast(cmbGruppeNorm.SelectedItem, GruppeNormItem).Id1
        Dim valgtNormId As String = valgtNormId1.ToString()
        For Each emp As MedarbejderInfo In medarbejderData
            If GetNormId1(emp.PlanAnsat) = valgtNormId Then result.Add(emp)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Group items carry the Medlemmer column in Ekstra, which FiltrerMedarbejdereViaGruppe hands
    ''' to findInGroup; a DBNull value becomes "".
    ''' </summary>
    Private Sub LoadGrupper()
        ' Clearing also resets SelectedIndex to −1, so the later reselect of index 0 is seen as a
        ' change.
        cmbGruppeNorm.Items.Clear()
        Try
            Dim sql As String = "SELECT Id1, Gruppenavn, Medlemmer FROM Grupper WHERE Lnogle = @Lnogle"
            Dim param(0) As SqlClient.SqlParameter
            param(0) = New SqlClient.SqlParameter With {.ParameterName = "@Lnogle", .Value = ParameterGrouddata.Lokalnogle}
            Dim ds = connect_db.SQL_conV2(sql, "Grupper", "LoadGrupper", param, False, True, "", "")

            If ds IsNot Nothing AndAlso ds.Tables("Grupper") IsNot Nothing Then
                For Each row As DataRow In ds.Tables("Grupper").Rows
                    Dim item As New GruppeNormItem()
                    item.Id1 = CInt(row("Id1"))
                    item.Text = row("Gruppenavn").ToString()
                    item.Ekstra = If(row("Medlemmer") IsNot DBNull.Value, row("Medlemmer").ToString(), "")
                    cmbGruppeNorm.Items.Add(item)
                Next
            End If
        Catch ex As Exception
            Console.WriteLine("LoadGrupper fejl: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shares cmbGruppeNorm with the group list, using the same item class; here only Id1 and Text
    ''' are filled.
    ''' </summary>
    Private Sub LoadNormPerioder()
        cmbGruppeNorm.Items.Clear()
        Try
            Dim sql As String = "SELECT Id1, NormNavn FROM Plan_Norm_Admin WHERE Lnogle = @Lnogle AND Aplan = @Aplan"
            Dim param(1) As SqlClient.SqlParameter
            param(0) = New SqlClient.SqlParameter With {.ParameterName = "@Lnogle", .Value = ParameterGrouddata.Lokalnogle}
            param(1) = New SqlClient.SqlParameter With {.ParameterName = "@Aplan", .Value = CInt(Plannr)}
            Dim ds = connect_db.SQL_conV2(sql, "NormAdmin", "LoadNormPerioder", param, False, True, "", "")

            If ds IsNot Nothing AndAlso ds.Tables("NormAdmin") IsNot Nothing Then
                For Each row As DataRow In ds.Tables("NormAdmin").Rows
                    Dim item As New GruppeNormItem()
                    item.Id1 = CInt(row("Id1"))
                    item.Text = row("NormNavn").ToString()
                    cmbGruppeNorm.Items.Add(item)
                Next
            End If
        Catch ex As Exception
            Console.WriteLine("LoadNormPerioder fejl: " & ex.Message)
        End Try
    End Sub

    Private Sub radAlle_CheckedChanged(sender As Object, e As EventArgs) Handles radAlle.CheckedChanged
        ' CheckedChanged fires for the radio being turned off as well, so each handler acts only
        ' for the radio being turned on.
        If radAlle.Checked Then
            cmbGruppeNorm.Enabled = False
            FiltrerMedarbejdere()
        End If
    End Sub

    Private Sub radGruppe_CheckedChanged(sender As Object, e As EventArgs) Handles radGruppe.CheckedChanged
        If radGruppe.Checked Then
            cmbGruppeNorm.Enabled = True
            LoadGrupper()
            ' Selecting index 0 raises cmbGruppeNorm_SelectedIndexChanged, which runs the filter.
            ' When the query returns no groups this never happens, and the checklist keeps its
            ' previous contents.
            If cmbGruppeNorm.Items.Count > 0 Then cmbGruppeNorm.SelectedIndex = 0
        End If
    End Sub

    Private Sub radNormPeriode_CheckedChanged(sender As Object, e As EventArgs) Handles radNormPeriode.CheckedChanged
        If radNormPeriode.Checked Then
            cmbGruppeNorm.Enabled = True
            LoadNormPerioder()
            If cmbGruppeNorm.Items.Count > 0 Then cmbGruppeNorm.SelectedIndex = 0
        End If
    End Sub

    Private Sub radEnkeltvis_CheckedChanged(sender As Object, e As EventArgs) Handles radEnkeltvis.CheckedChanged
        If radEnkeltvis.Checked Then
            cmbGruppeNorm.Enabled = False
            FiltrerMedarbejdere()
        End If
    End Sub

    Private Sub cmbGruppeNorm_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbGruppeNorm.SelectedIndexChanged
        ' Changing the combo refilters only in the two modes that use it; in Alle or Enkeltvis it
        ' has no effect.
        If radGruppe.Checked OrElse radNormPeriode.Checked Then FiltrerMedarbejdere()
    End Sub

    ' ============================================================
    ' Preview
    ' ============================================================

    Private Sub btnPreview_Click(sender As Object, e As EventArgs) Handles btnPreview.Click
        ' Fills the preview grid without writing anything: one frozen name column, one column per
        ' rollout day, gold separator columns at date gaps, and one coloured cell per employee and
        ' day.
        Dim feriePlanToggle As Boolean = ErFerieMode()
        Dim fravaerModeToggle As Boolean = (pillFravaerMode IsNot Nothing AndAlso pillFravaerMode.IsActive)

        ' Holiday-pattern mode needs neither a shift code nor an absence, so the code-choice check
        ' is skipped there.
        If Not feriePlanToggle Then
            If fravaerModeToggle Then
                If cmbFravaer Is Nothing OrElse Not (TypeOf cmbFravaer.SelectedItem Is FravaerItem) Then
                    MessageBox.Show("Vælg en fraværskode.", "Manglende fravær", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return
                End If
            Else
                If cmbVagtkode.SelectedIndex <= 0 Then
                    MessageBox.Show("Vælg en vagtkode.", "Manglende vagtkode", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return
                End If
            End If
        End If

        ' Validation runs before the employee and day checks, so a period error is reported first.
        Dim validering As String = ValiderPerioder()
        If validering <> "" Then
            MessageBox.Show(validering, "Datofejl", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim selectedEmps As List(Of MedarbejderInfo) = GetSelectedMedarbejdere()
        If selectedEmps.Count = 0 Then
            MessageBox.Show("Vælg mindst én medarbejder.", "Ingen medarbejdere", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' An empty list here means the rows held no parseable pairs, since ValiderPerioder has
        ' already rejected from-after-to rows.
        Dim alleDage As List(Of Date) = GetAllePeriodeDatoer()
        If alleDage.Count = 0 Then
            MessageBox.Show("Ingen gyldige datoer i perioderne.", "Ingen datoer", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' Columns and rows are rebuilt from scratch on every preview, so a change in days or zoom
        ' is always applied in full.
        dgvPreview.Columns.Clear()
        dgvPreview.Rows.Clear()

        Dim colMed As New DataGridViewTextBoxColumn()
        colMed.Name = "Medarbejder"
        colMed.HeaderText = "Medarbejder"
        colMed.Width = 150
        ' Freezing keeps the employee names visible while scrolling sideways across many days.
        colMed.Frozen = True
        colMed.SortMode = DataGridViewColumnSortMode.NotSortable
        dgvPreview.Columns.Add(colMed)

        Dim lastDate As Date = Date.MinValue
        For Each dag As Date In alleDage
            ' A gold separator goes in when consecutive days are more than one day apart; a row
            ' ending on a Wednesday followed by one starting on the Friday gives one separator
            ' before the Friday column.
            If lastDate <> Date.MinValue AndAlso (dag - lastDate).Days > 1 Then
                Dim colSep As New DataGridViewTextBoxColumn()
                ' The "sep_" prefix makes the name unique per gap and is what
                ' DgvPreview_CellFormatting matches on.
                colSep.Name = "sep_" & dag.ToString("yyyyMMdd")
                colSep.HeaderText = ""
                colSep.MinimumWidth = 3
                colSep.Width = 3
                colSep.Resizable = DataGridViewTriState.False
                colSep.SortMode = DataGridViewColumnSortMode.NotSortable
                colSep.DefaultCellStyle.BackColor = Color.Gold
                colSep.HeaderCell.Style.BackColor = Color.Gold
                colSep.ReadOnly = True
                dgvPreview.Columns.Add(colSep)
            End If

            Dim col As New DataGridViewTextBoxColumn()
            ' Day columns are named "d" plus yyyyMMdd; the cell-filling loops rebuild this exact
            ' name to find their column.
            col.Name = "d" & dag.ToString("yyyyMMdd")
            col.HeaderText = dag.ToString("ddd d/M")
            ' Width is the zoom value times 15 pixels, e.g. 8 gives 120, with 70 when the zoom
            ' slider does not exist yet.
            col.Width = If(pillZoom IsNot Nothing, pillZoom.Value * 15, 70)
            col.Tag = dag
            col.SortMode = DataGridViewColumnSortMode.NotSortable
            dgvPreview.Columns.Add(col)
            lastDate = dag
        Next

        ' ---- FERIE-MØNSTER MODE ----
        If feriePlanToggle Then
            ' The holiday-pattern branch returns here after filling the grid and storing
            ' feriePreviewData for UdrulFeriePlan.
            Me.Cursor = Cursors.WaitCursor
            lblStatus.Text = "Beregner ferie-mønster..."
            ' DoEvents lets the wait cursor and status text paint before the long computation.
            Application.DoEvents()
            Try
                GenererFeriePreview(selectedEmps, alleDage)
                lblStatus.Text = selectedEmps.Count & " medarbejdere, " & alleDage.Count & " dage (ferie-mønster)"
            Finally
                Me.Cursor = Cursors.Default
            End Try
            Return
        End If

        ' ---- NORMAL PREVIEW ----
        Dim newKoder As String = ""
        ' The normal path needs the raw code string (newKoder), its display name, and for absences
        ' the salary code used to merge with existing codes.
        Dim newKodeText As String = ""
        Dim isFravaer As Boolean = False
        Dim fravaerSalaryCode As String = ""

        If fravaerModeToggle AndAlso cmbFravaer IsNot Nothing AndAlso TypeOf cmbFravaer.SelectedItem Is FravaerItem Then
            Dim fitem As FravaerItem = DirectCast(cmbFravaer.SelectedItem, FravaerItem)
            ' An absence becomes the code "||" plus its salary code, i.e. empty start and end
            ' times followed by the code field.
            newKoder = "||" & fitem.SalarySortCode
            fravaerSalaryCode = fitem.SalarySortCode
            newKodeText = fitem.Label
            isFravaer = True
        Else
            ' The check above ensured SelectedIndex > 0 in shift-code mode, so the selected item
            ' is expected to be a VagtkodeItem.
            Dim valgtKode As VagtkodeItem = DirectCast(cmbVagtkode.SelectedItem, VagtkodeItem)
            newKoder = valgtKode.Koder
            newKodeText = valgtKode.KoderNavn
        End If

        ' Hent eksisterende koder for alle medarbejdere og alle datoer
        Dim eksisterendeKoder As Dictionary(Of String, String) = HentEksisterendeKoder(selectedEmps, alleDage)

        ' Days in approved weeks are shown but protected; rollout skips the same days.
        Dim godkendteUger As HashSet(Of Integer) = HentGodkendteUger(alleDage)
        Dim godkendteUgerSprunget As Integer = 0

        For Each emp As MedarbejderInfo In selectedEmps
            Dim rowIdx As Integer = dgvPreview.Rows.Add()
            dgvPreview.Rows(rowIdx).Cells("Medarbejder").Value = emp.Navn

            For Each dag As Date In alleDage
                Dim datoInt As Integer = CInt(dag.ToString("yyyyMMdd"))
                Dim colName As String = "d" & dag.ToString("yyyyMMdd")
                Dim isWeekend As Boolean = (dag.DayOfWeek = DayOfWeek.Saturday OrElse dag.DayOfWeek = DayOfWeek.Sunday)

                ' The key has the same "id1_yyyyMMdd" form that HentEksisterendeKoder produces,
                ' e.g. "12_" followed by the date.
                Dim cellKey As String = emp.Id1 & "_" & datoInt
                Dim hasExisting As Boolean = eksisterendeKoder.ContainsKey(cellKey) AndAlso eksisterendeKoder(cellKey) <> ""

                ' Beregn den nye kode der ville blive placeret
                Dim projectedKode As String
                ' Absences take priority over the weekend rule, so weekend days get the absence
                ' code too, while only shift codes are replaced on weekends.
                If isFravaer Then
                    If chkOverskriv.Checked Then
                        Dim eksisterendeKode As String = If(hasExisting, eksisterendeKoder(cellKey), "")
                        ' With overwrite on, the existing code is merged with the absence by
                        ' KonverterMedFravaer rather than replaced, so any shift label it carries
                        ' is kept.
                        projectedKode = KonverterMedFravaer(eksisterendeKode, fravaerSalaryCode)
                    Else
                        ' Without overwrite, "|" plus "||code" gives "|||code": an empty label
                        ' slot, empty times and the absence code.
                        projectedKode = "|" & newKoder
                    End If
                ElseIf isWeekend Then
                    ' Weekend days get this fixed code instead of the chosen shift code; rollout
                    ' writes the same value.
                    projectedKode = "|||700"
                Else
                    ' Weekdays get the chosen code, prefixed with its name and with the end time
                    ' recalculated when "Juster sluttid" is on.
                    projectedKode = BuildKode(newKoder, emp.Ansaettelsesgrad, chkJusterSluttid.Checked, newKodeText)
                End If

                Dim cell As DataGridViewCell = dgvPreview.Rows(rowIdx).Cells(colName)

                ' Cell precedence: approved week (rose), weekend (grey), existing code kept
                ' (default colour), existing code overwritten (yellow), empty cell filled (green).
                If ErUgeGodkendt(dag, godkendteUger) Then
                    ' Beskyttet godkendt uge
                    If hasExisting Then
                        cell.Value = FormatKodeForPreview(eksisterendeKoder(cellKey))
                    Else
                        cell.Value = ""
                    End If
                    cell.Style.BackColor = Color.FromArgb(255, 205, 210)
                    cell.Style.ForeColor = Color.FromArgb(140, 40, 40)
                    ' This counter is incremented but not shown; the status line below reports the
                    ' number of approved weeks instead.
                    godkendteUgerSprunget += 1
                ElseIf isWeekend Then
                    cell.Value = FormatKodeForPreview(projectedKode)
                    cell.Style.BackColor = Color.LightGray
                ElseIf hasExisting AndAlso Not chkOverskriv.Checked Then
                    cell.Value = FormatKodeForPreview(eksisterendeKoder(cellKey))
                ElseIf hasExisting AndAlso chkOverskriv.Checked Then
                    cell.Value = FormatKodeForPreview(projectedKode)
                    cell.Style.BackColor = Color.LightGoldenrodYellow
                Else
                    cell.Value = FormatKodeForPreview(projectedKode)
                    cell.Style.BackColor = Color.LightGreen
                End If
            Next
        Next

        Dim statusText As String = selectedEmps.Count & " medarbejdere, " & alleDage.Count & " dage"
        ' Counts distinct approved weeks, in singular or plural wording, e.g. 2 gives "(2
        ' godkendte uger sprunget over)".
        If godkendteUger.Count > 0 Then statusText &= " (" & godkendteUger.Count & " godkendt" & If(godkendteUger.Count > 1, "e uger", " uge") & " sprunget over)"
        lblStatus.Text = statusText
    End Sub

    ' ============================================================
    ' Hjælpemetoder
    ' ============================================================

    Private Function GetSelectedMedarbejdere() As List(Of MedarbejderInfo)
        ' Returns the checked employees in list order, which is also the row order in the preview
        ' and the write order in rollout.
        Dim result As New List(Of MedarbejderInfo)
        For i = 0 To clbMedarbejdere.Items.Count - 1
            If clbMedarbejdere.GetItemChecked(i) Then
                result.Add(DirectCast(clbMedarbejdere.Items(i), MedarbejderInfo))
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Returns "" when the rows are usable, otherwise one message for the first problem found:
    ''' first a from date after its to date, then overlap between neighbouring rows.
    ''' </summary>
    Private Function ValiderPerioder() As String
        Dim perioder As List(Of Tuple(Of Date, Date)) = ParsePerioder(GetPerioderString())
        ' No parseable rows is not an error here; callers then stop at the "no dates" check.
        If perioder.Count = 0 Then Return ""
        For i As Integer = 0 To perioder.Count - 1
            If perioder(i).Item1 > perioder(i).Item2 Then
                Return "Periode " & (i + 1) & ": Fra-dato (" & perioder(i).Item1.ToString("dd-MM-yyyy") & ") er efter Til-dato (" & perioder(i).Item2.ToString("dd-MM-yyyy") & ")."
            End If
        Next
        ' Only neighbours in panel order are compared, so rows must be entered in ascending order:
        ' a second row starting on or before the first row's end day counts as overlap, including
        ' ranges that touch on the same day.
        For i As Integer = 0 To perioder.Count - 2
            If perioder(i + 1).Item1 <= perioder(i).Item2 Then
                Return "Periode " & (i + 1) & " og " & (i + 2) & " overlapper: " & perioder(i).Item2.ToString("dd-MM-yyyy") & " >= " & perioder(i + 1).Item1.ToString("dd-MM-yyyy") & "."
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Expands every row into its days, both ends included, in row order, e.g. a Monday–Wednesday
    ''' row followed by a Friday row gives four days.
    ''' </summary>
    Private Function GetAllePeriodeDatoer() As List(Of Date)
        Dim result As New List(Of Date)
        Dim perioder As List(Of Tuple(Of Date, Date)) = ParsePerioder(GetPerioderString())
        For Each periode As Tuple(Of Date, Date) In perioder
            Dim dag As Date = periode.Item1
            While dag <= periode.Item2
                result.Add(dag)
                dag = dag.AddDays(1)
            End While
        Next
        Return result
    End Function

    Private Function HentEksisterendeKoder(emps As List(Of MedarbejderInfo), dage As List(Of Date)) As Dictionary(Of String, String)
        ' Returnerer Dictionary med key = "id1_datoYYYYMMDD", value = eksisterende kode
        ' Bruger CodeToFromDB.GetUserCodeFromDB
        Dim result As New Dictionary(Of String, String)
        ' With no employees or no days, nothing is queried and an empty dictionary is returned.
        If emps.Count = 0 OrElse dage.Count = 0 Then Return result

        Try
            Dim fromDate As Integer = CInt(dage.First.ToString("yyyyMMdd"))
            ' The span counts both end days, so a first day and a last day ten days apart fetch 11
            ' rows.
            Dim dageTailCount As Integer = (dage.Last - dage.First).Days + 1

            For Each emp As MedarbejderInfo In emps
                ' GetUserCodeFromDB is called once per employee with a single bracketed id, e.g.
                ' "[12]".
                Dim id1s() As String = {"[" & emp.Id1.ToString() & "]"}
                ' Fetches dageTailCount consecutive days from fromDate per employee, gaps between
                ' ranges included. dage(i) is paired below with the row of its own day.
                Dim codesFromAndToDate(,) As String = CodeToFromDB.GetUserCodeFromDB(dageTailCount, id1s, fromDate, False, False)

                For i As Integer = 0 To dage.Count - 1
                    ' The row index is the day's offset from the first day, so a day ten days
                    ' after the start reads row 10 even when the days in between are not part of
                    ' any period.
                    Dim raekke As Integer = (dage(i) - dage.First).Days
                    ' A missing result or an empty cell leaves that day out of the dictionary,
                    ' which callers read as "no existing code".
                    If codesFromAndToDate Is Nothing OrElse codesFromAndToDate(raekke, 0) Is Nothing Then Continue For
                    ' Surrounding commas are trimmed before the text is inspected.
                    Dim rawKode As String = codesFromAndToDate(raekke, 0).ToString().Trim(","c)
                    If rawKode = "" OrElse rawKode.Split(CChar("|")).Length < 2 Then Continue For
                    ' Everything up to and including the first "|" is dropped, e.g.
                    ' "x|0800|1500|7" is stored as "0800|1500|7".
                    Dim kode As String = rawKode.Substring(rawKode.IndexOf("|"c) + 1)
                    ' A code made only of separators such as "||" counts as empty and is not
                    ' stored.
                    If kode.Replace("|", "").Trim() = "" Then Continue For
                    Dim datoInt As Integer = CInt(dage(i).ToString("yyyyMMdd"))
                    result(emp.Id1 & "_" & datoInt) = kode
                Next
            Next
        Catch ex As Exception
            ' A failure part-way returns what was collected so far; callers then treat the
            ' remaining cells as empty.
            Console.WriteLine("HentEksisterendeKoder fejl: " & ex.Message)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Merges an absence into an existing code through Norm.ConvertToCode, keeping a leading shift
    ''' label when there is one, and always returns a code that starts with a label slot.
    ''' </summary>
    Private Function KonverterMedFravaer(eksisterendeKode As String, fravaerKode As String) As String
        ' Konverterer eksisterende kode med fravær
        Dim basis As String = If(eksisterendeKode, "")
        ' An empty existing code becomes "||", i.e. empty times and code, before the merge.
        If basis = "" Then basis = "||"

        Dim parts() As String = basis.Split(CChar("|"))
        Dim label As String = ""
        Dim remainder As String = basis

        ' Check om første part er et vagtkode-label
        If parts.Length > 3 AndAlso parts.Length Mod 3 = 1 Then
            ' Splitting on "|" gives 3n+1 parts when a label comes first, e.g. "Dag|0800|1500|7"
            ' has 4 parts, so "Dag" is taken as the label and "0800|1500|7" is merged.
            label = parts(0)
            remainder = String.Join("|", parts.Skip(1).ToArray())
        End If

        ' Konverter til fravær
        Dim fravaerPart As String = CStr(Norm.ConvertToCode(remainder, fravaerKode, False))

        ' Hvis der var et label fra vagtkoden, bevar det
        If label <> "" Then
            ' Without a label the result still starts with "|", so every returned code has the
            ' same label-first layout as BuildKode output.
            Return label & "|" & fravaerPart
        Else
            Return "|" & fravaerPart
        End If
    End Function

    ''' <summary>
    ''' Applies the zoom to every column from index 1 on; the frozen name column keeps its width.
    ''' </summary>
    Private Sub PillZoom_ValueChanged(sender As Object, e As EventArgs)
        ' With only the name column (no preview run yet) there is nothing to resize.
        If dgvPreview.ColumnCount <= 1 Then Return
        Dim newWidth As Integer = pillZoom.Value * 15
        For i As Integer = 1 To dgvPreview.Columns.Count - 1
            dgvPreview.Columns(i).Width = newWidth
        Next
    End Sub

    ''' <summary>
    ''' Turns a stored code into grid text: one line "HH:MM HH:MM code" per time triple, with the
    ''' code number converted through Plan_funk.ConvertToNewCode. Empty input gives "" and any error
    ''' returns the input unchanged.
    ''' </summary>
    Private Function FormatKodeForPreview(code As String) As String
        ' Konverterer segmenterne i en kode til visningstekst
        Try
            Dim basis As String = If(code, "")
            If basis = "" Then Return ""

            Dim parts() As String = basis.Split(CChar("|"))
            Dim startIdx As Integer = 0

            ' Check om første part er et label
            If parts.Length > 3 AndAlso parts.Length Mod 3 = 1 Then
                ' The same 3n+1 rule as KonverterMedFravaer: "Dag|0800|1500|7" starts at part 1,
                ' while "0800|1500|7" (3 parts) starts at 0. The label itself is not shown.
                Dim possibleLabel As String = parts(0)
                startIdx = 1
            End If

            Dim timeParts As New List(Of String)
            ' Steps through complete triples only; trailing parts that do not fill a triple are
            ' ignored.
            For i As Integer = startIdx To parts.Length - 3 Step 3
                Dim fra As String = parts(i)
                Dim til As String = parts(i + 1)
                Dim kodeNr = Plan_funk.ConvertToNewCode(parts(i + 2))

                ' Formatter tid til HH:MM
                If fra.Length = 4 Then fra = fra.Substring(0, 2) & ":" & fra.Substring(2, 2)
                If til.Length = 4 Then til = til.Substring(0, 2) & ":" & til.Substring(2, 2)

                ' Trim removes the spaces left by empty times, so "|||700" shows as just the
                ' converted code.
                timeParts.Add((fra & " " & til & " " & kodeNr).Trim())
            Next

            ' When no full triple exists, the last non-empty part is shown alone as a converted
            ' code.
            If timeParts.Count = 0 AndAlso parts.Length > 0 Then
                Dim lastPart As String = parts(parts.Length - 1)
                If lastPart <> "" Then
                    Return CStr(Plan_funk.ConvertToNewCode(lastPart))
                End If
            End If

            ' Brug linjeskift mellem segmenterne
            If timeParts.Count > 0 Then
                ' Several shifts on one day appear as separate lines in the same cell.
                Return String.Join(vbCrLf, timeParts)
            End If
        Catch
            ' Fald tilbage til original kode ved fejl
        End Try
        ' Reached when parsing failed or produced nothing to show; the raw code is displayed as
        ' is.
        Return code
    End Function

    ''' <summary>
    ''' Returnerer mandagen for den uge der indeholder datoen
    ''' </summary>
    Private Function GetMandagForDato(dag As Date) As Date
        ' DayOfWeek counts Sunday as 0, so one is subtracted and Sunday wraps to 6; a Wednesday
        ' (3) goes back 2 days and a Sunday goes back 6, both landing on that week's Monday.
        Dim ugedagIdx As Integer = CInt(dag.DayOfWeek) - 1
        If ugedagIdx = -1 Then ugedagIdx = 6  ' Søndag = -1 -> 6
        Return dag.AddDays(-ugedagIdx)
    End Function

    ''' <summary>
    ''' Henter alle ugenumre (Ugeplan.Dato = mandag-dato i yyyyMMdd-format) der er godkendt
    ''' for de relevante uge-mandage i udrulningsperioden
    ''' </summary>
    Private Function HentGodkendteUger(alleDage As List(Of Date)) As HashSet(Of Integer)
        ' The approved weeks are kept as Monday dates in yyyyMMdd form, the same keys
        ' ErUgeGodkendt builds.
        Dim result As New HashSet(Of Integer)
        If alleDage.Count = 0 Then Return result

        ' Beregn alle mandage der dækker de valgte datoer
        Dim relevantMandage As New HashSet(Of Integer)
        ' The HashSet collapses the days to distinct Mondays, so a two-week range costs two
        ' queries rather than fourteen.
        For Each dag In alleDage
            Dim mandag = GetMandagForDato(dag)
            relevantMandage.Add(CInt(mandag.ToString("yyyyMMdd")))
        Next

        ' Tjek for hver mandag om den er godkendt
        Try
            For Each mandagInt In relevantMandage
                Dim sql As String = "SELECT TOP 1 Godkendt FROM Ugeplan WHERE Dato = @Dato AND Lnogle = @Lnogle AND Aplan = @Aplan ORDER BY Dato"
                Dim param(2) As SqlClient.SqlParameter
                param(0) = New SqlClient.SqlParameter With {.ParameterName = "@Dato", .Value = mandagInt}
                param(1) = New SqlClient.SqlParameter With {.ParameterName = "@Lnogle", .Value = ParameterGrouddata.Lokalnogle}
                param(2) = New SqlClient.SqlParameter With {.ParameterName = "@Aplan", .Value = CInt(Plannr)}
                Dim ds = connect_db.SQL_conV2(sql, "Ugeplan", "GodkendtCheck", param, False, True, "", "")

                ' A week counts as approved when its Ugeplan row has any non-blank Godkendt value;
                ' a missing row means not approved.
                If ds IsNot Nothing AndAlso ds.Tables("Ugeplan").Rows.Count > 0 AndAlso ds.Tables("Ugeplan").Rows(0).Item("Godkendt").ToString() <> "" Then
                    result.Add(mandagInt)
                End If
            Next
        Catch ex As Exception
            ' A failing query stops the loop, and only weeks found before the failure are
            ' protected.
            Console.WriteLine("HentGodkendteUger fejl: " & ex.Message)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Tjekker om dagen tilhører en godkendt uge
    ''' </summary>
    Private Function ErUgeGodkendt(dag As Date, godkendteUger As HashSet(Of Integer)) As Boolean
        ' Maps the day to its Monday key, so all seven days of an approved week are treated alike.
        Dim mandag = GetMandagForDato(dag)
        Return godkendteUger.Contains(CInt(mandag.ToString("yyyyMMdd")))
    End Function

    ''' <summary>
    ''' With "Juster sluttid" off, the name is just put in front of the code. With it on, the end
    ''' time becomes start + 37 × grade ÷ 5 hours. For example, start "0800" with grade 1 gives 7.4
    ''' h = 444 minutes, 480 + 444 = 924 minutes, so the end is "1524"; grade 0.5 gives "1142".
    ''' </summary>
    Private Function BuildKode(baseKode As String, empGrad As Decimal, juster As Boolean, Optional vagtkodeNavn As String = "") As String
        ' Returnerer "VagtkodeNavn|StartTid|SlutTid|Kode..." format så DayView kan vise navnet
        If Not juster Then Return vagtkodeNavn & "|" & baseKode

        Dim parts() As String = baseKode.Split(CChar("|"))
        ' Codes without at least start and end fields are returned only with the name in front.
        If parts.Length < 2 Then Return vagtkodeNavn & "|" & baseKode

        Dim startTid As String = parts(0).Trim()
        ' A start shorter than four characters cannot be read as HHMM, so the code is returned
        ' unadjusted.
        If startTid.Length < 4 Then Return vagtkodeNavn & "|" & baseKode

        Dim startMin As Integer = CInt(startTid.Substring(0, 2)) * 60 + CInt(startTid.Substring(2, 2))
        ' The employee's share of a 37-hour week is spread over five days.
        Dim adaptedNetto As Decimal = 37D * empGrad / 5D
        Dim netMin As Integer = startMin + CInt(adaptedNetto * 60)

        ' Whole hours and remaining minutes are each padded to two digits, e.g. 924 minutes gives
        ' "15" and "24".
        Dim slutTidStr As String = (netMin \ 60).ToString("00") & (netMin Mod 60).ToString("00")
        ' Only the end time is replaced; the start and any later code fields stay as they were.
        parts(1) = slutTidStr
        Return vagtkodeNavn & "|" & String.Join("|", parts)
    End Function

    ' ============================================================
    ' Udrulning
    ' ============================================================

    Private Sub btnUdrul_Click(sender As Object, e As EventArgs) Handles btnUdrul.Click
        ' The function overview is loaded once up front and passed to
        ' IndsatFjern_I_Kursus_ferie_fri for every saved cell.
        Dim DSAdmin As DataSet = CType(Plan_new_OversigtLon.HentFunktioner(Plannr), DataSet)
        ' --- Validering ---
        ' --- FERIE-MØNSTER MODE: brug dedikeret flow ---
        Dim feriePlanToggle As Boolean = ErFerieMode()
        Dim fravaerModeToggle As Boolean = (pillFravaerMode IsNot Nothing AndAlso pillFravaerMode.IsActive)
        ' The same checks as the preview, in the same order, so a rollout never starts from a
        ' state the preview would have rejected.
        If Not feriePlanToggle Then
            If fravaerModeToggle Then
                If cmbFravaer Is Nothing OrElse Not TypeOf cmbFravaer.SelectedItem Is FravaerItem Then
                    MessageBox.Show("Vælg en fraværskode.", "Manglende fravær", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return
                End If
            Else
                If cmbVagtkode.SelectedIndex <= 0 Then
                    MessageBox.Show("Vælg en vagtkode.", "Manglende vagtkode", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return
                End If
            End If
        End If

        Dim validering As String = ValiderPerioder()
        If validering <> "" Then
            MessageBox.Show(validering, "Datofejl", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim selectedEmps As List(Of MedarbejderInfo) = GetSelectedMedarbejdere()
        If selectedEmps.Count = 0 Then
            MessageBox.Show("Vælg mindst én medarbejder.", "Ingen medarbejdere", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim alleDage As List(Of Date) = GetAllePeriodeDatoer()
        If alleDage.Count = 0 Then
            MessageBox.Show("Ingen gyldige datoer i perioderne.", "Ingen datoer", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' These bounds limit the Ugeplan query below to the rollout span.
        Dim firstDate As Integer = CInt(alleDage.First().ToString("yyyyMMdd"))
        Dim lastDate As Integer = CInt(alleDage.Last().ToString("yyyyMMdd"))

        ' Hent ugeplan
        Dim sql As String = "SELECT * FROM Ugeplan WHERE Dato >= @Fra AND Dato <= @Til AND Lnogle = @Lnogle AND Aplan = @Aplan ORDER BY Dato"
        Dim ugeParam(3) As SqlClient.SqlParameter
        ugeParam(0) = New SqlClient.SqlParameter With {.ParameterName = "@Fra", .Value = firstDate}
        ugeParam(1) = New SqlClient.SqlParameter With {.ParameterName = "@Til", .Value = lastDate}
        ugeParam(2) = New SqlClient.SqlParameter With {.ParameterName = "@Lnogle", .Value = ParameterGrouddata.Lokalnogle}
        ugeParam(3) = New SqlClient.SqlParameter With {.ParameterName = "@Aplan", .Value = Plannr}
        Dim DSUgeplan As New DataSet
        ' DSUgeplan is read once for the whole span and shared by all the membership updates in
        ' the loop, instead of being re-read for each cell.
        DSUgeplan = CType(connect_db.SQL_conV2(sql, "Plan1", "plan_new_Oversigt ugeplanadmin", ugeParam, False, True, "", ""), DataSet)

        ' ---- FERIE-MØNSTER MODE ----
        If feriePlanToggle Then
            ' Holiday-pattern mode writes the plan stored by the last preview and skips the normal
            ' loop.
            UdrulFeriePlan(selectedEmps, alleDage)
            Return
        End If

        ' ---- NORMAL UDRULNING ----
        Dim newKoder As String = ""
        Dim newKodeText As String = ""
        Dim isFravaer As Boolean = False
        Dim fravaerSalaryCode As String = ""

        If fravaerModeToggle AndAlso cmbFravaer IsNot Nothing AndAlso TypeOf cmbFravaer.SelectedItem Is FravaerItem Then
            Dim fitem As FravaerItem = DirectCast(cmbFravaer.SelectedItem, FravaerItem)
            newKoder = "||" & fitem.SalarySortCode
            fravaerSalaryCode = fitem.SalarySortCode
            newKodeText = fitem.Label
            isFravaer = True
        Else
            Dim valgtKode As VagtkodeItem = DirectCast(cmbVagtkode.SelectedItem, VagtkodeItem)
            newKoder = valgtKode.Koder
            newKodeText = valgtKode.KoderNavn
        End If

        ' The prompt sums up the code name, counts and toggles; the "Juster sluttid" line appears
        ' only for shift codes, because absences never go through BuildKode.
        If MessageBox.Show("Du er ved at udrulle '" & newKodeText & "' for " & selectedEmps.Count &
                           " medarbejdere i " & alleDage.Count & " dage." & vbCrLf & vbCrLf &
                           "Overskriv eksisterende: " & If(chkOverskriv.Checked, "Ja", "Nej") & vbCrLf &
                           If(Not isFravaer, "Juster sluttid: " & If(chkJusterSluttid.Checked, "Ja", "Nej") & vbCrLf, "") & vbCrLf &
                           "Fortsæt?", "Bekræft udrulning", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
            Return
        End If

        ' Hent eksisterende koder for alle cellerne
        Dim eksisterendeKoder As Dictionary(Of String, String) = HentEksisterendeKoder(selectedEmps, alleDage)

        ' Existing codes and approved weeks are fetched once, before any write, so the decisions
        ' in the loop do not see codes written earlier in the same run.
        Dim godkendteUger As HashSet(Of Integer) = HentGodkendteUger(alleDage)
        Dim gemt As Integer = 0
        Dim sprunget As Integer = 0
        Dim sprungetGodkendt As Integer = 0

        ' The wait cursor and status text are painted before the loop because it can take a while.
        Me.Cursor = Cursors.WaitCursor
        lblStatus.Text = "Udruller..."
        Application.DoEvents()

        Try
            For Each emp As MedarbejderInfo In selectedEmps
                For Each dag As Date In alleDage
                    Dim datoInt As Integer = CInt(dag.ToString("yyyyMMdd"))
                    Dim isWeekend As Boolean = (dag.DayOfWeek = DayOfWeek.Saturday OrElse dag.DayOfWeek = DayOfWeek.Sunday)

                    ' Spring over beskyttede godkendte uger (Ugeplan.Dato = mandag i yyyyMMdd)
                    If ErUgeGodkendt(dag, godkendteUger) Then
                        ' Counted per employee and day, so three employees over a five-day
                        ' approved week give 15.
                        sprungetGodkendt += 1
                        Continue For
                    End If

                    ' Tjek ansættelse
                    Dim dayAnsat As String = Ansat_denne_dag(Plannr, emp.PlanAnsat, datoInt, "")
                    ' Days on which Ansat_denne_dag does not return "Ja" are skipped without being
                    ' counted anywhere.
                    If dayAnsat <> "Ja" Then Continue For

                    ' Beregn ny kode
                    Dim cellKey As String = emp.Id1 & "_" & datoInt
                    Dim hasExisting As Boolean = eksisterendeKoder.ContainsKey(cellKey) AndAlso eksisterendeKoder(cellKey) <> ""
                    Dim dayNewKode As String

                    ' Absences are written on weekends as well; the fixed weekend code applies
                    ' only to shift codes.
                    If isFravaer Then
                        ' Fraværsmodus - konverter med fravær
                        If chkOverskriv.Checked Then
                            Dim eksisterendeKode As String = If(hasExisting, eksisterendeKoder(cellKey), "")
                            dayNewKode = KonverterMedFravaer(eksisterendeKode, fravaerSalaryCode)
                        Else
                            ' Without overwrite the plain "|||code" form is used, since merging
                            ' only matters when an existing code is replaced.
                            dayNewKode = "|" & newKoder
                        End If
                    Else
                        ' Normal vagtkode
                        If isWeekend Then
                            ' The fixed weekend code is still subject to the overwrite rule below,
                            ' so it does not replace an existing weekend code unless overwrite is
                            ' on.
                            dayNewKode = "|||700"
                        Else
                            dayNewKode = BuildKode(newKoder, emp.Ansaettelsesgrad, chkJusterSluttid.Checked, newKodeText)
                        End If
                    End If

                    ' Tjek overskrivningspolitik
                    If hasExisting AndAlso Not chkOverskriv.Checked Then
                        ' Existing codes are kept and counted as skipped when overwrite is off.
                        sprunget += 1  ' Skip at overskrive
                        Continue For
                    End If

                    ' Gem
                    CodeToFromDB.SaveCodeToUserCodeDBV2(CInt(Plannr), emp.Id1, datoInt, dayNewKode, Nothing, False, False, True, False)
                    ' Leading separators are removed for the log, so "|||700" is logged as "700"
                    ' and a code starting with a name keeps the name.
                    Dim dbkode As String = dayNewKode.TrimStart("|"c)
                    ' Chr(254) followed by " (LP) " is appended to the logged code, which marks
                    ' these log entries as coming from this rollout.
                    Ugeplan_log(emp.Id1.ToString(), datoInt.ToString(), dbkode & Chr(254) & " (LP) ", "", Logon_user.Id1.ToString(), Plannr, "Ugeplan", Nothing)
                    gemt += 1

                    ' Opdater fravær-funktioner
                    Dim nyeKoder As String = "[" & emp.Id1 & "]|" & dayNewKode
                    ' Both membership routines get "[id]|code". The sickness routine can show a
                    ' modal question per employee and day while the loop is running.
                    IndsatFjern_I_Kursus_ferie_fri(Plannr, "[" & emp.Id1 & "]", datoInt, nyeKoder, DSUgeplan, DSAdmin)
                    IndsatFjern_I_Syg(Plannr, "[" & emp.Id1 & "]", datoInt, nyeKoder)
                Next
            Next

            ' Gem periode
            If chkGemTilGenbrug.Checked AndAlso txtNavn.Text.Trim() <> "" Then
                ' Absence rollouts store shift-code id 0 with the saved period, so loading it
                ' later selects no shift code.
                Dim vagtkodeId As Integer = 0
                If Not isFravaer AndAlso cmbVagtkode.SelectedIndex > 0 AndAlso TypeOf cmbVagtkode.SelectedItem Is VagtkodeItem Then
                    vagtkodeId = DirectCast(cmbVagtkode.SelectedItem, VagtkodeItem).Id1
                End If
                ' The period is saved only after every cell was processed without an exception,
                ' and only when reuse is on and a name was entered.
                GemPeriode(vagtkodeId)
            End If

        Catch ex As Exception
            ' An exception ends the whole loop at the failing cell; the counts still show the work
            ' done before that point.
            MessageBox.Show("Fejl under udrulning: " & ex.Message, "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try

        ' The summary is shown even after an error, so the user sees how far the run got.
        Dim statusMsg As String = "Færdig. Gemt: " & gemt & ", Sprunget over: " & sprunget
        If sprungetGodkendt > 0 Then statusMsg &= ", Godkendte uger: " & sprungetGodkendt
        lblStatus.Text = statusMsg
        Dim resultMsg As String = "Udrulning afsluttet." & vbCrLf & "Gemt: " & gemt & vbCrLf & "Sprunget over: " & sprunget
        If sprungetGodkendt > 0 Then resultMsg &= vbCrLf & "Godkendte uger (beskyttet): " & sprungetGodkendt
        MessageBox.Show(resultMsg, "Resultat", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Updates the saved period selected in cmbGemtePerioder, or inserts a new reusable one when
    ''' the placeholder is selected. Both store the current rows through GetPerioderString.
    ''' </summary>
    Private Sub GemPeriode(vagtkodeId As Integer)
        Try
            ' Hvis vi har hentet en gemt periode, opdater den
            If cmbGemtePerioder.SelectedIndex > 0 AndAlso TypeOf cmbGemtePerioder.SelectedItem Is ComboBoxItem Then
                ' This branch is reached after a Hent, since btnHent leaves the loaded item
                ' selected.
                Dim item As ComboBoxItem = DirectCast(cmbGemtePerioder.SelectedItem, ComboBoxItem)
                ' Opdater eksisterende gemte periode
                Dim updSql As String = "UPDATE Skole_Lukkeperioder SET Navn = @Navn, Perioder = @Perioder, VagtKode = @VagtKode, SidstRettetAf = @UserId, SidstRettetDato = @Dato WHERE Id1 = @Id1"
                Dim updParam(5) As SqlClient.SqlParameter
                updParam(0) = New SqlClient.SqlParameter With {.ParameterName = "@Navn", .Value = txtNavn.Text.Trim()}
                updParam(1) = New SqlClient.SqlParameter With {.ParameterName = "@Perioder", .Value = GetPerioderString()}
                updParam(2) = New SqlClient.SqlParameter With {.ParameterName = "@VagtKode", .Value = vagtkodeId.ToString()}
                updParam(3) = New SqlClient.SqlParameter With {.ParameterName = "@UserId", .Value = Logon_user.Id1}
                updParam(4) = New SqlClient.SqlParameter With {.ParameterName = "@Dato", .Value = Date.Now.ToString("yyyyMMdd")}
                updParam(5) = New SqlClient.SqlParameter With {.ParameterName = "@Id1", .Value = item.Id1}
                ' The name, periods, shift-code id, editor and today's yyyyMMdd date all overwrite
                ' the stored row with the same Id1.
                connect_db.SQL_commandV2(updSql, "OpdaterPeriode", updParam, True, "")
            Else
                ' Opret ny gemt periode
                Dim sql As String = "INSERT INTO Skole_Lukkeperioder (Lnogle, Aplan, Navn, Perioder, VagtKode, GemTilGenbrug, OprettetAf, OprettetDato) VALUES (@Lnogle, @Aplan, @Navn, @Perioder, @VagtKode, 1, @UserId, @Dato)"
                Dim param(6) As SqlClient.SqlParameter
                param(0) = New SqlClient.SqlParameter With {.ParameterName = "@Lnogle", .Value = ParameterGrouddata.Lokalnogle}
                param(1) = New SqlClient.SqlParameter With {.ParameterName = "@Aplan", .Value = CInt(Plannr)}
                param(2) = New SqlClient.SqlParameter With {.ParameterName = "@Navn", .Value = txtNavn.Text.Trim()}
                param(3) = New SqlClient.SqlParameter With {.ParameterName = "@Perioder", .Value = GetPerioderString()}
                param(4) = New SqlClient.SqlParameter With {.ParameterName = "@VagtKode", .Value = vagtkodeId.ToString()}
                param(5) = New SqlClient.SqlParameter With {.ParameterName = "@UserId", .Value = Logon_user.Id1}
                param(6) = New SqlClient.SqlParameter With {.ParameterName = "@Dato", .Value = Date.Now.ToString("yyyyMMdd")}
                ' New rows are always stored with GemTilGenbrug = 1, so they appear in
                ' LoadGemtePerioder right away.
                connect_db.SQL_commandV2(sql, "GemPeriode", param, True, "")
            End If
            ' Reloading resets the selection to the placeholder, so a second rollout without
            ' another Hent inserts a new row instead of updating this one.
            LoadGemtePerioder()
        Catch ex As Exception
            ' A save failure only reaches the console; the rollout itself has already been
            ' written.
            Console.WriteLine("GemPeriode fejl: " & ex.Message)
        End Try
    End Sub

    Private Sub btnLuk_Click(sender As Object, e As EventArgs) Handles btnLuk.Click
        Me.Close()
    End Sub

    ' ============================================================
    ' Feriemønster UI og metoder
    ' ============================================================

    Private pnlFerieOptions As Panel
    Private tglBaserPaaFremmoede As ToggleSwitch
    Private tglSammeMoenster As ToggleSwitch
    Private tglFuldeVagter As ToggleSwitch
    Private tglWeekendMoenster As ToggleSwitch
    Private numAntalMaaneder As PillNumericInput
    ''' <summary>
    ''' Supplies ParseHistorik and GenererFeriePlan; one instance serves every employee in a
    ''' preview.
    ''' </summary>
    Private ferieBeregner As New FerieMonsterBeregner()

    ' Feriemønster preview data: key = "id1", value = Dictionary(Of Date, VagtInfo)
    Private feriePreviewData As Dictionary(Of String, Dictionary(Of Date, VagtInfo))

    ''' <summary>
    ''' Builds the holiday-pattern options inside grpVagtkode below the code row: the "Basér på
    ''' fremmøde" switch and month count on the first line, three pattern switches on the second.
    ''' </summary>
    Private Sub CreateFerieOptionsPanel()
        ' Opret sub-panel til ferieoptioner — placeret inde i grpVagtkode, men skjul initialt
        pnlFerieOptions = New Panel()
        pnlFerieOptions.Location = New Point(15, 62)
        ' The panel width follows the group box width minus 15 pixels on each side, so it lines up
        ' with the group's content.
        pnlFerieOptions.Size = New Size(grpVagtkode.Width - 30, 70)
        pnlFerieOptions.BackColor = Color.Transparent
        ' The panel starts hidden; ShowHideFerieOptions is the only code that shows it and shifts
        ' the layout to make room.
        pnlFerieOptions.Visible = False
        grpVagtkode.Controls.Add(pnlFerieOptions)

        ' Række 1: "Basér på fremmøde" toggle + "Antal måneder" number input
        tglBaserPaaFremmoede = New ToggleSwitch()
        tglBaserPaaFremmoede.LabelText = "Basér på fremmøde"
        tglBaserPaaFremmoede.Size = New Size(200, 26)
        tglBaserPaaFremmoede.Location = New Point(0, 2)
        tglBaserPaaFremmoede.AccentColor = VagtplanColors.PillBlue
        tglBaserPaaFremmoede.IsOn = False
        AddHandler tglBaserPaaFremmoede.Toggled, AddressOf tglBaserPaaFremmoede_Toggled
        pnlFerieOptions.Controls.Add(tglBaserPaaFremmoede)

        ' numAntalMaaneder.Value becomes FerieOptions.AntalMaaneder, the number of months of
        ' history GenererFeriePreview reads before the rollout start.
        numAntalMaaneder = VagtplanUI.MakeNumericInput("Mdr", 90, VagtplanColors.PillBlue, 1, 12, 3)
        numAntalMaaneder.Location = New Point(220, 0)
        pnlFerieOptions.Controls.Add(numAntalMaaneder)

        ' Række 2: "Samme mønster" + "Fulde vagter" + "Weekend-mønster" toggles
        tglSammeMoenster = New ToggleSwitch()
        tglSammeMoenster.LabelText = "Samme mønster"
        tglSammeMoenster.Size = New Size(165, 26)
        tglSammeMoenster.Location = New Point(0, 35)
        tglSammeMoenster.AccentColor = VagtplanColors.PillTeal
        tglSammeMoenster.IsOn = True
        pnlFerieOptions.Controls.Add(tglSammeMoenster)

        tglFuldeVagter = New ToggleSwitch()
        tglFuldeVagter.LabelText = "Fulde vagter"
        tglFuldeVagter.Size = New Size(145, 26)
        tglFuldeVagter.Location = New Point(180, 35)
        tglFuldeVagter.AccentColor = VagtplanColors.PillOrange
        tglFuldeVagter.IsOn = False
        pnlFerieOptions.Controls.Add(tglFuldeVagter)

        tglWeekendMoenster = New ToggleSwitch()
        tglWeekendMoenster.LabelText = "Weekend-mønster"
        tglWeekendMoenster.Size = New Size(185, 26)
        tglWeekendMoenster.Location = New Point(340, 35)
        tglWeekendMoenster.AccentColor = VagtplanColors.PillPurple
        tglWeekendMoenster.IsOn = True
        pnlFerieOptions.Controls.Add(tglWeekendMoenster)
    End Sub

    ''' <summary>
    ''' The three pattern switches and the month count are enabled only while "Basér på fremmøde" is
    ''' on, since they only matter for a history-based plan.
    ''' </summary>
    Private Sub tglBaserPaaFremmoede_Toggled(sender As Object, e As EventArgs)
        ' Disable under-options når toggle is off
        Dim isOn As Boolean = tglBaserPaaFremmoede.IsOn
        tglSammeMoenster.Enabled = isOn
        tglFuldeVagter.Enabled = isOn
        tglWeekendMoenster.Enabled = isOn
        numAntalMaaneder.Enabled = isOn
    End Sub

    Private Function ErFerieValgt() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Holiday-pattern mode needs ErFerieValgt to be True and the "Basér på fremmøde" switch to be
    ''' on; preview and rollout pick their branch from this result.
    ''' </summary>
    Private Function ErFerieMode() As Boolean
        Return ErFerieValgt() AndAlso tglBaserPaaFremmoede IsNot Nothing AndAlso tglBaserPaaFremmoede.IsOn
    End Function

    ''' <summary>
    ''' Shows or hides the holiday panel to match ErFerieValgt and moves every form control below
    ''' grpVagtkode by the same 78 pixels.
    ''' </summary>
    Private Sub ShowHideFerieOptions()
        ' Vis feriemønster-sub-panelet når ferie vælges
        If pnlFerieOptions Is Nothing Then Exit Sub
        Dim b As Boolean = ErFerieValgt()
        ' Returning when the visibility already matches prevents the layout from being shifted
        ' twice in the same direction.
        If pnlFerieOptions.Visible = b Then Exit Sub

        Me.SuspendLayout()
        pnlFerieOptions.Visible = b

        ' Flyt alt nedenfor grpVagtkode
        Dim shift As Integer = If(b, 78, -78)
        ' The 68-pixel base is the compact height BuildModernUI sets, so the group is 68 pixels
        ' tall without the panel and 146 with it.
        grpVagtkode.Height = 68 + If(b, 78, 0)

        ' Only controls directly on the form whose top lies below grpVagtkode are moved; the
        ' group's own children move with it.
        For Each c As Control In Me.Controls
            If c IsNot grpVagtkode AndAlso c.Top > grpVagtkode.Top Then
                c.Top += shift
            End If
        Next

        Me.ResumeLayout(True)
    End Sub

    ''' <summary>
    ''' Reads the current state of the holiday controls into one FerieOptions, so GenererFeriePlan
    ''' gets a single set of values.
    ''' </summary>
    Private Function GetFerieOptions() As FerieOptions
        Return New FerieOptions With {
            .BaserPaaFremmoede = tglBaserPaaFremmoede.IsOn,
            .AntalMaaneder = numAntalMaaneder.Value,
            .SammeMoenster = tglSammeMoenster.IsOn,
            .FuldeVagter = tglFuldeVagter.IsOn,
            .WeekendMoenster = tglWeekendMoenster.IsOn
        }
    End Function

    ''' <summary>
    ''' Genererer ferie-mønster preview for hele udrulningsperioden
    ''' </summary>
    Private Sub GenererFeriePreview(selectedEmps As List(Of MedarbejderInfo), alleDage As List(Of Date))
        ' For each employee: collect the days in the N months before the rollout, parse their
        ' codes into a history, let FerieMonsterBeregner build a day-by-day plan from it, store
        ' the plan, and colour one grid row.
        Dim opts As FerieOptions = GetFerieOptions()
        ' Replaced on every holiday preview, so UdrulFeriePlan always works with the plan from the
        ' latest preview.
        feriePreviewData = New Dictionary(Of String, Dictionary(Of Date, VagtInfo))()
        Dim firstDato As Date = alleDage.First()

        ' Hent historikdage (N måneder før udrulningsperioden starter)
        Dim historikStart As Date = firstDato.AddMonths(-opts.AntalMaaneder)
        Dim historikDage As New List(Of Date)
        Dim dag As Date = historikStart
        ' The history ends the day before the rollout starts; with 3 months it covers roughly the
        ' 90 days leading up to the first rollout day.
        While dag < firstDato
            historikDage.Add(dag)
            dag = dag.AddDays(1)
        End While

        ' Hent eksisterende koder for historikperioden og udrulningsperioden
        Dim historikKoder As Dictionary(Of String, String) = HentEksisterendeKoder(selectedEmps, historikDage)
        ' The existing codes inside the rollout span decide the colours and the overwrite
        ' behaviour, just as in the normal preview.
        Dim eksisterendeKoder As Dictionary(Of String, String) = HentEksisterendeKoder(selectedEmps, alleDage)
        Dim godkendteUger As HashSet(Of Integer) = HentGodkendteUger(alleDage)

        ' History, plan and grid row are produced per employee, and the plan is stored under Id1
        ' as text.
        For Each emp As MedarbejderInfo In selectedEmps
            ' Parse historik til VagtInfo liste
            Dim hist As List(Of VagtInfo) = ferieBeregner.ParseHistorik(historikKoder, emp.Id1, historikDage)

            ' Ansættelsesgrad som adaptedNetto (0-37 timer)
            Dim adaptedNetto As Decimal = 37D * emp.Ansaettelsesgrad

            ' Generér feriemønster
            Dim plan As Dictionary(Of Date, VagtInfo) = ferieBeregner.GenererFeriePlan(
                hist, alleDage.First(), alleDage.Last(), adaptedNetto, opts)

            ' This stored plan is what UdrulFeriePlan writes, so changing options after the
            ' preview has no effect until the preview is run again.
            feriePreviewData(emp.Id1.ToString()) = plan

            ' Tilføj row i preview grid
            Dim rowIdx As Integer = dgvPreview.Rows.Add()
            dgvPreview.Rows(rowIdx).Cells("Medarbejder").Value = emp.Navn

            For Each d As Date In alleDage
                Dim datoInt As Integer = CInt(d.ToString("yyyyMMdd"))
                Dim colName As String = "d" & d.ToString("yyyyMMdd")
                Dim cell As DataGridViewCell = dgvPreview.Rows(rowIdx).Cells(colName)

                ' Approved weeks show the existing code in rose, the same as the normal preview,
                ' and ignore the generated plan.
                If ErUgeGodkendt(d, godkendteUger) Then
                    ' Beskyttet godkendt uge
                    Dim cellKey As String = emp.Id1 & "_" & datoInt
                    If eksisterendeKoder.ContainsKey(cellKey) Then
                        cell.Value = FormatKodeForPreview(eksisterendeKoder(cellKey))
                    Else
                        cell.Value = ""
                    End If
                    cell.Style.BackColor = Color.FromArgb(255, 205, 210)
                    cell.Style.ForeColor = Color.FromArgb(140, 40, 40)
                ElseIf plan.ContainsKey(d) Then
                    Dim vagt As VagtInfo = plan(d)
                    ' Fri-dag
                    If vagt.Kode = "700" OrElse vagt.TimerDecimal = 0D Then
                        cell.Value = "Fri"
                        cell.Style.BackColor = Color.LightGray
                    Else
                        ' Arbejdsdag — viser start-slut og timer fra historikdage
                        Dim formatKode As String = "|" & vagt.StartTid & "|" & vagt.SlutTid & "|" & vagt.Kode
                        ' The plan day is put into the "|start|end|code" shape so
                        ' FormatKodeForPreview can show it as "HH:MM HH:MM code".
                        cell.Value = FormatKodeForPreview(formatKode)

                        ' Markér som historikbaseret
                        cell.Style.BackColor = Color.FromArgb(200, 230, 255) ' lyseblå = historik-baseret

                        ' Check om der allerede findes kode
                        Dim cellKey As String = emp.Id1 & "_" & datoInt
                        ' An existing code either stays on screen in white (overwrite off) or is
                        ' marked yellow as about to be replaced; an empty cell turns green.
                        If eksisterendeKoder.ContainsKey(cellKey) AndAlso eksisterendeKoder(cellKey) <> "" Then
                            If Not chkOverskriv.Checked Then
                                ' Vis eksisterende kode
                                cell.Value = FormatKodeForPreview(eksisterendeKoder(cellKey))
                                cell.Style.BackColor = Color.White
                            Else
                                ' Vis ny vagt med highlight
                                cell.Style.BackColor = Color.LightGoldenrodYellow
                            End If
                        Else
                            cell.Style.BackColor = Color.LightGreen
                        End If
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Udruller ferie-mønster til DB
    ''' </summary>
    Private Sub UdrulFeriePlan(selectedEmps As List(Of MedarbejderInfo), alleDage As List(Of Date))
        ' Without a stored plan from the holiday preview there is nothing to write, so the user is
        ' asked to run Preview first.
        If feriePreviewData Is Nothing OrElse feriePreviewData.Count = 0 Then
            MessageBox.Show("Kør Preview først for at generere ferieplanen.", "Ingen ferieplan", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        If MessageBox.Show("Du er ved at udrulle ferie baseret på fremmødemønster for " & selectedEmps.Count &
                           " medarbejdere i " & alleDage.Count & " dage." & vbCrLf & vbCrLf &
                           "Overskriv eksisterende: " & If(chkOverskriv.Checked, "Ja", "Nej") & vbCrLf & vbCrLf &
                           "Fortsæt?", "Bekræft udrulning", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
            Return
        End If

        Dim eksisterendeKoder As Dictionary(Of String, String) = HentEksisterendeKoder(selectedEmps, alleDage)
        Dim godkendteUger As HashSet(Of Integer) = HentGodkendteUger(alleDage)
        Dim gemt As Integer = 0
        Dim sprunget As Integer = 0
        Dim sprungetGodkendt As Integer = 0

        Me.Cursor = Cursors.WaitCursor
        lblStatus.Text = "Udruller ferie..."
        Application.DoEvents()

        Try
            For Each emp As MedarbejderInfo In selectedEmps
                Dim empIdStr As String = emp.Id1.ToString()
                ' Employees checked after the preview have no stored plan and are skipped.
                If Not feriePreviewData.ContainsKey(empIdStr) Then Continue For

                Dim plan As Dictionary(Of Date, VagtInfo) = feriePreviewData(empIdStr)

                For Each dag In alleDage
                    Dim datoInt As Integer = CInt(dag.ToString("yyyyMMdd"))

                    ' Beskyttet godkendt uge
                    If ErUgeGodkendt(dag, godkendteUger) Then
                        sprungetGodkendt += 1
                        Continue For
                    End If

                    ' Employment is checked per day here too, and days without it are skipped
                    ' without being counted.
                    Dim dayAnsat As String = Plan_funk.Ansat_denne_dag(Plannr, emp.PlanAnsat, datoInt, "")
                    If dayAnsat <> "Ja" Then Continue For
                    ' Days the generator left out of the plan are not written.
                    If Not plan.ContainsKey(dag) Then Continue For

                    Dim vagt As VagtInfo = plan(dag)
                    ' "Fri" days are skipped without being counted, so they never replace an
                    ' existing code.
                    If vagt.Kode = "700" OrElse vagt.TimerDecimal = 0D Then Continue For

                    ' Check om der allerede findes kode og om vi skal overskrive
                    Dim cellKey As String = emp.Id1 & "_" & datoInt
                    Dim hasExisting As Boolean = eksisterendeKoder.ContainsKey(cellKey) AndAlso eksisterendeKoder(cellKey) <> ""
                    ' Without overwrite, a day that already has a code is counted as skipped.
                    If Not chkOverskriv.Checked AndAlso hasExisting Then
                        sprunget += 1
                        Continue For
                    End If

                    ' Byg kode: "|start|slut|nr"
                    Dim kodeDB As String = "|" & vagt.StartTid & "|" & vagt.SlutTid & "|" & vagt.Kode
                    ' Written as "|start|end|code" with an empty label slot; for example, a plan
                    ' day 0800–1500 with code 7 is saved as "|0800|1500|7".
                    CodeToFromDB.SaveCodeToUserCodeDBV2(CInt(Plannr), emp.Id1, datoInt, kodeDB, Nothing, False, False, True, False)
                    Dim dbkode As String = kodeDB.TrimStart("|"c)
                    ' The " (LP-Ferie) " marker sets these log entries apart from normal rollout
                    ' entries, which carry " (LP) ".
                    Ugeplan_log(emp.Id1.ToString(), datoInt.ToString(), dbkode & Chr(254) & " (LP-Ferie) ", "", Logon_user.Id1.ToString(), Plannr, "Ugeplan", Nothing)
                    gemt += 1
                Next
            Next

        Catch ex As Exception
            ' An exception ends the loop at the failing cell; the cells written before it stay
            ' counted.
            MessageBox.Show("Fejl under ferie-udrulning: " & ex.Message, "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try

        Dim statusMsg As String = "Færdig. Gemt: " & gemt & ", Sprunget over: " & sprunget
        If sprungetGodkendt > 0 Then statusMsg &= ", Godkendte uger: " & sprungetGodkendt
        lblStatus.Text = statusMsg
        MessageBox.Show(statusMsg, "Resultat", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ' ============================================================
    ' Inner classes
    ' ============================================================

    Private Class MedarbejderInfo
        Public Property Id1 As Integer
        Public Property Navn As String
        Public Property PlanAnsat As String
        ''' <summary>
        ''' Defaults to full time; LoadMedarbejdere replaces it with GetAnsaettelsesgrad, which
        ''' never returns zero or less.
        ''' </summary>
        Public Property Ansaettelsesgrad As Decimal = 1D
        Public Property Tjnr As String = ""
        ''' <summary>
        ''' The CheckedListBox shows this text, e.g. "Navn (123)", or "Navn (ingen)" when there is
        ''' no staff number.
        ''' </summary>
        Public Overrides Function ToString() As String
            If Not String.IsNullOrWhiteSpace(Tjnr) Then
                Return Navn & " (" & Tjnr.Trim() & ")"
            End If
            Return Navn & " (ingen)"
        End Function
    End Class

    ''' <summary>
    ''' Item class for saved periods: Id1 is the row id, Perioder the "from:to;…" string, and
    ''' VagtKode the shift-code id as text.
    ''' </summary>
    Private Class ComboBoxItem
        Public Property Id1 As Integer
        Public Property Text As String
        Public Property Perioder As String
        Public Property VagtKode As String
        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    ''' <summary>
    ''' Its ToString, "KoderNavn (Koder)", is both the visible text and what the searchable combo
    ''' matches typed text against.
    ''' </summary>
    Private Class VagtkodeItem
        Public Property Id1 As Integer
        Public Property KoderNavn As String
        Public Property Koder As String
        Public Overrides Function ToString() As String
            Return KoderNavn & " (" & Koder & ")"
        End Function
    End Class

    ''' <summary>
    ''' Shown as "salary code - label"; the salary code is what preview and rollout turn into the
    ''' "||code" absence code.
    ''' </summary>
    Private Class FravaerItem
        Public Property SalarySortCode As String
        Public Property Label As String
        Public Overrides Function ToString() As String
            Return SalarySortCode & " - " & Label
        End Function
    End Class

    ''' <summary>
    ''' Shared by group and norm items in cmbGruppeNorm; Ekstra is filled only for groups.
    ''' </summary>
    Private Class GruppeNormItem
        Public Property Id1 As Integer
        Public Property Text As String
        Public Property Ekstra As String
        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

#Region "Modern UI"

    ''' <summary>
    ''' Pill buttons shown in place of the hidden designer buttons; each click handler calls the
    ''' original button's Click handler.
    ''' </summary>
    Private pillBtnPreview As PillButton
    Private pillBtnUdrul As PillButton
    Private pillBtnLuk As PillButton
    Private pillBtnHent As PillButton
    Private pillBtnSlet As PillButton
    Private pillBtnTilfoej As PillButton

    ' Replacement radio pills
    Private pnlRadioPills As FlowLayoutPanel
    ''' <summary>
    ''' Radio-style pills that stand in for the hidden radAlle, radGruppe, radNormPeriode and
    ''' radEnkeltvis; SetPillRadio keeps both sets in step.
    ''' </summary>
    Private pillAlle As PillButton
    Private pillGruppe As PillButton
    Private pillNorm As PillButton
    Private pillEnkeltvis As PillButton

    Private pillZoom As PillSlider
    Private pillKodeMode As PillButton
    ''' <summary>
    ''' Preview and rollout read pillFravaerMode.IsActive to choose absence mode, so this pill
    ''' state, not which combo is visible, decides the mode.
    ''' </summary>
    Private pillFravaerMode As PillButton

    ' MetroMode toggle switches
    Private tsJuster As ToggleSwitch
    Private tsOverskriv As ToggleSwitch

    ''' <summary>
    ''' Switches between shift-code and absence mode: the matching pill is set active, only that
    ''' mode's combo and toggles are shown, and the other combo's selection is cleared.
    ''' </summary>
    Private Sub SetKodeMode(vagtkodeMode As Boolean)
        pillKodeMode.IsActive = vagtkodeMode
        pillFravaerMode.IsActive = Not vagtkodeMode

        cmbVagtkode.Visible = vagtkodeMode
        If cmbFravaer IsNot Nothing Then
            cmbFravaer.Visible = Not vagtkodeMode
        End If

        ' Kobler toggle-synlighed til dropdown-visibilitet
        If tsJuster IsNot Nothing Then tsJuster.Visible = vagtkodeMode
        If tsOverskriv IsNot Nothing Then
            If vagtkodeMode Then
                ' Vagtkodemode: Overskriv vises. Slukkes som default
                chkOverskriv.Checked = False
                ' Entering shift-code mode always turns overwrite off, so an overwrite chosen for
                ' an absence does not carry over.
                tsOverskriv.IsOn = False
                tsOverskriv.Visible = True
            Else
                ' Fraværsmode: Overskriv er altid skjult og altid slået til
                chkOverskriv.Checked = True
                ' In absence mode overwrite is forced on and hidden, so absences take the
                ' KonverterMedFravaer merge path.
                tsOverskriv.IsOn = True
                tsOverskriv.Visible = False
            End If
        End If

        ' Ryd valg i den irrelevante dropdown
        If vagtkodeMode Then
            ' The other combo is reset to its placeholder, so a value chosen earlier cannot be
            ' used by mistake.
            If cmbFravaer IsNot Nothing AndAlso TypeOf cmbFravaer.SelectedItem Is FravaerItem Then cmbFravaer.SelectedIndex = 0
        Else
            If cmbVagtkode.SelectedIndex > 0 Then cmbVagtkode.SelectedIndex = 0
        End If
        ' The holiday panel is shown or hidden again, because its visibility depends on the code
        ' choice.
        ShowHideFerieOptions()
    End Sub

    ''' <summary>
    ''' Replaces the designer controls with pills and toggles that keep driving the hidden
    ''' originals, rearranges the code row, shrinks grpVagtkode to one row and adds the zoom slider.
    ''' It needs the combos already filled because of SetupSearchableCombo.
    ''' </summary>
    Private Sub BuildModernUI()
        Me.SuspendLayout()
        Me.BackColor = VagtplanColors.PageBg
        Me.Font = New Font("Segoe UI", 9)

        StyleGroupBox(grpPerioder)
        StyleGroupBox(grpVagtkode)
        StyleGroupBox(grpMedarbejdere)

        ' -- Bottom bar buttons --
        pillBtnPreview = CreatePillAt(btnPreview, "Preview", VagtplanColors.PillBlue)
        pillBtnPreview.IsActive = True
        ' Each pill's Click calls the original handler directly, since the original buttons are
        ' hidden and cannot be clicked.
        AddHandler pillBtnPreview.Click, Sub(s, ev) btnPreview_Click(s, ev)

        pillBtnUdrul = CreatePillAt(btnUdrul, "Udrul", VagtplanColors.PillGreen)
        pillBtnUdrul.IsActive = True
        AddHandler pillBtnUdrul.Click, Sub(s, ev) btnUdrul_Click(s, ev)

        pillBtnLuk = CreatePillAt(btnLuk, "Luk", VagtplanColors.PillOrange)
        AddHandler pillBtnLuk.Click, Sub(s, ev) btnLuk_Click(s, ev)

        ' -- Gemte Perioder — pill buttons --
        pillBtnHent = CreatePillAt(btnHent, "Hent", VagtplanColors.PillBlue, grpPerioder)
        AddHandler pillBtnHent.Click, Sub(s, ev) btnHent_Click(s, ev)

        pillBtnSlet = CreatePillAt(btnSlet, "Slet", VagtplanColors.PillOrange, grpPerioder)
        AddHandler pillBtnSlet.Click, Sub(s, ev) btnSlet_Click(s, ev)

        pillBtnTilfoej = CreatePillAt(btnTilfoejInterval, "+ Tilføj", VagtplanColors.PillTeal, grpPerioder)
        pillBtnTilfoej.IsActive = True
        ' Brought to the front so it is not drawn behind the interval panel inside grpPerioder.
        pillBtnTilfoej.BringToFront()
        AddHandler pillBtnTilfoej.Click, Sub(s, ev) btnTilfoejInterval_Click(s, ev)

        ' -- Replace radio buttons with pill buttons, hide raw radios --
        radAlle.Visible = False
        radGruppe.Visible = False
        radNormPeriode.Visible = False
        radEnkeltvis.Visible = False

        ' Create pill panel in radio button location
        pnlRadioPills = New FlowLayoutPanel()
        ' The pill row takes the hidden radAlle's position, 2 pixels higher, so the layout stays
        ' where the radios were.
        pnlRadioPills.Location = New Point(radAlle.Left, radAlle.Top - 2)
        pnlRadioPills.Size = New Size(330, 34)
        pnlRadioPills.FlowDirection = FlowDirection.LeftToRight
        pnlRadioPills.BackColor = Color.Transparent
        pnlRadioPills.WrapContents = False
        grpMedarbejdere.Controls.Add(pnlRadioPills)

        pillAlle = CreateRadioPill("Alle", 50)
        pillAlle.IsActive = True
        pillGruppe = CreateRadioPill("Gruppe", 65)
        pillNorm = CreateRadioPill("Norm", 55)
        pillEnkeltvis = CreateRadioPill("Enkeltvis", 75)
        pnlRadioPills.Controls.AddRange({pillAlle, pillGruppe, pillNorm, pillEnkeltvis})

        AddHandler pillAlle.Click, Sub(s, ev) SetPillRadio(pillAlle)
        AddHandler pillGruppe.Click, Sub(s, ev) SetPillRadio(pillGruppe)
        AddHandler pillNorm.Click, Sub(s, ev) SetPillRadio(pillNorm)
        AddHandler pillEnkeltvis.Click, Sub(s, ev) SetPillRadio(pillEnkeltvis)

        ' Gruppe/Norm combobox — til højre for pills
        cmbGruppeNorm.Left = 345
        ' The combo sits to the right of the 330-pixel pill row, stretches to 15 pixels short of
        ' the group's right edge and resizes with it.
        cmbGruppeNorm.Top = pnlRadioPills.Top + 4
        cmbGruppeNorm.Width = grpMedarbejdere.Width - cmbGruppeNorm.Left - 15
        cmbGruppeNorm.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

        ' "Vælg alle" checkbox over listen
        Dim chkVaelgAlle As New CheckBox()
        chkVaelgAlle.Text = "Vælg alle"
        chkVaelgAlle.AutoSize = True
        ' Starts checked, matching FiltrerMedarbejdere, which checks every listed employee outside
        ' Enkeltvis.
        chkVaelgAlle.Checked = True
        ' Flyt listen ned for at give plads til checkboxen
        With clbMedarbejdere
            ' The list is moved down 23 pixels and made 23 pixels shorter, so its bottom edge
            ' stays where it was.
            .Top += 23
            .Height -= 23
        End With

        chkVaelgAlle.Location = New Point(clbMedarbejdere.Left + 2, clbMedarbejdere.Top - 21)
        chkVaelgAlle.ForeColor = VagtplanColors.TextPrimary
        chkVaelgAlle.Font = New Font("Segoe UI", 8.5)
        grpMedarbejdere.Controls.Add(chkVaelgAlle)
        chkVaelgAlle.BringToFront()
        ' Toggling "Vælg alle" checks or unchecks every employee currently listed.
        AddHandler chkVaelgAlle.CheckedChanged, Sub(s, ev)
                                                    For i As Integer = 0 To clbMedarbejdere.Items.Count - 1
                                                        clbMedarbejdere.SetItemChecked(i, chkVaelgAlle.Checked)
                                                    Next
                                                End Sub

        ' Gem til genbrug toggle
        CreateToggleSwitch(chkGemTilGenbrug, "Gem til genbrug", 170, VagtplanColors.PillTeal, grpPerioder)

        ' -- Skjul labels --
        lblVagtkode.Visible = False
        ' The separate absence label is hidden because the mode pills now show which combo is
        ' active.
        If lblFravaer IsNot Nothing Then lblFravaer.Visible = False

        ' -- Mode toggle (Vagtkode | Fravær) --
        ' Kodemode toggle
        Dim kodeModePanel As New FlowLayoutPanel()
        ' Holds the two mode pills at the left of the code row, in the space the hidden label
        ' used.
        kodeModePanel.Location = New Point(15, 28)
        kodeModePanel.Size = New Size(160, 32)
        kodeModePanel.FlowDirection = FlowDirection.LeftToRight
        kodeModePanel.BackColor = Color.Transparent
        kodeModePanel.WrapContents = False
        grpVagtkode.Controls.Add(kodeModePanel)

        pillKodeMode = New PillButton()
        pillKodeMode.Text = "Vagtkode"
        pillKodeMode.Size = New Size(80, 28)
        pillKodeMode.Margin = New Padding(0, 0, 4, 0)
        pillKodeMode.ActiveColor = VagtplanColors.PillBlue
        ' Shift-code mode is the starting mode; chkOverskriv keeps its designer state until the
        ' user first switches modes.
        pillKodeMode.IsActive = True
        kodeModePanel.Controls.Add(pillKodeMode)

        pillFravaerMode = New PillButton()
        pillFravaerMode.Text = "Fravær"
        pillFravaerMode.Size = New Size(70, 28)
        pillFravaerMode.Margin = New Padding(0)
        pillFravaerMode.ActiveColor = VagtplanColors.PillPurple
        kodeModePanel.Controls.Add(pillFravaerMode)

        ' Repositionér comboboxes — længere så teksten vises tydeligere
        Dim comboX As Integer = 180
        Dim comboW As Integer = 480
        ' Both combos share one position and width, so the mode switch can swap them in place.
        cmbVagtkode.Location = New Point(comboX, 30)
        cmbVagtkode.Width = comboW
        cmbVagtkode.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        If cmbFravaer IsNot Nothing Then
            cmbFravaer.Location = New Point(comboX, 30)
            cmbFravaer.Width = comboW
            cmbFravaer.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            ' The absence combo starts hidden to match the starting shift-code mode.
            cmbFravaer.Visible = False ' Skjul den inaktive dropdown
        End If
        ' -- Search-in-combobox --
        SetupSearchableCombo(cmbVagtkode)
        ' Both combos become type-to-search lists, based on the items loaded before this call.
        If cmbFravaer IsNot Nothing Then SetupSearchableCombo(cmbFravaer)

        ' -- Toggle-switches: Juster sluttid + Overskriv --
        Dim rightX As Integer = comboX + comboW + 15

        ' Opret Juster-toggle til højre for dropdown
        tsJuster = CreateToggleSwitch(chkJusterSluttid, "Juster sluttid", 155, VagtplanColors.PillOrange, grpVagtkode)
        ' Both toggles sit 15 pixels right of the combos, the overwrite toggle another 165 pixels
        ' further right.
        tsJuster.Location = New Point(rightX, 30)

        ' Opret Overskriv-toggle længere til højre i panelet
        tsOverskriv = CreateToggleSwitch(chkOverskriv, "Overskriv eksist.", 185, VagtplanColors.PillPurple, grpVagtkode)
        tsOverskriv.Location = New Point(rightX + 165, 30)

        ' The mode pills have no handler other than SetKodeMode.
        AddHandler pillKodeMode.Click, Sub(s, ev) SetKodeMode(True)
        AddHandler pillFravaerMode.Click, Sub(s, ev) SetKodeMode(False)

        ' -- Shrink Vagtkode groupbox to fit single row --
        Dim compactH As Integer = grpVagtkode.Height - 68
        ' grpVagtkode shrinks to 68 pixels and every form control below it moves up by the height
        ' removed; ShowHideFerieOptions relies on this 68-pixel base.
        grpVagtkode.Height = 68
        ' Only direct children of the form are moved, the same rule ShowHideFerieOptions uses for
        ' its shifts.
        For Each ctrl As Control In Me.Controls
            If ctrl IsNot grpVagtkode AndAlso ctrl.Top > grpVagtkode.Top Then ctrl.Top -= compactH
        Next

        ' -- Preview area enhancements --
        StylePreviewGrid()

        ' PillZoom_ValueChanged turns slider values into column widths (value × 15 pixels).
        pillZoom = VagtplanUI.MakeSlider("Zoom", 150, VagtplanColors.PillBlue, 3, 12, 8)
        ' The slider sits 20 pixels left of the Luk pill, at the same height as the Udrul pill,
        ' and is anchored to the right so it follows resizing.
        pillZoom.Location = New Point(pillBtnLuk.Left - pillZoom.Width - 20, pillBtnUdrul.Top)
        pillZoom.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        lblStatus.Location = New Point(pillBtnUdrul.Right + 20, pillBtnUdrul.Top + 5)
        AddHandler pillZoom.ValueChanged, AddressOf PillZoom_ValueChanged
        Me.Controls.Add(pillZoom)

        If lblFravaer IsNot Nothing Then
            lblFravaer.ForeColor = VagtplanColors.TextPrimary
            lblFravaer.Font = New Font("Segoe UI", 9)
        End If
        If cmbFravaer IsNot Nothing Then cmbFravaer.Font = New Font("Segoe UI", 9)

        clbMedarbejdere.BorderStyle = BorderStyle.FixedSingle
        lblStatus.ForeColor = VagtplanColors.TextSecondary

        Me.ResumeLayout(True)
    End Sub

    ''' <summary>
    ''' Sets the theme colours and fonts on the group box and its current children; PillButtons are
    ''' skipped so their own look is left as is.
    ''' </summary>
    Private Sub StyleGroupBox(gb As GroupBox)
        gb.ForeColor = VagtplanColors.HeaderBg
        gb.Font = New Font("Segoe UI", 9.5, FontStyle.Bold)
        gb.BackColor = VagtplanColors.PageBg
        For Each ctrl As Control In gb.Controls
            If TypeOf ctrl Is PillButton Then Continue For
            ctrl.ForeColor = VagtplanColors.TextPrimary
            ctrl.Font = New Font("Segoe UI", 9)
        Next
    End Sub

    ''' <summary>
    ''' Makes a pill at the original control's location, width and anchor, 28 pixels high, and hides
    ''' the original. The caller wires the click to the original's handler.
    ''' </summary>
    Private Function CreatePillAt(original As Control, text As String, activeColor As Color, Optional parent As Control = Nothing) As PillButton
        Dim pill As New PillButton()
        pill.Text = text : pill.ActiveColor = activeColor
        pill.Location = original.Location : pill.Size = New Size(original.Width, 28)
        pill.Anchor = original.Anchor
        ' The original stays in the form hidden, so any code that reads or triggers it keeps
        ' working.
        original.Visible = False
        If parent IsNot Nothing Then
            parent.Controls.Add(pill)
        Else
            Me.Controls.Add(pill)
        End If
        Return pill
    End Function

    ''' <summary>
    ''' Makes a toggle in place of a hidden checkbox and keeps the two in step both ways; the rest
    ''' of the code keeps reading the checkbox.
    ''' </summary>
    Private Function CreateToggleSwitch(original As CheckBox, text As String, w As Integer, accentColor As Color, parent As Control) As ToggleSwitch
        Dim toggle As New ToggleSwitch()
        toggle.LabelText = text : toggle.Size = New Size(w, 28)
        toggle.Location = original.Location : toggle.Anchor = original.Anchor
        toggle.AccentColor = accentColor : toggle.IsOn = original.Checked
        ' A user flip of the toggle sets the checkbox, which logic such as chkOverskriv.Checked
        ' reads.
        AddHandler toggle.Toggled, Sub(s, ev) original.Checked = toggle.IsOn
        ' Code that sets the checkbox, as SetKodeMode does, is reflected back onto the visible
        ' toggle.
        AddHandler original.CheckedChanged, Sub(s, ev) toggle.IsOn = original.Checked
        original.Visible = False : parent.Controls.Add(toggle)
        Return toggle
    End Function

    ''' <summary>
    ''' All radio pills share the blue active colour and a 2-pixel margin in the flow panel; only
    ''' text and width differ.
    ''' </summary>
    Private Function CreateRadioPill(text As String, w As Integer) As PillButton
        Return New PillButton() With {
            .Text = text, .Size = New Size(w, 28),
            .Margin = New Padding(2), .ActiveColor = VagtplanColors.PillBlue}
    End Function

    ''' <summary>
    ''' Makes exactly one pill active and checks the matching hidden radio, whose CheckedChanged
    ''' handler then loads the group or norm list or refilters the employees.
    ''' </summary>
    Private Sub SetPillRadio(activePill As PillButton)
        pillAlle.IsActive = (activePill Is pillAlle)
        pillGruppe.IsActive = (activePill Is pillGruppe)
        pillNorm.IsActive = (activePill Is pillNorm)
        pillEnkeltvis.IsActive = (activePill Is pillEnkeltvis)
        If activePill Is pillAlle Then
            radAlle.Checked = True
        End If
        If activePill Is pillGruppe Then
            radGruppe.Checked = True
        End If
        If activePill Is pillNorm Then
            radNormPeriode.Checked = True
        End If
        If activePill Is pillEnkeltvis Then
            radEnkeltvis.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Styles the preview grid and hooks CellFormatting, so separator columns stay gold in every
    ''' state.
    ''' </summary>
    Private Sub StylePreviewGrid()
        dgvPreview.BackgroundColor = Color.White
        dgvPreview.BorderStyle = BorderStyle.FixedSingle
        dgvPreview.GridColor = VagtplanColors.BorderColor
        dgvPreview.DefaultCellStyle.Font = New Font("Segoe UI", 8.5)
        dgvPreview.DefaultCellStyle.ForeColor = VagtplanColors.TextPrimary
        dgvPreview.DefaultCellStyle.SelectionBackColor = ColorTranslator.FromHtml("#E8F0FE")
        dgvPreview.DefaultCellStyle.SelectionForeColor = VagtplanColors.TextPrimary
        dgvPreview.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 8.5, FontStyle.Bold)
        dgvPreview.ColumnHeadersDefaultCellStyle.BackColor = ColorTranslator.FromHtml("#F5F5F5")
        dgvPreview.ColumnHeadersDefaultCellStyle.ForeColor = VagtplanColors.TextPrimary
        dgvPreview.EnableHeadersVisualStyles = False
        dgvPreview.AlternatingRowsDefaultCellStyle.BackColor = ColorTranslator.FromHtml("#FAFAFA")
        dgvPreview.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal

        AddHandler dgvPreview.CellFormatting, AddressOf DgvPreview_CellFormatting
    End Sub

    Private Sub DgvPreview_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
        ' A negative ColumnIndex is excluded before the column is looked up; selected separator
        ' cells keep their gold colour too.
        If e.ColumnIndex >= 0 AndAlso dgvPreview.Columns(e.ColumnIndex).Name.StartsWith("sep_") Then
            e.CellStyle.BackColor = Color.Gold
            e.CellStyle.SelectionBackColor = Color.Gold
        End If
    End Sub

    ''' <summary>
    ''' Transformér en DropDownList ComboBox til editbar med typeahead-søgning.
    ''' </summary>
    Private _allItems As New Dictionary(Of ComboBox, List(Of Object))
    ''' <summary>
    ''' Re-entrancy guard: clearing items, setting Text and reselecting inside the filter methods
    ''' raise TextChanged again, and those nested calls must return at once.
    ''' </summary>
    Private _isFiltering As Boolean = False

    ''' <summary>
    ''' Snapshots the current items as the full list for this combo and makes it editable. Focusing
    ''' it opens the list, typing narrows it, and leaving restores the full list. Items added to the
    ''' combo later are not in the snapshot.
    ''' </summary>
    Private Sub SetupSearchableCombo(cmb As ComboBox)
        Dim savedItems As New List(Of Object)
        For Each item In cmb.Items
            savedItems.Add(item)
        Next
        ' One snapshot per combo, keyed by the combo, so cmbVagtkode and cmbFravaer each filter
        ' their own items.
        _allItems(cmb) = savedItems
        ' DropDown style allows typing; AutoComplete is switched off so it does not compete with
        ' the custom filtering.
        cmb.DropDownStyle = ComboBoxStyle.DropDown
        cmb.AutoCompleteMode = AutoCompleteMode.None

        ' Åbn dropdown når feltet får fokus (så alle items vises)
        AddHandler cmb.Enter, Sub(s, ev) cmb.DroppedDown = True

        ' Filtrer items mens der skrives
        AddHandler cmb.TextChanged, Sub(s, ev) SearchCombo_TextChanged_Impl(cmb)

        ' Når feltet mister fokus (valg eller klik udenfor), nulstil filteret
        AddHandler cmb.Leave, Sub(s, ev) SearchCombo_Leave_Impl(cmb)
    End Sub

    Private Sub SearchCombo_TextChanged_Impl(cmb As ComboBox)
        ' Filtering itself changes Text and Items, so nested calls return straight away.
        If _isFiltering Then Return
        _isFiltering = True
        Try
            Dim txt As String = cmb.Text.ToLower()
            ' Intet at filtrere
            If txt = "" OrElse (cmb.SelectedIndex >= 0 AndAlso cmb.SelectedItem IsNot Nothing AndAlso cmb.SelectedItem.ToString().ToLower() = txt) Then
                ' Empty text, or text equal to the selected item's own text (as after picking from
                ' the list), leaves the items as they are.
                _isFiltering = False
                Return
            End If

            ' Filtrer allItems der matcher teksten
            Dim filtered As New List(Of Object)
            ' Case-insensitive substring match on each item's ToString, so typing "nat" keeps
            ' every item whose display text contains "nat", "Nat" or "NAT".
            For Each item In _allItems(cmb)
                Dim itemStr As String = item.ToString().ToLower()
                If itemStr.Contains(txt) Then filtered.Add(item)
            Next

            ' The caret position is saved before Items.Clear, since clearing and refilling would
            ' move it.
            Dim selStart As Integer = cmb.SelectionStart
            cmb.Items.Clear()
            cmb.Items.AddRange(filtered.ToArray())

            ' Behold fokus ved at åbne dropdown
            cmb.DroppedDown = True
            ' The text is written back lowercased, since txt was lowered for matching; the caret
            ' is then put back where the user was typing.
            cmb.Text = txt
            cmb.SelectionStart = selStart
            cmb.SelectionLength = 0

            ' Nulstil cursor
            Cursor.Current = Cursors.Default
        Finally
            _isFiltering = False
        End Try
    End Sub

    ''' <summary>
    ''' On leaving, the full list is restored and the previous selection is picked again, so the
    ''' placeholder checks elsewhere (SelectedIndex &lt;= 0) see a consistent list.
    ''' </summary>
    Private Sub SearchCombo_Leave_Impl(cmb As ComboBox)
        If _isFiltering Then Return
        _isFiltering = True
        Try
            ' Nulstil til alle items ved blur (brugeren har enten valgt et item eller ladet det stå)
            Dim refObj As Object = cmb.SelectedItem
            cmb.Items.Clear()
            cmb.Items.AddRange(_allItems(cmb).ToArray())

            ' Forsøg at genvælge det tidligere valgte item
            If refObj IsNot Nothing Then
                ' IndexOf finds the same item object in the restored list; when nothing was
                ' selected or it is not found, the placeholder at index 0 is selected.
                Dim newIdx As Integer = cmb.Items.IndexOf(refObj)
                cmb.SelectedIndex = If(newIdx >= 0, newIdx, 0)
            Else
                cmb.SelectedIndex = 0
            End If
        Finally
            _isFiltering = False
        End Try
    End Sub


#End Region

#Region "Funktionaliteter hentet fra Plan_new.vb"

    ''' <summary>
    ''' Henter første Nr for fremmødekategori, cacher resultatet
    ''' </summary>
    Private Function GetNrForFremKategori(kategori As String) As Integer
        ' Returns the first Nr of Ugeplanadmin for the attendance category, querying once per
        ' category and then serving the cached value; 0 means no function was found.
        If kategori = "2" AndAlso _cachedNrFremKat2 >= 0 Then Return _cachedNrFremKat2
        If kategori = "3" AndAlso _cachedNrFremKat3 >= 0 Then Return _cachedNrFremKat3
        Dim result As Integer = 0
        Try
            Dim sql As String = "SELECT TOP 1 Nr FROM Ugeplanadmin WHERE Lnogle = @Lnogle AND Aplan = @Aplan AND Fremmode_kategori = @Kat"
            Dim param(2) As Data.SqlClient.SqlParameter
            param(0) = New Data.SqlClient.SqlParameter With {.ParameterName = "@Lnogle", .Value = ParameterGrouddata.Lokalnogle}
            param(1) = New Data.SqlClient.SqlParameter With {.ParameterName = "@Aplan", .Value = CInt(Plannr)}
            param(2) = New Data.SqlClient.SqlParameter With {.ParameterName = "@Kat", .Value = kategori}
            Dim ds = connect_db.SQL_conV2(sql, "Ugeplanadmin", "GetNrForFremKat", param, False, True, "", "")
            If ds IsNot Nothing AndAlso ds.Tables("Ugeplanadmin") IsNot Nothing AndAlso ds.Tables("Ugeplanadmin").Rows.Count > 0 Then
                ' TOP 1 without ORDER BY takes whichever matching row the server returns first.
                result = ds.Tables("Ugeplanadmin").Rows(0)("Nr")
            End If
        Catch ex As Exception
            Console.WriteLine("GetNrForFremKategori fejl: " & ex.Message)
        End Try
        ' The result is cached even after a failed query, so a failure is not retried for the rest
        ' of the form's life.
        If kategori = "2" Then _cachedNrFremKat2 = result
        If kategori = "3" Then _cachedNrFremKat3 = result
        Return result
    End Function

    ''' <summary>
    ''' Tilføjer eller fjerner medarbejder fra kursus/ferie/fri funktion afhængig af koder
    ''' </summary>
    Public Sub IndsatFjern_I_Kursus_ferie_fri(Plannr_ As String, Id1 As String, Dat As Integer, Koder As String, DSUgeplan As DataSet, DSAdmin As DataSet)
        ' After a cell is saved, works out from the new code whether the employee belongs in the
        ' category "2" function for that day, adding or removing them there.
        Dim Fremmode_nr As Integer = GetNrForFremKategori("2")

        ' Plan_funk.Differencer_Koder works out the codes for that day and plan, and the result is
        ' split on "|" into the parts scanned below.
        Dim SplitStr() As String = Plan_funk.Differencer_Koder(Koder, CInt(Plannr_), Dat).ToString.Split(CChar("|"))
        Dim MedarbejderKoderTillaegsArray As String = ","
        Dim NrKode As Integer = 0
        ' Reads the parts at i + 2, i.e. indices 4, 7, 10 and so on, each the code field of one
        ' triple.
        For i As Integer = 2 To SplitStr.Count - 1 Step 3
            For NrKode = 0 To maxMTTKoder - 1
                ' Each code is matched against column 1 of MTTKoder after ConvertToNewCode,
                ' ignoring case, and the column-4 value of every match is added to a comma-wrapped
                ' list such as ",2,0,".
                If MTTKoder(NrKode, 1).ToLower = Plan_funk.ConvertToNewCode(SplitStr(i + 2)).ToLower Then
                    MedarbejderKoderTillaegsArray &= MTTKoder(NrKode, 4) & ","
                End If
            Next
        Next
        'Hvis ikke der er en ferie, fri kode men vedkommende stadig er i kursus/ferie/fri, så fjern ham fra kursus/ferie/fri funktionen
        If (InStr(MedarbejderKoderTillaegsArray, ",2,")) = 0 AndAlso Not Fremmode_nr <= 0 Then
            ' The check looks for ",2," in the comma-wrapped list, so a "12" does not count.
            ' Without that category the employee is removed from the function, but only when a
            ' category-2 function number was found.
            Plan_funk.RemoveFromFunction(CInt(Plannr_), Id1.Trim("["c).Trim("]"c), Dat, Fremmode_nr, False, False, False, False)
        End If

        'Hvis der er en fri/kursus/ferie kode skal personen med i funktionerne, er vedkommende ikke det, så sættes han med ind
        If InStr(MedarbejderKoderTillaegsArray, ",2,") > 0 Then
            'Dette skal egentligt kun gøres hvis medarbejderen ikke findes i funktionen, det kan først implimenteres ved at se i databasen for funktioner
            Plan_funk.Fordel_efter_koder(Plannr_, Dat, Dat, Fremmode_nr, Id1, "", False, False, False, False, False, "", "", False)
            'Sjekker for koder som vedkommende skal fordeles ud fra
            Plan_funk.RemoveIfCodeNotFit(Me, MedarbejderKoderTillaegsArray, Dat, Id1, Plannr_, "", False, True, "", DSUgeplan, DSAdmin)
        End If
    End Sub

    ''' <summary>
    ''' Tilføjer eller fjerner medarbejder fra syg funktion afhængig af koder
    ''' </summary>
    Public Sub IndsatFjern_I_Syg(Plannr_ As String, Id1 As String, Dat As Integer, Koder As String)
        ' The sickness counterpart of the routine above, based on category "3". It can also ask
        ' the user whether to take the employee out of the functions they are placed in that day.
        Dim Fremmode_nr As Integer = GetNrForFremKategori("3")

        ' The day's codes are built and split the same way as in IndsatFjern_I_Kursus_ferie_fri.
        Dim SplitStr() As String = Plan_funk.Differencer_Koder(Koder, CInt(Plannr_), Dat).ToString.Split(CChar("|"))
        Dim MedarbejderKoderTillaegsArray As String = ","
        Dim NrKode As Integer = 0
        For i As Integer = 2 To SplitStr.Count - 1 Step 3
            For NrKode = 0 To maxMTTKoder - 1
                If MTTKoder(NrKode, 1).ToLower = Plan_funk.ConvertToNewCode(SplitStr(i + 2).ToLower) Then
                    ' For the five codes listed here, the inner scan stops without adding anything
                    ' once a "3" has already been collected, so those codes add their category at
                    ' most once.
                    If InStr(",851,852,853,866,850,", "," & SplitStr(i + 2).ToLower & ",") > 0 Then
                        If InStr("," & MedarbejderKoderTillaegsArray & ",", ",3,") > 0 Then Exit For
                    End If
                    ' Column 4 of each matching MTTKoder row is appended, which builds the ",…,"
                    ' list checked below.
                    MedarbejderKoderTillaegsArray &= MTTKoder(NrKode, 4) & ","
                End If
            Next
        Next
        'Hvis ikke der er en sygdoms kode men vedkommende stadig er i syg funktionen, så fjern ham fra syg funktionen
        If InStr(MedarbejderKoderTillaegsArray, ",3,") = 0 AndAlso Not Fremmode_nr <= 0 Then
            ' Without a category-3 code, the employee is taken out of the sickness function,
            ' provided a category-3 function number exists.
            Plan_funk.RemoveFromFunction(CInt(Plannr_), Id1.Trim("["c).Trim("]"c), Dat, Fremmode_nr, False, False, False, False)
        End If

        'Hvis der er en sygdoms kode skal personen med i funktionerne, er vedkommende ikke det, så sættes han med ind (placering på status over funktion)

        If InStr(MedarbejderKoderTillaegsArray, ",3,") > 0 Then
            'Dette skal egentligt kun gøres hvis medarbejderen ikke findes i funktionen, det kan først implimenteres ved at se i databasen for funktioner
            Plan_funk.Fordel_efter_koder(Plannr_, Dat, Dat, Fremmode_nr, Id1, "", True, False, False, False, False, "", "", False)
            ' When no code of category "0" is present, the routine looks for the category "0"
            ' functions the employee is already placed in that day.
            If InStr(MedarbejderKoderTillaegsArray, ",0,") = 0 Then
                'Henter alle funktioner som medarbejderen allerede er sat ind i.
                Dim InFunc As String = ""
                Dim TxtResult As String = ""
                Try
                    ' These are the category "0" functions of the plan; each function's Nr gives
                    ' its column name in Ugeplan.
                    Dim sqlStr As String = "SELECT Nr, Rum FROM Ugeplanadmin WHERE Lnogle = @Lnogle AND Aplan = @Aplan AND Fremmode_kategori = '0'"
                    Dim param(1) As Data.SqlClient.SqlParameter
                    param(0) = New Data.SqlClient.SqlParameter With {.ParameterName = "@Lnogle", .Value = ParameterGrouddata.Lokalnogle}
                    param(1) = New Data.SqlClient.SqlParameter With {.ParameterName = "@Aplan", .Value = CInt(Plannr_)}
                    Dim ds = connect_db.SQL_conV2(sqlStr, "Ugeplanadmin", "GetAktiveFunk", param, False, True, "", "")
                    If ds IsNot Nothing AndAlso ds.Tables("Ugeplanadmin") IsNot Nothing AndAlso ds.Tables("Ugeplanadmin").Rows.Count > 0 Then
                        ' The day's single Ugeplan row holds the placements for each function in
                        ' columns "r" plus Nr.
                        Dim sqlStr1 As String = "SELECT * FROM Ugeplan WHERE Lnogle = @Lnogle AND Aplan = @Aplan AND Dato = @Dat"
                        Dim param1(2) As Data.SqlClient.SqlParameter
                        param1(0) = New Data.SqlClient.SqlParameter With {.ParameterName = "@Lnogle", .Value = ParameterGrouddata.Lokalnogle}
                        param1(1) = New Data.SqlClient.SqlParameter With {.ParameterName = "@Aplan", .Value = CInt(Plannr_)}
                        param1(2) = New Data.SqlClient.SqlParameter With {.ParameterName = "@Dat", .Value = Dat}
                        Dim ds1 = connect_db.SQL_conV2(sqlStr1, "Ugeplan", "GetUgeplanForDag", param1, False, True, "", "")
                        'Ugeplanadmin - Getaktive funk
                        If ds1 IsNot Nothing AndAlso ds1.Tables("Ugeplan") IsNot Nothing AndAlso ds1.Tables("Ugeplan").Rows.Count > 0 Then
                            Dim rw = ds1.Tables("Ugeplan").Rows(0)
                            For Each dr As DataRow In ds.Tables("Ugeplanadmin").Rows
                                ' Nr is converted implicitly from the row value; it builds the "r"
                                ' + Nr column name and the "Nr-" list of functions to offer for
                                ' removal.
                                Dim Nr As Integer = dr("Nr")
                                Dim Rum As String = dr("Rum").ToString
                                Dim UgeDagCol As String = "r" & Nr
                                ' The column is searched for the bracketed id, so "[12]" does not
                                ' match "[112]"; missing columns are skipped.
                                If rw.Table.Columns.Contains(UgeDagCol) AndAlso InStr(rw(UgeDagCol).ToString, Id1) > 0 Then
                                    InFunc &= Nr & "-"
                                    TxtResult &= Rum & vbLf & vbCr
                                End If
                            Next
                        End If
                    End If
                Catch ex As Exception
                    Console.WriteLine("GetAktiveFunktioner fejl: " & ex.Message)
                End Try
                TxtResult = TxtResult.Trim(CChar(vbLf)).Trim(CChar(vbCr))
                If InFunc <> "" Then
                    ' The question lists the function names (Rum) collected above.
                    Dim Str As String = "Vil du fjerne personen fra den/disse funktioner?  " & vbLf & vbCr & vbLf & vbCr & TxtResult & " "
                    Dim Caption As String = "Fjern person?"
                    Dim ButtonStyle As MessageBoxButtons = MessageBoxButtons.YesNo
                    ' The dialog is modal and owned by this form, so during a rollout the loop
                    ' waits for each answer.
                    Dim Result As DialogResult = MessageBox.Show(Me, Str, Caption, ButtonStyle)
                    If Result = DialogResult.Yes Then
                        Dim tempStr As String = ""
                        ' The "Nr-Nr-" list is trimmed of trailing dashes and split back into
                        ' single function numbers.
                        For Each func In InFunc.Trim("-"c).Split(CChar("-"))
                            ' The brackets are stripped from the id before RemoveFromFunction,
                            ' e.g. "[12]" becomes "12"; a False result adds that function's name
                            ' to the list of failures.
                            If Plan_funk.RemoveFromFunction(CInt(Plannr_), Id1.Trim("["c).Trim("]"c), Dat, func, False, False, True, False) = False Then
                                tempStr += DatoHelper.Nr2RumSpckomp(Plannr_, func) & vbCr
                            End If
                        Next
                        If tempStr <> "" Then
                            ' All failures are reported together in one message after the removal
                            ' attempts.
                            MsgBox("Kunne ikke fjerne fra følgende funktioner, pga tekst efter person" & vbCr & vbCr & tempStr)
                        End If
                    End If
                End If

            End If
        End If
    End Sub

#End Region

End Class
