''' <summary>
''' Holidays for the norm and rule checks: the payroll system's (SD_HolydaySet) and the whole-day
''' ones of ParameterMttKoder_Helligdage.Helligdage (name, date list, "Hel" or half day).
''' </summary>
Module Norm_SUB
    Private Function HelligdagRaekke(Dat As String) As Integer
        For h As Integer = 0 To Helligdagemax - 1
            If InStr("," & Helligdage(h, 1) & ",", "," & Dat & ",") > 0 Then Return h
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Whether Dato is a holiday. The agreement arguments are not used; every agreement shares the
    ''' same holidays.
    ''' </summary>
    Public Function ErDetEnHelligdag(Dato As Date, Optional Dat As Object = Nothing, Optional Overenskomst As Object = Nothing, Optional x As Object = Nothing, Optional y As Boolean = False) As Boolean
        Dim d As String = datotodate(Dato)
        Dim h As Integer = HelligdagRaekke(d)
        Return SD_HolydaySet.Contains(CInt(d)) OrElse h >= 0 AndAlso Helligdage(h, 2) = "Hel"
    End Function

    ''' <summary>
    ''' The holiday's name for a yyyymmdd date, "" when it is none.
    ''' </summary>
    Public Function HelligdagNavn(Dat As String) As String
        Dim h As Integer = HelligdagRaekke(Dat)
        If h >= 0 Then Return Helligdage(h, 0)
        If SD_Holyday IsNot Nothing AndAlso SD_Holyday.Tables.Count > 0 Then
            For Each r As DataRow In SD_Holyday.Tables(0).Select("Date = " & CInt(Dat))
                Return r("Name").ToString
            Next
        End If
        Return ""
    End Function
End Module
