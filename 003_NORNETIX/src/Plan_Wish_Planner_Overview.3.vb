' Shows the wish planner's days as an overview grid, with one row per function, and keeps its
' cells in step with the planner. Each cell holds its entries twice. Tag holds the Id1s for lookup
' and duplicate checks, while Value and ToolTipText hold the display lines with non-breaking
' spaces. InsertInCell and RemoveFromCell edit both together. The width routine rebuilds Value
' from ToolTipText cut to the column width, so ToolTipText must keep the full text.
Imports System.Data.SqlClient
Imports System.Resources

Partial Public Class Plan_Wish_Planner_Overview
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A Colupdate of -1 refits every column; any other value refits only that column. Rows whose
    ''' function is "Import" keep their value untouched.
    ''' </summary>
    Public Sub DataGridView1_ColumnWidthChanged(Optional Colupdate As Integer = -1)
        For j As Integer = 0 To DataGridView1.ColumnCount - 1
            If Colupdate = -1 OrElse j = Colupdate Then
                For i As Integer = 0 To DataGridView1.Rows.Count - 1
                    If DataGridView1.Rows(i).Cells(j).Value IsNot Nothing Then
                        If Plan_Wish_Planner.FunktionValue(i, 8) <> "Import" Then
                            ' Starts from the full tooltip text rather than the current value, so
                            ' widening a column restores characters that a narrower width cut off
                            ' earlier.
                            Dim StrSplitList = DataGridView1.Rows(i).Cells(j).ToolTipText.Split(vbCr)
                            Dim DataWidth = DataGridView1.Columns(j).Width
                            Dim Dataformat = DataGridView1.DefaultCellStyle.Font

                            Using gr0 = Me.CreateGraphics
                                For h As Integer = 0 To StrSplitList.Length - 1
                                    Dim g = gr0.MeasureString(StrSplitList(h), Dataformat)
                                    Dim str1 As Integer = CInt(g.Width)
                                    ' Six pixels are kept as margin. For example, in a 100-wide
                                    ' column a line measuring 120 is cut to the longest prefix
                                    ' under 94.
                                    If str1 > DataWidth - 6 Then
                                        ' Tries ever shorter prefixes, and the first one that fits
                                        ' is kept. If no prefix fits, the line stays whole.
                                        For k As Integer = StrSplitList(h).Length - 1 To 0 Step -1
                                            If CInt(gr0.MeasureString(StrSplitList(h).Substring(0, k).Trim(Chr(160)), Dataformat).Width) < DataWidth - 6 Then
                                                StrSplitList(h) = StrSplitList(h).Substring(0, k).Trim(Chr(160))
                                                Exit For
                                            End If
                                        Next
                                    End If

                                Next
                            End Using

                            DataGridView1.Rows(i).Cells(j).Value = String.Join(vbCr, StrSplitList)
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Puts Id1 (with FreeCode after the initials) into overview cell row, col: Tag holds the Id1s
    ''' separated by Chr(255), Value one line each. Opdater checks the day for double bookings.
    ''' </summary>
    Public Sub InsertInCell(row As Integer, col As Integer, Id1 As String, Opdater As Boolean, FreeCode As String)
        Dim c As DataGridViewCell = DataGridView1.Rows(row).Cells(col)
        If c.Tag Is Nothing Then c.Tag = ""
        ' Sentinels on both sides match whole entries only, so with Tag "A1", Chr(255), "A12" the
        ' search for "A1" does not hit "A12".
        If Id1 <> "" AndAlso InStr(Chr(255) & c.Tag.ToString & Chr(255), Chr(255) & Id1 & Chr(255)) = 0 Then
            c.Tag = If(c.Tag.ToString = "", "", c.Tag.ToString & Chr(255)) & Id1
            ' Non-breaking spaces stop the wrap mode from splitting an entry across lines. They
            ' also let RemoveFromCell find a free code after the name.
            Dim Linje As String = (DatoHelper.Id1toID(Id1, "") & If(FreeCode <> "", " " & FreeCode, "")).Replace(" ", Chr(160))
            c.Value = If(c.Value Is Nothing OrElse c.Value.ToString = "", Linje, c.Value.ToString & vbNewLine & Linje)
            c.ToolTipText = c.Value
        End If
        ' This runs even when Id1 was empty or already present.
        If Opdater Then CheckUsers(CStr(col))
    End Sub

    ''' <summary>
    ''' Takes Id1 and its line out of overview cell row, col.
    ''' </summary>
    Public Sub RemoveFromCell(row As Integer, col As Integer, Id1 As String, Opdater As Boolean)
        Dim c As DataGridViewCell = DataGridView1.Rows(row).Cells(col)
        If c.Tag Is Nothing OrElse InStr(Chr(255) & c.Tag.ToString & Chr(255), Chr(255) & Id1 & Chr(255)) = 0 Then Exit Sub
        ' For example, removing B from the entries A, B, C gives sentinel, A, sentinel, C,
        ' sentinel, which is trimmed to A, sentinel, C.
        c.Tag = (Chr(255) & c.Tag.ToString & Chr(255)).Replace(Chr(255) & Id1 & Chr(255), Chr(255)).Trim(Chr(255))
        Dim Navn As String = DatoHelper.Id1toID(Id1, "").Replace(" ", Chr(160))
        ' Carriage returns are dropped and the text is split at line feeds. A line is removed when
        ' it is the name alone, the name followed by a free code, or the name followed by an
        ' asterisk.
        If c.Value IsNot Nothing Then c.Value = String.Join(vbNewLine, c.Value.ToString.Replace(vbCr, "").Split(vbLf).Where(Function(l) l <> Navn AndAlso Not l.StartsWith(Navn & Chr(160)) AndAlso Not l.StartsWith(Navn & "*")))
        c.ToolTipText = c.Value
        If Opdater Then CheckUsers(CStr(col))
    End Sub

    ''' <summary>
    ''' One column per day of the wish planner and one row per function (the last is "Ikke på
    ''' planen"), filled from the planner's cells.
    ''' </summary>
    Public Sub Plan_Wish_Planner_Overview_Load() Handles Me.Load
        Periode.Text = Plan_Wish_Planner.Periode.Text
        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()
        DataGridView3.Rows.Clear()
        DataGridView3.Columns.Clear()
        For i As Integer = 0 To Plan_Wish_Planner.DataGridView1.Columns.Count - 1
            DataGridView1.Columns.Add("D" & i, Plan_Wish_Planner.DataGridView1.Columns(i).HeaderText)
            ' The header tag carries the day, which LockButton_Click reads back with CInt.
            DataGridView1.Columns(i).HeaderCell.Tag = Plan_Wish_Planner.DataGridView1.Columns(i).HeaderCell.Tag
            DataGridView1.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            DataGridView3.Columns.Add("D" & i, "")
        Next
        For f As Integer = 0 To Plan_Wish_Planner.AntalFunktioner - 1
            DataGridView1.Rows.Add()
            DataGridView1.Rows(f).HeaderCell.Value = Plan_Wish_Planner.FunktionValue(f, 3)
            DataGridView1.Rows(f).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Next
        ' The bounds are upper indices, so each dimension has one slot more than the grid.
        ReDim FunktionCellValue(DataGridView1.Columns.Count, DataGridView1.Rows.Count, 2)
        UdfyldDGV()
        JusterColumn("FromPlanner")
    End Sub

    Private Sub Tilbage_Click() Handles Tilbage.Click
        Plan_Wish_Planner.Back_Click()
    End Sub

    Private Sub Frem_Click() Handles Frem.Click
        ' Both buttons go through the planner's Back_Click, and the argument sets the direction.
        Plan_Wish_Planner.Back_Click("Forward")
    End Sub

    ''' <summary>
    ''' Locks the days of the selected cells for the planner ("-0-" in WishPlan.Lock), or opens a locked day again,
    ''' then reloads the planner, so its Lock and both views follow.
    ''' </summary>
    Private Sub LockButton_Click() Handles LockButton.Click
        ' Distinct makes several selected cells in the same day give a single update.
        For Each Dato As Integer In DataGridView1.SelectedCells.Cast(Of DataGridViewCell).Select(Function(c) CInt(DataGridView1.Columns(c.ColumnIndex).HeaderCell.Tag)).Distinct
            ' Toggles the marker: if present it is removed, if absent it is appended, and a NULL
            ' Lock counts as empty.
            SQL_command("UPDATE WishPlan SET Lock = CASE WHEN ISNULL(Lock, '') LIKE '%-0-%' THEN REPLACE(Lock, '-0-', '') ELSE ISNULL(Lock, '') + '-0-' END WHERE Dato = @Dato AND Lnogle = @Lnogle AND Aplan = @Aplan", "Plan_Wish_Planner_Overview LockButton",
                {New SqlParameter("@Dato", Dato), New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlParameter("@Aplan", Plan_Wish_Planner.plannr)})
        Next
        Plan_Wish_Planner.Plan_Wish_Planner_Load()
    End Sub
End Class
