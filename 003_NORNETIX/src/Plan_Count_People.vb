Imports System.Data.SqlClient

''' <summary>
''' The head counts under the plans. A count row of the week plan (Ugeplan: Plan_new.DataGridView3)
''' and the overview (Oversigt: Plan_new_OversigtLon.DataGridView2) is a PlanOversigtCount row: it
''' counts, each day, the employees in one of its functions (Functions, function numbers joined by
''' ","; empty for all) who are members of one of its groups on that day (Groups, group Id1 joined
''' by ","; empty for everybody). A count row of the wish plan (Onskeplan:
''' Plan_Wish_Planner.DataGridView3) is a function, counted from the wish overview. The count is
''' kept in the cell's Tag, which the grids paint; the cell's value is the number the planner
''' wants, stored per row in PlanOversigtCountDiff as "yyyymmdd:value;" pairs.
''' </summary>
Public Module Plan_Count_People
    ''' <summary>
    ''' The department's groups (Id1, Medlemmer), read once; Nothing reads them again.
    ''' </summary>
    Public AllGroupWithDates As DataTable

    Private Function DiffId(Row As Object) As String
        Return If(TypeOf Row Is DataRow, CType(Row, DataRow)("Id1").ToString, "F" & CStr(Row))
    End Function

    ''' <summary>
    ''' The stored "yyyymmdd:value;" pairs of count row Id in the rows of table "Count" of ds.
    ''' </summary>
    Public Function GetValuesFromDiff(ds As DataSet, Id As String) As String
        If ds Is Nothing OrElse Not ds.Tables.Contains("Count") Then Return ""
        Return String.Concat(ds.Tables("Count").Rows.Cast(Of DataRow).Where(Function(r) r("CountId").ToString = Id).Select(Function(r) r("Vals").ToString))
    End Function

    ''' <summary>
    ''' Stores the wanted number Value of count row Row (a PlanOversigtCount row, or a function
    ''' number of the wish plan) for day Dato; an empty Value removes it.
    ''' </summary>
    Public Sub UpdateDiffCount(Row As Object, Plannr As Object, Dato As Object, Value As String)
        GemDiff(DiffId(Row), CInt(Plannr), CStr(Dato), Value)
    End Sub

    ''' <summary>
    ''' As UpdateDiffCount for the one-day view, where each column Col of day Dato has its number.
    ''' </summary>
    Public Sub UpdateDiffCountOneDay(Row As Object, Plannr As Object, Dato As Object, Value As String, Col As Integer)
        GemDiff(DiffId(Row), CInt(Plannr), CStr(Dato) & "." & Col, Value)
    End Sub

    ''' <summary>
    ''' Replaces the pair for Noegle in "yyyymmdd:value;" text Vals; an empty Value removes it.
    ''' </summary>
    Public Function SaetDiff(Vals As String, Noegle As String, Value As String) As String
        Dim Par = Vals.Split(";"c).Where(Function(p) p <> "" AndAlso p.Split(":"c)(0) <> Noegle).ToList
        If Value.Trim <> "" Then Par.Add(Noegle & ":" & Value.Trim)
        Return If(Par.Count = 0, "", String.Join(";", Par) & ";")
    End Function

    Private Sub GemDiff(Id As String, Plannr As Integer, Noegle As String, Value As String)
        Dim p() As SqlParameter = {New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Aplan", Plannr), New SqlParameter("@Year", CInt(Noegle.Substring(0, 4))), New SqlParameter("@CountId", Id)}
        Dim t As DataTable = connect_db.SQL_con("SELECT Vals FROM PlanOversigtCountDiff WHERE Lnogle = @Lnogle AND Aplan = @Aplan AND Year = @Year AND CountId = @CountId", "Diff", "UpdateDiffCount", p).Tables("Diff")
        Dim Vals As String = SaetDiff(If(t.Rows.Count > 0, t.Rows(0)("Vals").ToString, ""), Noegle, Value)
        Dim q() As SqlParameter = p.Select(Function(x) New SqlParameter(x.ParameterName, x.Value)).Concat({New SqlParameter("@Vals", Vals)}).ToArray
        If t.Rows.Count > 0 Then
            connect_db.SQL_command("UPDATE PlanOversigtCountDiff SET Vals = @Vals WHERE Lnogle = @Lnogle AND Aplan = @Aplan AND Year = @Year AND CountId = @CountId", "UpdateDiffCount", q)
        Else
            connect_db.SQL_command("INSERT INTO PlanOversigtCountDiff (Lnogle, Aplan, Year, CountId, Vals) VALUES (@Lnogle, @Aplan, @Year, @CountId, @Vals)", "UpdateDiffCount", q)
        End If
    End Sub

    ''' <summary>
    ''' The distinct "[Id1]" in the function cells of a plan day (an Ugeplan row) that Def counts.
    ''' </summary>
    Public Function Taelles(Dag As DataRow, Def As DataRow, Gr As DataTable) As Integer
        Dim Funk() As String = Def("Functions").ToString.Split(","c).Where(Function(f) f.Trim <> "").Select(Function(f) f.Trim).ToArray
        Dim Ids As New HashSet(Of String)
        For Each c As DataColumn In Dag.Table.Columns
            If c.ColumnName.Length > 1 AndAlso c.ColumnName.StartsWith("r") AndAlso IsNumeric(c.ColumnName.Substring(1)) AndAlso (Funk.Length = 0 OrElse Funk.Contains(c.ColumnName.Substring(1))) Then Ids.UnionWith(All_Users.GetAllId1_fromCell(Dag(c).ToString))
        Next
        Dim Grp() As String = Def("Groups").ToString.Split(","c).Where(Function(g) g.Trim <> "").Select(Function(g) g.Trim).ToArray
        If Grp.Length = 0 Then Return Ids.Count
        Dim Dato As Integer = CInt(Dag("Dato"))
        Dim Medlemmer As String = String.Concat(Gr.Rows.Cast(Of DataRow).Where(Function(g) Grp.Contains(g("Id1").ToString)).Select(Function(g) Grupper.findInGroup(g("Medlemmer").ToString, Dato, Dato) & ","))
        Return Ids.Where(Function(i) Medlemmer.Contains("[" & i & "]")).Count
    End Function

    ''' <summary>
    ''' Counts column Col (or all columns with -1) of row Row (or all rows with -1) of the count grid
    ''' of Page ("Ugeplan", "Oversigt" or "Onskeplan"); OnlyShown counts only the columns shown.
    ''' </summary>
    Public Sub CountPeople(Page As String, Col As Integer, Row As Integer, OnlyShown As Boolean)
        Dim Grid As DataGridView, Datoer As Func(Of Integer, String), Plannr As Integer
        Select Case Page
            Case "Ugeplan"
                Grid = Plan_new.DataGridView3 : Plannr = Plan_new.plannr
                Datoer = Function(c) Plan_new.DataGridView3.Columns(c).Name
            Case "Oversigt"
                Grid = Plan_new_OversigtLon.DataGridView2 : Plannr = CInt(Plan_new_OversigtLon.Plannr)
                Datoer = Function(c) CStr(Plan_new_OversigtLon.DataGridView1.Columns(c).Tag)
            Case Else
                Grid = Plan_Wish_Planner.DataGridView3 : Plannr = Plan_Wish_Planner.plannr
                Datoer = Function(c) CStr(Plan_Wish_Planner.DataGridView1.Columns(c).HeaderCell.Tag)
        End Select
        If Grid.Rows.Count = 0 OrElse Grid.Columns.Count = 0 Then Return
        Dim Kolonner = Enumerable.Range(0, Grid.Columns.Count).Where(Function(c) (Col = -1 OrElse c = Col) AndAlso (Not OnlyShown OrElse Grid.Columns(c).Displayed) AndAlso IsNumeric(Datoer(c))).ToList
        If Kolonner.Count = 0 Then Return
        Dim Dage As DataTable = Nothing
        If Page <> "Onskeplan" Then
            If AllGroupWithDates Is Nothing Then AllGroupWithDates = connect_db.SQL_con("SELECT Id1, Medlemmer FROM Grupper WHERE Lnogle = @Lnogle", "Grupper", "CountPeople", {New SqlParameter("@Lnogle", Lokalnogle)}).Tables("Grupper")
            Dage = connect_db.SQL_con("SELECT * FROM Ugeplan WHERE Lnogle = @Lnogle AND Aplan = @Aplan AND Dato >= @Fra AND Dato <= @Til", "Ugeplan", "CountPeople",
                {New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Aplan", Plannr), New SqlParameter("@Fra", Kolonner.Min(Function(c) CInt(Datoer(c)))), New SqlParameter("@Til", Kolonner.Max(Function(c) CInt(Datoer(c))))}).Tables("Ugeplan")
        End If
        For r As Integer = 0 To Grid.Rows.Count - 1
            If Row <> -1 AndAlso r <> Row OrElse Grid.Rows(r).Tag Is Nothing Then Continue For
            For Each c In Kolonner
                If Page = "Onskeplan" Then
                    Dim f As Integer = Enumerable.Range(0, Plan_Wish_Planner.FunktionValue.GetLength(0)).FirstOrDefault(Function(i) Plan_Wish_Planner.FunktionValue(i, 0) = CStr(Grid.Rows(r).Tag))
                    If f < Plan_Wish_Planner_Overview.DataGridView1.Rows.Count AndAlso c < Plan_Wish_Planner_Overview.DataGridView1.Columns.Count Then Grid.Rows(r).Cells(c).Tag = CStr(If(Plan_Wish_Planner_Overview.DataGridView1.Rows(f).Cells(c).Tag, "")).Split(Chr(255)).Where(Function(i) i <> "").Count
                Else
                    Dim Dag() As DataRow = Dage.Select("Dato = " & CInt(Datoer(c)))
                    Grid.Rows(r).Cells(c).Tag = If(Dag.Length = 0, 0, Taelles(Dag(0), CType(Grid.Rows(r).Tag, DataRow), AllGroupWithDates))
                End If
            Next
        Next
        Grid.Invalidate()
    End Sub
End Module
