' Each period-start day's Ugeplan row holds one text list of per-employee saldi. SaetSaldo
' replaces one employee's entry in that list, and GemSaldo reads, rewrites and updates the row.
' The form shows the list for the day in Fra for everyone employed that day, lets the hours be
' edited and writes each parsable row back. The shared methods let other code store a saldo or lay
' the stored ones over an overview grid. Plannr, Dato and Ugedato2 must be set before the form
' loads.
Imports System.Data.SqlClient

''' <summary>
''' Carries employees' norm hours over to the next norm period: the hours are kept in the plan day
''' that starts the next period (Ugeplan.OverfortNormSaldo, "[Id1]:thousandths;"), where the norm
''' count reads them.
''' </summary>
Public Class OverForeNorm
    Inherits Form
    ''' <summary>
    ''' Kept as text and converted with CInt in each query, so it must hold a number.
    ''' </summary>
    Public Plannr As String = ""
    Public Dato As Date = Today
    Public NormParameter As Norm.NormParameter
    Public Ugedato, Ugedato2 As Integer
    Private ReadOnly Fra As New DateTimePicker With {.Left = 10, .Top = 10, .Width = 120, .Format = DateTimePickerFormat.Short}
    Private WithEvents Gem As New Button With {.Left = 140, .Top = 8, .Text = "Gem"}
    Private ReadOnly Grid As New DataGridView With {.Left = 10, .Top = 40, .Width = 480, .Height = 400, .AllowUserToAddRows = False, .RowHeadersVisible = False, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}

    Public Sub New()
        Text = "Overføre normtimer til perioden der starter"
        ClientSize = New Size(500, 450)
        Controls.AddRange({Fra, Gem, Grid})
        Grid.Columns.Add("Id1", "Id1")
        Grid.Columns.Add("Navn", "Navn")
        Grid.Columns.Add("Timer", "Timer")
        Grid.Columns("Id1").Visible = False
        Grid.Columns("Navn").ReadOnly = True
        AddHandler Fra.ValueChanged, Sub() Vis()
    End Sub

    ''' <summary>
    ''' Keeps Saldo (thousandths of an hour) for Id1 in the plan day DatTo + 1, the first day of the
    ''' next norm period; the other arguments are not needed to store it.
    ''' </summary>
    Public Shared Sub TransfereNormToNextPeriodeAuto(Id1 As Object, AplanAnsat As String, DatFrom As Object, DatTo As Object, Saldo As Decimal, OverfortTilDennePeriode As Object, Plannr As Object, FromDep As Object, Lnogle As String)
        ' DatTo is a yyyymmdd value turned into a date, moved on one day and turned back, so a
        ' period ending on a month's last day stores on the next month's first; CLng rounds Saldo
        ' to whole thousandths.
        GemSaldo(CInt(Id1), CInt(datotodate(datetodato(DatTo).AddDays(1))), CLng(Saldo), CInt(Plannr), Lnogle)
    End Sub

    ''' <summary>
    ''' Fills Overfoert (row, column of the overview DGV: employee in the row header's Tag, date in
    ''' the column's Tag) with the hours carried over to that day. Fra is not needed.
    ''' </summary>
    Public Shared Sub UdfyldNormOverførsel(DGV As DataGridView, ByRef Overfoert(,) As String, Plannr As Object, Fra As Integer)
        ' The upper bounds equal the counts, so the array has one spare row and column; entries
        ' without a saldo stay Nothing.
        ReDim Overfoert(DGV.Rows.Count, DGV.Columns.Count)
        Dim Datoer = Enumerable.Range(0, DGV.Columns.Count).Where(Function(c) IsNumeric(DGV.Columns(c).Tag)).ToList
        If Datoer.Count = 0 Then Return
        ' One query covers the smallest to the largest date tag, and only days that hold saldi
        ' come back.
        Dim t As DataTable = connect_db.SQL_con("SELECT Dato, OverfortNormSaldo FROM Ugeplan WHERE Aplan = @Aplan AND Lnogle = @Lnogle AND Dato >= @Fra AND Dato <= @Til AND OverfortNormSaldo <> ''", "Plan", "UdfyldNormOverførsel",
            {New SqlParameter("@Aplan", CInt(Plannr)), New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Fra", Datoer.Min(Function(c) CInt(DGV.Columns(c).Tag))), New SqlParameter("@Til", Datoer.Max(Function(c) CInt(DGV.Columns(c).Tag)))}).Tables("Plan")
        For Each d As DataRow In t.Rows
            For Each c In Datoer.Where(Function(k) CInt(DGV.Columns(k).Tag) = CInt(d("Dato")))
                For r As Integer = 0 To DGV.Rows.Count - 1
                    ' The leading ";" lets the first entry match, and the brackets keep Id1 1 from
                    ' matching [12]; for "[5]:7500;[12]:-250", the row tagged 12 gets -0.25.
                    Dim m = System.Text.RegularExpressions.Regex.Match(";" & d("OverfortNormSaldo").ToString, ";\[" & CStr(DGV.Rows(r).HeaderCell.Tag) & "\]:(-?\d+)")
                    If IsNumeric(DGV.Rows(r).HeaderCell.Tag) AndAlso m.Success Then Overfoert(r, c) = FormatNumber(CLng(m.Groups(1).Value) / 1000, 2)
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' "[Id1]:value;" text Saldi with Id1's value set to Vaerdi.
    ''' </summary>
    Public Shared Function SaetSaldo(Saldi As String, Id1 As Integer, Vaerdi As Long) As String
        ' Empty pieces and Id1's old entry are dropped and the new entry appended: Saldi
        ' "[5]:7500;[12]:-250" with Id1 5 and Vaerdi 8000 gives "[12]:-250;[5]:8000".
        Dim l = If(Saldi, "").Split(";"c).Where(Function(s) s <> "" AndAlso Not s.StartsWith("[" & Id1 & "]:")).ToList
        l.Add("[" & Id1 & "]:" & Vaerdi)
        Return String.Join(";", l)
    End Function

    Private Shared Sub GemSaldo(Id1 As Integer, Dato As Integer, Vaerdi As Long, Plannr As Integer, Lnogle As String)
        Dim p() As SqlParameter = {New SqlParameter("@Dato", Dato), New SqlParameter("@Aplan", Plannr), New SqlParameter("@Lnogle", Lnogle)}
        Dim t As DataTable = connect_db.SQL_con("SELECT OverfortNormSaldo FROM Ugeplan WHERE Dato = @Dato AND Aplan = @Aplan AND Lnogle = @Lnogle", "Plan", "OverForeNorm", p).Tables("Plan")
        ' Only an existing Ugeplan row for that day and plan is updated; without one the saldo is
        ' not stored.
        If t.Rows.Count = 0 Then Return
        ' p was already handed to the SELECT, so fresh parameters with the same names and values
        ' are built for the UPDATE.
        connect_db.SQL_command("UPDATE Ugeplan SET OverfortNormSaldo = @Saldo WHERE Dato = @Dato AND Aplan = @Aplan AND Lnogle = @Lnogle", "OverForeNorm", p.Select(Function(x) New SqlParameter(x.ParameterName, x.Value)).Concat({New SqlParameter("@Saldo", SaetSaldo(t.Rows(0)(0).ToString, Id1, Vaerdi))}).ToArray)
    End Sub

    Private Sub OverForeNorm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' With Ugedato2 set, the form opens on the day after it; otherwise it opens on Dato.
        Fra.Value = If(Ugedato2 > 0, datetodato(Ugedato2).AddDays(1), Dato)
        Vis()
    End Sub

    Private Sub Vis()
        Grid.Rows.Clear()
        Dim t As DataTable = connect_db.SQL_con("SELECT OverfortNormSaldo FROM Ugeplan WHERE Dato = @Dato AND Aplan = @Aplan AND Lnogle = @Lnogle", "Plan", "OverForeNorm", {New SqlParameter("@Dato", CInt(datotodate(Fra.Value))), New SqlParameter("@Aplan", CInt(Plannr)), New SqlParameter("@Lnogle", Lokalnogle)}).Tables("Plan")
        Dim Saldi As String = If(t.Rows.Count > 0, t.Rows(0)(0).ToString, "")
        For Each u As SingleUser In All_Users.GetAllFromPlanEmployedBetweenDatesSingleUsers(CInt(Plannr), CInt(datotodate(Fra.Value)), CInt(datotodate(Fra.Value))).OrderBy(Function(x) x.Navn)
            Dim m = System.Text.RegularExpressions.Regex.Match(";" & Saldi, ";\[" & u.Id1 & "\]:(-?\d+)")
            Grid.Rows.Add(u.Id1, u.Navn, If(m.Success, FormatNumber(CLng(m.Groups(1).Value) / 1000, 2), ""))
        Next
    End Sub

    Private Sub Gem_Click(sender As Object, e As EventArgs) Handles Gem.Click
        ' Commits a cell that is still being edited, so its value is saved too.
        Grid.EndEdit()
        For Each r As DataGridViewRow In Grid.Rows
            Dim v As Decimal
            ' Blank or unparsable cells are skipped and keep their stored value; 7.5 becomes 7500
            ' thousandths.
            If Decimal.TryParse(If(r.Cells("Timer").Value, "").ToString, v) Then GemSaldo(CInt(r.Cells("Id1").Value), CInt(datotodate(Fra.Value)), CLng(v * 1000), CInt(Plannr), Lokalnogle)
        Next
        Close()
    End Sub
End Class
