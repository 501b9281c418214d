''' <summary>
''' A check of the code conversion (hidden item "UniTest Convert" of the pay overview): a day's
''' codes as stored ("[id]||start|end|code|..") are shown after ConvertCodes777 and after
''' ConvertCodes777v2, and the lines where the two differ are marked.
''' </summary>
Public Class UnitestConvert
    Inherits Form
    Private WithEvents Koder As New TextBox With {.Dock = DockStyle.Top}
    Private ReadOnly Resultat As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Font = New Font("Courier New", 9)}

    Public Sub New()
        Text = "UniTest Convert"
        ClientSize = New Size(600, 400)
        Controls.AddRange({Resultat, Koder})
    End Sub

    Private Sub Koder_TextChanged(sender As Object, e As EventArgs) Handles Koder.TextChanged
        Dim v1() As String = CType(Plan_Funk_Funk.ConvertCodes777(Koder.Text.Split("|"c)), String())
        Dim v2() As String = CType(Plan_Funk_Funk.ConvertCodes777v2(Koder.Text.Split("|"c)), String())
        Resultat.Text = String.Join(vbCrLf, v1.Select(Function(k, i) If(k <> v2(i), "* ", "  ") & k.PadRight(20) & v2(i)))
    End Sub
End Class
