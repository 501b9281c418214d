' Lets the user pick an employee of the plan and a month, fills the grid with that month's weeks,
' and prints it. Load lists the employees employed on the plan from a month ago to a year ahead,
' and preselects the logged-on user or else the first employee. Every change of employee or month
' runs Udfyld, which reads the plan's setup and its days for the whole weeks that cover the month.
' For each day, Udfyld writes the functions from paa_planen_denne_dag followed by the employee's
' timed codes.
Imports System.Data.SqlClient

''' <summary>
''' A personal plan to print: one employee's month on one plan (Tag: the plan number), a row of
''' dates and a row of the day's functions and codes for each week.
''' </summary>
Public Class Plan_Personlig
    Inherits Form
    Private WithEvents Person As New ComboBox With {.Left = 10, .Top = 10, .Width = 250, .DropDownStyle = ComboBoxStyle.DropDownList, .DisplayMember = "FullName"}
    Private WithEvents Maaned As New DateTimePicker With {.Left = 270, .Top = 10, .Width = 150, .Format = DateTimePickerFormat.Custom, .CustomFormat = "MMMM yyyy"}
    Private WithEvents Udskriv As New Button With {.Left = 430, .Top = 8, .Text = "Udskriv"}
    Private ReadOnly Grid As New DataGridView With {.Left = 10, .Top = 40, .Width = 880, .Height = 450, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells}

    Public Sub New()
        Text = "Personlig plan"
        ClientSize = New Size(900, 500)
        Controls.AddRange({Person, Maaned, Udskriv, Grid})
        Grid.DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Grid.Columns.Add("Uge", "Uge")
        For d As Integer = 0 To 6
            ' Column d shows weekday (d + 1) Mod 7, so for d from 0 the headers run 1 to 6 and
            ' then 0.
            Grid.Columns.Add("D" & d, Dagiugen((d + 1) Mod 7, True))
        Next
    End Sub

    Private ReadOnly Property Plannr As Integer
        Get
            ' Val reads the leading number of the Tag text, so a missing or non-numeric Tag gives
            ' plan 0.
            Return CInt(Val(CStr(Tag)))
        End Get
    End Property

    Private Sub Plan_Personlig_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = "Personlig plan - " & Id2Plan(Plannr)
        Dim Fra As Integer = CInt(datotodate(Today.AddMonths(-1))), Til As Integer = CInt(datotodate(Today.AddYears(1)))
        For Each u As SingleUser In All_Users.GetAllFromPlanEmployedBetweenDatesSingleUsers(Plannr, Fra, Til).OrderBy(Function(x) x.Navn)
            Dim i As Integer = Person.Items.Add(New GroupItem(u.Navn & " (" & u.ID & ")", CStr(u.Id1)))
            ' Setting SelectedIndex raises SelectedIndexChanged, which runs Udfyld for the
            ' selected employee.
            If Logon_user IsNot Nothing AndAlso u.Id1 = Logon_user.Id1 Then Person.SelectedIndex = i
        Next
        If Person.SelectedIndex < 0 AndAlso Person.Items.Count > 0 Then Person.SelectedIndex = 0
    End Sub

    Private Sub Udfyld(sender As Object, e As EventArgs) Handles Person.SelectedIndexChanged, Maaned.ValueChanged
        Grid.Rows.Clear()
        ' With no employee selected, the grid stays empty.
        If Person.SelectedItem Is Nothing Then Return
        Dim Id1 As String = CType(Person.SelectedItem, GroupItem).ShortName
        Dim Start As New Date(Maaned.Value.Year, Maaned.Value.Month, 1)
        Dim Fra As Date = FindFirstDateInWeek(Start)
        ' Counts the weeks from the start of the week holding the 1st through the month's last
        ' day, rounding up: a week starting 3 days before a 31-day month gives (3 + 31) / 7 =
        ' 4.86, so 5 weeks.
        Dim Uger As Integer = CInt(Math.Ceiling((Start.AddMonths(1) - Fra).TotalDays / 7))
        ' Til is the last day of the last shown week, so every cell's day lies within the query
        ' range.
        Dim p() As SqlParameter = {New SqlParameter("@Aplan", Plannr), New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Fra", CInt(datotodate(Fra))), New SqlParameter("@Til", CInt(datotodate(Fra.AddDays(Uger * 7 - 1))))}
        ' The plan's whole setup is read, with no limit to the period.
        Dim Admin As DataSet = connect_db.SQL_con("SELECT * FROM Ugeplanadmin WHERE Aplan = @Aplan AND Lnogle = @Lnogle", "PlanAdmin", "Plan_Personlig", p)
        Dim Uge As DataSet = connect_db.SQL_con("SELECT * FROM Ugeplan WHERE Aplan = @Aplan AND Lnogle = @Lnogle AND Dato >= @Fra AND Dato <= @Til", "Ugeplan", "Plan_Personlig", p)
        For w As Integer = 0 To Uger - 1
            Grid.Rows.Add("Uge " & Date2Weeknumber(Fra.AddDays(w * 7)))
            ' Each week adds a date row and then a text row; r is the text row, and r - 1 is its
            ' date row.
            Dim r As Integer = Grid.Rows.Add()
            For d As Integer = 0 To 6
                Dim Dag As Date = Fra.AddDays(w * 7 + d)
                Grid.Rows(r - 1).Cells(d + 1).Value = Dag.ToShortDateString
                Dim Tekst As String = MTTliste_New.paa_planen_denne_dag(datotodate(Dag), Id1, Admin, Uge, True)
                For Each u As DataRow In Uge.Tables("Ugeplan").Select("Dato = " & datotodate(Dag))
                    ' The result is split on | and read as triples from index 2: start, end and
                    ' text. Triples with empty text are skipped.
                    Dim k() As String = Plan_funk.Hent_Brugers_koder_i_dag(Id1, u("Koder_I_Nornetix").ToString).ToString.Split("|"c)
                    For i As Integer = 2 To k.Length - 3 Step 3
                        If k(i + 2) <> "" Then Tekst &= vbCrLf & FormaterTid(k(i)) & "-" & FormaterTid(k(i + 1)) & " " & k(i + 2)
                    Next
                Next
                ' Trim removes the leading line break left when paa_planen_denne_dag returned
                ' nothing.
                Grid.Rows(r).Cells(d + 1).Value = Tekst.Trim
            Next
        Next
    End Sub

    Private Sub Udskriv_Click(sender As Object, e As EventArgs) Handles Udskriv.Click
        PrintDGV_Maaned_new_Personlig.Print_DataGridView(Grid)
    End Sub
End Class
