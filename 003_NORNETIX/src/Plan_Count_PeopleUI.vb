' Edits one plan's count rows, whose definitions CountPeople later evaluates, in a grid bound to a
' DataSet read together with its adapter. The caller sets Plannr, and ClosedUgeplan to keep new
' rows off the week plan, before the form loads. Load gives new rows their defaults and lists the
' plan's functions and all groups beside the grid as a key for the numbers typed in. Gem commits
' pending edits, saves through the adapter and clears the cached groups so the next count reads
' them again.
Imports System.Data.SqlClient

''' <summary>
''' The plan's count rows (PlanOversigtCount): name, the pages that show the row (Ugeplan and/or
''' Oversigt), the functions and groups counted (numbers joined by ","), order and period.
''' </summary>
Public Class Plan_Count_PeopleUI
    Inherits Form
    Public Plannr As String = ""
    Public ClosedUgeplan As Boolean
    Private ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Private ReadOnly Hjaelp As New Label With {.Dock = DockStyle.Right, .Width = 250}
    Private WithEvents Gem As New Button With {.Dock = DockStyle.Bottom, .Text = "Gem"}
    Private ds As DataSet, da As SqlDataAdapter

    Public Sub New()
        Text = "Optællinger"
        ClientSize = New Size(1000, 400)
        Controls.AddRange({Grid, Hjaelp, Gem})
    End Sub

    Private Sub Plan_Count_PeopleUI_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim p() As SqlParameter = {New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Aplan", CInt(Plannr))}
        ' With its last argument True, SQL_con returns an array holding the DataSet and its
        ' adapter; both are kept because Gem writes the changes back through them.
        Dim o() As Object = connect_db.SQL_con("SELECT * FROM PlanOversigtCount WHERE Lnogle = @Lnogle AND Aplan = @Aplan ORDER BY OrderBy", "Count", "Plan_Count_PeopleUI", p, True)
        ds = o(0) : da = o(1)
        ds.Tables("Count").Columns("Lnogle").DefaultValue = Lokalnogle
        ds.Tables("Count").Columns("Aplan").DefaultValue = CInt(Plannr)
        ' A new row is shown on the week plan too, unless that plan is closed.
        ds.Tables("Count").Columns("Pages").DefaultValue = If(ClosedUgeplan, "Oversigt", "Ugeplan,Oversigt")
        ds.Tables("Count").Columns("DateFrom").DefaultValue = CInt(datotodate(Today))
        ds.Tables("Count").Columns("DateTo").DefaultValue = 30000101
        ' NyRaekke.Tilbyd is given the table before it is bound; Gem calls NyRaekke.Fjern on the
        ' same table before saving.
        NyRaekke.Tilbyd(Grid, ds.Tables("Count"), "Name", "Functions", "Groups", "OrderBy")
        Grid.DataSource = ds.Tables("Count")
        For Each k As String In {"Id1", "Lnogle", "Aplan"}
            If Grid.Columns.Contains(k) Then Grid.Columns(k).Visible = False
        Next
        ' The parameters are copied because an SqlParameter can belong to only one command at a
        ' time. Only rows with Overskrift '0' go into the key.
        Dim f As DataTable = connect_db.SQL_con("SELECT Nr, Navn FROM Ugeplanadmin WHERE Lnogle = @Lnogle AND Aplan = @Aplan AND Overskrift = '0' ORDER BY Gruppenr", "Funk", "Plan_Count_PeopleUI", p.Select(Function(x) New SqlParameter(x.ParameterName, x.Value)).ToArray).Tables("Funk")
        Dim g As DataTable = connect_db.SQL_con("SELECT Id1, Gruppenavn FROM Grupper WHERE Lnogle = @Lnogle ORDER BY Gruppenavn", "Grp", "Plan_Count_PeopleUI", {New SqlParameter("@Lnogle", Lokalnogle)}).Tables("Grp")
        Hjaelp.Text = "Functions:" & vbCrLf & String.Join(vbCrLf, f.Rows.Cast(Of DataRow).Select(Function(r) r("Nr").ToString & " = " & r("Navn").ToString)) & vbCrLf & vbCrLf & "Groups:" & vbCrLf & String.Join(vbCrLf, g.Rows.Cast(Of DataRow).Select(Function(r) r("Id1").ToString & " = " & r("Gruppenavn").ToString))
    End Sub

    Private Sub Gem_Click(sender As Object, e As EventArgs) Handles Gem.Click
        Grid.EndEdit()
        ' Ending the edit on both the grid and its binding pushes a half-typed cell into the
        ' DataTable before it is saved.
        BindingContext(Grid.DataSource).EndCurrentEdit()
        NyRaekke.Fjern(ds.Tables("Count"))
        connect_db.SQL_SaveDataset(ds, da, "Count", "Plan_Count_PeopleUI", {New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Aplan", CInt(Plannr))})
        ' Setting this to Nothing makes CountPeople reload the groups on its next run.
        Plan_Count_People.AllGroupWithDates = Nothing
        Close()
    End Sub
End Class
