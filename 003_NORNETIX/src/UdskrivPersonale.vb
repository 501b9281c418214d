' Fills a combo box with every plan from ParameterGrouddata and every group of the local key. On
' each choice it lists that plan's or group's employees as of today in a grid sorted by name. A
' plan item's ShortName is "P" plus the plan number and a group item's is "G" plus the group's
' Id1; the first letter tells the selection handler which lookup to use. The print button passes
' the grid, as shown, to PrintDGV_new.
Imports System.Data.SqlClient

''' <summary>
''' A list of the employees on a plan or in a group, with name, ID, title and e-mail, for printing.
''' </summary>
Public Class UdskrivPersonale
    Inherits Form
    Private WithEvents Valg As New ComboBox With {.Left = 10, .Top = 10, .Width = 300, .DropDownStyle = ComboBoxStyle.DropDownList, .DisplayMember = "FullName"}
    Private WithEvents Udskriv As New Button With {.Left = 320, .Top = 8, .Text = "Udskriv"}
    Private ReadOnly Grid As New DataGridView With {.Left = 10, .Top = 40, .Width = 680, .Height = 400, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Private Grupperne As DataTable

    Public Sub New()
        Text = "Udskriv personale / grupper"
        ClientSize = New Size(700, 450)
        Controls.AddRange({Valg, Udskriv, Grid})
        For Each k As String In {"Navn", "ID", "Titel", "Email"}
            Grid.Columns.Add(k, k)
        Next
    End Sub

    Private Sub UdskrivPersonale_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The loop runs up to MaxPlaner inclusive, and slots with an empty plan number are
        ' skipped.
        For i As Integer = 0 To ParameterGrouddata.MaxPlaner
            If ParameterGrouddata.Planer(i, 0) <> "" Then Valg.Items.Add(New GroupItem("Plan: " & ParameterGrouddata.Planer(i, 1), "P" & ParameterGrouddata.Planer(i, 0)))
        Next
        ' The groups are kept in Grupperne so that the selection handler can read a group's
        ' Medlemmer without another query.
        Grupperne = connect_db.SQL_con("SELECT Id1, Gruppenavn, Medlemmer FROM Grupper WHERE Lnogle = @Lnogle ORDER BY Gruppenavn", "Grupper", "UdskrivPersonale", {New SqlParameter("@Lnogle", Lokalnogle)}).Tables("Grupper")
        For Each g As DataRow In Grupperne.Rows
            Valg.Items.Add(New GroupItem("Gruppe: " & g("Gruppenavn").ToString, "G" & g("Id1").ToString))
        Next
    End Sub

    Private Sub Valg_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Valg.SelectedIndexChanged
        Grid.Rows.Clear()
        Dim v As String = CType(Valg.SelectedItem, GroupItem).ShortName
        ' Today is passed as both start and end, so only people employed or members on today's
        ' date are listed.
        Dim Dag As Integer = CInt(datotodate(Today))
        Dim Ids As IEnumerable(Of String)
        If v.StartsWith("P") Then
            Ids = All_Users.GetAllFromPlanEmployedBetweenDatesSingleUsers(CInt(v.Substring(1)), Dag, Dag).Select(Function(u) CStr(u.Id1))
        Else
            ' The group row is found by its Id1 in the loaded table. findInGroup gives the members
            ' valid on the day as cell text, and GetAllId1_fromCell takes the Id1 values from it.
            Ids = All_Users.GetAllId1_fromCell(Grupper.findInGroup(Grupperne.Select("Id1 = " & CInt(v.Substring(1)))(0)("Medlemmer").ToString, Dag, Dag))
        End If
        For Each Id In Ids
            Dim u As New SingleUser
            All_Users.GetSingelUserFromId1(u, Id)
            ' Every id is looked up as a full user to get its name, ID, title and e-mail.
            Grid.Rows.Add(u.Navn, u.ID, u.Titel, u.ExchangeEmail)
        Next
        ' Sorting on the Navn column gives alphabetical order whichever lookup produced the ids.
        Grid.Sort(Grid.Columns("Navn"), ComponentModel.ListSortDirection.Ascending)
    End Sub

    Private Sub Udskriv_Click(sender As Object, e As EventArgs) Handles Udskriv.Click
        PrintDGV_new.Print_DataGridView(Grid)
    End Sub
End Class
