''' <summary>
''' Filters two blocks of working-time text down to a date window and checks whether an error text
''' appears in an accept table. KeepDates rewrites both ByRef strings in place, so the caller's
''' variables end up holding only entries dated FromDate to ToDate inclusive. FejlAcceptCheck
''' returns True on the first exact match and False otherwise.
''' </summary>
Module ArbejdstidsRegler_Modul
    Public Sub KeepDates(ByRef ArbejdsTiderKonflikter As String, ByRef ArbejdsregelText As String, FromDate As Integer, ToDate As Integer)
        'Del1 ArbejdsTiderKonflikter
        Dim linie_U As String = ""
        ' Entries are separated by Chr(255), and the second '|' field is compared as a number. For
        ' example, 'x|20180615|...' survives a window of 20180101 to 20181231, while entries
        ' without any '|' are dropped. The output keeps a trailing separator.
        Dim ArbejdsTiderKonflikter_U() As String = ArbejdsTiderKonflikter.Split(Chr(255))
        For i1 As Integer = 0 To ArbejdsTiderKonflikter_U.Length - 1
            Dim linie_splittet() As String = ArbejdsTiderKonflikter_U(i1).Split("|"c)
            If linie_splittet.Length > 1 AndAlso linie_splittet(1) >= FromDate AndAlso linie_splittet(1) <= ToDate Then
                linie_U += ArbejdsTiderKonflikter_U(i1) & Chr(255)
            End If
        Next
        ArbejdsTiderKonflikter = linie_U
        'Del 2 ArbejdsregelText
        Dim Ny_ArbejdsregelText As String = ""
        ' Lines of ten characters or fewer are dropped, and for the rest the first ten characters
        ' are turned into a date by datotodate. The result is rejoined with CRLF and is empty when
        ' nothing matches.
        Dim ArbejdsregelText_U() As String = ArbejdsregelText.Replace(vbCrLf, vbLf).Split(vbLf)
        For i2 As Integer = 0 To ArbejdsregelText_U.Length - 1
            If ArbejdsregelText_U(i2).Length > 10 AndAlso datotodate(ArbejdsregelText_U(i2).Substring(0, 10)) >= FromDate AndAlso datotodate(ArbejdsregelText_U(i2).Substring(0, 10)) <= ToDate Then
                Ny_ArbejdsregelText += ArbejdsregelText_U(i2) & vbCrLf
            End If
        Next
        ArbejdsregelText = Ny_ArbejdsregelText
    End Sub

    Public Function FejlAcceptCheck(AcceptDataset As DataSet, FejlText As String) As Boolean
        FejlAcceptCheck = False
        If AcceptDataset IsNot Nothing Then
            For acceptindex As Integer = 0 To AcceptDataset.Tables("Accept").Rows.Count - 1
                If AcceptDataset.Tables("Accept").Rows(acceptindex).Item("Fejl").ToString = FejlText Then Return True
            Next
        End If
    End Function

End Module
