' Helpers for the wish-plan forms Plan_Wish_Planner, Plan_Wish_Planner_Overview and Plan_wish,
' which keep codes as delimited strings: a person id and Chr(255) lead function entries split by
' Chr(254), each entry's fields are split by "|", and the WishPlan Koder column holds such person
' blocks, each after a comma. GetFunktionInVariable loads the FunktionValue table that many
' lookups here scan row by row, with column 0 as the function id. On the planner side a change
' flows from an overview cell through Update_DGV_Planner, which rebuilds the person's planner cell
' and returns the code string, to GemKoder, which writes it to WishPlan and records undo and redo
' entries. Visibility filters, Pakke insertion, Skabelon distribution and conflict detection read
' and write the forms' default instances directly, so these helpers share the forms' state instead
' of holding their own.
Imports System.Reflection

Module Plan_Wish_Module


    ''' <summary>
    ''' Returns True when the person id SogeNavn should show in a cell. Because AndAlso binds
    ''' tighter than OrElse, the first test has two alternatives: TextBox1.Tag is empty, or it
    ''' contains "[id]". In both cases the bracketed id must also occur in the SelectedValue of all
    ''' three combo boxes. A person who passes is always shown on rows before the overview grid's
    ''' last row. On the last row, the VisTimeloennedeCheckBox and TimelonnedeSingleday decide.
    ''' </summary>
    Public Function ShowPersonView2(SogeNavn As String, Col As Integer, Row As Integer, Optional OverenskomstCombo As String = "x", Optional ComboBoxGruppe As String = "x", Optional ComboBoxMedarbejder As String = "x")
        Dim ShowPerson As Boolean = False

        ' Brackets make the match whole, so id 4 is found as "[4]" and not inside "[14]". A blank
        ' SogeNavn fails both alternatives.
        If Plan_Wish_Planner.TextBox1.Tag = "" AndAlso SogeNavn.Trim <> "" AndAlso InStr(Plan_Wish_Planner.OverenskomstCombo.SelectedValue.ToString(), "[" & SogeNavn & "]") > 0 AndAlso InStr(Plan_Wish_Planner.ComboBoxGruppe.SelectedValue.ToString, "[" & SogeNavn & "]") > 0 AndAlso InStr(Plan_Wish_Planner.ComboBoxMedarbejder.SelectedValue.ToString(), "[" & SogeNavn & "]") > 0 OrElse InStr(Plan_Wish_Planner.TextBox1.Tag, "[" & SogeNavn & "]") > 0 AndAlso SogeNavn.Trim <> "" AndAlso InStr(Plan_Wish_Planner.OverenskomstCombo.SelectedValue.ToString(), "[" & SogeNavn & "]") > 0 AndAlso InStr(Plan_Wish_Planner.ComboBoxGruppe.SelectedValue.ToString, "[" & SogeNavn & "]") > 0 AndAlso InStr(Plan_Wish_Planner.ComboBoxMedarbejder.SelectedValue.ToString(), "[" & SogeNavn & "]") > 0 Then
            If Row < (Plan_Wish_Planner_Overview.DataGridView1.RowCount - 1) Then
                ShowPerson = True
            Else
                Dim DGVantalRykker = Plan_Wish_Planner_Overview.DataGridView1.RowCount
                Dim VisTimeLoenede = Plan_Wish_Planner.VisTimeloennedeCheckBox.Checked
                ' When the box is ticked, the person is shown. When it is clear, the person is
                ' shown only if Col indexes TimelonnedeSingleday and that column's list lacks
                ' ",id,". With ",12,40," in the column, id 40 is hidden and id 7 is shown. While
                ' the box is clear, a Col past the array's end hides everyone.
                If Plan_Wish_Planner.TimelonnedeSingleday.Length > Col AndAlso InStr(Plan_Wish_Planner.TimelonnedeSingleday(Col), "," & SogeNavn & ",") = 0 AndAlso Plan_Wish_Planner.VisTimeloennedeCheckBox.Checked = False OrElse Plan_Wish_Planner.VisTimeloennedeCheckBox.Checked = True Then
                    ShowPerson = True
                End If
            End If
        End If
        Return ShowPerson
    End Function

    ''' <summary>
    ''' Applies the ShowPersonView2 rule to values passed in as strings instead of read from the
    ''' controls. The empty-search test still reads Plan_Wish_Planner.TextBox1.Tag. With the
    ''' defaults a person is hidden, because "x" holds no "[id]". A row count of 0 sends every row
    ''' to the TimelonnedeSingleday test.
    ''' </summary>
    Public Function ShowPersonView3(SogeNavn As String, Col As Integer, Row As Integer, Optional OverenskomstCombo As String = "x", Optional ComboBoxGruppe As String = "x", Optional ComboBxoMedarbejder As String = "x", Optional TextBox1 As String = "", Optional VisTimeloennedeCheckBox As Boolean = False, Optional TimelonnedeSingleday As String = "", Optional DataGridView1RowCount As Integer = 0)
        Dim ShowPerson As Boolean = False
        ' x3, x4 and x5 are 1-based InStr positions of "[id]" in each filter value; 0 means the id
        ' is absent.
        Dim x3 = InStr(OverenskomstCombo, "[" & SogeNavn & "]")
        Dim x4 = InStr(ComboBoxGruppe, "[" & SogeNavn & "]")
        Dim x5 = InStr(ComboBxoMedarbejder, "[" & SogeNavn & "]")
        If Plan_Wish_Planner.TextBox1.Tag = "" AndAlso SogeNavn.Trim <> "" AndAlso x3 > 0 AndAlso x4 > 0 AndAlso x5 > 0 OrElse InStr(TextBox1, "[" & SogeNavn & "]") > 0 AndAlso SogeNavn.Trim <> "" AndAlso x3 > 0 AndAlso x4 > 0 AndAlso x5 > 0 Then
            If Row < (DataGridView1RowCount - 1) Then
                ShowPerson = True
            Else
                ' TimelonnedeSingleday is here the single column's list, so no length check comes
                ' before the search for ",id,".
                If InStr(TimelonnedeSingleday, "," & SogeNavn & ",") = 0 AndAlso VisTimeloennedeCheckBox = False OrElse VisTimeloennedeCheckBox = True Then
                    ShowPerson = True
                End If
            End If
        End If
        Return ShowPerson
    End Function


    ''' <summary>
    ''' Turns a cell's code string into codes of the Payrolesystem that FindPayrolesystem gives for
    ''' Dat. The target types come from ToKodes. Each entry after the "ÿ" is resolved and passed
    ''' through Norm.ConvertToCode. The results are written as "start|end|Code\Tj.kode\Afd" groups
    ''' joined by "|". When Kodes has no "ÿ", the result is "".
    ''' </summary>
    Public Function ConvertToOtherFunction2(Kodes As String, ToKodes As String, Dat As Integer, FunktionValue(,) As String, PlanAnsat As String, Plannr As String)
        Dim PayrolesystemNavn As String = Plan_funk.FindPayrolesystem(Dat)

        ' ToKodes holds "name:types" pairs split by "|". The first pair whose name equals the
        ' Payrolesystem wins; with none, ToTypes stays empty.
        Dim LonTyper() As String = ToKodes.Split("|")
        Dim ToTypes As String = ""
        For i1 = 0 To LonTyper.Length - 1
            Dim LonArray() As String = LonTyper(i1).Split(":")
            If LonArray(0) = PayrolesystemNavn Then
                ToTypes = LonArray(1)
                Exit For
            End If
        Next


        Dim KodeSplit1() As String = Kodes.Split("ÿ")
        Dim ShowCode As String = ""
        If KodeSplit1.Length > 1 Then
            Dim KoderFunk() As String = KodeSplit1(1).Split("þ")
            For i = 0 To KoderFunk.Length - 1
                ' A bare number is a function id that stands for its standard code. It is replaced
                ' by GetStandardCodeFromFunk2's "id|fields" result for Dat's weekday.
                ' Update_DGV_Planner emits such bare ids for cells that keep the standard.
                If IsNumeric(KoderFunk(i)) Then
                    KoderFunk(i) = GetStandardCodeFromFunk2(CInt(KoderFunk(i)), CInt(DatoHelper.datetodato(Dat, "").DayOfWeek), FunktionValue, Dat, PlanAnsat, Plannr)
                End If
                ' Drops the leading "id|", so "12|0800|1600|X" becomes "0800|1600|X". With no "|",
                ' IndexOf gives -1 and the whole entry is kept.
                Dim x = KoderFunk(i).IndexOf("|")
                KoderFunk(i) = KoderFunk(i).Substring(x + 1, KoderFunk(i).Length - x - 1)

                ' ConvertToCode's output is read in groups of three fields (start, end, code),
                ' which is why j steps by 3.
                Dim NewCodes() As String = Norm.ConvertToCode(KoderFunk(i), ToTypes, False).Split("|")
                If (NewCodes.Length > 1) Then
                    For j = 0 To NewCodes.Length - 1 Step 3
                        ' An empty group "", "", "/" is dropped only when there is more than one
                        ' group; a lone empty group is still written.
                        If Not (NewCodes.Length > 3 AndAlso NewCodes(j) = "" And NewCodes(j + 1) = "" And NewCodes(j + 2) = "/") Then
                            If ShowCode <> "" Then ShowCode = ShowCode & "|"
                            ' SplitCode1 pulls the Code, Tj.kode and Afd parts. Trimming "\"
                            ' removes separators left by missing parts at either end, so a code
                            ' with only a Code part gives "start|end|Code".
                            ShowCode += (NewCodes(j) & "|" & NewCodes(j + 1) & "|" & Plan_funk.SplitCode1(NewCodes(j + 2), "Code") & "\" & Plan_funk.SplitCode1(NewCodes(j + 2), "Tj.kode") & "\" & Plan_funk.SplitCode1(NewCodes(j + 2), "Afd")).Trim("\")
                        End If
                    Next
                Else
                    ' When conversion yields no "|", the entry gets empty start and end fields
                    ' plus the target type's own code parts.
                    If ShowCode <> "" Then ShowCode = ShowCode & "|"
                    ShowCode += "||" & (Plan_funk.SplitCode1(ToTypes, "Code") & "\" & Plan_funk.SplitCode1(ToTypes, "Tj.kode") & "\" & Plan_funk.SplitCode1(ToTypes, "Afd")).Trim("\")
                End If

            Next

        End If
        Return ShowCode
    End Function

    ''' <summary>
    ''' Reopens Plan_wish for the plan number in the sender's Tag, which is read late bound. Closing
    ''' a shown default form instance disposes it, and the next reference creates a new one. Plannr
    ''' is therefore set on the fresh instance before Show loads it.
    ''' </summary>
    Public Sub OpenWhisplanUser(sender As Object, e As EventArgs)
        Plan_wish.Close()
        Plan_wish.Plannr = sender.tag
        Plan_wish.Show()
        Plan_wish.BringToFront()
    End Sub


    ''' <summary>
    ''' Reorders Chr(255)-separated ids by the key DatoHelper.Id1toID gives each one. Tagid pairs
    ''' each key with its original id. After the keys are sorted, each sorted key emits every
    ''' still-unused id with that key and marks it used. Duplicates therefore come out once each, in
    ''' their original order. For example, ids 7, 3 and 9 with keys "B", "A" and "C" come out as 3,
    ''' 7, 9.
    ''' </summary>
    Public Function OrderTagWithId1(Tags As String)
        Dim TagArray() As String = Tags.Split(Chr(255))
        Dim ArraySort(TagArray.Count - 1) As Object
        Dim Tagid(TagArray.Count - 1, 1) As Object

        For i = 0 To TagArray.Count - 1
            Dim TagId1 As String = DatoHelper.Id1toID(TagArray(i), "")
            ArraySort(i) = TagId1

            Tagid(i, 0) = TagId1
            Tagid(i, 1) = TagArray(i)
        Next
        Array.Sort(ArraySort)
        Tags = ""
        For i1 = 0 To ArraySort.Count - 1
            ' Tagid has two columns, so Length / 2 is its row count.
            For i2 = 0 To ((Tagid.Length / 2) - 1)
                If ArraySort(i1) = Tagid(i2, 0) Then
                    ' The marker keeps a matched row from being emitted again when the same key
                    ' appears later in ArraySort.
                    Tagid(i2, 0) = "xxxxxxxxxxx"
                    Tags += Tagid(i2, 1) & Chr(255)
                End If
            Next
        Next
        ' Removes the final separator. Trim also drops separators left at either end by empty ids.
        Tags = Tags.Trim(Chr(255))
        Return Tags
    End Function


    ''' <summary>
    ''' Rebuilds person Id1's planner cell for column col from the overview grid, where each row is
    ''' a function and each cell tag lists the ids placed there. Only the first planner row whose
    ''' RowValue(…, 0) equals Id1 is handled. For each function holding the person, it picks the
    ''' standard code, the code already in the planner cell, or a placeholder. The sorted result
    ''' goes into CellValue, the cell tag, the tooltip and the cell text. The return value is Id1,
    ''' Chr(255) and the codes GemKoder saves; with no matching row, it is just Id1 and Chr(255).
    ''' </summary>
    Public Function Update_DGV_Planner(col As Integer, Id1 As String)
        Dim NewTag As String = ""
        Dim NewCodes As String = ""

        For Rows = 0 To Plan_Wish_Planner.DataGridView1.Rows.Count - 1
            If Plan_Wish_Planner.RowValue(Rows, 0) = Id1 Then
                ' InsertNote starts with Id1 and Chr(255). A separator is added only when its last
                ' character is not that Chr(255), so the first function entry gets none.
                Dim InsertNote As String = Id1 & Chr(255)

                For rows1 = 0 To Plan_Wish_Planner_Overview.DataGridView1.Rows.Count - 1
                    If Plan_Wish_Planner_Overview.DataGridView1.Rows(rows1).Cells(col).Tag IsNot Nothing Then

                        ' Wrapping both the tag and the id in Chr(255) matches whole ids only, so
                        ' id 12 is not found in a tag holding 112. The overview row index is also
                        ' used as the FunktionValue row, so the two must stay in the same order.
                        If InStr(Chr(255) & Plan_Wish_Planner_Overview.DataGridView1.Rows(rows1).Cells(col).Tag.ToString() & Chr(255), Chr(255) & Id1 & Chr(255)) > 0 Then
                            If InsertNote.Substring(InsertNote.Length - 1, 1) <> Chr(255) Then
                                InsertNote += Chr(254)
                                NewCodes += Chr(254)
                            End If
                            ' The column header tag holds the column's date as an integer, which
                            ' datetodato turns back into a Date.
                            Dim TheDate As Date = DatoHelper.datetodato(Plan_Wish_Planner_Overview.DataGridView1.Columns(col).HeaderCell.Tag, "")
                            Dim NewNormdagIUge As Integer = TheDate.DayOfWeek

                            ' These are the codes the person's planner cell already holds for this
                            ' function, without the "id|" prefix and joined by "þ" when there are
                            ' several.
                            Dim OldcodeInFunction As String = FindCodeFromFunktion(Plan_Wish_Planner.DataGridView1.Rows(Rows).Cells(col).Tag, Plan_Wish_Planner.FunktionValue(rows1, 0))
                            ' This is the function's standard code for the column's weekday, in
                            ' the form "id|fields".
                            Dim NewCodeinFunktionFound As String = GetStandardCodeFromFunk2(Plan_Wish_Planner.FunktionValue(rows1, 0), TheDate.DayOfWeek, Plan_Wish_Planner.FunktionValue, Plan_Wish_Planner_Overview.DataGridView1.Columns(col).HeaderCell.Tag, Plan_Wish_Planner.RowValue(Rows, 1), Plan_Wish_Planner.plannr) 'Hvis der kun må indsættes i funktionen

                            ' Drops the "id|" prefix so the value compares with OldcodeInFunction.
                            ' Values of two characters or fewer are left as they are.
                            If NewCodeinFunktionFound.Length > 2 Then
                                NewCodeinFunktionFound = NewCodeinFunktionFound.Substring(NewCodeinFunktionFound.IndexOf("|") + 1, NewCodeinFunktionFound.Length - NewCodeinFunktionFound.IndexOf("|") - 1)
                            End If

                            ' The row whose id is -1 and functions of type "Text" add nothing to
                            ' the note.
                            If CDbl(Plan_Wish_Planner.FunktionValue(rows1, 0)) <> -1 AndAlso Plan_Wish_Planner.FunktionValue(rows1, 8) <> "Text" Then

                                ' The standard code is used when the old code equals it or there
                                ' is no old code. For "FreeCode" functions it is used only when
                                ' there is no old code and a standard exists. A FreeCode whose old
                                ' code equals the standard falls to the Else branch and keeps its
                                ' old code.
                                If (NewCodeinFunktionFound = OldcodeInFunction AndAlso Plan_Wish_Planner.FunktionValue(rows1, 8) <> "FreeCode") OrElse (OldcodeInFunction = "" AndAlso Plan_Wish_Planner.FunktionValue(rows1, 8) <> "FreeCode") OrElse (OldcodeInFunction = "" AndAlso NewCodeinFunktionFound <> "" AndAlso Plan_Wish_Planner.FunktionValue(rows1, 8) = "FreeCode") Then

                                    ' On the overview's last row only "id|" is written, with no
                                    ' code.
                                    If rows1 <> Plan_Wish_Planner_Overview.DataGridView1.Rows.Count - 1 Then

                                        InsertNote += Plan_Wish_Planner.FunktionValue(rows1, 0) & "|" & NewCodeinFunktionFound
                                    Else
                                        InsertNote += Plan_Wish_Planner.FunktionValue(rows1, 0) & "|"
                                    End If
                                    ' NewCodes gets the bare function id here, which
                                    ' ConvertToOtherFunction2 and GetKode2 expand back into the
                                    ' standard code.
                                    NewCodes += Plan_Wish_Planner.FunktionValue(rows1, 0)
                                Else
                                    ' Otherwise the existing code is kept in both strings. A
                                    ' FreeCode function with no code at all gets the placeholder
                                    ' "|0000|0000|000" instead.
                                    If OldcodeInFunction <> "" Then
                                        InsertNote += Plan_Wish_Planner.FunktionValue(rows1, 0) & "|" & OldcodeInFunction
                                        NewCodes += Plan_Wish_Planner.FunktionValue(rows1, 0) & "|" & OldcodeInFunction
                                    End If

                                    If OldcodeInFunction = "" And Plan_Wish_Planner.FunktionValue(rows1, 8) = "FreeCode" Then
                                        InsertNote += Plan_Wish_Planner.FunktionValue(rows1, 0) & "|0000|0000|000"
                                        NewCodes += Plan_Wish_Planner.FunktionValue(rows1, 0) & "|0000|0000|000"
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
                Dim FuncCodes As String
                ' SorterCodes orders the entries without the Id1 prefix. SorterCodesCompare then
                ' puts NewCodes, with stray Chr(254) trimmed, into the same order.
                FuncCodes = Plan_Wish_Planner.SorterCodes(InsertNote.Replace(Id1 & Chr(255), ""))
                NewCodes = SorterCodesCompare(FuncCodes, NewCodes.Trim(Chr(254)))

                InsertNote = Id1 & Chr(255) & FuncCodes
                ' CellValue(…, 0) and the cell tag hold the same note. CellValue(…, 2) holds extra
                ' text and is set to "" when empty, so the tooltip's ToString call has a value.
                Plan_Wish_Planner.CellValue(Rows, col, 0) = InsertNote
                Plan_Wish_Planner.DataGridView1.Rows(Rows).Cells(col).Tag = InsertNote
                If Plan_Wish_Planner.CellValue(Rows, col, 2) = Nothing Then
                    Plan_Wish_Planner.CellValue(Rows, col, 2) = ""
                End If
                ' PresentCode reads fields from index 3 in steps of three. In the first entry,
                ' Id1, Chr(255) and the function id therefore share field 0, and the times and
                ' code fall in fields 1 to 3.
                Plan_Wish_Planner.DataGridView1.Rows(Rows).Cells(col).ToolTipText = PresentCode(InsertNote, 1, Plan_Wish_Planner_Overview.DataGridView1.Columns(col).HeaderCell.Tag) & Chr(13) & Chr(10) & Plan_Wish_Planner.CellValue(Rows, col, 2).ToString
                ' The visible text is rewritten only when the cell already shows text or
                ' CheckKoder is ticked. Otherwise an empty cell stays empty and only its tooltip
                ' changes.
                If (Not Plan_Wish_Planner.DataGridView1.Rows(Rows).Cells(col).Value Is Nothing AndAlso
                        Not Plan_Wish_Planner.DataGridView1.Rows(Rows).Cells(col).Value.ToString = "") OrElse
                        Plan_Wish_Planner.CheckKoder.Checked Then

                    Plan_Wish_Planner.DataGridView1.Rows(Rows).Cells(col).Value = ""
                    If Plan_Wish_Planner.ShortnameCheckbox.Checked Then
                        Plan_Wish_Planner.DataGridView1.Rows(Rows).Cells(col).Value += Chr(13) & Chr(10) & Chr(13) & Chr(10) 'Flyttes forskudt for at der kan være plads til vagtkoden
                    End If
                    Plan_Wish_Planner.DataGridView1.Rows(Rows).Cells(col).Value += Plan_Wish_Planner.DataGridView1.Rows(Rows).Cells(col).ToolTipText
                    Plan_Wish_Planner.DataGridView1.AutoResizeRow(Rows)
                End If
                Plan_Wish_Planner.DataGridView1.Refresh()
                Exit For
            End If
        Next


        ' The returned string has the same "Id1, Chr(255), entries" shape that GemKoder stores in
        ' WishPlan.
        Return Id1 & Chr(255) & NewCodes
    End Function


    ''' <summary>
    ''' Reorders ReturnCode, whose "þ"-separated items are bare function ids or "id|code", into the
    ''' order of FullCodes. An item is taken when it equals a FullCodes entry or that entry's text
    ''' before the first "|". It is then blanked so it is used only once. For example, FullCodes
    ''' "3|X" and "5|Y" with ReturnCode "5þ3|X" give "3|Xþ5".
    ''' </summary>
    Public Function SorterCodesCompare(FullCodes As String, ReturnCode As String)
        Dim ReturnString As String = ""
        Dim funCodeArray() As String = FullCodes.Split("þ")
        Dim returnCodeArray() As String = ReturnCode.Split("þ")

        For i2 = 0 To funCodeArray.Length - 1
            For i1 = 0 To returnCodeArray.Length - 1

                If (funCodeArray(i2).Length > 1 AndAlso funCodeArray(i2).Substring(0, funCodeArray(i2).IndexOf("|")) = returnCodeArray(i1)) OrElse funCodeArray(i2) = returnCodeArray(i1) Then
                    If ReturnString <> "" Then ReturnString += "þ"
                    ReturnString += returnCodeArray(i1)
                    returnCodeArray(i1) = ""
                End If
            Next i1
        Next i2
        ' If every item matched, the rebuilt string has the input's length. Otherwise a message is
        ' shown and ReturnCode is returned unchanged.
        If ReturnString.Length <> ReturnCode.Length Then
            MsgBox("Fejl i omkonverting af koder")
            ReturnString = ReturnCode
        End If
        Return ReturnString
    End Function


    ''' <summary>
    ''' Saves person Id1's code string Koder for one date of plan Plannr. It reads the day's
    ''' WishPlan row, finds the person's current block with GetShortKode, and calls
    ''' CodeToFromDB.DeleteNorm for the person and date. It then appends or replaces the block in
    ''' Koder, and for Form "User" also in UsersChoiceCode. A successful save pushes a record
    ''' holding the old block onto the undo or redo stack of the form named by Form, then refreshes
    ''' the buttons. It returns the row count of the Koder update.
    ''' </summary>
    Public Function GemKoder(Form As String, Koder As String, DateInt As Integer, Plannr As Integer, Id1 As Integer, FunktionValue(,) As String, Optional BackForwardReturn As String = "", Optional ByVal PakkeInsert As Boolean = False, Optional ByVal Col As Integer = -1, Optional ExtraSqlWhere As String = "")

        Dim rowcount As Integer = 0
        Dim dsplan1 = New DataSet
        ' A WishPlan row for this date, Lnogle and Plannr must already exist, because Rows(0) is
        ' read without a check.
        dsplan1 = SQL_con("select Top 1 * from WishPlan" & " where Dato  = " & DateInt & " and Lnogle = '" & Lokalnogle & "' and Aplan = " & Plannr, "Plan",
                          MethodInfo.GetCurrentMethod.DeclaringType.Name & " " & MethodInfo.GetCurrentMethod.Name, Nothing, False, True, "", "")
        Dim Dato1 As DateTime = DatoHelper.datetodato(DateInt, "")
        ' oldcode is the person's block without its leading comma, or "" when the person has none.
        Dim oldcode As String = GetShortKode(dsplan1.Tables("Plan").Rows(0)("Koder").ToString, Id1)

        ' The Updated stamp joins datotodate's date, the long time string with ':' and '.'
        ' removed, the milliseconds and six zeros. Only the first 17 characters are stored.
        Dim UpdatedDate = DatoHelper.datotodate(DateAndTime.Now.Date) & DateTime.Now.ToLongTimeString.ToString.Replace(":", "").Replace(".", "") & DateTime.Now.Millisecond & "000000"

        '** Delete Norm and rows from WishPlanNorm
        CodeToFromDB.DeleteNorm(Id1, DateInt, DateInt, Plannr, "", "", True, False, False, False)


        ' For Form "User", UsersChoiceCode gets the same append-or-replace as Koder, using its own
        ' old block.
        If Form = "User" Then
            Dim oldcodeUser As String = GetShortKode(dsplan1.Tables("Plan").Rows(0)("UsersChoiceCode").ToString, Id1)
            If oldcodeUser = "" Then
                ' Single quotes are doubled so Koder can sit inside the SQL string literal.
                ' ExtraSqlWhere is appended unchanged to the WHERE clause.
                SQL_command("Update WishPlan Set  UsersChoiceCode = UsersChoiceCode + '," & Koder.Replace("'", "''") & "', Updated = " & UpdatedDate.Substring(0, 17) & " where Dato =" & DateInt & " and Lnogle = '" & Lokalnogle & "' and Aplan = " & Plannr & ExtraSqlWhere, "", Nothing, True, "")
            Else
                ' SQL replace swaps every occurrence of the comma plus old block in the column for
                ' the comma plus new block.
                SQL_command("Update WishPlan Set  UsersChoiceCode =  replace(UsersChoiceCode, '," & oldcodeUser.Replace("'", "''") & "', '," & Koder.Replace("'", "''") & "'), Updated = " & UpdatedDate.Substring(0, 17) & " where Dato =" & DateInt & " and Lnogle = '" & Lokalnogle & "' and Aplan = " & Plannr & ExtraSqlWhere, "", Nothing, True, "")
                If Not Plan_wish.DataGridView1.Rows(0).Cells(Col).Tag Is Nothing Then

                End If
            End If
            ' The user grid's row 0 tag gets Koder with each Chr(255) turned into Chr(254), a "|"
            ' before each Chr(254), and a final "|". So "7", Chr(255), "3", Chr(254), "5" becomes
            ' "7|", Chr(254), "3|", Chr(254), "5|". Because this runs for every "User" call, such
            ' calls must pass a Col of 0 or more.
            Plan_wish.DataGridView1.Rows(0).Cells(Col).Tag = Koder.Replace(Chr(255), Chr(254)).Replace(Chr(254), "|" & Chr(254)) & "|"
        ElseIf Col > -1 Then
            ' For the planner, the column's Updated stamp is kept equal to the one written to the
            ' database.
            Plan_Wish_Planner.Updated(Col) = UpdatedDate.Substring(0, 17)
        End If

        '** Gem kode
        If oldcode = "" Then
            ' With no old block, the new block is appended after a comma. The form's AlleKoder
            ' copy for the column is changed only when the update touched a row.
            rowcount = SQL_command("Update WishPlan Set Koder = Koder + '," & Koder.Replace("'", "''") & "', Updated = " & UpdatedDate.Substring(0, 17) & " where Dato =" & DateInt & " and Lnogle = '" & Lokalnogle & "' and Aplan = " & Plannr & ExtraSqlWhere, "", Nothing, True, "")
            If rowcount > 0 AndAlso Form = "User" AndAlso Col > -1 Then
                Plan_wish.AlleKoder(Col) &= "," & Koder
            End If
        Else
            rowcount = SQL_command("Update WishPlan Set Koder =  replace(Koder, '," & oldcode.Replace("'", "''") & "', '," & Koder.Replace("'", "''") & "'), Updated = " & UpdatedDate.Substring(0, 17) & " where Dato =" & DateInt & " and Lnogle = '" & Lokalnogle & "' and Aplan = " & Plannr & ExtraSqlWhere, "", Nothing, True, "")
            If rowcount > 0 AndAlso Form = "User" AndAlso Col > -1 Then
                Plan_wish.AlleKoder(Col) = Plan_wish.AlleKoder(Col).Replace("," & oldcode, "," & Koder)
            End If
        End If


        '** Gem det der skal slettes til Forward stak
        If rowcount > 0 AndAlso BackForwardReturn = "Back" Then
            Dim stakrecord As New Plan_wish.StakIndhold
            stakrecord.Dateint = DateInt
            stakrecord.Id1 = Id1
            stakrecord.OldCode = oldcode
            stakrecord.Plannr = Plannr
            stakrecord.PakkeInsert = PakkeInsert
            If Form = "Planner" Then
                Plan_Wish_Planner.stackTableForward.Push(stakrecord)
            Else
                Plan_wish.stackTableForward.Push(stakrecord)
            End If
        End If
        '** Gem det der skal slettes til Undo stak
        If (rowcount > 0 AndAlso BackForwardReturn = "") OrElse (rowcount > 0 AndAlso BackForwardReturn = "Forward") Then
            Dim stakrecord As New Plan_wish.StakIndhold
            stakrecord.Dateint = DateInt
            stakrecord.Id1 = Id1
            stakrecord.OldCode = oldcode
            stakrecord.Plannr = Plannr
            stakrecord.PakkeInsert = PakkeInsert
            If Form = "Planner" Then
                Plan_Wish_Planner.stackTable.Push(stakrecord)
            Else
                Plan_wish.stackTable.Push(stakrecord)
            End If
        End If

        If rowcount > 0 AndAlso BackForwardReturn = "" Then
            If Form = "Planner" Then
                Plan_Wish_Planner.stackTableForward.Clear()
            Else
                Plan_wish.stackTableForward.Clear()
            End If
        End If

        ' The buttons follow the stack counts. The planner updates Frem and Tilbage on both of its
        ' forms; the user form updates its buttons and its Redo and Undo menu items.
        If Form = "Planner" Then
            If Plan_Wish_Planner.stackTableForward.Count > 0 Then
                Plan_Wish_Planner.Frem.Enabled = True
                Plan_Wish_Planner_Overview.Frem.Enabled = True
            Else
                Plan_Wish_Planner.Frem.Enabled = False
                Plan_Wish_Planner_Overview.Frem.Enabled = False
            End If
            If Plan_Wish_Planner.stackTable.Count > 0 Then
                Plan_Wish_Planner.Tilbage.Enabled = True
                Plan_Wish_Planner_Overview.Tilbage.Enabled = True
            Else
                Plan_Wish_Planner.Tilbage.Enabled = False
                Plan_Wish_Planner_Overview.Tilbage.Enabled = False
            End If
        Else
            If Plan_wish.stackTableForward.Count > 0 Then
                Plan_wish.Frem.Enabled = True
                Plan_wish.RedoToolStripMenuItem.Enabled = True
            Else
                Plan_wish.Frem.Enabled = False
                Plan_wish.RedoToolStripMenuItem.Enabled = False
            End If
            If Plan_wish.stackTable.Count > 0 Then
                Plan_wish.Tilbage.Enabled = True
                Plan_wish.UndoToolStripMenuItem.Enabled = True
            Else
                Plan_wish.Tilbage.Enabled = False
                Plan_wish.UndoToolStripMenuItem.Enabled = False
            End If
        End If

        Return rowcount
    End Function

    ''' <summary>
    ''' Returns the person's block from a comma list such as ",5", Chr(255), "A,7", Chr(255), "B".
    ''' For Id1 7, InStr gives the comma's 1-based position 5, which as a 0-based Substring start
    ''' skips the comma. The block ends at the next comma or the end of the string, giving "7",
    ''' Chr(255), "B". The leading comma stops 7 from matching 17, and the Chr(255) stops it from
    ''' matching 71.
    ''' </summary>
    Public Function GetShortKode(Oldkode As String, Id1 As Integer)
        Dim x As Integer = InStr(Oldkode, "," & Id1 & Chr(255))
        If x = 0 Then Return "" 'kode findes ikke

        Dim lenght As Integer = Oldkode.IndexOf(",", x)
        If lenght = -1 Then lenght = Oldkode.Length
        Return Oldkode.Substring(x, lenght - x)
    End Function

    ''' <summary>
    ''' Lists the short text and colour of each function person Id1 chose on Dat. Each dskoder
    ''' "Plan" row dated Dat has its UsersChoiceCode expanded by GetKode2. Every entry other than
    ''' "-1" is looked up in Plan_Wish_Planner.FunktionValue. A hit adds column 25 (or "?" when
    ''' empty), Chr(255) and column 2, with items joined by Chr(254). Entries with unknown ids add
    ''' nothing.
    ''' </summary>
    Public Function ShowUsersChoice(dskoder As DataSet, Id1 As Integer, Dat As Integer, Plannr As Integer, PlanAnsat As String)
        Dim Result As String = ""
        For rowCounter = 0 To dskoder.Tables("Plan").Rows.Count - 1
            If dskoder.Tables("Plan").Rows(rowCounter)("Dato") = Dat Then
                Dim Code As String = GetKode2(dskoder.Tables("Plan").Rows(rowCounter)("UsersChoiceCode").ToString, Id1, CInt(DatoHelper.datetodato(Dat, "").DayOfWeek), Plan_Wish_Planner.FunktionValue, Dat, PlanAnsat, Plannr)
                Dim CodeArray() As String = Code.Split(Chr(255))
                If CodeArray.Count > 1 Then
                    Dim FunkArray() As String = CodeArray(1).Split(Chr(254))
                    For i4 = 0 To FunkArray.Length - 1
                        Dim FunkArray1() As String = FunkArray(i4).Split("|")
                        If FunkArray(i4) <> "" AndAlso FunkArray1(0) <> "-1" Then
                            For i5 = 0 To Plan_Wish_Planner.FunktionValue.GetLength(0) - 1
                                If Plan_Wish_Planner.FunktionValue(i5, 0) = FunkArray1(0) Then

                                    Dim PTekst As String = Plan_Wish_Planner.FunktionValue(i5, 25)
                                    If PTekst = "" Then PTekst = "?"
                                    Dim PColor As String = Plan_Wish_Planner.FunktionValue(i5, 2)
                                    Result += PTekst & Chr(255) & PColor & Chr(254)
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                End If
            End If
        Next
        Return Result.Trim(Chr(254))
    End Function

    ''' <summary>
    ''' Builds display items for a cell code made of an id, "ÿ" and entries split by Chr(254). Each
    ''' entry whose first field is numeric gives its short text (column 25, or "?"), Chr(255),
    ''' colour (column 2), Chr(255) and the whole entry. Items are joined by Chr(254). An id missing
    ''' from FunktionValue still adds an empty item. A Nothing Code, or one without "ÿ", gives "".
    ''' </summary>
    Public Function PresentShortCode(Code As String)
        Dim result1 As String = ""

        If Code Is Nothing Then Return ""
        Dim CodeArray() As String = Code.Split("ÿ")
        If CodeArray.Length > 1 Then
            Dim CodeArray1() As String = CodeArray(1).ToString().Split(Chr(254))

            For i = 0 To CodeArray1.Count - 1
                Dim ModCodeArray() As String = CodeArray1(i).Split("|")
                If IsNumeric(ModCodeArray(0)) Then
                    Dim PColor1 As String = ""
                    For i1 = 0 To Plan_Wish_Planner.FunktionValue.GetLength(0) - 1
                        If Plan_Wish_Planner.FunktionValue(i1, 0) = ModCodeArray(0) Then

                            Dim PTekst1 As String = Plan_Wish_Planner.FunktionValue(i1, 25)
                            If PTekst1 = "" Then PTekst1 = "?"
                            Dim PColor As String = Plan_Wish_Planner.FunktionValue(i1, 2)
                            PColor1 = PTekst1 & Chr(255) & PColor & Chr(255) & CodeArray1(i)
                            Exit For
                        End If
                    Next
                    If result1 <> "" Then result1 += Chr(254)
                    result1 += PColor1
                End If
            Next
        End If
        Return result1

    End Function

    ''' <summary>
    ''' Formats code entries as readable lines, but only when the Payrolesystem on Dat is "SD"; for
    ''' any other name it returns "". Each Chr(254) entry is split on "|" and read in groups ending
    ''' at fields 3, 6, 9 and so on, as start, end and code. For example, "5|0800|1600|X" gives
    ''' "08:00 - 16:00  " followed by X's Code, Tj.kode and Afd joined by "/". Lines are joined by
    ''' CR LF.
    ''' </summary>
    Public Function PresentCode(Code As String, NormSats As Decimal, Dat As Integer, Optional ByVal ShowAll As Boolean = False)
        'Find Koder
        Dim CodeArray() As String = Code.Split(Chr(254))
        Dim result As String = ""

        If Plan_funk.FindPayrolesystem(Dat) = "SD" Then
            For i = 0 To CodeArray.Count - 1
                Dim CodeArray1() As String = CodeArray(i).Split("|")
                For i1 = 3 To CodeArray1.Count - 1 Step 3
                    ' Code "001" is hidden unless ShowAll is set.
                    If CodeArray1(i1) <> "001" OrElse (CodeArray1(i1) = "001" AndAlso ShowAll <> False) Then
                        If result <> "" Then result += Chr(13) & Chr(10)
                        If CodeArray1(i1 - 2).Length = 4 Then CodeArray1(i1 - 2) = CodeArray1(i1 - 2).Substring(0, 2) & ":" & CodeArray1(i1 - 2).Substring(2, 2)
                        ' An end field containing "T" holds hours and minutes that Ttime adds to
                        ' the start, scaled by NormSats. The start already has its colon, which
                        ' Ttime strips.
                        If InStr(CodeArray1(i1 - 1), "T") > 0 Then CodeArray1(i1 - 1) = Ttime(CodeArray1(i1 - 2), CodeArray1(i1 - 1), NormSats)
                        If CodeArray1(i1 - 1).Length = 4 Then CodeArray1(i1 - 1) = CodeArray1(i1 - 1).Substring(0, 2) & ":" & CodeArray1(i1 - 1).Substring(2, 2)
                        result += CodeArray1(i1 - 2) & " - " & CodeArray1(i1 - 1) & "  " & (SplitCode1(CodeArray1(i1), "Code") & "/" & SplitCode1(CodeArray1(i1), "Tj.kode") & "/" & SplitCode1(CodeArray1(i1), "Afd")).Trim("/")
                    End If
                Next
            Next
        End If
        Return result
    End Function

    ''' <summary>
    ''' Fills PakkeDGV with each Pakke that contains the function at FunktionValue row "row" and
    ''' places that function on dat's weekday. Hidden columns keep the day offset, the Pakke string,
    ''' the date, Id1 and col. Visible columns show the Pakke name and ten day slots, from Monday to
    ''' the following Wednesday, built by FindPakkeForloeb. Only functions whose column 7 is "True"
    ''' or "Valg" get any rows.
    ''' </summary>
    Public Function LookForPakker(PakkeDGV As DataGridView, FunktionValue(,) As String, PakkerValue(,) As String, row As Integer, col As Integer, Id1 As String, dat As Date) As DataGridView
        PakkeDGV.Columns.Clear()
        PakkeDGV.Rows.Clear()
        PakkeDGV.Columns.Add("Dagstart", "Dagstart")
        PakkeDGV.Columns.Add("PakkeValue", "PakkeValue")
        PakkeDGV.Columns.Add("Pakke", "Pakke")
        PakkeDGV.Columns.Add("Man", "Man")
        PakkeDGV.Columns.Add("Tir", "Tir")
        PakkeDGV.Columns.Add("Ons", "Ons")
        PakkeDGV.Columns.Add("Tor", "Tor")
        PakkeDGV.Columns.Add("Fre", "Fre")
        PakkeDGV.Columns.Add("Lør", "lør")
        PakkeDGV.Columns.Add("Søn", "Søn")
        PakkeDGV.Columns.Add("Man", "Man")
        PakkeDGV.Columns.Add("Tir", "Tir")
        PakkeDGV.Columns.Add("Ons", "Ons")
        PakkeDGV.Columns.Add("Dat", "Dat")
        PakkeDGV.Columns.Add("Id1", "Id1")
        PakkeDGV.Columns.Add("Col", "Col")
        PakkeDGV.Columns("Pakke").Width = 50
        PakkeDGV.Columns("Dagstart").Visible = False
        PakkeDGV.Columns("PakkeValue").Visible = False
        PakkeDGV.Columns("Dat").Visible = False
        PakkeDGV.Columns("Id1").Visible = False
        PakkeDGV.Columns("Col").Visible = False

        Dim NewDayOfWeek As Integer = CInt(dat.DayOfWeek)
        ' Sunday's 0 becomes 7, so weekdays run from 1 for Monday to 7 for Sunday, the same
        ' numbering PakkerValue(…, 5) is compared in.
        If NewDayOfWeek = 0 Then NewDayOfWeek = 7

        Dim DagStart As Integer = -1000
        ' At most 100 PakkerValue rows are read, stopping at the first row with no Pakke string in
        ' column 3.
        For Vagtcounter = 0 To 99
            If PakkerValue(Vagtcounter, 3) Is Nothing Then Exit For
            If FunktionValue(row, 7) = "True" OrElse FunktionValue(row, 7) = "Valg" Then
                If InStr(PakkerValue(Vagtcounter, 3), "F" & FunktionValue(row, 0) & ";") > 0 Then
                    Dim Pakke() As String = PakkerValue(Vagtcounter, 3).Split(",")
                    ' A start day of 0 only sets DagStart; such a Pakke adds no row.
                    If PakkerValue(Vagtcounter, 5) = 0 Then
                        DagStart = 0
                    End If
                    If PakkerValue(Vagtcounter, 5) > 0 Then
                        'Find Pakke
                        For FunkCounter = 0 To Pakke.Count - 1
                            Dim FunkNr As Integer = FindFunk(FunktionValue, Pakke(FunkCounter))
                            If FunktionValue(row, 7) = "True" OrElse FunktionValue(row, 7) = "Valg" Then
                                ' A Pakke starting on weekday S with N days covers weekdays S to
                                ' S+N-1, and DagStart is dat's offset within it. For example, S =
                                ' 5 and N = 3 cover Friday to Sunday, and a Saturday gives
                                ' DagStart 1. The Pakke's day at that offset must also name this
                                ' function.
                                If NewDayOfWeek >= CInt(PakkerValue(Vagtcounter, 5)) AndAlso NewDayOfWeek <= (CInt(PakkerValue(Vagtcounter, 5)) + Pakke.Count - 1) Then
                                    DagStart = NewDayOfWeek - CInt(PakkerValue(Vagtcounter, 5))
                                    If InStr(Pakke(DagStart), "F" & FunktionValue(row, 0) & ";") = 0 Then
                                        DagStart = -1000
                                    Else
                                        Dim NewPakke() As String = FindPakkeForloeb(FunktionValue, PakkerValue(Vagtcounter, 5), PakkerValue(Vagtcounter, 3)).ToString.Split("|")
                                        Try
                                            ' FindPakkeForloeb's result must split into at least
                                            ' ten fields. If Add fails, the Pakke is left out of
                                            ' the list.
                                            PakkeDGV.Rows.Add((NewDayOfWeek - CInt(PakkerValue(Vagtcounter, 5))), PakkerValue(Vagtcounter, 3), PakkerValue(Vagtcounter, 6), NewPakke(0), NewPakke(1), NewPakke(2), NewPakke(3), NewPakke(4), NewPakke(5), NewPakke(6), NewPakke(7), NewPakke(8), NewPakke(9), dat, Id1, col)
                                        Catch ex As Exception

                                        End Try
                                        ' At most one row is added per Pakke.
                                        Exit For

                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End If

        Next

        ' With more than one row, Monday-to-Sunday columns that are empty in every row are
        ' narrowed to 40. Empty cells are set to "" first so ToString can be read.
        If PakkeDGV.Rows.Count > 1 Then
            Dim start As Integer = 0
            For Column = 3 To 9
                Dim Result As String = ""
                For Row1 = 0 To PakkeDGV.Rows.Count - 1
                    If PakkeDGV.Rows(Row1).Cells(Column).Value Is Nothing Then PakkeDGV.Rows(Row1).Cells(Column).Value = ""
                    Result += PakkeDGV.Rows(Row1).Cells(Column).Value.ToString
                Next
                If Result.Trim = "" Then
                    PakkeDGV.Columns(Column).Width = 40
                End If
            Next
        End If
        Return PakkeDGV
    End Function

    ''' <summary>
    ''' Inserts the other days of a chosen Pakke around column col. DagPakkenStartes is the chosen
    ''' day's offset in the Pakke; -1000 means none, and then nothing happens. Pakke day i goes to
    ''' column col + i - DagPakkenStartes and to dat plus (i - DagPakkenStartes) days, and the
    ''' chosen column itself is skipped. With three days and offset 1 at column 10, days go to
    ''' columns 9 and 11. Each inserted day is saved through GemKoder with the PakkeInsert flag.
    ''' </summary>
    Public Sub IndsatPakker(Form As String, FunktionValue(,) As String, PlanNr As Integer, DagPakkenStartes As Integer, UgePakke As String, dat As Date, Id1 As String, col As Integer)

        Dim Pakke() As String = UgePakke.Split(",")

        If DagPakkenStartes > -1000 Then
            For i = 0 To Pakke.Count - 1
                Dim Archived As Boolean = False
                Dim FunkNr As Integer = FindFunk(FunktionValue, Pakke(i))
                ' Unknown functions (FindFunk gives -1) and the chosen column are skipped.
                If FunkNr >= 0 AndAlso col + i - DagPakkenStartes <> col Then
                    Dim InsertCode As String = ""
                    If (Form = "Planner") Then
                        ' The planner inserts into the overview cell, rebuilds the planner cell
                        ' and saves the codes that returns. A day outside the grid only shows a
                        ' message and is not saved.
                        If col + i - DagPakkenStartes >= 0 AndAlso col + i - DagPakkenStartes < Plan_Wish_Planner_Overview.DataGridView1.Columns.Count Then
                            Plan_Wish_Planner_Overview.InsertInCell(FunkNr, col + i - DagPakkenStartes, Id1, True, "")
                            InsertCode = Update_DGV_Planner(col + i - DagPakkenStartes, Id1)
                            Archived = True
                        Else
                            MsgBox("Kan ikke indsætte hele pakken ")

                        End If
                    ElseIf col + i - DagPakkenStartes >= 0 AndAlso col + i - DagPakkenStartes < Plan_wish.DataGridView1.Columns.Count AndAlso (
                        (Plan_wish.Runde3 = False AndAlso Plan_wish.Runde2 = False AndAlso InStr(Plan_wish.Lock(col + i - DagPakkenStartes), "-0-") = 0 AndAlso InStr(Plan_wish.Lock(col + i - DagPakkenStartes), "-" & Plan_wish.FunktionValue(FunkNr, 0) & "-") = 0) OrElse
                        (Plan_wish.Runde2 = True AndAlso (CInt(Plan_wish.DataGridView1.Rows(FunkNr).Cells(col + i - DagPakkenStartes).Tag.ToString) < CInt(Plan_wish.Bemanding(col + i - DagPakkenStartes, FunkNr).ToString)) AndAlso InStr(Plan_wish.Lock(col + i - DagPakkenStartes), "-0-") = 0 AndAlso InStr(Plan_wish.Lock(col + i - DagPakkenStartes), "-" & Plan_wish.FunktionValue(FunkNr, 0) & "-") = 0)) Then
                        ' The user form inserts only into a grid column whose Lock holds neither
                        ' "-0-" nor the function's "-id-". With Runde2 and Runde3 both clear, that
                        ' is enough. With Runde2 set, the function's count in the cell tag must
                        ' also be below Bemanding. With Runde3 set and Runde2 clear, nothing is
                        ' inserted.
                        Plan_wish.InsertInCell(FunkNr, col + i - DagPakkenStartes, Id1, "")
                        Dim Temp As String = ""
                        ' The saved code lists the functions whose row header tag follows a
                        ' Chr(254) in row 0's value for that column. They are joined by Chr(254)
                        ' after the logged-on user's Id1 and Chr(255).
                        For i1 = Plan_wish.StartRowFunktioner To Plan_wish.DataGridView1.Rows.Count - 1
                            If InStr(Chr(254) & Plan_wish.DataGridView1.Rows(0).Cells(col + i - DagPakkenStartes).Value, Chr(254) & Plan_wish.DataGridView1.Rows(i1).HeaderCell.Tag & "|") > 0 Then
                                If Temp <> "" Then Temp &= Chr(254)
                                Temp += Plan_wish.DataGridView1.Rows(i1).HeaderCell.Tag
                            End If
                        Next
                        InsertCode = Plan_funk.Logon_user.Id1 & Chr(255) & Temp
                        Archived = True
                    End If
                    If Archived = True Then
                        ' BackForwardReturn is left empty, so each saved day pushes its own undo
                        ' record and clears the redo stack.
                        GemKoder(Form, InsertCode, datotodate(dat.AddDays(i - DagPakkenStartes)), PlanNr, Id1, FunktionValue, , True, col + i - DagPakkenStartes)
                        If Form = "User" Then
                            Plan_wish.TaelIHverFunktion(col + i - DagPakkenStartes)
                        End If
                    End If
                End If
            Next
            If Form = "Planner" Then
                Plan_Wish_Planner.DataGridView1.Refresh()
                Plan_Wish_Planner_Overview.DataGridView1.Refresh()
            Else
                Plan_wish.DataGridView1.Refresh()
            End If

        End If


    End Sub


    ''' <summary>
    ''' Builds the ten "|"-separated day labels for LookForPakker, Monday first. It writes DagStart
    ''' - 1 empty slots, then one label per Pakke day, then padding. A label is the short name in
    ''' column 25 unless that is empty or "Ny", otherwise the name in column 3, and empty for an
    ''' unknown function. For DagStart 3 and a two-day Pakke labelled A and B, the result is
    ''' "||A|B||||||", which puts A on Wednesday.
    ''' </summary>
    Private Function FindPakkeForloeb(FunktionValue(,) As String, DagStart As Integer, Pakke As String)
        Dim NewPakke As String = ""
        For i = 0 To DagStart - 2
            NewPakke += "|"
        Next
        Dim PakkeArray() As String = Pakke.Split(",")
        For i = 0 To PakkeArray.Count - 1
            Dim n As Integer = FindFunk(FunktionValue, PakkeArray(i))
            If n < 0 Then
                NewPakke += "|"
            ElseIf FunktionValue(n, 25) <> "" AndAlso FunktionValue(n, 25) <> "Ny" Then
                NewPakke += FunktionValue(n, 25) & "|"
            Else
                NewPakke += FunktionValue(n, 3) & "|"
            End If
        Next
        ' TrimEnd removes the separator after the last label. The padding loop then counts from
        ' DagStart - 1 plus the Pakke length up to 9, which brings the string to ten fields.
        NewPakke = NewPakke.TrimEnd("|")
        For i2 = DagStart - 1 + PakkeArray.Count To 9
            NewPakke += "|"
        Next
        Return NewPakke
    End Function


    ''' <summary>
    ''' Returns the row whose id, prefixed with "F", equals the text before ";" in Pakke; for
    ''' example "F12;" matches id 12. Every row is searched, and no match returns -1.
    ''' </summary>
    Private Function FindFunk(FunktionValue(,) As String, Pakke As String)
        Dim FunkNr As Integer = -1
        Dim PakkeSplit() As String = Pakke.Split(";")
        For i = 0 To FunktionValue.GetLength(0) - 1
            If "F" & FunktionValue(i, 0) = PakkeSplit(0) Then
                FunkNr = i
                Exit For
            End If
        Next
        Return FunkNr
    End Function


    ''' <summary>
    ''' Returns column 4 of the first MTTKoder row whose column 1 matches Kode's Code part, ignoring
    ''' case, or "" when none matches.
    ''' </summary>
    Public Function FindKatForMTTKode(Kode As String)
        Kode = SplitCode1(Kode.ToLower, "Code")
        Dim Kat As String = ""
        For i2 = 0 To maxMTTKoder - 1
            If MTTKoder(i2, 1).ToLower = Kode Then
                Kat = MTTKoder(i2, 4)
                Exit For
            End If
        Next
        Return Kat
    End Function

    ''' <summary>
    ''' Same search as FindKatForMTTKode, returning column 7 instead.
    ''' </summary>
    Public Function FindNormForMTTKode(Kode As String)
        Kode = SplitCode1(Kode.ToLower, "Code")
        Dim Norm As String = ""
        For i2 = 0 To maxMTTKoder - 1
            If MTTKoder(i2, 1).ToLower = Kode.ToLower Then
                Norm = MTTKoder(i2, 7)
                Exit For
            End If
        Next
        Return Norm
    End Function

    ''' <summary>
    ''' Returns column 8 of the first FunktionValue row whose id equals Funktion.
    ''' </summary>
    Private Function FindType(FunktionValue(,) As String, Funktion As Integer)
        Dim Typ As String = ""
        For i4 = 0 To FunktionValue.Length - 1
            If FunktionValue(i4, 0) = Funktion Then
                Typ = FunktionValue(i4, 8)
                Exit For
            End If
        Next
        Return Typ
    End Function


    ''' <summary>
    ''' Returns the codes held for function FunkId1 in a code string, after dropping any "Id1,
    ''' Chr(255)" prefix. Entries are split by Chr(254) and matched only at their start as "id|", so
    ''' 5 matches neither 15 nor 51. Each match loses that prefix, and several matches are joined by
    ''' "þ". For example, "7", Chr(255), "5|0800|1600|X", Chr(254), "3|A" with id 5 gives
    ''' "0800|1600|X"; no match gives "".
    ''' </summary>
    Public Function FindCodeFromFunktion(Codes As String, FunkId1 As Integer)
        Dim TagFunk As String = Codes
        If InStr(Codes, Chr(255)) > 0 Then
            Dim y = Codes.IndexOf(Chr(255))
            TagFunk = Codes.Substring(y + 1, Codes.Length - y - 1)
        End If

        Dim funk() As String = TagFunk.Split(Chr(254))

        TagFunk = ""
        For i = 0 To funk.Length - 1
            If InStr(Chr(255) & funk(i), Chr(255) & FunkId1 & "|") > 0 Then
                If TagFunk <> "" Then TagFunk += "þ"
                TagFunk += funk(i).Substring(FunkId1.ToString.Length + 1, funk(i).Length - (FunkId1.ToString.Length + 1))
            End If
        Next

        Return TagFunk
    End Function

    ''' <summary>
    ''' Adds a duration to a start time and returns "HHmm". After a leading letter, Ttid holds hours
    ''' in characters 1-2 and minutes in 3-4, and the total minutes are scaled by NormSats. For a
    ''' start of "0800" and "T0730", rate 1 gives 450 minutes and "1530", while rate 0.5 gives 225
    ''' minutes and "1145". A start that is not four characters once ":" is removed returns Nothing.
    ''' </summary>
    Public Function Ttime(Starttid As String, Ttid As String, NormSats As String) As Object
        Starttid = Starttid.Replace(":", "")
        If Starttid.Length = 4 Then
            Dim Result As String = ""
            ' CInt rounds the scaled minutes to the nearest whole minute, with halves going to
            ' even.
            Dim Minutes As Integer = CInt((CInt(Ttid.Substring(1, 2)) * 60 + CInt(Ttid.Substring(3, 2))) * CDec(NormSats))
            Dim dato = CDate(Starttid.Substring(0, 2) & ":" & Starttid.Substring(2, 2) & ":00")
            Dim dato1 = dato.AddMinutes(Minutes)
            Result = dato1.ToShortTimeString()
            ' The time string follows the culture's format. The hour goes through Int to drop a
            ' leading zero and is then padded back to two digits. When there is no ":", the single
            ' part is padded to four characters.
            Dim Time() As String = Result.Split(":")
            Time(0) = Int(Time(0))
            If Time(0).Length = 1 Then Time(0) = "0" & Time(0)
            If Time.Count > 1 Then
                Result = Time(0) & Time(1)
            Else
                If Time(0).Length = 3 Then Time(0) = "0" & Time(0)
                Result = Time(0)
            End If

            Return Result
        End If

    End Function


    ''' <summary>
    ''' Works out a person's parameters for plan Plannr on dat. It uses the PlanAnsat_ periods, the
    ''' SD periods in SingleUser.PlanAnsatSD and GetUserOverenskostRegler. It returns ten
    ''' "|"-separated fields: NormOverTimeSats, HelligdagsIndexUge, NormUge,
    ''' AfspadseringsHelligdage_Kode, OverenskomstHellidage, the AfspadseringsHelligdage dates,
    ''' PlanOverenskomst, AfspParameterStandard, SidstAnsat and Afspadseringskode. SidstAnsat is the
    ''' day after the end of the period covering dat, and stays 0 when no period covers it.
    ''' </summary>
    Function FindNorm_Overenskomst(Plannr As String, PlanAnsat_ As String, dat As String, FindNaesteDate As Boolean, IkkeHelligdageFraPlan As String, Overenskomster(,) As String, OverenskomstRegler(,) As String, SingleUser As NORNETIX.SingleUser) As Object
        Dim NormUge As String = ""
        Dim NormOverTimeSats As Decimal
        Dim PlanOverenskomst As String = ""
        Dim AfspParameterStandard As String = ""
        Dim HelligdagsIndexUge As String = "" 'Dagen hvor der kan arbejdes med evt helligdage. Fx Store Bededag er Fredage
        Dim Afspadseringskode As String = "0"
        Dim OverenskomstHellidage As Integer = 0 'Antal helligdage i overenskomsten
        Dim AfspadseringsHelligdage As String = ""
        Dim AfspadseringsHelligdage_Kode As String = ""
        If PlanAnsat_ Is Nothing Then PlanAnsat_ = ""
        Dim PlanAnsat() As String = PlanAnsat_.Split(",")
        ' With FindNaesteDate set and Ansat_denne_dag not "Ja" for dat, dat moves to today if the
        ' person is employed today. Otherwise it moves to the first employed day up to 90 days
        ' after dat, and stays unchanged if none is found.
        If (Plan_funk.Ansat_denne_dag(Plannr, PlanAnsat_, dat, SingleUser.PlanAnsatSD) <> "Ja" And FindNaesteDate = True) Then
            If Plan_funk.Ansat_denne_dag(Plannr, PlanAnsat_, DatoHelper.datotodate(Date.Now.ToShortDateString), SingleUser.PlanAnsatSD) = "Ja" Then
                dat = DatoHelper.datotodate(Date.Now.ToShortDateString)
            Else
                For plusDays = 0 To 90
                    Dim ndat As DateTime = DatoHelper.datetodato(dat, "")
                    If Plan_funk.Ansat_denne_dag(Plannr, PlanAnsat_, DatoHelper.datotodate(ndat.AddDays(plusDays)), SingleUser.PlanAnsatSD) = "Ja" Then
                        dat = DatoHelper.datotodate(ndat.AddDays(plusDays))
                        Exit For
                    End If
                Next
            End If
        End If

        Dim KompDato As DateTime = DatoHelper.datetodato(dat, "")
        Dim SidstAnsat As Integer = 0

        ' Each PlanAnsat_ item has plan, from, to and PlanOverenskomst in fields 0 to 3. Field 5
        ' is the rate, field 6 HelligdagsIndexUge, field 7 NormUge and field 8
        ' AfspadseringsHelligdage_Kode. Shorter items fall back to rate 1, index "0", NormUge "0"
        ' and code "3"; an empty field 8 also gives "3".
        For i = 0 To PlanAnsat.Count - 1
            If Not PlanAnsat(i) = "" Then
                Dim PlanInfo() As String = PlanAnsat(i).Split("|")
                If PlanInfo(0) = Plannr Then
                    Dim FraDato As DateTime = DatoHelper.datetodato(PlanInfo(1), "")
                    Dim FraDatoDaynumber As String = FraDato.DayOfWeek
                    If FraDatoDaynumber = 0 Then FraDatoDaynumber = 7
                    Dim TilDato As DateTime = DatoHelper.datetodato(PlanInfo(2), "")
                    Dim TilDatoDaynumber As String = TilDato.DayOfWeek
                    If TilDatoDaynumber = 0 Then TilDatoDaynumber = 7

                    If KompDato >= FraDato AndAlso KompDato <= TilDato AndAlso Plan_funk.Ansat_denne_dag(Plannr, PlanAnsat_, dat, SingleUser.PlanAnsatSD) = "Ja" Then
                        SidstAnsat = DatoHelper.datotodate(DatoHelper.datetodato(PlanInfo(2), "").AddDays(1))
                        PlanOverenskomst = PlanInfo(3)
                        If PlanInfo.Count >= 6 Then
                            ' The rate is parsed after "." is turned into ",", which fits a
                            ' culture whose decimal mark is a comma.
                            NormOverTimeSats = CDec(PlanInfo(5).Replace(".", ","))
                        Else
                            NormOverTimeSats = 1
                        End If
                        If PlanInfo.Count >= 7 Then
                            HelligdagsIndexUge = PlanInfo(6)
                        Else
                            HelligdagsIndexUge = "0"
                        End If
                        If PlanInfo.Count >= 8 Then
                            NormUge = PlanInfo(7)
                        Else
                            NormUge = "0"
                        End If
                        If PlanInfo.Count >= 9 AndAlso PlanInfo(8) <> "" Then
                            AfspadseringsHelligdage_Kode = PlanInfo(8)
                        Else
                            AfspadseringsHelligdage_Kode = "3"
                        End If


                        ' When GetUserOverenskostRegler returns Nothing, a new
                        ' OverenskomstReglerStrukture stands in. OverenskomstHellidage and
                        ' AfspParameterStandard then take whatever a new instance holds.
                        Dim PlanRegel As Object = GetUserOverenskostRegler(dat, dat, AfspadseringsHelligdage_Kode, "", "", PlanAnsat_, Plannr, Overenskomster, OverenskomstRegler, SingleUser)
                        Dim St1 As OverenskomstReglerStrukture
                        If PlanRegel Is Nothing Then
                            St1 = New OverenskomstReglerStrukture
                        Else
                            St1 = CType(PlanRegel, OverenskomstReglerStrukture)
                        End If

                        OverenskomstHellidage = St1.OverenskomstHellidage
                        AfspParameterStandard = St1.AfspParameterStandard

                        ' IkkeHelligdageFraPlan holds ",code:value" items, and items whose code
                        ' equals AfspadseringsHelligdage_Kode add their value to
                        ' AfspadseringsHelligdage. A four-character value v is added for three
                        ' years, as (Y-1)v, Yv and (Y+1)v, where Y is the first four characters of
                        ' dat. Other values are added as they are.
                        Dim IkkeHelligdageFraPlanArr() As String = IkkeHelligdageFraPlan.Trim(",").Split(",")
                        For i1 = 0 To IkkeHelligdageFraPlanArr.Count - 1
                            Dim HdOverenskomstArr() As String = IkkeHelligdageFraPlanArr(i1).Split(":")
                            If HdOverenskomstArr(0).ToString = AfspadseringsHelligdage_Kode AndAlso AfspadseringsHelligdage_Kode.ToString <> "" Then
                                If HdOverenskomstArr(1).Length = 4 Then
                                    AfspadseringsHelligdage &= "," & CInt(dat.Substring(0, 4)) - 1 & HdOverenskomstArr(1)
                                    AfspadseringsHelligdage &= "," & dat.Substring(0, 4) & HdOverenskomstArr(1)
                                    AfspadseringsHelligdage &= "," & CInt(dat.Substring(0, 4)) + 1 & HdOverenskomstArr(1)
                                Else
                                    AfspadseringsHelligdage &= "," & HdOverenskomstArr(1)
                                End If
                            End If
                        Next

                        'helligdage kan være overført fra 33... til 3.... Så her findes det indeks
                        Dim UgeLonnedeArray() As String = SingleUser.PlanAnsatSD.Trim(",").Split(",")
                        For i2 = 0 To UgeLonnedeArray.Length - 1
                            If UgeLonnedeArray(i2) <> "" Then
                                Dim Ugeparameter() As String = UgeLonnedeArray(i2).Split("|")
                                If dat >= Ugeparameter(0) AndAlso dat <= Ugeparameter(1) Then
                                    Afspadseringskode = Ugeparameter(4)
                                    AfspadseringsHelligdage_Kode = "3"

                                    If Afspadseringskode = "33306" OrElse Afspadseringskode = "33305" Then AfspadseringsHelligdage_Kode = "1"
                                    If Afspadseringskode = "33304" OrElse Afspadseringskode = "32204" Then AfspadseringsHelligdage_Kode = "2"

                                    Dim IDLinje As Integer = SingleUser.Id1
                                    Afspadseringskode = Ugeparameter(4)
                                    NormOverTimeSats = CDec(Ugeparameter(3).Substring(0, 1) & "," & Ugeparameter(3).Substring(1, 4))
                                    HelligdagsIndexUge = "2"
                                    If Ugeparameter(6) = "01" Then
                                        HelligdagsIndexUge = "2"
                                    End If
                                    Exit For
                                End If
                            End If
                        Next

                        ' The first period of this plan that covers dat ends the search.
                        Exit For
                    End If

                    ' An item for this plan that does not cover dat resets the values to markers:
                    ' rate 0, index "-1", NormUge "0", code "-1" and PlanOverenskomst "0". The
                    ' last such item's reset stands unless a later item covers dat.
                    NormOverTimeSats = 0
                    HelligdagsIndexUge = "-1"
                    NormUge = "0"
                    AfspadseringsHelligdage_Kode = "-1"
                    PlanOverenskomst = "0"
                End If
            End If
        Next

        'Tjek antal helligdage
        If ParameterGrouddata.MTT_Koder_Version = "MTTKoder2_V3" Then

            If Afspadseringskode = "0" AndAlso AfspadseringsHelligdage_Kode = 3 AndAlso HelligdagsIndexUge = 2 Then
                Afspadseringskode = "33217"
            End If
            If Afspadseringskode = "0" AndAlso AfspadseringsHelligdage_Kode = 3 AndAlso HelligdagsIndexUge = 1 Then
                Afspadseringskode = "33226"
            End If
            If Afspadseringskode = "0" AndAlso AfspadseringsHelligdage_Kode = 1 Then
                Afspadseringskode = "33306"
            End If
            If Afspadseringskode = "0" AndAlso AfspadseringsHelligdage_Kode = 2 Then
                Afspadseringskode = "33304"
            End If
            If Afspadseringskode = "0" AndAlso AfspadseringsHelligdage_Kode = 7 AndAlso HelligdagsIndexUge = 2 Then
                Afspadseringskode = "33321"
            End If
            If Afspadseringskode = "0" AndAlso AfspadseringsHelligdage_Kode = 14 Then
                Afspadseringskode = "33223"
            End If
            If Afspadseringskode = "0" AndAlso AfspadseringsHelligdage_Kode = 15 Then
                Afspadseringskode = "33403"
            End If

        End If

        If NormOverTimeSats.ToString = "" Then NormOverTimeSats = CDec("1")
        If AfspadseringsHelligdage_Kode.ToString = "" Then HelligdagsIndexUge = "2"

        If AfspadseringsHelligdage_Kode.ToString = "" Then AfspadseringsHelligdage_Kode = "3"
        Return NormOverTimeSats.ToString & "|" & HelligdagsIndexUge & "|" & NormUge & "|" & AfspadseringsHelligdage_Kode & "|" & OverenskomstHellidage & "|" & AfspadseringsHelligdage.Trim(",") & "|" & PlanOverenskomst & "|" & AfspParameterStandard & "|" & SidstAnsat & "|" & Afspadseringskode
    End Function

    ''' <summary>
    ''' DoubleBuffered is a protected property of Control, so it is set through reflection on the
    ''' instance's non-public members. Double buffering cuts flicker while the grid repaints.
    ''' </summary>
    Public Sub MakeGridViewDoubleBuffered(ByVal dgv As DataGridView)
        dgv.[GetType]().GetProperty("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(dgv, True, Nothing)
    End Sub

    ''' <summary>
    ''' Returns a function id's name from column 3. It scans up to 251 rows and stops at the first
    ''' row with no id; when the id is not found it returns "Ukendt Funktion".
    ''' </summary>
    Public Function Nr2Funk(FunkId1 As Integer, FunktionValue(,) As String) As Object
        For i = 0 To 250
            'This function takes the FunkId1 nr and return the Funktion
            If FunktionValue(i, 0) Is Nothing Then Exit For
            If FunktionValue(i, 0) = FunkId1 Then Return FunktionValue(i, 3)
        Next
        Return "Ukendt Funktion"
    End Function

    ''' <summary>
    ''' Same scan over Plan_Wish_Planner.FunktionValue, returning the colour in column 2, or "" when
    ''' the id is not found.
    ''' </summary>
    Public Function Nr2Color(FunkId1 As Integer) As Object
        For i = 0 To 250
            If Plan_Wish_Planner.FunktionValue(i, 0) Is Nothing Then Exit For
            If Plan_Wish_Planner.FunktionValue(i, 0) = FunkId1 Then Return Plan_Wish_Planner.FunktionValue(i, 2)
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Returns the function's column 10 followed by "|". It returns "" when that column is empty or
    ''' the id is not among the first AntalFunktioner rows.
    ''' </summary>
    Public Function GetInsertNrToPlan(FunkId1 As Integer)
        Dim InsertNr As String = ""
        For i10 = 0 To Plan_Wish_Planner.AntalFunktioner - 1
            If Plan_Wish_Planner.FunktionValue(i10, 0) = FunkId1 Then
                InsertNr = Plan_Wish_Planner.FunktionValue(i10, 10)
                If InsertNr = "" Then
                    Exit For

                Else
                    InsertNr &= "|"
                    Exit For

                End If
            End If
        Next
        Return InsertNr
    End Function


    ''' <summary>
    ''' Returns a space and the function name when column 28 is "True", and "" otherwise.
    ''' </summary>
    Public Function GetHeadlineFromFunktion(FunkId1 As Integer)
        Dim InsertHeadline As String = ""
        For i10 = 0 To Plan_Wish_Planner.AntalFunktioner - 1
            If Plan_Wish_Planner.FunktionValue(i10, 0) = FunkId1 Then
                If Plan_Wish_Planner.FunktionValue(i10, 28).ToString <> "True" Then
                    Exit For
                Else
                    InsertHeadline = " " & Plan_Wish_Planner.FunktionValue(i10, 3)
                    Exit For
                End If
            End If
        Next
        Return InsertHeadline
    End Function

    ''' <summary>
    ''' Returns column 29 of the function, or "" when it is empty or the id is not found.
    ''' </summary>
    Public Function GetAlsoInsertInFunction(FunkId1 As Integer)
        Dim InsertFunk As String = ""
        For i10 = 0 To Plan_Wish_Planner.AntalFunktioner - 1
            If Plan_Wish_Planner.FunktionValue(i10, 0) = FunkId1 Then
                If Plan_Wish_Planner.FunktionValue(i10, 29).ToString = "" Then
                    Exit For

                Else
                    InsertFunk = Plan_Wish_Planner.FunktionValue(i10, 29)
                    Exit For

                End If
            End If
        Next
        Return InsertFunk
    End Function

    ''' <summary>
    ''' Returns the function's column 26, writing "False" back into the shared table when the value
    ''' was empty. An id that is not found gives "False".
    ''' </summary>
    Public Function GetInsertOnlyIfText(FunkId1 As Integer)
        'Vagterne skal kun indsættes hvis der står en vagtkode i linjen.
        Dim OnlyInsertIfTextString As String = "False"
        For i10 = 0 To Plan_Wish_Planner.AntalFunktioner - 1
            If Plan_Wish_Planner.FunktionValue(i10, 0) = FunkId1 Then
                If Plan_Wish_Planner.FunktionValue(i10, 26).ToString = "" Then Plan_Wish_Planner.FunktionValue(i10, 26) = "False"
                OnlyInsertIfTextString = Plan_Wish_Planner.FunktionValue(i10, 26)
                Exit For
            End If
        Next
        Return OnlyInsertIfTextString
    End Function

    ''' <summary>
    ''' Passes the function id as GetKode2's Oldkode, so GetKode2 finds no ",id, Chr(255)" block and
    ''' takes the bare id as the person's only entry. That entry has no "|", so GetKode2 appends the
    ''' function's field for the weekday. Id 12 yields "12", Chr(255), "12|" plus that field. The
    ''' part after Chr(255) is returned.
    ''' </summary>
    Public Function GetStandardCodeFromFunk2(FunkId1 As Integer, DayOffWeek As Integer, FunktionValue(,) As String, Dat As Integer, PlanAnsat As String, Plannr As String)
        'Return standard and not user selected code
        Return GetKode2(FunkId1, FunkId1, DayOffWeek, FunktionValue, Dat, PlanAnsat, Plannr).ToString.Split(Chr(255))(1)
    End Function

    ''' <summary>
    ''' Looks up the code list for a Vagtkode and returns "Vagtkode|Koder". A code containing "{"
    ''' has its braces removed and is matched against Id1 in dsVagtkoder's "Koder" table; that path
    ''' needs dsVagtkoder, and a code starting "{R" returns "". Other codes are matched against
    ''' KoderNavn when a dataset is given, or else against the CheckedListBox items' fullname. With
    ''' no match, the dataset paths return "" and the list box path returns "NaN|||".
    ''' </summary>
    Public Function GetStandardCodeFromVagtkode(Vagtkode As String, listbox As CheckedListBox, Optional dsVagtkoder As DataSet = Nothing) As Object
        Dim ReturnCodes As String = ""

        'Hvis Vagtkode ikke er leaveinfo eller en speciel kode (CallInPhase eller CallOff)
        If InStr(Vagtkode, "{") > 0 Then
            If Vagtkode.Length < 2 OrElse Vagtkode.Substring(0, 2) <> "{R" Then
                For OpenRowIntern = 0 To dsVagtkoder.Tables("Koder").Rows.Count - 1
                    If dsVagtkoder.Tables("Koder").Rows(OpenRowIntern)("Id1") = Vagtkode.Replace("{", "").Replace("}", "") Then
                        ReturnCodes = Vagtkode & "|" & dsVagtkoder.Tables("Koder").Rows(OpenRowIntern)("Koder")
                        Exit For
                    End If
                Next
            End If
            Return ReturnCodes
        ElseIf dsVagtkoder IsNot Nothing Then
            For OpenRowIntern = 0 To dsVagtkoder.Tables("Koder").Rows.Count - 1
                If dsVagtkoder.Tables("Koder").Rows(OpenRowIntern)("KoderNavn") = Vagtkode Then
                    ReturnCodes = Vagtkode & "|" & dsVagtkoder.Tables("Koder").Rows(OpenRowIntern)("Koder")
                    Exit For
                End If
            Next
            Return ReturnCodes
        Else

            ' Each item is selected in turn so SelectedValue reflects item i. The list box is left
            ' with the matching item, or the last item, selected.
            For i As Integer = 0 To listbox.Items.Count - 1
                listbox.SelectedIndex = i
                If listbox.Items(i).fullname = Vagtkode Then
                    Return Vagtkode & "|" & listbox.SelectedValue
                End If
            Next
            Return "NaN|||"
        End If

    End Function

    ''' <summary>
    ''' Returns False when any code in Code is not valid for the Payrolesystem on Dat. Valid codes
    ''' are the MTTKoder column 1 values whose column 10 names that system, ignoring case. They are
    ''' kept as "-A-B-" so a test for "-A-" cannot match inside "AB". Each "þ" entry is split on
    ''' "|", and fields 3, 6, 9 and so on are checked. An empty Code is valid.
    ''' </summary>
    Public Function IsCodeValid(Code As String, Dat As Integer) As Boolean
        Dim Result As Boolean = True
        Dim PayrolesystemNavn As String = Plan_funk.FindPayrolesystem(Dat)
        Dim ValideKoderFromSystem As String = "-"
        For i2 = 0 To maxMTTKoder - 1
            If MTTKoder(i2, 10).ToLower = PayrolesystemNavn.ToLower Then ValideKoderFromSystem &= MTTKoder(i2, 1) & "-"
        Next
        Dim FuncCodes() As String = Code.Split("þ")
        For i1 = 0 To FuncCodes.Length - 1
            If FuncCodes(i1) <> "" Then
                Dim Koder() As String = FuncCodes(i1).Split("|")
                For i = 3 To Koder.Length - 1 Step 3
                    If InStr(ValideKoderFromSystem, "-" & Plan_funk.SplitCode1(Koder(i), "Code") & "-") = 0 Then Return False
                Next
            End If
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Expands person Id1's block from an Oldkode comma list into Id1, Chr(255) and the entries
    ''' valid on Dat, joined by Chr(254). Only FunktionValue rows active on Dat (columns 23 to 24)
    ''' that have a code list in column 17 or 1 are used. Matching rows either copy the entry or
    ''' give a bare id its weekday code; other rows copy entries that start with their "id|".
    ''' Entries of "-1" are dropped.
    ''' </summary>
    Public Function GetKode2(Oldkode As String, Id1 As Integer, DayOfWeek As Integer, FunktionValue(,) As String, Dat As Integer, PlanAnsat As String, Plannr As String)
        Dim NewKode As String = ""

        Dim x As Integer = InStr(Oldkode, "," & Id1 & Chr(255))
        If x = -1 Then Return "" 'kode findes ikke
        ' As in GetShortKode, the 1-based InStr position serves as the 0-based Substring start,
        ' which skips the comma before the block.
        Dim lenght As Integer = Oldkode.IndexOf(",", x)
        If lenght = -1 Then lenght = Oldkode.Length
        NewKode = Oldkode.Substring(x, lenght - x)

        If NewKode <> "" Then

            ' The Id1 and Chr(255) prefix is removed before the entries are split.
            Dim Kodes() As String = NewKode.Replace(Id1 & Chr(255), "").Split(Chr(254))
            NewKode = Id1 & Chr(255)

            Dim FuncAntal As Integer = FunktionValue.GetLength(0) - 1
            For i1 = 0 To Kodes.Count - 1

                If Kodes(i1) <> "-1" Then   'For Kode-master prog
                    For i2 = 0 To FunktionValue.GetLength(0) - 1
                        If (Dat >= CDbl(FunktionValue(i2, 23)) AndAlso Dat <= CDbl(FunktionValue(i2, 24)) AndAlso FunktionValue(i2, 17).ToString <> "") OrElse (Dat >= CDbl(FunktionValue(i2, 23)) AndAlso Dat <= CDbl(FunktionValue(i2, 24)) AndAlso FunktionValue(i2, 1).ToString <> "") Then
                            Dim k() As String = Kodes(i1).Split("|")
                            If FunktionValue(i2, 20) Is Nothing Then FunktionValue(i2, 20) = ""
                            ' This branch takes types other than Text, FreeCode and Import that
                            ' have no value in column 20 (CountFromFunctions), plus FreeCode
                            ' functions that have column 17. The Else branch takes the rest.
                            If (FunktionValue(i2, 8) IsNot Nothing AndAlso (FunktionValue(i2, 8).ToString <> "Text" AndAlso FunktionValue(i2, 8).ToString <> "FreeCode" AndAlso FunktionValue(i2, 8).ToString <> "Import" AndAlso FunktionValue(i2, 20).ToString = "")) OrElse (FunktionValue(i2, 8) IsNot Nothing AndAlso FunktionValue(i2, 8).ToString = "FreeCode" AndAlso FunktionValue(i2, 17) IsNot Nothing AndAlso FunktionValue(i2, 17) <> "" AndAlso FunktionValue(i2, 20).ToString = "") Then
                                If Kodes(i1) IsNot Nothing AndAlso Kodes(i1) <> "" AndAlso k(0) = FunktionValue(i2, 0) Then

                                    Dim KnapCount = CDbl(k(0))
                                    ' Each entry after the first is preceded by Chr(254). NewKode
                                    ' has no "|" until the first entry is added.
                                    If InStr(NewKode, "|") > 0 Then NewKode &= Chr(254)
                                    'Find Tjenstester
                                    If InStr(Kodes(i1), "|") = 0 Then
                                        Dim AfdFordeling1 As String = ""
                                        Dim Afdforedeling_tmp1() As String
                                        ' The weekday list comes from column 1, or from column 17,
                                        ' which holds "from:to:list" periods split by "@". The
                                        ' period whose from and to enclose Dat is used; with none,
                                        ' the list is empty.
                                        If FunktionValue(i2, 17) = "" Then
                                            AfdFordeling1 = FunktionValue(i2, 1)
                                        Else
                                            'Find rigtige Dato
                                            Dim NewAfdeling = FunktionValue(i2, 17).split("@")
                                            For i100 = 0 To NewAfdeling.Count - 1
                                                Dim ModAfd() As String = NewAfdeling(i100).Split(":")
                                                If ModAfd.Length = 3 AndAlso Dat >= CDbl(ModAfd(0)) AndAlso Dat <= CDbl(ModAfd(1)) Then
                                                    AfdFordeling1 = ModAfd(2)
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                        Afdforedeling_tmp1 = AfdFordeling1.Split(",")
                                        ' Sunday's 0 becomes 7, so Monday to Sunday index the
                                        ' seven-item list at 0 to 6.
                                        If DayOfWeek = 0 Then DayOfWeek = 7

                                        ' On a date in HelligdagePossible, the person's PlanAnsat
                                        ' period for this plan gives an Overenskomst id from field
                                        ' 8, or 3 when that field is missing. That Overenskomst
                                        ' row's column 3 is passed to ErDetEnHelligdag, and a date
                                        ' it confirms uses Sunday's slot.
                                        If InStr(ParameterMttKoder_Helligdage.HelligdagePossible, CStr(Dat)) > 0 AndAlso PlanAnsat IsNot Nothing Then
                                            Dim PlanAnsat_ As String = PlanAnsat
                                            Dim PlanAnsat1() As String = PlanAnsat_.Split(",")
                                            Dim overenskomstIndeks2 As String = -1
                                            For i300 = 0 To PlanAnsat1.Length - 1
                                                If PlanAnsat1(i300) <> "" Then
                                                    Dim PlanAnsatKolonne() As String = PlanAnsat1(i300).Split("|")  'PlanId|Fradato|Tildao|IndeksUge|Afspadsering
                                                    If PlanAnsatKolonne(0) = Plannr AndAlso CDbl(PlanAnsatKolonne(1)) <= Dat AndAlso CDbl(PlanAnsatKolonne(2)) >= Dat Then
                                                        If PlanAnsatKolonne.Count >= 9 Then
                                                            overenskomstIndeks2 = PlanAnsatKolonne(8)
                                                        Else
                                                            overenskomstIndeks2 = 3
                                                        End If

                                                        Dim overenskstIndeks = -1
                                                        For OvKounter2 = 0 To OverenskomstMax
                                                            If Overenskomst(OvKounter2, 0) = overenskomstIndeks2 Then
                                                                overenskstIndeks = Overenskomst(OvKounter2, 3)
                                                                Exit For
                                                            End If
                                                        Next

                                                        If Norm_SUB.ErDetEnHelligdag(DatoHelper.datetodato(Dat, ""), Dat, overenskstIndeks, "", False) <> True Then
                                                            Exit For
                                                        Else
                                                            DayOfWeek = 7
                                                        End If

                                                        Exit For
                                                    End If
                                                End If
                                            Next
                                        End If

                                        ' Planer(Plannr, 2) can map a date to a day through
                                        ' "-"-separated "date;n" items, and n + 1 then replaces
                                        ' the weekday, so n = 0 picks Monday's slot. This runs
                                        ' after the ErDetEnHelligdag check and overrides it.
                                        If InStr(Planer(Plannr, 2), CStr(Dat)) > 0 Then
                                            Dim denne_SD_ = Planer(Plannr, 2).Trim("-").Split("-")
                                            For i300 = 0 To denne_SD_.Length - 1
                                                If InStr(denne_SD_(i300), CStr(Dat)) > 0 Then
                                                    DayOfWeek = CInt(denne_SD_(i300).Split(";")(1)) + 1
                                                    Exit For
                                                End If
                                            Next
                                        End If

                                        Try
                                            ' With a list "a,b,c,d,e,f,g" and Wednesday (3), the
                                            ' entry "12" becomes "12|c". An index past the list's
                                            ' end shows a message naming the function and leaves
                                            ' the entry as "12|".
                                            NewKode &= Kodes(i1) & "|" & Afdforedeling_tmp1(DayOfWeek - 1)
                                        Catch ex As Exception
                                            MsgBox("Fejl i funktion '" & FunktionValue(i2, 3) & "' - Tjek arbejdstider og datoer for denne")
                                            NewKode &= Kodes(i1) & "|"
                                        End Try
                                        Exit For
                                    Else
                                        NewKode &= Kodes(i1)
                                        Exit For
                                    End If

                                End If
                            Else
                                ' Prefixing "@" anchors the match to the entry's start, so row 5
                                ' copies "5|…" but not "15|…".
                                If InStr("@" & Kodes(i1), "@" & FunktionValue(i2, 0) & "|") > 0 Then
                                    If InStr(NewKode, "|") > 0 Then NewKode &= Chr(254)
                                    NewKode += Kodes(i1)
                                End If
                            End If
                            ' Once a FreeCode row has taken the entry, no further rows are scanned
                            ' for it.
                            If Kodes(i1) IsNot Nothing AndAlso Kodes(i1) <> "" AndAlso k(0) = FunktionValue(i2, 0) AndAlso FunktionValue(i2, 8).ToString = "FreeCode" Then Exit For
                        End If
                    Next
                Else
                    NewKode = NewKode
                End If

            Next
        End If
        Return NewKode
    End Function


    ''' <summary>
    ''' Finds text in a "^"-separated list whose items are a function followed by Chr(255)-separated
    ''' parts. Each part is either an id, Chr(254) and text, or plain text. With Id1 above 0, the
    ''' first part for that id gives a space plus its trimmed text. With Id1 0, the first plain part
    ''' is returned. The first item with a result wins, and "|" characters are removed from the
    ''' result.
    ''' </summary>
    Public Function GetTextForFunktion(Text As String, Funktion As String, Optional Id1 As Integer = 0, Optional RemoveSkblText As Boolean = False)
        'Find the value
        Dim result As String = ""
        If Text Is Nothing Then Text = ""
        Dim ValueArray() As String = Text.Split("^")
        For i = 0 To ValueArray.Count - 1

            If ValueArray(i) <> "" Then
                Dim FunktionSplit() As String = ValueArray(i).Split(Chr(255))
                If FunktionSplit(0) = Funktion Then 'Find the Funktion
                    For i1 = 1 To FunktionSplit.Count - 1
                        Dim Id1Split() As String = FunktionSplit(i1).Split(Chr(254))
                        If Id1Split.Count = 2 AndAlso Id1 > 0 AndAlso CDbl(Id1Split(0)) = Id1 Then
                            ' RemoveSkblText cuts out the span from the first "(Skbl:" to the last
                            ' ")", the marker that FordelEfterSkabelon writes, so "Late (Skbl:A)"
                            ' becomes "Late ". Replace removes every copy of that span.
                            If RemoveSkblText Then
                                If InStr(Id1Split(1).Trim, "(Skbl:") > 0 Then
                                    Dim fromCut As Integer = Id1Split(1).IndexOf("(Skbl:")
                                    If fromCut > -1 Then
                                        Dim ToCut As Integer = Id1Split(1).LastIndexOf(")")
                                        If fromCut < ToCut Then
                                            Id1Split(1) = Id1Split(1).Replace(Id1Split(1).Substring(fromCut, 1 + ToCut - fromCut), "")
                                        End If
                                    End If
                                End If
                            End If
                            result = " " & Id1Split(1).Trim
                            Exit For
                        ElseIf Id1Split.Count = 1 AndAlso Id1 = 0 Then
                            result = Id1Split(0)
                            Exit For
                        End If
                    Next
                End If
            End If
            If result <> "" Then Exit For
        Next
        Return result.Replace("|", "")
    End Function


    ''' <summary>
    ''' Reads the Tekst of the first WishPlanTekst row for this plan, date and person, or "" when
    ''' there is none.
    ''' </summary>
    Public Function GetTextForId1(PlanNr As Integer, Id1 As Integer, Dat As Integer)
        Dim ShowTekst As String = ""
        Dim TegueGruppe_Sql = "SELECT TOP 1 * FROM WishPlanTekst where Lnogle = '" & Lokalnogle & "' and Aplan = " & PlanNr & "  and Dato = " & Dat & " and Id11 = " & Id1
        Dim dsTekst As New DataSet
        dsTekst = SQL_con(TegueGruppe_Sql, "WishPlanTekst", MethodInfo.GetCurrentMethod.DeclaringType.Name & " " & MethodInfo.GetCurrentMethod.Name, Nothing, False, True, "", "")
        If dsTekst.Tables("WishPlanTekst").Rows.Count > 0 Then ShowTekst = dsTekst.Tables("WishPlanTekst").Rows(0)("Tekst").ToString

        Return ShowTekst
    End Function

    ''' <summary>
    ''' Same search as GetTextForFunktion, but it removes neither the Skbl marker nor "|"
    ''' characters.
    ''' </summary>
    Public Function GetTextForTextField(Text As String, Funktion As String, Optional Id1 As Integer = 0)
        'Find the value
        Dim result As String = ""
        If Text Is Nothing Then Text = ""
        Dim ValueArray() As String = Text.Split("^")
        For i = 0 To ValueArray.Count - 1

            If ValueArray(i) <> "" Then
                Dim FunktionSplit() As String = ValueArray(i).Split(Chr(255))
                If FunktionSplit(0) = Funktion Then 'Find the Funktion
                    For i1 = 1 To FunktionSplit.Count - 1
                        Dim Id1Split() As String = FunktionSplit(i1).Split(Chr(254))
                        If Id1Split.Count = 2 AndAlso Id1 > 0 AndAlso CDbl(Id1Split(0)) = Id1 Then
                            result = " " & Id1Split(1).Trim
                            Exit For
                        ElseIf Id1Split.Count = 1 AndAlso Id1 = 0 Then
                            result = Id1Split(0)
                            Exit For
                        End If
                    Next
                End If
            End If
            If result <> "" Then Exit For
        Next
        Return result
    End Function

    ''' <summary>
    ''' Builds a cell's multi-line text for function Funktion from the day text and the
    ''' Chr(255)-separated ids in CellTag. Each id that ShowPersonView2 shows gets a line of its
    ''' Id1toID form, its presented code for FreeCode functions, and its text. Ids without text
    ''' still get a line, marked "*" when they are in that column's TimelonnedeSingleday. One pass
    ''' past the last id adds the plain texts. Lines are joined by Chr(13), and spaces inside a line
    ''' become Chr(160) so it does not break.
    ''' </summary>
    Public Function GetTextForFunktionFromTag(Text As String, Funktion As String, CellTag As String, FunktionRow As Integer, ColumnDag As Integer, Dat As Integer)
        'Find the value
        Dim result As String = ""
        If Text Is Nothing Then Text = ""
        Dim ValueArray() As String = Text.Split("^")
        Dim Id1Array() As String = CellTag.Split(Chr(255))
        For i9 = 0 To Id1Array.Count
            ' The extra pass, where i9 equals the id count, is tested first, so OrElse never
            ' indexes past the array.
            If i9 = Id1Array.Count OrElse ShowPersonView2(Id1Array(i9), ColumnDag, FunktionRow) = True Then
                Dim TextFound As Boolean = False
                For i = 0 To ValueArray.Count - 1

                    If ValueArray(i) <> "" Then
                        Dim FunktionSplit() As String = ValueArray(i).Split(Chr(255))
                        If FunktionSplit(0) = Funktion Then 'Find the Funktion
                            For i1 = 1 To FunktionSplit.Count - 1
                                Dim Id1Split() As String = FunktionSplit(i1).Split(Chr(254))
                                If i9 <= Id1Array.Count - 1 AndAlso Id1Split.Count = 2 AndAlso Id1Array(i9).ToString <> "" AndAlso CDbl(Id1Array(i9)) > 0 AndAlso Id1Split(0) = Id1Array(i9) Then

                                    If result <> "" Then result += "" & Chr(13)


                                    Dim NewCode As String = ""
                                    ' For FreeCode functions, the person's code comes from the
                                    ' planner row whose RowValue(…, 0) is the id, so the person
                                    ' must have a planner row. A "|" is prefixed so PresentCode
                                    ' finds start, end and code in fields 1 to 3: "0800|1600|X"
                                    ' becomes "|0800|1600|X".
                                    If Plan_Wish_Planner.FunktionValue(FunktionRow, 8) = "FreeCode" Then

                                        Dim DgvRow As Integer = -1

                                        For rowCounter = 0 To Plan_Wish_Planner.DataGridView1.Rows.Count - 1
                                            If Plan_Wish_Planner.RowValue(rowCounter, 0) = Id1Array(i9) Then
                                                DgvRow = rowCounter
                                                Exit For
                                            End If
                                        Next
                                        NewCode = FindCodeFromFunktion(Plan_Wish_Planner.DataGridView1.Rows(DgvRow).Cells(ColumnDag).Tag, Plan_Wish_Planner.FunktionValue(FunktionRow, 0))

                                        NewCode = PresentCode("|" & NewCode, CDec("1"), Dat, False)
                                        If NewCode.Trim <> "" Then NewCode = Chr(160) & NewCode.Trim
                                    End If

                                    result += DatoHelper.Id1toID(Id1Array(i9), "") & NewCode.Replace(" ", Chr(160)) & Chr(160) & Id1Split(1).Trim.Replace(" ", Chr(160))
                                    TextFound = True
                                End If
                                If i9 = Id1Array.Count AndAlso Id1Split.Count = 1 Then
                                    If result <> "" Then result += Chr(13)
                                    result += Id1Split(0)
                                End If
                            Next
                        End If
                    End If
                Next
                If TextFound = False AndAlso i9 <= Id1Array.Count - 1 Then
                    'Show the timelonnede Puls korrekt.
                    If result <> "" Then result += Chr(13)


                    Dim NewCode As String = ""
                    If Plan_Wish_Planner.FunktionValue(FunktionRow, 8) = "FreeCode" Then


                        Dim DgvRow As Integer = -1

                        For rowCounter = 0 To Plan_Wish_Planner.DataGridView1.Rows.Count - 1
                            If Plan_Wish_Planner.RowValue(rowCounter, 0) = Id1Array(i9) Then
                                DgvRow = rowCounter
                                Exit For
                            End If
                        Next
                        NewCode = FindCodeFromFunktion(Plan_Wish_Planner.DataGridView1.Rows(DgvRow).Cells(ColumnDag).Tag, Plan_Wish_Planner.FunktionValue(FunktionRow, 0))

                        NewCode = PresentCode("|" & NewCode, CDec("1"), Dat, False)
                    End If

                    Dim MinTimeText = ""
                    ' The "*" passed to Id1toID marks ids that are in the column's
                    ' TimelonnedeSingleday list.
                    If InStr(Plan_Wish_Planner.TimelonnedeSingleday(ColumnDag), "," & Id1Array(i9) & ",") > 0 Then MinTimeText = "*"
                    result += DatoHelper.Id1toID(Id1Array(i9), MinTimeText) & Chr(160) & NewCode.Replace(" ", Chr(160))
                End If
            End If

        Next
        Return result
    End Function

    ''' <summary>
    ''' Places people into function row Row for each day from DatStart to DatSlut, using the
    ''' Skabelon of each Ugeplanadmin function listed in column 15. A Skabelon entry without "[id]"
    ''' is added to the day's free text. An entry with an id is placed only if the person is on the
    ''' planner, is not already in the cell, is not "-1" in NormSats and passes columns 12 to 14.
    ''' Its text and a "(Skbl:Navn)" marker then go into the day text, and the person is moved into
    ''' the cell and saved. The day offset doubles as the grid column and the TheDaysText index.
    ''' </summary>
    Public Sub FordelEfterSkabelon(Row As Integer, DatStart As Integer, DatSlut As Integer) 'Ordner Plannen ud fra pladsering i funktionen
        Dim start_ As DateTime = DatoHelper.datetodato(DatStart, "")
        Dim slut_ As DateTime = DatoHelper.datetodato(DatSlut, "")
        Dim DatoInterval = slut_.Subtract(start_)

        Dim fortsæt As Boolean = True

        Plan_Wish_Planner_Overview.Cursor = Cursors.WaitCursor
        Plan_Wish_Planner.Cursor = Cursors.WaitCursor


        Dim dssql1 = New DataSet
        Dim FunkiFunktion() As String = Plan_Wish_Planner.FunktionValue(Row, 15).Split(",")
        For funkcounter = 0 To FunkiFunktion.Count - 1
            If Not FunkiFunktion(funkcounter) = "" Then
                dssql1.Clear()
                ' For each function number, only a row not flagged Hent_Fra_Anden_Plan is loaded.
                dssql1 = SQL_con("SELECT Top 1 * FROM Ugeplanadmin where Aplan = " & Plan_Wish_Planner.plannr & " and Lnogle = '" & Lokalnogle & "' and Hent_Fra_Anden_Plan <> 'True' " & " and Nr = " & FunkiFunktion(funkcounter), "Stat",
                                 "Planfordel_new planfordeler", Nothing, False, True, "", "")

                For i1 = 0 To DatoInterval.Days
                    For i = 0 To dssql1.Tables("Stat").Rows.Count - 1
                        If DatoHelper.datotodate(start_.AddDays(i1)) >= dssql1.Tables("Stat").Rows(i)("Funktions_Start") AndAlso DatoHelper.datotodate(start_.AddDays(i1)) <= dssql1.Tables("Stat").Rows(i)("Funktions_Slut") Then
                            Dim nowDate = start_.AddDays(i1)
                            ' A Skabelon needs more than two Chr(255) parts to be applied.
                            ' Hent_bruger_fra_skabelon then gives its entries for the date.
                            If dssql1.Tables("Stat").Rows(i)("Skabelon").ToString.Split(Chr(255)).Count > 2 Then
                                Dim SkabellonKoder() As String = Plan_Skabelon.Hent_bruger_fra_skabelon(dssql1.Tables("Stat").Rows(i)("Skabelon").ToString, datotodate(start_.AddDays(i1)), Plan_Wish_Planner.plannr).split(Chr(255))
                                ''Det er et enkelt derved ændres teksten et for et.
                                For i10 = 0 To SkabellonKoder.Count - 1
                                    ' The id sits between the first "[" and the first "]". Without
                                    ' such a pair, both the id and the text stay empty.
                                    Dim Pos1 = SkabellonKoder(i10).IndexOf("[") + 1
                                    Dim Pos2 = SkabellonKoder(i10).IndexOf("]")
                                    Dim SkabellonUserid = ""
                                    Dim SkabellonText = ""
                                    If Pos1 < Pos2 Then
                                        SkabellonUserid = SkabellonKoder(i10).Substring(Pos1, Pos2 - Pos1)
                                        SkabellonText = DatoHelper.Get_text_after_userId1(SkabellonKoder(i10), SkabellonUserid, False)
                                    End If

                                    ' Free text is added only when it is not already present, on a
                                    ' new line after any existing text.
                                    If SkabellonUserid = "" And SkabellonKoder(i10).Trim <> "" Then
                                        Dim FreeTextOld As String = Plan_Wish_FreeText.GetSingleText(i1, Row)
                                        If InStr(FreeTextOld, SkabellonKoder(i10).Trim) = 0 Then
                                            If FreeTextOld.Trim <> "" Then FreeTextOld &= vbNewLine
                                            Plan_Wish_FreeText.SaveText(FreeTextOld & SkabellonKoder(i10).Trim, i1, Row)
                                            Plan_Wish_Planner_Overview.InsertInCell(Row, i1, "", False, "")
                                        End If

                                    ElseIf SkabellonUserid <> "" Then

                                        Dim OldPlanTagOverview As String = Plan_Wish_Planner_Overview.DataGridView1.Rows(Row).Cells(i1).Tag
                                        Dim OpRow2 As Integer = -1
                                        For i3 = 0 To Plan_Wish_Planner.DataGridView1.Rows.Count - 1
                                            Dim userid4 As String = Plan_Wish_Planner.DataGridView1.Rows(i3).HeaderCell.Tag
                                            If Plan_Wish_Planner.DataGridView1.Rows(i3).HeaderCell.Tag = SkabellonUserid Then
                                                OpRow2 = i3
                                                Exit For
                                            End If
                                        Next
                                        ' A person already in the overview cell is skipped, and
                                        ' the Chr(255) wrap matches whole ids.
                                        If InStr(Chr(255) & Plan_Wish_Planner_Overview.DataGridView1.Rows(Row).Cells(i1).Tag & Chr(255), Chr(255) & SkabellonUserid & Chr(255)) = 0 Then
                                            If OpRow2 > -1 Then
                                                If Not Plan_Wish_Planner.NormSats(OpRow2, i1, 1) = "-1" Then

                                                    Dim StandardInsert As Boolean = True
                                                    Dim StandardInsert1 As Boolean = True
                                                    Dim StandardInsert2 As Boolean = True

                                                    ' Three filters apply, and an empty column lets
                                                    ' everyone through. Column 12 lists allowed
                                                    ' NormSats(…, 3) values between dashes. Column 13
                                                    ' lists groups; a ComboBoxGruppe item whose
                                                    ' ShortName has its second "-" part in that list
                                                    ' must have a third part containing the entry.
                                                    ' Column 14 lists allowed ids as "[id]".
                                                    If Plan_Wish_Planner.FunktionValue(Row, 12).ToString <> "" AndAlso InStr("-" & Plan_Wish_Planner.FunktionValue(Row, 12).ToString, "-" & Plan_Wish_Planner.NormSats(OpRow2, i1, 3) & "-") = 0 Then StandardInsert = False
                                                    If Plan_Wish_Planner.FunktionValue(Row, 13).ToString <> "" Then
                                                        Dim Found1 = False
                                                        For gruppcounter = 0 To Plan_Wish_Planner.ComboBoxGruppe.Items.Count - 1
                                                            Dim groupfunk1 = CType(Plan_Wish_Planner.ComboBoxGruppe.Items(gruppcounter), NORNETIX.GroupItem).ShortName.Split("-")
                                                            If groupfunk1.Length > 2 AndAlso InStr("-" & Plan_Wish_Planner.FunktionValue(Row, 13).ToString, "-" & groupfunk1(1) & "-") > 0 AndAlso InStr(groupfunk1(2), SkabellonKoder(i10).Trim) > 0 Then Found1 = True : Exit For

                                                        Next
                                                        If Found1 = False Then StandardInsert1 = False
                                                    End If
                                                    If Plan_Wish_Planner.FunktionValue(Row, 14) <> "" Then
                                                        If InStr(Plan_Wish_Planner.FunktionValue(Row, 14), "[" & SkabellonUserid & "]") = 0 Then StandardInsert2 = False
                                                    End If
                                                    If StandardInsert = True Then
                                                        If StandardInsert1 = True Then
                                                            If StandardInsert2 = True Then


                                                                Dim fastdage As String = dssql1.Tables("Stat").Rows(i)("Navn").ToString

                                                                Dim MaxAntalDage As Integer = Funktion_Aaben_Plan_Wish(dssql1.Tables("Stat").Rows(i)("Bemanding1").ToString, dssql1.Tables("Stat").Rows(i)("Bemanding2").ToString, start_.AddDays(i1))

                                                                Dim AntalDage As Integer = 0

                                                                ' Counts the people this Skabelon has already placed
                                                                ' in the cell today. Markers "(Skbl:Navn)" after
                                                                ' entries of ids in the cell are removed from a
                                                                ' copy, and the removed length divided by the marker
                                                                ' length gives the count. With an 8-character marker
                                                                ' and 16 characters removed, AntalDage is 2.
                                                                ' Reaching Funktion_Aaben_Plan_Wish's number for the
                                                                ' day stops the remaining entries of this Skabelon
                                                                ' for that day.
                                                                Dim ModCode = Plan_Wish_Planner.TheDaysText(i1)
                                                                Dim ModArray() As String = Plan_Wish_Planner.TheDaysText(i1).Split("^")
                                                                For i2 = 0 To ModArray.Length - 1
                                                                    Dim CodeArray() As String = ModArray(i2).Split("þ")(0).Split("ÿ")
                                                                    If CodeArray.Length > 1 AndAlso InStr(Chr(255) & Plan_Wish_Planner_Overview.DataGridView1.Rows(Row).Cells(i1).Tag & Chr(255), Chr(255) & CodeArray(1) & Chr(255)) > 0 Then
                                                                        ModCode = ModCode.Replace(Plan_Wish_Planner.FunktionValue(Row, 0) & "ÿ" & CodeArray(1) & "þ" & "(Skbl:" & dssql1.Tables("Stat").Rows(i)("Navn").ToString & ")", Plan_Wish_Planner.FunktionValue(Row, 0) & "ÿ" & CodeArray(1) & "þ")
                                                                    End If
                                                                Next

                                                                Dim RemovedLength = Plan_Wish_Planner.TheDaysText(i1).Length - ModCode.Length
                                                                Dim MarkerLength = ("(Skbl:" & dssql1.Tables("Stat").Rows(i)("Navn").ToString & ")").Length

                                                                AntalDage = (RemovedLength / MarkerLength)


                                                                If AntalDage >= MaxAntalDage Then Exit For

                                                                Dim WishTextNew As String = "^" & Plan_Wish_Planner.FunktionValue(Row, 0) & "ÿ" & SkabellonUserid & "þ" & SkabellonText & " " & "(Skbl:" & dssql1.Tables("Stat").Rows(i)("Navn").ToString & ")"

                                                                '++ Hvis teksten allerede er indsæt, slettes den væk og den nye indsættes
                                                                If InStr(Plan_Wish_Planner.TheDaysText(i1), "^" & Plan_Wish_Planner.FunktionValue(Row, 0) & "ÿ" & SkabellonUserid & "þ") > 0 Then
                                                                    Dim deleteIDarraY() As String = Plan_Wish_Planner.TheDaysText(i1).Split("^")
                                                                    Plan_Wish_Planner.TheDaysText(i1) = ""
                                                                    For i3 = 0 To deleteIDarraY.Count - 1
                                                                        If deleteIDarraY(i3) <> "" AndAlso InStr("^" & deleteIDarraY(i3), "^" & Plan_Wish_Planner.FunktionValue(Row, 0) & "ÿ" & SkabellonUserid & "þ") = 0 Then Plan_Wish_Planner.TheDaysText(i1) &= "^" & deleteIDarraY(i3)
                                                                    Next
                                                                End If

                                                                Plan_Wish_Planner.TheDaysText(i1) += WishTextNew
                                                                Dim UpdatedDate = DatoHelper.datotodate(DateAndTime.Now.Date) & DateTime.Now.ToLongTimeString.ToString.Replace(":", "").Replace(".", "") & DateTime.Now.Millisecond & "000000"
                                                                ' The whole day text is written to WishPlan, with
                                                                ' single quotes doubled.
                                                                SQL_command("Update WishPlan Set Text =   '" & Plan_Wish_Planner.TheDaysText(i1).Replace("'", "''") & "', Updated = " & UpdatedDate.Substring(0, 17) & " where Dato =" & datotodate(start_.AddDays(i1)) & " and Lnogle = '" & Lokalnogle & "' and Aplan = " & Plan_Wish_Planner.plannr, "", Nothing, True, "")

                                                                ' The person is taken out of the overview's last row
                                                                ' before being inserted into Row. The rebuilt
                                                                ' planner code is what GemKoder saves.
                                                                Plan_Wish_Planner_Overview.RemoveFromCell(Plan_Wish_Planner_Overview.DataGridView1.Rows.Count - 1, i1, SkabellonUserid, False)

                                                                Plan_Wish_Planner_Overview.InsertInCell(Row, i1, SkabellonUserid, False, "")

                                                                Dim Code = Update_DGV_Planner(i1, SkabellonUserid)

                                                                AntalDage += 1

                                                                ' Only the first save of the run is a plain undo
                                                                ' step. Later saves carry PakkeInsert True, the same
                                                                ' flag IndsatPakker sets.
                                                                If fortsæt Then
                                                                    fortsæt = False
                                                                    GemKoder("Planner", Code, datotodate(start_.AddDays(i1)), Plan_Wish_Planner.plannr, SkabellonUserid, Plan_Wish_Planner.FunktionValue, , , i1)

                                                                Else
                                                                    GemKoder("Planner", Code, datotodate(start_.AddDays(i1)), Plan_Wish_Planner.plannr, SkabellonUserid, Plan_Wish_Planner.FunktionValue, , True, i1)


                                                                End If

                                                            End If
                                                        End If
                                                    End If

                                                End If
                                            End If

                                        End If
                                    End If

                                Next
                            End If

                        End If
                    Next
                Next
            End If
        Next
        ' After all days, Normtimer is recalculated, then the cursors are restored.
        Plan_Wish_Planner.Normtimer(0, 0)

        Plan_Wish_Planner_Overview.Cursor = Cursors.Default
        Plan_Wish_Planner.Cursor = Cursors.Default

        MsgBox("OK")

    End Sub

    ''' <summary>
    ''' Returns the Bemanding number for dat's weekday. An even week number reads Bemanding1 and an
    ''' odd one reads Bemanding2. The chosen string is split on "-" and indexed from 1 for Monday to
    ''' 7 for Sunday, so item 0 is not used.
    ''' </summary>
    Public Function Funktion_Aaben_Plan_Wish(Bemanding1 As String, Bemanding2 As String, Dat As Date) As Object
        'Calculate Bemanding in Wish
        Dim AntalDage As Integer = 0
        Dim WeekArray() As String

        ' Week 14 gives 7 = 7 and reads Bemanding1; week 15 gives 7 against 7.5 and reads
        ' Bemanding2.
        If Int(DatoHelper.Date2Weeknumber(Dat)) / 2 = Int(DatoHelper.Date2Weeknumber(Dat) / 2) Then
            WeekArray = Bemanding1.Split("-")
        Else
            WeekArray = Bemanding2.Split("-")
        End If

        Dim NewDayOfWeek As Integer = CInt(Dat.DayOfWeek)
        If NewDayOfWeek = 0 Then NewDayOfWeek = 7

        ''Calculate Bemanding for the day

        AntalDage = WeekArray(NewDayOfWeek)
        If WeekArray Is Nothing Then AntalDage = 0


        Return AntalDage
    End Function


    ''' <summary>
    ''' Loads the plan's WishPlanOpsaetning rows that overlap FromDate to ToDate, ordered by Sorter,
    ''' into a FunktionValue table with one row per function and its id in column 0. ReDim's upper
    ''' bound is inclusive, so the table has one more row than the query returned. That last row
    ''' gets id "-1", "Ikke på planen", lightgray, a seven-day list in column 1 and a period in
    ''' column 17. It gives lookups a row for people who are on no function. Columns not set here
    ''' stay Nothing.
    ''' </summary>
    Public Function GetFunktionInVariable(WishPlanNr As String, FromDate As Integer, ToDate As Integer) As String(,)
        Dim FunktionSql = "SELECT * FROM WishPlanOpsaetning where Lnogle = '" & Lokalnogle & "' and Aplan = " & WishPlanNr & "  and Funktions_Slut >= " & FromDate & " And Funktions_Start <= " & ToDate & " order by Sorter"

        Dim dsfunktionSql As New DataSet
        dsfunktionSql = SQL_con(FunktionSql, "PlanAdmin",
                                MethodInfo.GetCurrentMethod.DeclaringType.Name & " " & MethodInfo.GetCurrentMethod.Name, Nothing, False, True, "", "")
        Dim f(,) As String
        ReDim f(dsfunktionSql.Tables("PlanAdmin").Rows.Count, Plan_Wish_Planner.FunktionValueAntal)

        For Id = 0 To dsfunktionSql.Tables("PlanAdmin").Rows.Count - 1
            'FunktionenNr, KodeListe, Color, Navn, Bemanding1, Bemanding2, Kontrol, ForcePakke
            f(Id, 0) = dsfunktionSql.Tables("PlanAdmin").Rows(Id)("Id1").ToString  'FunktionenNr
            f(Id, 1) = dsfunktionSql.Tables("PlanAdmin").Rows(Id)("WishKoder").ToString
            f(Id, 2) = dsfunktionSql.Tables("PlanAdmin").Rows(Id)("Color").ToString
            f(Id, 3) = dsfunktionSql.Tables("PlanAdmin").Rows(Id)("WishNavn").ToString
            f(Id, 4) = dsfunktionSql.Tables("PlanAdmin").Rows(Id)("Bemanding1").ToString
            f(Id, 5) = dsfunktionSql.Tables("PlanAdmin").Rows(Id)("Bemanding2").ToString
            f(Id, 6) = dsfunktionSql.Tables("PlanAdmin").Rows(Id)("Kontrol").ToString 'Kontrolkode
            f(Id, 7) = dsfunktionSql.Tables("PlanAdmin").Rows(Id)("ForcePakke").ToString 'ForcePakke
            f(Id, 8) = dsfunktionSql.Tables("PlanAdmin").Rows(Id)("Type").ToString 'Kode Type
            f(Id, 9) = dsfunktionSql.Tables("PlanAdmin").Rows(Id)("FreeCode").ToString
            f(Id, 10) = dsfunktionSql.Tables("PlanAdmin").Rows(Id)("Nr").ToString

            f(Id, 11) = dsfunktionSql.Tables("PlanAdmin").Rows(Id)("OnlyKompetence").ToString
            f(Id, 12) = dsfunktionSql.Tables("PlanAdmin").Rows(Id)("OnlyOverenskomst").ToString
            f(Id, 13) = dsfunktionSql.Tables("PlanAdmin").Rows(Id)("OnlyGrupper").ToString
            f(Id, 14) = dsfunktionSql.Tables("PlanAdmin").Rows(Id)("OnlyId1").ToString

            f(Id, 17) = dsfunktionSql.Tables("PlanAdmin").Rows(Id)("WishKoderNew").ToString
            f(Id, 18) = dsfunktionSql.Tables("PlanAdmin").Rows(Id)("OverBookAllow").ToString
            f(Id, 19) = dsfunktionSql.Tables("PlanAdmin").Rows(Id)("AllwaysLock").ToString
            f(Id, 20) = dsfunktionSql.Tables("PlanAdmin").Rows(Id)("CountFromFunctions").ToString
            f(Id, 21) = dsfunktionSql.Tables("PlanAdmin").Rows(Id)("Adskild").ToString
            f(Id, 22) = dsfunktionSql.Tables("PlanAdmin").Rows(Id)("FrezeOptael").ToString

            f(Id, 23) = dsfunktionSql.Tables("PlanAdmin").Rows(Id)("Funktions_Start").ToString
            f(Id, 24) = dsfunktionSql.Tables("PlanAdmin").Rows(Id)("Funktions_Slut").ToString
            f(Id, 25) = dsfunktionSql.Tables("PlanAdmin").Rows(Id)("ShortNametext").ToString

        Next
        f(dsfunktionSql.Tables("PlanAdmin").Rows.Count, 0) = "-1"
        f(dsfunktionSql.Tables("PlanAdmin").Rows.Count, 1) = "||/,||/,||/,||/,||/,||/,||/"
        f(dsfunktionSql.Tables("PlanAdmin").Rows.Count, 2) = "lightgray"
        f(dsfunktionSql.Tables("PlanAdmin").Rows.Count, 3) = "Ikke på planen"
        f(dsfunktionSql.Tables("PlanAdmin").Rows.Count, 4) = ""
        f(dsfunktionSql.Tables("PlanAdmin").Rows.Count, 5) = ""
        f(dsfunktionSql.Tables("PlanAdmin").Rows.Count, 6) = ""
        f(dsfunktionSql.Tables("PlanAdmin").Rows.Count, 7) = ""
        f(dsfunktionSql.Tables("PlanAdmin").Rows.Count, 8) = ""
        f(dsfunktionSql.Tables("PlanAdmin").Rows.Count, 9) = ""
        f(dsfunktionSql.Tables("PlanAdmin").Rows.Count, 17) = "20000101:30161231:||/,||/,||/,||/,||/,||/,||/"
        f(dsfunktionSql.Tables("PlanAdmin").Rows.Count, 19) = False
        f(dsfunktionSql.Tables("PlanAdmin").Rows.Count, 20) = ""
        f(dsfunktionSql.Tables("PlanAdmin").Rows.Count, 21) = ""
        f(dsfunktionSql.Tables("PlanAdmin").Rows.Count, 22) = ""
        f(dsfunktionSql.Tables("PlanAdmin").Rows.Count, 23) = 20000101
        f(dsfunktionSql.Tables("PlanAdmin").Rows.Count, 24) = 30000101
        f(dsfunktionSql.Tables("PlanAdmin").Rows.Count, 25) = ""

        Return f
    End Function

    ''' <summary>
    ''' Lays out the two planner forms according to Sender. "ButtonOpNed" stacks the overview above
    ''' the planner, "ButtonPlanner_Overview" puts the planner on the left, and
    ''' "ButtonOverview_Planner" puts the overview on the left. Both forms are first set to Normal
    ''' so size and location settings take effect. When SystemInformation.MaxWindowTrackSize.Width
    ''' exceeds 2000, each form moves to x 0 or 2000 and is maximized on the screen there. Otherwise
    ''' each takes half the width and the full working height.
    ''' </summary>
    Public Sub ArrangeView(Sender As String)
        Dim a As Integer = SystemInformation.MaxWindowTrackSize.Width
        Dim b As Integer = SystemInformation.WorkingArea.Height
        Plan_Wish_Planner_Overview.WindowState = FormWindowState.Normal
        Plan_Wish_Planner.WindowState = FormWindowState.Normal
        Plan_Wish_Planner.ArrangeView = Sender


        If Sender = "ButtonOpNed" Then
            Plan_Wish_Planner_Overview.Left = 0
            Plan_Wish_Planner_Overview.Top = 0
            Plan_Wish_Planner_Overview.WindowState = FormWindowState.Maximized
            ' Maximizing briefly gives the usable width, which is read before the form is
            ' restored.
            Dim OverviewBreddeMax = Plan_Wish_Planner_Overview.Width
            Plan_Wish_Planner_Overview.WindowState = FormWindowState.Normal
            Plan_Wish_Planner_Overview.Height = b * 0.5
            Plan_Wish_Planner_Overview.Width = OverviewBreddeMax - 10

            Plan_Wish_Planner.Left = 0
            Plan_Wish_Planner.Top = Plan_Wish_Planner_Overview.Height
            Plan_Wish_Planner.Height = b - Plan_Wish_Planner_Overview.Height
            Plan_Wish_Planner.Width = OverviewBreddeMax - 10

            Plan_Wish_Planner_Overview.BringToFront()
            Plan_Wish_Planner.BringToFront()
        End If
        If Sender = "ButtonPlanner_Overview" Then
            If a > 2000 Then
                Plan_Wish_Planner.Location = New Point(0, 0)
                Plan_Wish_Planner.Width = 600
                Plan_Wish_Planner.WindowState = FormWindowState.Maximized
                Plan_Wish_Planner_Overview.Left = 2000
                Plan_Wish_Planner_Overview.Width = 200
                Plan_Wish_Planner_Overview.WindowState = FormWindowState.Maximized
            Else
                Plan_Wish_Planner.Location = New Point(0, 0)
                Plan_Wish_Planner.Width = a / 2
                Plan_Wish_Planner.Height = b
                Plan_Wish_Planner_Overview.Top = 0
                Plan_Wish_Planner_Overview.Left = Plan_Wish_Planner.Width
                Plan_Wish_Planner_Overview.Width = a / 2
                Plan_Wish_Planner_Overview.Height = b

            End If
            Plan_Wish_Planner_Overview.BringToFront()
            Plan_Wish_Planner.BringToFront()
        End If
        If Sender = "ButtonOverview_Planner" Then

            If a > 2000 Then
                Plan_Wish_Planner_Overview.Location = New Point(0, 0)
                Plan_Wish_Planner_Overview.Width = 200
                Plan_Wish_Planner_Overview.WindowState = FormWindowState.Maximized
                Plan_Wish_Planner.Left = 2000
                Plan_Wish_Planner.Width = 600
                Plan_Wish_Planner.WindowState = FormWindowState.Maximized
            Else
                Plan_Wish_Planner_Overview.Location = New Point(0, 0)
                Plan_Wish_Planner_Overview.Width = a / 2
                Plan_Wish_Planner_Overview.Height = b
                Plan_Wish_Planner.Top = 0
                Plan_Wish_Planner.Left = Plan_Wish_Planner_Overview.Width
                Plan_Wish_Planner.Width = a / 2
                Plan_Wish_Planner.Height = b
            End If
            Plan_Wish_Planner_Overview.BringToFront()
            Plan_Wish_Planner.BringToFront()
        End If
        ' Plan_Wish_Planner_Resize runs last so the planner fits its new size.
        Plan_Wish_Planner.Plan_Wish_Planner_Resize()
    End Sub

    ''' <summary>
    ''' Finds people placed in more than one function in the same column. It checks each column, or
    ''' only those listed as "-"-separated numbers in UpdateOnlyRows, and each person who passes the
    ''' planner filters. It collects the overview rows whose cell tag lists the person. Each pair of
    ''' those rows conflicts unless either row lists the other's id in column 16, either is of type
    ''' "Text", or either id is -1. Each conflicting row is added once as "userid|ff|col|row",
    ''' joined by "-"; person 7 in rows 2 and 5 of column 3 gives "7|ff|3|2-7|ff|3|5".
    ''' </summary>
    Public Function CheckConflict(DGV As DataGridView, PersonDGV As DataGridView, UpdateOnlyRows As String)
        Dim ConflictString As String = ""
        For Col = 0 To DGV.ColumnCount - 1


            ' Dashes around both the list and the number make "3" match only whole items, not
            ' "13".
            If UpdateOnlyRows = "" OrElse InStr("-" & UpdateOnlyRows & "-", "-" & Col & "-") > 0 Then
                For Row = 0 To PersonDGV.RowCount - 1
                    Dim userid As String = PersonDGV.Rows(Row).HeaderCell.Tag
                    ' Uses the same filter test as ShowPersonView2, without its last-row rule.
                    If (Plan_Wish_Planner.TextBox1.Tag = "" AndAlso Plan_Wish_Planner.TextBox1.Tag = "" AndAlso InStr(Plan_Wish_Planner.OverenskomstCombo.SelectedValue.ToString(), "[" & userid & "]") > 0 AndAlso InStr(Plan_Wish_Planner.ComboBoxGruppe.SelectedValue.ToString, "[" & userid & "]") > 0 AndAlso InStr(Plan_Wish_Planner.ComboBoxMedarbejder.SelectedValue.ToString(), "[" & userid & "]") > 0) OrElse InStr(Plan_Wish_Planner.TextBox1.Tag, "[" & userid & "]") > 0 Then
                        Dim gothere As String = Plan_Wish_Planner.ComboBoxMedarbejder.SelectedValue.ToString
                        Dim ConflictCode As String = ""
                        'finder alle koder i den ene kolonne som er plannlagte
                        For Row1 = 0 To DGV.Rows.Count - 1

                            If InStr(Chr(255) & DGV.Rows(Row1).Cells(Col).Tag & Chr(255), Chr(255) & userid & Chr(255)) > 0 Then
                                ' The overview row index is also the FunktionValue row, and rows
                                ' with an empty function id are ignored.
                                If Not Plan_Wish_Planner.FunktionValue(Row1, 0) = "" Then
                                    ConflictCode &= "-" & Row1
                                End If
                            End If
                        Next
                        ConflictCode = ConflictCode.Trim("-")

                        ' A dash in ConflictCode means at least two rows hold the person.
                        If Not ConflictCode.Length = ConflictCode.Replace("-", "").Length Then
                            Dim ConflictCodes = ConflictCode.Split("-")
                            For i4 = 0 To ConflictCodes.Length - 1
                                For i5 = 0 To ConflictCodes.Length - 1
                                    If Not i4 = i5 Then
                                        'Vis Konflikt i Funktion
                                        Dim F1 As Integer = Plan_Wish_Planner.FunktionValue(ConflictCodes(i4), 0)
                                        Dim Only1 As String = Plan_Wish_Planner.FunktionValue(ConflictCodes(i4), 16) 'Only1
                                        Dim Type1 As String = Plan_Wish_Planner.FunktionValue(ConflictCodes(i4), 8) 'Type1

                                        Dim F2 As Integer = Plan_Wish_Planner.FunktionValue(ConflictCodes(i5), 0)
                                        Dim Only2 As String = Plan_Wish_Planner.FunktionValue(ConflictCodes(i5), 16) 'Only2
                                        Dim Type2 As String = Plan_Wish_Planner.FunktionValue(ConflictCodes(i5), 8) 'Type2

                                        If InStr("-" & Only2 & "-", "-" & F1 & "-") <= 0 AndAlso InStr("-" & Only1 & "-", "-" & F2 & "-") <= 0 AndAlso Type1 <> "Text" AndAlso Type2 <> "Text" AndAlso F1 <> -1 AndAlso F2 <> -1 Then
                                            If InStr(ConflictString, "-" & userid & "|ff|" & Col & "|" & ConflictCodes(i4)) = 0 Then
                                                ConflictString &= "-" & userid & "|ff|" & Col & "|" & ConflictCodes(i4)
                                            End If
                                            If InStr(ConflictString, "-" & userid & "|ff|" & Col & "|" & ConflictCodes(i5)) = 0 Then
                                                ConflictString &= "-" & userid & "|ff|" & Col & "|" & ConflictCodes(i5)
                                            End If
                                        End If
                                    End If
                                Next
                            Next
                        End If

                    End If
                Next
            End If

        Next
        Return ConflictString.Trim("-")
    End Function

End Module
