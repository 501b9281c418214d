' Paints each PrintDGV cell itself: background first, then, for dated columns, a "count/norm"
' figure near the bottom of the cell, then the normal content. The norm is the weekday's room
' setting plus AntalEkstra_I_Funktion for the cell; the count comes from AntalIrumDenneDag for
' this row and for any rows listed in CountFromFunctions. DataGridView1 and DGV1ST are read with
' PrintDGV's row index, and the data cell is taken at column index + 1, so those grids must stay
' aligned with PrintDGV.
Partial Public Class Planread2_new
    Inherits System.Windows.Forms.Form

    Private Sub PrintDGV_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles PrintDGV.CellPainting
        ' Setting Handled to True stops the default painting, so the background and the content
        ' are painted explicitly here and at the end.
        e.Handled = True
        e.PaintBackground(e.CellBounds, True)
        ' AndAlso binds tighter than OrElse, so a figure is drawn when the display setting is
        ' "True" or the row has a non-empty CountFromFunctions once dashes are trimmed; either way
        ' the column needs a tag and column 0 and the header row are excluded.
        If VisAntalICelleBruger = "True" AndAlso e.RowIndex > -1 AndAlso e.ColumnIndex > 0 AndAlso sender.Columns(e.ColumnIndex).HeaderCell.Tag IsNot Nothing OrElse e.ColumnIndex > 0 AndAlso e.RowIndex > -1 AndAlso sender.Columns(e.ColumnIndex).HeaderCell.Tag IsNot Nothing AndAlso DGV1ST(e.RowIndex).CountFromFunctions IsNot Nothing AndAlso DGV1ST(e.RowIndex).CountFromFunctions.ToString().Trim("-"c) <> "" Then
            Dim kolonneDato As DateTime = DatoHelper.datetodato(CStr(sender.Columns(e.ColumnIndex).HeaderCell.Tag), "")
            ' DayOfWeek gives Sunday 0, so subtracting 1 makes Monday 0, and Sunday's -1 becomes
            ' 6.
            Dim ugedag As Integer = kolonneDato.DayOfWeek - 1
            If ugedag = -1 Then
                ugedag = 6
            End If
            Dim antalIRum() As String = CType(Plan_new_Oversigt_Funk.NumberInRoomSettings(DataGridView1.Rows(e.RowIndex).Cells("Aben").Value.ToString(), CInt(sender.Columns(e.ColumnIndex).HeaderCell.Tag), Helligdage, TaelSomAndenDag), String())
            If antalIRum.Length > ugedag AndAlso IsNumeric(antalIRum(ugedag)) AndAlso CInt(antalIRum(ugedag)) > 0 OrElse e.ColumnIndex > 0 AndAlso e.RowIndex > -1 AndAlso DGV1ST(e.RowIndex).CountFromFunctions IsNot Nothing AndAlso DGV1ST(e.RowIndex).CountFromFunctions.ToString().Trim("-"c) <> "" Then
                ' The weekday setting counts as 0 when it is missing or not numeric; for example,
                ' a setting of "3" and 1 extra gives a norm of 4.
                Dim normAntal As Integer = CInt(If(antalIRum.Length > ugedag AndAlso IsNumeric(antalIRum(ugedag)), CDbl(antalIRum(ugedag)), 0.0) + Plan_Funk_Funk.AntalEkstra_I_Funktion(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex + 1).Value.ToString()))
                ' The persons passed are that weekday's employees and substitutes joined into one
                ' string.
                Dim antal As Integer = CInt(Planfordel_new_sub.AntalIrumDenneDag(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex + 1).Value.ToString(), Hvem_er_ansat_denne_dag(ugedag) & Hvem_er_vikar_denne_dag(ugedag), CInt(plannr), CInt(DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag)))
                If DataGridView1.Rows(e.RowIndex).Cells("Hent").Value.ToString() <> "" Then
                    ' A value in "Hent" replaces the count with one taken from that plan number,
                    ' with no person list.
                    antal = CInt(Planfordel_new_sub.AntalIrumDenneDag(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex + 1).Value.ToString(), "", CInt(DataGridView1.Rows(e.RowIndex).Cells("Hent").Value.ToString()), CInt(DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag)))
                End If
                Dim ekstra As Integer = 0
                Dim ekstraTekst As String
                Dim tekst As String
                Dim skrift As Font
                Dim xPos As Single
                Dim pensel As SolidBrush
                Dim yPos As Single
                Dim bredde As Single
                Dim hoejde As Single
                Dim rect As RectangleF
                Dim format As StringFormat
                If DGV1ST(e.RowIndex).CountFromFunctions IsNot Nothing AndAlso DGV1ST(e.RowIndex).CountFromFunctions.ToString().Trim("-"c) <> "" Then
                    For v As Integer = 0 To DataGridView1.Rows.Count - 1
                        ' Wrapping both sides in dashes makes the numbers match exactly: "-12-" is
                        ' found in "-3-12-", but "-1-" is not.
                        If InStr("-" & DGV1ST(e.RowIndex).CountFromFunctions.ToString() & "-", "-" & DGV1ST(v).Nr & "-") > 0 Then
                            antal = CInt(antal + Planfordel_new_sub.AntalIrumDenneDag(DataGridView1.Rows(v).Cells(e.ColumnIndex + 1).Value.ToString(), Hvem_er_ansat_denne_dag(ugedag) & Hvem_er_vikar_denne_dag(ugedag), CInt(plannr), CInt(DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag)))
                            ' Replacing each "# [" with two spaces shortens the text by one
                            ' character, so the length difference counts its occurrences.
                            ekstra = ekstra + (DataGridView1.Rows(v).Cells(e.ColumnIndex + 1).Value.ToString().Length - DataGridView1.Rows(v).Cells(e.ColumnIndex + 1).Value.ToString().Replace("# [", "  ").Length)
                        End If
                    Next
                End If
                ekstraTekst = ""
                If ekstra > 0 Then
                    ' For example, a count of 5 with 2 extras shows "3 (2)/norm".
                    antal = antal - ekstra
                    ekstraTekst = " (" & CStr(ekstra) & ")"
                End If
                tekst = CStr(antal) & ekstraTekst & "/" & CStr(normAntal)
                skrift = New Font("Verdana", 8.0F, FontStyle.Italic)
                ' Right-aligns the text by estimating 7 pixels per character, leaving a 7-pixel
                ' margin.
                xPos = e.CellBounds.X + e.CellBounds.Width - 7 - tekst.Length * 7
                pensel = DirectCast(Brushes.DarkGray, SolidBrush)
                ' Dark gray means the count meets the norm; black marks a difference.
                If antal <> normAntal Then
                    pensel = DirectCast(Brushes.Black, SolidBrush)
                End If
                If DGV1ST(e.RowIndex).CountFromFunctions IsNot Nothing AndAlso DGV1ST(e.RowIndex).CountFromFunctions.ToString().Trim("-"c) <> "" Then
                    xPos = CSng(e.CellBounds.X + e.CellBounds.Width / 2 - 7 - tekst.Length * 7)
                    pensel = DirectCast(Brushes.Black, SolidBrush)
                    Dim rowFont As Font = PrintDGV.Rows(e.RowIndex).DefaultCellStyle.Font
                    ' The italic font is disposed before it is replaced, so only the bold one is
                    ' left for the disposal after drawing.
                    skrift.Dispose()
                    skrift = New Font("Verdana", rowFont.Size - 2.0F, FontStyle.Bold)
                End If
                yPos = e.CellBounds.Y + e.CellBounds.Height - 16
                bredde = 100.0F
                hoejde = 50.0F
                rect = New RectangleF(xPos, yPos - 8.0F, bredde, hoejde)
                format = New StringFormat()
                format.Alignment = StringAlignment.Near
                e.Graphics.DrawString(tekst, skrift, pensel, rect, format)
                skrift.Dispose()
                format.Dispose()
            End If
        End If
        ' Content is painted after the figure, so the cell's text lies on top of it.
        e.PaintContent(e.CellBounds)
    End Sub
End Class
