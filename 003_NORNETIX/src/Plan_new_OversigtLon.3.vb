' Lets a planner swap the contents of selected grid cells. A swap is either between two blocks of
' rows in the same columns, or between two columns in the same rows. KopierCeller also copies the
' selection into text for paste. BytKnap_Click reads the selection's shape and checks permissions
' and competence. It calls KopierCeller once per side to turn each block into text in
' CellTagSwitch1 or CellTagSwitch2, then PasteCeller twice to write each side into the other, and
' finally Normtimer. Row header values Chr(255) and Chr(254) mark the kinds of rows that decide
' which rows belong together.
Imports System.Math
Imports Newtonsoft.Json
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Data.SqlClient
Imports System.ServiceModel
Imports System.Web
Imports System.Web.HttpUtility

Partial Public Class Plan_new_OversigtLon
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Plan number shared by all instances. It is passed to every permission and competence check
    ''' and matched against Logon_user.Super as "-Plannr-" or "-Plannr(" for override rights.
    ''' </summary>
    Public Shared Plannr As String

    ''' <summary>
    ''' Chooses between two swaps from the selection. If column FK holds a single block, that block
    ''' swaps with one other selected column in the same rows. Otherwise the first block swaps with
    ''' a second block of equal height lower in column FK. HHogmd records the rows involved: 1 is a
    ''' non-Chr(255) row alone, 2 a Chr(255) row alone, 3 two stacked rows.
    ''' </summary>
    Private Sub BytKnap_Click(sender As Object, e As EventArgs) Handles BytKnap.Click
        If LoginCheck(True) = False Then Exit Sub
        ' Without any overview permission, overview-all permission or super entry, the click does
        ' nothing.
        If Logon_user.OverviewPermission.Trim(",") = "" AndAlso OverviewAllPermission.Trim(",") = "" AndAlso Logon_user.Super.Trim("-") = "" Then Exit Sub
        Dim I As Integer
        ' Rows 2, 5, 8 and so on, the third row of each group of three, can never take part in a
        ' swap.
        For I = 2 To DataGridView1.Rows.Count - 1 Step 3
            DataGridView1.Rows(I).Selected = False
        Next

        ' The first row of a group is also dropped from the selection when it is collapsed below 5
        ' pixels high.
        For I = 2 To DataGridView1.Rows.Count - 1 Step 3
            If DataGridView1.Rows(I - 2).Height < 5 Then DataGridView1.Rows(I - 2).Selected = False
        Next
        Dim FR = -1
        Dim FK = -1
        Dim KKopR2 = -1
        Dim RaekkeStart2 = -1
        Dim RaekkeStart = -1
        Dim KKopR = -1
        Dim kol As Integer
        Dim Row As Integer
        Dim HHogmd As Integer = 0
        ' Finds the first selected cell in reading order. Its row becomes RaekkeStart and its
        ' column FK. FR becomes the last column of the unbroken run of selected cells to its
        ' right, and KKopR the bottom row of the first block.
        For Row = 0 To DataGridView1.Rows.Count - 1
            For kol = 0 To DataGridView1.ColumnCount - 1


                ' A column whose Tag fails TjekSuperPermission jumps to Fejl and ends the click
                ' without a message.
                If Not TjekSuperPermission(DataGridView1.Columns(kol).Tag) Then GoTo Fejl
                If RaekkeStart = -1 And DataGridView1.Rows(Row).Cells(kol).Selected Then
                    RaekkeStart = Row
                    KKopR = Row
                    ' A selected cell directly below in the same column makes the block two rows
                    ' tall (HHogmd 3); otherwise the row header decides between 1 and 2.
                    If DataGridView1.Rows(Row + 1).Cells(kol).Selected Then
                        KKopR = Row + 1
                        HHogmd = 3
                    Else
                        If DataGridView1.Rows(Row).HeaderCell.Value <> Chr(255) Then
                            HHogmd = 1
                        Else
                            HHogmd = 2
                        End If
                    End If
                    FK = kol
                End If

                If FR = -1 AndAlso FK > -1 Then
                    If DataGridView1.Rows(Row).Cells(kol).Selected = False Then
                        ' Example: a selection in columns 4 to 6 of one row, with column 7
                        ' unselected, gives FK 4 and FR 6.
                        FR = kol - 1
                        Exit For
                    ElseIf kol = DataGridView1.ColumnCount - 1 Then
                        FR = kol
                        Exit For
                    End If
                End If
                If FR = -1 AndAlso FK > -1 AndAlso kol = DataGridView1.ColumnCount - 1 Then
                    FR = kol
                    Exit For
                End If
            Next

            If RaekkeStart > -1 And RaekkeStart2 > -1 And FK > -1 And FR > -1 Then Exit For
        Next
        If FK <> -1 Then


            ' Looks for a second block below the first in column FK. KKopR2 is its top row, and
            ' RaekkeStart2 its bottom row, one lower when the next cell is also selected. Without
            ' a second block RaekkeStart2 stays -1, which leads to the column swap below.
            For RowStart = KKopR + 1 To DataGridView1.Rows.Count - 1
                If KKopR2 = -1 And DataGridView1.Rows(RowStart).Cells(FK).Selected Then
                    KKopR2 = RowStart
                    RaekkeStart2 = RowStart
                    If Not DataGridView1.Rows(RowStart + 1).Cells(FK).Selected Then
                        Exit For
                    Else
                        RaekkeStart2 = RowStart + 1
                    End If
                    Exit For
                End If
            Next

            Dim TjekOK = True 'Else Ok = false under flytning

            If RaekkeStart > -1 And RaekkeStart2 = -1 And FK > -1 Then
                ' A column swap is allowed only when no cells are selected outside the first
                ' block's rows.
                For RowUd = 0 To DataGridView1.Rows.Count - 1
                    If RowUd <> RaekkeStart Then
                        If RowUd <> KKopR Then
                            For KolUd = 0 To DataGridView1.ColumnCount - 1
                                If DataGridView1.Rows(RowUd).Cells(KolUd).Selected Then TjekOK = False : Exit For
                            Next
                        End If
                    End If
                Next
                Dim SFK As Integer = FK 'Skift fra kolonne
                Dim STK As Integer = -1 'Skift til kolonne
                ' Scans columns right of FK for the swap target; exactly one may hold a selection
                ' in the block's rows. The target must match the block's shape: both rows selected
                ' for HHogmd 3, and the neighbour row unselected for 1 or 2.
                For KolInd = FK + 1 To DataGridView1.Columns.Count - 1
                    If (HHogmd = 3 AndAlso DataGridView1.Rows(RaekkeStart).Cells(KolInd).Selected) OrElse
                    (HHogmd = 3 AndAlso DataGridView1.Rows(RaekkeStart + 1).Cells(KolInd).Selected) OrElse
                    (HHogmd = 1 AndAlso DataGridView1.Rows(RaekkeStart).Cells(KolInd).Selected) OrElse
                    (HHogmd = 1 AndAlso DataGridView1.Rows(RaekkeStart + 1).Cells(KolInd).Selected) OrElse
                    (HHogmd = 2 AndAlso DataGridView1.Rows(RaekkeStart).Cells(KolInd).Selected) OrElse
                    (HHogmd = 2 AndAlso DataGridView1.Rows(RaekkeStart - 1).Cells(KolInd).Selected) Then
                        If STK > -1 Then TjekOK = False : Exit For
                        STK = KolInd
                        If (HHogmd = 3 AndAlso Not DataGridView1.Rows(KKopR).Cells(KolInd).Selected) OrElse
                        (HHogmd = 3 AndAlso Not DataGridView1.Rows(KKopR - 1).Cells(KolInd).Selected) OrElse
                        (HHogmd = 1 AndAlso DataGridView1.Rows(KKopR + 1).Cells(KolInd).Selected) OrElse
                        (HHogmd = 2 AndAlso DataGridView1.Rows(KKopR - 1).Cells(KolInd).Selected) Then
                            TjekOK = False
                        End If
                    End If
                Next
                ' Shift-function rights cover HHogmd 1 and shift-code rights cover 2, while 3
                ' needs both, all checked on the source column. If the check fails, control falls
                ' through and ends with "Fejl i markering", because RaekkeStart2 is -1.
                If STK > -1 And TjekOK Then
                    'Ok Flyt
                    If (HHogmd = 1 AndAlso TjekPermission(DataGridView1.Columns(SFK).Tag, "ShiftFunction", -1, Logon_user, Plannr, OverviewAllPermission, SFK, False)) OrElse
                    (HHogmd = 2 AndAlso TjekPermission(DataGridView1.Columns(SFK).Tag, "ShiftCodes", -1, Logon_user, Plannr, OverviewAllPermission, SFK, False)) OrElse
                    (HHogmd = 3 AndAlso TjekPermission(DataGridView1.Columns(SFK).Tag, "ShiftFunction", -1, Logon_user, Plannr, OverviewAllPermission, SFK, False) AndAlso
                    TjekPermission(DataGridView1.Columns(SFK).Tag, "ShiftCodes", -1, Logon_user, Plannr, OverviewAllPermission, SFK, False)) Then
                        CellTagSwitch1 = ""
                        CellTagSwitch2 = ""
                        ' Both columns are read before either is written, so the second paste
                        ' never sees content from the first. Each paste receives the other
                        ' column's Tag.
                        KopierCeller(HHogmd, RaekkeStart, KKopR, SFK, SFK, CellTagSwitch1)
                        KopierCeller(HHogmd, RaekkeStart, KKopR, STK, STK, CellTagSwitch2)
                        PasteCeller(HHogmd & "#" & CellTagSwitch2, SFK, SFK, RaekkeStart, KKopR, False, "", False, "", DataGridView1.Rows(RaekkeStart).HeaderCell.Tag, DataGridView1.Columns(STK).Tag, False, "", True)
                        PasteCeller(HHogmd & "#" & CellTagSwitch1, STK, STK, RaekkeStart, KKopR, False, "", False, "", DataGridView1.Rows(RaekkeStart).HeaderCell.Tag, DataGridView1.Columns(SFK).Tag, False, "", True)
                        Normtimer(True, 0, "0", True)
                        Exit Sub
                    End If

                End If
            End If

            ' A missing second block or column range ends the click here, including a column swap
            ' that was not carried out.
            If RaekkeStart = -1 OrElse RaekkeStart2 = -1 OrElse FK = -1 OrElse FR = -1 Then
                MsgBox("Fejl i markering")
                Exit Sub
            End If
            If RaekkeStart = -1 OrElse RaekkeStart2 = -1 OrElse FK = -1 OrElse FR = -1 Then TjekOK = False

            If TjekOK Then
                ' Both blocks must be the same kind of row and the same height; each difference is
                ' bottom row minus top row. Example: rows 3-4 against rows 9-10 give 1 and 1.
                If (DataGridView1.Rows(RaekkeStart).HeaderCell.Value <> Chr(255) AndAlso DataGridView1.Rows(KKopR2).HeaderCell.Value = Chr(255)) OrElse
            (DataGridView1.Rows(RaekkeStart).HeaderCell.Value = Chr(255) AndAlso DataGridView1.Rows(KKopR2).HeaderCell.Value <> Chr(255)) OrElse
            (KKopR - RaekkeStart) <> (RaekkeStart2 - KKopR2) Then TjekOK = False

                ' The selection must be exactly the rows RaekkeStart, KKopR, KKopR2 and
                ' RaekkeStart2 across columns FK to FR. A gap inside or an extra selected cell
                ' outside sets TjekOK to False.
                For RowInd = 0 To DataGridView1.Rows.Count - 1
                    For KolInd = 0 To DataGridView1.ColumnCount - 1
                        If (RowInd = RaekkeStart AndAlso KolInd >= FK AndAlso KolInd <= FR) OrElse
                           (RowInd = KKopR AndAlso KolInd >= FK AndAlso KolInd <= FR) OrElse
                           (RowInd = KKopR2 AndAlso KolInd >= FK AndAlso KolInd <= FR) OrElse
                           (RowInd = RaekkeStart2 AndAlso KolInd >= FK AndAlso KolInd <= FR) Then
                            If Not DataGridView1.Rows(RowInd).Cells(KolInd).Selected Then TjekOK = False : Exit For
                        Else
                            If DataGridView1.Rows(RowInd).Cells(KolInd).Selected Then TjekOK = False : Exit For
                        End If
                        If Not TjekOK Then Exit For
                    Next
                Next
            End If
            ' The empty Then branches mark a passed permission check on column FK; only the Else
            ' branch stops with a message. This check runs even when TjekOK is already False.
            If HHogmd = 1 AndAlso TjekPermission(DataGridView1.Columns(FK).Tag, "ShiftFunction", -1, Logon_user, Plannr, OverviewAllPermission, FK, False) Then
            ElseIf HHogmd = 2 AndAlso TjekPermission(DataGridView1.Columns(FK).Tag, "ShiftCodes", -1, Logon_user, Plannr, OverviewAllPermission, FK, False) Then
            ElseIf HHogmd = 3 AndAlso TjekPermission(DataGridView1.Columns(FK).Tag, "ShiftFunction", -1, Logon_user, Plannr, OverviewAllPermission, FK, False) AndAlso
            TjekPermission(DataGridView1.Columns(FK).Tag, "ShiftCodes", -1, Logon_user, Plannr, OverviewAllPermission, FK, False) Then
            Else
                MsgBox("Du har ikke rettigheder til denne handling")
                Exit Sub
            End If
            If TjekOK Then

                CellTagSwitch1 = ""
                CellTagSwitch2 = ""
                ' FR + 1 is passed as the end column so KopierCeller stops at the first unselected
                ' column. KopierCeller clamps the value to the last column.
                KopierCeller(HHogmd, RaekkeStart, KKopR, FK, FR + 1, CellTagSwitch1)
                KopierCeller(HHogmd, KKopR2, RaekkeStart2, FK, FR + 1, CellTagSwitch2)

                ' Empty cells are written as "|||" or " ", so content made only of pipes and
                ' spaces means one side has nothing to swap. A Chr(254) current row also leaves
                ' the content empty and ends here.
                If CellTagSwitch1.Replace("|", "").Replace(" ", "") = "" OrElse CellTagSwitch2.Replace("|", "").Replace(" ", "") = "" Then MsgBox("Kan ikke bytte arbejdstider som er tom") : Exit Sub 'Stop ikke importreret vagt

                ' Each side's content is checked against the row it will land in: the second
                ' block's content against RaekkeStart's row, and the first block's against
                ' KKopR2's. A super entry for this plan lets the swap go ahead after a Yes/No
                ' prompt naming the rows that lack competence.
                If (TjekKompetence(Plannr, HHogmd, CellTagSwitch2, DataGridView1.Rows(RaekkeStart).HeaderCell.Tag, DataGridView1.Columns(FK).Tag) AndAlso
               TjekKompetence(Plannr, HHogmd, CellTagSwitch1, DataGridView1.Rows(KKopR2).HeaderCell.Tag, DataGridView1.Columns(FK).Tag)) OrElse
               InStr(Logon_user.Super, "-" & Plannr & "-") > 0 OrElse InStr(Logon_user.Super, "-" & Plannr & "(") > 0 Then

                    Dim Mangler As String = ""
                    If Not TjekKompetence(Plannr, HHogmd, CellTagSwitch2, DataGridView1.Rows(RaekkeStart).HeaderCell.Tag, DataGridView1.Columns(FK).Tag) Then
                        Mangler = DataGridView1.Rows(RaekkeStart).HeaderCell.Value.ToString
                    End If
                    If Not TjekKompetence(Plannr, HHogmd, CellTagSwitch1, DataGridView1.Rows(KKopR2).HeaderCell.Tag, DataGridView1.Columns(FK).Tag) Then
                        If Mangler <> "" Then Mangler = Mangler & " , "
                        Mangler = Mangler & DataGridView1.Rows(KKopR2).HeaderCell.Value.ToString
                    End If
                    If Mangler <> "" Then
                        Dim Besked As String = "Du er ved at indsætte følgende, hvor de ikke har kompetence: " & vbCrLf & vbCrLf & Mangler & vbCrLf & vbCrLf & "Vil du indsætte alligevel?"
                        Dim Titel As String = "Indsætte?"
                        If MessageBox.Show(Me, Besked, Titel, MessageBoxButtons.YesNo) = DialogResult.No Then Exit Sub
                    End If

                    ' The second block's content goes to the first block's rows, and the first
                    ' block's to the second's. Each paste gets the row header Tag of the row the
                    ' content came from.
                    PasteCeller(HHogmd & "#" & CellTagSwitch2, FK, FR, RaekkeStart, KKopR, False, "", False, "", DataGridView1.Rows(KKopR2).HeaderCell.Tag, DataGridView1.Columns(FK).Tag, False, "", True)
                    PasteCeller(HHogmd & "#" & CellTagSwitch1, FK, FR, KKopR2, RaekkeStart2, False, "", True, "", DataGridView1.Rows(RaekkeStart).HeaderCell.Tag, DataGridView1.Columns(FK).Tag, False, "", True)

                    Normtimer(True, 0, "0", True)
                    Exit Sub
                End If

                ' Without super rights, a failed competence check only reports the rows concerned;
                ' nothing is pasted.
                If Not TjekKompetence(Plannr, HHogmd, CellTagSwitch2, DataGridView1.Rows(RaekkeStart).HeaderCell.Tag, DataGridView1.Columns(FK).Tag) Then
                    MsgBox(DataGridView1.Rows(RaekkeStart).HeaderCell.Value.ToString & " har ikke kompetencer")
                End If
                If Not TjekKompetence(Plannr, HHogmd, CellTagSwitch1, DataGridView1.Rows(KKopR2).HeaderCell.Tag, DataGridView1.Columns(FK).Tag) Then
                    MsgBox(DataGridView1.Rows(KKopR2).HeaderCell.Value.ToString & " har ikke kompetencer")
                End If
            Else
                MsgBox("Fejl i Markeringer")

            End If
        End If
        Exit Sub
' Reached from a failed column permission check; no cell content has been changed.
Fejl:
    End Sub

    ''' <summary>
    ''' Turns the Tags of selected cells into text. With BytObjekt Nothing, it reads the selection
    ''' around the current cell and fills CopyUp with "type#content" for pasting. With BytObjekt
    ''' given, it reads rows ReadRow1 to ReadRow2 and columns ReadCol1 to ReadCol2, returns the
    ''' plain content in BytObjekt and clears CopyUp.
    ''' </summary>
    Private Sub KopierCeller(Optional CopTyp As Integer = -1, Optional ReadRow1 As Integer = -1, Optional ReadRow2 As Integer = -1, Optional ReadCol1 As Integer = -1, Optional ReadCol2 As Integer = -1, Optional ByRef BytObjekt As Object = Nothing, Optional NoWarning As Boolean = False)
        Dim Indhold As String = ""
        Dim FR = -1
        Dim FR2 = -1
        Dim FK = 0
        Dim RDin As Integer = -1
        Dim StartNr As Integer = 0
        Dim SlutNr As Integer = DataGridView1.ColumnCount - 1

        ' Rows with header Chr(254) are never copied, and a BytObjekt passed in keeps its value.
        If DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Value = Chr(254) Then
            Exit Sub
        End If

        If BytObjekt Is Nothing Then
            ' A non-Chr(255) row pairs with the row below and a Chr(255) row with the row above,
            ' so FR to FR2 spans one or two rows.
            If DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Value <> Chr(255) Then
                FR = DataGridView1.CurrentCell.RowIndex
                FR2 = DataGridView1.CurrentCell.RowIndex
                If DataGridView1.CurrentCell.RowIndex + 1 < DataGridView1.RowCount AndAlso DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex + 1).Cells(DataGridView1.CurrentCell.ColumnIndex).Selected Then
                    FR2 = DataGridView1.CurrentCell.RowIndex + 1
                End If
            End If

            If DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Value = Chr(255) Then
                FR = DataGridView1.CurrentCell.RowIndex
                FR2 = DataGridView1.CurrentCell.RowIndex

                If DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex - 1).Cells(DataGridView1.CurrentCell.ColumnIndex).Selected Then
                    FR = DataGridView1.CurrentCell.RowIndex - 1

                End If


            End If
        Else
            FR = ReadRow1
            FR2 = ReadRow2
            ' In swap mode CopTyp is used directly as the content type, skipping the derivation
            ' below.
            StartNr = CopTyp
            FK = ReadCol1
            SlutNr = ReadCol2
            If SlutNr > DataGridView1.ColumnCount - 1 Then
                SlutNr = DataGridView1.ColumnCount - 1
            End If
        End If

        ' Type 1 is the single non-Chr(255) row, 2 the single Chr(255) row and 3 both rows. These
        ' are the same codes BytKnap_Click uses for HHogmd.
        If StartNr = 0 Then
            If DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Value <> Chr(255) Then
                If FR = FR2 Then StartNr = 1 ' Kun bagerste
                If FR <> FR2 Then StartNr = 3 ' Kun baggrund eller ingen area
            End If

            If DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Value = Chr(255) Then
                If FR = FR2 Then StartNr = 2 'Kun forreste
                If FR <> FR2 Then StartNr = 3 ' Kun baggrund eller ingen area
            End If
        End If


        ' In clipboard mode every column is scanned, and RDin marks the first column with a
        ' selected cell. Columns before it add only a Chr(253), which the Trim on CopyUp removes.
        For c = FK To SlutNr
            Dim Fejl As Boolean = False
            For FI = FR To FR2
                If RDin = -1 AndAlso DataGridView1.Rows(FI).Cells(c).Selected Then RDin = c

                If RDin > -1 AndAlso DataGridView1.Rows(FI).Cells(c).Selected Then
                    Try
                        ' An empty Tag still takes a slot so row positions stay aligned: "|||" for
                        ' a Chr(255) row, one space otherwise. Tags lose any "¨" because it
                        ' separates rows.
                        If DataGridView1.Rows(FI).Cells(c).Tag = "" Then
                            If DataGridView1.Rows(FI).HeaderCell.Value = Chr(255) Then
                                Indhold = Indhold & "|||¨"
                            Else
                                Indhold = Indhold & " ¨"
                            End If
                        Else
                            Indhold = Indhold & DataGridView1.Rows(FI).Cells(c).Tag.ToString.Replace("¨", "") & "¨"

                        End If

                    Catch ex As Exception

                    End Try

                End If

                ' Once the selection has started, an unselected cell in the row range ends the
                ' copy at this column. Only the first run of fully selected columns is kept.
                If RDin > -1 AndAlso DataGridView1.Rows(FI).Cells(c).Selected = False Then Fejl = True

            Next
            If (RDin > -1 AndAlso Indhold = "") Or Fejl Then Exit For
            ' Example: Tags "A" and empty, in a non-Chr(255) row and then a Chr(255) row, give
            ' "A¨|||", followed by Chr(253) before the next column.
            Indhold = Indhold.Trim("¨")
            Indhold = Indhold & Chr(253)
        Next
        CopyUp = Indhold.Trim(Chr(253))
        ' A backslash left after removing "\\\", at any position but the first, triggers a warning
        ' unless NoWarning or ShowCodeAndPay is set.
        If CopyUp.Replace("\\\", "").IndexOf("\") > 0 Then
            If Not NoWarning AndAlso ShowCodeAndPay = False Then MsgBox("OBS!  Du er ved at kopiere en vagt med Tj.kode eller anden betaler")
        End If

        If BytObjekt Is Nothing Then
            If CopyUp <> "" Then
                ' The type prefix matches the HHogmd & "#" form that BytKnap_Click passes to
                ' PasteCeller.
                CopyUp = StartNr & "#" & CopyUp
                PasteToolStripMenuItem.Enabled = True
            Else
                PasteToolStripMenuItem.Enabled = False
            End If
        Else
            ' Swap mode hands the content back only through BytObjekt, and the paste menu is
            ' disabled because CopyUp is empty.
            BytObjekt = CopyUp
            CopyUp = ""
            PasteToolStripMenuItem.Enabled = False
        End If

    End Sub

End Class
