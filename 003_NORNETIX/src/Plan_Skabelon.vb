' Edits the rota template stored per function in Ugeplanadmin.Skabelon and reads a day's entries
' back out of one. Load fetches the plan's current functions into Admin and the people employed in
' the coming year into Personer. Choosing a function splits its template into Start, Uger and a
' grid with one row per week and one column per weekday, each Chr(254) entry on its own line.
' Double-clicking a person appends "[Id1]" to the current cell. Gem rebuilds the string in the
' same order, writes it back and updates Admin's cached row.
Imports System.Data.SqlClient

''' <summary>
''' The templates of Plan_new's functions (Ugeplanadmin.Skabelon): who is put in the function on
''' each day of a rota of one or more weeks. Skabelon is the first Monday (yyyymmdd), the number of
''' weeks and then one part per day of the rota, all separated by Chr(255); a day holds entries
''' separated by Chr(254), each "[Id1]" with an optional text after it, or a free text.
''' </summary>
Public Class Plan_Skabelon
    Inherits Form
    ''' <summary>
    ''' Its SelectedIndex is used directly as the row index into Admin in VisSkabelon and Gem_Click,
    ''' so the list must show Admin's rows in their own order.
    ''' </summary>
    Private ReadOnly Funktion As New ComboBox With {.Left = 10, .Top = 10, .Width = 250, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly Start As New DateTimePicker With {.Left = 270, .Top = 10, .Width = 120, .Format = DateTimePickerFormat.Short}
    ''' <summary>
    ''' A NumericUpDown throws when given a value outside Minimum and Maximum, so VisSkabelon clamps
    ''' a stored week count into 1 to 8 before assigning it.
    ''' </summary>
    Private WithEvents Uger As New NumericUpDown With {.Left = 400, .Top = 10, .Width = 50, .Minimum = 1, .Maximum = 8, .Value = 1}
    Private WithEvents Gem As New Button With {.Left = 460, .Top = 8, .Text = "Gem"}
    ''' <summary>
    ''' One row per week of the rota and one column per weekday. With no new-row line, Gem_Click
    ''' reads exactly Uger rows of seven cells.
    ''' </summary>
    Private ReadOnly Grid As New DataGridView With {.Left = 10, .Top = 40, .Width = 760, .Height = 400, .AllowUserToAddRows = False, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells}
    ''' <summary>
    ''' Holds GroupItem objects whose ShortName is the person's Id1 as text; Personer_DoubleClick
    ''' writes that into the grid as "[Id1]".
    ''' </summary>
    Private WithEvents Personer As New ListBox With {.Left = 780, .Top = 40, .Width = 200, .Height = 400, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right, .DisplayMember = "FullName", .ValueMember = "ShortName"}
    Private Admin As DataTable

    Public Sub New()
        Text = "Skabelon"
        ClientSize = New Size(990, 450)
        Controls.AddRange({Funktion, Start, Uger, Gem, Grid, Personer})
        Grid.DefaultCellStyle.WrapMode = DataGridViewTriState.True
        ' Column d shows Dagiugen((d + 1) Mod 7): d = 0 gives index 1 and d = 6 wraps to 0, so the
        ' day with index 0 becomes the last column.
        For d As Integer = 0 To 6
            Grid.Columns.Add("D" & d, Dagiugen((d + 1) Mod 7, True))
        Next
        ' Each change of the selected function refills Start, Uger and the grid from that
        ' function's stored template.
        AddHandler Funktion.SelectedIndexChanged, AddressOf VisSkabelon
    End Sub

    ''' <summary>
    ''' The entries of the template Skabelon for day Dato, separated by Chr(255); "" when the
    ''' function has no template or the day is before its start.
    ''' </summary>
    Public Shared Function Hent_bruger_fra_skabelon(Skabelon As String, Dato As Integer, Plannr As Object) As String
        ' If() turns a Nothing template into "", which fails the length test below and returns "".
        Dim Dele() As String = If(Skabelon, "").Split(Chr(255))
        ' The start, the week count and at least one day part are needed. A day before the start
        ' gives "" rather than a negative day index.
        If Dele.Length < 3 OrElse Not IsNumeric(Dele(0)) OrElse Not IsNumeric(Dele(1)) OrElse Dato < CInt(Dele(0)) Then Return ""
        ' Days since the start, wrapped by the rota length. Example: a day 16 days after the start
        ' in a 2-week rota gives 16 Mod 14 = 2, so part Dele(4), the third day of week 1.
        Dim Dag As Integer = CInt((datetodato(Dato) - datetodato(Dele(0))).TotalDays) Mod (CInt(Dele(1)) * 7)
        ' A template with fewer day parts than its week count gives "" for the missing days. The
        ' day's Chr(254) separators become Chr(255) for the caller.
        Return If(Dag + 2 < Dele.Length, Dele(Dag + 2).Replace(Chr(254), Chr(255)), "")
    End Function

    Private Sub Plan_Skabelon_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = "Skabelon - " & Id2Plan(Plan_new.plannr)
        ' Default start for a function with no template: the first day of the current week.
        Start.Value = FindFirstDateInWeek(Today)
        ' Only functions with Overskrift '0' whose Funktions_Slut is today or later, in Gruppenr
        ' order; that row order becomes the order of Funktion's items.
        Admin = connect_db.SQL_con("SELECT Nr, Navn, Skabelon FROM Ugeplanadmin WHERE Aplan = @Aplan AND Lnogle = @Lnogle AND Overskrift = '0' AND Funktions_Slut >= @Idag ORDER BY Gruppenr", "Admin", "Plan_Skabelon", {New SqlParameter("@Aplan", Plan_new.plannr), New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Idag", CInt(datotodate(Today)))}).Tables("Admin")
        ' People employed on the plan at some point from today to a year ahead, shown by
        ' Id1toNavn's name.
        For Each u As SingleUser In All_Users.GetAllFromPlanEmployedBetweenDatesSingleUsers(Plan_new.plannr, CInt(datotodate(Today)), CInt(datotodate(Today.AddYears(1))))
            Personer.Items.Add(New GroupItem(Id1toNavn(u.Id1), CStr(u.Id1)))
        Next
        ' Bound last, once Admin and Personer are ready, because a selection made by the binding
        ' runs VisSkabelon, which reads Admin.
        Funktion.DataSource = Admin
        Funktion.DisplayMember = "Navn"
    End Sub

    Private Sub VisSkabelon(sender As Object, e As EventArgs)
        If Funktion.SelectedIndex < 0 Then Return
        Dim Dele() As String = Admin.Rows(Funktion.SelectedIndex)("Skabelon").ToString.Split(Chr(255))
        ' A template without a numeric start and week count leaves Start and Uger as they were.
        If Dele.Length > 2 AndAlso IsNumeric(Dele(0)) AndAlso IsNumeric(Dele(1)) Then
            Start.Value = datetodato(Dele(0))
            Uger.Value = Math.Min(8, Math.Max(1, CInt(Dele(1))))
        End If
        ' Called directly because assigning Uger its current value raises no ValueChanged, yet the
        ' grid must have exactly Uger rows before cells are written.
        Uger_ValueChanged(Nothing, Nothing)
        For i As Integer = 2 To Dele.Length - 1
            ' Part i goes to week (i - 2) \ 7 and day (i - 2) Mod 7, so part 9 lands in row 1,
            ' column 0. Parts beyond the shown weeks are skipped.
            If (i - 2) \ 7 < Grid.Rows.Count Then Grid.Rows((i - 2) \ 7).Cells((i - 2) Mod 7).Value = Dele(i).Replace(Chr(254), vbCrLf)
        Next
    End Sub

    Private Sub Uger_ValueChanged(sender As Object, e As EventArgs) Handles Uger.ValueChanged
        Do While Grid.Rows.Count < Uger.Value
            ' Rows.Add has already raised the count, so the header carries the new row's 1-based
            ' week number.
            Grid.Rows(Grid.Rows.Add()).HeaderCell.Value = "Uge " & Grid.Rows.Count
        Loop
        Do While Grid.Rows.Count > Uger.Value
            ' Removing from the end drops the last weeks and their entries, and the next Gem saves
            ' the template without them.
            Grid.Rows.RemoveAt(Grid.Rows.Count - 1)
        Loop
    End Sub

    Private Sub Personer_DoubleClick(sender As Object, e As EventArgs) Handles Personer.DoubleClick
        If Grid.CurrentCell Is Nothing OrElse Personer.SelectedItem Is Nothing Then Return
        Dim v As String = If(Grid.CurrentCell.Value, "").ToString
        ' Appends on a new line. An empty cell becomes "[12]"; a cell "[7]" becomes "[7]", a line
        ' break and "[12]".
        Grid.CurrentCell.Value = If(v = "", "", v & vbCrLf) & "[" & CType(Personer.SelectedItem, GroupItem).ShortName & "]"
    End Sub

    Private Sub Gem_Click(sender As Object, e As EventArgs) Handles Gem.Click
        If Funktion.SelectedIndex < 0 Then Return
        ' The stored start is moved to the first day of its week, so day parts line up with the
        ' grid's columns. The week count follows it.
        Dim Dele As New List(Of String) From {datotodate(FindFirstDateInWeek(Start.Value)), CStr(Uger.Value)}
        ' Row by row, Monday column to Sunday column: the order VisSkabelon reads and
        ' Hent_bruger_fra_skabelon counts days in.
        For Each r As DataGridViewRow In Grid.Rows
            For Each c As DataGridViewCell In r.Cells
                ' Lines split on CRLF or LF, with empty lines dropped, are joined with Chr(254).
                ' An empty cell still adds an empty part, which keeps every later day in its
                ' place.
                Dele.Add(String.Join(Chr(254), If(c.Value, "").ToString.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)))
            Next
        Next
        Dim Skabelon As String = String.Join(Chr(255), Dele)
        ' The row is found by the selected function's Nr within this plan and local key.
        connect_db.SQL_command("UPDATE Ugeplanadmin SET Skabelon = @Skabelon WHERE Aplan = @Aplan AND Lnogle = @Lnogle AND Nr = @Nr", "Plan_Skabelon", {New SqlParameter("@Skabelon", Skabelon), New SqlParameter("@Aplan", Plan_new.plannr), New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Nr", Admin.Rows(Funktion.SelectedIndex)("Nr"))})
        ' Updating the cached row lets a reselected function show what was just saved without
        ' reloading.
        Admin.Rows(Funktion.SelectedIndex)("Skabelon") = Skabelon
    End Sub
End Class
