' Shows one employee's history from the PlusTimeLog table in a read-only grid. On load the form
' builds a header, a six-column grid and a close button, then queries the log rows for the
' employee and institution, newest first. Each database row becomes one grid row, whose text and
' background colour depend on its Action value. Helper functions turn dates and a percentage into
' display text. For updates they show "old -> new" only when the two values differ. The public
' fields must be set before the form loads, because Load reads them straight away.
Imports System.Data.SqlClient

Public Class PlustidLogForm

    ''' <summary>
    ''' These fields are filled by the caller before the form is shown. The three ids filter the
    ''' query, and EmployeeName feeds the header subtitle and the avatar initials.
    ''' </summary>
    Public EmployeeUserId As Integer
    Public EmployeeName As String = ""
    Public EmployeeTopInst As String = ""
    Public EmployeeInst As String = ""

    ' UI elements
    Private dgvLog As DataGridView
    Private WithEvents btnLuk As PillButton

    Private Sub PlustidLogForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "Plustid Log"
        Me.BackColor = VagtplanColors.PageBg
        Me.MinimumSize = New Size(900, 500)
        ' BuildUI has to run first, because LoadLog writes into dgvLog, which does not exist until
        ' BuildUI creates it.
        BuildUI()
        LoadLog()
    End Sub

    Private Sub BuildUI()
        ' Header bar
        Dim header As New VagtplanHeader()
        header.Title = "Plustid Log"
        header.Subtitle = EmployeeName
        header.ShowHamburger = False
        header.AvatarInitials = GetInitials(EmployeeName)
        header.Dock = DockStyle.Top
        Me.Controls.Add(header)

        ' Content panel
        Dim contentPanel As New Panel()
        contentPanel.Dock = DockStyle.Fill
        contentPanel.Padding = New Padding(16, 8, 16, 8)
        Me.Controls.Add(contentPanel)
        ' Docking runs in reverse z-order. Bringing the Fill panel to the front makes it dock
        ' last, so it takes only the space left below the header instead of sliding under it.
        contentPanel.BringToFront()

        dgvLog = New DataGridView()
        dgvLog.ReadOnly = True
        dgvLog.AllowUserToAddRows = False
        dgvLog.AllowUserToDeleteRows = False
        dgvLog.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvLog.MultiSelect = False
        dgvLog.RowHeadersVisible = False
        dgvLog.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgvLog.BackgroundColor = Color.White
        dgvLog.BorderStyle = BorderStyle.FixedSingle
        dgvLog.Font = New Font("Segoe UI", 9)
        dgvLog.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 9, FontStyle.Bold)
        dgvLog.ColumnHeadersDefaultCellStyle.BackColor = VagtplanColors.HeaderBg
        dgvLog.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
        dgvLog.EnableHeadersVisualStyles = False
        dgvLog.ColumnHeadersHeight = 32

        ' These column names are the keys LoadLog uses to set cells. The FillWeight values are
        ' relative shares of the width, not percentages.
        dgvLog.Columns.Add("Tidspunkt", "Tidspunkt")
        dgvLog.Columns("Tidspunkt").FillWeight = 15
        dgvLog.Columns.Add("Handling", "Handling")
        dgvLog.Columns("Handling").FillWeight = 10
        dgvLog.Columns.Add("FraDato", "Fra dato")
        dgvLog.Columns("FraDato").FillWeight = 18
        dgvLog.Columns.Add("TilDato", "Til dato")
        dgvLog.Columns("TilDato").FillWeight = 18
        dgvLog.Columns.Add("TimerUge", "Timer/uge")
        dgvLog.Columns("TimerUge").FillWeight = 18
        dgvLog.Columns.Add("AendretAf", "Ændret af")
        dgvLog.Columns("AendretAf").FillWeight = 12

        dgvLog.Dock = DockStyle.Fill

        ' Close button at bottom
        Dim flow As New FlowLayoutPanel()
        flow.FlowDirection = FlowDirection.LeftToRight
        flow.Dock = DockStyle.Bottom
        flow.Height = 45
        flow.Padding = New Padding(0, 8, 0, 0)

        btnLuk = New PillButton()
        btnLuk.Text = "Luk"
        btnLuk.Size = New Size(100, 30)
        btnLuk.IsToggle = False
        btnLuk.ActiveColor = Color.FromArgb(200, 200, 200)
        btnLuk.InactiveColor = Color.FromArgb(200, 200, 200)
        btnLuk.InactiveTextColor = Color.Black
        btnLuk.IsActive = False
        flow.Controls.Add(btnLuk)

        ' The flow panel is added last, so it docks to the bottom first and the Fill grid takes
        ' the remaining height.
        contentPanel.Controls.Add(dgvLog)
        contentPanel.Controls.Add(flow)
    End Sub

    Private Sub LoadLog()
        ' Clearing first means a repeat call does not add the rows twice.
        dgvLog.Rows.Clear()

        Try
            ' The array bound is 2, so it holds three parameters. The institution ids are passed
            ' as the strings held in the public fields.
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@TopInstitutionId", EmployeeTopInst)
            params(1) = New SqlParameter("@InstitutionId", EmployeeInst)
            params(2) = New SqlParameter("@EmployeeId", EmployeeUserId)

            ' ORDER BY ChangedDate DESC puts the newest change in the top row of the grid.
            Dim ds As DataSet = CType(connect_db.SQL_conV2("SELECT [Action], OldDateFrom, OldDateTo, OldPercentage, NewDateFrom, NewDateTo, NewPercentage, ChangedBy, ChangedDate FROM PlusTimeLog WHERE TopInstitutionId = @TopInstitutionId AND InstitutionId = @InstitutionId AND EmployeeId = @EmployeeId ORDER BY ChangedDate DESC", "PlusTimeLog", "PlustidLogForm_Load", params, False, True, "", ""), DataSet)

            For Each row As DataRow In ds.Tables("PlusTimeLog").Rows
                Dim idx As Integer = dgvLog.Rows.Add()
                Dim actionType As String = row("Action").ToString()

                dgvLog.Rows(idx).Cells("Tidspunkt").Value = If(IsDBNull(row("ChangedDate")), "", CDate(row("ChangedDate")).ToString("dd-MM-yyyy HH:mm"))
                dgvLog.Rows(idx).Cells("AendretAf").Value = If(IsDBNull(row("ChangedBy")), "", row("ChangedBy").ToString())

                ' An Action value other than these three still gets a row with its time and
                ' author, but the other cells stay blank and the row has no tint.
                Select Case actionType
                    Case "INSERT"
                        dgvLog.Rows(idx).Cells("Handling").Value = "Oprettet"
                        dgvLog.Rows(idx).Cells("FraDato").Value = FormatDate(row("NewDateFrom"))
                        dgvLog.Rows(idx).Cells("TilDato").Value = FormatDate(row("NewDateTo"))
                        dgvLog.Rows(idx).Cells("TimerUge").Value = FormatTimer(row("NewPercentage"))
                        dgvLog.Rows(idx).DefaultCellStyle.BackColor = Color.FromArgb(232, 245, 233) ' green tint
                    Case "UPDATE"
                        dgvLog.Rows(idx).Cells("Handling").Value = "Ændret"
                        ' Old and new values are combined here, for example "01-01-2024 ->
                        ' 01-02-2024", or just one date when nothing changed.
                        dgvLog.Rows(idx).Cells("FraDato").Value = FormatChange(row("OldDateFrom"), row("NewDateFrom"), True)
                        dgvLog.Rows(idx).Cells("TilDato").Value = FormatChange(row("OldDateTo"), row("NewDateTo"), True)
                        dgvLog.Rows(idx).Cells("TimerUge").Value = FormatTimerChange(row("OldPercentage"), row("NewPercentage"))
                        dgvLog.Rows(idx).DefaultCellStyle.BackColor = Color.FromArgb(255, 249, 196) ' yellow tint
                    Case "DELETE"
                        dgvLog.Rows(idx).Cells("Handling").Value = "Slettet"
                        dgvLog.Rows(idx).Cells("FraDato").Value = FormatDate(row("OldDateFrom"))
                        dgvLog.Rows(idx).Cells("TilDato").Value = FormatDate(row("OldDateTo"))
                        dgvLog.Rows(idx).Cells("TimerUge").Value = FormatTimer(row("OldPercentage"))
                        dgvLog.Rows(idx).DefaultCellStyle.BackColor = Color.FromArgb(255, 205, 210) ' red tint
                End Select
            Next
        Catch ex As Exception
            ' Any exception, including a failed CDate or CDec on a row, stops the loop. Rows
            ' already added stay in the grid.
            MessageBox.Show("Fejl ved indlæsning af log: " & ex.Message, "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Function FormatDate(val As Object) As String
        ' A null date is shown as an open end, and this text is used for both the from and the to
        ' date.
        If IsDBNull(val) Then Return "Ingen slutdato"
        Return CDate(val).ToString("dd-MM-yyyy")
    End Function

    Private Function FormatTimer(pctVal As Object) As String
        If IsDBNull(pctVal) Then Return ""
        ' The percentage is scaled to a 37-hour week, so 50 gives 18.5 and 100 gives 37.0. The
        ' decimal separator comes from the current culture.
        Dim hoursPerWeek As Decimal = CDec(pctVal) / 100 * 37
        Return hoursPerWeek.ToString("0.0") & " t/uge"
    End Function

    ''' <summary>
    ''' The asDate False branch would use the raw ToString text, but both callers in this form pass
    ''' True.
    ''' </summary>
    Private Function FormatChange(oldVal As Object, newVal As Object, asDate As Boolean) As String
        Dim oldStr As String
        Dim newStr As String

        If IsDBNull(oldVal) Then
            oldStr = "Ingen slutdato"
        Else
            oldStr = If(asDate, CDate(oldVal).ToString("dd-MM-yyyy"), oldVal.ToString())
        End If

        If IsDBNull(newVal) Then
            newStr = "Ingen slutdato"
        Else
            newStr = If(asDate, CDate(newVal).ToString("dd-MM-yyyy"), newVal.ToString())
        End If

        ' Equal texts collapse to one value. When both sides are null, the result is a single
        ' "Ingen slutdato".
        If oldStr = newStr Then Return oldStr
        Return oldStr & " -> " & newStr
    End Function

    Private Function FormatTimerChange(oldPct As Object, newPct As Object) As String
        Dim oldStr As String = FormatTimer(oldPct)
        Dim newStr As String = FormatTimer(newPct)
        ' Comparing the formatted strings means 50 and 60 give "18.5 t/uge -> 22.2 t/uge". Two
        ' nulls give an empty string.
        If oldStr = newStr Then Return oldStr
        Return oldStr & " -> " & newStr
    End Function

    Private Function GetInitials(fullName As String) As String
        If String.IsNullOrWhiteSpace(fullName) Then Return "??"
        ' Trimming first means the first and last parts are not empty, so "Ab Cd Ef" gives "AE". A
        ' single word like "Xy" gives "XY", and a single letter falls through to "??".
        Dim parts = fullName.Trim().Split(" "c)
        If parts.Length >= 2 Then
            Return (parts(0)(0).ToString() & parts(parts.Length - 1)(0).ToString()).ToUpper()
        ElseIf parts.Length = 1 AndAlso parts(0).Length >= 2 Then
            Return parts(0).Substring(0, 2).ToUpper()
        Else
            Return "??"
        End If
    End Function

    Private Sub btnLuk_Click(sender As Object, e As EventArgs) Handles btnLuk.Click
        ' The form closes without saving anything, since the grid is read-only.
        Me.Close()
    End Sub

End Class
