' Shows the plan's functions as rows and the days of AabenDato's month as columns, each cell
' holding the short IDs of the people in that function that day. Load reads the functions whose
' period overlaps the month, and the week-plan rows from the Monday of the month's first week to
' the month's end. It then matches each row's date to a day column. planid must be numeric, and
' AabenDato and ShowOnlyAcceptPlans must be set before loading.
Imports System.Data.SqlClient

''' <summary>
''' The plan's month: a row per function and a column per day of AabenDato's month, each cell
''' holding the short IDs of the people in that function that day. With ShowOnlyAcceptPlans only
''' weeks that are approved (Godkendt on the week's Monday) are shown.
''' </summary>
Public Class Maanedsplan
    Inherits Form
    Public AabenDato As Date = Date.Today
    Public planid As String = ""
    Public ShowOnlyAcceptPlans As Boolean = False
    Private ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False}

    Public Sub New()
        Controls.Add(Grid)
        WindowState = FormWindowState.Maximized
    End Sub

    ''' <summary>
    ''' A new array is built on each call, since a SqlParameter can belong to only one command's
    ''' collection.
    ''' </summary>
    Private Function P(Fra As Date, Til As Date) As SqlParameter()
        Return {New SqlParameter("@Aplan", CInt(planid)), New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Fra", CInt(datotodate(Fra))), New SqlParameter("@Til", CInt(datotodate(Til)))}
    End Function

    Private Sub Maanedsplan_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Fra As New Date(AabenDato.Year, AabenDato.Month, 1)
        ' Til is the month's last day, so February 2024 gives the 29th.
        Dim Til As Date = Fra.AddMonths(1).AddDays(-1)
        Text = "Månedsplan " & Id2Plan(planid) & " " & Fra.ToString("MMMM yyyy")
        Dim Admin As DataTable = connect_db.SQL_con("SELECT Nr, Navn FROM Ugeplanadmin WHERE Aplan = @Aplan AND Lnogle = @Lnogle AND Funktions_Slut >= @Fra AND Funktions_Start <= @Til ORDER BY Gruppenr", "Admin", "Maanedsplan", P(Fra, Til)).Tables("Admin")
        ' Starting at the first week's Monday keeps that Monday's row, and its Godkendt, at hand
        ' when the month begins mid-week.
        Dim Uge As DataTable = connect_db.SQL_con("SELECT * FROM Ugeplan WHERE Aplan = @Aplan AND Lnogle = @Lnogle AND Dato >= @Fra AND Dato <= @Til ORDER BY Dato", "Ugeplan", "Maanedsplan", P(FindFirstDateInWeek(Fra), Til)).Tables("Ugeplan")
        Grid.Columns.Add("Funktion", "Funktion")
        For i As Integer = 0 To Til.Day - 1
            ' The column name is the integer date, so cells are found directly by a row's Dato.
            Grid.Columns.Add(datotodate(Fra.AddDays(i)), i + 1 & " " & Dagiugen(Fra.AddDays(i).DayOfWeek).Substring(0, 3))
        Next
        For Each a As DataRow In Admin.Rows
            Dim r As Integer = Grid.Rows.Add(a("Navn").ToString)
            For Each u As DataRow In Uge.Rows
                Dim Dato As String = u("Dato").ToString
                Dim Mandag() As DataRow = Uge.Select("Dato = " & datotodate(FindFirstDateInWeek(datetodato(Dato))))
                ' Days before the 1st have no column and are skipped. With ShowOnlyAcceptPlans a
                ' day is also skipped when its Monday row is missing or has an empty Godkendt.
                If Not Grid.Columns.Contains(Dato) OrElse ShowOnlyAcceptPlans AndAlso (Mandag.Length = 0 OrElse Mandag(0)("Godkendt").ToString = "") Then Continue For
                ' Each id in the function's cell becomes its short ID, and the IDs are joined by
                ' spaces.
                Grid.Rows(r).Cells(Dato).Value = String.Join(" ", All_Users.GetAllId1_fromCell(u("r" & a("Nr").ToString).ToString).Select(Function(i) Id1toID(i)))
            Next
        Next
    End Sub
End Class
