' On opening, the grid is filled for the current week, and Vis refills it for the chosen dates.
' For each department that LonV1.Afdelingsliste gives, the week rows of User_Codes are read and
' spread into one grid row for each day that lies inside the dates and has codes. Udskriv prints
' the grid as it stands.
Imports System.Data.SqlClient

''' <summary>
''' A report of the codes of the plan's department(s) (AfdCode, as LonV1 reads it) for a period:
''' each employee's days with the codes set in NorneTix (User_Codes), for printing. Text1 is the
''' calling window's title.
''' </summary>
Public Class Rapporter
    Inherits Form
    Public AfdCode As String = ""
    Public Plannr As String = ""
    Public Text1 As String = ""
    Private WithEvents Fra As New DateTimePicker With {.Left = 10, .Top = 10, .Width = 120, .Format = DateTimePickerFormat.Short}
    Private WithEvents Til As New DateTimePicker With {.Left = 140, .Top = 10, .Width = 120, .Format = DateTimePickerFormat.Short}
    Private WithEvents Vis As New Button With {.Left = 270, .Top = 8, .Text = "Vis"}
    Private WithEvents Udskriv As New Button With {.Left = 350, .Top = 8, .Text = "Udskriv"}
    Private ReadOnly Grid As New DataGridView With {.Left = 10, .Top = 40, .Width = 780, .Height = 400, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}

    Public Sub New()
        ClientSize = New Size(800, 450)
        Controls.AddRange({Fra, Til, Vis, Udskriv, Grid})
        For Each k As String In {"Medarbejder", "Tjnr", "Dato", "Koder"}
            Grid.Columns.Add(k, k)
        Next
        ' The dates start at the first day of today's week and span seven days.
        Fra.Value = FindFirstDateInWeek(Today)
        Til.Value = Fra.Value.AddDays(6)
    End Sub

    Private Sub Rapporter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = "Rapporter - " & Text1
        ' Clicks Vis so that the grid is filled without the user asking.
        Vis.PerformClick()
    End Sub

    Private Sub Vis_Click(sender As Object, e As EventArgs) Handles Vis.Click
        Grid.Rows.Clear()
        For Each a In LonV1.Afdelingsliste(AfdCode, ParameterGrouddata.Inst)
            ' Weeks are matched by MondayDate as a yyyymmdd number. The lower bound is the first
            ' day of Fra's week, so a week that starts before a mid-week Fra is still read; its
            ' earlier days are dropped below.
            Dim t As DataTable = connect_db.SQL_con("SELECT * FROM User_Codes WHERE Inst = @Inst AND AfdCode = @Afd AND MondayDate >= @Fra AND MondayDate <= @Til AND Del = '0' ORDER BY Tjnr, MondayDate", "Koder", "Rapporter",
                {New SqlParameter("@Inst", a(0)), New SqlParameter("@Afd", a(1)), New SqlParameter("@Fra", CInt(datotodate(FindFirstDateInWeek(Fra.Value)))), New SqlParameter("@Til", CInt(datotodate(Til.Value)))}).Tables("Koder")
            For Each r As DataRow In t.Rows
                Dim u As New SingleUser
                All_Users.GetSingelUserFromTjnrAfcode(u, r("Tjnr").ToString, a(1))
                For d As Integer = 1 To 7
                    ' Column DayN holds day N of the week, so Day3 is MondayDate plus two days.
                    Dim Dag As Date = datetodato(r("MondayDate")).AddDays(d - 1)
                    ' Pipes at the ends are trimmed and inner ones become spaces, so "|A|B|" shows
                    ' as "A B". A day whose text is only pipes or empty gets no row.
                    If Dag >= Fra.Value.Date AndAlso Dag <= Til.Value.Date AndAlso r("Day" & d & "Nornetix").ToString.Trim("|"c) <> "" Then Grid.Rows.Add(u.Navn, r("Tjnr"), Dag.ToShortDateString, r("Day" & d & "Nornetix").ToString.Trim("|"c).Replace("|", " "))
                Next
            Next
        Next
    End Sub

    Private Sub Udskriv_Click(sender As Object, e As EventArgs) Handles Udskriv.Click
        PrintDGV_new.Print_DataGridView(Grid)
    End Sub
End Class
