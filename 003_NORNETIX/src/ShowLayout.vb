' Fills a two-column, read-only grid with today's functions of one big-screen layout and the
' employees placed in each. Udfyld does all the work: it reads the layout row by PlanIndex, then
' the plan's functions valid today and today's Ugeplan row, and adds one grid row per function
' that has a column there. Loading runs it once and starts a one-minute timer that runs it again,
' and the shared UpdateLayotScreen runs it on every open instance.
Imports System.Data.SqlClient

''' <summary>
''' A big screen layout (ShowLayoutAdmin row PlanIndex): today's functions of its plan, or those
''' in its Funktioner, each with the employees in it, refreshed every minute and when employee
''' data change (UpdateLayotScreen).
''' </summary>
Public Class ShowLayout
    Inherits Form
    Public PlanIndex As String = ""
    Private ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells, .Font = New Font("Microsoft Sans Serif", 16)}
    Private WithEvents Opdater As New Timer With {.Interval = 60000}

    Public Sub New()
        WindowState = FormWindowState.Maximized
        Controls.Add(Grid)
        Grid.DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Grid.Columns.Add("Funktion", "Funktion")
        Grid.Columns.Add("Personale", "Personale")
    End Sub

    ''' <summary>
    ''' Redraws every open big screen.
    ''' </summary>
    Public Shared Sub UpdateLayotScreen()
        ' Works on a snapshot list of the open forms rather than on the live OpenForms collection.
        For Each f As ShowLayout In Application.OpenForms.OfType(Of ShowLayout).ToList
            f.Udfyld()
        Next
    End Sub

    Private Sub ShowLayout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Udfyld()
        Opdater.Enabled = True
    End Sub

    Private Sub Opdater_Tick(sender As Object, e As EventArgs) Handles Opdater.Tick
        Udfyld()
    End Sub

    Public Sub Udfyld()
        ' The grid is cleared first, so a layout row that is gone, or a day with no Ugeplan row,
        ' leaves the screen empty instead of showing old data.
        Grid.Rows.Clear()
        ' Val reads a leading number and gives 0 for an empty or non-numeric PlanIndex, so the
        ' query then finds no layout instead of throwing.
        Dim l As DataTable = connect_db.SQL_con("SELECT * FROM ShowLayoutAdmin WHERE Id1 = @Id1 AND Lnogle = @Lnogle", "Plan", "ShowLayout", {New SqlParameter("@Id1", CInt(Val(PlanIndex))), New SqlParameter("@Lnogle", Lokalnogle)}).Tables("Plan")
        If l.Rows.Count = 0 Then Return
        Text = l.Rows(0)("PlanName").ToString & " - " & Today.ToLongDateString
        ' Funktioner is read only if the column exists. A value such as " 3, 7,," gives {"3","7"},
        ' and an empty list means every function is shown.
        Dim Valgte() As String = If(l.Columns.Contains("Funktioner"), l.Rows(0)("Funktioner").ToString, "").Split(","c).Where(Function(f) f.Trim <> "").Select(Function(f) f.Trim).ToArray
        Dim p() As SqlParameter = {New SqlParameter("@Aplan", CInt(l.Rows(0)("Aplan"))), New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Dato", CInt(datotodate(Today)))}
        Dim Admin As DataTable = connect_db.SQL_con("SELECT Nr, Navn FROM Ugeplanadmin WHERE Aplan = @Aplan AND Lnogle = @Lnogle AND Overskrift = '0' AND Funktions_Start <= @Dato AND Funktions_Slut >= @Dato ORDER BY Gruppenr", "Admin", "ShowLayout", p).Tables("Admin")
        ' Uses copies of the same three parameters, so this query does not share parameter objects
        ' with the previous one.
        Dim Dag As DataTable = connect_db.SQL_con("SELECT * FROM Ugeplan WHERE Aplan = @Aplan AND Lnogle = @Lnogle AND Dato = @Dato", "Ugeplan", "ShowLayout", p.Select(Function(x) New SqlParameter(x.ParameterName, x.Value)).ToArray).Tables("Ugeplan")
        If Dag.Rows.Count = 0 Then Return
        For Each a As DataRow In Admin.Rows
            ' AndAlso binds tighter than OrElse. A function is skipped when a selection exists and
            ' leaves out its number, or when Ugeplan has no r column for it. For example, with
            ' Valgte {"3"} function 5 is skipped; with Valgte empty, function 5 is shown if column
            ' r5 exists.
            If Valgte.Length > 0 AndAlso Not Valgte.Contains(a("Nr").ToString) OrElse Not Dag.Columns.Contains("r" & a("Nr").ToString) Then Continue For
            ' The function's r column holds the Id1 values of the employees placed in it; each
            ' becomes a name, one per line in the wrapping cell.
            Grid.Rows.Add(a("Navn"), String.Join(vbCrLf, All_Users.GetAllId1_fromCell(Dag.Rows(0)("r" & a("Nr").ToString).ToString).Select(Function(i) Id1toNavn(i))))
        Next
    End Sub
End Class
