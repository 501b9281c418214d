''' <summary>
''' The planner's change of one person's wish on one day in Plan_Wish_Planner (SelectedRow,
''' SelectedCol): a row a shift with its function, start, end and code. The cell's Tag holds
''' "Id1" Chr(255) and the entries "function|start|end|code" joined by Chr(254); it is saved through
''' Plan_Wish_Module.GemKoder, so undo and redo follow the change.
''' </summary>
Public Class Plan_Wish_Change
    Inherits Form
    Private ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Private WithEvents Gem As New Button With {.Dock = DockStyle.Bottom, .Text = "Gem"}
    Private ReadOnly Row As Integer = Plan_Wish_Planner.SelectedRow, Col As Integer = Plan_Wish_Planner.SelectedCol
    Private ReadOnly Funk As New DataTable

    Public Sub New()
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(500, 250)
        Controls.AddRange({Grid, Gem})
        ' Made here: else Mono makes it as the first drop-down opens, and that ends the edit.
        BindingContext = New BindingContext
        Funk.Columns.Add("Nr")
        Funk.Columns.Add("Navn")
        ' The drop-down holds the names, unbound: under Mono a bound one shows the number and opens on the first
        ' function. Load and Gem look the name and the number up in Funk.
        Dim Kol As New DataGridViewComboBoxColumn With {.Name = "Funktion", .HeaderText = "Funktion"}
        For f As Integer = 0 To Plan_Wish_Planner.AntalFunktioner - 1
            Funk.Rows.Add(Plan_Wish_Planner.FunktionValue(f, 0), Plan_Wish_Planner.FunktionValue(f, 3))
            Kol.Items.Add(Plan_Wish_Planner.FunktionValue(f, 3))
        Next
        Grid.Columns.Add(Kol)
        For Each k As String In {"Fra", "Til", "Kode"}
            Grid.Columns.Add(k, k)
        Next
        AddHandler Grid.DataError, Sub(s, e) e.ThrowException = False
    End Sub

    Private Sub Plan_Wish_Change_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim dgv As DataGridView = CType(Owner, Plan_Wish_Planner).DataGridView1
        Text = dgv.Rows(Row).HeaderCell.Value & " " & datetodato(dgv.Columns(Col).HeaderCell.Tag, "").ToShortDateString
        Dim Kode As String = If(dgv.Rows(Row).Cells(Col).Tag, "").ToString
        For Each Del As String In Kode.Substring(Kode.IndexOf(Chr(255)) + 1).Split(Chr(254)).Where(Function(d) d <> "")
            Dim f() As String = Del.Split("|"c)
            Dim n As DataRow = Funk.Rows.Cast(Of DataRow).FirstOrDefault(Function(x) x("Nr").Equals(f(0)))
            If n IsNot Nothing Then f(0) = CStr(n("Navn"))
            If f.Length < 4 Then Grid.Rows.Add(f(0), "", "", "")
            For i As Integer = 3 To f.Length - 1 Step 3
                Grid.Rows.Add(f(0), f(i - 2), f(i - 1), f(i))
            Next
        Next
    End Sub

    Private Sub Gem_Click(sender As Object, e As EventArgs) Handles Gem.Click
        Grid.EndEdit()
        Dim Id1 As Integer = CInt(Plan_Wish_Planner.RowValue(Row, 0))
        Dim Planner As Plan_Wish_Planner = CType(Owner, Plan_Wish_Planner)
        Dim Dat As Integer = CInt(Planner.DataGridView1.Columns(Col).HeaderCell.Tag)
        ' The cells hold the function's name: the number is looked up by the name.
        For Each r As DataGridViewRow In Grid.Rows
            Dim n As DataRow = Funk.Rows.Cast(Of DataRow).FirstOrDefault(Function(x) x("Navn").Equals(r.Cells(0).Value))
            If n IsNot Nothing Then r.Cells(0).Value = n("Nr")
        Next
        Dim Dele = Grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow AndAlso If(r.Cells(0).Value, "").ToString <> "").Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) If(c.Value, "").ToString.Replace(":", "").Replace("|", ""))))
        Dim Ny As String = Id1 & Chr(255) & String.Join(Chr(254), Dele)
        Plan_Wish_Module.GemKoder("Planner", Ny, Dat, Plan_Wish_Planner.plannr, Id1, Plan_Wish_Planner.FunktionValue, "", False, Col)
        Planner.DataGridView1.Rows(Row).Cells(Col).Tag = Ny
        Plan_Wish_Planner.CellValue(Row, Col, 0) = Ny
        Planner.UdfyldKoder(Row, CStr(Col))
        Plan_Wish_Planner_Overview.UdfyldDGV(CStr(Col))
        Close()
    End Sub
End Class
