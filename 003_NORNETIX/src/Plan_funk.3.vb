' Helpers for a plan: marking room-overview rows for refresh when the plan changes, picking one
' day's value out of dash-separated weekly patterns, and turning a bracketed list of person ids
' plus the day's code string into readable lines. Konvert_Til_Koder uses Logon_user and the plan
' number to decide how much each viewer sees. It finishes through Ukendte_Koder_til_Id1, which
' turns ids still left in brackets into initials.
Imports System.Data.SqlClient

Partial Module Plan_funk


    ''' <summary>
    ''' Stamps Opdater with the current time on each room-overview row for the current local key
    ''' whose function fields mention the current plan number, either as "|n|" or as "-n(". This
    ''' marks those rows as changed. Errors are rethrown to the caller.
    ''' </summary>
    Public Sub Update_oversigt_hvis_andret_i_dag()
        Try
            Dim ds1 As New DataSet
            ' Quotes in the key are doubled before going into the SQL text. The returned array
            ' holds the filled DataSet and the adapter that SQL_SaveDataset later uses to write
            ' the changes back.
            Dim arrDs() As Object = SQL_con("SELECT * FROM RumOversigt1 where Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "'", "Farver", "Update_oversigt_hvis_andret_i_dag", Nothing, True, False, "", "")
            ds1 = arrDs(0)
            Dim da1 As SqlDataAdapter = arrDs(1)

            For i As Integer = 0 To ds1.Tables("Farver").Rows.Count - 1
                If InStr(ds1.Tables("Farver").Rows(i)("Funktion_fra_Planadmin").ToString, "|" & Plan_new.plannr & "|") > 0 _
                    OrElse InStr(ds1.Tables("Farver").Rows(i)("Funktioner").ToString, "-" & Plan_new.plannr & "(") > 0 Then
                    ds1.Tables("Farver").Rows(i)("Opdater") = Date.Now
                End If
            Next
            SQL_SaveDataset(ds1, da1, "Farver", "Update_oversigt_hvis_andret_i_dag", Nothing, False, "", "", "")
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Returns segment number dag (1-based) of a dash-separated string, e.g. dag 2 of "2-3-4" gives
    ''' "3". Once no dash is left, the trimming step leaves the string unchanged, so a dag past the
    ''' last segment returns the last segment, and a dag of 1 or less returns the first.
    ''' </summary>
    Public Function Antal_Fordel_til_rum(ByVal dag As Integer, ByVal Aben As String)
        Dim tmp As String = Aben
        For i As Integer = 1 To dag - 1
            tmp = tmp.Substring(tmp.IndexOf("-") + 1, tmp.Length - tmp.IndexOf("-") - 1)
        Next
        If tmp.IndexOf("-") > -1 Then
            tmp = tmp.Substring(0, tmp.IndexOf("-"))
        End If
        Return tmp
    End Function

    ''' <summary>
    ''' Aben2weeks holds two "|"-separated week patterns of seven dash-separated day values. Even
    ''' week numbers, taken from the week's first date, use the first pattern and odd ones use the
    ''' second.
    ''' </summary>
    Public Function Antal_Fordel_til_rum2weeks(ByVal dat As Date, ByVal Aben2weeks As String)
        Dim str() As String = Aben2weeks.Split("|")
        Dim str1() As String
        Dim dato As Date = FindFirstDateInWeek(dat)
        If Int(Date2Weeknumber(dato)) / 2 = Int(Date2Weeknumber(dato) / 2) Then
            str1 = str(0).Split("-")
        Else
            str1 = str(1).Split("-")
        End If
        ' DayOfWeek counts Sunday as 0, so it is moved to 6, giving Monday 0 through Sunday 6.
        Dim i As Integer = dat.DayOfWeek - 1
        If i = -1 Then i = 6
        Return str1(i)
    End Function

    Public Function Konvert_Til_Koder(ByRef Navne As String, ByVal DagsKoder As String, ByVal Dat As Integer, ByVal Plannr As Integer, ByVal LookBackDays As String, Optional ByVal WithName As Boolean = True)
        ' LookBack stays at 1 day when LookBackDays is not numeric.
        Dim LookBack As Integer = 1
        If IsNumeric(LookBackDays) Then LookBack = CInt(LookBackDays)
        Dim tmp As String = Navne
        Dim i As Integer = 0
        Dim wrt As String = "Slet"
        ' Deletes every character outside square brackets but keeps the brackets, so "Ann [12], Bo
        ' [7]" becomes "[12][7]". i steps back after each deletion so that the character shifted
        ' into place is also checked.
        Do While i < tmp.Length
            If tmp.Substring(i, 1) = "[" Then wrt = "Behold"
            If tmp.Substring(i, 1) = "]" Then wrt = "Slet"
            If tmp.Substring(i, 1) <> "[" AndAlso tmp.Substring(i, 1) <> "]" AndAlso wrt = "Slet" Then
                tmp = tmp.Substring(0, i) & tmp.Substring(i + 1, tmp.Length - i - 1)
                i = i - 1
            End If
            i = i + 1
        Loop
        Dim tmp2 As String = ""
        tmp2 = tmp
        If DagsKoder <> "" AndAlso DagsKoder <> "," AndAlso tmp <> "" Then
            ' The first and last characters of DagsKoder are dropped before splitting on commas.
            ' Each entry is "|"-separated: the bracketed id comes first, index 1 is never
            ' displayed, and from index 2 on come groups of start time, end time and code.
            Dim str() As String = DagsKoder.Substring(1, DagsKoder.Length - 2).Split(",")
            For j As Integer = 0 To str.Count - 1
                Dim str2() As String = str(j).Split("|")
                If InStr(tmp, str2(0)) > 0 AndAlso str2(0) <> "" Then
                    Dim singelu As New SingleUser
                    GetSingelUserFromId1(singelu, str2(0))
                    ' Details are shown for dates no older than today minus LookBack, to the
                    ' person themselves, or to a user whose Super holds "-plannr-". Otherwise that
                    ' id is removed from the text.
                    If Dat >= datotodate(Date.Now.AddDays(0 - LookBack).ToShortDateString) _
                        OrElse (Not Logon_user Is Nothing AndAlso singelu.Id1 = Logon_user.Id1) _
                        OrElse (Not Logon_user Is Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "-") > 0) Then
                        Dim props As String = ""
                        For k As Integer = 1 To str2.Count - 1
                            props &= "|" & str2(k)
                        Next
                        tmp = tmp.Replace(str2(0), str2(0) & props & vbCrLf)
                        props = ""
                        Dim o As Integer = 0
                        For k As Integer = 2 To str2.Count - 1
                            ' From the second group on (k = 5, 8, ...), each group starts on a new
                            ' indented line.
                            If ((k - 5) / 3 = Int((k - 5) / 3)) And k >= 5 Then
                                props &= vbCrLf & "        | "
                            End If
                            ' Indexes 2, 3, 5, 6 ... are times. For example, "0730" becomes
                            ' "07:30" and then "7:30", and "0800" becomes "8:00" and then "8".
                            If ((k - 2) / 3 = Int((k - 2) / 3) And k >= 2) OrElse ((k - 3) / 3 = Int((k - 3) / 3) And k >= 2) Then
                                Try
                                    If str2(k).Length >= 4 Then
                                        str2(k) = str2(k).Substring(0, 2) & ":" & str2(k).Substring(2, 2)
                                    End If
                                Catch ex As Exception

                                End Try
                                Try
                                    If str2(k).Length >= 5 AndAlso str2(k).Substring(0, 1) = "0" Then
                                        str2(k) = str2(k).Substring(1, 4)
                                    End If
                                Catch ex As Exception

                                End Try
                                Try
                                    If InStr(str2(k), ":00") > 0 Then
                                        str2(k) = str2(k).Replace(":00", "")
                                    End If
                                Catch ex As Exception

                                End Try
                                ' o stays 0, so this puts a dash before indexes divisible by 3,
                                ' which are the end times; "0800","1600" gives "8-16".
                                If str2(k) <> "" AndAlso Int((k + o) / (3 + o)) = (k + o) / (3 + o) Then
                                    str2(k) = "-" & str2(k)
                                End If
                                props &= str2(k)
                            Else
                                ' Some viewers are neither the person nor have "-plannr(" or
                                ' "-plannr-" in Super, or nobody is logged on. For them, category
                                ' 3 codes are hidden as "###", as are category 2 codes whose short
                                ' explanation contains none of the listed words.
                                If ((Not Logon_user Is Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "(") = 0 AndAlso InStr(Logon_user.Super, "-" & Plannr & "-") = 0 AndAlso Logon_user.Id1 <> singelu.Id1) OrElse Logon_user Is Nothing) Then
                                    Dim verifycodes As String() = {"Kursus", "*", "/", "bf", "afsp", "fri", "sovedag", "sh-dag", "møde", "Tj.fri iht overenskomst", "Ferie", "vet"}
                                    Dim verified As Boolean = False
                                    If MTTKode2Kat(str2(k)) = "2" Then
                                        For checklist As Integer = 0 To verifycodes.Length - 1 Step 1
                                            If InStr(MTTKode2KortForklaring(str2(k), Nothing).ToLower, verifycodes(checklist).ToLower) > 0 Then verified = True
                                        Next
                                        If verified = False Then
                                            str2(k) = "###"
                                        End If

                                    End If
                                    If MTTKode2Kat(str2(k)) = "3" Then
                                        str2(k) = "###"
                                    End If
                                End If
                                If str2(k) <> "###" Then
                                    props += " " & MTTKode2KortForklaring(ConvertToNewCode(str2(k)), Nothing)
                                Else
                                    props = props & " " & str2(k)
                                End If
                            End If
                        Next
                        ' For example, entry "[12]|x|0800|1600|K" gives the initials for 12, then
                        ' " | 8-16 " and the explanation of K. Without names, each match replaces
                        ' the whole text, so only the last matching entry remains.
                        If WithName Then
                            tmp2 = tmp2.Replace(str2(0), Id1toID(str2(0).Replace("[", "").Replace("]", ""), "") & " | " & props & vbCr & vbLf)
                        Else
                            tmp2 = props & vbCrLf
                        End If
                    Else
                        tmp2 = tmp2.Replace("[" & singelu.Id1 & "]", "")
                    End If
                End If
            Next
        End If
        ' One trailing line break is trimmed.
        If tmp2.Length > 2 AndAlso tmp2.Substring(tmp2.Length - 2, 2) = vbCrLf Then
            tmp2 = tmp2.Substring(0, tmp2.Length - 2)
        End If
        ' Remaining bracketed ids, for people with no entry, become initials only under the date
        ' rule or the "-plannr-" rule. Otherwise the whole result is emptied; being the person
        ' themselves does not count here.
        If Dat >= datotodate(Date.Now.AddDays(0 - LookBack).ToShortDateString) _
            OrElse (Not Logon_user Is Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "-") > 0) Then
            tmp2 = Ukendte_Koder_til_Id1(tmp2)
        Else
            tmp2 = ""
        End If
        Return tmp2
    End Function

    ''' <summary>
    ''' Every [Id1] left in the text, for people without codes that day, becomes the person's
    ''' initials.
    ''' </summary>
    Function Ukendte_Koder_til_Id1(ByVal Tekst As String) As String
        ' Only brackets that hold nothing but digits match, and Id1toID receives those digits with
        ' an empty second argument.
        Return System.Text.RegularExpressions.Regex.Replace(Tekst, "\[(\d+)\]", Function(m) Id1toID(m.Groups(1).Value, ""))
    End Function
End Module
