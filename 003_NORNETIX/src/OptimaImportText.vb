''' <summary>
''' Shows the Textimport text in a dialog and sets Svar to True (Button1) or False (Button2) before
''' closing.
''' </summary>
Public Class OptimaImportText
    Public Textimport As String = ""
    ''' <summary>
    ''' Stays False when the form is closed without either button.
    ''' </summary>
    Public Svar As Boolean = False
    Private Sub OptimaImportText_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        OptimaImportText_Resize()
        TextBox1.Text = Textimport

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Svar = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Svar = False
        Me.Close()
    End Sub

    Private Sub OptimaImportText_Resize() Handles Me.Resize
        ' Keeps margins around the text box, so an 800 by 600 form gives a 770 by 500 text box.
        TextBox1.Width = Me.Width - 30
        TextBox1.Height = Me.Height - 100
    End Sub
End Class
