''' <summary>
''' Edits the note written after an employee's id in a plan cell. TextAfter holds the note, and
''' "##Cancel##" followed by Chr(255) when the dialog was cancelled.
''' </summary>
Public Class FormTextAfter
    Inherits Form
    Public Property TextAfter As String = ""
    Private ReadOnly Tekst As New TextBox With {.Left = 10, .Top = 10, .Width = 300}
    Private WithEvents OK As New Button With {.Left = 10, .Top = 40, .Text = "OK"}
    Private WithEvents Annuller As New Button With {.Left = 95, .Top = 40, .Text = "Annuller"}

    Public Sub New()
        Text = "Tekst efter navn"
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(320, 75)
        Controls.AddRange({Tekst, OK, Annuller})
        AcceptButton = OK
        CancelButton = Annuller
    End Sub

    Private Sub FormTextAfter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Tekst.Text = TextAfter
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        TextAfter = Tekst.Text.Trim
        Close()
    End Sub

    Private Sub Annuller_Click(sender As Object, e As EventArgs) Handles Annuller.Click
        TextAfter = "##Cancel##" & Chr(255)
        Close()
    End Sub
End Class
