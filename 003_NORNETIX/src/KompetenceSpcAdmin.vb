''' <summary>
''' Attaches handlers to the base class's load event, to the click events of several buttons, and to
''' single and double mouse clicks on the grid; none of these handlers runs any statements, so
''' raising those events changes nothing.
''' </summary>
Public Class KompetenceSpcAdmin
    Private Sub KompetenceSpcAdmin_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Gem1_Click(sender As Object, e As EventArgs) Handles Gem1.Click

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

    End Sub

    Private Sub Gem2_Click(sender As Object, e As EventArgs) Handles Gem2.Click

    End Sub

    Private Sub DataGridView1_MouseClick(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseClick

    End Sub

    Private Sub DataGridView1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseDoubleClick

    End Sub

    Private Sub Opretny_Click(sender As Object, e As EventArgs) Handles Opretny.Click

    End Sub
End Class
