''' <summary>
''' Declares class Form1 with an empty body, so it adds no members or behaviour here.
''' </summary>
Public Class Form1

End Class
