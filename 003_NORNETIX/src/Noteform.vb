' Lets the logged-on user keep personal notes in the Brugernote table through the NoteDGV grid.
' Loading rebuilds the grid with a checkbox column and hidden Id1 and Nr columns, and numbers the
' rows 1, 2, 3 in stored order. Adding a row, moving rows up or down and editing change only the
' grid. Saving reloads the user's rows, copies grid values onto them by Id1, inserts rows whose
' Id1 is 0 and writes the new identities back into the grid. Deleting saves first, removes checked
' rows by Nr and then reloads, and closing the form saves.
Imports System.Data.SqlClient
Public Class Noteform
    ''' <summary>
    ''' Runs the save handler before the form goes away, so edits made since the last save are
    ''' written.
    ''' </summary>
    Private Sub Noteform_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Gemknap.PerformClick()
        Nyheder.Timeroutbutton.PerformClick()
        Close()
    End Sub
    ''' <summary>
    ''' This also handles updateknap, so it may run on a filled grid; that is why it clears both
    ''' rows and columns before rebuilding them.
    ''' </summary>
    Private Sub Noteform_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load, updateknap.Click
        Nyheder.Timeroutbutton.PerformClick()
        Me.Text = "Egne notes for: " + Logon_user.Navn

        NoteDGV.Rows.Clear()
        NoteDGV.Columns.Clear()

        ' The unnamed checkbox column at index 0 marks the rows that Sletknap deletes.
        Dim Ok As New DataGridViewCheckBoxColumn
        NoteDGV.Columns.Add(Ok)
        NoteDGV.Columns.Add("Id1", "Id1")
        NoteDGV.Columns.Add("Overskrift", "Overskrift")
        NoteDGV.Columns.Add("Tekst", "Tekst")
        NoteDGV.Columns.Add("Nr", "Nr")


        NoteDGV.Columns("Id1").Visible = False
        NoteDGV.Columns("Nr").Visible = False

        NoteDGV.Columns("Overskrift").Width = "100"
        NoteDGV.Columns(0).Width = "40"


        NoteDGV.Columns("Overskrift").SortMode = DataGridViewColumnSortMode.NotSortable
        NoteDGV.Columns("Tekst").SortMode = DataGridViewColumnSortMode.NotSortable

        Dim Conn As New SqlConnection
        Conn.ConnectionString = DatoHelper.conn(0)
        Conn.Open()
        Dim Sqlstring As String
        Dim da As SqlDataAdapter
        Dim ds As New DataSet
        Dim Teller As Integer

        Sqlstring = "select * from Brugernote where Bruger = @Bruger order by Nr"

        da = New SqlDataAdapter(Sqlstring, Conn)
        da.SelectCommand.Parameters.AddWithValue("@Bruger", Logon_user.Id1)
        da.Fill(ds, "Note")

        While Teller < ds.Tables("Note").Rows.Count

            ' Nr is the row's position, not the stored Nr: notes stored as 2, 5 and 9 load as 1, 2
            ' and 3, and the next save writes those numbers back.
            NoteDGV.Rows.Add(False, ds.Tables("Note").Rows(Teller)("Id1"), Encoder.Encodetext(ds.Tables("Note").Rows(Teller)("Overskrift")), Encoder.Encodetext(ds.Tables("Note").Rows(Teller)("Tekst")), Teller + 1)
            NoteDGV.AutoResizeRow(Teller)
            Teller = Teller + 1
        End While
        Conn.Close()

    End Sub
    Private Sub Nyknap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Nyknap.Click
        Nyheder.Timeroutbutton.PerformClick()
        ' Id1 0 marks the row as unsaved for the save handler, and Nr continues the sequence, so
        ' with three rows the new one gets 4.
        NoteDGV.Rows.Add(False, 0, "", "", NoteDGV.Rows.Count + 1)
    End Sub
    Private Sub dataGridView1_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles NoteDGV.CellBeginEdit
        ' When the current row's checkbox cell is not selected and the cell already has text, a
        ' Right key is queued to the editing control about to open, which moves the caret instead
        ' of leaving the text selected.
        If (Not NoteDGV.Rows(NoteDGV.CurrentCellAddress.Y).Cells(0).Selected) Then
            If (Not String.IsNullOrEmpty(NoteDGV.Item(e.ColumnIndex, e.RowIndex).FormattedValue)) Then
                SendKeys.Send("{Right}")
            End If
        End If
    End Sub
    Private Sub DataGridView1_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles NoteDGV.EditingControlShowing
        ' Editing controls can be reused between cells, so the handler is removed before it is
        ' added to keep a single subscription; any error from removing it is ignored.
        Try : RemoveHandler e.Control.KeyPress, AddressOf NoteEditor_KeyPress
        Catch ex As Exception
        End Try
        AddHandler e.Control.KeyPress, AddressOf NoteEditor_KeyPress
    End Sub
    Private Sub NoteEditor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Enter (character 13) makes the row 13 pixels taller than the current cell, so a 22-pixel
        ' cell gives a 35-pixel row.
        If Asc(e.KeyChar) = 13 Then
            'Enter
            NoteDGV.Rows(NoteDGV.CurrentCellAddress.Y).Height = NoteDGV.Rows(NoteDGV.CurrentCellAddress.Y).Cells(NoteDGV.CurrentCellAddress.X).Size.Height + 13


        End If

    End Sub

    Private Sub BrugerNote_gem(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Gemknap.Click
        Dim Conn As New SqlConnection
        Dim Teller, Teller2 As Integer
        Dim da As SqlDataAdapter
        Dim Sqlstring As String
        Dim ds As New DataSet
        Dim nyrække As DataRow
        Teller = 0
        Teller2 = 0

        Nyheder.Timeroutbutton.PerformClick()

        ' Selects the first row's checkbox cell, which is the cell CellBeginEdit tests before it
        ' queues its Right key.
        If NoteDGV.Rows.Count > 0 Then NoteDGV.Rows(0).Cells(0).Selected = True

        Conn.ConnectionString = DatoHelper.conn(0)
        Conn.Open()

        Sqlstring = "select * from Brugernote where Bruger = @Bruger"

        da = New SqlDataAdapter(Sqlstring, Conn)
        da.SelectCommand.Parameters.AddWithValue("@Bruger", Logon_user.Id1)

        da.Fill(ds, "Note")
        ' The builder derives the insert and update commands from the select. The insert is
        ' extended to return the new row's Id1, and FirstReturnedRecord copies that value into the
        ' DataRow during Update.
        Dim cmdBuilder As New SqlCommandBuilder(da)
        da.InsertCommand = cmdBuilder.GetInsertCommand()
        da.InsertCommand.CommandText &= "; SELECT Id1 FROM Brugernote WHERE Id1 = SCOPE_IDENTITY()"
        da.InsertCommand.UpdatedRowSource = UpdateRowSource.FirstReturnedRecord

        nyrække = ds.Tables("Note").NewRow


        ' For every stored note, this finds the grid row with the same Id1 and copies its heading,
        ' text and Nr; stored notes with no matching grid row are left as they are.
        While Teller2 < ds.Tables("Note").Rows.Count
            Teller = 0
            While Teller < NoteDGV.Rows.Count
                If ds.Tables("Note").Rows(Teller2)("Id1").ToString = NoteDGV.Rows(Teller).Cells("Id1").Value Then
                    ds.Tables("Note").Rows(Teller2)("Overskrift") = Encoder.Encodetext(NoteDGV.Rows(Teller).Cells("Overskrift").Value)
                    ds.Tables("Note").Rows(Teller2)("Tekst") = Encoder.Encodetext(NoteDGV.Rows(Teller).Cells("Tekst").Value)
                    ds.Tables("Note").Rows(Teller2)("Nr") = NoteDGV.Rows(Teller).Cells("Nr").Value

                    ' Ends the inner scan after the first match.
                    Teller = 50000

                End If
                Teller = Teller + 1
            End While

            Teller2 = Teller2 + 1

        End While

        Teller = 0
        While Teller < NoteDGV.Rows.Count
            ' Grid rows with Id1 0 are new, and the DataRow is kept in the grid row's Tag so its
            ' generated Id1 can be read after Update.
            If NoteDGV.Rows(Teller).Cells("Id1").Value = 0 Then
                nyrække("Bruger") = Logon_user.Id1
                nyrække("Overskrift") = Encoder.Encodetext(NoteDGV.Rows(Teller).Cells("Overskrift").Value)
                nyrække("Tekst") = Encoder.Encodetext(NoteDGV.Rows(Teller).Cells("Tekst").Value)
                nyrække("Nr") = NoteDGV.Rows(Teller).Cells("Nr").Value

                ds.Tables("Note").Rows.Add(nyrække)
                NoteDGV.Rows(Teller).Tag = nyrække

            End If

            ' A DataRow can belong to a table only once, so a fresh one is made for the next grid
            ' row.
            nyrække = ds.Tables("Note").NewRow
            Teller = Teller + 1
        End While

        da.Update(ds, "Note")
        ' Copies each generated Id1 into its grid row and clears the Tag, so saving again updates
        ' these notes instead of inserting them a second time.
        For Each r As DataGridViewRow In NoteDGV.Rows
            If r.Tag IsNot Nothing Then
                r.Cells("Id1").Value = CType(r.Tag, DataRow)("Id1")
                r.Tag = Nothing
            End If
        Next
        Conn.Close()

    End Sub
    Private Sub Sletknap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sletknap.Click
        Nyheder.Timeroutbutton.PerformClick()
        ' Saving first makes the stored Nr values equal the grid's 1-based numbers, and the Nr
        ' matching below relies on that.
        Gemknap.PerformClick()
        If NoteDGV.Rows.Count > 0 Then NoteDGV.Rows(0).Cells(0).Selected = True
        Dim Conn As New SqlConnection
        Conn.ConnectionString = DatoHelper.conn(0)
        Conn.Open()
        Dim Teller, Teller2 As Integer
        Dim da As SqlDataAdapter
        Dim Sqlstring As String
        Dim ds As New DataSet
        Teller = 0
        Teller2 = 0

        Sqlstring = "select * from Brugernote where Bruger = @Bruger"

        da = New SqlDataAdapter(Sqlstring, Conn)
        da.SelectCommand.Parameters.AddWithValue("@Bruger", Logon_user.Id1)

        da.Fill(ds, "Note")
        Dim cmdBuilder As New SqlCommandBuilder(da)

        While Teller < NoteDGV.Rows.Count

            ' Checked rows are matched to stored rows by Nr text, so grid Nr 2 deletes the stored
            ' row whose Nr reads "2".
            If NoteDGV.Rows(Teller).Cells(0).Value = True Then
                While Teller2 < ds.Tables("Note").Rows.Count
                    ' Reading the fields of a row already marked deleted throws, so those rows are
                    ' skipped.
                    If ds.Tables("Note").Rows(Teller2).RowState <> DataRowState.Deleted Then
                        If ds.Tables("Note").Rows(Teller2)("Nr").ToString = NoteDGV.Rows(Teller).Cells("Nr").Value Then
                            ds.Tables("Note").Rows(Teller2).Delete()
                        End If
                    End If

                    Teller2 = Teller2 + 1
                End While
            End If
            Teller2 = 0
            Teller = Teller + 1

        End While

        da.Update(ds, "Note")

        Conn.Close()
        ' Reloads the grid, which also renumbers the remaining notes from 1.
        updateknap.PerformClick()

    End Sub

    Private Sub up_Click(ByVal sender As Object, ByVal e As EventArgs) Handles up.Click
        Nyheder.Timeroutbutton.PerformClick()

        Dim rowHandle As Integer = NoteDGV.CurrentCellAddress.Y
        Dim nummer As Integer

        If rowHandle < 0 Then Exit Sub
        ' Swaps Nr with the row above and sorts by Nr. With Nr equal to position plus one, the row
        ' at index 2 (Nr 3) becomes 2 and its neighbour becomes 3, so the two change places.
        nummer = NoteDGV.Rows(NoteDGV.CurrentCellAddress.Y).Cells("Nr").Value

        If rowHandle > 0 Then
            NoteDGV.Rows(NoteDGV.CurrentCellAddress.Y).Cells("Nr").Value = nummer - 1
            NoteDGV.Rows(NoteDGV.CurrentCellAddress.Y - 1).Cells("Nr").Value = nummer

            NoteDGV.Sort(NoteDGV.Columns("Nr"), System.ComponentModel.ListSortDirection.Ascending)
        End If
    End Sub

    Private Sub down_Click(ByVal sender As Object, ByVal e As EventArgs) Handles down.Click
        Nyheder.Timeroutbutton.PerformClick()

        Dim rowHandle As Integer = NoteDGV.CurrentCellAddress.Y
        Dim nummer As Integer

        If rowHandle < 0 Then Exit Sub
        nummer = NoteDGV.Rows(NoteDGV.CurrentCellAddress.Y).Cells("Nr").Value

        ' Works like up but toward the end; the last row has no row below and is left alone.
        If rowHandle < NoteDGV.Rows.Count - 1 Then
            NoteDGV.Rows(NoteDGV.CurrentCellAddress.Y).Cells("Nr").Value = nummer + 1
            NoteDGV.Rows(NoteDGV.CurrentCellAddress.Y + 1).Cells("Nr").Value = nummer

            NoteDGV.Sort(NoteDGV.Columns("Nr"), System.ComponentModel.ListSortDirection.Ascending)
        End If
    End Sub
    Private Sub NoteDGV_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles NoteDGV.CellClick
        ' Only clicks Nyheder.Timeroutbutton, as most other handlers here also do.
        Nyheder.Timeroutbutton.PerformClick()
    End Sub
End Class
