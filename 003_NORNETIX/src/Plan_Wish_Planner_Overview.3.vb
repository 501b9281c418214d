Imports System.Data.SqlClient
Imports System.Resources

Partial Public Class Plan_Wish_Planner_Overview
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' -1 means every column. Any other value updates only that column index.
    ''' </summary>
    Public Sub DataGridView1_ColumnWidthChanged(Optional Colupdate As Integer = -1)
        For j As Integer = 0 To DataGridView1.ColumnCount - 1
            If Colupdate = -1 OrElse j = Colupdate Then
                For i As Integer = 0 To DataGridView1.Rows.Count - 1
                    If DataGridView1.Rows(i).Cells(j).Value IsNot Nothing Then
                        If Plan_Wish_Planner.FunktionValue(i, 8) <> "Import" Then
                            ' The full text is read from the tooltip, not from Value, so each run
                            ' trims again from the untrimmed lines and a widened column gets its
                            ' longer text back.
                            Dim StrSplitList = DataGridView1.Rows(i).Cells(j).ToolTipText.ToString.Split(vbCr)
                            Dim DataWidth = DataGridView1.Columns(j).Width
                            Dim Dataformat = DataGridView1.DefaultCellStyle.Font

                            For h As Integer = 0 To StrSplitList.Length - 1
                                Dim gr0 = Me.CreateGraphics
                                Dim g = gr0.MeasureString(StrSplitList(h), Dataformat)
                                Dim str1 As Integer = CInt(g.Width)
                                ' Leaves 6 pixels of the column width as margin.
                                If str1 > DataWidth - 6 Then
                                    ' Tries ever shorter prefixes, longest first. If no single
                                    ' character fits, k reaches 0 and the line becomes empty. If
                                    ' the column is 6 pixels wide or less, nothing fits and the
                                    ' line stays whole.
                                    For k As Integer = StrSplitList(h).Length - 1 To 0 Step -1
                                        If CInt(gr0.MeasureString(StrSplitList(h).Substring(0, k).Trim(Chr(160)), Dataformat).Width) < DataWidth - 6 Then
                                            StrSplitList(h) = StrSplitList(h).Substring(0, k).Trim(Chr(160))
                                            Exit For
                                        End If
                                    Next
                                End If

                            Next

                            Dim str = ""
                            For n As Integer = 0 To StrSplitList.Length - 1
                                If str <> "" Then
                                    str += Chr(13)
                                End If
                                str += StrSplitList(n)

                            Next
                            DataGridView1.Rows(i).Cells(j).Value = str
                        End If
                    End If
                Next
            End If
        Next
    End Sub
End Class
