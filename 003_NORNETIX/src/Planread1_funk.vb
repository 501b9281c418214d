''' <summary>
''' Edits and checks a weekly plan grid. Two context-menu handlers load one Ugeplan row through
''' SQL_con and change one day column: they add or remove a bracketed user token such as "[12]", or
''' replace the text after it. They stamp the change, write it back with SQL_SaveDataset, and ask
''' the menu's source control to refill itself through Plan_udfyld. tjek and
''' Er_bruger_optaget_I_Exchange only read the grid, and both return Chr(255)-terminated records of
''' row, column, id, label and extra value joined by Chr(254). tjek relies on FindFerieOrlov's comma
''' list of "user|date" leave entries, while Koordinate turns a name's place in a text box into a Y
''' pixel position.
''' </summary>
Module Planread1_funk
    ''' <summary>
    ''' The sender must be a MenuItem whose parent ContextMenu was opened on the plan control. That
    ''' control is held late-bound as Object, so its Cursor and Plan_udfyld are resolved at run
    ''' time.
    ''' </summary>
    Public Sub InsertMeTextAfter(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim hoved As Object = DirectCast(DirectCast(sender, MenuItem).Parent, ContextMenu).SourceControl
        hoved.Cursor = Cursors.WaitCursor

        Try


            Dim InsertMeData() As String = sender.tag.ToString.Split("|")


            '0 = plan
            '1 = ID1
            '2 = dato
            '3 = dato


            Dim sqlString As String = "SELECT TOP 1 * FROM Ugeplan where Dato = " & InsertMeData(3) _
            & " and Lnogle = '" & Lokalnogle & "' and Aplan = " & InsertMeData(0) & " order by Dato"

            Dim d1 As DataSet = New DataSet
            ' r(0) holds the DataSet and r(1) its adapter; the adapter is needed to write the
            ' edited row back at the end.
            Dim r() As Object = SQL_con(sqlString, "Ugeplan", "InsertMe", Nothing, True, True, "", "")
            d1 = CType(r(0), DataSet)
            Dim da As SqlClient.SqlDataAdapter = CType(r(1), SqlClient.SqlDataAdapter)

            ' With no matching row, Rows(0) throws, and the Catch tells the user that nothing was
            ' saved.
            Dim text_d1 As String = d1.Tables("Ugeplan").Rows(0)("r" & InsertMeData(2)).ToString


            ' The index is taken before the edit. Removing the old text only touches characters
            ' after the token, so the index still marks the token when the new text is inserted.
            Dim findID1 As Integer = text_d1.IndexOf("[" & InsertMeData(1) & "]")


            Dim f As New FormTextAfter
            Dim oldTextAfter As String = Get_text_after_userId1(text_d1, InsertMeData(1), False)
            f.TextAfter = oldTextAfter.Trim()
            f.ShowDialog(DirectCast(DirectCast(sender, MenuItem).Parent, ContextMenu).SourceControl)
            ' A TextAfter of "##Cancel##" followed by Chr(255) means cancel: nothing is saved, but
            ' the plan is still refilled.
            If f.TextAfter <> "##Cancel##" & Chr(255) Then

                ' Example: if the helper returned " syg" for token "[12]", then "[12] syg,[7]"
                ' becomes "[12],[7]".
                text_d1 = text_d1.Replace("[" & InsertMeData(1) & "]" & oldTextAfter, "[" & InsertMeData(1) & "]")

                ' The stored form is token, one space, dialog text, so an empty dialog text leaves
                ' a single space after the token.
                text_d1 = text_d1.Insert(findID1 + ("[" & InsertMeData(1) & "]").Length, " " & f.TextAfter)

                d1.Tables("Ugeplan").Rows(0)("r" & InsertMeData(2)) = text_d1


                ' The culture's date-time string is stored with "/" turned into "-" and "." into
                ' ":".
                d1.Tables("Ugeplan").Rows(0)("andret") = DateTime.Now.ToString.Replace("/", "-").Replace(".", ":")
                d1.Tables("Ugeplan").Rows(0)("andret_af") = Id1toNavn(InsertMeData(1))
                SQL_SaveDataset(d1, da, "Ugeplan", "InsertMeTextAfter gem", Nothing, True, "", "", "")
            End If
            ' An exception skips the refill and shows only the message box.
            hoved.Plan_udfyld()
        Catch ex As Exception
            MsgBox("Der er opstået en fejl. Prøv igen")
        End Try

    End Sub

    ''' <summary>
    ''' Adds or removes one user's token in a day cell. Each early exit restores the cursor itself,
    ''' because it leaves before the reset at the end.
    ''' </summary>
    Public Sub InsertMe(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim hoved As Object = DirectCast(DirectCast(sender, MenuItem).Parent, ContextMenu).SourceControl
        hoved.Cursor = Cursors.WaitCursor

        Try


            Dim InsertMeData() As String = sender.tag.ToString.Split("#")

            '0 = True/False
            '1 = PlanNr
            '2 = ID1
            '3 = dato
            '4 = Funktion
            '5 = Overbooket
            '6 = the plan's rights (the view's OverviewAllPermission)


            Dim tjekBruger As SingleUser = New SingleUser
            GetSingelUserFromId1(tjekBruger, InsertMeData(2))
            ' The permission string is built as "," + PlanNr + ";" + rights. A False result ends
            ' the handler with nothing changed.
            If Plan_new_OversigtLon.TjekPermission(CInt(InsertMeData(4)), "ChangeFunction", InsertMeData(2), tjekBruger, InsertMeData(1), "," & InsertMeData(1) & ";" & InsertMeData(6), -1, True) = False Then
                hoved.Cursor = Cursors.Default
                Exit Sub
            End If

            ' Only the exact text "True" asks for the overbooking confirmation.
            If InsertMeData(5) = "True" Then
                Dim body1 As String = "Du er ved at overbooke rummet, vil du fortsætte?"
                Dim title1 As String = "Du er ved at overbooke rummet, vil du fortsætte?"

                Dim result As Integer = MessageBox.Show(DirectCast(hoved, IWin32Window), body1, title1, MessageBoxButtons.YesNo)

                If result = DialogResult.No Then

                    hoved.Cursor = Cursors.Default
                    Exit Sub

                End If
            End If

            Dim sqlString As String = "SELECT TOP 1 * FROM Ugeplan where Dato = " & InsertMeData(4) _
                        & " and Lnogle = '" & Lokalnogle & "' and Aplan = " & InsertMeData(1) & " order by Dato"

            Dim d1 As DataSet = New DataSet
            Dim r() As Object = SQL_con(sqlString, "Ugeplan", "InsertMe", Nothing, True, True, "", "")
            d1 = CType(r(0), DataSet)
            Dim da As SqlClient.SqlDataAdapter = CType(r(1), SqlClient.SqlDataAdapter)

            ' The result must contain at least one Chr(255); otherwise besked(1) throws and the
            ' Catch shows the generic error.
            Dim besked() As String = Plan_new.IsWeekFree(d1, CInt(InsertMeData(2)), 9999).split(Chr(255))
            If besked(1) = "" OrElse besked(1) <> "" Then

                Dim text_d1 As String = d1.Tables("Ugeplan").Rows(0)("r" & InsertMeData(3)).ToString
                ' The exact text "True" adds the token; any other value removes it.
                If InsertMeData(0) = "True" Then
                    ' Binary comparison needs exact characters. An existing token leaves the cell
                    ' unchanged, but the insert is still logged.
                    If InStr(text_d1, "[" & InsertMeData(2) & "]", CompareMethod.Binary) = 0 Then
                        If text_d1.Trim = "" Then
                            text_d1 = "[" & InsertMeData(2) & "]"
                        Else
                            ' Tokens are comma-separated; for example, "[3]" plus ID1 7 gives
                            ' "[3],[7]".
                            text_d1 = text_d1 & ",[" & InsertMeData(2) & "]"
                        End If
                    End If
                    Call Ugeplan_log_Function(InsertMeData(2), "+(Indsat fra læseplan)", InsertMeData(3), InsertMeData(4), InsertMeData(1), CInt(InsertMeData(2)), "", "Ugeplan", "")
                Else
                    If InStr(text_d1, "[" & InsertMeData(2) & "]", CompareMethod.Binary) > 0 Then
                        Dim txtAfter As String = Get_text_after_userId1(text_d1, InsertMeData(2), False)
                        ' A tail of spaces only is dropped, so Replace removes just the token and
                        ' the later Trim clears the spaces.
                        If txtAfter.Trim(" "c) = "" Then
                            txtAfter = ""
                        End If
                        text_d1 = text_d1.Replace("[" & InsertMeData(2) & "]" & txtAfter, "")
                        ' Removing "[7]" from "[3],[7],[9]" leaves "[3],,[9]", which becomes
                        ' "[3],[9]". Removing "[3]" leaves ",[7],[9]", which the comma Trim turns
                        ' into "[7],[9]".
                        text_d1 = text_d1.Trim
                        text_d1 = text_d1.Trim(",")
                        text_d1 = text_d1.Replace(",,", ",")
                        Call Ugeplan_log_Function(InsertMeData(2), "-(Fjernet fra læseplan)", InsertMeData(3), InsertMeData(4), InsertMeData(1), CInt(InsertMeData(2)), "", "Ugeplan", "")
                    End If
                End If
                ' These three columns are blanked on every save from this handler, whichever
                ' direction was taken.
                d1.Tables("Ugeplan").Rows(0)("Bruger") = ""
                d1.Tables("Ugeplan").Rows(0)("Bruger_navn") = ""
                d1.Tables("Ugeplan").Rows(0)("Bruger_Logtid") = 0

                d1.Tables("Ugeplan").Rows(0)("r" & InsertMeData(3)) = text_d1

                d1.Tables("Ugeplan").Rows(0)("andret") = DateTime.Now.ToString.Replace("/", "-").Replace(".", ":")
                d1.Tables("Ugeplan").Rows(0)("andret_af") = Id1toNavn(InsertMeData(2))
                SQL_SaveDataset(d1, da, "Ugeplan", "InsertMe gem", Nothing, True, "", "", "")

                hoved.Plan_udfyld()
            Else
                MsgBox("Ugen er optaget af " & besked(1))
            End If
        Catch ex As Exception
            MsgBox("Der er opstået en fejl. Prøv igen")
        End Try

        ' Reached after both the normal path and the Catch, so the cursor is restored whether or
        ' not the save worked.
        hoved.Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' Returns "," followed by one "user|date," entry per user per day, over the 21 days from
    ''' FirstDay, on which that user holds one of the listed codes. Users come from allenavn(i, 0,
    ''' 0) until an empty slot, at most 3001 of them.
    ''' </summary>
    Public Function FindFerieOrlov(allenavn(,,) As String, ByVal NorneTix_Koder3uger() As String, ByVal FirstDay As Date)

        Dim Tekst7 As String, i7 As Integer
        Tekst7 = ","
        i7 = 0

        Do Until allenavn(i7, 0, 0) Is Nothing
            Dim Alvovia_Info_Koder(21) As String, j As Integer, linjeplan7 As String
            linjeplan7 = ""

            For j = 0 To 20
                ' NorneTix_Koder3uger needs at least 21 entries, one per day. The codes are read
                ' from every third "|" field starting at index 4.
                Dim temp2 As String() = Hent_Brugers_koder_i_dag(allenavn(i7, 0, 0), NorneTix_Koder3uger(j)).ToString.Split("|")


                For k = 4 To temp2.Length - 1 Step 3
                    temp2(k) = SplitCode1(temp2(k), "Code")
                    Alvovia_Info_Koder(j) = Alvovia_Info_Koder(j) & FindKatForMTTKode(temp2(k)) & "|"
                    If InStr(MTTKode2Forklaring(temp2(k), Nothing).ToString.ToLower, "kursus") > 0 Then
                        Alvovia_Info_Koder(j) = "|1|"
                    End If

                    ' Each match appends the day's date and a comma. tjek passes FirstDay at
                    ' midnight, so the text has no time part and matches the short-date search
                    ' below.
                    If InStr(",730,752,770,575,576,", "," & temp2(k) & ",") > 0 Then 'Reserveret til ferie og orlov
                        linjeplan7 = linjeplan7 & FirstDay.AddDays(j) & ","
                    End If
                Next
            Next

            Dim dato As Date = Now.AddDays(-1000)
            For j = 0 To 20 * 1 Step 1
                If FirstDay.AddDays(j) > dato Then
                    If InStr("," & linjeplan7, "," & FirstDay.AddDays(j).ToShortDateString & ",") > 0 Then
                        ' The subtracted span is only the time of day, so Days is 0 and the loop
                        ' runs once. A date listed twice above still yields one entry.
                        For y = 0 To FirstDay.AddDays(j).Subtract(FirstDay.AddDays(j).ToShortDateString).Days
                            Tekst7 = Tekst7 & allenavn(i7, 0, 0) & "|" & FirstDay.AddDays(j).AddDays(y).ToShortDateString & ","
                        Next
                    End If
                End If
            Next

            i7 += 1
            If i7 > 3000 Then Exit Do
        Loop
        Return Tekst7
    End Function

    ''' <summary>
    ''' The first shown date comes from column 1's header Tag. The leave list starts a week earlier,
    ''' so it covers the week before, the shown week and the week after.
    ''' </summary>
    Public Function tjek(ByVal dgv As DataGridView, ByVal symbol As String, ByVal allenavn(,,) As String, ByVal Maxnavnid1 As Integer, ByVal NorneTix_Koder() As String, ByVal NorneTix_Koder3uger() As String)

        Dim FirstDay As Date = datetodato(dgv.Columns(1).HeaderCell.Tag, "")
        FirstDay = FirstDay.AddDays(-7)


        Dim QuickTekst As String = FindFerieOrlov(allenavn, NorneTix_Koder3uger, CDate(FirstDay.ToShortDateString))


        Dim Tekst4 As String = ""
        Dim Aktiv As Integer, AktivT3 As Integer
        AktivT3 = 0

        Dim xID As Integer
        ' Day cells are the even columns 2 to 14. Records report the column to the left, xID - 1,
        ' whose header Tag holds the date, and w (1 to 7) selects the day in NorneTix_Koder.
        For xID = 2 To 15 Step 2


            Dim w As Integer = CInt(xID / 2)

            Aktiv = 0
            Do Until Aktiv >= dgv.Rows.Count
                Dim i As Integer = Aktiv
                If dgv.Rows(i).Cells(xID).Value <> Nothing Then

                    Dim celleTekst As String = dgv.Rows(i).Cells(xID).Value.ToString()
                    Dim tKoder() As String = symbol.Split(Chr(255))

                    For j = 0 To tKoder.Count - 1
                        Dim Tekst3() As String = tKoder(j).Split(Chr(254))
                        '0 = Koden
                        '1 = ID1
                        '2 = Forklaring
                        '3 = kommentar

                        If Tekst3(0) <> "" Then
                            ' AndAlso binds tighter than OrElse, so the cell must contain the
                            ' entry's ID1 and either the code is "-0-", which matches any row, or
                            ' Nr is among the code's dash-separated numbers. For example, code
                            ' "3-5" becomes "-3-5-", which contains "-5-" for Nr 5.
                            If Tekst3(0) = "-0-" AndAlso InStr(celleTekst, Tekst3(1)) > 0 OrElse
                                       InStr("-" + Tekst3(0) + "-", "-" + dgv.Rows(i).Cells("Nr").Value.ToString + "-") > 0 AndAlso InStr(celleTekst, Tekst3(1)) > 0 Then
                                Tekst4 = Tekst4 & i & Chr(254) & (xID - 1) & Chr(254) & Id1toID(Tekst3(1), "") & Chr(254) & Tekst3(2) & Chr(254) & Tekst3(3) & Chr(255)
                            End If
                        End If
                    Next
                End If

                ' For category "2" rows, each of the first Maxnavnid1 users whose token is in the
                ' cell is checked for leave.
                If dgv.Rows(i).Cells("Fremmode_kategori").Value.ToString = "2" Then 'Hvis personalet er fremmeddeltager, tjekkes om personen har ferie på den dato

                    For k = 0 To Maxnavnid1 - 1

                        If dgv.Rows(i).Cells(xID).Value.ToString.IndexOf("[" & allenavn(k, 0, 0) & "]") > -1 Then


                            Dim txtAfter As String = Get_text_after_userId1(dgv.Rows(i).Cells(xID).Value.ToString, allenavn(k, 0, 0), True)
                            ' With no ferie or orlov in the text after the token and no
                            ' "user|date" entry for this column's date, control goes to EsleOne to
                            ' check the day's codes. Otherwise the user is flagged at once and
                            ' Continue For moves on to the next user.
                            If InStr(txtAfter.ToLower.ToLower, "orlov") <= 0 AndAlso InStr(txtAfter.ToLower.ToLower, "ferie") <= 0 Then
                                If InStr("," & QuickTekst, "," & allenavn(k, 0, 0) & "|" & datetodato(dgv.Columns(xID - 1).HeaderCell.Tag, "").ToShortDateString) <= 0 Then GoTo EsleOne
                            End If
                            ' Here the id field is allenavn(k, 1, 0), not an Id1toID lookup.
                            Tekst4 = Tekst4 & i & Chr(254) & (xID - 1) & Chr(254) & allenavn(k, 1, 0) & Chr(254) & "FerieOrlov" & Chr(254) & "FerieOrlov" & Chr(255)
                            Continue For
EsleOne:

                            Dim temp4 As String() = Hent_Brugers_koder_i_dag(allenavn(k, 0, 0), NorneTix_Koder(w - 1)).ToString.Split("|")
                            ' The first code whose explanation mentions ferie or orlov adds one
                            ' record, and Exit For stops the scan.
                            For u = 4 To temp4.Length - 1 Step 3


                                If InStr(MTTKode2Forklaring(temp4(u), Nothing).ToString.ToLower, "ferie") > 0 OrElse InStr(MTTKode2Forklaring(temp4(u), Nothing).ToString.ToLower, "orlov") > 0 Then
                                    Tekst4 = Tekst4 & i & Chr(254) & (xID - 1) & Chr(254) & allenavn(k, 1, 0) & Chr(254) & "FerieOrlov" & Chr(254) & "FerieOrlov" & Chr(255)
                                    Exit For
                                End If
                            Next 'u
                        End If
                    Next 'k

                End If

                Aktiv += 1
            Loop
            AktivT3 += 1
        Next
        Return Tekst4

    End Function


    ''' <summary>
    ''' Patterns are tried in a fixed order and the first hit wins; each check runs only while line
    ''' is still -1. Only the Y coordinate is returned.
    ''' </summary>
    Public Function Koordinate(ByRef RTB As TextBox, ByVal NavnPaint As String)
        Dim line As Integer = -1
        Dim p As Point
        p.X = 0
        p.Y = 10
        ' This case applies when the text begins with the name and the name fills the text or is
        ' followed by a space or a line feed; the index is then 0.
        If RTB.Text.Length >= NavnPaint.Length AndAlso RTB.Text.Substring(0, NavnPaint.Length) = NavnPaint AndAlso RTB.Text.Length = NavnPaint.Length AndAlso line = -1 OrElse
            RTB.Text.Length >= NavnPaint.Length AndAlso RTB.Text.Substring(0, NavnPaint.Length) = NavnPaint AndAlso RTB.Text.Length > NavnPaint.Length AndAlso RTB.Text.Substring(NavnPaint.Length, 1) = " " AndAlso line = -1 OrElse
            RTB.Text.Length >= NavnPaint.Length AndAlso RTB.Text.Substring(0, NavnPaint.Length) = NavnPaint AndAlso RTB.Text.Length > NavnPaint.Length AndAlso RTB.Text.Substring(NavnPaint.Length, 1) = vbLf AndAlso line = -1 Then
            line = 0

        End If

        ' The + 1 skips the delimiter, so the index lands on the name's first letter.
        If RTB.Text.IndexOf(vbLf & NavnPaint & " ") > -1 AndAlso line = -1 Then line = RTB.Text.IndexOf(vbLf & NavnPaint & " ") + 1

        If RTB.Text.IndexOf("(" & NavnPaint & ")") > -1 AndAlso line = -1 Then line = RTB.Text.IndexOf("(" & NavnPaint & ")") + 1

        If RTB.Text.IndexOf(" " & NavnPaint & ")") > -1 AndAlso line = -1 Then line = RTB.Text.IndexOf(" " & NavnPaint & ")") + 1

        If RTB.Text.IndexOf("(" & NavnPaint & " ") > -1 AndAlso line = -1 Then line = RTB.Text.IndexOf("(" & NavnPaint & " ") + 1


        If RTB.Text.IndexOf("""" & NavnPaint & """") > -1 AndAlso line = -1 Then line = RTB.Text.IndexOf("""" & NavnPaint & """") + 1


        If RTB.Text.IndexOf(" " & NavnPaint & """") > -1 AndAlso line = -1 Then line = RTB.Text.IndexOf(" " & NavnPaint & """") + 1
        If RTB.Text.IndexOf("""" & NavnPaint & " ") > -1 AndAlso line = -1 Then line = RTB.Text.IndexOf("""" & NavnPaint & " ") + 1
        If RTB.Text.IndexOf(vbLf & NavnPaint & vbLf) > -1 AndAlso line = -1 Then
            line = RTB.Text.IndexOf(vbLf & NavnPaint & vbLf) + 1

        End If

        If RTB.Text.IndexOf(vbLf & NavnPaint & vbCr) > -1 AndAlso line = -1 Then line = RTB.Text.IndexOf(vbLf & NavnPaint & vbCr) + 1
        ' These three patterns keep the index on the space in front of the name.
        If RTB.Text.IndexOf(" " & NavnPaint & vbLf) > -1 AndAlso line = -1 Then line = RTB.Text.IndexOf(" " & NavnPaint & vbLf)
        If RTB.Text.IndexOf(" " & NavnPaint & vbCr) > -1 AndAlso line = -1 Then line = RTB.Text.IndexOf(" " & NavnPaint & vbCr)
        If RTB.Text.IndexOf(" " & NavnPaint & " ") > -1 AndAlso line = -1 Then line = RTB.Text.IndexOf(" " & NavnPaint & " ")
        ' When the text ends with the name, the last character's index is used.
        If RTB.Text.Replace(vbLf, "").Length >= NavnPaint.Length AndAlso RTB.Text.Substring(RTB.Text.Length - NavnPaint.Length, NavnPaint.Length) = NavnPaint AndAlso line = -1 Then
            line = RTB.Text.Length - 1

        End If

        ' Plain first occurrence, which is -1 when the name is absent.
        If line = -1 Then line = RTB.Text.IndexOf(NavnPaint)

        Dim Nyline As Integer = RTB.GetLineFromCharIndex(line)
        p = RTB.GetPositionFromCharIndex(line)

        If p.Y = 0 Then p.Y = 1
        Dim CharHeight2 As Decimal = CDec((RTB.Font.Height - RTB.Font.Size) / 2 - 1)
        Dim yPos As Integer
        ' CharHeight2 * (Nyline + 1) - CharHeight2 * Nyline is just CharHeight2, so the result is
        ' p.Y + CharHeight2 - 1, rounded. For example, Font.Height 13 and Size 8.25 give 1.375, so
        ' yPos is p.Y + 0.375, which rounds to p.Y.
        yPos = CInt(p.Y + CharHeight2 * (Nyline + 1) - CharHeight2 * (Nyline) - 1)
        If CDbl(CharHeight2) = 2.6 Then yPos = CInt(p.Y + CharHeight2 * (Nyline + 1) - (Nyline) * (CharHeight2 - 1) - 1)

        ' Only whole sizes 8 to 20 get an offset, from 1 to 13 pixels; a size such as 8.25 gets
        ' none.
        If RTB.Name = "RichTextBoxPlaner_flere" AndAlso RTB.Font.Size = 8 Then yPos = yPos + 1
        If RTB.Name = "RichTextBoxPlaner_flere" AndAlso RTB.Font.Size = 9 Then yPos = yPos + 2
        If RTB.Name = "RichTextBoxPlaner_flere" AndAlso RTB.Font.Size = 10 Then yPos = yPos + 3
        If RTB.Name = "RichTextBoxPlaner_flere" AndAlso RTB.Font.Size = 11 Then yPos = yPos + 4
        If RTB.Name = "RichTextBoxPlaner_flere" AndAlso RTB.Font.Size = 12 Then yPos = yPos + 4
        If RTB.Name = "RichTextBoxPlaner_flere" AndAlso RTB.Font.Size = 13 Then yPos = yPos + 7
        If RTB.Name = "RichTextBoxPlaner_flere" AndAlso RTB.Font.Size = 14 Then yPos = yPos + 7
        If RTB.Name = "RichTextBoxPlaner_flere" AndAlso RTB.Font.Size = 15 Then yPos = yPos + 8
        If RTB.Name = "RichTextBoxPlaner_flere" AndAlso RTB.Font.Size = 16 Then yPos = yPos + 9
        If RTB.Name = "RichTextBoxPlaner_flere" AndAlso RTB.Font.Size = 17 Then yPos = yPos + 10
        If RTB.Name = "RichTextBoxPlaner_flere" AndAlso RTB.Font.Size = 18 Then yPos = yPos + 11
        If RTB.Name = "RichTextBoxPlaner_flere" AndAlso RTB.Font.Size = 19 Then yPos = yPos + 12
        If RTB.Name = "RichTextBoxPlaner_flere" AndAlso RTB.Font.Size = 20 Then yPos = yPos + 13

        Return yPos

    End Function


    ''' <summary>
    ''' Outlookaftaler is returned ByRef, so the k that ends each record can index it.
    ''' </summary>
    Public Function Er_bruger_optaget_I_Exchange(DGV As DataGridView, Navne(,,) As String, AntalNavne As Integer, StartDate As Date, Aplan As String, ByRef Outlookaftaler As String()) As Object
        Dim BookId As String = ""

        Dim usersinput As String = ""

        ' A user counts when any of Navne(z, 2 to 8, 0) equals 1, and each id is followed by
        ' Chr(255).
        For z = 0 To AntalNavne - 1
            If Navne(z, 2, 0) = 1 OrElse
                Navne(z, 3, 0) = 1 OrElse
                Navne(z, 4, 0) = 1 OrElse
                Navne(z, 5, 0) = 1 OrElse
                Navne(z, 6, 0) = 1 OrElse
                Navne(z, 7, 0) = 1 OrElse
                Navne(z, 8, 0) = 1 Then
                usersinput = usersinput & Navne(z, 0, 0) & Chr(255)
            End If
        Next


        Dim Tekst As String = ""

        Dim lastArray As String()
        Outlookaftaler = Nothing

        ' The result needs at least three Chr(253) parts: appointments, text and a status. Fewer
        ' parts throw to the caller, since there is no Try here.
        lastArray = Plan_exchange.GetAppForPlan(StartDate, usersinput, Aplan, True).split(Chr(253))


        Outlookaftaler = lastArray(0).split(Chr(255))
        Tekst = lastArray(1)
        ' aftaler direkte fra exchange
        If lastArray(2).Length > 3 Then
            ' Only a status longer than three characters that starts with "-1" is stored.
            If lastArray(2).Substring(0, 2) = "-1" Then
                OutlookAftalerHentet = lastArray(2)
            End If
        End If

        If Outlookaftaler.Count = 0 Then
            Return ""
        Else

            For k = 0 To Outlookaftaler.Count - 1
                ' The fields are ID1, start date, start time, end date, end time and text. Times
                ' carry hours and minutes, and ":00" supplies the seconds; a line with one field
                ' is skipped.
                Dim Outlookaftalelinje() As String = Outlookaftaler(k).Split(Chr(254))
                If Outlookaftalelinje.Count > 1 Then
                    Dim Xid1 As String = Outlookaftalelinje(0)
                    Dim Xdato As Date = CDate(Outlookaftalelinje(1))
                    Dim XStartTid As Date = CDate(Outlookaftalelinje(1) & " " & Outlookaftalelinje(2) & ":00")
                    Dim XslutDato As Date = CDate(Outlookaftalelinje(3))
                    Dim XSlutTid As Date = CDate(Outlookaftalelinje(3) & " " & Outlookaftalelinje(4) & ":00")
                    ' Example: an appointment ending at 00:00 on day 3 becomes 23:59:59.999 on day
                    ' 2, so it covers days only up to 2.
                    XSlutTid = XSlutTid.AddMilliseconds(-1)
                    Dim Xtekst As String = Outlookaftalelinje(5)
                    For j = 0 To 6
                        ' Day j counts when the start date is on or before StartDate + j and the
                        ' end is at or after it. Each row whose cell 2 + 2j holds the token gets a
                        ' record for column 1 + 2j.
                        If Xdato <= StartDate.AddDays(j) AndAlso XSlutTid >= StartDate.AddDays(j) Then
                            For y = 0 To DGV.Rows.Count - 1
                                If InStr(DGV.Rows(y).Cells(2 + 2 * (j)).Value.ToString, "[" & Xid1 & "]") > 0 Then
                                    BookId = BookId & y & Chr(254) & (2 + 2 * (j) - 1) & Chr(254) & Id1toID(Xid1, "") & Chr(254) & "Exchange" & Chr(254) & k & Chr(255)
                                End If
                            Next
                        End If

                    Next

                End If
            Next

            ' BookId is empty when no appointment matched a grid token.
            Return BookId & Chr(253) & Tekst & Chr(253) & datotodate(StartDate.ToShortDateString)

        End If
    End Function
End Module
