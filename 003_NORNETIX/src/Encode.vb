''' <summary>
''' Declares an empty Friend class with no members or code.
''' </summary>
Friend Class Encode

End Class
