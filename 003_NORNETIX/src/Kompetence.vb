Partial Public Class Kompetence
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set before the form is shown: the plan whose competences are shown, and whether they may
    ''' only be read. Shared, so a caller may set them on the class and show a new instance.
    ''' </summary>
    Public Shared Plannr As Integer
    Public Shared ReadonlyPlan As Boolean

    ''' <summary>
    ''' Rewrites the old competence entries "-plan|nr-" of a Kompetence or Kompetence_alle field
    ''' into the dated form "-plan:nr,10000101:30000101:100-" (all dates, 100 percent), the same
    ''' rewrite FindKompForNr does for one entry. Entries already dated are kept as they are.
    ''' </summary>
    Public Shared Function ConvertOldToNewKompetence(ByVal Plannr As Integer, ByVal Komp As String, ByVal Funktioner As String, ByVal Type As String, ByVal dsUgeplanadmin As DataSet, ByVal Kilde As String) As String
        If Komp Is Nothing Then Return ""
        Dim Entries As String() = Komp.Split("-"c)
        For i As Integer = 0 To Entries.Length - 1
            Dim Old As String() = Entries(i).Split("|"c)
            If Old.Length = 2 AndAlso Old(0) <> "" AndAlso Old(1) <> "" Then
                Entries(i) = Old(0) & ":" & Old(1) & ",10000101:30000101:100"
            End If
        Next
        Return String.Join("-", Entries)
    End Function
End Class
