''' <summary>
''' Exposes a licence string and plan number as public fields for callers to set, and closes itself
''' when Button2 is clicked without reading either field.
''' </summary>
Public Class ClonePlan
    Public Licens As String
    Public Plannr As Integer

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Close()
    End Sub

    Private Sub ClonePlan_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
