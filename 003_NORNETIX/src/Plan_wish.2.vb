' Lets a user pick planning wishes in a grid where each column's header tag holds a date and the
' rows from StartRowFunktioner down are functions. Row 0 of a column holds that day's chosen codes
' as Chr(254)-separated "id|code" entries. Double-clicking a cell toggles that function for the
' day after checks for locks, limits, work rules and staffing, then stores the column through
' GemKoder and offers matching packages in PakkeDGV. GetKoderFromDGV rebuilds a column's code
' string from row 0 and is used before and after each change. IndsatValgtCode builds a move list
' for the selected cells and passes it on to PasteCeller.
Imports System.Data.SqlClient
Imports System.Linq
Imports System.Threading
Partial Public Class Plan_wish
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scratch table of 101 by 11 entries, passed to LookForPakker on every insert.
    ''' </summary>
    Private PakkerValue(100, 10) As String
    ''' <summary>
    ''' Chr(255)-separated list built by IndsatValgtCode just before PasteCeller is called.
    ''' </summary>
    Private Copy As String

    Private Sub DataGridView1_CellContentdobbeltClick(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseDoubleClick
        Dim dgv As DataGridView.HitTestInfo
        ' Hit-testing the mouse position gives -1 for a header, so header clicks fall through both
        ' checks below and do nothing.
        dgv = DataGridView1.HitTest(e.X, e.Y)
        If dgv.ColumnIndex <> -1 AndAlso dgv.RowIndex <> -1 Then
            If dgv.RowIndex > -1 AndAlso FunktionValue(dgv.RowIndex, 8) = "Import" Then
                GoTo ExitSub
            End If

            ' A column lock containing "-0-" or "-1000-" blocks every function, and "-<id>-"
            ' blocks only this row's function; in round 3 nothing can be changed.
            If Not Runde3 AndAlso InStr(Lock(dgv.ColumnIndex), "-0-") <= 0 AndAlso InStr(Lock(dgv.ColumnIndex), "-1000-") <= 0 AndAlso InStr(Lock(dgv.ColumnIndex), "-" & FunktionValue(dgv.RowIndex, 0) & "-") <= 0 Then
                ' The same lock rules are also sent as SQL text to GemKoder, so a lock set by
                ' someone else since the grid was loaded still blocks the save.
                Dim LockText As String = " and Lock not like '%-0-%' and Lock not like '%-1000-%' "
                If dgv.RowIndex >= StartRowFunktioner AndAlso dgv.ColumnIndex <> -1 AndAlso NormSats(dgv.ColumnIndex, 1) <> "-1" Then
                    Dim OldValue As String = ""
                    Dim NewCode As String = ""
                    Dim InsertNew As Boolean = False
                    Dim Action As String = ""

                    ' Single quotes in the function id are doubled so they cannot end the SQL
                    ' string literal.
                    LockText &= " and Lock not like '%-" & Replace(FunktionValue(dgv.RowIndex, 0), "'", "''") & "-%' "
                    ' Prefixing both strings with Chr(254) lets the first entry match as well, and
                    ' the trailing "|" stops id 1 from matching 12. A function already present is
                    ' removed, which makes the double-click a toggle; FreeCode rows are reopened
                    ' for editing instead.
                    If InStr(Chr(254) & DataGridView1.Rows(0).Cells(dgv.ColumnIndex).Value, Chr(254) & DataGridView1.Rows(dgv.RowIndex).HeaderCell.Tag & "|") > 0 AndAlso FunktionValue(dgv.RowIndex, 8) <> "FreeCode" Then

                        RemoveFromCell(dgv.RowIndex, dgv.ColumnIndex, Logon_user.Id1)
                    Else
                        ' Column 10 is the highest number of days this function may be chosen; -1
                        ' or a non-numeric value means there is no limit. The limit is only
                        ' enforced outside rounds 2 and 3.
                        If IsNumeric(FunktionValue(dgv.RowIndex, 10)) AndAlso FunktionValue(dgv.RowIndex, 10) > -1 Then
                            If Not Runde2 AndAlso Not Runde3 Then
                                If FunktinAntal(dgv.RowIndex) >= FunktionValue(dgv.RowIndex, 10) Then
                                    Cursor = Cursors.Default
                                    MsgBox("Ikke muligt at vælge flere end " & FunktionValue(dgv.RowIndex, 10) & " af funktionen '" & FunktionValue(dgv.RowIndex, 3) & "'")
                                    GoTo ExitSub
                                End If
                            End If
                        End If
                        Dim Drp As String = GetKoderFromDGV(dgv.ColumnIndex)
                        ' OldValue is still empty here, so NewValue is just the user id, Chr(255)
                        ' and the column's current codes.
                        Dim NewValue As String = Logon_user.Id1 & Chr(255) & OldValue & Drp
                        Action = FunktionValue(dgv.RowIndex, 8)
                        If Action = "FreeCode" Then
                            Dim SplitCodes() As String
                            ' The standard code starts with the function id, for example
                            ' "7|a|b|c", so splitting on "|" puts the id at index 0.
                            SplitCodes = GetStandardCodeFromFunk2(FunktionValue(dgv.RowIndex, 0), datetodato(DataGridView1.Columns(dgv.ColumnIndex).HeaderCell.Tag, "").DayOfWeek, FunktionValue, CInt(DataGridView1.Columns(dgv.ColumnIndex).HeaderCell.Tag), Logon_user.PlanAnsat, Plannr).ToString.Split("|")

                            FreeCodeForm.ExistingCode = FindCodeFromFunktion(NewValue, FunktionValue(dgv.RowIndex, 0))
                            ' If no free code is stored yet and the standard has at least four
                            ' parts, parts 1 onward are reused without asking, e.g. "7|a|b|c"
                            ' gives Code "a|b|c".
                            If FreeCodeForm.ExistingCode = "" AndAlso SplitCodes.Length >= 4 Then
                                Dim values As String = ""
                                For i As Integer = 1 To SplitCodes.Length - 1
                                    values &= SplitCodes(i) & "|"
                                Next
                                FreeCodeForm.Code = values.TrimEnd("|")

                            Else
                                ' FreeCodeForm is set up through shared members before the dialog
                                ' opens, and the dialog is placed just under the clicked cell in
                                ' form coordinates.
                                FreeCodeForm.FunktionAvailable = FunktionValue(dgv.RowIndex, 9)
                                FreeCodeForm.Dat = CInt(DataGridView1.Columns(dgv.ColumnIndex).HeaderCell.Tag)
                                FreeCodeForm.X = DataGridView1.GetCellDisplayRectangle(dgv.ColumnIndex, dgv.RowIndex, False).Left + DataGridView1.Left
                                FreeCodeForm.Y = DataGridView1.GetCellDisplayRectangle(dgv.ColumnIndex, dgv.RowIndex, False).Bottom + DataGridView1.Top
                                Dim Form As New FreeCodeForm
                                Form.ShowDialog(Me)
                                ' "Cancel" is the value the dialog leaves when the user backs out;
                                ' it is cleared so the next open does not see it, and nothing is
                                ' saved.
                                If FreeCodeForm.Code = "Cancel" Then
                                    FreeCodeForm.Code = ""
                                    DataGridView1.Rows(dgv.RowIndex).Cells(dgv.ColumnIndex).Value = ""
                                    GoTo ExitSub
                                End If
                            End If
                            DataGridView1.Rows(dgv.RowIndex).Cells(dgv.ColumnIndex).Value = PresentCode(FunktionValue(dgv.RowIndex, 0) & "|" & FreeCodeForm.Code, NormSats(dgv.ColumnIndex, 0), CInt(DataGridView1.Rows(dgv.RowIndex).HeaderCell.Tag), False)
                        End If
                        ' Closing the free-code dialog with an empty code removes the function
                        ' instead of inserting a blank one.
                        If Action = "FreeCode" AndAlso FreeCodeForm.Code = "" Then
                            RemoveFromCell(dgv.RowIndex, dgv.ColumnIndex, Logon_user.Id1)
                        Else
                            ' An unresolved work-rule message (marked "*") that does not mention
                            ' this column's date triggers a check of every selected cell for codes
                            ' that may not overlap.
                            If InStr(ArbejdsregelText.Text, "*") > 0 AndAlso InStr(ArbejdsregelText.Text, datetodato(DataGridView1.Columns(dgv.ColumnIndex).HeaderCell.Tag, "")) = 0 Then

                                Dim AddMTTX2 As Boolean = False
                                Dim DGVDrp As String = ","
                                For dgvColumn As Integer = 0 To DataGridView1.ColumnCount - 1

                                    For rk As Integer = StartRowFunktioner To DataGridView1.Rows.Count - 1
                                        If DataGridView1.Rows(rk).Cells(dgvColumn).Selected Then
                                            Dim decan As String = FunktionValue(rk, 1)
                                            Dim Lokaledrpliste() As String = GetStandardCodeFromFunk2(FunktionValue(rk, 0), datetodato(DataGridView1.Columns(dgvColumn).HeaderCell.Tag, "").DayOfWeek, FunktionValue, CInt(DataGridView1.Columns(dgvColumn).HeaderCell.Tag), Logon_user.PlanAnsat, Plannr).ToString.Split("|")


                                            ' Every third element from index 3 on is taken as a
                                            ' code. The loop runs up to Length itself, so the
                                            ' final read can go past the array, and the empty
                                            ' Catch swallows that.
                                            For r6 As Integer = 3 To Lokaledrpliste.Length Step 3
                                                Try
                                                    Dim UDkode As String = Lokaledrpliste(r6)
                                                    DGVDrp &= UDkode & ","
                                                Catch ex As Exception

                                                End Try
                                            Next
                                        End If
                                    Next
                                Next
                                For y As Integer = 0 To maxMTTKoder - 1

                                    Dim bruger As String = MTTKoder(y, 0)
                                    ' A selected code found in MTTKoder with a "0" in column 4
                                    ' stops the insert. Commas on both sides keep "1" from
                                    ' matching inside "12".
                                    If InStr(DGVDrp, "," & MTTKoder(y, 1) & ",") > 0 Then
                                        If MTTKoder(y, 4) = "0" Then
                                            AddMTTX2 = True
                                        End If
                                    End If
                                Next

                                If AddMTTX2 AndAlso Action <> "FreeCode" Then
                                    Call DerErOverlap(ArbejdsregelText.Text)
                                    GoTo ExitSub
                                End If


                            End If

                            ' In round 2, a function not flagged in column 18 cannot be added once
                            ' the cell tag's count has reached the staffing number in Bemanding
                            ' for that cell.
                            If FunktionValue(dgv.RowIndex, 18) <> "True" AndAlso dgv.RowIndex >= StartRowFunktioner AndAlso dgv.ColumnIndex > -1 AndAlso Runde2 = True AndAlso IsNumeric(DataGridView1.Rows(dgv.RowIndex).Cells(dgv.ColumnIndex).Tag) AndAlso IsNumeric(Bemanding(dgv.ColumnIndex, dgv.RowIndex)) Then
                                If CInt(DataGridView1.Rows(dgv.RowIndex).Cells(dgv.ColumnIndex).Tag.ToString) >= CInt(Bemanding(dgv.ColumnIndex, dgv.RowIndex).ToString) Then
                                    GoTo ExitSub
                                End If

                            End If


                            Call InsertInCell(dgv.RowIndex, dgv.ColumnIndex, Logon_user.Id1, FreeCodeForm.Code)
                            FreeCodeForm.Code = ""
                            InsertNew = True
                            ' Holding CTRL keeps codes on the same day that clash with the new
                            ' one; otherwise RemoveIfConflikt clears them.
                            If CTRL_State = False Then
                                RemoveIfConflikt(dgv.RowIndex, dgv.ColumnIndex, Logon_user.Id1, False)
                            End If

                        End If
                    End If


                    ' Both the insert and the remove paths end here, so the column is always
                    ' rebuilt and saved after a change.
                    NewCode = GetKoderFromDGV(dgv.ColumnIndex)
                    OldValue = Logon_user.Id1 & Chr(255) & NewCode

                    ' A result of 0 from GemKoder means the save was refused by the lock filter,
                    ' and FunctionLocked is called to handle it.
                    If CInt(GemKoder("User", OldValue, CInt(DataGridView1.Columns(dgv.ColumnIndex).HeaderCell.Tag), CInt(Plannr), Logon_user.Id1, FunktionValue, "", False, dgv.ColumnIndex, LockText)) = 0 Then
                        Call FunctionLocked()
                    End If
                    If InsertNew Then
                        PakkeDGV = LookForPakker(PakkeDGV, FunktionValue, PakkerValue, dgv.RowIndex, dgv.ColumnIndex, Logon_user.Id1, datetodato(DataGridView1.Columns(dgv.ColumnIndex).HeaderCell.Tag, ""))
                        If PakkeDGV.Rows.Count > 0 Then
                            PakkeDGV.Show()
                            PakkeDGV.Refresh()
                            PanelPakker.Visible = True
                        End If
                        ' Exactly one matching package on a function flagged in column 7 is
                        ' inserted at once, with no choice shown.
                        If PakkeDGV.Rows.Count = 1 AndAlso FunktionValue(dgv.RowIndex, 7) = "True" Then
                            PanelPakker.Visible = False
                            IndsatPakker("User", FunktionValue, CInt(Plannr), CInt(PakkeDGV.Rows(0).Cells("Dagstart").Value), CStr(PakkeDGV.Rows(0).Cells("PakkeValue").Value), CDate(PakkeDGV.Rows(0).Cells("Dat").Value), CStr(PakkeDGV.Rows(0).Cells("Id1").Value), CInt(PakkeDGV.Rows(0).Cells("Col").Value))
                        End If
                        If PakkeDGV.Rows.Count = 0 Then PanelPakker.Visible = False

                    End If
                    ' After the change, the counts, norm time and work-rule text are recalculated
                    ' from the grid. CTRL_State is reset so the next click removes conflicts
                    ' again.
                    Call TaelIHverFunktion(dgv.ColumnIndex)
                    Call NormtidUdregn()
                    CTRL_State = False

                    ArbejdsregelText.Text = ""
                    Call TjekForArbejdsRegler()
                    DataGridView1.Refresh()

                End If
            End If
        End If

ExitSub:
    End Sub

    Private Sub IndsatValgtCode(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The clicked menu item's Tag holds the action. A "Flyt" tag has the target row index into
        ' FunktionValue as its first "|" field.
        Dim Indhold As String = sender.tag
        Dim NewCopy As String = ""
        Dim Start As Integer = -1
        Dim r As Integer = DataGridView1.CurrentCell.RowIndex
        For c As Integer = 0 To DataGridView1.ColumnCount - 1
            Dim dato As Date = datetodato(DataGridView1.Columns(c).HeaderCell.Tag, "")
            ' Start marks the first selected cell in the current row; later selected cells in the
            ' same row join the same list.
            If Start = -1 AndAlso DataGridView1.Rows(r).Cells(c).Selected Then
                Start = c
            End If

            If Start > -1 AndAlso DataGridView1.Rows(r).Cells(c).Selected Then
                Dim Value As String = ""
                Dim FunkValue As String = ""

                If InStr(Indhold, "Flyt") > 0 Then
                    Dim CB_Array() As String = Indhold.Split("|")
                    Dim Drp As String = GetKoderFromDGV(c)
                    Dim DrpArr() As String = Drp.Split("þ")
                    For x As Integer = 0 To DrpArr.Length - 1
                        Dim kk() As String = DrpArr(x).Split("|")

                        ' Only entries whose id appears in the column's lock list are kept as they
                        ' are, each marked ",1". Dashes are added on both sides so the first and
                        ' last lock ids also match.
                        If IsNumeric(kk(0)) AndAlso InStr("-" & Lock(c) & "-", "-" & kk(0) & "-") > 0 Then
                            If Value <> "" Then
                                Value &= "þ"
                            End If
                            Value &= DrpArr(x) & ",1"
                        End If
                    Next
                    If Value <> "" Then
                        Value = "þ" & Value.Trim("þ")
                    End If
                    ' The column's codes are converted to the target function named in its column
                    ' 8 value, after the "MoveToÿ" prefix is removed. When the conversion returns
                    ' nothing, the placeholder "||/" is used.
                    Dim FromCode As String = ConvertToOtherFunction2(0 & "ÿ" & Drp, FunktionValue(CB_Array(0), 8).Replace("MoveToÿ", ""), CInt(DataGridView1.Columns(c).HeaderCell.Tag), FunktionValue, Logon_user.PlanAnsat, Plannr)

                    If FromCode = "" Then FromCode = "||/"
                    FunkValue = FunktionValue(CB_Array(0), 0) & "|" & FromCode
                End If
                ' Each selected day adds one Chr(255)-ended entry: the target code, ",1", then the
                ' kept locked entries.
                NewCopy &= FunkValue & ",1" & Value & Chr(255)

                ' Row 0 and the final True are passed for every selected day before pasting.
                RemoveIfConflikt(0, c, Logon_user.Id1, True)
            End If

            If Start > -1 AndAlso NewCopy = "" Then
                Exit For
            End If
        Next
        Copy = NewCopy.Trim(Chr(255))

        Call PasteCeller()
    End Sub
    Private Function GetKoderFromDGV(ByVal Col As Integer)
        Dim value As String = ""
        Dim nycode As String = ""

        For rk As Integer = StartRowFunktioner To DataGridView1.Rows.Count - 1

            ' Only functions present in row 0's Chr(254)-separated list for this column are
            ' output, in row order.
            If InStr(Chr(254) & DataGridView1.Rows(0).Cells(Col).Value, Chr(254) & FunktionValue(rk, 0) & "|") > 0 Then
                If value <> "" Then
                    value &= Chr(254)
                End If
                If nycode <> "" Then
                    nycode &= Chr(254)
                End If
                If FunktionValue(rk, 8) <> "FreeCode" Then
                    Dim Code As String = FindCodeFromFunktion(DataGridView1.Rows(0).Cells(Col).Value, FunktionValue(rk, 0))
                    Dim Standardvalue As String = GetStandardCodeFromFunk2(FunktionValue(rk, 0), datetodato(DataGridView1.Columns(Col).HeaderCell.Tag, "").DayOfWeek, FunktionValue, CInt(DataGridView1.Columns(Col).HeaderCell.Tag), Logon_user.PlanAnsat, Plannr)

                    ' A code equal to the function's standard for that date is shortened to the
                    ' bare id. For example, with standard "5|08|16" and code "08|16", value gets
                    ' "5" while nycode keeps "5|08|16".
                    If FunktionValue(rk, 0) & "|" & Code = Standardvalue Then
                        value &= FunktionValue(rk, 0)
                    Else
                        value &= FunktionValue(rk, 0) & "|" & Code
                    End If
                    nycode &= FunktionValue(rk, 0) & "|" & Code
                Else
                    Dim Code As String = FindCodeFromFunktion(DataGridView1.Rows(0).Cells(Col).Value, FunktionValue(rk, 0))
                    value &= FunktionValue(rk, 0) & "|" & Code
                    nycode &= FunktionValue(rk, 0) & "|" & Code
                End If
            End If
        Next

        ' nycode always holds full codes, so it is sorted and used as the reference when
        ' SorterCodesCompare orders the compact value string.
        value = SorterCodesCompare(Plan_Wish_Planner.SorterCodes(nycode), value)

        Return value

    End Function

    Private Sub PakkeDGV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles PakkeDGV.CellDoubleClick
        PanelPakker.Visible = False
        ' The row's hidden cells (Dagstart, PakkeValue, Dat, Id1, Col) carry everything
        ' IndsatPakker needs, so no grid position from the first click is reused.
        IndsatPakker("User", FunktionValue, CInt(Plannr), CInt(PakkeDGV.Rows(e.RowIndex).Cells("Dagstart").Value), CStr(PakkeDGV.Rows(e.RowIndex).Cells("PakkeValue").Value), CDate(PakkeDGV.Rows(e.RowIndex).Cells("Dat").Value), CStr(PakkeDGV.Rows(e.RowIndex).Cells("Id1").Value), CInt(PakkeDGV.Rows(e.RowIndex).Cells("Col").Value))
        ' As after a cell change, norm time and work rules are recalculated from scratch once the
        ' package is in.
        Call NormtidUdregn()
        ArbejdsregelText.Text = ""
        Call TjekForArbejdsRegler()


    End Sub

End Class
