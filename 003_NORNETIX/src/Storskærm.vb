Imports System.Data.SqlClient

''' <summary>
''' The big screen layouts of plan Aplan (ShowLayoutAdmin): a name, whether it is active and the
''' functions it shows (Funktioner, function numbers joined by ","; empty for all). The active
''' layouts are opened from the news window's plan menu (ShowLayout).
''' </summary>
Public Class Storskærm
    Inherits Form
    Public Aplan As Integer
    Private ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Private WithEvents Gem As New Button With {.Dock = DockStyle.Bottom, .Text = "Gem"}
    Private ds As DataSet, da As SqlDataAdapter

    Public Sub New()
        Text = "Storskærm"
        ClientSize = New Size(600, 300)
        Controls.AddRange({Grid, Gem})
    End Sub

    Private Sub Storskaerm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim o() As Object = connect_db.SQL_con("SELECT * FROM ShowLayoutAdmin WHERE Aplan = @Aplan AND Lnogle = @Lnogle ORDER BY PlanName", "Plan", "Storskærm", {New SqlParameter("@Aplan", Aplan), New SqlParameter("@Lnogle", Lokalnogle)}, True)
        ds = o(0) : da = o(1)
        ds.Tables("Plan").Columns("Aplan").DefaultValue = Aplan
        ds.Tables("Plan").Columns("Lnogle").DefaultValue = Lokalnogle
        ds.Tables("Plan").Columns("Active").DefaultValue = "True"
        NyRaekke.Tilbyd(Grid, ds.Tables("Plan"), "PlanName", "Funktioner")
        Grid.DataSource = ds.Tables("Plan")
        For Each k As String In {"Id1", "Aplan", "Lnogle"}
            If Grid.Columns.Contains(k) Then Grid.Columns(k).Visible = False
        Next
    End Sub

    Private Sub Gem_Click(sender As Object, e As EventArgs) Handles Gem.Click
        Grid.EndEdit()
        BindingContext(Grid.DataSource).EndCurrentEdit()
        NyRaekke.Fjern(ds.Tables("Plan"))
        connect_db.SQL_SaveDataset(ds, da, "Plan", "Storskærm", {New SqlParameter("@Aplan", Aplan), New SqlParameter("@Lnogle", Lokalnogle)})
        Close()
    End Sub
End Class
