' Prints a DataGridView across as many pages as its rows need, as a layout of bordered boxes. A
' PrintJob pairs the grid with a title. GridPrinter.PrintPage has the signature of a PrintPage
' event handler, and its NextRow field is the only state it keeps between pages. Only the first
' page gets the title and the column headers. Every page gets a grey row-header column and the
' cells, each with its own background colour.
Imports System.Drawing.Printing

Partial Public Class Udrul_Admin
    Inherits System.Windows.Forms.Form

    ''' <summary>The grid and the title text that GridPrinter prints.</summary>
    Friend NotInheritable Class PrintJob
        Public Grid As DataGridView
        Public Title As String
    End Class

    Partial Friend NotInheritable Class GridPrinter

        ''' <summary>
        ''' PrintPage advances this field but never resets it, so printing again with the same
        ''' GridPrinter requires setting it back to 0 first.
        ''' </summary>
        Public NextRow As Integer
        Public Job As Udrul_Admin.PrintJob

        ''' <summary>
        ''' Draws one printed page and is called again while HasMorePages is True. NextRow carries the
        ''' next row index between pages, so it must be 0 when a print job starts.
        ''' </summary>
        Friend Sub PrintPage(ps As Object, pe As PrintPageEventArgs)
            Dim gfx As Graphics = pe.Graphics
            Dim left As Single = pe.MarginBounds.Left
            Dim top As Single = pe.MarginBounds.Top
            Dim colCount As Integer
            Dim headerWidth, colWidth As Single
            Dim cellFont As Font
            If NextRow = 0 Then
                Dim titleFont As New Font(Job.Grid.Font.FontFamily, 12.0F, FontStyle.Bold)
                ' Only the trimmed text before the first "/" is shown, so "Week 12 / Admin" prints
                ' as "Week 12". A title without "/" is used whole.
                Dim title As String = If(Job.Title.Contains("/"), Job.Title.Substring(0, Job.Title.IndexOf("/")).Trim(), Job.Title)
                gfx.DrawString(title, titleFont, Brushes.Black, left, top)
                top += titleFont.GetHeight(gfx) + 10.0F
                titleFont.Dispose()
            End If
            colCount = Job.Grid.Columns.Count
            headerWidth = 120.0F
            ' The 120-unit row-header column is taken off first and the rest is shared evenly. For
            ' example, a 700-wide margin area with 5 columns gives (700 - 120) / 5 = 116 per
            ' column.
            colWidth = (pe.MarginBounds.Width - headerWidth) / colCount
            If NextRow = 0 Then
                Dim headerFont As New Font(Job.Grid.Font.FontFamily, 9.0F, FontStyle.Bold)
                Dim headerHeight As Single = headerFont.GetHeight(gfx) + 8.0F
                For col As Integer = 0 To colCount - 1
                    Dim rect As New RectangleF(left + headerWidth + col * colWidth, top, colWidth, headerHeight)
                    ' Column indexes 5 and 6 get a light blue header background, so a grid with
                    ' fewer than six columns has no tinted header.
                    If col = 5 OrElse col = 6 Then
                        Using headerBrush As New SolidBrush(Color.LightBlue)
                            gfx.FillRectangle(headerBrush, rect)
                        End Using
                    End If
                    gfx.DrawRectangle(Pens.Gray, rect.X, rect.Y, rect.Width, rect.Height)
                    gfx.DrawString(Job.Grid.Columns(col).HeaderText, headerFont, Brushes.Black, rect.X + 2.0F, rect.Y + 4.0F)
                Next
                top += headerHeight
                headerFont.Dispose()
            End If
            ' The cell font is created once per page and is disposed on both exits below.
            cellFont = New Font(Job.Grid.Font.FontFamily, 8.0F)
            While NextRow < Job.Grid.Rows.Count
                Dim rowHeight As Single = Job.Grid.Rows(NextRow).Height
                ' A row that would cross the bottom margin moves to the next page. NextRow is not
                ' advanced, so that row is printed first there.
                If top + rowHeight > pe.MarginBounds.Bottom Then
                    pe.HasMorePages = True
                    cellFont.Dispose()
                    Return
                End If
                Dim rowHeaderRect As New RectangleF(left, top, headerWidth, rowHeight)
                Using rowHeaderBrush As New SolidBrush(Color.FromArgb(240, 240, 240))
                    gfx.FillRectangle(rowHeaderBrush, rowHeaderRect)
                End Using
                gfx.DrawRectangle(Pens.Gray, rowHeaderRect.X, rowHeaderRect.Y, rowHeaderRect.Width, rowHeaderRect.Height)
                ' Row-header and cell text is drawn into a box inset 2 units on each side, so long
                ' text stays inside its box.
                If Job.Grid.Rows(NextRow).HeaderCell.Value IsNot Nothing Then
                    gfx.DrawString(Job.Grid.Rows(NextRow).HeaderCell.Value.ToString(), cellFont, Brushes.Black, New RectangleF(rowHeaderRect.X + 2.0F, rowHeaderRect.Y + 2.0F, rowHeaderRect.Width - 4.0F, rowHeaderRect.Height - 4.0F))
                End If
                For cell As Integer = 0 To colCount - 1
                    Dim cellRect As New RectangleF(left + headerWidth + cell * colWidth, top, colWidth, rowHeight)
                    ' Color.Empty means the cell's own style sets no colour, so the cell is left
                    ' unfilled. Colours from the row or grid defaults are not read here.
                    Dim backColor As Color = Job.Grid.Rows(NextRow).Cells(cell).Style.BackColor
                    If backColor <> Color.Empty Then
                        Using cellBrush As New SolidBrush(backColor)
                            gfx.FillRectangle(cellBrush, cellRect)
                        End Using
                    End If
                    gfx.DrawRectangle(Pens.Gray, cellRect.X, cellRect.Y, cellRect.Width, cellRect.Height)
                    If Job.Grid.Rows(NextRow).Cells(cell).Value IsNot Nothing Then
                        gfx.DrawString(Job.Grid.Rows(NextRow).Cells(cell).Value.ToString(), cellFont, Brushes.Black, New RectangleF(cellRect.X + 2.0F, cellRect.Y + 2.0F, cellRect.Width - 4.0F, cellRect.Height - 4.0F))
                    End If
                Next
                top += rowHeight
                NextRow += 1
            End While
            ' Reaching this line means every remaining row fitted, so the print job ends with this
            ' page.
            pe.HasMorePages = False
            cellFont.Dispose()
        End Sub
    End Class
End Class
