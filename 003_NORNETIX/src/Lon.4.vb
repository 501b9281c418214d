' Copies the selected cells of DataGridView1 into one text value. It reads each cell's Tag, joins
' cells within a column with "¨" and columns with Chr(253), and prefixes a copy type and "#". Rows
' whose header is Chr(255) pair with the row above them, so the row range is at most two rows.
' With no BytObjekt, the result goes to the shared CopyUp and enables Paste; with a BytObjekt, the
' caller's rows, columns and type are used and the text is handed back through it.
Imports NORNETIX.Module1
Imports NORNETIX.ModuleExcel
Imports System.Data.SqlClient
Imports Renci.SshNet
Imports EasyByte
Imports System.Net.Http

Partial Public Class Lon
    Inherits System.Windows.Forms.Form

    Private Sub KopierCeller(Optional CopTyp As Integer = -1, Optional ReadRow1 As Integer = -1, Optional ReadRow2 As Integer = -1, Optional ReadCol1 As Integer = -1, Optional ReadCol2 As Integer = -1, Optional ByRef BytObjekt As Object = Nothing)

        Dim CopyCell As String = ""
        Dim x1 As Integer = -1
        Dim y1 As Integer = -1
        Dim y2 As Integer = -1
        Dim CopTypDat As Integer = 0
        Dim Column1 As Integer = 0
        Dim Column2 As Integer = DataGridView1.ColumnCount - 1

        ' Rows marked Chr(254) in the header can't be copied at all.
        If DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Value = Chr(254) Then Exit Sub

        If BytObjekt Is Nothing Then

            ' An ordinary row is extended downward by one when the cell below in the same column
            ' is also selected.
            If DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Value <> Chr(255) Then
                y1 = DataGridView1.CurrentCell.RowIndex
                y2 = DataGridView1.CurrentCell.RowIndex
                If DataGridView1.CurrentCell.RowIndex + 1 < DataGridView1.RowCount AndAlso DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex + 1).Cells(DataGridView1.CurrentCell.ColumnIndex).Selected = True Then y2 = DataGridView1.CurrentCell.RowIndex + 1
            End If

            ' A Chr(255) row is extended upward instead, pairing it with its row above.
            If DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Value = Chr(255) Then
                y1 = DataGridView1.CurrentCell.RowIndex
                y2 = DataGridView1.CurrentCell.RowIndex
                If DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex - 1).Cells(DataGridView1.CurrentCell.ColumnIndex).Selected = True Then y1 = DataGridView1.CurrentCell.RowIndex - 1
            End If

        Else
            ' hvis bytte.

            y1 = ReadRow1
            y2 = ReadRow2
            CopTypDat = CopTyp
            Column1 = ReadCol1
            Column2 = ReadCol2

            ' Only the upper column bound is clamped to the grid; the lower bound is used as
            ' given.
            If Column2 > DataGridView1.ColumnCount - 1 Then Column2 = DataGridView1.ColumnCount - 1


        End If

        ' Type 1 is a single ordinary row, 2 is a single Chr(255) row, and 3 is any two-row range;
        ' a type passed in by the caller is kept.
        If CopTypDat = 0 Then
            If DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Value <> Chr(255) Then
                If y1 = y2 Then CopTypDat = 1
                If y1 <> y2 Then CopTypDat = 3
            End If
            If DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Value = Chr(255) Then
                If y1 = y2 Then CopTypDat = 2
                If y1 <> y2 Then CopTypDat = 3
            End If
        End If


        ' 0 =flere celler 
        ' 1= 1 celle
        ' 2= del af 1 celle
        ' 3= flere rækker
        For x As Integer = Column1 To Column2
            Dim StopUd As Boolean = False
            For y As Integer = y1 To y2
                ' x1 records the first column with a selected cell, so unselected leading columns
                ' are skipped.
                If x1 = -1 AndAlso DataGridView1.Rows(y).Cells(x).Selected = True Then x1 = x
                If x1 > -1 AndAlso DataGridView1.Rows(y).Cells(x).Selected = True Then
                    Try
                        If DataGridView1.Rows(y).Cells(x).Tag = "" Then
                            ' Empty tags still take a slot so positions line up on paste, with
                            ' "|||" marking an empty Chr(255) cell.
                            If DataGridView1.Rows(y).HeaderCell.Value = Chr(255) Then CopyCell += "|||¨" Else CopyCell += " ¨"
                        Else
                            ' "¨" is removed from tag text so it can't be mistaken for a
                            ' separator.
                            CopyCell &= DataGridView1.Rows(y).Cells(x).Tag.ToString.Replace("¨", "") & "¨"
                        End If
                    Catch ex As Exception

                    End Try
                End If
                ' An unselected cell after the selection has begun ends the scan after this
                ' column.
                If x1 > -1 AndAlso DataGridView1.Rows(y).Cells(x).Selected = False Then StopUd = True
            Next
            If (x1 > -1 AndAlso CopyCell = "") Or StopUd = True Then Exit For
            ' Example: Tags "A" then "B" in two selected columns of one ordinary row give "A",
            ' then "A"+Chr(253)+"B", and finally "1#A"+Chr(253)+"B".
            CopyCell = CopyCell.Trim("¨"c)
            CopyCell &= Chr(253)
        Next
        CopyUp = CopyCell.Trim(Chr(253))


        If BytObjekt Is Nothing Then
            If CopyUp <> "" Then
                CopyUp = CopTypDat & "#" & CopyUp
                PasteToolStripMenuItem.Enabled = True
            Else
                PasteToolStripMenuItem.Enabled = False
            End If

        Else
            ' The caller receives the bare text without the type prefix, and CopyUp is emptied so
            ' Paste stays off.
            BytObjekt = CopyUp
            CopyUp = ""
            PasteToolStripMenuItem.Enabled = False

        End If

    End Sub


End Class
