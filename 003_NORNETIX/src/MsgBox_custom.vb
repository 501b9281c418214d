''' <summary>
''' A choice dialog. svar comes in as "question|button width|value|text|value|text|..." with a
''' button per choice, and holds the chosen value afterwards, or "0" when closed without a choice.
''' </summary>
Public Class MsgBox_custom
    Inherits Form
    Public Shared svar As String = ""

    Private Sub MsgBox_custom_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim d() As String = svar.Split("|"c)
        svar = "0"
        Controls.Add(New Label With {.Text = d(0), .AutoSize = True, .Left = 10, .Top = 10})
        Dim y As Integer = 40
        For i As Integer = 2 To d.Length - 2 Step 2
            Dim b As New Button With {.Text = d(i + 1), .Tag = d(i), .Left = 10, .Top = y, .Width = Val(d(1))}
            AddHandler b.Click, Sub(s As Object, a As EventArgs)
                                    svar = CType(s, Button).Tag.ToString
                                    Close()
                                End Sub
            Controls.Add(b)
            y += 30
        Next
        ClientSize = New Size(Math.Max(Val(d(1)) + 20, 300), y + 10)
        Text = "NorneTix"
    End Sub
End Class
