' Holds plan helpers that share module-level tables. Two lookups read a weekday flag for one
' employee, from Plan_new or from Insertplan_New. Differencer_Koder rebuilds a pipe-separated code
' string in two passes over MTTKoder: it keeps matching type 2 or 3 entries first, then type 0 or
' 1 entries. Beregn_rest_timer measures in minutes how far one HHMM interval falls short of
' another at each end.
Imports System.Threading


Partial Module Plan_funk
    ''' <summary>
    ''' Id1 must include the brackets, because each row id is wrapped as "[" &amp; id &amp; "]"
    ''' before comparing. Only the first matching row is read. Its flag sits in column 2 + Ugedag,
    ''' layer 1, so Ugedag 0 reads column 2. The result is False if no row matches.
    ''' </summary>
    Function Vikar_paa_plan_new(ByVal Ugedag As Integer, ByVal Id1 As String) As Boolean
        Vikar_paa_plan_new = False
        For i As Integer = 0 To Plan_new.Maxnavnid1 - 1
            If "[" & Plan_new.navn(i, 0, 0) & "]" = Id1 Then
                If Plan_new.navn(i, 2 + Ugedag, 1) = "1" Then
                    Vikar_paa_plan_new = True
                End If
                Exit For
            End If

        Next
    End Function

    ''' <summary>
    ''' Works the same way as Vikar_paa_plan_new, but reads Insertplan_New instead of Plan_new.
    ''' </summary>
    Function Vikar(ByVal Ugedag As Integer, ByVal Id1 As String) As Boolean
        Vikar = False
        For i As Integer = 0 To Insertplan_New.Maxnavnid1 - 1
            If "[" & Insertplan_New.navn(i, 0, 0) & "]" = Id1 Then
                If Insertplan_New.navn(i, 2 + Ugedag, 1) = "1" Then
                    Vikar = True
                End If
                Exit For
            End If

        Next
    End Function

    ''' <summary>
    ''' A string of five or fewer pipe fields is returned unchanged. Otherwise the result starts
    ''' with fields 0 and 1, and kept entries are added as start|end|code triplets.
    ''' </summary>
    Function Differencer_Koder(ByVal Koder As String, ByVal Plannr As Integer, ByVal Dat As Integer)
        Differencer_Koder = Koder
        Dim Codes() As String = Koder.Split("|")

        Dim Timer As String = ""
        Dim PlanAnsat As String = ""

        If Codes.Count > 5 Then 'Mere end Ansat

            Differencer_Koder = Codes(0) & "|" & Codes(1)

            Dim N As Integer = 2
            ' From here on, triplets start at index 2, so Codes(N), Codes(N + 1) and Codes(N + 2)
            ' are start, end and code. Codes(0) supplies the employee id for the norm lookup.
            Codes = ConvertCodes777(Codes, 3)
            ' Norm is shared by both passes and is fetched only while it is still 0. Once a lookup
            ' returns a nonzero value, later codes reuse it.
            Dim Norm As Integer = 0
            Do While N < Codes.Count

                For M As Integer = 0 To maxMTTKoder - 1
                    ' The match ignores case and uses the converted code. If several MTTKoder rows
                    ' share a code, the loop tries each row until one passes the norm check,
                    ' because Exit For is reached only when Rigtig_Kode is True.
                    If MTTKoder(M, 1).ToLower = ConvertToNewCode(Codes(N + 2)).ToLower Then
                        Dim Rigtig_Kode As Boolean = True
                        If MTTKoder(M, 12) <> "" Then

                            Rigtig_Kode = False
                            If Norm = 0 Then


                                Dim Plananssat As Object = New SingleUser
                                GetSingelUserFromId1(Plananssat, Codes(0).Replace("[", "").Replace("]", ""))

                                If Ansat_denne_dag(Plannr, Plananssat.PlanAnsat, Dat, "") = "Ja" Then
                                    ' The norm is the fourth pipe field of the
                                    ' FindNorm_Overenskomst result. It is looked up only when the
                                    ' employee counts as employed on Dat.
                                    Norm = FindNorm_Overenskomst(Plannr, Plananssat.PlanAnsat, Dat, True, "", Overenskomst, OverenskomstRegler, Plananssat).ToString.Split("|")(3)

                                End If
                            End If
                            ' Column 12 holds dash-separated norm values, and padding both sides
                            ' with "-" makes this a whole-value match. With "37-30", Norm 37 finds
                            ' "-37-" in "-37-30-", but Norm 3 does not match.
                            If InStr("-" & MTTKoder(M, 12) & "-", "-" & Norm & "-") > 0 Then
                                Rigtig_Kode = True
                            End If

                        End If

                        If Rigtig_Kode = True Then


                            ' The first pass keeps only type 2 and 3 codes, so in the result they
                            ' come before every type 0 or 1 code, whatever their original order.
                            If MTTKoder(M, 4) = 2 OrElse MTTKoder(M, 4) = 3 Then 'Ryk op for ferie, barsel, ...
                                Differencer_Koder = Differencer_Koder & "|" & Codes(N + 2 - 2) & "|" & Codes(N + 2 - 1) & "|" & Codes(N + 2)
                                ' Times are recorded only when both are present and the end field
                                ' contains no "T".
                                If InStr(Codes(N + 2 - 1), "T") = 0 AndAlso Codes(N + 2 - 2) <> "" AndAlso Codes(N + 2 - 1) <> "" Then
                                    Dim s As Integer = CInt(Codes(N + 2 - 2))
                                    Dim e As Integer = CInt(Codes(N + 2 - 1))

                                    ' Start at or after end means the period runs past midnight.
                                    ' For 2200 to 0600, e becomes 3000 and ",2200,3000" is
                                    ' appended.
                                    If s >= e Then
                                        e = e + 2400
                                    End If

                                    Timer = Timer & "," & CInt(Codes(N + 2 - 2)) & "," & e
                                End If
                            End If
                            Exit For
                        End If
                    End If

                Next

                N = N + 3
            Loop
            ' The second pass scans the triplets again, applying the same norm check, and keeps
            ' only type 0 and 1 codes.
            N = 2
            Do While N < Codes.Count

                For M As Integer = 0 To maxMTTKoder - 1
                    If MTTKoder(M, 1).ToLower = ConvertToNewCode(Codes(N + 2)).ToLower Then
                        Dim Rigtig_Kode As Boolean = True
                        If MTTKoder(M, 12) <> "" Then
                            Rigtig_Kode = False
                            If Norm = 0 Then


                                Dim Plananssat As Object = New SingleUser
                                GetSingelUserFromId1(Plananssat, Codes(0).Replace("[", "").Replace("]", ""))

                                If Ansat_denne_dag(Plannr, Plananssat.PlanAnsat, Dat, "") = "Ja" Then
                                    Norm = FindNorm_Overenskomst(Plannr, Plananssat.PlanAnsat, Dat, True, "", Overenskomst, OverenskomstRegler, Plananssat).ToString.Split("|")(3)
                                End If

                            End If
                            If InStr("-" & MTTKoder(M, 12) & "-", "-" & Norm & "-") > 0 Then
                                Rigtig_Kode = True
                            End If
                        End If

                        If Rigtig_Kode = True Then
                            If MTTKoder(M, 4) = 0 OrElse MTTKoder(M, 4) = 1 Then

                                If Timer <> "" Then
                                    ' The leading comma is dropped, so ",2200,3000" becomes
                                    ' "2200,3000".
                                    PlanAnsat = Timer.Substring(1, Timer.Length - 1)
                                    Dim PArr() As String = PlanAnsat.Split(",")
                                    Dim Test As String = "Ja"

                                    If Test = "Ja" Then

                                        Differencer_Koder = Differencer_Koder & "|" & Codes(N + 2 - 2) & "|" & Codes(N + 2 - 1) & "|" & Codes(N + 2)
                                    End If
                                Else
                                    Differencer_Koder = Differencer_Koder & "|" & Codes(N + 2 - 2) & "|" & Codes(N + 2 - 1) & "|" & Codes(N + 2)
                                End If
                            End If
                            Exit For
                        End If
                    End If

                Next

                N = N + 3
            Loop

        End If

    End Function

    ''' <summary>
    ''' All four arguments are four-digit HHMM strings. The function returns -1 if any of them is
    ''' empty, otherwise the minutes by which start..slut starts later than, plus ends earlier than,
    ''' Funk_timer_start..Funk_timer_slut.
    ''' </summary>
    Function Beregn_rest_timer(ByRef Funk_timer_start As String, ByRef Funk_timer_slut As String, ByRef start As String, ByRef slut As String)
        Beregn_rest_timer = -1
        If Funk_timer_start <> "" AndAlso Funk_timer_slut <> "" AndAlso start <> "" AndAlso slut <> "" Then
            Dim Funk_timer_start_dt As DateTime
            Dim Funk_timer_slut_dt As DateTime
            Dim start_dt As DateTime
            Dim slut_dt As DateTime

            ' When the start is not below the end, equal values included, the end is placed on the
            ' next day. So 2200 to 0600 spans 8 hours, and 0800 to 0800 spans 24 hours.
            If Int(Funk_timer_start) < Int(Funk_timer_slut) Then
                Funk_timer_start_dt = Format(CDate(Date.Now.ToShortDateString & " " & Funk_timer_start.Substring(0, 2) & ":" & Funk_timer_start.Substring(2, 2) & ":00"), "")
                Funk_timer_slut_dt = Format(CDate(Date.Now.ToShortDateString & " " & Funk_timer_slut.Substring(0, 2) & ":" & Funk_timer_slut.Substring(2, 2) & ":00"), "")

            Else
                Funk_timer_start_dt = Format(CDate(Date.Now.ToShortDateString & " " & Funk_timer_start.Substring(0, 2) & ":" & Funk_timer_start.Substring(2, 2) & ":00"), "")
                Funk_timer_slut_dt = Format(CDate(Date.Now.AddDays(1).ToShortDateString & " " & Funk_timer_slut.Substring(0, 2) & ":" & Funk_timer_slut.Substring(2, 2) & ":00"), "")

            End If

            If Int(start) < Int(slut) Then
                start_dt = Format(CDate(Date.Now.ToShortDateString & " " & start.Substring(0, 2) & ":" & start.Substring(2, 2) & ":00"), "")
                slut_dt = Format(CDate(Date.Now.ToShortDateString & " " & slut.Substring(0, 2) & ":" & slut.Substring(2, 2) & ":00"), "")
            Else
                start_dt = Format(CDate(Date.Now.ToShortDateString & " " & start.Substring(0, 2) & ":" & start.Substring(2, 2) & ":00"), "")
                slut_dt = Format(CDate(Date.Now.AddDays(1).ToShortDateString & " " & slut.Substring(0, 2) & ":" & slut.Substring(2, 2) & ":00"), "")
            End If
            Dim tmins As Integer = 0

            ' Both intervals are anchored on today's date, so only the times of day and the
            ' next-day roll decide these comparisons.
            If DateTime.Compare(start_dt, Funk_timer_start_dt) > 0 Then 'ligesom shift('time 1') > shift('time 2') in sql
                Dim diff As System.TimeSpan = start_dt.Subtract(Funk_timer_start_dt)
                ' Worked example: with a window of 0800 to 1600 and a shift of 0900 to 1500, the
                ' later start adds 60 minutes here.
                tmins = diff.Hours * 60 + diff.Minutes
            End If

            If DateTime.Compare(slut_dt, Funk_timer_slut_dt) < 0 Then 'ligesom shift('time 1') < shift('time 2') in sql
                Dim diff As System.TimeSpan = Funk_timer_slut_dt.Subtract(slut_dt)
                ' Continuing the example, ending at 1500 instead of 1600 adds another 60 minutes,
                ' for a total of 120.
                tmins += diff.Hours * 60 + diff.Minutes
            End If
            Beregn_rest_timer = tmins
        End If

    End Function
End Module
