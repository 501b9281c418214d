' Prints the visible columns a user picks from a DataGridView on landscape pages, with a title, a
' date line, a shaded column header and a coloured row-header column. Print_DataGridView collects
' the visible header texts, shows PrintOptions_Maaned_new and then a PrintDialog, stores the
' choices in shared fields and calls PrintDoc.Print. Print raises BeginPrint once and then
' PrintPage until HasMorePages is false. BeginPrint resets the formats, layout lists and counters,
' and PrintPage builds the column layout on page 1 and resumes at the shared RowPos on later
' pages. Row filtering, row-header text and cell colours are read from
' Plan_new_OversigtLon.DataGridView1 at the same row index, so that grid must line up row for row
' with the printed one. ComboboxItem is a separate holder for a name and an integer ID.
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Runtime
Imports System.Windows.Forms
''' <summary>
''' Pairs a display name with an integer ID; both can be changed after construction through the
''' properties.
''' </summary>
Public Class ComboboxItem
    Private mID As Integer '//local delaraction
    Private mName As String '//local delaraction


    ''' <summary>
    ''' The arguments come name first, then id, which is the reverse of the field order.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal id As Integer)
        mID = id
        mName = name
    End Sub

    Public Property ID() As Integer
        Get
            Return mID
        End Get
        Set(ByVal value As Integer)
            mID = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return mName
        End Get
        Set(ByVal value As String)
            mName = value
        End Set
    End Property
End Class
Public Class PrintDGV_Maaned_new
    ''' <summary>
    ''' The document is shared and declared WithEvents, so the shared Handles clauses below receive
    ''' its events, and printer and landscape settings carry over from one call to the next.
    ''' </summary>
    Private Shared WithEvents PrintDoc As New Printing.PrintDocument
    Private Shared PrintTitle As String = ""
    Private Shared StrFormat As StringFormat
    Private Shared StrFormat1 As StringFormat
    Private Shared StrFormatComboBox As StringFormat
    Private Shared CellButton As Button
    Private Shared CellCheckBox As CheckBox
    Private Shared CellComboBox As ComboBox

    ''' <summary>
    ''' Set on each call to Print_DataGridView and read by the event handlers, so only one grid can
    ''' be printed at a time.
    ''' </summary>
    Private Shared dgv As DataGridView
    Private Shared TotalWidth, RowPos As Int16
    Private Shared NewPage As Boolean
    Private Shared PageNo As Int16
    ''' <summary>
    ''' ColumnLefts, ColumnWidths and ColumnTypes are parallel lists indexed by printed-column
    ''' order, which is ColNo in PrintPage, not by the grid's column index.
    ''' </summary>
    Private Shared ColumnLefts As New ArrayList()
    Private Shared ColumnWidths As New ArrayList()
    Private Shared ColumnTypes As New ArrayList()
    Private Shared CellHeight, RowsPerPage As Int16

    ' Tilføj ny liste til de tilgængelige kolonner og deres tilstand
    Private Shared SelectedColumns As New List(Of String)()
    ''' <summary>
    ''' Columns are matched by header text, so two visible columns with the same header text are
    ''' both printed once that text is selected.
    ''' </summary>
    Private Shared AvailableColumns As New List(Of String)()

    ' Tilføj variabel til at håndtere, om der skal printes alle eller kun valgte rækker
    Private Shared PrintAllRows As Boolean = True

    ' Tilføj variabel til at håndtere, om kolonnebredder skal tilpasses til sidebredde
    Private Shared FitToPageWidth As Boolean = True
    Private Shared HeaderHeight As Int16 = 0


    ''' <summary>
    ''' Holds no instance state; every member used for printing is Shared.
    ''' </summary>
    Sub New()
    End Sub

    ''' <summary>
    ''' Any exception raised while the dialogs are set up or printing starts is shown in a message
    ''' box rather than passed to the caller.
    ''' </summary>
    Public Shared Sub Print_DataGridView(ByVal dgv1 As DataGridView)
        Try
            dgv = dgv1

            ' 1. Først forbereder vi Availiable Columns
            AvailableColumns.Clear()
            ' Only visible columns are offered, and BeginPrint and PrintPage apply the same
            ' Visible test again.
            For Each column As DataGridViewColumn In dgv.Columns
                If column.Visible Then
                    AvailableColumns.Add(column.HeaderText)
                End If
            Next

            ' 2. Derefter viser vi printindstillingerne
            Using printOptionsForm As New PrintOptions_Maaned_new(AvailableColumns)
            ' Leaving here inside the Using block still disposes the options form, and the earlier
            ' settings stay in the shared fields.
            If printOptionsForm.ShowDialog() <> DialogResult.OK Then
                Exit Sub ' Brugeren annullerede, så vi stopper her
            End If

            ' 3. Henter brugerens valg fra form'en
            PrintTitle = printOptionsForm.PrintTitle
            PrintAllRows = printOptionsForm.PrintAllRows
            FitToPageWidth = printOptionsForm.FitToPageWidth
            SelectedColumns = printOptionsForm.GetSelectedColumns()
            End Using

            ' 4. Sikrer at rækker pr. side bliver nulstillet
            RowsPerPage = 0

            ' 5. Indstillinger er gemt, så nu viser vi dialogen
            Using PrintDiag As New PrintDialog()
            ' Attaching PrintDoc lets the dialog edit that document's printer settings;
            ' UseEXDialog asks for the newer style of print dialog.
            PrintDiag.Document = PrintDoc
            PrintDiag.UseEXDialog = True

            If PrintDiag.ShowDialog <> DialogResult.OK Then
                Exit Sub ' Brugeren annullerede printdialogen
            End If

            ' 6. Indstillinger for PrintDoc
            PrintDoc.PrinterSettings = PrintDiag.PrinterSettings
            End Using
            ' Landscape is set after the printer settings are copied in, so it applies whatever
            ' orientation the dialog returned.
            PrintDoc.DefaultPageSettings.Landscape = True
            ' Print raises BeginPrint, then PrintPage repeatedly for as long as each call leaves
            ' e.HasMorePages True.
            PrintDoc.Print()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Runs once per print job before any page, so every job starts with empty layout lists, PageNo
    ''' 1 and RowPos 0.
    ''' </summary>
    Private Shared Sub PrintDoc_BeginPrint(ByVal sender As Object, ByVal e As Printing.PrintEventArgs) Handles PrintDoc.BeginPrint
        Try
            ' StrFormat is shared by the row-header and text cells, and PrintPage sets its
            ' alignment again before each text cell.
            StrFormat = New StringFormat()
            StrFormat.Alignment = StringAlignment.Near
            StrFormat.LineAlignment = StringAlignment.Near
            StrFormat.Trimming = StringTrimming.EllipsisCharacter

            StrFormat1 = New StringFormat()
            StrFormat1.Alignment = StringAlignment.Near
            StrFormat1.LineAlignment = StringAlignment.Near
            StrFormat1.Trimming = StringTrimming.None
            StrFormat1.FormatFlags = StringFormatFlags.FitBlackBox
            ' This second Trimming assignment replaces the None set above, so header text is cut
            ' with an ellipsis.
            StrFormat1.Trimming = StringTrimming.EllipsisCharacter

            StrFormatComboBox = New StringFormat()
            StrFormatComboBox.LineAlignment = StringAlignment.Near
            StrFormatComboBox.FormatFlags = StringFormatFlags.FitBlackBox
            StrFormatComboBox.Trimming = StringTrimming.EllipsisCharacter

            ColumnLefts.Clear()
            ColumnWidths.Clear()
            ColumnTypes.Clear()
            CellHeight = 0
            RowsPerPage = 0
            HeaderHeight = 0

            ' A single instance of each control is reused as a renderer for every button, check
            ' box and combo box cell.
            CellButton = New Button()
            CellCheckBox = New CheckBox()
            CellComboBox = New ComboBox()


            ' This sum of selected widths is replaced with 1100 at the start of each PrintPage
            ' call, so the page layout does not use it.
            TotalWidth = 0
            For Each dgvColumn As DataGridViewColumn In dgv.Columns
                If dgvColumn.Visible AndAlso SelectedColumns.Contains(dgvColumn.HeaderText) Then
                    TotalWidth += dgvColumn.Width
                End If
            Next


            PageNo = 1
            NewPage = True
            RowPos = 0
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Shared Sub PrintDoc_PrintPage(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
        Dim ColumnWidth As Int16
        Dim ColNo As Int16
        Dim Top As Int16 = e.MarginBounds.Top
        ' Columns start 70 units to the left of the left margin.
        Dim Left As Int16 = e.MarginBounds.Left - 70
        ' 1100 grid pixels are treated as the full margin width when FitToPageWidth is on.
        TotalWidth = 1100 '100% af printsiden.
        Try
            ' The layout is built once per job, and later pages reuse the lists that BeginPrint
            ' emptied.
            If PageNo = 1 Then
                For Each dgvColumn As DataGridViewColumn In dgv.Columns
                    If dgvColumn.Visible AndAlso SelectedColumns.Contains(dgvColumn.HeaderText) Then
                        If FitToPageWidth Then
                            ' The expression reduces to width times MarginBounds.Width divided by
                            ' 1100; for example, a 110-pixel column on a 900-unit margin prints 90
                            ' wide.
                            ColumnWidth = Math.Floor(dgvColumn.Width / TotalWidth * TotalWidth * (e.MarginBounds.Width / TotalWidth))
                        Else
                            ColumnWidth = dgvColumn.Width
                        End If

                        ' HeaderHeight ends as the tallest selected column's measured height plus 11.
                        HeaderHeight = Math.Max(HeaderHeight, e.Graphics.MeasureString(dgvColumn.HeaderText, dgvColumn.InheritedStyle.Font, ColumnWidth).Height + 11)

                        ' Lefts accumulate, so widths 90 and 60 starting at L give lefts L and
                        ' L+90.
                        ColumnLefts.Add(Left)
                        ColumnWidths.Add(ColumnWidth)
                        ColumnTypes.Add(dgvColumn.GetType)
                        Left += ColumnWidth
                    End If
                Next
            End If

            Dim i As Integer = 0
            ' RowPos is shared, so each page continues from the first row the previous page did
            ' not print.
            Do While RowPos <= dgv.Rows.Count - 1

                Dim dgvRow As DataGridViewRow = dgv.Rows(RowPos)

                ' Every row in Plan_new_OversigtLon.DataGridView1 up to the last printed index
                ' needs a non-null Tag, or the exception is shown and that page ends.
                Dim tag As String = Plan_new_OversigtLon.DataGridView1.Rows(RowPos).Tag.ToString

                Dim Header As Object = Plan_new_OversigtLon.DataGridView1.Rows(RowPos).HeaderCell.Value

                ' A row prints only if it is not the new-row placeholder, is selected when
                ' PrintAllRows is False, and has the Tag "1" in
                ' Plan_new_OversigtLon.DataGridView1.
                If dgvRow.IsNewRow OrElse (Not PrintAllRows AndAlso Not dgvRow.Selected) Or Not Plan_new_OversigtLon.DataGridView1.Rows(RowPos).Tag.ToString = "1" Then
                    RowPos = RowPos + 1
                    ' Afslutter formlen tidligt hvis det er tid til en ny side
                ElseIf dgvRow.IsNewRow OrElse (Not PrintAllRows AndAlso Not dgvRow.Selected) Then
                    RowPos = RowPos + 1
                    ' Afslutter formlen tidligt hvis det er tid til en ny side
                ElseIf dgvRow.IsNewRow OrElse (Not PrintAllRows AndAlso Not dgvRow.Selected) Then
                    RowPos = RowPos + 1
                    ' Afslutter formlen tidligt hvis det er tid til en ny side
                Else
                    ' Each printed row takes the height the row has in the grid.
                    CellHeight = dgvRow.Height
                    ' When the row would cross the bottom margin, the page ends without advancing
                    ' RowPos, so the same row is the first one on the next page; at the very top
                    ' of a page it is printed anyway.
                    If Top + CellHeight >= e.MarginBounds.Height + e.MarginBounds.Top Then
                        If Top = e.MarginBounds.Top Then
                        Else
                            DrawFooter(e, RowsPerPage)
                            NewPage = True
                            PageNo += 1
                            e.HasMorePages = True
                            Exit Sub
                        End If
                    End If

                    ' NewPage is True at the first printed row of every page, so the title, date
                    ' line and column header are drawn once per page.
                    If NewPage Then

                        ' Draw Header
                        e.Graphics.DrawString(PrintTitle, New Font(dgv.Font, FontStyle.Bold),
                Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top - e.Graphics.
                MeasureString(PrintTitle, New Font(dgv.Font,
                FontStyle.Bold), e.MarginBounds.Width).Height - 13)
                        ' Draw Time And Dati
                        Dim tidsdato As String = "Plan " + Now.ToLongDateString + " " + Now.ToShortTimeString
                        ' The date line is drawn in this 7-point font, but its x position is
                        ' measured with the grid's bold font, which puts its right end near the
                        ' right margin.
                        Dim ItaBACKFont As New Font("Microsoft Sans Serif", 7)

                        e.Graphics.DrawString(tidsdato, New Font(ItaBACKFont, FontStyle.Bold),
                Brushes.Black, CType(e.MarginBounds.Left + (e.MarginBounds.Width - e.Graphics.
                MeasureString(tidsdato, New Font(dgv.Font,
                FontStyle.Bold), e.MarginBounds.Width).Width), Single), e.MarginBounds.Top - 50 - e.Graphics.
                MeasureString(PrintTitle, New Font(New Font(
                dgv.Font, FontStyle.Bold),
          FontStyle.Bold), e.MarginBounds.Width).Height - 13)

                        ' Draw Columns
                        Top = e.MarginBounds.Top - 50
                        ' ColNo must restart so the header boxes use the same list entries as the
                        ' data cells.
                        ColNo = 0
                        For Each dgvColumn As DataGridViewColumn In dgv.Columns
                            If dgvColumn.Visible AndAlso SelectedColumns.Contains(dgvColumn.HeaderText) Then
                                ' Header boxes start at the stored left plus that column's width,
                                ' which is the same x that the data cells below use.
                                e.Graphics.FillRectangle(New SolidBrush(Drawing.Color.LightGray), New Rectangle((ColumnLefts(ColNo) + ColumnWidths(ColNo)), Top, ColumnWidths(ColNo), HeaderHeight))

                                e.Graphics.DrawRectangle(Pens.Black, New Rectangle((ColumnLefts(ColNo) + ColumnWidths(ColNo)), Top, ColumnWidths(ColNo), HeaderHeight))

                                e.Graphics.DrawString(dgvColumn.HeaderText, dgvColumn.InheritedStyle.Font,
                                New SolidBrush(dgvColumn.InheritedStyle.ForeColor),
                                New RectangleF((ColumnLefts(ColNo) + ColumnWidths(ColNo)), Top, ColumnWidths(ColNo) + 20, HeaderHeight), StrFormat1)
                                ColNo += 1
                            End If
                        Next


                        ' Clearing NewPage keeps the header from being drawn again on this page;
                        ' Top then moves below the header band.
                        NewPage = False
                        Top += HeaderHeight
                    End If

                    ColNo = 0
                    ' i is local to PrintPage, so the count of printed rows, and therefore the
                    ' striping parity, starts again on every page.
                    i = i + 1

                    For Each Cell As DataGridViewCell In dgvRow.Cells
                        If Cell.OwningColumn.Visible AndAlso SelectedColumns.Contains(Cell.OwningColumn.HeaderText) Then
                            ' Before the first printed column, the row-header value and colour
                            ' from Plan_new_OversigtLon.DataGridView1 are drawn at ColumnLefts(0)
                            ' in a box 20 wider than the column.
                            If (ColNo = 0) Then
                                Dim Fonti As New Font("Segoe UI", 6)

                                Dim L As Color = Plan_new_OversigtLon.DataGridView1.Rows(RowPos).HeaderCell.Style.BackColor

                                ' A colour whose alpha, blue and green are all zero, such as
                                ' Color.Empty, is replaced with white; red is not checked.
                                If L.A = 0 And L.B = 0 And L.G = 0 Then
                                    L = Color.White
                                End If
                                e.Graphics.FillRectangle(New SolidBrush(L), New Rectangle(CType(ColumnLefts(ColNo), Integer),
                                Top, CType(ColumnWidths(ColNo) + 20, Integer), CellHeight))

                                Dim stringText As Object = Plan_new_OversigtLon.DataGridView1.Rows(RowPos).HeaderCell.Value
                                e.Graphics.DrawString(Plan_new_OversigtLon.DataGridView1.Rows(RowPos).HeaderCell.Value, Fonti,
                                                              New SolidBrush(Cell.InheritedStyle.ForeColor),
                                                              New RectangleF(CType(ColumnLefts(ColNo), Single),
                                                              Top, CType(ColumnWidths(ColNo) + 20, Single), CellHeight), StrFormat)

                                e.Graphics.DrawRectangle(Pens.Black, New Rectangle(CType(ColumnLefts(ColNo), Integer),
                            Top, CType(ColumnWidths(ColNo), Integer), CellHeight))

                            End If

                            ' ColNo counts only printed columns. The fill colour is taken from the
                            ' grid cell in the same column as the printed cell.
                            Dim A As Color = Plan_new_OversigtLon.DataGridView1.Rows(RowPos).Cells(Cell.ColumnIndex).Style.BackColor


                            If A.A = 0 And A.B = 0 And A.G = 0 Then
                                A = Color.White
                            End If
                            e.Graphics.FillRectangle(New SolidBrush(A), New Rectangle((ColumnLefts(ColNo) + ColumnWidths(ColNo)),
                            Top, CType(ColumnWidths(ColNo), Integer), CellHeight))

                            ' The type test is an exact match, so a column of a subclass gets its
                            ' background and border but no content.
                            If ColumnTypes(ColNo) Is GetType(DataGridViewTextBoxColumn) OrElse ColumnTypes(ColNo) Is GetType(DataGridViewLinkColumn) Then

                                StrFormat.Alignment = StringAlignment.Near
                                StrFormat.LineAlignment = StringAlignment.Near

                                ' Assigning an empty string writes into the grid cell itself, so a
                                ' null value stays an empty string after printing.
                                If (Cell.Value Is Nothing) Then
                                    Cell.Value = ""
                                End If

                                ' With i counted from 1, the 2nd, 4th and later even rows on each
                                ' page get a WhiteSmoke stripe under their text.
                                If (i Mod 2 = 0) Then
                                    ' Opret en ny SolidBrush
                                    Dim backgroundRectangle As New Rectangle((ColumnLefts(ColNo) + ColumnWidths(ColNo)), Top, (ColumnWidths(ColNo) + 20), CellHeight)
                                    Using Backgrounddenne As New SolidBrush(Drawing.Color.WhiteSmoke)

                                    ' Rediger rektanglen i 'e.Graphics' med denne nye SolidBrush
                                    e.Graphics.FillRectangle(Backgrounddenne, backgroundRectangle)
                                    End Using

                                End If


                                ' The text rectangle is 20 wider than the column, so text can run
                                ' past the cell border until the white band drawn after the row
                                ' covers the far right.
                                e.Graphics.DrawString(Cell.Value.ToString(), Cell.InheritedStyle.Font, New SolidBrush(Cell.InheritedStyle.ForeColor), New RectangleF((ColumnLefts(ColNo) + ColumnWidths(ColNo)), Top, (ColumnWidths(ColNo) + 20), CellHeight), StrFormat)

                            ElseIf ColumnTypes(ColNo) Is GetType(DataGridViewButtonColumn) Then
                                ' The shared Button is resized to each cell and rendered into a
                                ' bitmap, which is drawn at the cell's position.
                                CellButton.Text = (Cell.Value).ToString()
                                CellButton.Size = New Size(CInt(ColumnWidths(ColNo)), CellHeight)
                                Dim CellImage As New Bitmap(CellButton.Width, CellButton.Height)
                                CellButton.DrawToBitmap(CellImage, New Rectangle(0, 0, CellImage.Width, CellImage.Height))
                                e.Graphics.DrawImage(CellImage, New Point(ColumnLefts(ColNo) + ColumnWidths(ColNo), Top))

                            ElseIf ColumnTypes(ColNo) Is GetType(DataGridViewCheckBoxColumn) Then
                                ' The 14x14 box is centred on a white bitmap the size of the cell;
                                ' a 60x22 cell gives an offset of 23 across and 4 down.
                                CellCheckBox.Size = New Size(14, 14)
                                CellCheckBox.Checked = CType(Cell.Value, Boolean)
                                Using TempCellImage As New Bitmap(CInt(ColumnWidths(ColNo)), CellHeight)
                                Using CellImage As Graphics = Graphics.FromImage(TempCellImage)
                                CellImage.FillRectangle(Brushes.White, New Rectangle(0, 0, TempCellImage.Width, TempCellImage.Height))
                                CellCheckBox.DrawToBitmap(TempCellImage, New Rectangle(CInt((TempCellImage.Width - CellCheckBox.Width) / 2), CInt((TempCellImage.Height - CellCheckBox.Height) / 2), CellCheckBox.Width, CellCheckBox.Height))
                                e.Graphics.DrawImage(TempCellImage, New Point(CInt(ColumnLefts(ColNo) + ColumnWidths(ColNo)), CInt(Top)))
                                End Using
                                End Using
                            ElseIf ColumnTypes(ColNo) Is GetType(DataGridViewComboBoxColumn) Then
                                ' The combo box image is drawn empty, and the cell text is drawn
                                ' over it in a rectangle 16 narrower than the column and shifted 1
                                ' to the right.
                                CellComboBox.Size = New Size(CInt(ColumnWidths(ColNo)), CellHeight)
                                Dim CellImage As New Bitmap(CellComboBox.Width, CellComboBox.Height)
                                CellComboBox.DrawToBitmap(CellImage, New Rectangle(0, 0, CellImage.Width, CellImage.Height))
                                e.Graphics.DrawImage(CellImage, New Point(CInt(ColumnLefts(ColNo) + ColumnWidths(ColNo)), CInt(Top)))
                                e.Graphics.DrawString(Cell.Value.ToString(), Cell.InheritedStyle.Font, New SolidBrush(Cell.InheritedStyle.ForeColor), New RectangleF((ColumnLefts(ColNo) + ColumnWidths(ColNo) + 1),
                                Top, (ColumnWidths(ColNo) - 16), CellHeight), StrFormatComboBox)
                            ElseIf ColumnTypes(ColNo) Is GetType(DataGridViewImageColumn) Then
                                ' The image keeps its own size and is centred; a 16x16 image in an
                                ' 80x30 cell starts 32 across and 7 down.
                                Dim CellSize As Rectangle = New Rectangle(CInt(ColumnLefts(ColNo) + ColumnWidths(ColNo)), Top, CInt(ColumnWidths(ColNo)), CellHeight)
                                Dim ImageSize As Size = CType(Cell.FormattedValue, Image).Size
                                e.Graphics.DrawImage(Cell.FormattedValue, New Rectangle(CInt(CellSize.X + CInt((CellSize.Width - ImageSize.Width) / 2)), Top + CInt((CellSize.Height - ImageSize.Height) / 2), CType(Cell.FormattedValue, Image).Width, CType(Cell.FormattedValue, Image).Height))

                            End If

                            If ColNo = 0 Then e.Graphics.DrawRectangle(Pens.Black, New Rectangle((ColumnLefts(ColNo) + ColumnWidths(ColNo)), Top, ColumnWidths(ColNo), CellHeight))

                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle((ColumnLefts(ColNo) + ColumnWidths(ColNo)), Top, ColumnWidths(ColNo), CellHeight))

                            ColNo += 1
                        End If
                    Next

                    Top += CellHeight
                    ' After each row, a 400-wide white band starting one unit past the last
                    ' column's left plus twice its width covers anything drawn beyond the last
                    ' cell; this index needs at least one selected column.
                    e.Graphics.FillRectangle(New SolidBrush(Drawing.Color.White), New Rectangle(CType(ColumnLefts(ColNo - 1) + ColumnWidths(ColNo - 1) * 2 + 1, Integer), CType(Top - CellHeight, Int16), 400, CellHeight))

                    RowPos = RowPos + 1
                    ' RowsPerPage counts only the rows printed on page 1.
                    If PageNo = 1 Then
                        RowsPerPage += 1
                    End If
                End If
            Loop

            ' When no row qualified on page 1, the page ends with no footer, and HasMorePages
            ' keeps its default of False, so the job stops.
            If RowsPerPage = 0 Then Exit Sub

            DrawFooter(e, RowsPerPage)

            e.HasMorePages = False
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The parameter shadows the shared RowsPerPage field of the same name.
    ''' </summary>
    Private Shared Sub DrawFooter(ByVal e As PrintPageEventArgs, ByVal RowsPerPage As Int32)
        If PrintAllRows Then
            ' The count differs by one depending on whether the last row is the new-row
            ' placeholder.
            If dgv.Rows(dgv.Rows.Count - 1).IsNewRow Then
                Dim EntryCount As Integer = dgv.Rows.Count - 2
            Else
                Dim EntryCount As Integer = dgv.Rows.Count - 1
            End If
        Else
            ' When only selected rows are printed, the count comes from the grid's SelectedRows
            ' instead.
            Dim selectedRowCount As Integer = dgv.SelectedRows.Count
        End If
    End Sub
End Class
