' Lets the logged-on employee send requests for the plan whose id is in Tag, list their own recent
' ones and withdraw open ones. Send inserts a row with an empty Set_Udfoert and then refreshes.
' Udfyld refreshes through the shared Hent and Vis, narrowed to the user's Id11. Hent and Vis are
' Friend Shared, so other forms can list requests the same way with other conditions. Tag must
' hold the plan id before Load runs.
Imports System.Data.SqlClient

''' <summary>
''' The logged-on employee's requests to the planner (table Ugeplan_Forspoergsel) on the plan in
''' Tag: a kind (Art), a first day, a number of days and a text. The planner marks a request done
''' with "U" in Set_Udfoert; open requests can be withdrawn.
''' </summary>
Public Class Plan_forespoergsel_Bruger
    Inherits Form
    ''' <summary>
    ''' The text of Art, not its index, is stored. The combo's default drop-down style also lets a
    ''' typed text through.
    ''' </summary>
    Public Shared ReadOnly Arter As String() = {"Fri", "Ferie", "Afspadsering", "Byt vagt", "Andet"}
    Private ReadOnly Art As New ComboBox With {.Left = 10, .Top = 10, .Width = 120}
    Private ReadOnly Dato As New DateTimePicker With {.Left = 140, .Top = 10, .Width = 110, .Format = DateTimePickerFormat.Short}
    ''' <summary>
    ''' Stored as Days, from 1 to 365.
    ''' </summary>
    Private ReadOnly Dage As New NumericUpDown With {.Left = 260, .Top = 10, .Width = 50, .Minimum = 1, .Maximum = 365}
    Private ReadOnly Tekst As New TextBox With {.Left = 320, .Top = 10, .Width = 300}
    Private WithEvents Send As New Button With {.Left = 630, .Top = 8, .Text = "Send"}
    Private WithEvents Slet As New Button With {.Left = 710, .Top = 8, .Text = "Træk tilbage", .Width = 90}
    Private ReadOnly Grid As New DataGridView With {.Left = 10, .Top = 40, .Width = 790, .Height = 300, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}

    Public Sub New()
        Text = "Forespørgsel"
        ClientSize = New Size(810, 350)
        Controls.AddRange({Art, Dato, Dage, Tekst, Send, Slet, Grid})
        Art.Items.AddRange(Arter)
        Art.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The requests of the plan from 42 days back on, newest first, as a table for a grid; Hvor
    ''' narrows them with more conditions on parameters in p.
    ''' </summary>
    Friend Shared Function Hent(Aplan As Integer, Hvor As String, ParamArray p() As SqlParameter) As DataTable
        ' Hvor is pasted straight after the date condition, so it must begin with " AND". Its
        ' parameters in p come after @Lnogle, @Aplan and @Fra, so their names must differ from
        ' these. @Fra is datotodate of 42 days before today.
        Dim t As DataTable = connect_db.SQL_con("SELECT Id1, Id11, Dato, Days, Art, Tekst, Set_Udfoert FROM Ugeplan_Forspoergsel WHERE Lnogle = @Lnogle AND Aplan = @Aplan AND Dato >= @Fra" & Hvor & " ORDER BY Dato DESC", "Foresporgsel", "Forespoergsel",
            {New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Aplan", Aplan), New SqlParameter("@Fra", CInt(datotodate(Today.AddDays(-42))))}.Concat(p).ToArray).Tables("Foresporgsel")
        ' These display columns are added after the query and filled per row: the name from Id11,
        ' Fra from Dato, and Udført "Ja" when Set_Udfoert holds a "U".
        t.Columns.Add("Medarbejder")
        t.Columns.Add("Fra")
        t.Columns.Add("Udført")
        For Each r As DataRow In t.Rows
            r("Medarbejder") = Id1toNavn(r("Id11"))
            r("Fra") = Datatodato(r("Dato"))
            r("Udført") = If(r("Set_Udfoert").ToString.Contains("U"), "Ja", "")
        Next
        Return t
    End Function

    ''' <summary>
    ''' Expects a table shaped by Hent, since it hides four of its columns by name.
    ''' </summary>
    Friend Shared Sub Vis(Grid As DataGridView, t As DataTable)
        Grid.DataSource = t
        For Each k As String In {"Id1", "Id11", "Dato", "Set_Udfoert"}
            Grid.Columns(k).Visible = False
        Next
    End Sub

    Private Sub Udfyld()
        ' Narrows the list to the logged-on user's own requests, so Logon_user must be set.
        Vis(Grid, Hent(CInt(Tag), " AND Id11 = @Id11", New SqlParameter("@Id11", Logon_user.Id1)))
    End Sub

    Private Sub Plan_forespoergsel_Bruger_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = "Forespørgsel - " & Id2Plan(Tag)
        Udfyld()
    End Sub

    Private Sub Send_Click(sender As Object, e As EventArgs) Handles Send.Click
        ' New requests get Set_Udfoert '', so Hent shows them as not done and Slet_Click allows
        ' withdrawing them.
        connect_db.SQL_command("INSERT INTO Ugeplan_Forspoergsel (Lnogle, Aplan, Id11, Dato, Days, Art, Tekst, Set_Udfoert) VALUES (@Lnogle, @Aplan, @Id11, @Dato, @Days, @Art, @Tekst, '')", "Forespoergsel",
            {New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Aplan", CInt(Tag)), New SqlParameter("@Id11", Logon_user.Id1), New SqlParameter("@Dato", CInt(datotodate(Dato.Value))), New SqlParameter("@Days", CInt(Dage.Value)), New SqlParameter("@Art", Art.Text), New SqlParameter("@Tekst", Tekst.Text)})
        ' Only the text is cleared; kind, date and days stay for a next request.
        Tekst.Text = ""
        Udfyld()
    End Sub

    Private Sub Slet_Click(sender As Object, e As EventArgs) Handles Slet.Click
        If Grid.CurrentRow Is Nothing Then Return
        Dim r As DataRowView = CType(Grid.CurrentRow.DataBoundItem, DataRowView)
        ' Decided on the derived Udført column, so a request the planner has marked with "U"
        ' cannot be withdrawn.
        If r("Udført").ToString <> "" Then
            MsgBox("Forespørgslen er behandlet")
            Return
        End If
        ' Matching Id11 as well as Id1 limits the delete to the logged-on user's own row.
        connect_db.SQL_command("DELETE FROM Ugeplan_Forspoergsel WHERE Id1 = @Id1 AND Id11 = @Id11", "Forespoergsel", {New SqlParameter("@Id1", r("Id1")), New SqlParameter("@Id11", Logon_user.Id1)})
        Udfyld()
    End Sub
End Class
