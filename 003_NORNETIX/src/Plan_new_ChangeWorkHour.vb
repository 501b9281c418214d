Imports System.Data.SqlClient

''' <summary>
''' The work hours of one function of Plan_new's plan (Tag holds its Nr): Modetid_avanceret in
''' Ugeplanadmin, 14 days (Monday to Sunday of week 1, then of week 2), "from" Chr(254) "to" a day
''' and Chr(255) between the days, times without colon. A function without them starts from its
''' Start and Slut.
''' </summary>
Public Class Plan_new_ChangeWorkHour
    Inherits Form
    Private ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .RowHeadersWidth = 130, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Private WithEvents Gem As New Button With {.Dock = DockStyle.Bottom, .Text = "Gem"}

    Public Sub New()
        Text = "Arbejdstider"
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(330, 420)
        Controls.AddRange({Grid, Gem})
        Grid.Columns.Add("Fra", "Fra")
        Grid.Columns.Add("Til", "Til")
    End Sub

    Private Function P() As SqlParameter()
        Return {New SqlParameter("@Aplan", Plan_new.plannr), New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Nr", CInt(Tag))}
    End Function

    Private Sub Plan_new_ChangeWorkHour_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim t As DataTable = connect_db.SQL_conV2("SELECT TOP 1 Navn, Start, Slut, Modetid_avanceret FROM Ugeplanadmin WHERE Aplan = @Aplan AND Lnogle = @Lnogle AND Nr = @Nr", "Funk", "Plan_new_ChangeWorkHour", P()).Tables("Funk")
        If t.Rows.Count = 0 Then Return
        Text = "Arbejdstider: " & t.Rows(0)("Navn").ToString
        Dim Dage() As String = t.Rows(0)("Modetid_avanceret").ToString.Split(Chr(255))
        For d As Integer = 0 To 13
            Dim Tider() As String = If(Dage.Length = 14, Dage(d), t.Rows(0)("Start").ToString & Chr(254) & t.Rows(0)("Slut").ToString).Split(Chr(254))
            Grid.Rows.Add(FormaterTid(Tider(0)), FormaterTid(If(Tider.Length > 1, Tider(1), "")))
            Grid.Rows(d).HeaderCell.Value = "Uge " & (d \ 7 + 1) & " " & Dagiugen((d + 1) Mod 7, True)
        Next
    End Sub

    Private Sub Gem_Click(sender As Object, e As EventArgs) Handles Gem.Click
        Grid.EndEdit()
        Dim Dage = Grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) If(r.Cells(0).Value, "").ToString.Replace(":", "").Trim & Chr(254) & If(r.Cells(1).Value, "").ToString.Replace(":", "").Trim)
        connect_db.SQL_command("UPDATE Ugeplanadmin SET Modetid_avanceret = @Tider WHERE Aplan = @Aplan AND Lnogle = @Lnogle AND Nr = @Nr", "Plan_new_ChangeWorkHour", P().Concat({New SqlParameter("@Tider", String.Join(Chr(255), Dage))}).ToArray)
        DialogResult = DialogResult.OK
    End Sub
End Class
