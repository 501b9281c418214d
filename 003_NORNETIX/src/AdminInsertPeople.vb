' Adds the site's active employees who have no period on the owner form's plan to that plan,
' starting on a chosen day. Load lists them and keeps each person's Id1 in the list item. Indsæt
' appends a period to Plan_Ansat for each checked item and then closes the form. The form must be
' shown with an Owner that exposes plannr, because the plan number is read late-bound every time
' it is used.
Imports System.Data.SqlClient

''' <summary>
''' Puts active employees of the site who are not on the owner's plan (Owner.plannr) onto it,
''' employed from the chosen day: a plan period in Plan_Ansat as Opret_ny_person writes it.
''' </summary>
Public Class AdminInsertPeople
    Inherits Form
    Private ReadOnly Personer As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True, .DisplayMember = "FullName"}
    Private ReadOnly Fra As New DateTimePicker With {.Dock = DockStyle.Top, .Format = DateTimePickerFormat.Short}
    Private WithEvents Indsaet As New Button With {.Dock = DockStyle.Bottom, .Text = "Indsæt"}

    Public Sub New()
        Text = "Indsæt ansatte"
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(320, 420)
        Controls.AddRange({Personer, Fra, Indsaet})
    End Sub

    Private Function Plannr() As Integer
        Return CInt(CType(Owner, Object).plannr)
    End Function

    Private Sub AdminInsertPeople_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Periods in Plan_Ansat begin with ",plannr|", so plan 12 gives the pattern "%,12|%",
        ' which does not match ",112|". ISNULL lets users with no periods at all pass the filter.
        Dim t As DataTable = connect_db.SQL_conV2("SELECT Id1, id, Navn FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID WHERE Lnogle = @Lnogle AND Aktive = 1 AND ISNULL(Plan_Ansat, '') NOT LIKE @Plan ORDER BY Navn", "Bruger", "AdminInsertPeople",
            {New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Plan", "%," & Plannr() & "|%")}).Tables("Bruger")
        For Each r As DataRow In t.Rows
            Personer.Items.Add(New GroupItem(r("Navn").ToString & " (" & r("id").ToString & ")", r("Id1").ToString))
        Next
    End Sub

    Private Sub Indsaet_Click(sender As Object, e As EventArgs) Handles Indsaet.Click
        For Each p As GroupItem In Personer.CheckedItems
            ' The leading comma keeps the new period findable by the load pattern, and the end
            ' date 30000101 leaves it open.
            connect_db.SQL_command("UPDATE Bruger_planer SET Plan_Ansat = ISNULL(Plan_Ansat, '') + @Ansat WHERE UserID = @Id1 AND Lnogle = @Lnogle", "AdminInsertPeople",
                {New SqlParameter("@Ansat", "," & Plannr() & "|" & datotodate(Fra.Value) & "|30000101|0|Tj: |1.0000|0|0|3|M"), New SqlParameter("@Id1", CInt(p.ShortName)), New SqlParameter("@Lnogle", Lokalnogle)})
        Next
        Close()
    End Sub
End Class
