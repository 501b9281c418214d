Imports System.Data.SqlClient

''' <summary>
''' The active users of the site who have not read the news item shown in Nyheder (Id1nyhed):
''' their ids are missing from the item's Set1, the "-id-" list of its readers.
''' </summary>
Public Class NyhederEjLast
    Inherits Form
    Private ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}

    Public Sub New()
        Text = "Ikke læst"
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(400, 450)
        Controls.Add(Grid)
        Grid.Columns.Add("Navn", "Navn")
        Grid.Columns.Add("ID", "ID")
    End Sub

    Private Sub NyhederEjLast_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim n As DataTable = connect_db.SQL_conV2("SELECT Overskrift, Set1 FROM Nyheder WHERE Id1 = @Id1 AND Lnogle = @Lnogle", "Nyhed", "NyhederEjLast", {New SqlParameter("@Id1", Nyheder.Id1nyhed), New SqlParameter("@Lnogle", Lokalnogle)}).Tables("Nyhed")
        If n.Rows.Count = 0 Then Return
        Text = "Ikke læst: " & n.Rows(0)("Overskrift").ToString
        Dim u As DataTable = connect_db.SQL_conV2("SELECT FatherID, id, Navn FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID WHERE Lnogle = @Lnogle AND Aktive = 1 ORDER BY Navn", "Bruger", "NyhederEjLast", {New SqlParameter("@Lnogle", Lokalnogle)}).Tables("Bruger")
        For Each r As DataRow In u.Rows
            If InStr(n.Rows(0)("Set1").ToString, "-" & r("FatherID").ToString & "-") = 0 Then Grid.Rows.Add(r("Navn"), r("id"))
        Next
    End Sub
End Class
