' Custom-paints the planning grid DataGridView1 and its print copy PrintDGV from one CellPainting
' handler. For each cell it draws the background first, then layers highlights, norm summaries,
' shift-time bars and markers, and finally the cell content. Most of the drawing is driven by
' form-level state that is read here but filled elsewhere: per-cell parameter arrays, the
' Norm.ReturnStruct stored in each row's DefaultCellStyle.Tag, date values in column Tags, and
' check boxes such as VisArbejdstider and VisFarverForArbejdstid. Row header values Chr(253),
' Chr(254) and Chr(255) decide which sections apply to a row. The sender's Name chooses between
' screen layout and print layout, which moves coordinates and leaves some sections out.
Imports System.Data.SqlClient
Imports Renci.SshNet
Imports System.Drawing.Printing

Partial Public Class Plan_new_OversigtLon
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Shared by every instance of the form. When Chr(254) rows are painted it is read as
    ''' "rowIndex|key": with exactly two parts, the strip in that row whose key field equals the
    ''' second part is filled OrangeRed. An empty value, or one with any other number of parts,
    ''' highlights nothing.
    ''' </summary>
    Public Shared HighligtForesporgsel As String = ""

    ''' <summary>
    ''' Handles CellPainting for both grids. After the early exits, e.Handled is set to True, so the
    ''' grid does none of its own painting for the cell. What appears comes from PaintBackground,
    ''' then the overlays below in order, then PaintContent at the end; later overlays cover earlier
    ''' ones where they overlap. Many sections index DataGridView1 directly rather than the sender,
    ''' so row and cell data always come from the main grid, even while PrintDGV is being painted.
    ''' </summary>
    Private Sub DataGridView1_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting, PrintDGV.CellPainting
        ' While the left button is held and more than one cell is selected, a cell on a row under
        ' the pointer is left alone. The handler exits before e.Handled is set, so the grid paints
        ' that cell itself with no overlays. The hit test always runs against DataGridView1,
        ' whichever grid raised the event.
        If Windows.Forms.Control.MouseButtons = MouseButtons.Left Then 'venstre museknap er Nede via. property MouseButton
            Dim gridLocation As Point = DataGridView1.PointToClient(Cursor.Position)
            Dim hti As DataGridView.HitTestInfo = DataGridView1.HitTest(gridLocation.X, gridLocation.Y)
            If DataGridView1.SelectedCells.Count > 1 Then
                If hti.RowIndex <> -1 Then
                    Exit Sub
                End If
            End If
        End If

        ' The print grid gets custom painting only while AllowPaintPrint is True; otherwise it
        ' exits early and the grid's default painting applies.
        If sender.name = "PrintDGV" Then
            If AllowPaintPrint = False Then
                Exit Sub
            End If
        End If

        ' While Pasting is True, custom painting is suppressed for both grids.
        If Pasting = True Then
            Exit Sub
        End If

        ' Handled must be set before drawing, or the grid would paint its own cell over the
        ' overlays. The background is drawn by hand with the selection colour allowed (second
        ' argument True), so every overlay lands on top of it.
        e.Handled = True
        e.PaintBackground(e.CellBounds, True)

        ' Data cells of Chr(254) rows get stacked query strips and comment strips. The main grid
        ' always shows them; the print grid shows them only when ShowNormPrint is True.
        If (e.ColumnIndex >= 0 AndAlso e.RowIndex > -1 AndAlso DataGridView1.Rows(e.RowIndex).HeaderCell.Value = Chr(254) AndAlso sender.name <> "PrintDGV") OrElse (e.ColumnIndex >= 0 AndAlso e.RowIndex > -1 AndAlso DataGridView1.Rows(e.RowIndex).HeaderCell.Value = Chr(254) AndAlso ShowNormPrint = True AndAlso sender.name = "PrintDGV") Then
            ' Counts the query strips actually drawn, so the comment strips further down begin
            ' below them instead of overlapping.
            Dim ekstraRows As Integer = 0
            If Not DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag Is Nothing Then
                ' Strips are drawn only when the cell Tag holds a DataTable. The table itself is
                ' not read: strip data comes from ForesporgselParameter, indexed by row, column,
                ' slot and field (0 key, 1 text, 2 flags).
                If DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag.GetType Is GetType(DataTable) Then
                    Dim ForesporgselInfo() As String = HighligtForesporgsel.ToString.Split("|")
                    Dim i As Integer = 0
                    ' Slots 0 to 20 are scanned, 21 in all, and empty slots are skipped. Because
                    ' position uses the slot number, an empty slot between two filled ones leaves
                    ' a blank 12-pixel band. Each filled slot needs 13 pixels of row height per
                    ' level: slot 2 forces the row to at least 39.
                    Do Until i > 20
                        If ForesporgselParameter(e.RowIndex, e.ColumnIndex, i, 0) IsNot Nothing Then
                            ' The row only grows here, never shrinks, and the new height stays
                            ' after the paint, so a later paint of the same row sees the taller
                            ' height.
                            If DataGridView1.Rows(e.RowIndex).Height < ((i + 1) * 13) Then
                                DataGridView1.Rows(e.RowIndex).Height = ((i + 1) * 13)
                            End If
                            Dim brush As New SolidBrush(Color.Khaki)
                            Dim brush2 As New SolidBrush(Color.Gainsboro)

                            ' Highlight test. If HighligtForesporgsel is "5|K", the strip in row 5
                            ' whose field 0 equals K is filled OrangeRed. Both brushes change, so
                            ' the U flag checked below no longer alters its colour.
                            If ForesporgselInfo.Length = 2 Then
                                If ForesporgselInfo(0) = e.RowIndex AndAlso ForesporgselInfo(1) = ForesporgselParameter(e.RowIndex, e.ColumnIndex, i, 0) Then
                                    brush = New SolidBrush(Color.OrangeRed)
                                    brush2 = New SolidBrush(Color.OrangeRed)
                                End If
                            End If

                            ' Each strip is 11 pixels high at a 12-pixel pitch, leaving a 1-pixel
                            ' gap between strips; slot 1 starts 12 pixels below the cell top.
                            Dim table_rect As New Rectangle(e.CellBounds.X, e.CellBounds.Y + (i * 12), e.CellBounds.Width, 11)
                            ' A letter U anywhere in field 2 selects the Gainsboro brush instead
                            ' of Khaki.
                            If InStr(ForesporgselParameter(e.RowIndex, e.ColumnIndex, i, 2), "U") = 0 Then
                                e.Graphics.FillRectangle(brush, table_rect)
                            Else
                                e.Graphics.FillRectangle(brush2, table_rect)
                            End If
                            Dim format As New System.Drawing.StringFormat()
                            format.Alignment = StringAlignment.Center
                            Dim fnt As Font = New Font("Verdana", 7)
                            Dim drawBrush = New SolidBrush(Color.Black)
                            ' Field 1 is the strip text. It is drawn at the cell's left edge, one
                            ' pixel above the strip top, in 7-point Verdana.
                            Dim countNumber As String = ForesporgselParameter(e.RowIndex, e.ColumnIndex, i, 1)
                            e.Graphics.DrawString(countNumber, fnt, drawBrush, e.CellBounds.X, e.CellBounds.Y + (i * 12) - 1)
                            ekstraRows += 1
                        End If
                        i += 1
                    Loop

                End If
            End If
            ' Comment strips follow the query strips in the same cell. The surrounding Try
            ' swallows any exception, such as an index outside CommentParameter's bounds or a
            ' colour string that cannot be parsed, so the rest of the cell still paints.
            Try  'Lave ekstra raekker for Flexgrid_01   28.08.2021
                Dim ganteltal As Integer = CommentParameter.Length
                ' If slot 0 is empty, the whole comment scan is skipped. Otherwise slots 0 to 20
                ' are checked as for query strips, but shifted down by ekstraRows. With two query
                ' strips, comment slot 0 is drawn 24 pixels down and needs a row height of
                ' (0+2+1)*13 = 39.
                If CommentParameter(e.RowIndex, e.ColumnIndex, 0, 0) IsNot Nothing Then
                    Dim i As Integer = 0

                    Do Until i > 20
                        If CommentParameter(e.RowIndex, e.ColumnIndex, i, 0) IsNot Nothing Then
                            If DataGridView1.Rows(e.RowIndex).Height < ((i + ekstraRows + 1) * 13) Then
                                DataGridView1.Rows(e.RowIndex).Height = ((i + ekstraRows + 1) * 13)
                            End If

                            Dim cl As Color = Color.Fuchsia

                            ' Field 5, when non-empty, is an HTML colour string passed to
                            ' ColorTranslator.FromHtml. Without it the strip falls back to
                            ' Fuchsia.
                            If Not CommentParameter(e.RowIndex, e.ColumnIndex, i, 5) Is Nothing AndAlso CommentParameter(e.RowIndex, e.ColumnIndex, i, 5).ToString <> "" Then
                                cl = ColorTranslator.FromHtml(CommentParameter(e.RowIndex, e.ColumnIndex, i, 5))
                            End If
                            Dim brush As New SolidBrush(cl)
                            Dim brush2 As New SolidBrush(Color.Gainsboro)

                            Dim table_rect As New Rectangle(e.CellBounds.X, e.CellBounds.Y + ((i + ekstraRows) * 12), e.CellBounds.Width, 11)
                            ' As with query strips, a U in field 2 swaps in Gainsboro. Field 3 is
                            ' the text drawn on the strip.
                            If InStr(CommentParameter(e.RowIndex, e.ColumnIndex, i, 2), "U") = 0 Then
                                e.Graphics.FillRectangle(brush, table_rect)
                            Else
                                e.Graphics.FillRectangle(brush2, table_rect)
                            End If
                            Dim format As New System.Drawing.StringFormat()
                            format.Alignment = StringAlignment.Center
                            Dim fnt As Font = New Font("Verdana", 7)
                            Dim drawBrush = New SolidBrush(Color.Black)
                            Dim countNumber As String = CommentParameter(e.RowIndex, e.ColumnIndex, i, 3)
                            e.Graphics.DrawString(countNumber, fnt, drawBrush, e.CellBounds.X, e.CellBounds.Y + ((i + ekstraRows) * 12) - 1)
                        End If
                        i += 1
                    Loop
                End If
            Catch ex As Exception

            End Try
        End If

        ' These flags tell later sections whether this data cell's column is the row's norm start
        ' column or norm end column. Both stay False for header cells and for rows without a
        ' stored struct.
        Dim GodkendtPaategning, GodkendtStart As Boolean

        GodkendtPaategning = False
        GodkendtStart = False
        If (e.ColumnIndex > -1 AndAlso e.RowIndex >= 0) Then
            ' The row's DefaultCellStyle.Tag carries the Norm.ReturnStruct for that row. When none
            ' is stored a fresh struct is used, and its NormSlut is tested against Nothing before
            ' any column comparison.
            Dim struk As New Norm.ReturnStruct
            If DataGridView1.Rows(e.RowIndex).DefaultCellStyle.Tag Is Nothing Then
                struk = New Norm.ReturnStruct
            Else
                struk = DataGridView1.Rows(e.RowIndex).DefaultCellStyle.Tag
            End If
            If struk.NormSlut IsNot Nothing Then
                ' Columns are matched through their Tag: the column whose Tag equals NormSlut is
                ' the end column, and the one equal to NormStart is the start column. NormStart is
                ' compared only when NormSlut is set.
                If DataGridView1.Columns(e.ColumnIndex).Tag = struk.NormSlut Then
                    GodkendtPaategning = True
                End If
                If DataGridView1.Columns(e.ColumnIndex).Tag = struk.NormStart Then
                    GodkendtStart = True
                End If
            End If
        End If

        ' The top-left corner cell of the main grid holds the captions for the norm summaries
        ' drawn in the row headers. Optal shows one caption line. Saldi shows a caption line plus
        ' a line of year labels 14 pixels above it. Text starts 170 pixels from the left and 14
        ' pixels above the bottom of the corner cell.
        If (e.ColumnIndex = -1 AndAlso e.RowIndex = -1) AndAlso sender.name <> "PrintDGV" Then

            Dim linspaceTrin As Single = 170
            Dim extraBreak As Single = e.CellBounds.Height - 14
            Dim xpos, ypos As Single
            Dim layoutRect As System.Drawing.RectangleF = New RectangleF(linspaceTrin, extraBreak, Me.Width, Me.Height)
            Dim layoutRect2 As System.Drawing.RectangleF = New RectangleF(linspaceTrin, extraBreak - 14, Me.Width, Me.Height)
            ypos = extraBreak
            xpos = linspaceTrin
            If sender.name = "PrintDGV" Then
                layoutRect = New RectangleF(xpos + 60, ypos + 4, Me.Width, Me.Height)
                layoutRect2 = New RectangleF(xpos + 60, ypos - 14 + 4, Me.Width, Me.Height)
            End If

            Dim format2 As New System.Drawing.StringFormat()
            format2.Alignment = StringAlignment.Near

            ' Only the values "Optal" and "Saldi" produce captions; any other ShowOptalSaldi value
            ' leaves the corner with just its background.
            If ShowOptalSaldi = "Optal" Then
                e.Graphics.DrawString("BF            FSH              Dag      Aften     Nat      Weekend",
                  New Font("Verdana", 8, FontStyle.Bold), Brushes.Black, layoutRect, format2)
            End If

            If ShowOptalSaldi = "Saldi" Then
                e.Graphics.DrawString("    Afsp       Omsorg     Senior              Ferie                          6.Ferie",
                    New Font("Verdana", 8, FontStyle.Bold), Brushes.Black, layoutRect, format2)
            End If

            If ShowOptalSaldi = "Saldi" Then

                ' DateForCountNorm is an integer in yyyymmdd form, and the labels are cut from its
                ' digits. Before 20200901, aar1 is the year, moved back one when the date falls
                ' before 1 May of that year; from 20200901 on, it becomes month/year. Examples:
                ' 20190315 gives 2018, and 20210815 gives 08/2021.
                Dim aar1 As String = DateForCountNorm.ToString.Substring(0, 4)
                If DateForCountNorm < 20200901 Then
                    If DateForCountNorm < CInt(DateForCountNorm.ToString.Substring(0, 4) & "0501") Then
                        aar1 = CInt(DateForCountNorm.ToString.Substring(0, 4)) - 1
                    End If
                Else
                    aar1 = DateForCountNorm.ToString.Substring(4, 2) & "/" & CInt(DateForCountNorm.ToString.Substring(0, 4))
                End If
                ' aar2 always follows the 1 May rule: 20190315 gives 2018 and 20210815 gives 2021.
                ' aar3 is the plain year and aar4 is month/year, for example 03/2019 for 20190315.
                Dim aar2 As String = DateForCountNorm.ToString.Substring(0, 4)
                If DateForCountNorm < CInt(DateForCountNorm.ToString.Substring(0, 4) & "0501") Then
                    aar2 = CInt(DateForCountNorm.ToString.Substring(0, 4)) - 1
                End If

                Dim aar3 As String = DateForCountNorm.ToString.Substring(0, 4)
                Dim aar4 As String = DateForCountNorm.ToString.Substring(4, 2) & "/" & CInt(DateForCountNorm.ToString.Substring(0, 4))

                ' The labels are spaced to sit in caption order: aar4, aar3 twice, aar1, then
                ' aar2, matching Afsp, Omsorg, Senior, Ferie and 6.Ferie. They are drawn in
                ' regular weight, while the captions are bold.
                e.Graphics.DrawString("  " & aar4 & "       " & aar3 & "         " & aar3 & "             " & aar1 & "                         " & aar2 & "",
                        New Font("Verdana", 8, FontStyle.Regular), Brushes.Black, layoutRect2, format2)

            End If
        End If

        ' With VisFunktioner unchecked, the row header of a Chr(255) or Chr(253) row shows the
        ' header value of the row above it. Such a row must therefore never be row 0, because
        ' RowIndex - 1 would then be -1.
        If VisFunktioner.Checked = False AndAlso e.ColumnIndex = -1 AndAlso ((e.RowIndex >= 0 AndAlso DataGridView1.Rows(e.RowIndex).HeaderCell.Value = Chr(255)) OrElse (e.RowIndex >= 0 AndAlso DataGridView1.Rows(e.RowIndex).HeaderCell.Value = Chr(253))) Then
            Dim fnt As New Font("Microsoft Sans Serif", DataGridView1.RowHeadersDefaultCellStyle.Font.Size, FontStyle.Regular)
            Dim xpos, ypos As Single
            xpos = e.CellBounds.X + 24
            ' The text sits 24 pixels in and 1.7 font sizes above the cell bottom. With an 8-point
            ' header font, ypos is the cell bottom minus 13.6.
            ypos = e.CellBounds.Y + e.CellBounds.Height - DataGridView1.RowHeadersDefaultCellStyle.Font.Size - (DataGridView1.RowHeadersDefaultCellStyle.Font.Size * 0.7)

            Dim layoutRect As System.Drawing.RectangleF = New RectangleF(xpos, ypos, Me.Width, Me.Height)
            Dim format As New System.Drawing.StringFormat()
            e.Graphics.DrawString(DataGridView1.Rows(e.RowIndex - 1).HeaderCell.Value.ToString, fnt, Brushes.Black, layoutRect, format)
        End If

        ' Norm summary in the row header. It is drawn for a row that holds a Norm.ReturnStruct,
        ' or, with VisArbejdstider unchecked, for the row directly above one. The rowcount test
        ' keeps RowIndex + 1 inside the grid.
        If (e.ColumnIndex = -1 AndAlso e.RowIndex >= 0 AndAlso DataGridView1.Rows(e.RowIndex).DefaultCellStyle.Tag IsNot Nothing) OrElse (sender.rowcount > e.RowIndex + 1 AndAlso e.ColumnIndex = -1 AndAlso e.RowIndex >= 0 AndAlso DataGridView1.Rows(e.RowIndex + 1).DefaultCellStyle.Tag IsNot Nothing AndAlso VisArbejdstider.Checked = False) Then
            Dim struct As Norm.ReturnStruct = If(DataGridView1.Rows(e.RowIndex).DefaultCellStyle.Tag Is Nothing, New Norm.ReturnStruct, DataGridView1.Rows(e.RowIndex).DefaultCellStyle.Tag)
            ' With VisArbejdstider unchecked, the struct always comes from the next row, even when
            ' this row has its own. The summary therefore appears one row above the row whose Tag
            ' holds the data.
            If VisArbejdstider.Checked = False Then
                struct = If(DataGridView1.Rows(e.RowIndex + 1).DefaultCellStyle.Tag Is Nothing, New Norm.ReturnStruct, DataGridView1.Rows(e.RowIndex + 1).DefaultCellStyle.Tag)
            End If
            ' linspaceTrin is the running right edge of the current summary field; each field adds
            ' its own width to it. Text is pulled left by about 7 pixels per character (5 in the
            ' Saldi fields), so values end near that edge whatever their length.
            Dim linspaceTrin As Integer = 140
            ' Summary font size is 8 on screen and the print grid's default font size when
            ' printing. The printed balance is also moved up by that same amount.
            Dim linnenspaceNormPr As Single = 8
            If sender.name = "PrintDGV" Then
                linnenspaceNormPr = PrintDGV.DefaultCellStyle.Font.Size
            End If


            ' Everything below needs a balance. A struct whose Ballance is Nothing produces no
            ' summary at all: no balance, no BF/FSH fields, no Saldi fields and no error mark.
            If struct.Ballance IsNot Nothing Then
                Dim format As New System.Drawing.StringFormat()
                Dim havFejlIKoder As Boolean = False
                Dim xpos, ypos As Single
                ' The balance is shown only while Norm_timer_aktive_paa_plan is set, and on paper
                ' only when ShowNormPrint is also True. Example: a balance of "12.5" gives xpos =
                ' X + 140 - 7 - 4*7 = X + 105.
                If Norm_timer_aktive_paa_plan AndAlso sender.name <> "PrintDGV" OrElse Norm_timer_aktive_paa_plan AndAlso ShowNormPrint = True AndAlso sender.name = "PrintDGV" Then

                    Dim layoutRect As System.Drawing.RectangleF

                    xpos = e.CellBounds.X + linspaceTrin - 7 - struct.Ballance.ToString.Length * 7
                    ypos = e.CellBounds.Y + e.CellBounds.Height - 16
                    If sender.name = "PrintDGV" Then
                        ypos -= linnenspaceNormPr
                    End If

                    layoutRect = New RectangleF(xpos, ypos, 100, 50)
                    format.Alignment = StringAlignment.Near


                    ' A dark grey band 650 pixels wide sits behind the summary line. It starts at
                    ' x = 80 when working times are shown and at x = 150 otherwise, 1 pixel above
                    ' the text, and is 12 plus the font size high.
                    If VisArbejdstider.Checked = True Then
                        e.Graphics.FillRectangle(Brushes.DarkGray, New Rectangle(80, ypos - 1, 650, 12 + linnenspaceNormPr))  'ypos graatone saa der er bund
                    Else
                        e.Graphics.FillRectangle(Brushes.DarkGray, New Rectangle(150, ypos - 1, 650, 12 + linnenspaceNormPr))  'ypos graatone saa der er bund
                    End If

                    ' Balance colour. Asterisks are trimmed from both ends before CDec. A value of
                    ' -0.1 or less is red, a value strictly between -0.1 and 0.1 is green, and
                    ' anything else stays black; for example "*-2.5" is red and "0.05" is green.
                    Dim Brush As SolidBrush = Brushes.Black
                    If Convert.ToDouble(CDec(struct.Ballance.Trim("*"))) <= -0.1 Then
                        Brush = Brushes.Red
                    End If
                    If Convert.ToDouble(CDec(struct.Ballance.Trim("*"))) > -0.1 AndAlso Convert.ToDouble(CDec(struct.Ballance.Trim("*"))) < 0.1 Then
                        Brush = Brushes.Green
                    End If

                    ' In print layout the balance moves 60 pixels right and 4 down, and its box
                    ' widens to 300 pixels.
                    If sender.name = "PrintDGV" Then
                        layoutRect = New RectangleF(xpos + 60, ypos + 4, 100 + 200, 50)
                    End If

                    ' If NormTekst contains "Fejl i koder", an orange marker is drawn at the far
                    ' left, 10 pixels higher when working times are shown. havFejlIKoder is also
                    ' set, so the red mark is drawn further down.
                    If InStr(struct.NormTekst, "Fejl i koder") > 0 Then
                        If VisArbejdstider.Checked = True Then
                            e.Graphics.FillRectangle(Brushes.Orange, New Rectangle(7, ypos - 14, 12, 20))
                        Else
                            e.Graphics.FillRectangle(Brushes.Orange, New Rectangle(7, ypos - 4, 12, 20))
                        End If
                        havFejlIKoder = True
                    End If

                    e.Graphics.DrawString(struct.Ballance.ToString, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brush, layoutRect, format)
                End If

                ' BF shows counted against computed days as "counted/computed". A mismatch is
                ' drawn red and sets the error flag; a match is grey. Text is drawn only in the
                ' Optal view and only on screen, but a mismatch sets the flag on screen in any
                ' view.
                Dim tmptxt As String = struct.BFDageAntal.ToString & "/" & struct.BeregnetAntalBFDage.ToString
                If ShowOptalSaldi = "Optal" Then
                    linspaceTrin += 50
                End If


                ' In Optal the BF field ends 50 pixels further right. "5/6" (3 characters) starts
                ' at X + 190 - 7 - 21 = X + 162.
                xpos = e.CellBounds.X + linspaceTrin - 7 - tmptxt.ToString.Length * 7
                ypos = e.CellBounds.Y + e.CellBounds.Height - 16
                Dim layoutRect3 As System.Drawing.RectangleF = New RectangleF(xpos, ypos, Me.Width, Me.Height)
                If sender.name = "PrintDGV" Then
                    layoutRect3 = New RectangleF(xpos + 60, ypos + 4, Me.Width, Me.Height)
                End If
                If sender.name <> "PrintDGV" Then
                    If struct.BFDageAntal <> struct.BeregnetAntalBFDage Then
                        If ShowOptalSaldi = "Optal" Then
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.Red, layoutRect3, format)
                        End If
                        havFejlIKoder = True
                    Else
                        If ShowOptalSaldi = "Optal" Then
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.Gray, layoutRect3, format)
                        End If
                    End If

                End If

                ' FSH day counts are stored in thousandths. They are divided by 1000 and formatted
                ' with two decimals in the current culture, so 7500 and 8000 are shown as
                ' 7.50/8.00. The mismatch test compares the raw stored values, not the formatted
                ' text.
                Dim beregnetAntalFSH As Decimal = struct.BeregnetAntalFSHDage / 1000
                tmptxt = FormatNumber(CDec(struct.AntalFSHDage / 1000), 2, , , ) & "/" & FormatNumber(beregnetAntalFSH, 2, , , )
                If ShowOptalSaldi = "Optal" Then
                    linspaceTrin += 90
                End If


                ' In Optal the FSH field ends at 280. A 9-character "7.50/8.00" starts at X + 280
                ' - 7 - 63 = X + 210.
                xpos = e.CellBounds.X + linspaceTrin - 7 - tmptxt.ToString.Length * 7
                ypos = e.CellBounds.Y + e.CellBounds.Height - 16
                Dim layoutRect4 As System.Drawing.RectangleF = New RectangleF(xpos, ypos, Me.Width, Me.Height)
                If sender.name = "PrintDGV" Then
                    layoutRect4 = New RectangleF(xpos + 60, ypos + 4, Me.Width, Me.Height)
                End If
                If sender.name <> "PrintDGV" Then
                    If struct.AntalFSHDage <> struct.BeregnetAntalFSHDage Then
                        If ShowOptalSaldi = "Optal" Then
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.Red, layoutRect4, format)
                        End If
                        havFejlIKoder = True
                    Else
                        If ShowOptalSaldi = "Optal" Then
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.Gray, layoutRect4, format)
                        End If
                    End If

                End If

                ' Optal-only hour totals, shown on screen only: day, evening, night and weekend,
                ' ending at 340, 390, 440 and 490 pixels from the cell's left, in blue, green, red
                ' and dark green. The Decimal values become text on assignment to tmptxt.
                If ShowOptalSaldi = "Optal" AndAlso sender.name <> "PrintDGV" Then
                    'Dag
                    Dim dagTimer As Decimal = struct.Dagtimer
                    Dim aftTimer As Decimal = struct.Aftentimer
                    Dim natTimer As Decimal = struct.Nattimer
                    Dim wendTimer As Decimal = struct.Weekendtimer
                    tmptxt = dagTimer
                    linspaceTrin += 60

                    ypos = e.CellBounds.Y + e.CellBounds.Height - 16
                    xpos = e.CellBounds.X + linspaceTrin - 7 - tmptxt.ToString.Length * 7
                    Dim layoutRect5 As System.Drawing.RectangleF = New RectangleF(xpos, ypos, Me.Width, Me.Height)
                    If sender.name = "PrintDGV" Then
                        layoutRect5 = New RectangleF(xpos + 60, ypos + 4, Me.Width, Me.Height)
                    End If
                    e.Graphics.DrawString(tmptxt, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.Blue, layoutRect5, format)

                    'aften
                    tmptxt = aftTimer
                    linspaceTrin += 50

                    xpos = e.CellBounds.X + linspaceTrin - 7 - tmptxt.ToString.Length * 7
                    ypos = e.CellBounds.Y + e.CellBounds.Height - 16

                    Dim layoutRect6 As System.Drawing.RectangleF = New RectangleF(xpos, ypos, Me.Width, Me.Height)
                    If sender.name = "PrintDGV" Then
                        layoutRect6 = New RectangleF(xpos + 60, ypos + 4, Me.Width, Me.Height)
                    End If
                    e.Graphics.DrawString(tmptxt, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.Green, layoutRect6, format)

                    'nat
                    tmptxt = natTimer
                    linspaceTrin += 50

                    xpos = e.CellBounds.X + linspaceTrin - 7 - tmptxt.ToString.Length * 7
                    ypos = e.CellBounds.Y + e.CellBounds.Height - 16
                    Dim layoutRect7 As System.Drawing.RectangleF = New RectangleF(xpos, ypos, Me.Width, Me.Height)
                    If sender.name = "PrintDGV" Then
                        layoutRect7 = New RectangleF(xpos + 60, ypos + 4, Me.Width, Me.Height)
                    End If
                    e.Graphics.DrawString(tmptxt, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.Red, layoutRect7, format)

                    'weekend
                    tmptxt = wendTimer
                    linspaceTrin += 50

                    xpos = e.CellBounds.X + linspaceTrin - 7 - tmptxt.ToString.Length * 7
                    ypos = e.CellBounds.Y + e.CellBounds.Height - 16
                    Dim layoutRect8 As System.Drawing.RectangleF = New RectangleF(xpos, ypos, Me.Width, Me.Height)
                    If sender.name = "PrintDGV" Then
                        layoutRect8 = New RectangleF(xpos + 60, ypos + 4, Me.Width, Me.Height)
                    End If
                    e.Graphics.DrawString(tmptxt, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.DarkGreen, layoutRect8, format)
                End If

                ' The Saldi fields start from 140, because the BF and FSH widths are added only in
                ' Optal. Afsp ends at 220, Omsg at 280, Seniortimer at 340, Ferie at 400 and
                ' Ferie6uge at 560. In print layout each moves right by 10 instead of 60.
                If ShowOptalSaldi = "Saldi" Then
                    tmptxt = struct.Afsp

                    linspaceTrin += 80


                    xpos = e.CellBounds.X + linspaceTrin - 7 - tmptxt.ToString.Length * 5
                    ypos = e.CellBounds.Y + e.CellBounds.Height - 16
                    Dim layoutRect9 As System.Drawing.RectangleF = New RectangleF(xpos, ypos, Me.Width, Me.Height)
                    If sender.name = "PrintDGV" Then
                        layoutRect9 = New RectangleF(xpos + 10, ypos + 4, Me.Width, Me.Height)
                    End If
                    ' Numeric values are coloured by sign: negative red, zero grey, positive light
                    ' green. Non-numeric text is grey, except the exact word "Fejl", which is
                    ' orange. Afsp is compared after CInt, which rounds fractions to whole
                    ' numbers, and its numeric branch uses a fixed 8-point font whatever the print
                    ' size.
                    If IsNumeric(tmptxt) Then
                        If CInt(tmptxt) < 0 Then
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", 8, FontStyle.Bold), Brushes.Red, layoutRect9, format)
                        End If
                        If CInt(tmptxt) = 0 Then
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", 8, FontStyle.Bold), Brushes.Gray, layoutRect9, format)
                        End If
                        If CInt(tmptxt) > 0 Then
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", 8, FontStyle.Bold), Brushes.LightGreen, layoutRect9, format)
                        End If
                    Else
                        If tmptxt <> "Fejl" Then
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.Gray, layoutRect9, format)
                        Else
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.Orange, layoutRect9, format)
                        End If

                    End If

                    ' Omsg is placed 60 pixels after Afsp. Like Afsp, its numeric branch draws in
                    ' a fixed 8-point font.
                    tmptxt = struct.Omsg

                    linspaceTrin += 60


                    xpos = e.CellBounds.X + linspaceTrin - 7 - tmptxt.ToString.Length * 5
                    ypos = e.CellBounds.Y + e.CellBounds.Height - 16
                    Dim layoutRect10 As System.Drawing.RectangleF = New RectangleF(xpos, ypos, Me.Width, Me.Height)
                    If sender.name = "PrintDGV" Then
                        layoutRect10 = New RectangleF(xpos + 10, ypos + 4, Me.Width, Me.Height)
                    End If
                    If IsNumeric(tmptxt) Then
                        ' From Omsg on, values are compared with CDbl, so a fractional value keeps
                        ' its sign: -0.5 is red and 0.5 light green.
                        If CDbl(tmptxt) < 0 Then
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", 8, FontStyle.Bold), Brushes.Red, layoutRect10, format)
                        End If
                        If CDbl(tmptxt) = 0 Then
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", 8, FontStyle.Bold), Brushes.Gray, layoutRect10, format)
                        End If
                        If CDbl(tmptxt) > 0 Then
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", 8, FontStyle.Bold), Brushes.LightGreen, layoutRect10, format)
                        End If
                    Else
                        If tmptxt <> "Fejl" Then
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.Gray, layoutRect10, format)
                        Else
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.Orange, layoutRect10, format)
                        End If

                    End If

                    ' Seniortimer uses the same sign colours but the summary font size, so it
                    ' scales on paper.
                    tmptxt = struct.Seniortimer
                    linspaceTrin += 60
                    xpos = e.CellBounds.X + linspaceTrin - 7 - tmptxt.ToString.Length * 5
                    ypos = e.CellBounds.Y + e.CellBounds.Height - 16
                    Dim layoutRect11 As System.Drawing.RectangleF = New RectangleF(xpos, ypos, Me.Width, Me.Height)
                    If sender.name = "PrintDGV" Then
                        layoutRect11 = New RectangleF(xpos + 10, ypos + 4, Me.Width, Me.Height)
                    End If
                    If IsNumeric(tmptxt) Then
                        If CDbl(tmptxt) < 0 Then
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.Red, layoutRect11, format)
                        End If
                        If CDbl(tmptxt) = 0 Then
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.Gray, layoutRect11, format)
                        End If
                        If CDbl(tmptxt) > 0 Then
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.LightGreen, layoutRect11, format)
                        End If
                    Else
                        If tmptxt <> "Fejl" Then
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.Gray, layoutRect11, format)
                        Else
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.Orange, layoutRect11, format)
                        End If

                    End If

                    ' Ferie is followed by a 160-pixel gap before Ferie6uge, leaving room for the
                    ' longer combined text drawn here.
                    tmptxt = struct.Ferie

                    linspaceTrin += 60


                    xpos = e.CellBounds.X + linspaceTrin - 7 - tmptxt.ToString.Length * 5
                    ypos = e.CellBounds.Y + e.CellBounds.Height - 16
                    Dim layoutRect12 As System.Drawing.RectangleF = New RectangleF(xpos, ypos, Me.Width, Me.Height)
                    If sender.name = "PrintDGV" Then
                        layoutRect12 = New RectangleF(xpos + 10, ypos + 4, Me.Width, Me.Height)
                    End If
                    If IsNumeric(tmptxt) Then
                        If CDbl(tmptxt) < 0 Then
                            ' Numeric Ferie is followed by the all-year balance and the amount
                            ' carried from last year, for example "5/ 25 / 3". The colour is
                            ' decided by Ferie alone. Non-numeric Ferie is drawn without the extra
                            ' parts.
                            e.Graphics.DrawString(tmptxt & "/ " & struct.FerieBallanceAllYear & " / " & struct.FerieFromLastYear, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.Red, layoutRect12, format)
                        End If
                        If CDbl(tmptxt) = 0 Then
                            e.Graphics.DrawString(tmptxt & "/ " & struct.FerieBallanceAllYear & " / " & struct.FerieFromLastYear, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.Gray, layoutRect12, format)
                        End If
                        If CDbl(tmptxt) > 0 Then
                            e.Graphics.DrawString(tmptxt & "/ " & struct.FerieBallanceAllYear & " / " & struct.FerieFromLastYear, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.LightGreen, layoutRect12, format)
                        End If
                    Else
                        If tmptxt <> "Fejl" Then
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.Gray, layoutRect12, format)
                        Else
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.Orange, layoutRect12, format)
                        End If
                    End If

                    tmptxt = struct.Ferie6uge

                    linspaceTrin += 160


                    xpos = e.CellBounds.X + linspaceTrin - 7 - tmptxt.ToString.Length * 5
                    ypos = e.CellBounds.Y + e.CellBounds.Height - 16
                    Dim layoutRect13 As System.Drawing.RectangleF = New RectangleF(xpos, ypos, Me.Width, Me.Height)
                    If sender.name = "PrintDGV" Then
                        layoutRect13 = New RectangleF(xpos + 10, ypos + 4, Me.Width, Me.Height)
                    End If
                    If IsNumeric(tmptxt) Then
                        If CDbl(tmptxt) < 0 Then
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.Red, layoutRect13, format)
                        End If
                        If CDbl(tmptxt) = 0 Then
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.Gray, layoutRect13, format)
                        End If
                        If CDbl(tmptxt) > 0 Then
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.LightGreen, layoutRect13, format)
                        End If
                    Else
                        If tmptxt <> "Fejl" Then
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.Gray, layoutRect13, format)
                        Else
                            e.Graphics.DrawString(tmptxt, New Font("Verdana", linnenspaceNormPr, FontStyle.Bold), Brushes.Orange, layoutRect13, format)
                        End If
                    End If
                End If

                ' Any BF or FSH mismatch, or a code error, puts a red "!" near the top-left of the
                ' header cell, 8 pixels in and 2 down.
                If havFejlIKoder = True Then
                    xpos = e.CellBounds.X + 8
                    ypos = e.CellBounds.Y + 2
                    Dim layoutRectFejlIKode As System.Drawing.RectangleF = New RectangleF(xpos, ypos, Me.Width, Me.Height)
                    If sender.name = "PrintDGV" Then
                        layoutRectFejlIKode = New RectangleF(xpos + 60, ypos + 4, Me.Width, Me.Height)
                    End If
                    e.Graphics.DrawString("!", New Font("Verdana", 8, FontStyle.Bold), Brushes.Red, layoutRectFejlIKode, format)
                End If
            End If
        End If


        ' Today's column, or any column whose header back colour is Gold, gets markers. The column
        ' Tag is turned into a date through datetodato and CDate and compared with today's date.
        If (e.ColumnIndex > -1 AndAlso CDate(datetodato(DataGridView1.Columns(e.ColumnIndex).Tag, "")) = Date.Now.Date) OrElse (e.ColumnIndex > -1 AndAlso DataGridView1.Columns(e.ColumnIndex).HeaderCell.Style.BackColor = Color.Gold) Then
            If e.RowIndex = -1 Then
                If (CDate(datetodato(DataGridView1.Columns(e.ColumnIndex).Tag, "")) = Date.Now.Date) Then
                    ' On today's column header, 1-pixel yellow vertical lines every 2 pixels
                    ' across the width, 50 pixels tall, give a hatched look. A Gold header that is
                    ' not today gets no hatching.
                    For i As Integer = 0 To e.CellBounds.Width - 1 Step 2
                        Dim p As New Pen(Color.Yellow)
                        Dim p1 As Point = New Point(e.CellBounds.X + i, e.CellBounds.Y)
                        Dim p2 As Point = New Point(e.CellBounds.X + i, e.CellBounds.Y + 50)
                        e.Graphics.DrawLine(p, p1, p2)
                    Next
                End If
            End If
            ' Data cells in a marked column get a 3-pixel stripe on each side: gold under a Gold
            ' header, yellow otherwise. The right stripe starts 4 pixels in from the column width.
            ' Row height and column width are read from the sender, so printed rows use their own
            ' sizes.
            If e.RowIndex <> -1 Then
                Dim SelectedWeekRow As New Rectangle
                SelectedWeekRow.Y = e.CellBounds.Y
                SelectedWeekRow.Height = sender.Rows(e.RowIndex).height
                SelectedWeekRow.Width = 3
                SelectedWeekRow.X = e.CellBounds.X
                Dim brush As New SolidBrush(Color.Yellow)
                If DataGridView1.Columns(e.ColumnIndex).HeaderCell.Style.BackColor = Color.Gold Then
                    brush = New SolidBrush(Color.Gold)
                End If
                e.Graphics.FillRectangle(brush, SelectedWeekRow)
                brush.Dispose()

                Dim SelectedWeekRow2 As New Rectangle
                SelectedWeekRow2.Y = e.CellBounds.Y
                SelectedWeekRow2.Height = sender.Rows(e.RowIndex).height
                SelectedWeekRow2.Width = 3
                SelectedWeekRow2.X = e.CellBounds.X + sender.Columns(e.ColumnIndex).Width - 4

                Dim brush2 As New SolidBrush(Color.Yellow)
                If DataGridView1.Columns(e.ColumnIndex).HeaderCell.Style.BackColor = Color.Gold Then
                    brush2 = New SolidBrush(Color.Gold)
                End If
                e.Graphics.FillRectangle(brush2, SelectedWeekRow2)
                brush2.Dispose()
            End If
        End If

        ' Working-time bars for data cells of Chr(255) rows, drawn while VisFarverForArbejdstid is
        ' checked. Enhedstimer is pixels per hour, the cell width divided by 24; a 96-pixel cell
        ' gives 4. Any exception here is swallowed, so a malformed entry just leaves the bars
        ' unfinished.
        If VisFarverForArbejdstid.Checked = True AndAlso e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 AndAlso DataGridView1.Rows(e.RowIndex).HeaderCell.Value = Chr(255) Then
            Try
                Dim Enhedstimer As Double = e.CellBounds.Width / 24

                Dim bg As New SolidBrush(Color.Orange)
                If Not DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag Is Nothing OrElse DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag Is Nothing Then
                    If DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag Is Nothing Then
                        ' A missing Tag is replaced by an empty string in the cell itself, so this
                        ' paint and later ones can call ToString and Split on it.
                        DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = ""
                    End If
                    If DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag.ToString <> "" OrElse (DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag.ToString = "") Then

                        ' The tag is split on "|" and read in triples by the loops below: for n =
                        ' 3, 6, 9 and so on, entry n-2 is the start time, n-1 the end time and n
                        ' the code. ConvertCodes777 is applied to the array before any of it is
                        ' read.
                        Dim twArray As String() = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag.ToString.Split("|")
                        Dim count As Integer = 0
                        Dim Arbejdsadresse As Integer = 3
                        twArray = ConvertCodes777(twArray, 2)

                        If sender.name <> "PrintDGV" Then
                            ' MaxMoveUp5 holds the latest start seen so far in this cell. An entry
                            ' that starts earlier than a previous one and ends before the 24-hour
                            ' mark is moved a full day on. Example at 4 px/h: 2200-2300 then
                            ' 0100-0500; the second moves from 4-20 to 100-116 and lands in the
                            ' 23-32 band.
                            Dim MaxMoveUp5 As Integer = 0
                            Do While Arbejdsadresse < twArray.Count
                                ' Every code table row is scanned. Only rows whose column 1
                                ' matches the converted code, ignoring case, are drawn, and only
                                ' when column 4 is "0", "1" or "2" and the start field is not
                                ' "777".
                                For count = 0 To ParameterMttKoder_Helligdage.maxMTTKoder - 1

                                    If ParameterMttKoder_Helligdage.MTTKoder(count, 1).ToLower = ConvertToNewCode(twArray(Arbejdsadresse).ToLower) Then
                                        'hvis der er steriliseret kode som skal kaldes 777 saa lad koden blive i gul
                                        If (ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "0" AndAlso twArray(Arbejdsadresse - 2) <> "777") OrElse (ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "1" AndAlso twArray(Arbejdsadresse - 2) <> "777") OrElse (ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "2" AndAlso twArray(Arbejdsadresse - 2) <> "777") Then

                                            ' Times are HHMM strings turned into hundredths of an
                                            ' hour: "0730" becomes 700 + 30/0.6 = 750. Non-numeric
                                            ' times keep the full-day default, from 0 to the full
                                            ' cell width. An end of "000" is padded to "0000" so
                                            ' that Substring(2, 2) has two characters to read.
                                            Dim StartPunktKL As Integer = 0
                                            Dim SlutPuntKl As Integer = Enhedstimer * 24
                                            If IsNumeric(twArray(Arbejdsadresse - 2)) AndAlso IsNumeric(twArray(Arbejdsadresse - 1)) Then
                                                Dim ST As Integer = CInt(twArray(Arbejdsadresse - 2).Substring(0, 2) & "00") + CInt(twArray(Arbejdsadresse - 2).Substring(2, 2)) / 0.6
                                                If twArray(Arbejdsadresse - 1) = "000" Then
                                                    twArray(Arbejdsadresse - 1) = "0000"
                                                End If

                                                Dim SL As Integer = CInt(twArray(Arbejdsadresse - 1).Substring(0, 2) & "00") + CInt(twArray(Arbejdsadresse - 1).Substring(2, 2)) / 0.6

                                                ' Positions are the hundredths divided by 100, times
                                                ' pixels per hour: 750 at 4 px/h gives 30. An end at
                                                ' or before the start, such as 2300 to 0700 or equal
                                                ' times, is taken as the next day, so an end of 28
                                                ' becomes 124.
                                                StartPunktKL = ST / 100 * Enhedstimer
                                                SlutPuntKl = SL / 100 * Enhedstimer

                                                If ST >= SL Then  ' i det tilfaelde skal vagten starte foer midnat startert foer midnatt. medmindre at kl er 0 
                                                    SlutPuntKl += 24 * Enhedstimer
                                                End If
                                                If StartPunktKL > MaxMoveUp5 Then
                                                    MaxMoveUp5 = StartPunktKL
                                                Else
                                                    If MaxMoveUp5 > StartPunktKL AndAlso SlutPuntKl < 24 * Enhedstimer Then   'to vagter hvor den sidste starter foer midnat og slutter over midnat skal flyttes med 24/100
                                                        StartPunktKL += Enhedstimer * 24
                                                        SlutPuntKl += Enhedstimer * 24
                                                    End If
                                                End If
                                            End If
                                            ' The day is cut into hour bands 0-7, 7-15, 15-23 and
                                            ' 23-32; the last reaches 8 the next morning. Each
                                            ' band a shift overlaps is painted with the clipped
                                            ' part, 8 pixels high. Categories 0 and 1 use red,
                                            ' blue, green and red; category 2 uses yellow on the
                                            ' lower half (Y + 9). Example 0730-1530 at 4 px/h (30
                                            ' to 62): blue from 30 to 60, then green from 60 to
                                            ' 62.
                                            If StartPunktKL <= Enhedstimer * 7 AndAlso SlutPuntKl >= Enhedstimer * 0 Then
                                                Dim table_rect7 As New Rectangle
                                                table_rect7.Y = e.CellBounds.Y
                                                table_rect7.Height = 8
                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "0" Then
                                                    bg = New SolidBrush(Color.Red)
                                                End If
                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "1" Then
                                                    bg = New SolidBrush(Color.Red)
                                                End If
                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "2" Then
                                                    bg = New SolidBrush(Color.Yellow)
                                                    table_rect7.Y = table_rect7.Y + 9
                                                End If

                                                Dim StartKl As Integer = StartPunktKL
                                                Dim SlutKl As Integer = SlutPuntKl
                                                ' Clips the bar to the band: the end is capped at
                                                ' hour 7 and the start raised to hour 0, so the
                                                ' width is never taken from outside the band.
                                                If SlutPuntKl >= Enhedstimer * 7 Then
                                                    SlutKl = Enhedstimer * 7
                                                End If
                                                If StartPunktKL <= Enhedstimer * 0 Then
                                                    StartKl = Enhedstimer * 0
                                                End If
                                                table_rect7.X = e.CellBounds.X + StartKl
                                                table_rect7.Width = SlutKl - StartKl
                                                e.Graphics.FillRectangle(bg, table_rect7)
                                            End If
                                            If StartPunktKL <= Enhedstimer * 15 AndAlso SlutPuntKl > Enhedstimer * 7 Then
                                                Dim table_rect7 As New Rectangle
                                                table_rect7.Y = e.CellBounds.Y
                                                table_rect7.Height = 8
                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "0" Then
                                                    bg = New SolidBrush(Color.Blue)
                                                End If
                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "1" Then
                                                    bg = New SolidBrush(Color.Blue)
                                                End If
                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "2" Then
                                                    bg = New SolidBrush(Color.Yellow)
                                                    table_rect7.Y = table_rect7.Y + 9
                                                End If

                                                Dim StartKl As Integer = StartPunktKL
                                                Dim SlutKl As Integer = SlutPuntKl
                                                If SlutPuntKl >= Enhedstimer * 15 Then
                                                    SlutKl = Enhedstimer * 15
                                                End If
                                                If StartPunktKL <= Enhedstimer * 7 Then
                                                    StartKl = Enhedstimer * 7
                                                End If

                                                table_rect7.X = e.CellBounds.X + StartKl
                                                table_rect7.Width = SlutKl - StartKl
                                                e.Graphics.FillRectangle(bg, table_rect7)
                                            End If

                                            If StartPunktKL <= Enhedstimer * 23 AndAlso SlutPuntKl > Enhedstimer * 15 Then
                                                Dim table_rect7 As New Rectangle
                                                table_rect7.Y = e.CellBounds.Y
                                                table_rect7.Height = 8
                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "0" Then
                                                    bg = New SolidBrush(Color.Green)
                                                End If
                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "1" Then
                                                    bg = New SolidBrush(Color.Green)
                                                End If
                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "2" Then
                                                    bg = New SolidBrush(Color.Yellow)
                                                    table_rect7.Y = table_rect7.Y + 9
                                                End If
                                                Dim StartKl As Integer = StartPunktKL
                                                Dim SlutKl As Integer = SlutPuntKl
                                                If SlutPuntKl >= Enhedstimer * 23 Then
                                                    SlutKl = Enhedstimer * 23
                                                End If
                                                If StartPunktKL <= Enhedstimer * 15 Then
                                                    StartKl = Enhedstimer * 15
                                                End If
                                                table_rect7.X = e.CellBounds.X + StartKl
                                                table_rect7.Width = SlutKl - StartKl
                                                e.Graphics.FillRectangle(bg, table_rect7)
                                            End If

                                            If StartPunktKL <= Enhedstimer * 32 AndAlso SlutPuntKl > Enhedstimer * 23 Then
                                                Dim table_rect7 As New Rectangle
                                                table_rect7.Y = e.CellBounds.Y
                                                table_rect7.Height = 8
                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "0" Then
                                                    bg = New SolidBrush(Color.Red)
                                                End If
                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "1" Then
                                                    bg = New SolidBrush(Color.Red)
                                                End If
                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "2" Then
                                                    bg = New SolidBrush(Color.Yellow)
                                                    table_rect7.Y = table_rect7.Y + 9
                                                End If
                                                Dim StartKl As Integer = StartPunktKL
                                                Dim SlutKl As Integer = SlutPuntKl
                                                If SlutPuntKl >= Enhedstimer * 32 Then
                                                    SlutKl = Enhedstimer * 32
                                                End If
                                                If StartPunktKL <= Enhedstimer * 23 Then
                                                    StartKl = Enhedstimer * 23
                                                End If
                                                table_rect7.X = e.CellBounds.X + StartKl
                                                table_rect7.Width = SlutKl - StartKl
                                                e.Graphics.FillRectangle(bg, table_rect7)
                                            End If

                                            If StartPunktKL < Enhedstimer * 7 AndAlso SlutPuntKl > Enhedstimer * 0 Then     'tage vagter vagter fra dag foer 

                                                Dim table_rect7 As New Rectangle
                                                table_rect7.Y = e.CellBounds.Y
                                                table_rect7.Height = 8
                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "0" Then
                                                    bg = New SolidBrush(Color.Red)
                                                End If
                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "1" Then
                                                    bg = New SolidBrush(Color.Red)
                                                End If
                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "2" Then
                                                    bg = New SolidBrush(Color.Yellow)
                                                    table_rect7.Y = table_rect7.Y + 9
                                                End If
                                                Dim StartKl As Integer = StartPunktKL
                                                Dim SlutKl As Integer = SlutPuntKl
                                                If SlutPuntKl >= Enhedstimer * 7 Then
                                                    SlutKl = Enhedstimer * 7
                                                End If
                                                If StartPunktKL <= Enhedstimer * 0 Then
                                                    StartKl = Enhedstimer * 0
                                                End If
                                                table_rect7.X = e.CellBounds.X + StartKl
                                                table_rect7.Width = SlutKl - StartKl
                                                e.Graphics.FillRectangle(bg, table_rect7)
                                            End If
                                            bg.Dispose()
                                        End If
                                    End If

                                Next

                                Arbejdsadresse += 3
                            Loop
                            ' Overnight shifts from the previous column are carried into this
                            ' cell. The left neighbour's tag is parsed the same way, but here only
                            ' an end strictly before the start counts as overnight, so equal times
                            ' stay within one day.
                            If e.ColumnIndex > 0 AndAlso DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Tag IsNot Nothing AndAlso DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Tag.ToString <> "" Then
                                count = 0
                                Arbejdsadresse = 3
                                ' twArray is reused for the neighbour's tag, replacing this cell's
                                ' entries. The neighbour is read only when this is not column 0
                                ' and its Tag is non-empty.
                                twArray = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Tag.ToString.Split("|")
                                twArray = ConvertCodes777(twArray, 2)
                                Dim MaxMoveUp4 As Integer = 0
                                Do While Arbejdsadresse < twArray.Count

                                    For count = 0 To ParameterMttKoder_Helligdage.maxMTTKoder - 1

                                        If ParameterMttKoder_Helligdage.MTTKoder(count, 1).ToLower = ConvertToNewCode(twArray(Arbejdsadresse).ToLower) Then
                                            'hvis der er steriliseret kode som skal kaldes 777 saa lad koden blive i gul
                                            If (ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "0" AndAlso twArray(Arbejdsadresse - 2).ToString <> "777") OrElse (ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "1" AndAlso twArray(Arbejdsadresse - 2).ToString <> "777") OrElse (ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "2" AndAlso twArray(Arbejdsadresse - 2).ToString <> "777") Then

                                                Dim StartPunktKL As Integer = 0
                                                Dim SlutPuntKl As Integer = Enhedstimer * 24
                                                If IsNumeric(twArray(Arbejdsadresse - 2)) AndAlso IsNumeric(twArray(Arbejdsadresse - 1)) Then
                                                    Dim ST As Integer = CInt(twArray(Arbejdsadresse - 2).Substring(0, 2) & "00") + CInt(twArray(Arbejdsadresse - 2).Substring(2, 2)) / 0.6
                                                    If twArray(Arbejdsadresse - 1) = "000" Then
                                                        twArray(Arbejdsadresse - 1) = "0000"
                                                    End If

                                                    Dim SL As Integer = CInt(twArray(Arbejdsadresse - 1).Substring(0, 2) & "00") + CInt(twArray(Arbejdsadresse - 1).Substring(2, 2)) / 0.6

                                                    StartPunktKL = ST / 100 * Enhedstimer
                                                    SlutPuntKl = SL / 100 * Enhedstimer

                                                    If ST > SL Then
                                                        SlutPuntKl += 24 * Enhedstimer
                                                    End If
                                                    If StartPunktKL > MaxMoveUp4 Then
                                                        MaxMoveUp4 = StartPunktKL
                                                    Else
                                                        If MaxMoveUp4 > StartPunktKL AndAlso SlutPuntKl < 24 * Enhedstimer Then
                                                            StartPunktKL += Enhedstimer * 24
                                                            SlutPuntKl += Enhedstimer * 24
                                                        End If
                                                    End If
                                                End If
                                                ' Lav raekke 4
                                                If SlutPuntKl > Enhedstimer * 24 Then
                                                    ' Only entries ending past the 24-hour mark are
                                                    ' used; both ends are moved back one day, and the
                                                    ' start is floored at 0. Example 2300-0700 at 4
                                                    ' px/h: 92-124 becomes 0-28 and is drawn red from 0
                                                    ' to 28 in the 0-7 band. The bands here are 7-16,
                                                    ' 16-23 and 0-7. Categories 0 and 1 are red in all
                                                    ' of them; category 2 uses light green, light sky
                                                    ' blue and yellow on the lower half.
                                                    StartPunktKL = StartPunktKL - Enhedstimer * 24   'ikke yderligere rykkes 24 timer 
                                                    If StartPunktKL < 0 Then
                                                        StartPunktKL = 0
                                                    End If
                                                    SlutPuntKl -= Enhedstimer * 24 'ikke yderligere rykkes 24 timer 
                                                    If StartPunktKL < Enhedstimer * 16 AndAlso SlutPuntKl > Enhedstimer * 7 Then
                                                        Dim table_rect7 As New Rectangle
                                                        table_rect7.Y = e.CellBounds.Y
                                                        table_rect7.Height = 8

                                                        bg = New SolidBrush(Color.Red)
                                                        If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "2" Then
                                                            bg = New SolidBrush(Color.LightGreen)
                                                            table_rect7.Y = table_rect7.Y + 9
                                                        End If
                                                        Dim StartKl As Integer = StartPunktKL
                                                        Dim SlutKl As Integer = SlutPuntKl
                                                        If SlutPuntKl >= Enhedstimer * 16 Then
                                                            SlutKl = Enhedstimer * 16
                                                        End If
                                                        If StartPunktKL <= Enhedstimer * 7 Then
                                                            StartKl = Enhedstimer * 7
                                                        End If
                                                        table_rect7.X = e.CellBounds.X + StartKl
                                                        table_rect7.Width = SlutKl - StartKl
                                                        e.Graphics.FillRectangle(bg, table_rect7)
                                                    End If

                                                    If StartPunktKL < Enhedstimer * 23 AndAlso SlutPuntKl > Enhedstimer * 16 Then
                                                        Dim table_rect7 As New Rectangle
                                                        table_rect7.Y = e.CellBounds.Y
                                                        table_rect7.Height = 8

                                                        bg = New SolidBrush(Color.Red)
                                                        If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "2" Then
                                                            bg = New SolidBrush(Color.LightSkyBlue)
                                                            table_rect7.Y = table_rect7.Y + 9
                                                        End If
                                                        Dim StartKl As Integer = StartPunktKL
                                                        Dim SlutKl As Integer = SlutPuntKl
                                                        If SlutPuntKl >= Enhedstimer * 23 Then
                                                            SlutKl = Enhedstimer * 23
                                                        End If
                                                        If StartPunktKL <= Enhedstimer * 16 Then
                                                            StartKl = Enhedstimer * 16
                                                        End If
                                                        table_rect7.X = e.CellBounds.X + StartKl
                                                        table_rect7.Width = SlutKl - StartKl
                                                        e.Graphics.FillRectangle(bg, table_rect7)
                                                    End If
                                                    If StartPunktKL < Enhedstimer * 7 AndAlso SlutPuntKl > Enhedstimer * 0 Then
                                                        Dim table_rect7 As New Rectangle
                                                        table_rect7.Y = e.CellBounds.Y
                                                        table_rect7.Height = 8
                                                        bg = New SolidBrush(Color.Red)
                                                        If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "2" Then
                                                            bg = New SolidBrush(Color.Yellow)
                                                            table_rect7.Y = table_rect7.Y + 9
                                                        End If
                                                        Dim StartKl As Integer = StartPunktKL
                                                        Dim SlutKl As Integer = SlutPuntKl
                                                        If SlutPuntKl >= Enhedstimer * 7 Then
                                                            SlutKl = Enhedstimer * 7
                                                        End If
                                                        If StartPunktKL <= Enhedstimer * 0 Then
                                                            StartKl = Enhedstimer * 0
                                                        End If
                                                        table_rect7.X = e.CellBounds.X + StartKl
                                                        table_rect7.Width = SlutKl - StartKl
                                                        e.Graphics.FillRectangle(bg, table_rect7)
                                                    End If
                                                    bg.Dispose()
                                                End If
                                            End If
                                        End If

                                    Next

                                    Arbejdsadresse += 3
                                Loop
                            End If
                        Else
                            ' On the print grid the bars become full-height blocks 15 pixels wide.
                            ' Enhedstimer is set to 1, so positions are in whole hours. Every
                            ' block of one entry shares the same rectangle, so the colour of the
                            ' last band test that passes is the one left visible. In the row's
                            ' norm start column the block sits 15 pixels further right.
                            Enhedstimer = 1
                            Dim MaxMoveUp5 As Integer = 0

                            Do While Arbejdsadresse < twArray.Count
                                Dim HeaderBreddeCorrect As Integer = 0
                                If GodkendtStart = True Then HeaderBreddeCorrect = 1
                                Dim correctVagtloeb As Integer = 15   'hele feldet
                                For count = 0 To ParameterMttKoder_Helligdage.maxMTTKoder - 1

                                    If ParameterMttKoder_Helligdage.MTTKoder(count, 1).ToLower = ConvertToNewCode(twArray(Arbejdsadresse).ToLower) Then
                                        'hvis der er steriliseret kode som skal kaldes 777 saa lad koden blive i gul
                                        If (ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "0" AndAlso twArray(Arbejdsadresse - 2) <> "777") OrElse (ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "1" AndAlso twArray(Arbejdsadresse - 2) <> "777") OrElse (ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "2" AndAlso twArray(Arbejdsadresse - 2) <> "777") Then

                                            Dim StartPunktKL As Integer = 0
                                            Dim SlutPuntKl As Integer = Enhedstimer * 24
                                            If IsNumeric(twArray(Arbejdsadresse - 2)) AndAlso IsNumeric(twArray(Arbejdsadresse - 1)) Then
                                                Dim ST As Integer = CInt(twArray(Arbejdsadresse - 2).Substring(0, 2) & "00") + CInt(twArray(Arbejdsadresse - 2).Substring(2, 2)) / 0.6
                                                If twArray(Arbejdsadresse - 1) = "000" Then
                                                    twArray(Arbejdsadresse - 1) = "0000"
                                                End If

                                                Dim SL As Integer = CInt(twArray(Arbejdsadresse - 1).Substring(0, 2) & "00") + CInt(twArray(Arbejdsadresse - 1).Substring(2, 2)) / 0.6

                                                ' With Enhedstimer at 1, the hundredths divided by
                                                ' 100 are stored as Integer and rounded, so 750
                                                ' becomes 8 and 1550 becomes 16.
                                                StartPunktKL = ST / 100 * Enhedstimer
                                                SlutPuntKl = SL / 100 * Enhedstimer

                                                If ST >= SL Then  ' i det tilfaelde skal vagten starte foer midnat startert foer midnatt. medmindre at kl er 0 
                                                    SlutPuntKl += 24 * Enhedstimer
                                                End If

                                                If StartPunktKL > MaxMoveUp5 Then
                                                    MaxMoveUp5 = StartPunktKL
                                                Else
                                                    If MaxMoveUp5 > StartPunktKL AndAlso SlutPuntKl < 24 * Enhedstimer Then   'to vagter hvor den sidste starter foer midnat og slutter over midnat skal flyttes med 24/100
                                                        StartPunktKL += Enhedstimer * 24
                                                        SlutPuntKl += Enhedstimer * 24
                                                    End If
                                                End If
                                            End If

                                            ' This band, the night band, the 23-32 band and the
                                            ' final 0-7 band skip entries whose start is 0 or
                                            ' whose end is 120. The evening band test below has no
                                            ' such exclusion.
                                            If StartPunktKL < Enhedstimer * 7 AndAlso SlutPuntKl >= Enhedstimer * 0 AndAlso StartPunktKL <> 0 AndAlso SlutPuntKl <> 120 Then
                                                Dim table_rect7 As New Rectangle
                                                table_rect7.Y = e.CellBounds.Y

                                                table_rect7.Y = e.CellBounds.Y
                                                table_rect7.Height = e.CellBounds.Height
                                                table_rect7.X = e.CellBounds.X + HeaderBreddeCorrect * correctVagtloeb
                                                table_rect7.Width = correctVagtloeb

                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "0" Then
                                                    bg = New SolidBrush(Color.Red)
                                                End If
                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "1" Then
                                                    bg = New SolidBrush(Color.Red)
                                                End If
                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "2" Then
                                                    bg = New SolidBrush(Color.Yellow)
                                                End If

                                                e.Graphics.FillRectangle(bg, table_rect7)
                                            End If

                                            If StartPunktKL < Enhedstimer * 15 AndAlso SlutPuntKl > Enhedstimer * 7 Then     'Aften
                                                Dim table_rect7 As New Rectangle
                                                table_rect7.Y = e.CellBounds.Y
                                                table_rect7.Height = e.CellBounds.Height
                                                table_rect7.X = e.CellBounds.X + HeaderBreddeCorrect * correctVagtloeb
                                                table_rect7.Width = correctVagtloeb

                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "0" Then
                                                    bg = New SolidBrush(Color.Blue)
                                                End If
                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "1" Then
                                                    bg = New SolidBrush(Color.Blue)
                                                End If
                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "2" Then
                                                    bg = New SolidBrush(Color.Yellow)
                                                End If
                                                e.Graphics.FillRectangle(bg, table_rect7)
                                            End If

                                            If StartPunktKL < Enhedstimer * 23 AndAlso SlutPuntKl > Enhedstimer * 15 AndAlso StartPunktKL <> 0 AndAlso SlutPuntKl <> 120 Then     'Nat
                                                Dim table_rect7 As New Rectangle
                                                table_rect7.Y = e.CellBounds.Y

                                                table_rect7.Height = e.CellBounds.Height
                                                table_rect7.X = e.CellBounds.X + HeaderBreddeCorrect * correctVagtloeb
                                                table_rect7.Width = correctVagtloeb

                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "0" Then
                                                    bg = New SolidBrush(Color.Green)
                                                End If
                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "1" Then
                                                    bg = New SolidBrush(Color.Green)
                                                End If
                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "2" Then
                                                    bg = New SolidBrush(Color.Yellow)
                                                End If

                                                e.Graphics.FillRectangle(bg, table_rect7)
                                            End If

                                            If StartPunktKL < Enhedstimer * 32 AndAlso SlutPuntKl > Enhedstimer * 23 AndAlso StartPunktKL <> 0 AndAlso SlutPuntKl <> 120 Then
                                                Dim table_rect7 As New Rectangle
                                                table_rect7.Y = e.CellBounds.Y

                                                table_rect7.Height = e.CellBounds.Height
                                                table_rect7.X = e.CellBounds.X + HeaderBreddeCorrect * correctVagtloeb
                                                table_rect7.Width = correctVagtloeb

                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "0" Then
                                                    bg = New SolidBrush(Color.Red)
                                                End If
                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "1" Then
                                                    bg = New SolidBrush(Color.Red)
                                                End If
                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "2" Then
                                                    bg = New SolidBrush(Color.Yellow)
                                                End If

                                                e.Graphics.FillRectangle(bg, table_rect7)
                                            End If

                                            If StartPunktKL < Enhedstimer * 7 AndAlso SlutPuntKl > Enhedstimer * 0 AndAlso StartPunktKL <> 0 AndAlso SlutPuntKl <> 120 Then     'Dag koder disp. hverken for, efter eller inden aftale
                                                Dim table_rect7 As New Rectangle
                                                table_rect7.Y = e.CellBounds.Y
                                                table_rect7.Height = e.CellBounds.Height
                                                table_rect7.X = e.CellBounds.X + HeaderBreddeCorrect * correctVagtloeb
                                                table_rect7.Width = correctVagtloeb

                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "0" Then
                                                    bg = New SolidBrush(Color.Red)
                                                End If
                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "1" Then
                                                    bg = New SolidBrush(Color.Red)
                                                End If
                                                If ParameterMttKoder_Helligdage.MTTKoder(count, 4) = "2" Then
                                                    bg = New SolidBrush(Color.Yellow)
                                                End If

                                                e.Graphics.FillRectangle(bg, table_rect7)
                                            End If


                                            bg.Dispose()
                                        End If
                                    End If

                                Next

                                Arbejdsadresse += 3
                            Loop
                        End If
                    End If

                End If
            Catch ex As Exception

            End Try

        End If

        ' Every column header gets a 4-pixel strip across its top: green when Godkendt holds a
        ' non-empty entry for that column index, red otherwise.
        If e.RowIndex = -1 AndAlso e.ColumnIndex > -1 Then
            Dim BackgroundRowGodkendt As New Rectangle
            BackgroundRowGodkendt.Y = e.CellBounds.Y
            BackgroundRowGodkendt.Height = 4
            BackgroundRowGodkendt.Width = sender.Columns(e.ColumnIndex).Width - 2
            BackgroundRowGodkendt.X = e.CellBounds.X

            Dim bg As New SolidBrush(Color.Red)

            If Godkendt(e.ColumnIndex) <> "" Then bg = New SolidBrush(Color.Green)

            e.Graphics.FillRectangle(bg, BackgroundRowGodkendt)
            bg.Dispose()
        End If

        ' Columns whose date lies from DatoPaaEksternPlan up to six days after it, seven days in
        ' all and inclusive at both ends, get a blue strip directly under the approval strip.
        ' Nothing is drawn while DatoPaaEksternPlan is empty.
        If e.RowIndex = -1 AndAlso e.ColumnIndex > -1 AndAlso DatoPaaEksternPlan <> "" AndAlso CDate(datetodato(DataGridView1.Columns(e.ColumnIndex).Tag, "")) >= CDate(datetodato(DatoPaaEksternPlan, "")) AndAlso CDate(datetodato(DataGridView1.Columns(e.ColumnIndex).Tag, "")) <= CDate(datetodato(DatoPaaEksternPlan, "")).AddDays(6) Then
            Dim BackgroundRowGarantiplan As New Rectangle
            BackgroundRowGarantiplan.Y = e.CellBounds.Y + 4
            BackgroundRowGarantiplan.Height = 4
            BackgroundRowGarantiplan.Width = sender.Columns(e.ColumnIndex).Width - 2
            BackgroundRowGarantiplan.X = e.CellBounds.X

            Dim bg As New SolidBrush(Color.Blue)

            e.Graphics.FillRectangle(bg, BackgroundRowGarantiplan)
            bg.Dispose()
        End If

        ' The norm start and end columns get an orange bracket: a 6-pixel bar the height of the
        ' row, plus an 8-by-4 tick at mid-height pointing into the period. In the start column the
        ' bar is at the left and the tick starts 4 pixels in. In the end column the bar is 6
        ' pixels from the right and the tick starts 12 from the right. If one column is both, the
        ' end layout is used.
        If ((e.RowIndex > -1 AndAlso e.ColumnIndex > -1 AndAlso GodkendtPaategning <> False) OrElse (e.RowIndex > -1 AndAlso e.ColumnIndex > -1 AndAlso GodkendtStart <> False)) Then
            Dim SelectedWeekRow17 As Integer = 0
            Dim SelectedWeekSize17 As Integer = 4
            If GodkendtPaategning = True Then
                SelectedWeekRow17 = sender.Columns(e.ColumnIndex).Width - 6
                SelectedWeekSize17 = sender.Columns(e.ColumnIndex).Width - 12
            End If
            Dim SelectedWeekRow16 As New Rectangle
            SelectedWeekRow16.Y = e.CellBounds.Y + 0
            SelectedWeekRow16.Height = sender.rows(e.RowIndex).height
            SelectedWeekRow16.Width = 6
            SelectedWeekRow16.X = e.CellBounds.X + SelectedWeekRow17
            Dim brush7 As New SolidBrush(Color.Orange)
            e.Graphics.FillRectangle(brush7, SelectedWeekRow16)

            ' The tick is placed one pixel above the row's vertical midpoint.
            SelectedWeekRow16.Y = e.CellBounds.Y + sender.rows(e.RowIndex).height / 2 - 1
            SelectedWeekRow16.Height = 4
            SelectedWeekRow16.Width = 8
            SelectedWeekRow16.X = e.CellBounds.X + SelectedWeekSize17
            e.Graphics.FillRectangle(brush7, SelectedWeekRow16)

            brush7.Dispose()
        End If


        ' Chr(254) rows get a 2-pixel black line along the bottom of each data cell from column 1
        ' on. It reaches one pixel past each side, so lines in neighbouring cells join up.
        If e.ColumnIndex > 0 AndAlso e.RowIndex > -1 AndAlso DataGridView1.Rows(e.RowIndex).HeaderCell.Value = Chr(254) Then

            Dim headerBackgroundcolor As String = "Black"

            Dim _backgroundColor As Color = ColorTranslator.FromHtml(headerBackgroundcolor)
            Dim myBrush As New SolidBrush(_backgroundColor)

            Dim table_rect_header1 As New Rectangle
            table_rect_header1.Y = e.CellBounds.Y + sender.Rows(e.RowIndex).Height - 2
            table_rect_header1.Height = 2
            table_rect_header1.Width = sender.Columns(e.ColumnIndex).Width + 2
            table_rect_header1.X = e.CellBounds.X - 1

            e.Graphics.FillRectangle(myBrush, table_rect_header1)
            myBrush.Dispose()

        End If

        ' A header Tag holding a user id other than the logged-on user's Id1 shows a 12-by-12 lock
        ' image in the top-right corner. An empty Tag shows nothing, and the Tag is compared as a
        ' number through CDbl.
        If Plan_funk.Logon_user IsNot Nothing Then
            If e.ColumnIndex > -1 AndAlso e.RowIndex = -1 Then
                If Not DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag Is Nothing Then
                    If DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag.ToString <> "" AndAlso CDbl(DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag.ToString) <> Plan_funk.Logon_user.Id1 Then
                        e.Graphics.DrawImage(Lock_pic.Clone, e.CellBounds.X + e.CellBounds.Width - 13, e.CellBounds.Y, 12, 12)
                    End If
                End If
            End If
        End If

        ' Work-rule conflicts for the column come from AlleArbejdsKonflikterDagen. It holds text
        ' records separated by Chr(255), and each record is split on "|".
        Dim ToolTipToDisp As String
        ToolTipToDisp = ""
        If e.ColumnIndex > -1 AndAlso e.RowIndex <> -1 Then
            If AlleArbejdsKonflikterDagen(e.ColumnIndex) IsNot Nothing Then
                ToolTipToDisp = AlleArbejdsKonflikterDagen(e.ColumnIndex).ToString
            End If
        End If
        ' A record applies when field 1 equals the column Tag and field 0 equals the row header
        ' Tag. The cell then shows two warning images, and field 3 is added to the column header's
        ' tooltip. The InStr test on the whole text is a quick filter before splitting, and
        ' nothing is drawn unless ShowWorkRules is True.
        If e.ColumnIndex > -1 AndAlso e.RowIndex <> -1 AndAlso ShowWorkRules = True AndAlso InStr(ToolTipToDisp.ToString, sender.Columns(e.ColumnIndex).Tag) > 0 Then
            Dim TextLines() As String = ToolTipToDisp.ToString.Trim(Chr(255)).Split(Chr(255))
            For t As Integer = 0 To TextLines.Count - 1
                Dim TextData() As String = TextLines(t).Split("|")

                If TextData(1) = sender.Columns(e.ColumnIndex).Tag AndAlso DataGridView1.Rows(e.RowIndex).HeaderCell.Tag = TextData(0) Then
                    Dim BackgroundColor As Rectangle
                    BackgroundColor = New Rectangle
                    BackgroundColor.Y = e.CellBounds.Y
                    BackgroundColor.Height = 12
                    BackgroundColor.Width = sender.Columns(e.ColumnIndex).Width - 2
                    BackgroundColor.X = e.CellBounds.X
                    ' Icons are loaded from the Resources folder next to the executable. The small
                    ' one is drawn 7 pixels left of the cell, across the border with the previous
                    ' cell.
                    Dim bmj As Image = Image.FromFile(Application.StartupPath & "/Resources/A12.png")
                    e.Graphics.DrawImage(bmj.Clone, e.CellBounds.X - 7, e.CellBounds.Y + 3, 12, 12)
                    Dim bmk As Image = Image.FromFile(Application.StartupPath & "/Resources/A20.png")
                    e.Graphics.DrawImage(bmk.Clone, e.CellBounds.X, 8, 20, 20)
                    ' Because the message is appended only when it is not already in the tooltip,
                    ' repeated repaints do not add it again.
                    If InStr(sender.Columns(e.ColumnIndex).HeaderCell.ToolTipText, TextData(3)) = 0 Then
                        sender.Columns(e.ColumnIndex).HeaderCell.ToolTipText += vbCrLf & TextData(3)
                    End If
                End If
            Next
        End If

        ' CellWhisText is indexed by column first, then row. Any non-empty entry shows the
        ' gul_T.png image, 9 pixels square, in the cell's top-right while ShowTextIconFromWishplan
        ' is on.
        If ShowTextIconFromWishplan AndAlso e.ColumnIndex > -1 AndAlso e.RowIndex > -1 AndAlso CellWhisText(e.ColumnIndex, e.RowIndex) IsNot Nothing AndAlso CellWhisText(e.ColumnIndex, e.RowIndex) <> "" Then
            Dim bmj As Image = Image.FromFile(Application.StartupPath & "/Resources/gul_T.png")
            e.Graphics.DrawImage(bmj.Clone, e.CellBounds.X + e.CellBounds.Width - 10, e.CellBounds.Y + 6, 9, 9)
        End If

        ' Norm carried to the next period is read from TransfereNormToNextPeriode at (row + 1,
        ' column); the Length > 10 test skips the lookup while the array is still small. It is
        ' shown only for rows whose header Tag is numeric, and only to users whose Super text
        ' contains "-" & Plannr & "-" or whose Id1 equals the row header Tag.
        If e.RowIndex > -1 AndAlso e.ColumnIndex > -1 AndAlso IsNumeric(DataGridView1.Rows(e.RowIndex).HeaderCell.Tag) AndAlso TransfereNormToNextPeriode.Length > 10 AndAlso TransfereNormToNextPeriode(e.RowIndex + 1, e.ColumnIndex) IsNot Nothing AndAlso TransfereNormToNextPeriode(e.RowIndex + 1, e.ColumnIndex).ToString <> "" Then
            If InStr(Plan_funk.Logon_user.Super, "-" & Plannr & "-") > 0 OrElse DataGridView1.Rows(e.RowIndex).HeaderCell.Tag = Plan_funk.Logon_user.Id1 Then
                Dim table_rect_flyt As New Rectangle

                table_rect_flyt.Y = e.CellBounds.Y + e.CellBounds.Height - 10
                table_rect_flyt.Height = sender.rows(e.RowIndex).height
                table_rect_flyt.Width = 70
                ' The label box is 70 pixels wide and sits 10 pixels above the cell bottom. It is
                ' moved left 7 pixels per character so the text ends near the right edge, and a
                ' minus sign moves it back 3. Example "-12" starts at X + width + 4 - 21 + 3.
                table_rect_flyt.X = e.CellBounds.X + e.CellBounds.Width + 4 - (TransfereNormToNextPeriode(e.RowIndex + 1, e.ColumnIndex).ToString.Length * 7)
                If InStr(TransfereNormToNextPeriode(e.RowIndex + 1, e.ColumnIndex).ToString, "-") > 0 Then table_rect_flyt.X += 3
                Dim brush111 As New SolidBrush(Color.Black)
                Dim format As New System.Drawing.StringFormat()

                format.Alignment = StringAlignment.Near

                ' A value below -30 or above 30 gets a red box; anything from -30 to 30 inclusive
                ' is azure. The value is drawn in 6-point bold Verdana.
                If TransfereNormToNextPeriode(e.RowIndex + 1, e.ColumnIndex) < -30 Or TransfereNormToNextPeriode(e.RowIndex + 1, e.ColumnIndex) > 30 Then
                    e.Graphics.FillRectangle(Brushes.Red, table_rect_flyt)
                Else
                    e.Graphics.FillRectangle(Brushes.Azure, table_rect_flyt)
                End If
                e.Graphics.DrawString(TransfereNormToNextPeriode(e.RowIndex + 1, e.ColumnIndex), New Font("Verdana", 6, FontStyle.Bold), brush111, table_rect_flyt, format)
                brush111.Dispose()
            End If

        End If

        ' Content is painted last, so the cell's own value always sits above every overlay drawn
        ' earlier in this handler.
        e.PaintContent(e.CellBounds)
    End Sub

End Class
