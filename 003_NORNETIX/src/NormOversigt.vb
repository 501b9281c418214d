''' <summary>
''' The norm period statement of the plan's employees from Ugedato: the norm period, the norm, the
''' hours planned and the balance, as the norm count (Norm.GetNormForId2) gives them; it can be
''' printed.
''' </summary>
Public Class NormOversigt
    Inherits Form
    ''' <summary>
    ''' Ugedato is an integer date and serves as both ends of the employment check.
    ''' </summary>
    Public Ugedato As Integer
    Public Plannr As String = ""
    Public NormParameter As Norm.NormParameter
    Public NormTimerAdminDS As DataSet
    Private ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Private WithEvents Udskriv As New Button With {.Dock = DockStyle.Bottom, .Text = "Udskriv"}

    Public Sub New()
        Text = "Normperiode opgørelse"
        ClientSize = New Size(800, 500)
        Controls.AddRange({Grid, Udskriv})
        For Each k As String In {"Navn", "Periode", "Norm", "Timer", "Saldo"}
            Grid.Columns.Add(k, k)
        Next
    End Sub

    Private Sub NormOversigt_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Cursor = Cursors.WaitCursor
        ' One calculator, built for Ugedato, serves every employee.
        Dim Beregner As New Norm(Lokalnogle, datetodato(Ugedato), ParameterMttKoder_Helligdage.MTTKoder, NormParameter, Nothing, True, "", 0, "", 0, 0, "")
        ' The plan's employees employed on Ugedato, sorted by name.
        For Each u As SingleUser In All_Users.GetAllFromPlanEmployedBetweenDatesSingleUsers(CInt(Plannr), Ugedato, Ugedato).OrderBy(Function(x) x.Navn)
            Dim r As Norm.ReturnStruct = Beregner.GetNormForId2(Lokalnogle, u, Ugedato, "xx", 30000101)
            ' Norm and hours come in thousandths, so 37000 shows as 37.00. The period is left
            ' blank when no NormStart is returned.
            Grid.Rows.Add(u.Navn, If(r.NormStart <> "", Datatodato(r.NormStart) & " - " & Datatodato(r.NormSlut), ""), FormatNumber(r.NormInPeriode / 1000, 2), FormatNumber(r.HourInPeriode / 1000, 2), r.Ballance)
        Next
        ' The cursor is restored only after all rows are added.
        Cursor = Cursors.Default
    End Sub

    Private Sub Udskriv_Click(sender As Object, e As EventArgs) Handles Udskriv.Click
        ' The grid is printed as it is shown.
        PrintDGV_new.Print_DataGridView(Grid)
    End Sub
End Class
