''' <summary>
''' The dialog for a free code in a wish plan cell: start, end and one of the function's codes,
''' shown under the cell at X, Y. Code holds "start|end|code" afterwards, "" to take the function
''' out of the day, or "Cancel".
''' </summary>
Public Class FreeCodeForm
    Inherits Form
    Public Shared Code As String = ""
    Public Shared ExistingCode As String = ""
    ''' <summary>
    ''' The codes the function allows, separated by commas.
    ''' </summary>
    Public Shared FunktionAvailable As String = ""
    Public Shared Dat As Integer
    Public Shared X, Y As Integer
    Private ReadOnly Fra As New TextBox With {.Left = 10, .Top = 10, .Width = 60}
    Private ReadOnly Til As New TextBox With {.Left = 80, .Top = 10, .Width = 60}
    Private ReadOnly Kode As New ComboBox With {.Left = 150, .Top = 10, .Width = 100}
    Private WithEvents OK As New Button With {.Left = 10, .Top = 40, .Text = "OK"}
    Private WithEvents Fjern As New Button With {.Left = 90, .Top = 40, .Text = "Fjern"}
    Private WithEvents Annuller As New Button With {.Left = 170, .Top = 40, .Text = "Annuller"}

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        StartPosition = FormStartPosition.Manual
        ClientSize = New Size(260, 75)
        Text = DatoHelper.Datatodato(Dat)
        Controls.AddRange({Fra, Til, Kode, OK, Fjern, Annuller})
        Kode.Items.AddRange(FunktionAvailable.Split(","c).Where(Function(k) k <> "").ToArray())
        Dim v() As String = (ExistingCode & "||").Split("|"c)
        Fra.Text = v(0)
        Til.Text = v(1)
        Kode.Text = v(2)
        Code = "Cancel"
    End Sub

    Private Sub FreeCodeForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Owner IsNot Nothing Then Location = Owner.PointToScreen(New Point(X, Y))
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        Code = Fra.Text.Replace(":", "") & "|" & Til.Text.Replace(":", "") & "|" & Kode.Text
        Close()
    End Sub

    Private Sub Fjern_Click(sender As Object, e As EventArgs) Handles Fjern.Click
        Code = ""
        Close()
    End Sub

    Private Sub Annuller_Click(sender As Object, e As EventArgs) Handles Annuller.Click
        Code = "Cancel"
        Close()
    End Sub
End Class
