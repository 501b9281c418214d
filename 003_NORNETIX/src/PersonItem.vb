''' <summary>
''' Holds three public strings; ToString joins PersonTj, a space and Personid, leaving out
''' PersonId1.
''' </summary>
Public Class PersonItem

    Public PersonId1 As String
    Public Personid As String
    Public PersonTj As String
    Public Overrides Function ToString() As String
        Return PersonTj & " " & Personid
    End Function
End Class
