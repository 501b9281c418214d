''' <summary>
''' A dialog that lists, adds, renames and soft-deletes the rows of Ugeplan_Typer for the current
''' Plan_new.plannr and Lokalnogle. Load builds the grid columns and calls UdfyldTyper, which is
''' also called again after every save. Double-clicking the image column asks for confirmation and
''' marks the row deleted. Double-clicking any other cell copies its Type into TextBox1 for editing.
''' Opret and the edit path both lock the grid and enable Gem, with Gem.Tag set to "new" or "old" so
''' Gem_Click knows whether to insert or update before it reloads the grid and resets the controls.
''' </summary>
Public Class FunktionsType
    Private Sub FunktionsType_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TypeDGV.Columns.Add("Id1", "Id1")
        TypeDGV.Columns.Add("Type", "Type")
        TypeDGV.Columns.Add("Id11", "Id11")
        TypeDGV.Columns.Add("Delete", "Delete")

        ' This unnamed image column becomes index 4, the column the double-click handler treats as
        ' the delete icon.
        Dim sletKolonne = New DataGridViewImageColumn
        TypeDGV.Columns.Add(sletKolonne)


        TypeDGV.Columns("Id1").Visible = False
        TypeDGV.Columns("Id11").Visible = False
        TypeDGV.Columns("Delete").Visible = False

        TypeDGV.Columns(1).Width = 210
        TypeDGV.Columns(3).Width = 22

        Call UdfyldTyper()
    End Sub

    Private Sub UdfyldTyper()
        TypeDGV.Rows.Clear()
        Dim strSQL As String = Nothing
        ' Rows already marked Del = 'True' are left out of the query, and the list is sorted by
        ' Type.
        strSQL = "select * from Ugeplan_Typer where Aplan = " & Plan_new.plannr & " and Lnogle = '" & Lokalnogle & "' and Del <> 'True'  order by Type"
        Dim ds As DataSet = New DataSet()
        ds = SQL_con(strSQL, "Koder", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name)
        Dim trashCan As Bitmap
        ' The bitmap is loaded once per refresh, scaled to 20x20, and the same image is placed in
        ' every row's icon cell.
        Dim minusBillede = Image.FromFile(Application.StartupPath + "/Resources/minus.jpg")
        trashCan = New Bitmap(minusBillede, 20, 20)


        For i = 0 To ds.Tables("Koder").Rows.Count - 1
            ' Cell values follow the column order: Id1, Type, Id11, Del text, then the icon.
            TypeDGV.Rows.Add(ds.Tables("Koder").Rows(i)("Id1").ToString(), ds.Tables("Koder").Rows(i)("Type").ToString(), ds.Tables("Koder").Rows(i)("Id11").ToString(), ds.Tables("Koder").Rows(i)("Del").ToString(), trashCan)

            If TypeDGV.Rows(TypeDGV.Rows.Count - 1).Cells("Delete").Value.ToString = "True" Then
                TypeDGV.Rows(TypeDGV.Rows.Count - 1).Visible = False
            End If
        Next
    End Sub

    Private Sub Cancel_Click(sender As Object, e As EventArgs) Handles Cancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' The handler runs on CellDoubleClick despite its name; header cells report index -1 and are
    ''' ignored.
    ''' </summary>
    Private Sub TypeDGV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles TypeDGV.CellDoubleClick
        If e.ColumnIndex = -1 Then Exit Sub
        If e.RowIndex = -1 Then Exit Sub

        If e.ColumnIndex = 4 Then
            Dim message, title As String
            message = "Du er ved at slette - Vil du slette?"
            title = "Slette type?"
            Dim response = MessageBox.Show(Me, message, title, MessageBoxButtons.YesNo)
            If response = DialogResult.Yes Then
                ' The target row is taken from the current cell, which the double-click has just
                ' moved to; the grid is then updated in place instead of being reloaded.
                Call SQL_command("Update Ugeplan_Typer Set Del = 'True' where Id1 = " & TypeDGV.Rows(TypeDGV.CurrentCellAddress.Y).Cells(0).Value & "  and Lnogle = '" & Lokalnogle & "' and Aplan = " & Plan_new.plannr)
                TypeDGV.Rows(TypeDGV.CurrentCellAddress.Y).Cells(3).Value = "True"
                TypeDGV.Rows(TypeDGV.CurrentCellAddress.Y).Visible = False
            End If
        Else
            ' This is the edit path: the grid and Opret stay locked until Gem finishes, and Tag
            ' "old" tells Gem to update the selected row.
            TextBox1.Text = TypeDGV.Rows(e.RowIndex).Cells(1).Value.ToString
            TypeDGV.Enabled = False
            Opret.Enabled = False
            Gem.Enabled = True
            TextBox1.Enabled = True
            Gem.Tag = "old"
        End If
    End Sub

    Private Sub Opret_Click(sender As Object, e As EventArgs) Handles Opret.Click
        TypeDGV.Enabled = False
        Opret.Enabled = False
        Gem.Enabled = True
        TextBox1.Enabled = True
        Gem.Tag = "new"
    End Sub

    Private Sub Gem_Click(sender As Object, e As EventArgs) Handles Gem.Click
        ' On blank input the method returns before anything changes, so the edit or create mode
        ' stays active and the user can retry.
        If TextBox1.Text.Trim = "" Then
            MsgBox("Tekst felt kan ikke være tom")
            Exit Sub
        End If

        If Gem.Tag = "old" Then
            ' Single quotes are doubled so the text fits inside the SQL string literal; the
            ' current row cannot change while the grid is disabled.
            Call SQL_command("Update Ugeplan_Typer Set Type = '" & TextBox1.Text.Replace("'", "''") & "' where Id1 = " & TypeDGV.Rows(TypeDGV.CurrentCellAddress.Y).Cells(0).Value & "  and Lnogle = '" & Lokalnogle & "' and Aplan = " & Plan_new.plannr)
        End If

        If Gem.Tag = "new" Then
            Dim strsql = "select * from Ugeplan_Typer where Aplan = " & Plan_new.plannr & " and Lnogle = '" & Lokalnogle & "'  order by Id11"
            Dim ds As DataSet = New DataSet()
            ds = SQL_con(strsql, "Koder", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name)
            ' The new Id11 is one more than the largest value in the plan, deleted rows included.
            ' For example, values 1, 3 and 7 give 8, and a plan with no rows gives 1.
            Dim maxval = 0
            For i = 0 To ds.Tables("Koder").Rows.Count - 1
                If CInt(ds.Tables("Koder").Rows(i)("Id11").ToString) > maxval Then maxval = CInt(ds.Tables("Koder").Rows(i)("Id11").ToString)

            Next
            ' Del is stored as an empty string, which still passes the Del <> 'True' filter when
            ' the grid reloads.
            Call SQL_command("INSERT INTO Ugeplan_Typer (Lnogle,Aplan,Type,Id11,Del) VALUES('" & Lokalnogle & "'," & Plan_new.plannr & ",'" & TextBox1.Text.Replace("'", "''") & "'," & maxval + 1 & ",'')")
        End If

        Call UdfyldTyper()
        TextBox1.Text = ""
        TypeDGV.Enabled = True
        Opret.Enabled = True
        Gem.Enabled = False
        TextBox1.Enabled = False
        ' Clearing Tag means Gem will write nothing until Opret or a double-click sets a mode
        ' again.
        Gem.Tag = ""
    End Sub
End Class
