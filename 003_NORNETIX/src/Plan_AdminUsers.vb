''' <summary>
''' The employees of each plan for the administrator; a double click opens the employee's data
''' (RedigerData) for that plan.
''' </summary>
Public Class Plan_AdminUsers
    Inherits Form
    ''' <summary>
    ''' Each item is a GroupItem showing FullName; its ShortName is read as the plan number by the
    ''' grid query and by RedigerData.
    ''' </summary>
    Private WithEvents Plan As New ComboBox With {.Left = 10, .Top = 10, .Width = 300, .DropDownStyle = ComboBoxStyle.DropDownList, .DisplayMember = "FullName"}
    Private WithEvents Grid As New DataGridView With {.Left = 10, .Top = 40, .Width = 580, .Height = 400, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}

    Public Sub New()
        Text = "Planer og ansatte"
        ClientSize = New Size(600, 450)
        Controls.AddRange({Plan, Grid})
        For Each k As String In {"Id1", "Navn", "ID", "Titel"}
            Grid.Columns.Add(k, k)
        Next
        ' Id1 stays hidden but is kept in every row so a double click can hand it to RedigerData.
        Grid.Columns("Id1").Visible = False
    End Sub

    Private Sub Plan_AdminUsers_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' MaxPlaner is an inclusive upper bound; slots with an empty column 0 are skipped.
        For i As Integer = 0 To ParameterGrouddata.MaxPlaner
            If ParameterGrouddata.Planer(i, 0) <> "" Then Plan.Items.Add(New GroupItem(ParameterGrouddata.Planer(i, 1), ParameterGrouddata.Planer(i, 0)))
        Next
        ' Selecting the first plan raises SelectedIndexChanged, which fills the grid; with no
        ' plans the grid stays empty.
        If Plan.Items.Count > 0 Then Plan.SelectedIndex = 0
    End Sub

    Private Sub Plan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Plan.SelectedIndexChanged
        Grid.Rows.Clear()
        ' Employees employed on the plan between today and one year ahead, sorted by Navn.
        For Each u As SingleUser In All_Users.GetAllFromPlanEmployedBetweenDatesSingleUsers(CInt(CType(Plan.SelectedItem, GroupItem).ShortName), CInt(datotodate(Today)), CInt(datotodate(Today.AddYears(1)))).OrderBy(Function(x) x.Navn)
            Grid.Rows.Add(u.Id1, u.Navn, u.ID, u.Titel)
        Next
    End Sub

    Private Sub Grid_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles Grid.CellDoubleClick
        ' A double click on the header row gives RowIndex -1 and is ignored.
        If e.RowIndex < 0 Then Return
        Dim f As New RedigerData With {.Tag = Grid.Rows(e.RowIndex).Cells("Id1").Value, .Plannr = CType(Plan.SelectedItem, GroupItem).ShortName, .FromPlanAdminUsers = True}
        f.ShowDialog(Me)
        ' After the modal dialog closes, the shared user list is rebuilt and the grid refilled, so
        ' edits made in RedigerData show here.
        Plan_funk.Alle_Users = New All_Users(True)
        Plan_SelectedIndexChanged(Nothing, Nothing)
    End Sub
End Class
