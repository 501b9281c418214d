''' <summary>
''' Lets the user pick one Lnogle from a list passed in through the shared svar field, and returns
''' the chosen key through that same field once the form closes.
''' </summary>
Public Class Loginform_valg_Lnogle
    Public Shared svar As String

    Private Sub Loginform_valg_Lnogle_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = Loginform.Top + 30
        Me.Left = Loginform.Left + 10
        TopMost = True

        ' svar holds records separated by Chr(255), each a key and a section name separated by
        ' Chr(254). Empty records are skipped.
        Dim Afd() As String = svar.Split(Chr(255))

        ListView1.Items.Clear()

        ' The key column has width 0, so only the section name is visible.
        ListView1.Columns.Add("Lnogle", 0, HorizontalAlignment.Left)
        ListView1.Columns.Add("Afdeling", 320, HorizontalAlignment.Left)

        For i = 0 To Afd.Count - 1
            If Afd(i) <> "" Then
                Dim Z() As String = Afd(i).Split(Chr(254))
                Dim YListItem(2) As String
                YListItem(0) = Z(0)
                YListItem(1) = Z(1)
                Dim YI As New ListViewItem(YListItem)
                ListView1.Items.Add(YI)
            End If
        Next

    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As MouseEventArgs) Handles ListView1.MouseDoubleClick


        Try

            ' A double-click away from any row gives no item, so the exception is caught and the
            ' form stays open.
            Dim member As Integer = ListView1.HitTest(e.X, e.Y).Item.Index ' The index of the selected row is set to variable 'member'
            svar = ListView1.Items(member).Text
            Me.Top = -200

            Loginform.BringToFront()
            Loginform.Update()

            Me.Close()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Top = -200
        Loginform.BringToFront()
        Loginform.Update()
        Dim row As Integer = 0

        ' The first selected row is returned, or row 0 when nothing is selected.
        For i = 0 To ListView1.Items.Count - 1
            If ListView1.Items(i).Selected Then
                row = i
                Exit For
            End If
        Next

        svar = ListView1.Items(row).Text
        Me.Close()
    End Sub
End Class
