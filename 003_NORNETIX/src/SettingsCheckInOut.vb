' Loads one plan row's FlexParameter text into a ten-column grid, one row per ";"-separated line,
' and writes the edited grid back as the same text. Plannr must be set before the form is shown,
' because both the load and the save filter on it together with the local key. Saving first copies
' the joined text to Plan_new.FlexParameter, then updates the database and closes the form.
Imports System.Data.SqlClient

''' <summary>
''' The check-in/out (flex) settings of plan Plannr ([Plan].FlexParameter): one line a period,
''' "from,to,type,adjust start,adjust end,several times,only before start,only after start,only
''' before end,only after end" with lines joined by ";", as UserCheckInOut reads them.
''' </summary>
Public Class SettingsCheckInOut
    Inherits Form
    Public Shared Plannr As String = ""
    ''' <summary>
    ''' Column names in the order of the comma-separated fields; their count also limits how many
    ''' fields of a stored line are read.
    ''' </summary>
    Private Shared ReadOnly Felter As String() = {"Fra", "Til", "Type", "JusterStart", "JusterSlut", "FlereGange", "KunFoerStart", "KunEfterStart", "KunFoerSlut", "KunEfterSlut"}
    Private ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Private WithEvents Gem As New Button With {.Dock = DockStyle.Bottom, .Text = "Gem"}

    Public Sub New()
        Text = "Opsætning check ind/ud"
        ClientSize = New Size(900, 300)
        Controls.AddRange({Grid, Gem})
        For Each f As String In Felter
            Grid.Columns.Add(f, f)
        Next
    End Sub

    ''' <summary>
    ''' Builds a new parameter array on each call; CInt throws if Plannr is empty or not a number.
    ''' </summary>
    Private Function P() As SqlParameter()
        Return {New SqlParameter("@id", CInt(Plannr)), New SqlParameter("@Lnogle", Lokalnogle)}
    End Function

    Private Sub SettingsCheckInOut_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim t As DataTable = connect_db.SQL_con("SELECT FlexParameter FROM [Plan] WHERE id = @id AND Lnogle = @Lnogle", "Plan", "SettingsCheckInOut", P()).Tables("Plan")
        If t.Rows.Count = 0 Then Return
        ' Empty lines from a leading, trailing or doubled ";" are skipped; a line with more than
        ' ten fields is cut to ten, and one with fewer leaves the remaining cells empty.
        For Each Linje As String In t.Rows(0)(0).ToString.Split(";"c).Where(Function(l) l <> "")
            Grid.Rows.Add(Linje.Split(","c).Take(Felter.Length).ToArray)
        Next
    End Sub

    Private Sub Gem_Click(sender As Object, e As EventArgs) Handles Gem.Click
        Grid.EndEdit()
        ' Commas and semicolons typed into a cell are removed, since they would split the field or
        ' line when the text is read back. Empty cells give empty fields, so every saved line has
        ' ten fields, and the new-row placeholder is left out.
        Dim Linjer = Grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) String.Join(",", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) If(c.Value, "").ToString.Replace(",", "").Replace(";", ""))))
        Plan_new.FlexParameter = String.Join(";", Linjer)
        connect_db.SQL_command("UPDATE [Plan] SET FlexParameter = @Flex WHERE id = @id AND Lnogle = @Lnogle", "SettingsCheckInOut", P().Concat({New SqlParameter("@Flex", Plan_new.FlexParameter)}).ToArray)
        Close()
    End Sub
End Class
