' Prints a DataGridView through a WinForms PrintDocument, with the layout worked out as the pages
' are drawn. Print_DataGridView gathers options and a printer, then calls Print. That raises
' BeginPrint once, which resets the shared state, and then PrintPage once per page until
' HasMorePages stays false. All state is Shared, so RowPos, PageNo and the column layout carry
' over from one PrintPage call to the next. After the last grid row, a calendar text for the
' plan's week is drawn, on a page of its own if it does not fit.
Imports System.Drawing.Printing
Imports System.Windows.Forms

Public Class PrintDGV_new
    ''' <summary>
    ''' StrFormat is shared by header and text cells, and each use sets its own Alignment and
    ''' LineAlignment before drawing; StrFormatComboBox stays single-line for combo box text.
    ''' </summary>
    Private Shared StrFormat As StringFormat, StrFormatComboBox As StringFormat
    ''' <summary>
    ''' WithEvents lets the Handles clauses below bind BeginPrint and PrintPage to this one shared
    ''' document.
    ''' </summary>
    Private Shared WithEvents PrintDoc As New PrintDocument

    Private Shared PrintTitle As String = ""

    ''' <summary>
    ''' These hidden controls are created in BeginPrint and used only as renderers: each cell of
    ''' that type is drawn by resizing one of them and copying it to a bitmap.
    ''' </summary>
    Private Shared CellButton As Button
    Private Shared CellCheckBox As CheckBox
    Private Shared CellComboBox As ComboBox

    ''' <summary>
    ''' TotalWidth is the sum of the selected grid column widths, and RowPos is the next grid row
    ''' index to print. RowPos survives between PrintPage calls so that printing resumes where the
    ''' last page stopped.
    ''' </summary>
    Private Shared TotalWidth, RowPos As Int16
    ''' <summary>
    ''' NewPage is True when the next drawn row must first be preceded by the title, the calendar
    ''' line and the column header row.
    ''' </summary>
    Private Shared NewPage As Boolean
    Private Shared PageNo As Int16
    ''' <summary>
    ''' ColumnLefts, ColumnWidths and ColumnTypes are parallel lists with one entry per printed
    ''' column, in grid column order. They are filled on page 1 and indexed by ColIndex on every
    ''' page.
    ''' </summary>
    Private Shared ColumnLefts As New ArrayList
    Private Shared ColumnWidths As New ArrayList
    Private Shared ColumnTypes As New ArrayList
    ''' <summary>
    ''' RowsPerPage counts the rows drawn on page 1 only; zero at the end of a page means nothing
    ''' was printed.
    ''' </summary>
    Private Shared CellHeight, RowsPerPage As Int16

    Private Shared dgv As DataGridView
    ''' <summary>
    ''' Columns are matched by HeaderText, so two visible columns with the same header are both
    ''' included when that header is selected.
    ''' </summary>
    Private Shared SelectedColumns As New List(Of String)
    Private Shared AvailableColumns As New List(Of String)

    Private Shared PrintAllRows As Boolean = True
    Private Shared FitToPageWidth As Boolean = True
    Private Shared HeaderHeight As Int16 = 0
    ''' <summary>
    ''' Portrait is read only when Print_DataGridView runs, so the caller must set it before
    ''' calling.
    ''' </summary>
    Public Shared Portrait As Boolean

    ''' <summary>
    ''' Returns without printing if either dialog is cancelled; any exception is shown in a message
    ''' box rather than thrown.
    ''' </summary>
    Public Shared Sub Print_DataGridView(ByVal dgv1 As DataGridView)
        Try


            dgv = dgv1
            AvailableColumns.Clear()

            ' Only visible columns are offered in the options dialog, and later steps also check
            ' Visible, so hidden columns never print.
            For Each c As DataGridViewColumn In dgv.Columns
                If c.Visible = True Then
                    AvailableColumns.Add(c.HeaderText)
                End If
            Next
            ' The options are copied into the shared fields before the dialog is disposed at End
            ' Using.
            Using PrintOptions_new = New PrintOptions_new(AvailableColumns)
            If PrintOptions_new.ShowDialog() <> DialogResult.OK Then Exit Sub
            PrintTitle = PrintOptions_new.PrintTitle
            PrintAllRows = PrintOptions_new.PrintAllRows
            FitToPageWidth = PrintOptions_new.FitToPageWidth
            SelectedColumns = PrintOptions_new.GetSelectedColumns()
            End Using

            RowsPerPage = Nothing

            ' The print dialog edits PrintDoc's settings directly; they are copied back explicitly
            ' afterwards.
            Using PrintDialog As New PrintDialog
            PrintDialog.Document = PrintDoc
            PrintDialog.UseEXDialog = True
            If PrintDialog.ShowDialog <> DialogResult.OK Then Exit Sub
            PrintDoc.PrinterSettings = PrintDialog.PrinterSettings
            End Using

            ' Orientation is applied after the print dialog, so it overrides any orientation
            ' chosen there.
            If Portrait = True Then
                PrintDoc.DefaultPageSettings.Landscape = False
            Else
                PrintDoc.DefaultPageSettings.Landscape = True
            End If

            ' Print runs synchronously: BeginPrint and then each PrintPage are raised before this
            ' call returns.
            PrintDoc.Print()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Everything PrintPage builds is reset here, because the same shared document and lists are
    ''' reused on every print.
    ''' </summary>
    Private Shared Sub PrintDoc_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles PrintDoc.BeginPrint
        Try
            StrFormat = New StringFormat
            StrFormat.Alignment = StringAlignment.Near
            StrFormat.LineAlignment = StringAlignment.Center
            StrFormat.Trimming = StringTrimming.EllipsisCharacter

            StrFormatComboBox = New StringFormat
            StrFormatComboBox.LineAlignment = StringAlignment.Center
            StrFormatComboBox.FormatFlags = StringFormatFlags.NoWrap
            StrFormatComboBox.Trimming = StringTrimming.EllipsisCharacter

            ' The layout lists must be empty, because PrintPage appends to them on page 1 and
            ' reads them by position afterwards.
            ColumnLefts.Clear()
            ColumnWidths.Clear()
            ColumnTypes.Clear()
            CellHeight = Nothing
            RowsPerPage = Nothing
            HeaderHeight = 0

            ' New control instances are made for each print job; their drawn appearance serves as
            ' the image of button, check box and combo box cells.
            CellButton = New Button
            CellCheckBox = New CheckBox
            CellComboBox = New ComboBox

            TotalWidth = Nothing

            ' The sum of selected visible column widths is the basis for scaling columns when
            ' FitToPageWidth is on.
            For Each GridCol As DataGridViewColumn In dgv.Columns
                If GridCol.Visible = True AndAlso SelectedColumns.Contains(GridCol.HeaderText) Then

                    TotalWidth += GridCol.Width
                End If
            Next

            ' RowPos is reset to 0 here, so printing always starts from the first grid row.
            PageNo = 1
            NewPage = True
            RowPos = Nothing

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Each call draws one page. It starts at the margin top, with Left shifted 70 units left of
    ''' the margin, and moves Top down by each row's height.
    ''' </summary>
    Private Shared Sub PrintDoc_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles PrintDoc.PrintPage
        Dim ExtraHeight As Integer
        Dim ColIndex As Int16
        Dim Top As Int16 = e.MarginBounds.Top
        Dim Left As Int16 = e.MarginBounds.Left - 70

        Dim CalendarString As String
        Try

            ' The column layout is built once, on the first page, and reused unchanged on later
            ' pages.
            If PageNo = 1 Then

                For Each GridCol As DataGridViewColumn In dgv.Columns
                    If GridCol.Visible = True AndAlso SelectedColumns.Contains(GridCol.HeaderText) Then

                        Dim ColWidth As Int16
                        If FitToPageWidth Then
                            ' The expression reduces to Width × margin width ÷ TotalWidth, plus
                            ' 15. For example, a 100-wide column out of 400 total on an 800-wide
                            ' margin gives floor(200) + 15 = 215.
                            ColWidth = Math.Floor(GridCol.Width / TotalWidth * TotalWidth * (e.MarginBounds.Width / TotalWidth)) + 15
                        Else
                            ColWidth = GridCol.Width
                        End If

                        Dim textSize As SizeF = e.Graphics.MeasureString(GridCol.HeaderText, GridCol.InheritedStyle.Font, ColWidth)
                        ' The header row is as tall as the tallest wrapped header text plus 11,
                        ' measured within each column's width.
                        HeaderHeight = Math.Max(HeaderHeight, textSize.Height + 11) ' max height of header

                        ColumnLefts.Add(Left)
                        ColumnWidths.Add(ColWidth)
                        ColumnTypes.Add(GridCol.GetType)
                        Left += ColWidth
                    End If
                Next
            End If

            ' Rows are visited by index, and the loop runs until RowPos passes the last row or a
            ' page break exits the sub.
            Do While RowPos <= (dgv.Rows.Count - 1)

                Dim GridRow As DataGridViewRow = dgv.Rows(RowPos)

                ' skip if is the blank row

                If ((GridRow.IsNewRow _
                    OrElse (PrintAllRows = False AndAlso GridRow.Selected = False)) _
                    Or Plan_new.DGV1ST(RowPos).Print <> "1" Or (Plan_new.DataGridView1.Rows(CInt(RowPos)).Visible = False)) Then

                    ' RowPos indexes both this grid and Plan_new's DGV1ST and DataGridView1, so
                    ' rows are matched by position. A row prints only if its DGV1ST Print value is
                    ' "1" and the matching Plan_new row is visible.
                    RowPos += 1

                    Continue Do
                End If

                If (GridRow.IsNewRow _
                    OrElse (PrintAllRows = False AndAlso GridRow.Selected = False)) Then

                    RowPos += 1

                    Continue Do
                End If

                ' Each printed row is 4 units taller than its grid row.
                CellHeight = (GridRow.Height + 4)

                ' On a page break, RowPos is not advanced, so the same row starts the next page.
                ' When Top is 100 or less, the row is drawn even if it crosses the bottom margin.
                If Top + CellHeight >= e.MarginBounds.Height + e.MarginBounds.Top AndAlso (Top > 100) Then
                    DrawFooter(e, RowsPerPage)
                    NewPage = True
                    PageNo += 1
                    e.HasMorePages = True
                    Exit Sub
                Else
                    If NewPage Then

                        ' Draw header
                        e.Graphics.DrawString(PrintTitle, New Font(dgv.Font, FontStyle.Bold), Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top - e.Graphics.MeasureString(PrintTitle, New Font(dgv.Font, FontStyle.Bold), e.MarginBounds.Width).Height - 13)


                        ' The week number comes from Plan_new's start date, and the print time is
                        ' the current local time.
                        CalendarString = "Tjenesteplan uge: " & DatoHelper.Date2Weeknumber(Plan_new.Datestart.Value) & "  -  Udskrevet " & Now.ToLongDateString & " " & Now.ToShortTimeString

                        Dim customFont As New Font("Microsoft Sans Serif", 7)

                        ' The 7-point text is placed from a width measured in the grid font, so
                        ' its right edge depends on that font, not on the 7-point one.
                        e.Graphics.DrawString(CalendarString, New Font(customFont, FontStyle.Regular), Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width - e.Graphics.MeasureString(CalendarString, New Font(dgv.Font, FontStyle.Regular), e.MarginBounds.Width).Width) + 15,
                                            e.MarginBounds.Top - 50 - e.Graphics.MeasureString(PrintTitle, New Font(New Font(dgv.Font, FontStyle.Regular), FontStyle.Regular), e.MarginBounds.Width).Height - 13)


                        ' The header row starts 50 units above the top margin, and the first data
                        ' row follows directly below it.
                        Top = e.MarginBounds.Top - 50
                        ColIndex = 0

                        For Each GridCol As DataGridViewColumn In dgv.Columns
                            If GridCol.Visible = True AndAlso SelectedColumns.Contains(GridCol.HeaderText) Then
                                e.Graphics.FillRectangle(New SolidBrush(Drawing.Color.LightGray), New Rectangle(ColumnLefts(ColIndex), Top, ColumnWidths(ColIndex), HeaderHeight))
                                e.Graphics.DrawRectangle(Pens.Gray, New Rectangle(ColumnLefts(ColIndex), Top, ColumnWidths(ColIndex), HeaderHeight))

                                ' Header text is centred both ways; text cells set StrFormat back
                                ' to Near before their own drawing.
                                StrFormat.Alignment = StringAlignment.Center
                                StrFormat.LineAlignment = StringAlignment.Center
                                e.Graphics.DrawString(GridCol.HeaderText, GridCol.InheritedStyle.Font, New SolidBrush(GridCol.InheritedStyle.ForeColor), New RectangleF(ColumnLefts(ColIndex), Top, ColumnWidths(ColIndex), HeaderHeight), StrFormat)
                                ColIndex += 1
                            End If
                        Next

                        ' The header is drawn only once per page, because NewPage is cleared until
                        ' the next page break sets it again.
                        NewPage = False
                        Top += HeaderHeight
                    End If

                    ' ColIndex advances only for printed cells, keeping it aligned with the layout
                    ' lists built from the same column order.
                    ColIndex = 0

                    For Each GridCell As DataGridViewCell In GridRow.Cells
                        If (GridCell.OwningColumn.Visible = True AndAlso SelectedColumns.Contains(GridCell.OwningColumn.HeaderText)) Then

                            If ColumnTypes(ColIndex) Is GetType(DataGridViewTextBoxColumn) OrElse ColumnTypes(ColIndex) Is GetType(DataGridViewLinkColumn) Then

                                StrFormat.Alignment = StringAlignment.Near
                                StrFormat.LineAlignment = StringAlignment.Near

                                ' The background uses the cell's own Style.BackColor, not the
                                ' inherited one, so a cell with no colour of its own gets no
                                ' colour fill.
                                Using BackBrush As New SolidBrush(GridCell.Style.BackColor)
                                    e.Graphics.FillRectangle(BackBrush, New Rectangle(ColumnLefts(ColIndex), Top, ColumnWidths(ColIndex), CellHeight))
                                End Using

                                ' Any failure while drawing the value, such as a Nothing value, is
                                ' swallowed, and the cell is left without text.
                                Try

                                    Using ForeBrush As New SolidBrush(GridCell.InheritedStyle.ForeColor)
                                        e.Graphics.DrawString(GridCell.Value.ToString, GridCell.InheritedStyle.Font, ForeBrush, New RectangleF(ColumnLefts(ColIndex) + 2, Top + 1 + 3, ColumnWidths(ColIndex), CellHeight), StrFormat)
                                    End Using

                                Catch
                                End Try

                            ElseIf ColumnTypes(ColIndex) Is GetType(DataGridViewButtonColumn) Then

                                ' The shared button is given this cell's text and size, then its
                                ' rendered image is copied to the page.
                                CellButton.Text = GridCell.Value.ToString()
                                CellButton.Size = New Size(ColumnWidths(ColIndex), CellHeight)

                                Using btnBMP As New Bitmap(CellButton.Width, CellButton.Height)
                                    CellButton.DrawToBitmap(btnBMP, New Rectangle(0, 0, btnBMP.Width, btnBMP.Height))
                                    e.Graphics.DrawImage(btnBMP, New Point(ColumnLefts(ColIndex), Top))
                                End Using

                            ElseIf ColumnTypes(ColIndex) Is GetType(DataGridViewCheckBoxColumn) Then

                                ' A 14×14 check box is centred on a white bitmap of the cell's
                                ' size. GridCell.Value is converted to Boolean for Checked.
                                CellCheckBox.Size = New Size(14, 14)
                                CellCheckBox.Checked = GridCell.Value

                                Using cbxBMP As New Bitmap(ColumnWidths(ColIndex), CellHeight)
                                    Using tempGrphcs As Graphics = Graphics.FromImage(cbxBMP)
                                        tempGrphcs.FillRectangle(Brushes.White, New Rectangle(0, 0, cbxBMP.Width, cbxBMP.Height))
                                    End Using
                                    CellCheckBox.DrawToBitmap(cbxBMP, New Rectangle(CInt((cbxBMP.Width - CellCheckBox.Width) / 2), CInt((cbxBMP.Height - CellCheckBox.Height) / 2), CellCheckBox.Width, CellCheckBox.Height))
                                    e.Graphics.DrawImage(cbxBMP, New Point(ColumnLefts(ColIndex), Top))
                                End Using

                            ElseIf ColumnTypes(ColIndex) Is GetType(DataGridViewComboBoxColumn) Then

                                ' An empty combo box is drawn as the cell background, and the
                                ' value is written over it. The last 16 units of width are left
                                ' for the drop-down arrow.
                                CellComboBox.Size = New Size(ColumnWidths(ColIndex), CellHeight)

                                Using cbxBMP As New Bitmap(CellComboBox.Width, CellComboBox.Height)
                                    CellComboBox.DrawToBitmap(cbxBMP, New Rectangle(0, 0, cbxBMP.Width, cbxBMP.Height))
                                    e.Graphics.DrawImage(cbxBMP, New Point(ColumnLefts(ColIndex), Top))
                                End Using

                                Using ComboBrush As New SolidBrush(GridCell.InheritedStyle.ForeColor)
                                    e.Graphics.DrawString(GridCell.Value.ToString, GridCell.InheritedStyle.Font, ComboBrush, New RectangleF(ColumnLefts(ColIndex) + 1, Top, ColumnWidths(ColIndex) - 16, CellHeight), StrFormatComboBox)
                                End Using

                            ElseIf ColumnTypes(ColIndex) Is GetType(DataGridViewImageColumn) Then

                                ' The image is centred in the cell at its own size; it is not
                                ' scaled to fit.
                                Dim CellSize As Rectangle = New Rectangle(ColumnLefts(ColIndex), Top, ColumnWidths(ColIndex), CellHeight)
                                Dim ImageSize As Size = CType(GridCell.FormattedValue, Image).Size
                                e.Graphics.DrawImage(GridCell.FormattedValue, New Rectangle(ColumnLefts(ColIndex) + CInt(((CellSize.Width - ImageSize.Width) / 2)), Top + CInt((CellSize.Height - ImageSize.Height) / 2), CType(GridCell.FormattedValue, Image).Width, CType(GridCell.FormattedValue, Image).Height))
                            End If

                            ' Every printed cell gets a gray border, whatever its type.
                            e.Graphics.DrawRectangle(Pens.Gray, New Rectangle(ColumnLefts(ColIndex), Top + 0, ColumnWidths(ColIndex), CellHeight + ExtraHeight))
                            ColIndex += 1
                        End If
                    Next

                    Top += CellHeight + ExtraHeight
                    ExtraHeight = Nothing
                    ' Advancing RowPos only after a row is drawn is what lets the next call resume
                    ' at the correct row.
                    RowPos += 1

                    If PageNo = 1 Then
                        RowsPerPage += 1
                    End If
                End If
            Loop

            ' If page 1 drew no rows, the footer and calendar are skipped, and the job ends with
            ' this single page.
            If RowsPerPage = Nothing Then Exit Sub

            DrawFooter(e, RowsPerPage)
            e.HasMorePages = False
            Dim dato As String
            ' The week runs from Plan_new's start date to six days later; both dates pass through
            ' DatoHelper.datotodate before the calendar text is fetched.
            dato = DatoHelper.datotodate(Plan_new.Datestart.Value.ToShortDateString)

            Dim datefin As String = DatoHelper.datotodate(Plan_new.Datestart.Value.AddDays(6).ToShortDateString)

            Dim kal1 As String = print_plan_sub.Hent_kalender(dato, datefin)

            Dim customFont1 As New Font("Microsoft Sans Serif", 11)


            ' The calendar text is drawn at left 20, starting directly below the last printed row; text that
            ' would cross the bottom margin goes to the top of a page of its own, as a row does.
            If Top + e.Graphics.MeasureString(kal1, customFont1).Height >= e.MarginBounds.Bottom AndAlso Top > e.MarginBounds.Top Then
                ' NewPage stays False and RowPos is already past the last row, so the next call
                ' draws no header and no rows. Top restarts at the margin top, which fails the Top
                ' > MarginBounds.Top test, so the calendar is then drawn there.
                PageNo += 1
                e.HasMorePages = True
                Exit Sub
            End If
            ' The text is drawn at x = 20, independent of the page margins.
            e.Graphics.DrawString(kal1, New Font(customFont1, FontStyle.Regular), Brushes.Black, 20, Top)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Only pagenos is computed. When PrintAllRows is on, it is the row count minus one, or minus
    ''' two if the last row is the new-row placeholder; for example, 10 rows with a placeholder
    ''' gives 8. Otherwise it is the number of selected rows.
    ''' </summary>
    Private Shared Sub DrawFooter(ByVal e As PrintPageEventArgs, ByVal RowsPerPage As Int32)
        Dim pagenos As Integer
        If PrintAllRows = True Then
            If dgv.Rows(dgv.Rows.Count - 1).IsNewRow Then
                pagenos = dgv.Rows.Count - 2
            Else
                pagenos = dgv.Rows.Count - 1
            End If
        Else
            pagenos = dgv.SelectedRows.Count
        End If

    End Sub
End Class
