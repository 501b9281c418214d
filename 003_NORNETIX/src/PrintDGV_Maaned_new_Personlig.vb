''' <summary>
''' Prints a DataGridView as a landscape table of the columns the user picks, taking row labels, row
''' visibility and cell colours from Plan_new_OversigtLon.DataGridView1 at the same row indexes.
''' Print_DataGridView collects options through two dialogs and starts PrintDoc. BeginPrint then
''' resets the shared layout state, and PrintPage runs once per page. On page 1 it lays out the
''' column positions, and on every page it draws the title, the header row and as many rows as fit.
''' RowPos carries the next row from one PrintPage call to the next, and HasMorePages requests
''' another page. Because all state is held in shared fields, the second grid must have at least as
''' many rows as the printed grid.
''' </summary>
Public Class PrintDGV_Maaned_new_Personlig


    ''' <summary>
    ''' Entry point. The grid and all print state live in shared fields, so only one print can run
    ''' at a time. Cancelling either dialog returns without printing, and any exception here is
    ''' shown in a message box.
    ''' </summary>
    Public Shared Sub Print_DataGridView(ByVal dgv1 As DataGridView)
        Try
            ' Stored before anything else, because BeginPrint and PrintPage read the grid only
            ' through this shared field.
            dgv = dgv1

            ' The list is rebuilt on every call, so the options form lists only the header texts
            ' of columns that are visible at this moment.
            AvailableColumns.Clear()
            For Each col As DataGridViewColumn In dgv.Columns
                If col.Visible Then
                    AvailableColumns.Add(col.HeaderText)
                End If
            Next

            Using optionsForm As New PrintOptions_Maaned_new(AvailableColumns)
                If optionsForm.ShowDialog() <> DialogResult.OK Then
                    Return
                End If

                PrintTitle = optionsForm.PrintTitle
                PrintAllRows = optionsForm.PrintAllRows
                FitToPageWidth = optionsForm.FitToPageWidth
                ' Columns are matched by HeaderText from here on. Two visible columns with the
                ' same header text are both selected or both left out together.
                SelectedColumns = optionsForm.GetSelectedColumns()
            End Using

            ' BeginPrint clears this again. The reset here only covers the time between the
            ' dialogs and the start of printing.
            RowsPerPage = 0

            Using PrintForm As New System.Windows.Forms.PrintDialog()
            ' The dialog edits the settings of the shared PrintDoc. UseEXDialog selects the newer
            ' style of print dialog.
            PrintForm.Document = PrintDoc
            PrintForm.UseEXDialog = True

            If PrintForm.ShowDialog <> DialogResult.OK Then
                Return
            End If

            ' The chosen printer settings are copied back onto the document that is about to
            ' print.
            PrintDoc.PrinterSettings = PrintForm.PrinterSettings
            End Using

            ' This is set after the dialog closes, so every print comes out landscape whatever
            ' orientation was chosen in the dialog.
            PrintDoc.DefaultPageSettings.Landscape = True

            ' Runs synchronously. It raises BeginPrint once and then PrintPage repeatedly until a
            ' handler leaves HasMorePages False.
            PrintDoc.Print()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Shared dgv As DataGridView
    ''' <summary>
    ''' Header texts of the columns the user ticked. Every layout and drawing loop tests columns
    ''' against this list.
    ''' </summary>
    Private Shared SelectedColumns As List(Of String) = New List(Of String)()
    Private Shared AvailableColumns As List(Of String) = New List(Of String)()
    Private Shared PrintAllRows As Boolean = True
    Private Shared FitToPageWidth As Boolean = True

    Private Shared StrFormat As StringFormat
    Private Shared StrFormat1 As StringFormat
    Private Shared StrFormatComboBox As StringFormat
    Private Shared CellButton As Button
    Private Shared CellCheckBox As CheckBox
    Private Shared CellComboBox As ComboBox

    ''' <summary>
    ''' Declared as Short, like the other position fields, so a computed position or width above
    ''' 32767 fails the CType conversion with an overflow exception.
    ''' </summary>
    Private Shared TotalWidth As Short
    Private Shared RowPos As Short
    Private Shared NewPage As Boolean
    Private Shared PageNo As Short
    ''' <summary>
    ''' These three lists run in parallel and are indexed by a column's position among the selected
    ''' visible columns, not by its grid index. They are filled once, on page 1, and reused on every
    ''' later page.
    ''' </summary>
    Private Shared ColumnLefts As New ArrayList()
    Private Shared ColumnWidths As New ArrayList()
    Private Shared ColumnTypes As New ArrayList()
    Private Shared HeaderHeight As Short = 0
    ''' <summary>
    ''' Height of the row currently being drawn. It is taken from each grid row in turn.
    ''' </summary>
    Private Shared CellHeight As Short
    ''' <summary>
    ''' Counts the rows printed on page 1 only. PrintPage and DrawFooter use it after the row loop.
    ''' </summary>
    Private Shared RowsPerPage As Short
    ''' <summary>
    ''' One PrintDocument is shared by all calls. Its handlers are wired through Handles clauses, so
    ''' each call to Print reuses them.
    ''' </summary>
    Private Shared WithEvents PrintDoc As New Printing.PrintDocument()
    Private Shared PrintTitle As String = ""

    ''' <summary>
    ''' Prepares a fresh print run. It must finish before the first PrintPage, because that handler
    ''' relies on the cleared lists, on PageNo being 1 and on RowPos being 0.
    ''' </summary>
    Private Shared Sub PrintDoc_BeginPrint(ByVal sender As Object, ByVal e As Printing.PrintEventArgs) Handles PrintDoc.BeginPrint
        Try


            ' Used for data cells and row labels. The text is anchored top-left and cut with an
            ' ellipsis when it is too long.
            StrFormat = New StringFormat()
            StrFormat.Alignment = StringAlignment.Near
            StrFormat.LineAlignment = StringAlignment.Near
            StrFormat.Trimming = StringTrimming.EllipsisCharacter

            ' Used for header text. Trimming is assigned twice, and the later EllipsisCharacter is
            ' the value that takes effect. FitBlackBox lets glyphs extend past the layout
            ' rectangle.
            StrFormat1 = New StringFormat()
            StrFormat1.Alignment = StringAlignment.Near
            StrFormat1.LineAlignment = StringAlignment.Near
            StrFormat1.Trimming = StringTrimming.None
            StrFormat1.FormatFlags = StringFormatFlags.FitBlackBox
            StrFormat1.Trimming = StringTrimming.EllipsisCharacter

            StrFormatComboBox = New StringFormat()
            StrFormatComboBox.LineAlignment = StringAlignment.Near
            StrFormatComboBox.FormatFlags = StringFormatFlags.FitBlackBox
            StrFormatComboBox.Trimming = StringTrimming.EllipsisCharacter

            ' Clearing here is required because page 1 appends to these lists and never removes
            ' anything. Without it, a second print would index entries left over from the first.
            ColumnLefts.Clear()
            ColumnWidths.Clear()
            ColumnTypes.Clear()
            CellHeight = 0
            RowsPerPage = 0
            HeaderHeight = 0

            ' These controls are created once per run and then reused. Each one is resized and
            ' redrawn into a bitmap for every cell of its type.
            CellButton = New Button()
            CellCheckBox = New CheckBox()
            CellComboBox = New ComboBox()

            TotalWidth = 0
            ' Sums the widths of the selected visible columns. PrintPage replaces this total with
            ' a fixed value before it uses it.
            For Each DataGridViewTemp As DataGridViewColumn In dgv.Columns
                If DataGridViewTemp.Visible Then
                    ' Only add width if the column is in SelectedColumns
                    If SelectedColumns.Contains(DataGridViewTemp.HeaderText) Then
                        TotalWidth += DataGridViewTemp.Width
                    End If
                End If
            Next
            PageNo = 1
            NewPage = True
            RowPos = CType(0, Short)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Called once per page. It prints from RowPos onward, either stopping at the bottom margin
    ''' with HasMorePages True or finishing all rows.
    ''' </summary>
    Private Shared Sub PrintDoc_PrintPage(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
        Dim Top As Short = CType(e.MarginBounds.Top, Short)
        ' Columns start 70 units to the left of the left margin.
        Dim Left As Short = CType(e.MarginBounds.Left - 70, Short)

        Dim ColumnIndex As Short

        ' Fixed at 1100 on every page, which replaces the sum from BeginPrint. The fit-to-width
        ' scale is therefore margin width / 1100.
        TotalWidth = 1100

        Try
            ' The column layout is built only on page 1. Later pages reuse ColumnLefts,
            ' ColumnWidths and ColumnTypes unchanged.
            If PageNo = 1 Then

                For Each GridCol As DataGridViewColumn In dgv.Columns
                    If GridCol.Visible AndAlso SelectedColumns.Contains(GridCol.HeaderText) Then
                        Dim ColumnWidth As Short
                        If FitToPageWidth Then
                            ' The TotalWidth terms cancel out, leaving Floor(column width × margin
                            ' width / 1100). For example, a 110-wide column with a 1000-wide
                            ' margin area gives 100.
                            ColumnWidth = CType(Math.Floor((GridCol.Width / TotalWidth) * TotalWidth * (e.MarginBounds.Width / TotalWidth)), Short)
                        Else
                            ColumnWidth = CType(GridCol.Width, Short)
                        End If

                        ' The tallest selected column's measured header text sets the height. The
                        ' extra 11 is padding.
                        HeaderHeight = CType(Math.Max(HeaderHeight, e.Graphics.MeasureString(GridCol.HeaderText, GridCol.InheritedStyle.Font, ColumnWidth).Height + 11), Short)
                        ColumnLefts.Add(Left)
                        ColumnWidths.Add(ColumnWidth)
                        ColumnTypes.Add(GridCol.GetType())
                        ' Each following column starts where the previous one ends, so the left
                        ' positions increase in order of the grid's Columns collection.
                        Left += CType(ColumnWidth, Short)
                    End If
                Next
            End If

            Dim g As Integer = 0
            ' RowPos is not a loop-local variable. A page break leaves it on the unprinted row, so
            ' the next PrintPage call resumes at that row.
            Do While RowPos <= dgv.Rows.Count - 1
                Dim GridRow As DataGridViewRow = dgv.Rows(CInt(RowPos))
                Dim HeaderCellContent = Plan_new_OversigtLon.DataGridView1.Rows(RowPos).HeaderCell.Value
                ' A row is skipped when it is the new-row placeholder, or when only selected rows
                ' are printed and this row is not selected. It is also skipped when the row at the
                ' same index in Plan_new_OversigtLon.DataGridView1 is hidden, or when that row's
                ' header value equals the marker string.
                If GridRow.IsNewRow OrElse (Not PrintAllRows AndAlso Not GridRow.Selected) OrElse Not Plan_new_OversigtLon.DataGridView1.Rows(RowPos).Visible OrElse Plan_new_OversigtLon.DataGridView1.Rows(RowPos).HeaderCell.Value = "þ" Then

                    RowPos += CType(1, Short)
                    Continue Do
                End If

                If GridRow.IsNewRow OrElse (Not PrintAllRows AndAlso Not GridRow.Selected) Then
                    RowPos += CType(1, Short)
                    Continue Do
                End If

                If GridRow.IsNewRow OrElse (Not PrintAllRows AndAlso Not GridRow.Selected) Then
                    RowPos += CType(1, Short)
                    Continue Do
                End If

                CellHeight = CType(GridRow.Height, Short)

                ' The page breaks when the row would reach the bottom margin. For example, with a
                ' margin top of 100 and a height of 650 the bottom is 750, so a 22-high row at Top
                ' 740 gives 762 and moves to the next page.
                If Top + CellHeight >= e.MarginBounds.Height + e.MarginBounds.Top Then
                    ' At the start of a page Top still equals the margin top, because the header
                    ' has not yet moved it. This check therefore always prints at least one row
                    ' per page, and a row taller than the page cannot cause endless blank pages.
                    If Top <> e.MarginBounds.Top Then
                        DrawFooter(e, RowsPerPage)
                        ' RowPos is left unchanged so that the same row is drawn first on the next
                        ' page, under a new header.
                        NewPage = True
                        PageNo += 1
                        e.HasMorePages = True
                        Exit Sub
                    End If
                End If

                If NewPage Then

                    ' The bold title sits above the margin. Its baseline is lifted by the title's
                    ' measured height plus 13.
                    e.Graphics.DrawString(PrintTitle, New Font(dgv.Font, FontStyle.Bold), Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top - e.Graphics.MeasureString(PrintTitle, New Font(dgv.Font, FontStyle.Bold), e.MarginBounds.Width).Height - 13)
                    Dim printedAt As String = "Plan " & Now.ToLongDateString & " " & Now.ToShortTimeString
                    Dim fontSize As Single = 7
                    Dim fontFamily As New Font("Microsoft Sans Serif", fontSize)
                    ' The timestamp line is right-aligned. Its width is measured with the grid's
                    ' bold font while it is drawn at 7 points, and it is placed 50 units higher
                    ' than the title.
                    e.Graphics.DrawString(printedAt, New Font(fontFamily, FontStyle.Bold), Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width - e.Graphics.MeasureString(printedAt, New Font(dgv.Font, FontStyle.Bold), e.MarginBounds.Width).Width), e.MarginBounds.Top - 50 - e.Graphics.MeasureString(PrintTitle, New Font(New Font(dgv.Font, FontStyle.Bold), FontStyle.Bold), e.MarginBounds.Width).Height - 13)

                    Top = CType(e.MarginBounds.Top - 50, Short) ' Skub headeren en lopende meter op

                    ColumnIndex = 0

                    ' Header cells are drawn at each column's left position plus its own width,
                    ' which is the same offset the data cells use, so headers line up with the
                    ' data cells below them.
                    For Each GridCol As DataGridViewColumn In dgv.Columns
                        If GridCol.Visible AndAlso SelectedColumns.Contains(GridCol.HeaderText) Then
                            e.Graphics.FillRectangle(New SolidBrush(Drawing.Color.LightGray),
                                                      New Rectangle(CType(ColumnLefts.Item(ColumnIndex) + ColumnWidths(ColumnIndex), Integer),
                                                                  Top,
                                                                  CType(ColumnWidths(ColumnIndex), Integer),
                                                                  HeaderHeight))
                            e.Graphics.DrawRectangle(Pens.Black,
                                New Rectangle(CType(ColumnLefts.Item(ColumnIndex) + ColumnWidths(ColumnIndex), Integer),
                                              Top,
                                              CType(ColumnWidths(ColumnIndex), Integer),
                                              HeaderHeight))
                            ' The header text rectangle is 20 units wider than the shaded box, so
                            ' text can run slightly past the box's right edge.
                            e.Graphics.DrawString(GridCol.HeaderText,
                                                  GridCol.InheritedStyle.Font,
                                                  New SolidBrush(GridCol.InheritedStyle.ForeColor),
                                                  New RectangleF(CType(ColumnLefts(ColumnIndex) + ColumnWidths(ColumnIndex), Single), Top, CType(ColumnWidths(ColumnIndex) + 20, Single), HeaderHeight), StrFormat1)
                            ColumnIndex += 1
                        End If
                    Next
                    NewPage = False
                    ' Data rows start directly under the header. The header itself begins 50 units
                    ' above the margin top.
                    Top += HeaderHeight
                End If

                ColumnIndex = 0
                Dim CellValue As String = 0
                ' g counts only the rows that are actually printed and continues across pages.
                ' Even counts get the WhiteSmoke stripe on text and link cells.
                g = g + 1
                For Each Cel As DataGridViewCell In GridRow.Cells
                    If Cel.OwningColumn.Visible AndAlso SelectedColumns.Contains(Cel.OwningColumn.HeaderText) Then

                        ' Before the first selected column, the row label is drawn in the slot at
                        ' ColumnLefts(0). This is one column width to the left of where the first
                        ' data cell is placed.
                        If ColumnIndex = 0 Then
                            Dim Font As New Font("Segoe UI", 6) ' Adjust the font size as needed

                            Dim firstCellBackColor As Color = Plan_new_OversigtLon.DataGridView1.Rows(RowPos).HeaderCell.Style.BackColor
                            ' A colour whose alpha, blue and green are all 0 becomes white; red is
                            ' not checked. An unset style colour falls into this case, so it
                            ' prints as white instead of transparent black.
                            If firstCellBackColor.A = 0 And firstCellBackColor.B = 0 And firstCellBackColor.G = 0 Then
                                firstCellBackColor = Color.White
                            End If
                            e.Graphics.FillRectangle(New SolidBrush(firstCellBackColor), _
                                                     New Rectangle(ColumnLefts(ColumnIndex), Top, _
                                                                   CType(ColumnWidths(ColumnIndex) + 20, Integer), CellHeight))

                            Dim RowHeaderContent = Plan_new_OversigtLon.DataGridView1.Rows(RowPos).HeaderCell.Value

                            ' The label text comes from the header cell of the matching row in
                            ' Plan_new_OversigtLon.DataGridView1, drawn in 6-point Segoe UI.
                            e.Graphics.DrawString(Plan_new_OversigtLon.DataGridView1.Rows(RowPos).HeaderCell.Value, Font, _
                                                  New SolidBrush(Cel.InheritedStyle.ForeColor), _
                                                  New RectangleF(ColumnLefts(ColumnIndex), Top, _
                                                                 CType(ColumnWidths(ColumnIndex) + 20, Integer), CellHeight), StrFormat)
                            e.Graphics.DrawRectangle(Pens.Black, _
                                                     New Rectangle(ColumnLefts(ColumnIndex), Top, _
                                                                   CType(ColumnWidths(ColumnIndex), Integer), _
                                                                   CellHeight))
                        End If

                        Dim ParseddgvCell As DataGridView = Plan_new_OversigtLon.DataGridView1
                        ' Cel.ColumnIndex is the grid's own column index, so this reads the cell of
                        ' the same column in Plan_new_OversigtLon.DataGridView1.
                        Dim MyColumnDato = ParseddgvCell.Rows(RowPos).Cells(Cel.ColumnIndex).Style.BackColor
                        ' Access the background color of the cell at ColumnIndex and RowPos
                        Dim CellBackColor As Color = MyColumnDato

                        ' The same rule as for the row label applies here: when alpha, blue and
                        ' green are all zero, the cell background is drawn white.
                        If CellBackColor.A = 0 And CellBackColor.B = 0 And CellBackColor.G = 0 Then
                            CellBackColor = Color.White
                        End If

                        ' Draw the rectangle with the adjusted background color
                        e.Graphics.FillRectangle(New SolidBrush(CellBackColor), New Rectangle( _
                            CType(ColumnLefts(ColumnIndex), Integer) + CType(ColumnWidths(ColumnIndex), Integer), Top, _
                            CType(ColumnWidths(ColumnIndex), Integer), CellHeight))

                        ' The drawing style is chosen by the column type recorded on page 1. A
                        ' column of any other type still gets its background and border, but no
                        ' content.
                        If ColumnTypes(ColumnIndex) Is GetType(DataGridViewTextBoxColumn) OrElse ColumnTypes(ColumnIndex) Is GetType(DataGridViewLinkColumn) Then

                            StrFormat.Alignment = StringAlignment.Near
                            StrFormat.LineAlignment = StringAlignment.Near

                            ' An empty cell is written back into the grid as an empty string, so
                            ' printing changes Nothing values in the source grid.
                            If Cel.Value Is Nothing Then
                                Cel.Value = ""
                            End If

                            ' On even-numbered printed rows, this stripe is painted over the
                            ' colour fill drawn just above it.
                            If g Mod 2 = 0 Then
                                Dim rectBrush As New Rectangle( _
                                                   CType(ColumnLefts(ColumnIndex), Integer) + CType(ColumnWidths(ColumnIndex), Integer), Top, _
                                                   CType(ColumnWidths(ColumnIndex) + 20, Integer), CellHeight)
                                Dim brush As New SolidBrush(Color.WhiteSmoke)
                                e.Graphics.FillRectangle(brush, rectBrush)
                                brush.Dispose()
                            End If

                            Using TextBrush As New SolidBrush(Cel.InheritedStyle.ForeColor)
                                e.Graphics.DrawString(Cel.Value.ToString(), Cel.InheritedStyle.Font, _
                                                                                 TextBrush, _
                                                      New RectangleF(CType(ColumnLefts(ColumnIndex), Integer) + CType(ColumnWidths(ColumnIndex), Integer), Top, _
                                                                     CType(ColumnWidths(ColumnIndex) + 20, Integer), CellHeight), StrFormat)
                            End Using

                        ElseIf ColumnTypes(ColumnIndex) Is GetType(DataGridViewButtonColumn) Then

                            ' The reused Button is sized to the cell, rendered off-screen and
                            ' copied onto the page at the cell's position.
                            CellButton.Text = Convert.ToString(Cel.Value)
                            CellButton.Size = New Size(CType(ColumnWidths(ColumnIndex), Integer), CellHeight)
                            Dim ButtonBmp As New Bitmap(CellButton.Width, CellButton.Height)
                            CellButton.DrawToBitmap(ButtonBmp, New Rectangle(0, 0, ButtonBmp.Width, ButtonBmp.Height))
                            e.Graphics.DrawImage(ButtonBmp, New Point(CType(ColumnLefts(ColumnIndex), Integer) + CType(ColumnWidths(ColumnIndex), Integer), Top))
                            ButtonBmp.Dispose()

                        ElseIf ColumnTypes(ColumnIndex) Is GetType(DataGridViewCheckBoxColumn) Then

                            ' A 14×14 checkbox is centred in a white bitmap the size of the cell.
                            ' For a 60×22 cell it is drawn at (23, 4). A value that cannot convert
                            ' to Boolean throws, and the Catch then reports the error.
                            CellCheckBox.Size = New Size(14, 14)
                            CellCheckBox.Checked = CType(Cel.Value, Boolean)
                            Dim ChkBoxBmp As New Bitmap(CType(ColumnWidths(ColumnIndex), Integer), CellHeight)
                            Dim TempGraphics As Graphics = Graphics.FromImage(ChkBoxBmp)
                            TempGraphics.FillRectangle(Brushes.White, New Rectangle(0, 0, ChkBoxBmp.Width, ChkBoxBmp.Height))
                            CellCheckBox.DrawToBitmap(ChkBoxBmp, New Rectangle(CType(((ChkBoxBmp.Width - CellCheckBox.Width) / 2), Integer), CType(((ChkBoxBmp.Height - CellCheckBox.Height) / 2), Integer), CellCheckBox.Width, CellCheckBox.Height))
                            e.Graphics.DrawImage(ChkBoxBmp, New Point(CType(ColumnLefts(ColumnIndex), Integer) + CType(ColumnWidths(ColumnIndex), Integer), Top))
                            TempGraphics.Dispose()
                            ChkBoxBmp.Dispose()

                        ElseIf ColumnTypes(ColumnIndex) Is GetType(DataGridViewComboBoxColumn) Then

                            ' An empty combo box is drawn first, and the cell's text is then
                            ' written over it. The text is kept 16 units short of the cell's right
                            ' edge.
                            CellComboBox.Size = New Size(CType(ColumnWidths(ColumnIndex), Integer), CellHeight)
                            Dim ComboBoxBmp As New Bitmap(CellComboBox.Width, CellComboBox.Height)
                            CellComboBox.DrawToBitmap(ComboBoxBmp, New Rectangle(0, 0, ComboBoxBmp.Width, ComboBoxBmp.Height))
                            e.Graphics.DrawImage(ComboBoxBmp, New Point(CType(ColumnLefts(ColumnIndex), Integer) + CType(ColumnWidths(ColumnIndex), Integer), Top))
                            ComboBoxBmp.Dispose()
                            e.Graphics.DrawString(Convert.ToString(Cel.Value), Cel.InheritedStyle.Font, New SolidBrush(Cel.InheritedStyle.ForeColor), New RectangleF(CType((ColumnLefts(ColumnIndex) + ColumnWidths(ColumnIndex) + 1), Integer), Top, CType(ColumnWidths(ColumnIndex) - 16, Integer), CellHeight), StrFormatComboBox)

                        ElseIf ColumnTypes(ColumnIndex) Is GetType(DataGridViewImageColumn) Then

                            Dim CellSize As Rectangle = New Rectangle(CType(ColumnLefts(ColumnIndex) + ColumnWidths(ColumnIndex), Integer), Top, CType(ColumnWidths(ColumnIndex), Integer), CellHeight)
                            ' The image keeps its own pixel size and is centred in the cell. An
                            ' image larger than the cell spills past the cell's edges.
                            Dim ImageSize As Size = CType(Cel.FormattedValue, Image).Size
                            e.Graphics.DrawImage(Cel.FormattedValue, New Rectangle(CType(CellSize.X + CInt((CellSize.Width - ImageSize.Width) / 2), Integer), Top + CInt((CellSize.Height - ImageSize.Height) / 2), CType(Cel.FormattedValue, Image).Width, CType(Cel.FormattedValue, Image).Height))

                        End If

                        If ColumnIndex = 0 Then
                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(CType(ColumnLefts.Item(ColumnIndex) + ColumnWidths(ColumnIndex), Integer), Top, CType(ColumnWidths(ColumnIndex), Integer), CellHeight))
                        End If

                        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(CType(ColumnLefts.Item(ColumnIndex) + ColumnWidths(ColumnIndex), Integer), Top, CType(ColumnWidths(ColumnIndex), Integer), CellHeight))
                        ColumnIndex += 1
                    End If

                Next

                Top += CellHeight

                ' A 400-wide white strip starts just past the right edge of the last cell. For
                ' example, a last column at left 800 with width 60 ends at 920, so the strip
                ' starts at 921. This covers text drawn beyond the table, such as the extra 20
                ' units given to cell text. When no columns are selected, ColumnIndex - 1 is -1
                ' and the indexing throws.
                e.Graphics.FillRectangle(New SolidBrush(Color.White), New Rectangle(CType(ColumnLefts(ColumnIndex - 1) + (ColumnWidths(ColumnIndex - 1) * 2) + 1, Integer), CType(Top - CellHeight, Short), 400, CellHeight))

                RowPos += CType(1, Short)

                ' Tæl rækker pr side
                If PageNo = 1 Then
                    ' Only rows on page 1 are counted. Later pages leave RowsPerPage at its page-1
                    ' value.
                    RowsPerPage += CType(1, Short)
                End If
            Loop

            ' If nothing was printed on page 1, the handler returns with HasMorePages False, so
            ' the job ends after this page.
            If RowsPerPage = 0 Then Exit Sub

            DrawFooter(e, RowsPerPage)
            ' All rows are done, so the document finishes on this page.
            e.HasMorePages = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Called at each page break and after the last row, with the row count from page 1.
    ''' </summary>
    Private Shared Sub DrawFooter(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal RowsPerPage As Integer)
        ' Ignorer sidehoved og sidnummer
        Dim RowsCount As Integer
        ' When all rows are printed, the count comes from the grid's rows, with separate handling
        ' for a trailing new-row placeholder. Otherwise it is the number of selected rows.
        If PrintAllRows Then
            If dgv.Rows(dgv.Rows.Count - 1).IsNewRow Then
                RowsCount = dgv.Rows.Count - 2
            Else
                RowsCount = dgv.Rows.Count - 1
            End If
        Else
            RowsCount = dgv.SelectedRows.Count
        End If
    End Sub

End Class
