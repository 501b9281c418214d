''' <summary>
''' Lets the operator mend one employee's line of an imported plan that has the wrong number of
''' days or a day without codes: koder holds the employee number and the seven days joined by ","
''' and comes back edited the same way. Afbryd stops the whole import (Plan_new.Afbryd_indsattelse).
''' </summary>
Public Class Indsatplanenkelt_new
    Inherits Form
    Public Shared koder As String = ""
    Private ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Top, .Height = 60, .AllowUserToAddRows = False, .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Private WithEvents OK As New Button With {.Left = 10, .Top = 70, .Text = "OK"}
    Private WithEvents Afbryd As New Button With {.Left = 100, .Top = 70, .Text = "Afbryd", .Width = 120}

    Public Sub New()
        Text = "Ret linie"
        ClientSize = New Size(800, 100)
        Controls.AddRange({Grid, OK, Afbryd})
        Grid.Columns.Add("Nr", "Nr")
        For d As Integer = 0 To 6
            Grid.Columns.Add("D" & d, Dagiugen((d + 1) Mod 7, True))
        Next
        Dim Dele() As String = koder.Split(","c)
        Grid.Rows.Add()
        For i As Integer = 0 To Math.Min(Dele.Length, 8) - 1
            Grid.Rows(0).Cells(i).Value = Dele(i)
        Next
        ' Days past the seventh are kept in the last day so nothing read from the file is lost.
        If Dele.Length > 8 Then Grid.Rows(0).Cells(7).Value = String.Join(" ", Dele.Skip(7))
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        Grid.EndEdit()
        koder = String.Join(",", Grid.Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) If(c.Value, "").ToString.Replace(",", " ")))
        Close()
    End Sub

    Private Sub Afbryd_Click(sender As Object, e As EventArgs) Handles Afbryd.Click
        Plan_new.Afbryd_indsattelse = 1
        Close()
    End Sub
End Class
