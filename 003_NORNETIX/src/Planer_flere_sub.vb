''' <summary>
''' Builds marker strings for the plan grids on the Planer_flere form. tjek walks every row of a
''' grid and reads the user ids in its Dag1 cell. It appends one record for each check-in state,
''' each exchange covering the given date, and each configured symbol that matches. A record holds
''' the row index, 1, the converted id, a type and a value, separated by Chr(254) and ended by
''' Chr(255). The plan number is the grid's Name with "Plan" removed, so grids must be named Plan
''' plus an integer. Leave_exchange_read hides the exchange list and redraws whichever plan grid has
''' focus.
''' </summary>
Module Planer_flere_sub
    Function tjek(dgv As DataGridView, symbol As String, Exchange As String, dat As Date)

        'symbol = 2	8	9	|10	9	9
        Dim Returned_Data As String = ""
        Dim Record As Integer = 0
        Dim Record2 As Integer = 0


        Dim Exchange_data As String() = Exchange.Split(Chr(255))

        Record = 0
        Do While Record < dgv.Rows.Count

            Dim I0 As Integer = Record
            ' Every row needs a non-null Dag1 value, since ToString is called on it directly.
            Dim Row_Cell_Value As String = dgv.Rows(Record).Cells("Dag1").Value.ToString

            Dim All_AnsID1 As String() = All_Users.GetAllId1_fromCell(Row_Cell_Value)

            ' Check-in records are built only when this plan has a non-empty check-in code string.
            If Planer_flere.CheckInCodes(CInt(dgv.Name.Replace("Plan", ""))) IsNot Nothing AndAlso Planer_flere.CheckInCodes(CInt(dgv.Name.Replace("Plan", ""))) <> "" Then

                'TJEK for CHECK IN
                For I As Integer = 0 To All_AnsID1.Count - 1 '5
                    '00145	11	2	In|23.09.2019 07:45	5.0	Samlet	OK
                    If All_AnsID1(I) <> "" Then

                        Dim _tmp As String() = Plan_funk.Hent_Brugers_koder_i_dag(All_AnsID1(I), Planer_flere.NorneTix_Koder_Plan(CInt(dgv.Name.Replace("Plan", "")))).ToString.Split("|")
                        Dim Check_in As String = ""
                        ' Check-in entries are separated by Chr(255), each with id, time and kind
                        ' split by Chr(254); the first "In" entry for this id sets Check_in.
                        Dim CIN As String() = Planer_flere.CheckInCodes(CInt(dgv.Name.Replace("Plan", ""))).Trim(Chr(255)).Split(Chr(255))

                        For Y As Integer = 0 To CIN.Length - 1

                            If CIN(Y) <> "" Then

                                Dim temp As String() = CIN(Y).Split(Chr(254))
                                If temp(0) = All_AnsID1(I) AndAlso temp(2) = "In" Then
                                    Check_in = temp(1)
                                    Exit For
                                End If

                            End If
                        Next

                        ' A found check-in gives one flueben.gif record; otherwise each qualifying
                        ' code of today gives an udraab.gif record.
                        If Check_in <> "" Then

                            Returned_Data = Returned_Data + (Record & Chr(254) & 1 & Chr(254) & DatoHelper.Id1toID(All_AnsID1(I), "") & Chr(254) & "CheckIn|" & "flueben.gif" & Chr(254) & "1" & Chr(255))
                        Else
                            ' Current time as an HHmm number: under a 24-hour short time format,
                            ' 07:45 becomes "0745" and then 745; a format with AM/PM would fail to
                            ' convert.
                            Dim lagtid As Integer = DateTime.Now.ToShortTimeString.Replace(":", "")

                            ' Codes are read in triples from index 2: two numeric fields and a
                            ' code that must occur in AktivFremmode. Each triple whose first field
                            ' is below the current time adds its own record, so one user can get
                            ' several.
                            For II As Integer = 2 To _tmp.Count - 1 Step 3

                                If InStr(Planer_flere.AktivFremmode, _tmp(II + 2)) > 0 AndAlso IsNumeric(_tmp(II)) AndAlso IsNumeric(_tmp(II + 1)) Then

                                    If CInt(_tmp(II)) < lagtid Then

                                        Returned_Data = Returned_Data + (Record & Chr(254) & 1 & Chr(254) & DatoHelper.Id1toID(All_AnsID1(I), "") & Chr(254) & "CheckIn|" & "udraab.gif" & Chr(254) & "1" & Chr(255))

                                    End If

                                End If
                            Next

                        End If


                    End If

                Next

            End If

            For I As Integer = 0 To All_AnsID1.Count - 1 '5


                ' Quick test before parsing: the id is found only if its entry is preceded by
                ' Chr(255), including the first entry, and the id is followed by Chr(254).
                If InStr(Exchange, Chr(255) & All_AnsID1(I) & Chr(254)) > 0 Then

                    For C As Integer = 0 To Exchange_data.Count - 1

                        Dim Check_AnsID1_fra_Data As String() = Exchange_data(C).Split(Chr(254))
                        Dim AnsID1 As String = Check_AnsID1_fra_Data(0)

                        If Check_AnsID1_fra_Data.Count > 1 AndAlso All_AnsID1(I) = AnsID1 Then
                            ' Fields are id, from date, from time, to date, to time and
                            ' department; CDate parses with the current culture and throws on text
                            ' it cannot read.
                            Dim FraDato As Date = CDate(Check_AnsID1_fra_Data(1))
                            Dim FraTid As Date = CDate(Check_AnsID1_fra_Data(1) & " " & Check_AnsID1_fra_Data(2) & ":00")

                            Dim TilDato As Date = CDate(Check_AnsID1_fra_Data(3))
                            Dim TilTid As Date = CDate(Check_AnsID1_fra_Data(3) & " " & Check_AnsID1_fra_Data(4) & ":00")

                            Dim Afdeling = Check_AnsID1_fra_Data(5)


                            ' Only the two dates decide the match, inclusive at both ends.
                            If FraDato <= dat AndAlso TilDato >= dat Then

                                ' The record's value is C, the entry's position in Exchange_data.
                                Returned_Data = Returned_Data + (Record & Chr(254) & 1 & Chr(254) & DatoHelper.Id1toID(AnsID1, "") & Chr(254) & "Exchange" & Chr(254) & C & Chr(255))
                            End If

                        End If

                    Next

                End If

            Next


            ' Each symbol entry has four fields: row selector, id, type and value.
            Dim Symboler As String() = symbol.Split(Chr(255))

            For i As Integer = 0 To Symboler.Count - 1


                Dim FrameSymbol As String() = Symboler(i).Split(Chr(254))

                If FrameSymbol(0) <> "" Then

                    ' "-0-" selects every row. Otherwise the selector is a dash-separated list of
                    ' Nr values wrapped in dashes, so selector 3-17 matches Nr 17 but not Nr 7.
                    ' The row's Dag1 text must also contain the id.
                    If FrameSymbol(0) = "-0-" AndAlso InStr(Row_Cell_Value, FrameSymbol(1)) > 0 Then
                        Returned_Data = Returned_Data + (I0 & Chr(254) & 1 & Chr(254) & DatoHelper.Id1toID(FrameSymbol(1), "") & Chr(254) & FrameSymbol(2) & Chr(254) & FrameSymbol(3) & Chr(255))

                    ElseIf InStr("-" & FrameSymbol(0) & "-", "-" & dgv.Rows(Record).Cells("Nr").Value.ToString & "-") > 0 AndAlso InStr(Row_Cell_Value, FrameSymbol(1)) > 0 Then
                        Returned_Data = Returned_Data + (I0 & Chr(254) & 1 & Chr(254) & DatoHelper.Id1toID(FrameSymbol(1), "") & Chr(254) & FrameSymbol(2) & Chr(254) & FrameSymbol(3) & Chr(255))
                    End If

                End If

            Next

            Record += 1
        Loop
        Record2 += 1
        Return Returned_Data

    End Function

    ''' <summary>
    ''' Probes the controls named Plan0 through Plan50 and refreshes only the first one that has
    ''' focus; if none has focus, nothing is redrawn.
    ''' </summary>
    Public Sub Leave_exchange_read()
        Planer_flere.exchange_ListBox.Visible = False

        Dim tmp1 As Integer = 0

        Do
            If Planer_flere.Controls("Plan" & tmp1) IsNot Nothing AndAlso Planer_flere.Controls("Plan" & tmp1).Focused = True Then
                Planer_flere.Controls("Plan" & tmp1).Refresh()
                Exit Sub
            End If

            tmp1 += 1

        Loop Until tmp1 > 50

    End Sub
End Module
