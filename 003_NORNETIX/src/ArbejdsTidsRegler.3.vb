' Adds one function that ignores every argument and always returns an empty string.
Partial Public Class ArbejdsTidsRegler
    Function Find_Helligdage(OverenskomstSD As String, Fromdato As Integer, ToDato As Integer, SingleUser As SingleUser, Normtimer_ansat As Decimal)

        Return ""

    End Function


End Class
