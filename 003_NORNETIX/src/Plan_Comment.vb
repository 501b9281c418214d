' Opens one comment for editing, or writes a new one, then saves or deletes it in Ugeplan_Comment.
' The caller sets Aplan, Dato, Id11 and, for a stored comment, Id1 before showing the form; Load
' then reads the stored row over those defaults. Gem inserts when Id1 is not positive and updates
' otherwise. Both Gem and Slet end in Opdater, which asks an AutoStart owner to refresh its
' comments before closing.
Imports System.Data.SqlClient

''' <summary>
''' One comment on an employee's days in a plan (table Ugeplan_Comment: Id11 the employee, Dato to
''' EndDato, Text, Color, CreateId11 the writer). Id1 -1 writes a new comment from Dato; saving or
''' deleting refreshes the owning AutoStart.
''' </summary>
Public Class Plan_Comment
    Inherits Form
    Public Property Aplan As String = ""
    Public Property Dato As Integer
    Public Property Id11 As Integer
    ''' <summary>
    ''' Any value of 0 or below means a new comment: Load skips the read, Slet stays disabled and
    ''' Gem inserts.
    ''' </summary>
    Public Property Id1 As Integer = -1
    Private ReadOnly Slut As New DateTimePicker With {.Left = 10, .Top = 10, .Width = 120, .Format = DateTimePickerFormat.Short}
    Private ReadOnly Farve As New ComboBox With {.Left = 140, .Top = 10, .Width = 120, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly Tekst As New TextBox With {.Left = 10, .Top = 40, .Width = 370, .Height = 180, .Multiline = True, .ScrollBars = ScrollBars.Vertical}
    Private WithEvents Gem As New Button With {.Left = 10, .Top = 230, .Text = "Gem"}
    Private WithEvents Slet As New Button With {.Left = 95, .Top = 230, .Text = "Slet"}
    Private WithEvents Luk As New Button With {.Left = 180, .Top = 230, .Text = "Luk"}

    Public Sub New()
        Name = "Plan_Comment"
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        ClientSize = New Size(390, 265)
        Controls.AddRange({Slut, Farve, Tekst, Gem, Slet, Luk})
        Farve.Items.AddRange({"Fuchsia", "Yellow", "LightGreen", "LightBlue", "Orange", "Red"})
    End Sub

    Private Sub Plan_Comment_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = "Kommentar - " & Id1toNavn(Id11) & " " & Datatodato(Dato)
        ' The end starts on the start day, so a new comment spans one day unless the user moves
        ' it.
        Slut.Value = datetodato(Dato)
        Farve.SelectedIndex = 0
        Slet.Enabled = Id1 > 0
        If Id1 <= 0 Then Return
        ' The row is matched on Lnogle as well as Id1; when no row is found the new-comment
        ' defaults stay in place.
        Dim t As DataTable = connect_db.SQL_con("SELECT Dato, EndDato, Text, Color FROM Ugeplan_Comment WHERE Id1 = @Id1 AND Lnogle = @Lnogle", "Comment", "Plan_Comment", {New SqlParameter("@Id1", Id1), New SqlParameter("@Lnogle", Lokalnogle)}).Tables("Comment")
        If t.Rows.Count = 0 Then Return
        ' Dato is replaced by the stored start, which Gem later uses to clamp the end date.
        Dato = CInt(t.Rows(0)("Dato"))
        If t.Rows(0)("EndDato").ToString <> "" Then Slut.Value = datetodato(t.Rows(0)("EndDato"))
        Tekst.Text = t.Rows(0)("Text").ToString
        ' A stored colour not in the list leaves the first entry selected, and that entry is what
        ' a later save writes.
        If Farve.Items.Contains(t.Rows(0)("Color").ToString) Then Farve.SelectedItem = t.Rows(0)("Color").ToString
    End Sub

    Private Sub Opdater()
        ' Only an AutoStart owner is refreshed; with any other owner, or none, the form just
        ' closes.
        If TypeOf Owner Is AutoStart Then CType(Owner, AutoStart).RefreshComments()
        Close()
    End Sub

    Private Sub Gem_Click(sender As Object, e As EventArgs) Handles Gem.Click
        ' An end before the start is stored as the start day. CreateId11 is 0 without a logged-on
        ' user. Aplan must hold a number even for an update, because this array is built before
        ' the branch.
        Dim p() As SqlParameter = {New SqlParameter("@Id1", Id1), New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Aplan", CInt(Aplan)), New SqlParameter("@Id11", Id11), New SqlParameter("@Dato", Dato), New SqlParameter("@EndDato", CInt(datotodate(If(Slut.Value < datetodato(Dato), datetodato(Dato), Slut.Value)))), New SqlParameter("@Text", Tekst.Text), New SqlParameter("@Color", Farve.Text), New SqlParameter("@CreateId11", If(Logon_user Is Nothing, 0, Logon_user.Id1))}
        If Id1 > 0 Then
            ' An update changes only end, text and colour; Aplan, Id11, Dato and CreateId11 keep
            ' the values first written.
            connect_db.SQL_command("UPDATE Ugeplan_Comment SET EndDato = @EndDato, Text = @Text, Color = @Color WHERE Id1 = @Id1 AND Lnogle = @Lnogle", "Plan_Comment", p)
        Else
            connect_db.SQL_command("INSERT INTO Ugeplan_Comment (Lnogle, Aplan, Id11, Dato, EndDato, Text, Color, CreateId11) VALUES (@Lnogle, @Aplan, @Id11, @Dato, @EndDato, @Text, @Color, @CreateId11)", "Plan_Comment", p)
        End If
        Opdater()
    End Sub

    Private Sub Slet_Click(sender As Object, e As EventArgs) Handles Slet.Click
        If MsgBox("Slet kommentaren?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Return
        ' Slet is enabled only when Id1 is positive, so this deletes a stored comment.
        connect_db.SQL_command("DELETE FROM Ugeplan_Comment WHERE Id1 = @Id1 AND Lnogle = @Lnogle", "Plan_Comment", {New SqlParameter("@Id1", Id1), New SqlParameter("@Lnogle", Lokalnogle)})
        Opdater()
    End Sub

    Private Sub Luk_Click(sender As Object, e As EventArgs) Handles Luk.Click
        Close()
    End Sub
End Class
