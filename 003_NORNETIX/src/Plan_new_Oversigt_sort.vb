''' <summary>
''' Lets the user arrange a plan's overview: a single grid holds employee rows and coloured heading
''' rows, loaded from and saved back to the plan's OversigtSort text. That text is a "|"-separated
''' list. An employee entry is its id, optionally followed by "¤" and a number. A heading entry is
''' its name, colour and optional number joined by Chr(255). UdfyldDGV parses the text into rows and
''' GetOversigtSort writes rows back into it, while CellValueChanged reorders the rows by Nr and
''' then initials; Fylder must be set around code that adds rows so that reorder does not run
''' midway. Dragging a row gives it the Nr of its new neighbour, and TextBox1, MF and Buttons 3 and
''' 5 create, edit and delete headings.
''' </summary>
Public Class Plan_new_Oversigt_sort
    ''' <summary>
    ''' fromIndex is the row under the mouse at MouseDown, used by MouseMove to choose the dragged
    ''' row and by DragDrop to remove it; dragIndex is the drop row, -1 when the drop lands outside
    ''' any row.
    ''' </summary>
    Private fromIndex, dragIndex As Integer
    ''' <summary>
    ''' Drag threshold box of SystemInformation.DragSize centred on the press point; a drag starts
    ''' only once the pointer leaves it, and it is Empty after a press outside any row so no drag
    ''' starts.
    ''' </summary>
    Private dragRect As Rectangle
    ''' <summary>
    ''' Used unquoted in the SQL of Load and Button1_Click, so it must hold the plan's numeric id
    ''' before the form loads.
    ''' </summary>
    Public Plannr As String = ""
    ''' <summary>
    ''' When False, UdfyldDGV hides the Nr column; being private and never assigned in this class,
    ''' it stays True.
    ''' </summary>
    Private NewSort As Boolean = True
    ' True while the rows are added by code: Mono raises CellValueChanged inside Rows.Add and
    ' Rows.Insert, and the re-sort waits until the rows are complete.
    Private Fylder As Boolean = False

    Private Sub Plan_new_Oversigt_sort_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Button5.Visible = False

        ' For this one local key the stored order is first overwritten with the group-based list
        ' from Get_Group_Sort_List, so the grid below is filled from that list on every load.
        If Lokalnogle = "Ixlaren_63" Then
            Dim SortString As Object = Get_Group_Sort_List()
            SortString.Trim("|").Split("|")

            ' SqlLiteralText doubles quotes in the text; Button1_Click uses the same update
            ' statement.
            Dim SQLtext As String = "Update [Plan] Set OversigtSort = '" & SqlLiteralText(CStr(SortString)) & "' " &
                                    " where id = " & Plannr & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "'"
            connect_db.SQL_command(SQLtext, "", Nothing, True, "")
        End If

        Dim dssort As New DataSet
        dssort = connect_db.SQL_con("Select OversigtSort from [plan] where Lnogle = '" & Lokalnogle & "' and id = " & Plannr, "Plan",
                                    "Plan_new_Oversigt Plan_new_Oversigt_Load_first",
                                    Nothing,
                                    False, True, "", "")
        Fylder = True
        ' Rows(0) requires a plan row for this id and local key; with none, the index throws here.
        UdfyldDGV(ClassFastDataGridView1, dssort.Tables("Plan").Rows(0).Item("OversigtSort").ToString, Plannr)
        Fylder = False
        ' The fill ran with reordering suppressed, so the sort by Nr and initials runs once here
        ' over the complete rows.
        ClassFastDataGridView1_CellValueChanged()
    End Sub

    ''' <summary>
    ''' Adds the four columns, then one row per entry of OversigtSort, then employees absent from
    ''' the text. SortString also calls it with an off-screen grid, so it must work on any DGV
    ''' passed in.
    ''' </summary>
    Private Sub UdfyldDGV(ByRef DGV As DataGridView, OversigtSort As String, Plannr_ As Integer)
        Dim separator As Char() = {"|"}
        Dim s As String() = OversigtSort.Trim("|").Split(separator)
        Dim NoSort As Boolean = False
        ' Text without any "¤" carries no numbers, so Nr comes from position: each heading adds 20
        ' and takes the running value, and each employee takes the last heading's value plus 10.
        ' For heading A, employee 7, heading B, employee 9 that gives 20, 30, 40, 50, which sorts
        ' back into the same order; employees before the first heading get 10.
        If InStr(OversigtSort, "¤") = 0 Then NoSort = True
        Dim overskriftNr As Integer = 0
        DGV.Columns.Add("Navn", "Navn")
        DGV.Columns.Add("Initial", "Initial")
        DGV.Columns.Add("Id1", "Id1")
        DGV.Columns.Add("Nr", "Nr")
        ' Nr is the only visible column left editable, so typing a number moves a row through the
        ' reorder; the Integer type makes that sort numeric.
        DGV.Columns("Nr").ValueType = GetType(Integer)
        DGV.Columns("Id1").Visible = False
        If NewSort = False Then
            DGV.Columns("Nr").Visible = False
        End If

        DGV.Columns("Navn").ReadOnly = True
        DGV.Columns("Initial").ReadOnly = True
        ' Header clicks cannot sort, because order comes only from Nr through CellValueChanged.
        DGV.Columns("Navn").SortMode = DataGridViewColumnSortMode.NotSortable
        DGV.Columns("Initial").SortMode = DataGridViewColumnSortMode.NotSortable
        DGV.Columns("Nr").SortMode = DataGridViewColumnSortMode.NotSortable

        For i = 0 To s.Length - 1
            'Almindelig
            If InStr(s(i), Chr(255)) = 0 Then
                Dim Navn_Id As Integer = -1
                Dim Nr As Integer = -1
                If IsNumeric(s(i)) Then
                    Navn_Id = CInt(s(i))
                End If
                If InStr(s(i), "¤") > 0 Then
                    Dim sr As String() = s(i).Split("¤")
                    Navn_Id = CInt(sr(0))
                    Nr = CInt(sr(1))
                End If
                ' Only the first employee with this id for whom Ansat_I_Fremtid returns "Ja" is
                ' added; ids with no such employee get no row and so drop out of the text saved
                ' next.
                For ij = 0 To ParameterGrouddata.maxnavne
                    If ParameterGrouddata.navne(ij, 0) = Navn_Id AndAlso Ansat_I_Fremtid(Plannr_, ParameterGrouddata.navne(ij, 7), "", 0) = "Ja" Then
                        If NoSort = True And Nr = -1 Then
                            Nr = overskriftNr + 10
                        End If
                        DGV.Rows.Add(ParameterGrouddata.navne(ij, 2), ParameterGrouddata.navne(ij, 1), ParameterGrouddata.navne(ij, 0), Nr)
                        Exit For
                    End If
                Next
            Else
                'Inddeling
                If Not s(i) = "" Then
                    ' A heading splits into name, colour and, when stored with one, Nr; its Id1 of
                    ' -1 is what GetOversigtSort and the double-click editor treat as a heading.
                    Dim sp As String() = s(i).Split(Chr(255))
                    Dim Nr As Integer = -1
                    overskriftNr = overskriftNr + 20
                    If sp.Length = 3 Then
                        Nr = CInt(sp(2))
                    End If
                    If NoSort = True And Nr = -1 Then
                        Nr = overskriftNr
                    End If
                    DGV.Rows.Add(sp(0), "", -1, Nr)
                    If sp.Length > 1 AndAlso Not sp(1) = "" Then
                        ' The colour text goes through ColorTranslator.FromHtml; a heading stored
                        ' without a colour gets LightBlue.
                        DGV.Rows(DGV.Rows.Count - 1).DefaultCellStyle.BackColor = ColorTranslator.FromHtml(sp(1))
                    Else
                        DGV.Rows(DGV.Rows.Count - 1).DefaultCellStyle.BackColor = Color.LightBlue
                    End If
                End If
            End If
            ' A failed row resize is ignored and the loop continues with the next entry.
            Try
                If DGV.Rows.Count > 0 Then DGV.AutoResizeRow(DGV.Rows.Count - 1)
            Catch ex As Exception

            End Try
        Next
        'Hvis der er tilføjet medarbejder
        For i = 0 To ParameterGrouddata.maxnavne
            ' The delimiters keep one id from matching inside another. For text "12¤30|5", id 1 is
            ' searched as "|1¤" in "|12¤30|5¤" and as "|1|" in "|12¤30|5|", and neither is found,
            ' while 12 and 5 are each found by one check.
            If InStr("|" & OversigtSort & "¤", "|" & ParameterGrouddata.navne(i, 0) & "¤") = 0 Then
                If InStr("|" & OversigtSort & "|", "|" & ParameterGrouddata.navne(i, 0) & "|") = 0 Then
                    If Ansat_I_Fremtid(Plannr_, ParameterGrouddata.navne(i, 7), "", 0) = "Ja" Then
                        Dim Navn As String = ParameterGrouddata.navne(i, 2) & " (" & ParameterGrouddata.navne(i, 1) & ")"
                        ' Missing employees go in at index 0 in orange with Nr -1, so after the
                        ' reorder they stay ahead of every row with Nr 0 or more until dragged
                        ' into a group.
                        DGV.Rows.Insert(0, Navn, ParameterGrouddata.navne(i, 1), ParameterGrouddata.navne(i, 0), "-1")
                        DGV.Rows(0).DefaultCellStyle.BackColor = Color.Orange
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Moves the dragged row to the drop row, then copies a neighbour's Nr into it so the reorder
    ''' keeps it in that neighbour's group.
    ''' </summary>
    Private Sub ClassFastDataGridView1_DragDrop(sender As Object, e As DragEventArgs) Handles ClassFastDataGridView1.DragDrop
        Dim dragmove As DataGridViewRow
        Dim dragPoint As Point

        dragPoint = ClassFastDataGridView1.PointToClient(New Point(e.X, e.Y))
        ' The drop point arrives in screen coordinates and is converted to grid coordinates before
        ' the hit test.
        dragIndex = ClassFastDataGridView1.HitTest(dragPoint.X, dragPoint.Y).RowIndex

        If e.Effect = DragDropEffects.Move Then
            If dragIndex > -1 Then
                dragmove = e.Data.GetData(GetType(DataGridViewRow))
                ' Removal comes before the insert, so a downward move lands just after the target.
                ' Example: in rows 0 to 4, dragging row 1 onto row 3 gives 0,2,3,1,4. An upward
                ' move lands just before the target: row 3 onto row 1 gives 0,3,1,2,4.
                ClassFastDataGridView1.Rows.RemoveAt(fromIndex)
                ClassFastDataGridView1.Rows.Insert(dragIndex, dragmove)
            End If
        End If


        If dragIndex < 0 Then Exit Sub
        ' a1 is the moved row's own Nr, read before it is overwritten.
        Dim a1 As Integer = ClassFastDataGridView1.Rows(dragIndex).Cells("Nr").Value
        Dim a2 As Integer
        a2 = -1
        ' At index 0 there is no row above, so the row below supplies the Nr; elsewhere the row
        ' above does, e.g. a row dropped between Nr 30 and 40 takes 30.
        If dragIndex = 0 Then
            ClassFastDataGridView1.Rows(dragIndex).Cells("Nr").Value = ClassFastDataGridView1.Rows(dragIndex + 1).Cells("Nr").Value
            a2 = ClassFastDataGridView1.Rows(dragIndex + 1).Cells("Nr").Value
        Else
            ClassFastDataGridView1.Rows(dragIndex).Cells("Nr").Value = ClassFastDataGridView1.Rows(dragIndex - 1).Cells("Nr").Value
            a2 = ClassFastDataGridView1.Rows(dragIndex - 1).Cells("Nr").Value
        End If
        ' When the Nr did not change, the reorder is called here directly. Because rows sharing a
        ' Nr are ordered by initials, a drop inside the same group does not keep its dropped
        ' position.
        If a1 = a2 Then
            ClassFastDataGridView1_CellValueChanged()
        End If
    End Sub


    Private Sub ClassFastDataGridView1_DragOver(sender As Object, e As DragEventArgs) Handles ClassFastDataGridView1.DragOver
        e.Effect = DragDropEffects.Move
    End Sub

    ''' <summary>
    ''' A second handler on the same DragOver event. It scrolls one row per event while the pointer
    ''' is within 10 pixels of the grid's top or bottom. It compares screen e.Y with the grid's
    ''' Location mapped through the form, which matches the grid's screen edges when the grid sits
    ''' directly on the form.
    ''' </summary>
    Private Sub dgv_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) _
    Handles ClassFastDataGridView1.DragOver
        Dim pointScreenY As Integer
        e.Effect = DragDropEffects.Move
        'Scroll in DataGridView1
        pointScreenY = e.Y
        ' do upward scroll
        If (pointScreenY <= Me.PointToScreen(New Point(ClassFastDataGridView1.Location.X, ClassFastDataGridView1.Location.Y)).Y + 10) Then
            ' Upward scrolling stops at row 0.
            If ClassFastDataGridView1.FirstDisplayedScrollingRowIndex > 0 Then
                ClassFastDataGridView1.FirstDisplayedScrollingRowIndex -= 1
            End If
        End If

        ' do downward scroll
        If (e.Y >= Me.PointToScreen(New Point(ClassFastDataGridView1.Location.X + ClassFastDataGridView1.Width,
                                               ClassFastDataGridView1.Location.Y + ClassFastDataGridView1.Height)).Y - 10) Then
            ClassFastDataGridView1.FirstDisplayedScrollingRowIndex += 1
        End If
    End Sub


    Private Sub ClassFastDataGridView1_MouseDown(sender As Object, e As MouseEventArgs) Handles ClassFastDataGridView1.MouseDown
        ' A press on a header or empty area gives RowIndex -1 and leaves dragRect Empty.
        fromIndex = ClassFastDataGridView1.HitTest(e.X, e.Y).RowIndex
        If fromIndex > -1 Then
            Dim dragSize As Size = SystemInformation.DragSize
            dragRect = New Rectangle(New Point(e.X - (dragSize.Width / 2),
                                               e.Y - (dragSize.Height / 2)), dragSize)
        Else
            dragRect = Rectangle.Empty
        End If


    End Sub

    Private Sub ClassFastDataGridView1_MouseMove(sender As Object, e As MouseEventArgs) Handles ClassFastDataGridView1.MouseMove
        If ((e.Button And MouseButtons.Left) = MouseButtons.Left) Then
            ' If the mouse moves outside the rectangle, start the drag.
            If (dragRect <> Rectangle.Empty AndAlso Not dragRect.Contains(e.X, e.Y)) Then
                ' The DataGridViewRow object itself is the drag data; DragDrop reads it back by
                ' type and reinserts it after removing it from fromIndex.
                ClassFastDataGridView1.DoDragDrop(ClassFastDataGridView1.Rows(fromIndex), DragDropEffects.Move)
            End If
        End If


    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves the grid order in the full format with numbers, and hands it to Plan_new only when
    ''' that form shows the same plan.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Text in TextBox1 means a heading is being created or edited and is not yet in the grid,
        ' so saving is refused.
        If TextBox1.Text.Trim <> "" Then
            Call MsgBox("Kan ikke gemme, når du er ved at oprette/rette en inddelings tekst!")
        Else
            Dim OversigtSort As String = GetOversigtSort(ClassFastDataGridView1, False)

            Dim SQLtext As String = "Update [Plan] Set OversigtSort = '" & SqlLiteralText(OversigtSort) & "' " &
                                    " where id = " & Plannr & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "'"
            connect_db.SQL_command(SQLtext, "", Nothing, True, "")
            If Plan_new.plannr = CDbl(Plannr) Then
                Plan_new.OversigtSort = OversigtSort
            End If
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Doubles each single quote, the SQL form of a quote inside a literal; Nothing gives an empty
    ''' string.
    ''' </summary>
    Private Shared Function SqlLiteralText(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Walks rows in grid order. A row whose Id1 is Nothing, empty or "-1" is written as a heading:
    ''' name, HTML colour and, unless ForPlanSort, Nr, joined by Chr(255). Any other row is written
    ''' as its id followed, unless ForPlanSort, by "¤" and Nr. Every entry ends with "|", e.g.
    ''' employee 7 with Nr 30 gives "7¤30|", or "7|" with ForPlanSort.
    ''' </summary>
    Private Function GetOversigtSort(ByVal DGV As DataGridView, ByVal ForPlanSort As Boolean)
        Dim OversigtSort As String = ""
        For Iv = 0 To DGV.Rows.Count - 1
            If DGV.Rows(Iv).Cells("Id1").Value Is Nothing OrElse DGV.Rows(Iv).Cells("Id1").Value.ToString = "" OrElse
                    DGV.Rows(Iv).Cells("Id1").Value.ToString = "-1" Then
                If ForPlanSort = False Then
                    OversigtSort = OversigtSort & DGV.Rows(Iv).Cells("Navn").Value.ToString & Chr(255) &
                        ColorTranslator.ToHtml(DGV.Rows(Iv).DefaultCellStyle.BackColor) &
                            Chr(255) & DGV.Rows(Iv).Cells("Nr").Value.ToString & "|"
                Else
                    OversigtSort = OversigtSort & DGV.Rows(Iv).Cells("Navn").Value.ToString & Chr(255) &
                        ColorTranslator.ToHtml(DGV.Rows(Iv).DefaultCellStyle.BackColor) & "|"
                End If
            Else
                If ForPlanSort = False Then
                    OversigtSort = OversigtSort & DGV.Rows(Iv).Cells("Id1").Value.ToString & "¤" & DGV.Rows(Iv).Cells("Nr").Value.ToString & "|"
                Else
                    OversigtSort = OversigtSort & DGV.Rows(Iv).Cells("Id1").Value.ToString & "|"
                End If
            End If
        Next
        Return OversigtSort
    End Function

    ''' <summary>
    ''' With the grid enabled this creates a heading; with the grid disabled by the double-click
    ''' editor it saves the heading at row TextBox1.Tag.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' "|" is stripped because it separates entries in the saved text; quotes are stripped as
        ' well.
        TextBox1.Text = TextBox1.Text.Replace("'", "").Replace("""", "").Replace("|", "")
        ' A heading may not be empty or consist only of digits and spaces.
        If TextBox1.Text.Trim = "" OrElse IsNumeric(TextBox1.Text.Replace(" ", "")) = True Then
            Call MsgBox("Du kan ikke indsætte et tomt felt eller kun tal!!!")
        Else
            If ClassFastDataGridView1.Enabled = True Then
                Fylder = True
                ' A new heading goes to the top with empty Id1 and Nr -1; Fylder keeps the insert
                ' from triggering a reorder.
                ClassFastDataGridView1.Rows.Insert(0, TextBox1.Text, "", "", "-1")
                Fylder = False
                ClassFastDataGridView1.Rows(0).DefaultCellStyle.BackColor = MF.BackColor
            Else
                ClassFastDataGridView1.Rows(CInt(TextBox1.Tag)).Cells("Navn").Value = TextBox1.Text
                ClassFastDataGridView1.Rows(CInt(TextBox1.Tag)).DefaultCellStyle.BackColor = MF.BackColor
                ClassFastDataGridView1.Enabled = True
            End If
            ' Returns the editor to create mode; Button4 and Button5 perform the same reset.
            TextBox1.Text = ""
            TextBox1.Tag = ""
            Button5.Visible = False
            Button3.Text = "Opret"
        End If
    End Sub

    ''' <summary>
    ''' Only heading rows open in the editor. The row index is kept in TextBox1.Tag, and disabling
    ''' the grid both signals edit mode to Button3 and stops dragging until the edit ends.
    ''' </summary>
    Private Sub ClassFastDataGridView1_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles ClassFastDataGridView1.CellMouseDoubleClick
        If e.RowIndex = -1 Then Exit Sub
        If ClassFastDataGridView1.Rows(e.RowIndex).Cells("Id1").Value Is Nothing OrElse
            ClassFastDataGridView1.Rows(e.RowIndex).Cells("Id1").Value.ToString = "" OrElse
            ClassFastDataGridView1.Rows(e.RowIndex).Cells("Id1").Value.ToString = "-1" Then
            TextBox1.Text = ClassFastDataGridView1.Rows(e.RowIndex).Cells("Navn").Value.ToString
            MF.BackColor = ClassFastDataGridView1.Rows(e.RowIndex).DefaultCellStyle.BackColor
            TextBox1.Tag = e.RowIndex
            ClassFastDataGridView1.Enabled = False
            Button5.Visible = True
            Button3.Text = "Gem"
        End If
    End Sub

    ''' <summary>
    ''' Deletes the heading being edited after a Yes; the editor is reset whatever the answer.
    ''' Employee rows never reach this, since only headings open in the editor.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim spmTxt As String = "Vil du slette '" & ClassFastDataGridView1.Rows(CInt(TextBox1.Tag)).Cells("Navn").Value.ToString & "'?"
        Dim spm As String = "Slette?"
        If (MessageBox.Show(Me, spmTxt, spm, System.Windows.Forms.MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes) Then
            ClassFastDataGridView1.Rows.Remove(ClassFastDataGridView1.Rows(CInt(TextBox1.Tag)))
        End If

        TextBox1.Text = ""
        TextBox1.Tag = ""
        ClassFastDataGridView1.Enabled = True
        Button5.Visible = False
        Button3.Text = "Opret"
    End Sub

    ''' <summary>
    ''' Cancels the edit, leaving the row as it was.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        TextBox1.Text = ""
        TextBox1.Tag = ""
        ClassFastDataGridView1.Enabled = True
        Button5.Visible = False
        Button3.Text = "Opret"

    End Sub

    ''' <summary>
    ''' Keeps the grid's bottom 50 pixels above the form's bottom edge.
    ''' </summary>
    Private Sub Plan_new_Oversigt_sort_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ClassFastDataGridView1.Height = Me.Height - ClassFastDataGridView1.Top - 50
    End Sub

    ''' <summary>
    ''' MF's BackColor is the colour Button3 gives a created or edited heading.
    ''' </summary>
    Private Sub MF_Click(sender As Object, e As EventArgs) Handles MF.Click
        ColorDialog1.Color = MF.BackColor
        If ColorDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            MF.BackColor = ColorDialog1.Color
        End If
    End Sub

    ''' <summary>
    ''' Builds an order text from the Grupper table. For the groups whose Id1 is 12, 10 and 11, in
    ''' that order, it writes a heading with a fixed colour followed by the ids of employees whose
    ''' "[id]" appears in Medlemmer. It then adds a "Timelønnede" heading in Lime and every employee
    ''' not yet listed. The text has no "¤", so UdfyldDGV numbers it by position; an employee in
    ''' several of these groups is listed under each.
    ''' </summary>
    Public Function Get_Group_Sort_List()
        Dim dsn As New DataSet
        dsn = connect_db.SQL_con("SELECT * FROM Grupper where Lnogle = '" & Lokalnogle & "' order by Gruppenavn",
                                  "Gruppe",
                                  "Kompetence_Loa special kompetence",
                                  Nothing,
                                  False, True, "", "")

        Dim Gruppe() As String = "12-10-11".Split("-")
        Dim StrIn As String = ""
        For Ii = 0 To Gruppe.Length - 1
            For i = 0 To dsn.Tables("Gruppe").Rows.Count - 1
                If dsn.Tables("Gruppe").Rows(i).Item("Id1").ToString = Gruppe(Ii) Then
                    Dim color As String = ""
                    If Ii = 0 Then color = "#80FFFF"
                    If Ii = 1 Then color = "Lightgreen"
                    If Ii = 2 Then color = "Yellow"
                    If Ii = 3 Then color = "Lightblue"

                    Dim Stremp As String = ""
                    For ij = 0 To ParameterGrouddata.maxnavne
                        ' The brackets keep id 1 from matching inside "[12]".
                        If InStr(dsn.Tables("Gruppe").Rows(i).Item("Medlemmer").ToString, "[" & ParameterGrouddata.navne(ij, 0) & "]") > 0 Then
                            Stremp = Stremp & ParameterGrouddata.navne(ij, 0) & "|"
                        End If
                    Next
                    StrIn = StrIn & dsn.Tables("Gruppe").Rows(i).Item("Gruppenavn").ToString & Chr(255) & color & "|" & Stremp.Trim("|") & "|"

                    Exit For
                End If
            Next
        Next

        StrIn = StrIn & "Timelønnede" & Chr(255) & "Lime|"
        For ij = 0 To ParameterGrouddata.maxnavne
            ' The "|" on both sides matches whole ids only; e.g. id 5 is not found in "...|15|".
            If InStr("|" & StrIn, "|" & ParameterGrouddata.navne(ij, 0) & "|") = 0 Then
                StrIn = StrIn & ParameterGrouddata.navne(ij, 0) & "|"
            End If
        Next

        Get_Group_Sort_List = StrIn.Trim("|")
    End Function

    Public Function NewSortFunction(ByVal arr() As String)
        If NewSort = False Then
            Return arr
        End If
    End Function

    ''' <summary>
    ''' Copies each row's name, initials, id, Nr and colour into a DataTable, sorts it by Nr then
    ''' initials, and re-adds the rows with their colours. An empty Nr counts as 0. Headings have
    ''' empty initials, so a heading sorts ahead of employees that share its Nr; rows with Nr 30 and
    ''' initials "KL" and "AB" come out AB, KL.
    ''' </summary>
    Private Sub ClassFastDataGridView1_CellValueChanged() Handles ClassFastDataGridView1.CellValueChanged
        If Fylder Then Exit Sub
        Dim t1 As New DataTable("table")
        t1.Columns.Add("Navn")
        t1.Columns.Add("Ini")
        t1.Columns.Add("Id1")
        t1.Columns.Add("Nr")
        t1.Columns.Add("Color")
        t1.Columns("Nr").DataType = GetType(Integer)

        For i As Integer = 0 To ClassFastDataGridView1.RowCount - 1
            Dim Nr As Integer = 0
            If ClassFastDataGridView1.Rows(i).Cells("Nr").Value.ToString <> "" Then
                Nr = CInt(ClassFastDataGridView1.Rows(i).Cells("Nr").Value)
            End If
            t1.Rows.Add(ClassFastDataGridView1.Rows(i).Cells("Navn").Value.ToString,
                            ClassFastDataGridView1.Rows(i).Cells("Initial").Value.ToString,
                            ClassFastDataGridView1.Rows(i).Cells("Id1").Value.ToString, Nr,
                            ColorTranslator.ToHtml(ClassFastDataGridView1.Rows(i).DefaultCellStyle.BackColor))
        Next

        ' Both keys are ascending; Ini is compared as text.
        t1.DefaultView.Sort = "Nr, Ini"
        t1 = t1.DefaultView.ToTable()

        ' Fylder stays set while rows are cleared and re-added so the rebuild does not re-enter
        ' this handler; an exception leaves the grid partly rebuilt and is ignored.
        Fylder = True
        Try
            ClassFastDataGridView1.Rows.Clear()


            For Iv As Integer = 0 To t1.Rows.Count - 1
                ClassFastDataGridView1.Rows.Add(t1.Rows(Iv).Item("Navn"), t1.Rows(Iv).Item("Ini"), t1.Rows(Iv).Item("Id1"), t1.Rows(Iv).Item("Nr"))
                ClassFastDataGridView1.Rows(ClassFastDataGridView1.Rows.Count - 1).DefaultCellStyle.BackColor = ColorTranslator.FromHtml(t1.Rows(Iv).Item("Color"))
                ClassFastDataGridView1.AutoResizeRow(ClassFastDataGridView1.Rows.Count - 1)
            Next
        Catch ex As Exception

        End Try
        Fylder = False

    End Sub

    ''' <summary>
    ''' Converts a saved order into the form without numbers. Text without "¤" is returned
    ''' unchanged. Otherwise it is parsed into an off-screen grid and rewritten with ForPlanSort,
    ''' keeping the stored order with no reorder; absent employees come first, and employees for
    ''' whom Ansat_I_Fremtid does not return "Ja" are dropped.
    ''' </summary>
    Public Function SortString(ByVal OversigtSort As String, ByVal Plannr As String)
        If InStr(OversigtSort, "¤") = 0 Then
            Return OversigtSort
        Else
            Dim dgv As New DataGridView
            ' Without this, the grid's blank new-row would be read by GetOversigtSort as one more
            ' row.
            dgv.AllowUserToAddRows = False
            UdfyldDGV(dgv, OversigtSort, Plannr)
            Return CStr(GetOversigtSort(dgv, True))
        End If
    End Function

    ''' <summary>
    ''' Errors from cell values, such as a non-number in the Integer Nr column, are suppressed
    ''' instead of thrown.
    ''' </summary>
    Private Sub ClassFastDataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles ClassFastDataGridView1.DataError
        e.Cancel = False
        e.ThrowException = False
    End Sub
End Class
