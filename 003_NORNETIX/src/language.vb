''' <summary>
''' Texts shown to the user. The program's texts are written in Danish and no other language is
''' kept anywhere, so Translate gives the text back as it is.
''' </summary>
Module language
    Public Function Translate(Tekst As String) As String
        Return Tekst
    End Function
End Module
