Imports System.Drawing.Printing
Imports System.Windows.Forms


''' <summary>
''' Prints the employee grid, then the coverage grid starting on a new page, then the collected
''' warnings. All state is Shared, so only one print job can run at a time.
''' </summary>
Public Class PrintAutoRoster
    ' ========= GRUNDLÆGGENDE VARIABLE =========
    Private Shared WithEvents PrintDoc As New Printing.PrintDocument
    Private Shared currentDGV As DataGridView      ' En pointer til nuværende grid vi printer fra
    Private Shared warnings As New List(Of String) ' Liste til at holde på advarslerne
    ''' <summary>
    ''' Selects the grid and page title; PrintPage switches it to False after the last employee row.
    ''' </summary>
    Private Shared printingDGV As Boolean = True   ' True mens vi printer dgvEmployee

    Private Shared dgvEmployee As DataGridView
    Private Shared dgvOptal As DataGridView

    Private Shared RowPos As Integer = 0
    Private Shared PageNo As Integer = 1
    Private Shared NewPage As Boolean = True

    Private Shared TotalWidth As Integer = 0
    Private Shared ColumnLefts As New List(Of Integer)
    Private Shared ColumnWidths As New List(Of Integer)

    Private Shared CellHeight As Integer = 18
    Private Shared HeaderHeight As Integer = 35

    Private Shared printTitle As String = ""

    ' ========= GRUNDLÆGGENDE PRINT FUNKTION =========
    Public Shared Sub PrintBothGrids(dgv As DataGridView, dgvOpt As DataGridView)
        Try
            dgvEmployee = dgv
            dgvOptal = dgvOpt

            ' Indsaml advarsler fra rækkerne med en header
            warnings.Clear()
            ' Only coverage rows with a row-header value and an orange cell style produce
            ' warnings, one warning per orange cell.
            For Each row As DataGridViewRow In dgvOptal.Rows
                If Not row.IsNewRow Then
                    Dim headerValue = row.HeaderCell.Value?.ToString()
                    If Not String.IsNullOrEmpty(headerValue) Then
                        ' Tjek alle celler i denne række for orange baggrund
                        For Each cell As DataGridViewCell In row.Cells
                            If cell.Style.BackColor = Color.Orange Then
                                Dim colName As String = dgvOptal.Columns(cell.ColumnIndex).HeaderText
                                Dim cellValue = cell.Value?.ToString()
                                Dim tooltipText = cell.ToolTipText

                                Dim warningText = $"{headerValue} - {colName}: {cellValue}"
                                If Not String.IsNullOrEmpty(tooltipText) Then
                                    ' Erstat linjeskift med komma og mellemrum for bedre formatering
                                    Dim cleanTooltip = tooltipText.Replace(vbCrLf, ", ").Replace(vbLf, ", ")
                                    warningText &= $" → {cleanTooltip}"
                                End If

                                warnings.Add(warningText)
                            End If
                        Next
                    End If
                End If
            Next

            ' Vis print dialog
            Using printDlg As New PrintDialog()
            printDlg.Document = PrintDoc
            printDlg.UseEXDialog = True

            If printDlg.ShowDialog() = DialogResult.OK Then
                PrintDoc.PrinterSettings = printDlg.PrinterSettings
                ' Set after copying the dialog's settings so every page prints landscape, whatever
                ' the printer default is.
                PrintDoc.DefaultPageSettings.Landscape = True ' Tving Landscape
                printTitle = "AutoRoster Oversigt"

                ' Start med dgvEmployee
                printingDGV = True
                currentDGV = dgvEmployee

                ' Reset pageno og rowpos
                PageNo = 1
                RowPos = 0
                NewPage = True

                ' Print dgvEmployee
                PrintDoc.Print()
            End If
            End Using

        Catch ex As Exception
            MessageBox.Show("Fejl ved print: " & ex.Message, "Print fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' ========= PRINT PROCESSING =========
    Private Shared Sub PrintDoc_BeginPrint(sender As Object, e As PrintEventArgs) Handles PrintDoc.BeginPrint
        ' Initialiser
        ColumnLefts.Clear()
        ' Empty lists plus PageNo = 1 and NewPage make the first PrintPage call compute the column
        ' layout.
        ColumnWidths.Clear()
        TotalWidth = 0
        PageNo = 1
        NewPage = True
        RowPos = 0
    End Sub

    Private Shared Sub PrintDoc_PrintPage(sender As Object, e As PrintPageEventArgs) Handles PrintDoc.PrintPage
        Dim top As Integer = e.MarginBounds.Top
        Dim left As Integer = e.MarginBounds.Left

        Try
            ' Beregn kolonnebredder første gang
            If PageNo = 1 AndAlso NewPage Then CalculateColumns(e)

            ' PRINT DOKUMENT Titel
            Dim titleFont As New Font("Arial", 12, FontStyle.Bold)
            Dim pageTitle As String = If(printingDGV, "Medarbejder Tildeling", "Dæknings Oversigt")
            e.Graphics.DrawString(pageTitle, titleFont, Brushes.Black, left, top)
            top += 25

            ' PRINT HEADER_KOLONNER
            If NewPage Then top = PrintHeaders(e, top, left) : NewPage = False

            ' Calculate how many content rows to printer per side
            Dim rowsPerPageCount As Integer = 0
            ' Reserves space for the header row and 60 units for the title and footer. For
            ' example, a margin height of 650 gives (650 - 35 - 60) / 18 ≈ 30.8, which CInt rounds
            ' to 31.
            Dim maxRowsPerPage As Integer = CInt((e.MarginBounds.Height - HeaderHeight - 60) / CellHeight)

            ' PRINT DATA RÆKKER
            While RowPos < currentDGV.Rows.Count AndAlso rowsPerPageCount < maxRowsPerPage
                Dim currentRow As DataGridViewRow = currentDGV.Rows(RowPos)

                If Not currentRow.IsNewRow Then
                    top = PrintRow(e, currentRow, top, left)
                    rowsPerPageCount += 1
                End If

                ' Advances past the new-row placeholder too, so it is never printed and cannot
                ' stall the loop.
                RowPos += 1 ' SKIP IT FOR NEXT PAGE
            End While

            ' PRINT SIDE NUMMER
            Dim pageInfo As String = $"Side {PageNo}"
            Dim footerFont As New Font("Arial", 8)
            ' Drawn at MarginBounds.Bottom, so the page number sits in the bottom margin.
            e.Graphics.DrawString(pageInfo, footerFont, Brushes.Black, e.MarginBounds.Right - 100, e.MarginBounds.Bottom)

            ' CHECK OM VI SKAL PRINTE FLERE INFO
            If RowPos < currentDGV.Rows.Count Then
                ' VI ER IKKE FÆRDIGE MED DENNE DGV
                e.HasMorePages = True
                PageNo += 1
                NewPage = True
            ElseIf printingDGV Then
                ' Skift til Optal DGV
                printingDGV = False
                ' The coverage grid gets a fresh page and its own page numbering from 1. Its
                ' columns are cleared so widths come from its own columns.
                currentDGV = dgvOptal
                RowPos = 0
                PageNo = 1
                NewPage = True
                e.HasMorePages = True
                ColumnLefts.Clear()
                ColumnWidths.Clear()
            Else
                ' Begge data dgv er printet, check om warnings skal printes også.
                If warnings.Count > 0 Then
                    ' Start på warnings sektion
                    top += 40
                    ' Warnings start 40 units below the last coverage row on the same page; those
                    ' that do not fit are printed on further pages.
                    e.HasMorePages = PrintWarnings(e, top, left)
                    If e.HasMorePages Then PageNo += 1
                Else
                    ' Ingen warnings, printer er færdig
                    e.HasMorePages = False
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("Fejl under udskrivning: " & ex.Message, "Fejl", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.HasMorePages = False
        End Try
    End Sub

    ' ========= SEPARAT RUTINE TIL BEREGNING AF COLUMN SIZE =========
    Private Shared Sub CalculateColumns(e As PrintPageEventArgs)
        ColumnLefts.Clear()
        ColumnWidths.Clear()
        TotalWidth = 0

        ' Beregn total bredde
        TotalWidth = 150 ' Plads til Medarbejder navn og titel
        For Each column As DataGridViewColumn In currentDGV.Columns
            If column.Visible Then TotalWidth += column.Width
        Next

        ' Beregn scale factor
        Dim GreyBox As Rectangle = e.MarginBounds
        ' For example, visible columns of 850 give a total of 1000; with a margin width of 900,
        ' the scale is 0.9, the name column is 135 and a 50-wide column is 45.
        Dim scaleFactor As Double = GreyBox.Width / TotalWidth

        ' Beregn kolonne positioner og bredder
        Dim left As Integer = GreyBox.Left
        Dim columnWidth As Integer

        ColumnLefts.Add(left)
        columnWidth = CInt(150 * scaleFactor) ' Medarbejder kolonne
        ColumnWidths.Add(columnWidth)
        left += columnWidth

        For Each column As DataGridViewColumn In currentDGV.Columns
            If column.Visible Then
                ' Each width is rounded separately, so the total can differ from the margin width
                ' by a few units.
                columnWidth = CInt(column.Width * scaleFactor)
                ColumnLefts.Add(left)
                ColumnWidths.Add(columnWidth)
                left += columnWidth
            End If
        Next
    End Sub

    ' ========= PRINT KOLONNE HOVED RÆKKERNE =========
    Private Shared Function PrintHeaders(e As PrintPageEventArgs, startTop As Integer, startLeft As Integer) As Integer
        Dim top As Integer = startTop
        Dim headerFont As New Font("Arial", 7, FontStyle.Bold)
        Dim headerBrush As Brush = Brushes.Black
        Dim backgroundBrush As New SolidBrush(Color.LightGray)

        ' PRINT HEADER BAGGRUND
        Dim headerIndex As Integer = 0

        ' PRINT HEADER FOR ROW FIRST COLUMN
        e.Graphics.FillRectangle(backgroundBrush, ColumnLefts(0), top, ColumnWidths(0), CellHeight)
        e.Graphics.DrawRectangle(Pens.Black, ColumnLefts(0), top, ColumnWidths(0), CellHeight)
        headerIndex += 1

        ' PRINT RESTEN AF KOLONNE HEADERS
        For Each column As DataGridViewColumn In currentDGV.Columns
            If column.Visible Then
                e.Graphics.FillRectangle(backgroundBrush, ColumnLefts(headerIndex), top, ColumnWidths(headerIndex), CellHeight)
                e.Graphics.DrawRectangle(Pens.Black, ColumnLefts(headerIndex), top, ColumnWidths(headerIndex), CellHeight)

                ' PRINT HEADER TEKST
                Dim headerText As String = column.HeaderText
                Dim textSize As SizeF = e.Graphics.MeasureString(headerText, headerFont)
                Dim textX As Single = ColumnLefts(headerIndex) + (ColumnWidths(headerIndex) - textSize.Width) / 2
                Dim textY As Single = top + (CellHeight - textSize.Height) / 2
                e.Graphics.DrawString(headerText, headerFont, headerBrush, textX, textY)
                headerIndex += 1
            End If
        Next

        Return top + CellHeight
    End Function

    ' ========= PRINT ÉN DATA RÆKKE FRA DGV =========
    Private Shared Function PrintRow(e As PrintPageEventArgs, row As DataGridViewRow, startTop As Integer, startLeft As Integer) As Integer
        Dim top As Integer = startTop
        Dim cellFont As New Font("Arial", 7)
        Dim cellIndex As Integer = 0

        ' PRINT HEADER CELL FØRST (DIN ÉN EKSTRA HEADER CELL)
        Dim headerValue = row.HeaderCell.Value?.ToString()
        ' The first-column box is drawn only when the row has a header value.
        If Not String.IsNullOrEmpty(headerValue) Then
            e.Graphics.DrawRectangle(Pens.Black, ColumnLefts(0), top, ColumnWidths(0), CellHeight)
            ' Tegn header tekst
            Dim textSize As SizeF = e.Graphics.MeasureString(headerValue, cellFont)
            Dim textY = top + (CellHeight - textSize.Height) / 2
            e.Graphics.DrawString(headerValue, cellFont, Brushes.Black, ColumnLefts(0) + 5, textY)
        End If

        ' Incremented unconditionally so data cells always start at index 1.
        cellIndex += 1

        ' Print alle synlige celler
        For Each cell As DataGridViewCell In row.Cells
            If currentDGV.Columns(cell.ColumnIndex).Visible Then
                ' Tegn cell baggrund og grid med EMPTY check
                Dim cellColor As Color = If(cell.Style.BackColor <> Color.Empty, cell.Style.BackColor, Color.White)
                Dim cellBrush As New SolidBrush(cellColor)
                e.Graphics.FillRectangle(cellBrush, ColumnLefts(cellIndex), top, ColumnWidths(cellIndex), CellHeight)
                cellBrush.Dispose()
                e.Graphics.DrawRectangle(Pens.Black, ColumnLefts(cellIndex), top, ColumnWidths(cellIndex), CellHeight)

                ' Tegn cell tekst
                Dim cellText As String = cell.Value?.ToString()
                If Not String.IsNullOrEmpty(cellText) Then
                    Dim textSize As SizeF = e.Graphics.MeasureString(cellText, cellFont)
                    Dim textX As Single = ColumnLefts(cellIndex) + (ColumnWidths(cellIndex) - textSize.Width) / 2
                    Dim textY As Single = top + (CellHeight - textSize.Height) / 2

                    ' Print tekst med EMPTY check
                    Dim textColor As Color = If(cell.Style.ForeColor <> Color.Empty, cell.Style.ForeColor, Color.Black)
                    Dim textBrush As New SolidBrush(textColor)
                    e.Graphics.DrawString(cellText, cellFont, textBrush, textX, textY)
                    textBrush.Dispose()
                End If
                cellIndex += 1
            End If
        Next

        Return top + CellHeight
    End Function

    ' ========= PRINT WARNINGS OVER MISSING QUALIFICATIONS =========
    Private Shared Function PrintWarnings(e As PrintPageEventArgs, startTop As Integer, startLeft As Integer) As Boolean
        Dim top As Integer = startTop
        Dim headerFont As New Font("Arial", 10, FontStyle.Bold)
        Dim warningFont As New Font("Arial", 7)

        ' PRINT WARNINGS HEADER
        e.Graphics.DrawString("ADVARSLER - Manglende Special Kompetence:", headerFont, Brushes.Red, startLeft, top)
        top += 20

        Dim pageNum As Integer = 1
        Dim printed As Integer = 0

        For Each warning As String In warnings
            ' CHECK MULIGHED FOR FORTSAT MULTI LINJE TEKST, inden næste advarsel.
            If top > e.MarginBounds.Bottom - 100 Then
                ' Limited space, the rest go on the next page
                pageNum += 1
                Exit For
            End If

            Dim warningText = $"⚠ {warning}"

            ' Calculate needed height for txt
            Dim maxWidth As Integer = e.MarginBounds.Width - 20 ' Small margin from edge
            ' The drawing rectangle stops 50 units above the bottom margin; text beyond it is
            ' clipped at a word boundary.
            Dim textArea As New RectangleF(startLeft, top, maxWidth, e.MarginBounds.Bottom - top - 50)

            ' Use StringFormat for better control af wrapping and clipping
            Dim textFormat As New StringFormat()
            textFormat.Trimming = StringTrimming.Word

            ' Tegn teksten i det tilgængelige område
            e.Graphics.DrawString(warningText, warningFont, Brushes.DarkOrange, textArea, textFormat)

            ' Beregn hvor mange linjer der faktisk bliver brugt i fuld bredde
            Dim measuredSize As SizeF = e.Graphics.MeasureString(warningText, warningFont, maxWidth)
            Dim actualHeight As Integer = CInt(Math.Ceiling(measuredSize.Height))

            ' Move down med så meget som faktisk blev brugt
            top += actualHeight + 3
            printed += 1
        Next

        ' Printed warnings are removed; any left ask for a further page.
        warnings.RemoveRange(0, printed)
        Return warnings.Count > 0
    End Function

End Class
