' Paints each cell of the print grid: the background first, then an optional occupancy label for
' date columns, then the cell's normal content. The label has the form count[ (pauses)]/target.
' The target comes from the weekday settings for the row's "Aben" value plus extras found in the
' matching cell text. The count comes from the matching cell text, the weekday's staff and
' substitute lists, and the rows listed in the row's CountFromFunctions. Cell text is read from
' DataGridView1 one column to the right of the painted column.
Partial Public Class Planread1_new
    Inherits System.Windows.Forms.Form

    Private Sub PrintDGV_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles PrintDGV.CellPainting
        ' Marking the event handled turns off the grid's default painting, so this handler must
        ' paint both the background and the content itself.
        e.Handled = True
        e.PaintBackground(e.CellBounds, True)
        Dim DenneDagsIndex As Integer

        ' AndAlso binds tighter than OrElse. A date column in a data row qualifies either when
        ' counts are switched on for the user or when the row's CountFromFunctions holds more than
        ' dashes.
        If VisAntalICelleBruger = "True" AndAlso (e.RowIndex > -1 AndAlso e.ColumnIndex > 0 AndAlso sender.Columns(e.ColumnIndex).HeaderCell.Tag IsNot Nothing) OrElse
            ((e.ColumnIndex > 0 AndAlso e.RowIndex > -1) AndAlso (sender.Columns(e.ColumnIndex).HeaderCell.Tag IsNot Nothing)) AndAlso (DGV1ST(e.RowIndex).CountFromFunctions IsNot Nothing AndAlso DGV1ST(e.RowIndex).CountFromFunctions.ToString.Trim(CType("-", Char())) <> "") Then
            Dim kolonneDato As DateTime = datetodato(sender.Columns(e.ColumnIndex).headercell.tag, "")
            ' DayOfWeek runs from Sunday as 0, so subtracting one and mapping -1 to 6 gives Monday
            ' as 0 through Sunday as 6.
            DenneDagsIndex = kolonneDato.DayOfWeek - 1
            If DenneDagsIndex = -1 Then DenneDagsIndex = 6
            Dim TalAvtalt() As String = NumberInRoomSettings(DataGridView1.Rows(e.RowIndex).Cells("Aben").Value.ToString, sender.Columns(e.ColumnIndex).HeaderCell.Tag, Helligdage, TaelSomAndenDag)
            If (TalAvtalt.Length > DenneDagsIndex AndAlso IsNumeric(TalAvtalt(DenneDagsIndex)) AndAlso CInt(TalAvtalt(DenneDagsIndex)) > 0) OrElse ((e.ColumnIndex > 0 AndAlso e.RowIndex > -1) AndAlso (DGV1ST(e.RowIndex).CountFromFunctions IsNot Nothing AndAlso DGV1ST(e.RowIndex).CountFromFunctions.ToString.Trim(CType("-", Char())) <> "")) Then
                ' The target is the weekday's numeric setting, or 0 if it is missing or not
                ' numeric, plus the extras in the cell. For example, a setting of 4 with 1 extra
                ' gives 5.
                Dim NumberInRoom As Integer = If(TalAvtalt.Length > DenneDagsIndex AndAlso IsNumeric(TalAvtalt(DenneDagsIndex)), CDbl(TalAvtalt(DenneDagsIndex)), 0.0) + AntalEkstra_I_Funktion(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex + 1).Value.ToString)
                Dim AntalIRum As Integer = AntalIrumDenneDag(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex + 1).Value.ToString, Hvem_er_ansat_denne_dag(DenneDagsIndex) & Hvem_er_vikar_denne_dag(DenneDagsIndex), CInt(plannr), DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag)

                If DataGridView1.Rows(e.RowIndex).Cells("Hent").Value.ToString <> "" Then
                    ' When the row has a "Hent" value, the count is recomputed from it with no
                    ' staff list, replacing the plan-number result.
                    AntalIRum = AntalIrumDenneDag(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex + 1).Value.ToString, "", DataGridView1.Rows(e.RowIndex).Cells("Hent").Value.ToString, DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag)
                End If
                Dim AntalPauser As Integer = 0
                If (DGV1ST(e.RowIndex).CountFromFunctions IsNot Nothing AndAlso DGV1ST(e.RowIndex).CountFromFunctions.ToString.Trim(CType("-", Char())) <> "") Then
                    For i As Integer = 0 To DataGridView1.Rows.Count - 1
                        ' Wrapping both the list and the row number in dashes forces whole-token
                        ' matches. For example, "-3-12-" contains "-12-" but not "-1-".
                        If InStr("-" & DGV1ST(e.RowIndex).CountFromFunctions.ToString() & "-", "-" & DGV1ST(i).Nr & "-") > 0 Then
                            AntalIRum += AntalIrumDenneDag(DataGridView1.Rows(i).Cells(e.ColumnIndex + 1).Value.ToString, Hvem_er_ansat_denne_dag(DenneDagsIndex) & Hvem_er_vikar_denne_dag(DenneDagsIndex), CInt(plannr), CInt(DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag))
                            ' "# [" has three characters and its replacement has two, so each
                            ' occurrence shortens the text by exactly one.
                            AntalPauser += DataGridView1.Rows(i).Cells(e.ColumnIndex + 1).Value.ToString().Length - DataGridView1.Rows(i).Cells(e.ColumnIndex + 1).Value.ToString().Replace("# [", "  ").Length  '1). Find længden af c.varaiblen = CellText) 2). Udregn længden minus antal forekomster af "#" i cellen
                        End If
                    Next
                End If

                Dim StringPauser As String = ""
                If AntalPauser > 0 Then
                    ' For example, a count of 5 with 2 pauses shows "3 (2)/target".
                    AntalIRum = AntalIRum - AntalPauser
                    StringPauser = " (" & CStr(AntalPauser) & ")"
                End If

                Dim myString As String = CStr(AntalIRum) & StringPauser & "/" & CStr(NumberInRoom)

                Dim noroNewFont As New Font("Verdana", 8, FontStyle.Italic)
                ' The text is right-aligned by estimating 7 pixels per character plus a 7-pixel
                ' margin. "3/4" in a 100-pixel cell starts 72 pixels in.
                Dim myX As Single = e.CellBounds.X + e.CellBounds.Width - 7 - (myString.Length * 7)
                Dim MinVejledBrush As SolidBrush = DirectCast(Brushes.DarkGray, SolidBrush)
                ' A count that matches the target is greyed, and a mismatch is shown in black.
                If AntalIRum <> NumberInRoom Then
                    MinVejledBrush = DirectCast(Brushes.Black, SolidBrush)
                End If
                If DGV1ST(e.RowIndex).CountFromFunctions IsNot Nothing AndAlso DGV1ST(e.RowIndex).CountFromFunctions.ToString.Trim(CType("-", Char())) <> "" Then
                    ' Rows that aggregate other rows centre the label, always use black, and use a
                    ' bold font two points smaller than the row font.
                    myX = e.CellBounds.X + (e.CellBounds.Width / 2) - 7 - (myString.Length * 7)
                    MinVejledBrush = DirectCast(Brushes.Black, SolidBrush)
                    Dim fontContent As Font = PrintDGV.Rows(e.RowIndex).DefaultCellStyle.Font
                    ' decrease font size by 2
                    noroNewFont.Dispose()
                    noroNewFont = New Font("Verdana", fontContent.Size - 2, FontStyle.Bold)
                End If
                Dim myY As Single = e.CellBounds.Y + e.CellBounds.Height - 16
                Dim bounds As New RectangleF(myX, myY - 8, 100.0F, 50.0F)
                Dim sf As New StringFormat()
                sf.Alignment = StringAlignment.Near
                e.Graphics.DrawString(myString, noroNewFont, MinVejledBrush, bounds, sf)
                sf.Dispose()
                noroNewFont.Dispose()
            End If
        End If
        ' The content is painted last, so the cell's own text appears over the label.
        e.PaintContent(e.CellBounds)

    End Sub
End Class
