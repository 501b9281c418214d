' Edits the Grupper rows of the current Lokalnogle in one of two modes, chosen when the form
' loads. In the full editor, Liste selects a group, its members fill a grid, and Gem writes the
' whole Medlemmer text back. In shared-person mode, a checked list ticks each group that holds the
' person, and each tick is written at once. LaesGrupper reloads the table after every write and
' fills both Liste and Bruger, so their indexes match Grupperne's rows. findInGroup reads the same
' entry format without any form state.
Imports System.Data.SqlClient

''' <summary>
''' The department's groups of employees (table Grupper: Gruppenavn and Medlemmer). Medlemmer
''' holds one entry per member, separated by ",": "[Id1]" for a member at all times, or
''' "[Id1]Fra-Til" (yyyymmdd) for a member in that period; lists and counts find members by
''' "[Id1]". With ShowOnlySharedPerson set to a user's Id1, the window only adds or removes that
''' user in the groups.
''' </summary>
Public Class Grupper
    Inherits Form
    ''' <summary>
    ''' Shared, so the caller sets it before showing the form. An empty value gives the full editor,
    ''' and FormClosed clears it so the next window opens in that mode.
    ''' </summary>
    Public Shared ShowOnlySharedPerson As String = ""
    Private ReadOnly Liste As New ListBox With {.Dock = DockStyle.Left, .Width = 200, .DisplayMember = "Gruppenavn", .ValueMember = "Id1"}
    Private ReadOnly Navn As New TextBox With {.Left = 210, .Top = 10, .Width = 250}
    Private WithEvents Ny As New Button With {.Left = 470, .Top = 8, .Text = "Ny"}
    Private WithEvents Slet As New Button With {.Left = 550, .Top = 8, .Text = "Slet"}
    Private WithEvents Gem As New Button With {.Left = 630, .Top = 8, .Text = "Gem"}
    Private ReadOnly Medlemmer As New DataGridView With {.Left = 210, .Top = 40, .Width = 500, .Height = 400, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left}
    Private WithEvents Bruger As New CheckedListBox With {.Left = 210, .Top = 40, .Width = 500, .Height = 400, .CheckOnClick = True, .Visible = False}
    Private Grupperne As DataTable
    Private Brugere As DataTable
    ''' <summary>
    ''' True while LaesGrupper refills Bruger, so that Bruger_ItemCheck ignores checks raised during
    ''' the fill.
    ''' </summary>
    Private Laeser As Boolean

    Public Sub New()
        Text = "Grupper"
        ClientSize = New Size(720, 450)
        Controls.AddRange({Liste, Navn, Ny, Slet, Gem, Medlemmer, Bruger})
        AddHandler Liste.SelectedIndexChanged, AddressOf VisGruppe
    End Sub

    ''' <summary>
    ''' The members of Medlemmer who belong to the group on some day from Fra to Til (yyyymmdd), as
    ''' "[Id1],[Id1]"; "" when none.
    ''' </summary>
    Public Shared Function findInGroup(Medlemmer As String, Fra As Integer, Til As Integer) As String
        Dim Fundet As New List(Of String)
        ' Each entry gives the id in group 1 and an optional start and end date. A missing start
        ' counts as 0 and a missing end as 30000101, so an undated entry covers every day.
        ' Example: "[7]20240101-20240630,[9]" with Fra 20240701 and Til 20240707 drops [7], whose
        ' end lies before Fra, and returns "[9]". "[5]-20241231" reads as start 0 and end
        ' 20241231.
        For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(If(Medlemmer, ""), "\[([^\]]*)\](\d{8})?-?(\d{8})?")
            Dim Start As Integer = If(m.Groups(2).Success, CInt(m.Groups(2).Value), 0)
            Dim Slut As Integer = If(m.Groups(3).Success, CInt(m.Groups(3).Value), 30000101)
            ' A period counts when it starts on or before Til and ends on or after Fra. An id with
            ' several matching periods is listed only once.
            If Start <= Til AndAlso Slut >= Fra AndAlso Not Fundet.Contains("[" & m.Groups(1).Value & "]") Then Fundet.Add("[" & m.Groups(1).Value & "]")
        Next
        Return String.Join(",", Fundet)
    End Function

    Private Sub Grupper_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Brugere holds the active users of the department other than Admin. It serves both as the
        ' grid's name list and as the map between Navn and UserID.
        Brugere = connect_db.SQL_con("SELECT UserID, Navn FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = FatherID WHERE Lnogle = @Lnogle AND Aktive = 1 AND Bruger <> 'Admin' ORDER BY Navn", "Brugere", "Grupper", {New SqlParameter("@Lnogle", Lokalnogle)}).Tables("Brugere")
        ' The cells hold the Navn text, not the id, so Gem_Click looks the UserID up by name.
        Medlemmer.Columns.Add(New DataGridViewComboBoxColumn With {.Name = "Id1", .HeaderText = "Medarbejder", .DataSource = Brugere, .DisplayMember = "Navn", .ValueMember = "Navn", .Width = 250})
        Medlemmer.Columns.Add("Fra", "Fra (dd-mm-åååå)")
        Medlemmer.Columns.Add("Til", "Til (dd-mm-åååå)")
        ' Shared-person mode hides every editing control and moves Bruger to the left edge, where
        ' Liste stood.
        If ShowOnlySharedPerson <> "" Then
            Text = "Grupper for " & Id1toNavn(ShowOnlySharedPerson)
            Medlemmer.Visible = False
            Bruger.Visible = True
            Navn.Visible = False
            Ny.Visible = False
            Slet.Visible = False
            Liste.Visible = False
            Bruger.Left = 10
        End If
        LaesGrupper()
    End Sub

    Private Sub LaesGrupper()
        Grupperne = connect_db.SQL_con("SELECT Id1, Gruppenavn, Medlemmer FROM Grupper WHERE Lnogle = @Lnogle ORDER BY Gruppenavn", "Grupper", "Grupper", {New SqlParameter("@Lnogle", Lokalnogle)}).Tables("Grupper")
        ' Binding the source can raise SelectedIndexChanged, so Grupperne is assigned before this
        ' line for VisGruppe to read.
        Liste.DataSource = Grupperne
        Laeser = True
        Bruger.Items.Clear()
        ' Items are added in row order, so an item's index is its row in Grupperne, which
        ' Bruger_ItemCheck relies on.
        For Each g As DataRow In Grupperne.Rows
            ' An item is ticked when any entry of the person is present, dated or not, because
            ' only "[Id1]" is searched for.
            Bruger.Items.Add(g("Gruppenavn").ToString, InStr(g("Medlemmer").ToString, "[" & ShowOnlySharedPerson & "]") > 0)
        Next
        Laeser = False
    End Sub

    Private Sub VisGruppe(sender As Object, e As EventArgs)
        Medlemmer.Rows.Clear()
        If Liste.SelectedIndex < 0 Then Return
        Dim g As DataRow = Grupperne.Rows(Liste.SelectedIndex)
        Navn.Text = g("Gruppenavn").ToString
        For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(g("Medlemmer").ToString, "\[([^\]]*)\](\d{8})?-?(\d{8})?")
            ' Entries whose id is not in Brugere get no grid row, so a save from this grid leaves
            ' them out of Medlemmer.
            If Brugere.Select("UserID = '" & m.Groups(1).Value.Replace("'", "") & "'").Length = 0 Then Continue For
            Dim i As Integer = Medlemmer.Rows.Add()
            Medlemmer.Rows(i).Cells("Id1").Value = Brugere.Select("UserID = '" & m.Groups(1).Value.Replace("'", "") & "'")(0)("Navn")
            ' Dates are shown as short dates; Dato turns the edited text back into yyyymmdd.
            If m.Groups(2).Success Then Medlemmer.Rows(i).Cells("Fra").Value = datetodato(m.Groups(2).Value).ToShortDateString
            If m.Groups(3).Success Then Medlemmer.Rows(i).Cells("Til").Value = datetodato(m.Groups(3).Value).ToShortDateString
        Next
    End Sub

    ''' <summary>
    ''' An empty or unreadable cell gives "", which leaves that end of the period open.
    ''' </summary>
    Private Shared Function Dato(v As Object) As String
        Dim d As Date
        Return If(v IsNot Nothing AndAlso Date.TryParse(v.ToString, d), datotodate(d), "")
    End Function

    Private Sub Ny_Click(sender As Object, e As EventArgs) Handles Ny.Click
        ' Index -1 makes Gem_Click insert a new row instead of updating one.
        Liste.SelectedIndex = -1
        Navn.Text = ""
        Medlemmer.Rows.Clear()
        Navn.Focus()
    End Sub

    Private Sub Slet_Click(sender As Object, e As EventArgs) Handles Slet.Click
        If Liste.SelectedIndex < 0 OrElse MsgBox("Slet gruppen '" & Navn.Text & "'?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Return
        connect_db.SQL_command("DELETE FROM Grupper WHERE Id1 = @Id1 AND Lnogle = @Lnogle", "Grupper", {New SqlParameter("@Id1", Liste.SelectedValue), New SqlParameter("@Lnogle", Lokalnogle)})
        LaesGrupper()
    End Sub

    Private Sub Gem_Click(sender As Object, e As EventArgs) Handles Gem.Click
        If ShowOnlySharedPerson <> "" Then
            ' In shared-person mode each tick was already saved by Bruger_ItemCheck, so Gem only
            ' closes the window.
            Close()
            Return
        End If
        If Navn.Text.Trim = "" Then
            MsgBox("Gruppen skal have et navn")
            Return
        End If
        Dim m As New List(Of String)
        For Each r As DataGridViewRow In Medlemmer.Rows
            ' Skips the grid's blank new row and any row without a chosen person.
            If r.IsNewRow OrElse r.Cells("Id1").Value Is Nothing Then Continue For
            Dim Fra As String = Dato(r.Cells("Fra").Value), Til As String = Dato(r.Cells("Til").Value)
            ' An entry with neither date is stored as "[UserID]". With only one date, the other
            ' side stays empty, as "[UserID]20240101-" or "[UserID]-20241231", and findInGroup
            ' reads that empty side as an open end.
            m.Add("[" & Brugere.Select("Navn = '" & r.Cells("Id1").Value.ToString.Replace("'", "''") & "'")(0)("UserID").ToString & "]" & If(Fra & Til = "", "", Fra & "-" & Til))
        Next
        ' The INSERT uses no @Id1, so -1 only gives the parameter a value for a new group.
        Dim p() As SqlParameter = {New SqlParameter("@Navn", Navn.Text.Trim), New SqlParameter("@Medlemmer", String.Join(",", m)), New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Id1", If(Liste.SelectedIndex < 0, -1, Liste.SelectedValue))}
        If Liste.SelectedIndex < 0 Then
            connect_db.SQL_command("INSERT INTO Grupper (Gruppenavn, Medlemmer, Lnogle) VALUES (@Navn, @Medlemmer, @Lnogle)", "Grupper", p)
        Else
            connect_db.SQL_command("UPDATE Grupper SET Gruppenavn = @Navn, Medlemmer = @Medlemmer WHERE Id1 = @Id1 AND Lnogle = @Lnogle", "Grupper", p)
        End If
        ' Reloading gives an inserted group its Id1 and puts Liste back in name order.
        LaesGrupper()
    End Sub

    Private Sub Bruger_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles Bruger.ItemCheck
        If Laeser Then Return
        Dim g As DataRow = Grupperne.Rows(e.Index)
        Dim Id As String = "[" & ShowOnlySharedPerson & "]"
        ' Every entry of the person is removed, dated ones too, and an undated one is added back
        ' when the item is being ticked. Ticking therefore makes the person a member at all times,
        ' and unticking ends all their periods.
        Dim m As List(Of String) = g("Medlemmer").ToString.Split(","c).Where(Function(x) x <> "" AndAlso Not x.StartsWith(Id)).ToList
        If e.NewValue = CheckState.Checked Then m.Add(Id)
        ' The in-memory row is updated as well, so a later tick in the same window starts from the
        ' saved text.
        g("Medlemmer") = String.Join(",", m)
        connect_db.SQL_command("UPDATE Grupper SET Medlemmer = @Medlemmer WHERE Id1 = @Id1 AND Lnogle = @Lnogle", "Grupper", {New SqlParameter("@Medlemmer", g("Medlemmer")), New SqlParameter("@Id1", g("Id1")), New SqlParameter("@Lnogle", Lokalnogle)})
    End Sub

    Private Sub Grupper_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ShowOnlySharedPerson = ""
    End Sub
End Class
