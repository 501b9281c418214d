Partial Public Class ArbejdsTidsRegler
    ''' <summary>
    ''' No argument is read; callers always receive an empty String.
    ''' </summary>
    Function Find_Helligdage(OverenskomstSD As String, Fromdato As Integer, ToDato As Integer, SingleUser As SingleUser, Normtimer_ansat As Decimal)

        Dim Helligdage As Object = ""

        Return Helligdage

    End Function


End Class
