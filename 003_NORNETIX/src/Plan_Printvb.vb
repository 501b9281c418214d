' Prints the rows of a shared DataGridView as a paged table as soon as the form loads, then closes
' the form. BeginPrint resets the paging state and sums the column widths. PrintPage then builds
' the column layout on the first page and draws a title, a date, a header band and as many rows as
' fit. The fields carry the next row index and the column positions from one PrintPage call to the
' next. Each page that runs out of room sets HasMorePages, so the printer asks for another page.
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Public Class Plan_Printvb
    ''' <summary>
    ''' Shared so the caller can assign the grid before the form is shown; every handler below reads
    ''' it without a null check.
    ''' </summary>
    Public Shared dataGridView1 As DataGridView
    Private strFormat As StringFormat 'Used to format the grid rows.
    ''' <summary>
    ''' Index 0 holds the fixed 100-unit row-header slot; indexes from 1 follow the grid's column
    ''' order. arrColumnWidths uses the same indexing.
    ''' </summary>
    Private arrColumnLefts As New ArrayList()
    Private arrColumnWidths As New ArrayList()
    Private iCellHeight As Integer = 0
    Private iTotalWidth As Integer = 0
    Private iRow As Integer = 0
    Private bFirstPage As Boolean = False
    Private bNewPage As Boolean = False
    Private iHeaderHeight As Integer = 0


    ''' <summary>
    ''' The form only drives the print; it closes straight after the dialog and print finish,
    ''' whether or not the user cancelled.
    ''' </summary>
    Private Sub Plan_Printvb_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call btnPrint_Click()
        Me.Close()

    End Sub


    Private Sub btnPrint_Click()


        Dim prtDialog As New PrintDialog()

        prtDialog.Document = PrintDocument1
        prtDialog.UseEXDialog = True

        ' Printing starts only when the user confirms the dialog; PrintDocument1 then raises
        ' BeginPrint and PrintPage.
        If DialogResult.OK = prtDialog.ShowDialog() Then
            Dim count As Integer = dataGridView1.Rows.Count
            PrintDocument1.DocumentName = "NorneTix - Oversigt"

            PrintDocument1.Print()
        End If

    End Sub

    ''' <summary>
    ''' Runs before the first page of each print job, so a repeated print starts again at row 0 with
    ''' the column layout rebuilt.
    ''' </summary>
    Private Sub printDocument1_BeginPrint() Handles PrintDocument1.BeginPrint
        Try
            strFormat = New StringFormat()
            strFormat.Alignment = StringAlignment.Near
            strFormat.LineAlignment = StringAlignment.Near
            strFormat.Trimming = StringTrimming.EllipsisCharacter

            arrColumnLefts.Clear()
            arrColumnWidths.Clear()
            iCellHeight = 0
            iRow = 0
            bFirstPage = True
            bNewPage = True

            ' Calculate the total width of the grid.
            iTotalWidth = 0
            For Each dgvGridCol As DataGridViewColumn In dataGridView1.Columns
                iTotalWidth += dgvGridCol.Width
            Next
            iTotalWidth += 100

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub printDocument1_PrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Try
            ' Set the left margin.
            Dim iLeftMargin As Integer = e.MarginBounds.Left
            ' Set the top margin.
            Dim iTopMargin As Integer = e.MarginBounds.Top
            ' Whether more pages have to be print or not.
            Dim bMorePagesToPrint As Boolean = False
            Dim iTmpWidth As Integer = 0

            ' For the first page to print set the cell widths.
            If bFirstPage Then
                Dim p As Double = dataGridView1.RowHeadersWidth / CDbl(iTotalWidth) * CDbl(iTotalWidth)
                iTmpWidth = Math.Floor(p * (e.MarginBounds.Width / CDbl(iTotalWidth)))

                arrColumnLefts.Add(iLeftMargin)
                arrColumnWidths.Add(100)
                iLeftMargin += 100
                For Each GridCol As DataGridViewColumn In dataGridView1.Columns

                    ' r equals the column width, so this scales each column into the page width left
                    ' after the fixed 100-unit row-header slot. Example: width 200, total 1000,
                    ' margin width 650 gives Floor(200 * 550 / 900) = 122.
                    Dim r As Double = GridCol.Width / CDbl(iTotalWidth) * CDbl(iTotalWidth)
                    iTmpWidth = Math.Floor(r * ((e.MarginBounds.Width - 100) / CDbl(iTotalWidth - 100)))


                    ' Recomputed for every column, so the header band height left after the loop
                    ' is the last column's measured height plus 11.
                    iHeaderHeight = e.Graphics.MeasureString(GridCol.HeaderText, GridCol.InheritedStyle.Font, iTmpWidth).Height + 11

                    ' Save width and height of headers
                    arrColumnLefts.Add(iLeftMargin)
                    arrColumnWidths.Add(iTmpWidth)
                    iLeftMargin += iTmpWidth

                Next
            End If

            ' Loop till all the grid rows not get printed.
            While iRow <= dataGridView1.Rows.Count - 1
                ' Hidden rows are skipped but still advance iRow.
                If dataGridView1.Rows(iRow).Visible Then
                    Dim GridRow As DataGridViewRow = dataGridView1.Rows(iRow)
                    iCellHeight = GridRow.Height + 5
                    Dim iCount As Integer = 0
                    ' Check whether the current page settings allows more rows to print.
                    If iTopMargin + iCellHeight >= e.MarginBounds.Height + e.MarginBounds.Top Then
                        bNewPage = True
                        bFirstPage = False
                        bMorePagesToPrint = True
                        Exit While
                    Else
                        ' bNewPage is set at BeginPrint and at every page break, so each page gets
                        ' the title, the date and the header band before its first row.
                        If bNewPage Then
                            ' Draw Header
                            e.Graphics.DrawString("Tjenesteplan - Oversigt", New Font(dataGridView1.Font, FontStyle.Bold),
                            Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top - e.Graphics.MeasureString("Customer Summary",
                            New Font(dataGridView1.Font, FontStyle.Bold), e.MarginBounds.Width).Height - 13)

                            ' Draw Date
                            Dim csdate As String = DateTime.Now.ToLongDateString + " " + DateTime.Now.ToShortTimeString
                            ' Right-aligns the date by starting it at the right margin minus its
                            ' measured width, on the same line as the title above the top margin.
                            e.Graphics.DrawString(csdate, New Font(dataGridView1.Font, FontStyle.Bold),
                            Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width - e.Graphics.MeasureString(csdate,
                            New Font(dataGridView1.Font, FontStyle.Bold), e.MarginBounds.Width).Width), e.MarginBounds.Top - e.Graphics.MeasureString("Customer Summary",
                            New Font(New Font(dataGridView1.Font, FontStyle.Bold), FontStyle.Bold), e.MarginBounds.Width).Height - 13)

                            ' Draw Columns
                            iTopMargin = e.MarginBounds.Top
                            ' Header cells start at slot 1; slot 0, the row-header column, gets no
                            ' header cell.
                            iCount += 1
                            For Each GridCol As DataGridViewColumn In dataGridView1.Columns
                                Dim ColFont As Font = GridCol.InheritedStyle.Font
                                ' Grids with exactly 14 columns get a 3-point header font; all
                                ' others use 6 points.
                                If dataGridView1.Columns.Count = 14 Then
                                    ColFont = New Font(dataGridView1.DefaultCellStyle.Font.FontFamily, 3)
                                Else
                                    ColFont = New Font(dataGridView1.DefaultCellStyle.Font.FontFamily, 6)
                                End If

                                e.Graphics.FillRectangle(New SolidBrush(Drawing.Color.LightGray),
                                New Rectangle(arrColumnLefts(iCount), iTopMargin,
                                arrColumnWidths(iCount), iHeaderHeight))

                                e.Graphics.DrawRectangle(Pens.Black,
                                    New Rectangle(arrColumnLefts(iCount), iTopMargin,
                                    arrColumnWidths(iCount), iHeaderHeight))

                                e.Graphics.DrawString(GridCol.HeaderText,
                                    ColFont, New SolidBrush(GridCol.InheritedStyle.ForeColor),
                                    New RectangleF(arrColumnLefts(iCount) - 0, iTopMargin,
                                    arrColumnWidths(iCount), iHeaderHeight), strFormat)
                                iCount += 1
                            Next
                            bNewPage = False
                            iTopMargin += iHeaderHeight
                        End If
                        ' Resets to slot 0 so each row begins with its row-header cell.
                        iCount = 0

                        ' Draw Rows
                        Dim eColFont As Font = (dataGridView1.Rows(iRow).HeaderCell.Style.Font)

                        eColFont = New Font(dataGridView1.DefaultCellStyle.Font.FontFamily, 7)

                        Dim cellBackColor As SolidBrush = New SolidBrush(dataGridView1.Rows(iRow).HeaderCell.Style.BackColor)
                        If dataGridView1.Rows(iRow).HeaderCell.Value.ToString = "þ" Then
                            iCellHeight -= 5
                        End If

                        ' A marker row of height 4 is then drawn only 2 units tall.
                        If dataGridView1.Rows(iRow).HeaderCell.Value.ToString = "þ" AndAlso iCellHeight = 4 Then
                            iCellHeight = 2
                        End If

                        ' For other rows, a cell height of 9 means a row height of 4 plus padding;
                        ' such rows are also drawn 2 units tall.
                        If dataGridView1.Rows(iRow).HeaderCell.Value.ToString <> "ÿ" AndAlso dataGridView1.Rows(iRow).HeaderCell.Value.ToString <> "þ" AndAlso iCellHeight = 9 Then
                            iCellHeight = 2
                        End If

                        e.Graphics.FillRectangle(cellBackColor,
                        New Rectangle(arrColumnLefts(iCount), iTopMargin,
                        arrColumnWidths(iCount), iCellHeight))

                        ' Header text is printed only for rows whose header value is neither of
                        ' the two marker values.
                        If dataGridView1.Rows(iRow).HeaderCell.Value.ToString <> "ÿ" AndAlso dataGridView1.Rows(iRow).HeaderCell.Value.ToString <> "þ" Then
                            e.Graphics.DrawString(dataGridView1.Rows(iRow).HeaderCell.Value.ToString, eColFont,
                                Brushes.Black, New RectangleF(arrColumnLefts(iCount) + 2, iTopMargin + 2,
                                arrColumnWidths(iCount), iCellHeight - 0), strFormat)
                        End If

                        ' A row with this marker following a row of height 4 prints the previous
                        ' row's header text in its own header slot.
                        If dataGridView1.Rows(iRow).HeaderCell.Value.ToString = "ÿ" AndAlso dataGridView1.Rows(iRow - 1).Height = 4 Then
                            e.Graphics.DrawString(dataGridView1.Rows(iRow - 1).HeaderCell.Value.ToString, eColFont,
                                Brushes.Black, New RectangleF(arrColumnLefts(iCount) + 2, iTopMargin + 2,
                                arrColumnWidths(iCount), iCellHeight - 0), strFormat)
                        End If

                        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(arrColumnLefts(iCount),
                        iTopMargin, arrColumnWidths(iCount), iCellHeight))

                        ' Print Right Aligned Cells
                        Dim oThisReturn = If(dataGridView1.Rows(iRow).DefaultCellStyle.Tag, New Norm.ReturnStruct)
                        Try
                            ' For an ordinary row followed by a hidden row, the hidden row's
                            ' balance is shown instead. On the last row, iRow + 1 is out of range,
                            ' and the empty Catch keeps the current row's value.
                            If dataGridView1.Rows(iRow).HeaderCell.Value.ToString <> "ÿ" AndAlso dataGridView1.Rows(iRow).HeaderCell.Value.ToString <> "þ" AndAlso dataGridView1.Rows(iRow + 1).Visible = False Then
                                oThisReturn = If(dataGridView1.Rows(iRow + 1).DefaultCellStyle.Tag, New Norm.ReturnStruct)
                            End If
                        Catch ex As Exception

                        End Try

                        ' The balance is right-aligned inside the row-header slot, over any header
                        ' text. Values at or below -0.1 print red; values strictly between -0.1
                        ' and 0.1 print light sea green; others print black. Example: -0.05 gives
                        ' green, -0.2 gives red, 0.5 gives black.
                        If oThisReturn.Ballance IsNot Nothing Then
                            Dim prtstrFormat As StringFormat = New StringFormat()
                            prtstrFormat.Alignment = StringAlignment.Far
                            Dim fltColor As SolidBrush = Brushes.Black

                            If oThisReturn.Ballance <= -0.1 Then
                                fltColor = Brushes.Red
                            End If
                            If oThisReturn.Ballance > -0.1 AndAlso oThisReturn.Ballance < 0.1 Then
                                fltColor = Brushes.LightSeaGreen
                            End If
                            e.Graphics.DrawString(oThisReturn.Ballance.ToString, New Font("Verdana", 6, FontStyle.Regular),
                            fltColor, New RectangleF(arrColumnLefts(iCount), iTopMargin + 2,
                            arrColumnWidths(iCount), iCellHeight), prtstrFormat)
                        End If

                        ' Moves past the row-header slot so each grid cell lines up with its
                        ' header at the same index.
                        iCount += 1
                        ' Print Cells Text
                        For Each oCell As DataGridViewCell In GridRow.Cells


                            ' Cells with no value get only a border, without fill or text.
                            If oCell.Value IsNot Nothing Then
                                Dim cellFont As Font = oCell.InheritedStyle.Font

                                ' Uses the same 14-column font rule as the header band.
                                If dataGridView1.Columns.Count = 14 Then
                                    cellFont = New Font(dataGridView1.DefaultCellStyle.Font.FontFamily, 3)
                                Else
                                    cellFont = New Font(dataGridView1.DefaultCellStyle.Font.FontFamily, 6)
                                End If


                                Dim cellColor As SolidBrush = New SolidBrush(oCell.InheritedStyle.BackColor)

                                e.Graphics.FillRectangle(cellColor,
                                New Rectangle(arrColumnLefts(iCount), iTopMargin,
                                arrColumnWidths(iCount), iCellHeight))

                                Dim cellForeColor As SolidBrush = New SolidBrush(oCell.InheritedStyle.ForeColor)
                                e.Graphics.DrawString(oCell.Value.ToString, cellFont,
                                    cellForeColor,
                                    New RectangleF(arrColumnLefts(iCount) + 2, iTopMargin + 2,
                                    arrColumnWidths(iCount), iCellHeight - 0), strFormat)
                                ' These brushes and the font are created anew for each cell and
                                ' released right after drawing it.
                                cellForeColor.Dispose()
                                cellColor.Dispose()
                                cellFont.Dispose()
                            End If
                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(arrColumnLefts(iCount),
                                iTopMargin, arrColumnWidths(iCount), iCellHeight))
                            iCount += 1
                        Next
                        cellBackColor.Dispose()
                        eColFont.Dispose()
                        ' Advances the drawing position by the possibly reduced cell height, so
                        ' short marker rows take up little space.
                        iTopMargin += iCellHeight
                    End If
                End If
                iRow += 1
            End While
            ' If more lines exist, print another page.
            If bMorePagesToPrint Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub


    Private Sub PrintDocument1_BeginPrint1(sender As Object, e As PrintEventArgs) Handles PrintDocument1.BeginPrint

    End Sub
End Class
