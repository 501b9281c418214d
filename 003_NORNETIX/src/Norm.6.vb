' Works out repeating norm periods and rewrites "|"-delimited code strings. StartStopNormtid finds
' the period, counted in weeks or in "M" months from a start date, that contains a given date. It
' returns that period's first and last day as text joined by Chr(255). The two shared functions
' split a code string on "|" and rebuild its backslash-separated fields. One keeps only the Code,
' Tj.kode and Afd fields. The other undoes a substitution recorded in a "^"-separated history.
Partial Public Class Norm

    Function StartStopNormtid(Norm_dato_start As String, Norm_antal_uger As String, AktuelDato As Date)

        Dim Norm_dato_start_ny, Norm_dato_slut, Norm_dato_start_org As Date

        Norm_dato_start_org = AktuelDato

        If IsNumeric(Norm_antal_uger) Then
            Dim DageDiff As TimeSpan = Norm_dato_start_org.Subtract(DatoHelper.datetodato(Norm_dato_start, ""))
            ' Whole weeks since the start, divided by the period length and floored, give the
            ' index of the current period. With 17 days elapsed and 2-week periods, Int(17/7)=2
            ' and Int(2/2)=1, so the period runs from day 14 to day 27.
            Dim UgeNummer As Integer = Int(Int(DageDiff.Days / 7) / Norm_antal_uger)

            Norm_dato_start_ny = DatoHelper.datetodato(Norm_dato_start, "").AddDays(UgeNummer * Norm_antal_uger * 7)
            Norm_dato_slut = Norm_dato_start_ny.AddDays((7 * Norm_antal_uger) - 1)
        ElseIf InStr(Norm_antal_uger, "M") > 0 Then
            'Aktuel dag i måneden
            Dim dagIMnd As Integer = CInt(Norm_dato_start.Substring(6, 2))
            ' The day of month is read from characters 6 and 7 of both the start string and the
            ' datotodate text.
            Dim dagIMndAkt As Integer = CInt(DatoHelper.datotodate(AktuelDato).Substring(6, 2))
            Dim Normdato_org As Date = DatoHelper.datetodato(Norm_dato_start, "")
            Dim MndNummer As Integer = AktuelDato.Month - Normdato_org.Month + 12 * (AktuelDato.Year - Normdato_org.Year)

            ' A month only counts once the current day of month reaches the start day. With "3M"
            ' and 7 full months elapsed, the index is Int(7/3)=2, so the period starts 6 months in
            ' and ends the day before month 9.
            If (dagIMndAkt < dagIMnd) Then
                MndNummer = MndNummer - 1
            End If
            MndNummer = Int(MndNummer / CInt(Norm_antal_uger.Replace("M", "")))
            Norm_dato_start_ny = DatoHelper.datetodato(Norm_dato_start, "").AddMonths(MndNummer * CInt(Norm_antal_uger.Replace("M", "")))
            Norm_dato_slut = Norm_dato_start_ny.AddMonths(CInt(Norm_antal_uger.Replace("M", ""))).AddDays(-1)
        End If


        ' If the length is neither numeric nor contains "M", both dates keep the default Date
        ' value.
        StartStopNormtid = DatoHelper.datotodate(Norm_dato_start_ny) & Chr(255) & DatoHelper.datotodate(Norm_dato_slut)
    End Function

    Public Shared Function RemoveTransCodeFromCode(Code As String)
        Dim NewCode As String = Code
        Dim BilCodeArr() As String
        Dim BilCode As String

        BilCodeArr = Code.Split("|")
        BilCode = ""
        For Index As Integer = 0 To BilCodeArr.Length - 1

            ' Only parts containing a backslash are rebuilt, and the Trim drops separators left by
            ' empty fields.
            If InStr(BilCodeArr(Index), "\") > 0 Then
                BilCode = BilCode + ((Plan_funk.SplitCode1(BilCodeArr(Index), "Code") & "\" & Plan_funk.SplitCode1(BilCodeArr(Index), "Tj.kode") & "\" & Plan_funk.SplitCode1(BilCodeArr(Index), "Afd")).trim("\") & "|")

            Else
                BilCode = BilCode + BilCodeArr(Index) & "|"
            End If
        Next
        ' Removes the final "|" that the loop appends.
        If BilCode <> "" Then NewCode = BilCode.Substring(0, BilCode.Length - 1)

        RemoveTransCodeFromCode = NewCode
    End Function

    Public Shared Function RemoveCode(OrgCode As String, RemovesCOde As String)
        Dim newcode As String = ""
        Dim Code_Arr() As String
        Dim Trans_Codes() As String
        Dim Trans_Code As String
        Dim Normal_Code() As String

        Code_Arr = OrgCode.Split("|")
        ' Entries come in groups of three, so the element count must be a multiple of three or
        ' Index + 2 runs past the array.
        For Index As Integer = 0 To Code_Arr.Length - 1 Step 3
            Trans_Codes = Code_Arr(Index + 2).Split("\")
            ' A group is rewritten only when its fourth backslash field holds a history and its
            ' first field equals the code being removed.
            If Trans_Codes.Length = 4 AndAlso Trans_Codes(3) <> "" AndAlso (Trans_Codes(0) = RemovesCOde) Then
                Normal_Code = Trans_Codes(3).Split("^")
                ' When the history is just the removed code, the whole group is dropped.
                If Normal_Code.Length <> 1 OrElse Normal_Code(0) <> RemovesCOde Then
                    If newcode <> "" Then
                        newcode = newcode & "|"
                    End If
                    newcode = newcode & Code_Arr(Index) & "|" & Code_Arr(Index + 1)
                    ' The first field becomes the last history entry, or the one before it when
                    ' the last entry is the removed code. For example, history "X^Y" with Y
                    ' removed gives X.
                    Trans_Code = (Normal_Code(Normal_Code.Length - 1))
                    If Trans_Code = RemovesCOde AndAlso Normal_Code.Length - 2 >= 0 Then
                        Trans_Code = (Normal_Code(Normal_Code.Length - 2))
                    End If

                    newcode = newcode & "|" & Trans_Code.Replace("A~", "") & "\" & Trans_Codes(1) & "\" & Trans_Codes(2)
                    ' Cuts the last history entry and the surrounding "^" from the stored history.
                    Trans_Codes(3) = Trans_Codes(3).Substring(0, Trans_Codes(3).Length - Normal_Code(Normal_Code.Length - 1).Length).Trim(New Char() {"^"c})

                    newcode = newcode & "\" & Trans_Codes(3)
                    newcode = newcode.Trim(New Char() {"\"c})


                End If

            Else
                If newcode <> "" Then
                    newcode = newcode & "|"
                End If


                ' Other groups keep only their first three backslash fields, so any history is
                ' discarded.
                newcode = newcode & Code_Arr(Index) & "|" & Code_Arr(Index + 1) & "|" & Trans_Codes(0)
                newcode = newcode & "\"
                If Trans_Codes.Length >= 2 Then
                    newcode = newcode & Trans_Codes(1)
                End If
                newcode = newcode & "\"
                If Trans_Codes.Length >= 3 Then
                    newcode = newcode & Trans_Codes(2)
                End If
                newcode = newcode.Trim(New Char() {"\"c})
            End If
        Next

        RemoveCode = newcode
    End Function
End Class
