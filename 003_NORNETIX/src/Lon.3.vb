' Swaps the contents of two selected blocks of the plan grid when the swap button is clicked:
' either two row blocks over the same columns, or two columns within the same rows. The click
' handler reads the current cell selection to find and classify the blocks, then checks their
' shape, the user's permissions and, for row blocks, competences. It copies each block with
' KopierCeller into the shared CellTagSwitch1 and CellTagSwitch2 strings and writes each into the
' other's place with PasteCeller. Normtimer(True, 0, "0") runs after each completed swap. The grid
' is treated as rows in groups of three, and the third row of each group is never part of a swap.
Imports System.Net.Mail
Imports Independentsoft.Exchange
Imports Independentsoft.Webdav
Imports System.Web


Partial Public Class Lon
    Inherits Form
    ''' <summary>
    ''' Grid whose selection drives the swap; row header values and tags, and column tags, pick the
    ''' rows and columns handed to the permission, competence and paste calls.
    ''' </summary>
    Public WithEvents DataGridView1 As ClassFastDataGridView

    ''' <summary>
    ''' Gives up silently when LoginCheck fails, a permission check fails or a column swap is
    ''' rejected; other rejected selections end with a message box.
    ''' </summary>
    Private Sub BytKnap_Click(sender As Object, e As EventArgs)
        If LoginCheck(True) = True Then
            ' The user needs at least one of three things: an overview permission with more than
            ' commas, an all-overview permission with more than commas, or a Super value with more
            ' than dashes.
            If Logon_user.OverviewPermission.Trim(",") <> "" OrElse OverviewAllPermission.Trim(",") <> "" OrElse Logon_user.Super.Trim("-") <> "" Then
                ' Clears the selection on rows 2, 5, 8 and so on, so the third row of each group
                ' never counts toward the blocks found below.
                For I As Integer = 2 To DataGridView1.Rows.Count - 1 Step 3
                    DataGridView1.Rows(I).Selected = False
                Next
                Dim startcolumn As Integer = -1
                Dim Endcolumn As Integer = -1
                Dim FirstRowFirstClick As Integer = -1
                Dim SecondRowFirstClick As Integer = -1
                Dim FirstRowSecondClick As Integer = -1
                Dim SecondRowSecondClick As Integer = -1
                ' Funk encodes the block shape: 1 is a single row whose header value isn't
                ' Chr(255), 2 is a single row whose header is Chr(255), and 3 is two vertically
                ' adjacent selected rows.
                Dim Funk As Integer = 0

                ' Row-major scan: the first selected cell fixes the first block's top row, its
                ' shape and startcolumn, and the run of selected cells to its right sets
                ' Endcolumn.
                For i As Integer = 0 To DataGridView1.Rows.Count - 1
                    For ii As Integer = 0 To DataGridView1.ColumnCount - 1
                        ' TjekSuperPermission is checked on each column the scan visits, and a
                        ' single failure ends the handler with no message.
                        If TjekSuperPermission(DataGridView1.Columns(ii).Tag) = False Then
                            Exit Sub
                        End If
                        If FirstRowFirstClick = -1 And DataGridView1.Rows(i).Cells(ii).Selected = True Then
                            FirstRowFirstClick = i
                            SecondRowFirstClick = i
                            ' When the cell directly below is also selected, the block spans both
                            ' rows (Funk 3); otherwise the header value decides between Funk 1 and
                            ' Funk 2.
                            If DataGridView1.Rows(i + 1).Cells(ii).Selected = True Then
                                SecondRowFirstClick = i + 1
                                Funk = 3
                            ElseIf DataGridView1.Rows(i).HeaderCell.Value <> Chr(255) Then
                                Funk = 1
                            Else
                                Funk = 2
                            End If
                            startcolumn = ii
                        End If
                        ' Endcolumn is the last selected cell of the run, or the last column if
                        ' the run reaches the grid edge. Example: row 4 has columns 3 to 5
                        ' selected and column 6 not, so Endcolumn = 6 - 1 = 5.
                        If Endcolumn = -1 AndAlso startcolumn > -1 AndAlso DataGridView1.Rows(i).Cells(ii).Selected = False Then
                            Endcolumn = ii - 1
                            Exit For
                        ElseIf Endcolumn = -1 AndAlso startcolumn > -1 AndAlso ii = DataGridView1.ColumnCount - 1 Then
                            Endcolumn = ii
                            Exit For
                        ElseIf startcolumn = DataGridView1.ColumnCount - 1 Then
                            Endcolumn = startcolumn
                            Exit For
                        End If
                    Next
                    If FirstRowFirstClick > -1 AndAlso FirstRowSecondClick > -1 AndAlso startcolumn > -1 AndAlso Endcolumn > -1 Then
                        Exit For
                    End If
                Next
                Dim [Continue] As Boolean = True
                If startcolumn <> -1 Then
                    ' Looks below the first block, in startcolumn only, for the top of the second
                    ' block, and takes the next row as well when it is selected too.
                    For i As Integer = SecondRowFirstClick + 1 To DataGridView1.Rows.Count - 1
                        If FirstRowSecondClick = -1 And DataGridView1.Rows(i).Cells(startcolumn).Selected Then
                            FirstRowSecondClick = i
                            SecondRowSecondClick = i
                            If DataGridView1.Rows(i + 1).Cells(startcolumn).Selected Then
                                SecondRowSecondClick = i + 1
                            Else
                                Exit For
                            End If
                            Exit For
                        End If
                    Next
                    ' No second block was found, so the selection is read as two columns to swap
                    ' within the first block's rows.
                    If FirstRowFirstClick > -1 AndAlso SecondRowFirstClick > -1 AndAlso startcolumn > -1 AndAlso SecondRowSecondClick = -1 AndAlso startcolumn > -1 Then
                        For r = 0 To DataGridView1.Rows.Count - 1

                            ' Any selected cell outside the first block's rows rejects the swap.
                            If r <> FirstRowFirstClick AndAlso r <> SecondRowFirstClick Then

                                For c = 0 To DataGridView1.ColumnCount - 1
                                    If DataGridView1.Rows(r).Cells(c).Selected = True Then
                                        [Continue] = False
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                        Dim FromColumn As Integer = startcolumn
                        Dim ToColumn As Integer = -1
                        ' Finds the one other column that has selected cells in the block's rows,
                        ' using the row below as neighbour for Funk 1 and the row above for Funk
                        ' 2. Finding a second such column rejects the swap. Example: Funk 1 at row
                        ' 4 with columns 2 and 7 selected gives FromColumn 2 and ToColumn 7.
                        For i As Integer = startcolumn + 1 To DataGridView1.Columns.Count - 1
                            If Funk = 3 AndAlso DataGridView1.Rows(FirstRowFirstClick).Cells(i).Selected OrElse Funk = 3 AndAlso DataGridView1.Rows(FirstRowFirstClick + 1).Cells(i).Selected OrElse (Funk = 1 AndAlso DataGridView1.Rows(FirstRowFirstClick).Cells(i).Selected OrElse Funk = 1 AndAlso DataGridView1.Rows(FirstRowFirstClick + 1).Cells(i).Selected) OrElse (Funk = 2 AndAlso DataGridView1.Rows(FirstRowFirstClick).Cells(i).Selected OrElse Funk = 2 AndAlso DataGridView1.Rows(FirstRowFirstClick - 1).Cells(i).Selected) Then
                                If ToColumn > -1 Then
                                    [Continue] = False
                                    Exit For
                                ElseIf Funk = 3 AndAlso DataGridView1.Rows(SecondRowFirstClick).Cells(i).Selected = False OrElse Funk = 3 AndAlso DataGridView1.Rows(SecondRowFirstClick - 1).Cells(i).Selected = False OrElse Funk = 1 AndAlso DataGridView1.Rows(SecondRowFirstClick + 1).Cells(i).Selected OrElse Funk = 2 AndAlso DataGridView1.Rows(SecondRowFirstClick - 1).Cells(i).Selected Then
                                    [Continue] = False
                                Else
                                    ToColumn = i
                                End If
                            End If
                        Next
                        If ToColumn > -1 AndAlso [Continue] Then

                            ' Funk 1 needs the "ShiftFunction" permission and Funk 2 needs
                            ' "ShiftCodes". Funk 3 needs both, checked on the source column only.
                            If Funk = 1 AndAlso TjekPermission(DataGridView1.Columns(FromColumn).Tag, "ShiftFunction", -1, Logon_user, Plannr, OverviewAllPermission, FromColumn) = False OrElse Funk = 2 AndAlso TjekPermission(DataGridView1.Columns(FromColumn).Tag, "ShiftCodes", -1, Logon_user, Plannr, OverviewAllPermission, FromColumn) = False OrElse Funk = 3 AndAlso TjekPermission(DataGridView1.Columns(FromColumn).Tag, "ShiftFunction", -1, Logon_user, Plannr, OverviewAllPermission, FromColumn) = False OrElse Funk = 3 AndAlso TjekPermission(DataGridView1.Columns(FromColumn).Tag, "ShiftCodes", -1, Logon_user, Plannr, OverviewAllPermission, FromColumn) = False Then
                                Exit Sub
                            End If
                            ' Clearing the shared strings first keeps text from an earlier swap
                            ' out of these pastes.
                            CellTagSwitch1 = ""
                            CellTagSwitch2 = ""
                            KopierCeller(Funk, FirstRowFirstClick, SecondRowFirstClick, FromColumn, FromColumn, CellTagSwitch1)
                            KopierCeller(Funk, FirstRowFirstClick, SecondRowFirstClick, ToColumn, ToColumn, CellTagSwitch2)
                            ' In each paste, the row header tag and column tag passed are those of
                            ' the cells the content came from, here the other column.
                            PasteCeller(Funk & "#" & CellTagSwitch2, FromColumn, FromColumn, FirstRowFirstClick, SecondRowFirstClick, False, "", False, "", DataGridView1.Rows(FirstRowFirstClick).HeaderCell.Tag, DataGridView1.Columns(ToColumn).Tag, False)
                            PasteCeller(Funk & "#" & CellTagSwitch1, ToColumn, ToColumn, FirstRowFirstClick, SecondRowFirstClick, False, "", False, "", DataGridView1.Rows(FirstRowFirstClick).HeaderCell.Tag, DataGridView1.Columns(FromColumn).Tag, False)
                            Normtimer(True, 0, "0")
                        End If

                        ' Leaves the handler whether or not the column swap happened, so a
                        ' rejected column selection shows no message.
                        Exit Sub
                    End If
                End If
                ' Reached only when a second block was found or nothing was selected at all; an
                ' empty selection gets this error.
                If FirstRowFirstClick = -1 OrElse SecondRowFirstClick = -1 OrElse startcolumn = -1 OrElse Endcolumn = -1 Then
                    MsgBox("Fejl i markering")
                    Exit Sub
                End If
                If Not (FirstRowFirstClick = -1 OrElse SecondRowFirstClick = -1 OrElse startcolumn = -1 OrElse Endcolumn = -1) Then

                    ' The two blocks must match: either both top rows have the Chr(255) header or
                    ' neither does, and both span the same number of rows. A two-row block against
                    ' a one-row block fails the span test.
                    If DataGridView1.Rows(FirstRowFirstClick).HeaderCell.Value <> Chr(255) AndAlso DataGridView1.Rows(FirstRowSecondClick).HeaderCell.Value = Chr(255) OrElse DataGridView1.Rows(FirstRowFirstClick).HeaderCell.Value = Chr(255) AndAlso DataGridView1.Rows(FirstRowSecondClick).HeaderCell.Value <> Chr(255) OrElse SecondRowFirstClick - FirstRowFirstClick <> SecondRowSecondClick - FirstRowSecondClick Then

                        [Continue] = False
                    End If
                    ' The selection must be exact: every cell in the four block rows from
                    ' startcolumn to Endcolumn is selected, and no cell outside them is. The first
                    ' mismatch stops both loops.
                    For R As Integer = 0 To DataGridView1.Rows.Count - 1
                        For C As Integer = 0 To DataGridView1.ColumnCount - 1
                            If R = FirstRowFirstClick AndAlso C >= startcolumn AndAlso C <= Endcolumn OrElse R = SecondRowFirstClick AndAlso C >= startcolumn AndAlso C <= Endcolumn OrElse R = FirstRowSecondClick AndAlso C >= startcolumn AndAlso C <= Endcolumn OrElse R = SecondRowSecondClick AndAlso C >= startcolumn AndAlso C <= Endcolumn Then
                                If DataGridView1.Rows(R).Cells(C).Selected = True Then
                                    Continue For
                                Else
                                    [Continue] = False
                                    Exit For
                                End If
                            End If
                            If DataGridView1.Rows(R).Cells(C).Selected = True Then
                                [Continue] = False
                                Exit For
                            End If
                        Next
                        If [Continue] = False Then
                            Exit For
                        End If
                    Next
                End If
                ' Same permission rule as the column swap, checked on startcolumn, and it runs
                ' before the shape result is acted on.
                If Funk = 1 AndAlso TjekPermission(DataGridView1.Columns(startcolumn).Tag, "ShiftFunction", -1, Logon_user, Plannr, OverviewAllPermission, startcolumn) = False OrElse Funk = 2 AndAlso TjekPermission(DataGridView1.Columns(startcolumn).Tag, "ShiftCodes", -1, Logon_user, Plannr, OverviewAllPermission, startcolumn) = False OrElse Funk = 3 AndAlso TjekPermission(DataGridView1.Columns(startcolumn).Tag, "ShiftFunction", -1, Logon_user, Plannr, OverviewAllPermission, startcolumn) = False OrElse Funk = 3 AndAlso TjekPermission(DataGridView1.Columns(startcolumn).Tag, "ShiftCodes", -1, Logon_user, Plannr, OverviewAllPermission, startcolumn) = False Then
                    Exit Sub
                End If
                If [Continue] = True Then
                    CellTagSwitch1 = ""
                    CellTagSwitch2 = ""
                    ' Both copies take the same column range, passing Endcolumn + 1 as the end,
                    ' while the single-column swap passes the same column twice.
                    KopierCeller(Funk, FirstRowFirstClick, SecondRowFirstClick, startcolumn, Endcolumn + 1, CellTagSwitch1)
                    KopierCeller(Funk, FirstRowSecondClick, SecondRowSecondClick, startcolumn, Endcolumn + 1, CellTagSwitch2)
                    ' A block counts as empty when only separators and spaces remain. Example: "|
                    ' |" becomes "", so the swap is refused.
                    If CellTagSwitch1.Replace("|", "").Replace(" ", "") = "" OrElse CellTagSwitch2.Replace("|", "").Replace(" ", "") = "" Then
                        MsgBox("Kan ikke bytte arbejdstider som er tom")
                        Exit Sub
                    End If
                    ' Each person's row is checked against the shifts they would receive (the
                    ' first rows get CellTagSwitch2, the second rows get CellTagSwitch1). A Super
                    ' value containing "-" & Plannr & "-" or "-" & Plannr & "(" overrides a failed
                    ' check. Example: Plannr 7 matches "-7-" or "-7(".
                    If Plan_new_Oversigt_Funk.TjekKompetence(Plannr, Funk, CellTagSwitch2, DataGridView1.Rows(FirstRowFirstClick).HeaderCell.Tag, DataGridView1.Columns(startcolumn).Tag) AndAlso Plan_new_Oversigt_Funk.TjekKompetence(Plannr, Funk, CellTagSwitch1, DataGridView1.Rows(FirstRowSecondClick).HeaderCell.Tag, DataGridView1.Columns(startcolumn).Tag) OrElse (InStr(Logon_user.Super, ("-" & Plannr & "-")) > 0 OrElse InStr(Logon_user.Super, ("-" & Plannr & "(")) > 0) Then

                        ' Only an override lets execution get here with a failed competence check,
                        ' so the header values of the rows lacking competence are gathered for the
                        ' confirmation prompt.
                        Dim TekstIkkeKompetence As String = ""
                        If Plan_new_Oversigt_Funk.TjekKompetence(Plannr, Funk, CellTagSwitch2, DataGridView1.Rows(FirstRowFirstClick).HeaderCell.Tag, DataGridView1.Columns(startcolumn).Tag) = False Then
                            TekstIkkeKompetence = DataGridView1.Rows(FirstRowFirstClick).HeaderCell.Value.ToString
                        End If
                        If Plan_new_Oversigt_Funk.TjekKompetence(Plannr, Funk, CellTagSwitch1, DataGridView1.Rows(FirstRowSecondClick).HeaderCell.Tag, DataGridView1.Columns(startcolumn).Tag) = False Then
                            If TekstIkkeKompetence <> "" Then
                                TekstIkkeKompetence = TekstIkkeKompetence & " , "
                            End If
                            TekstIkkeKompetence = TekstIkkeKompetence & DataGridView1.Rows(FirstRowSecondClick).HeaderCell.Value.ToString
                        End If
                        If TekstIkkeKompetence <> "" Then
                            ' The prompt lists the names joined with " , "; answering No cancels
                            ' the whole swap before anything is pasted.
                            Dim mymessage As String = "Du er ved at indsætte følgende, hvor de ikke har kompetence: " & vbCrLf & vbCrLf & TekstIkkeKompetence & vbCrLf & vbCrLf & "Vil du indsætte alligevel?"
                            Dim mytitle As String = "Indsætte?"
                            Dim myButtons As MessageBoxButtons = MessageBoxButtons.YesNo
                            Dim myResult As DialogResult = MessageBox.Show(Me, mymessage, mytitle, myButtons)
                            If myResult = DialogResult.No Then
                                Exit Sub
                            End If
                        End If
                        ' Pastes the second block into the first rows and the first block into the
                        ' second rows. Only the second call passes True as its eighth argument.
                        PasteCeller(Funk & "#" & CellTagSwitch2, startcolumn, Endcolumn, FirstRowFirstClick, SecondRowFirstClick, False, "", False, "", DataGridView1.Rows(FirstRowSecondClick).HeaderCell.Tag, DataGridView1.Columns(startcolumn).Tag, False)
                        PasteCeller(Funk & "#" & CellTagSwitch1, startcolumn, Endcolumn, FirstRowSecondClick, SecondRowSecondClick, False, "", True, "", DataGridView1.Rows(FirstRowFirstClick).HeaderCell.Tag, DataGridView1.Columns(startcolumn).Tag, False)
                        Normtimer(True, 0, "0")
                        Exit Sub
                    Else
                        ' No override applies, so each row that failed its competence check gets
                        ' its own message and nothing is swapped.
                        If Plan_new_Oversigt_Funk.TjekKompetence(Plannr, Funk, CellTagSwitch2, DataGridView1.Rows(FirstRowFirstClick).HeaderCell.Tag, DataGridView1.Columns(startcolumn).Tag) = False Then
                            MsgBox(DataGridView1.Rows(FirstRowFirstClick).HeaderCell.Value.ToString & " har ikke kompetencer")
                        End If
                        If Plan_new_Oversigt_Funk.TjekKompetence(Plannr, Funk, CellTagSwitch1, DataGridView1.Rows(FirstRowSecondClick).HeaderCell.Tag, DataGridView1.Columns(startcolumn).Tag) = False Then
                            MsgBox(DataGridView1.Rows(FirstRowSecondClick).HeaderCell.Value.ToString & " har ikke kompetencer")
                        End If
                        Exit Sub
                    End If
                End If
                ' Reached when the exact-selection check or the block-matching check cleared
                ' [Continue].
                MsgBox("Fejl i Markeringer")
            Else
                ' Shown when the user has no overview, all-overview or Super permission.
                MsgBox("Du har ikke rettigheder til denne handling")
            End If
        End If
    End Sub
End Class
