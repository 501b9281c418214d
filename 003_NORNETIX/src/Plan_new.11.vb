' Prints the week plan and handles several small events on the plan form. The print menu handler
' copies the plan grid on screen into PrintDGV, sized in pixels for a 300 dpi page. It records the
' rows to skip in PrintdgvHidden and starts PrintDocument1. PrintPage then fills one page per
' call, showing rows one at a time until the next would overflow, and draws the grid as an image.
' The '-'-delimited row lists PrintdgvHidden, PrintdgvHiddenUsed and PrintdgvNow are the state the
' two share, and the first two must be reset to "-" before each print. PrintDGV_CellPainting adds
' placed/needed counts to printed day cells, and DataGridView3 is kept on its top row with no
' selection.
Partial Public Class Plan_new
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' PrintDocument1 calls this once per page. Each call starts with every row hidden. Each pass
    ''' of the outer loop then takes the lowest row index not listed in PrintdgvHidden or
    ''' PrintdgvHiddenUsed and shows it if it fits below the visible rows. When a row does not fit,
    ''' or the last row has been placed, the grid is drawn as the page, and HasMorePages tells
    ''' whether another call follows. The lists are '-'-delimited strings, so '-12-' is found in
    ''' '-3-12-' but '-2-' is not.
    ''' </summary>
    Private Sub PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        ' Rows shown on an earlier page stay out of this one; only rows placed during this call
        ' become visible.
        For i As Integer = 0 To PrintDGV.Rows.Count - 1
            PrintDGV.Rows(i).Visible() = False
        Next i
        For i As Integer = 0 To PrintDGV.Rows.Count - 1
            ' heightUsed ends as the bottom edge of the last visible row before the candidate,
            ' read from its display rectangle, so it is 0 while the page is still empty.
            Dim heightUsed As Integer = 0
            Dim rowCount As Integer = 0
            ' The scan stops at the first row index that is neither excluded nor already placed;
            ' if none qualifies, rowCount keeps 0.
            For iix As Integer = 0 To PrintDGV.Rows.Count - 1
                If PrintDGV.Rows(iix).Visible Then
                    Dim rectangle1 As Rectangle = PrintDGV.GetCellDisplayRectangle(0, iix, False)
                    heightUsed = rectangle1.Location.Y + rectangle1.Height

                End If

                If InStr(PrintdgvHidden, "-" & iix & "-") = 0 AndAlso InStr(PrintdgvHiddenUsed, "-" & iix & "-") = 0 AndAlso iix <= PrintDGV.Rows.Count - 1 Then
                    rowCount = iix
                    GoTo foundit
                End If

            Next iix
foundit:
            Dim reminingHeight As Integer = 0
            ' Runs once, for the candidate row only.
            For icc As Integer = rowCount To rowCount
                ' A row shorter than 39 whose following row is excluded or already placed is
                ' raised to height 40.
                If (rowCount - icc = 0) AndAlso InStr(PrintdgvHidden, "-" & icc + 1 & "-") > 0 AndAlso PrintDGV.Rows(icc).Height < 39 _
                OrElse (rowCount - icc = 0) AndAlso InStr(PrintdgvHiddenUsed, "-" & icc + 1 & "-") > 0 AndAlso PrintDGV.Rows(icc).Height < 39 Then
                    PrintDGV.Rows(icc).Height = 40
                End If
                ' A row taller than the whole page below the header could never fit. Its font is
                ' shrunk one point at a time, at most 11 times, until it fits, so a 20 pt row can
                ' go down to 9 pt.
                If PrintDGV.Rows(icc).Height + PrintDGV.ColumnHeadersHeight > PrintDGV.Height Then

                    For i4 As Integer = 0 To 10
                        Dim fontn As Font = PrintDGV.Rows(icc).DefaultCellStyle.Font
                        fontn = New Font("Arial Narrow", fontn.Size - 1)
                        PrintDGV.Rows(icc).DefaultCellStyle.Font = fontn

                        PrintDGV.AutoResizeRow(icc)
                        If PrintDGV.Rows(icc).Height + PrintDGV.ColumnHeadersHeight <= PrintDGV.Height Then
                            Exit For
                        End If
                    Next

                End If

                ' Only an eligible row adds its height; otherwise reminingHeight stays 0 and
                ' EndOfData is just heightUsed.
                If InStr(PrintdgvHidden, "-" & icc & "-") = 0 AndAlso InStr(PrintdgvHiddenUsed, "-" & icc & "-") = 0 Then
                    reminingHeight = reminingHeight + PrintDGV.Rows(icc).Height
                End If

            Next

            ' EndOfData is the bottom of the rows already shown plus the candidate row's height.
            ' The row joins this page if that still fits below the column header, or if the page
            ' is still empty. At the start of a page nothing is visible, so the sum is just the
            ' row's own height.
            Dim EndOfData As Integer = heightUsed + reminingHeight
            If (EndOfData > 0 AndAlso (EndOfData + PrintDGV.ColumnHeadersHeight <= PrintDGV.Height OrElse heightUsed = 0)) Then
                ' The candidate goes into PrintdgvHiddenUsed, so later passes and pages skip it.
                ' It also goes into PrintdgvNow, which marks that this page holds rows not yet
                ' drawn.
                For i3 As Integer = rowCount To rowCount
                    If InStr(PrintdgvHidden, "-" & i3 & "-") = 0 AndAlso InStr(PrintdgvHiddenUsed, "-" & i3 & "-") = 0 Then
                        PrintDGV.Rows(i3).Visible = True
                    End If
                    PrintdgvHiddenUsed = PrintdgvHiddenUsed & i3 & "-"
                    PrintDGV.Rows(i3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.TopLeft
                    PrintdgvNow = PrintdgvNow & i3 & "-"
                Next
                ' The last row index has been placed, so this page ends the document: the grid as
                ' it stands is drawn and the call returns.
                If rowCount >= PrintDGV.Rows.Count - 1 Then

                    e.HasMorePages = False

                    ' The bitmap has PrintDGV's pixel size and is tagged as 300 dpi, so DrawImage
                    ' at (0,0) draws it at physical size; a 2400 by 3300 grid comes out 8 by 11
                    ' inches.
                    bitmap = New Bitmap(PrintDGV.Width * 1, PrintDGV.Height * 1)
                    bitmap.SetResolution(300, 300)
                    PrintDGV.DrawToBitmap(bitmap, New Rectangle(0, 0, PrintDGV.Width * 1, PrintDGV.Height * 1))

                    ' Appending this page's rows to PrintdgvHidden keeps them off later pages;
                    ' PrintdgvHiddenUsed is not cleared in this method, so both lists only grow
                    ' during a print.
                    PrintdgvHidden = PrintdgvHidden & PrintdgvHiddenUsed
                    e.Graphics.DrawImage(bitmap, 0, 0)

                    GC.Collect()
                    GC.WaitForPendingFinalizers()

                    PrintdgvNow = ""

                    Exit Sub
                End If

            Else


                ' The candidate does not fit, so the rows shown so far form this page. The
                ' candidate was not added to PrintdgvHiddenUsed, so the next call starts from it.
                bitmap = New Bitmap(PrintDGV.Width * 1, PrintDGV.Height * 1)
                bitmap.SetResolution(300, 300)
                PrintDGV.DrawToBitmap(bitmap, New Rectangle(0, 0, PrintDGV.Width * 1, PrintDGV.Height * 1))

                PrintdgvHidden = PrintdgvHidden & PrintdgvHiddenUsed
                e.Graphics.DrawImage(bitmap, 0, 0)

                GC.Collect()
                GC.WaitForPendingFinalizers()

                PrintdgvNow = ""
                ' The rows are hidden again and HasMorePages asks for another call, which resumes
                ' at the candidate row.
                If rowCount <= PrintDGV.Rows.Count - 1 Then
                    e.HasMorePages = True
                    For iix As Integer = 0 To PrintDGV.Rows.Count - 1
                        PrintDGV.Rows(iix).Visible() = False
                    Next iix
                    Exit Sub
                Else
                    e.HasMorePages = False
                End If

            End If

        Next i
        ' The outer loop, one pass per row, ran out while placed rows were still undrawn; they
        ' become the final page.
        If Not PrintdgvNow = "" Then

            bitmap = New Bitmap(PrintDGV.Width * 1, PrintDGV.Height * 1)
            bitmap.SetResolution(300, 300)
            PrintDGV.DrawToBitmap(bitmap, New Rectangle(0, 0, PrintDGV.Width * 1, PrintDGV.Height * 1))

            e.HasMorePages = False

            e.Graphics.DrawImage(bitmap, 0, 0)

            GC.Collect()
            GC.WaitForPendingFinalizers()

        End If
    End Sub
    ''' <summary>
    ''' Builds PrintDGV from the plan grid on screen, using fonts, day columns and size chosen in
    ''' the PrintOptions dialog. It restores the screen grid's fonts, then prints through PrintPage,
    ''' and finally shows the day columns again.
    ''' </summary>
    Private Sub PrintDenneUgeTESTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintDenneUgeTESTToolStripMenuItem.Click

        Dim PrintOptions As New PrintOptions()
        PrintOptions.ShowDialog(Me)

        If PrintOptions.Cancel Then
            Exit Sub
        End If


        ' DataGridView2 is printed when it is shown; otherwise DataGridView1.
        Dim TempDataGridView As DataGridView = DataGridView1
        If DataGridView2.Visible Then
            TempDataGridView = DataGridView2
        End If

        ' The screen grid's fonts are saved here and put back after its rows have been copied.
        Dim DefaultCellStyleDatagrid As Font = TempDataGridView.DefaultCellStyle.Font
        Dim DefaultCellStyleDatagridRow As Font = TempDataGridView.RowHeadersDefaultCellStyle.Font
        Dim DefaultCellStyleDatagridCol As Font = TempDataGridView.ColumnHeadersDefaultCellStyle.Font

        TempDataGridView.EnableHeadersVisualStyles = False

        ' Fonts are set to twice the chosen size and every row is auto-sized to it before the rows
        ' are copied.
        TempDataGridView.ColumnHeadersDefaultCellStyle.Font = New Font("Arial Narrow", PrintOptions.FontSize * 2)
        TempDataGridView.RowHeadersDefaultCellStyle.Font = New Font("Arial Narrow", PrintOptions.FontSize * 2)
        TempDataGridView.DefaultCellStyle.Font = New Font("Arial Narrow", 16)

        For i2 As Integer = 0 To TempDataGridView.Rows.Count - 1
            TempDataGridView.Rows(i2).DefaultCellStyle.Font = New Font("Arial Narrow", PrintOptions.FontSize * 2)
            TempDataGridView.AutoResizeRow(i2)
        Next
        If Not DataGridView2.Visible Then
            ' In DataGridView1 each day takes two columns, and the odd ones, 1 to 13, are hidden
            ' for days whose PrintOptions flag is False. They stay hidden while the columns are
            ' cloned and are shown again at the end.
            For c As Integer = 1 To 13 Step 2

                If c = 1 AndAlso PrintOptions.Mandag = False Then
                    TempDataGridView.Columns(c).Visible = False
                End If
                If c = 3 AndAlso PrintOptions.Tirsdag = False Then
                    TempDataGridView.Columns(c).Visible = False
                End If
                If c = 5 AndAlso PrintOptions.Onsdag = False Then
                    TempDataGridView.Columns(c).Visible = False
                End If
                If c = 7 AndAlso PrintOptions.Torsdag = False Then
                    TempDataGridView.Columns(c).Visible = False
                End If
                If c = 9 AndAlso PrintOptions.Fredag = False Then
                    TempDataGridView.Columns(c).Visible = False
                End If
                If c = 11 AndAlso PrintOptions.Lordag = False Then
                    TempDataGridView.Columns(c).Visible = False
                End If
                If c = 13 AndAlso PrintOptions.Sondag = False Then
                    TempDataGridView.Columns(c).Visible = False
                End If
            Next
        Else
            ' DataGridView2 has one column per day, 1 to 7.
            For c As Integer = 1 To 7
                If c = 1 AndAlso PrintOptions.Mandag = False Then
                    TempDataGridView.Columns(c).Visible = False
                End If
                If c = 2 AndAlso PrintOptions.Tirsdag = False Then
                    TempDataGridView.Columns(c).Visible = False
                End If
                If c = 3 AndAlso PrintOptions.Onsdag = False Then
                    TempDataGridView.Columns(c).Visible = False
                End If
                If c = 4 AndAlso PrintOptions.Torsdag = False Then
                    TempDataGridView.Columns(c).Visible = False
                End If
                If c = 5 AndAlso PrintOptions.Fredag = False Then
                    TempDataGridView.Columns(c).Visible = False
                End If
                If c = 6 AndAlso PrintOptions.Lordag = False Then
                    TempDataGridView.Columns(c).Visible = False
                End If
                If c = 7 AndAlso PrintOptions.Sondag = False Then
                    TempDataGridView.Columns(c).Visible = False
                End If
            Next
        End If

        TempDataGridView.Refresh()

        ' Grid size in print pixels: 3300 wide by 2400 high for landscape, swapped for portrait.
        If PrintOptions.Landsacpe Then
            TempDataGridView.Width = 3300
            TempDataGridView.Height = 2400
        Else
            TempDataGridView.Width = 2400
            TempDataGridView.Height = 3300
        End If

        ' A3 sides are √2 times the A4 sides, so both dimensions scale by 1.414; 2400 becomes 3394
        ' and 3300 becomes 4666 after the Integer conversion.
        If PrintOptions.A3_ Then
            TempDataGridView.Width = TempDataGridView.Width * 1.414
            TempDataGridView.Height = TempDataGridView.Height * 1.414

        End If


        TempDataGridView.ColumnHeadersHeight = 90
        ' PrintDGV gets the same header height and size. PrintPage compares each row plus
        ' ColumnHeadersHeight with PrintDGV.Height to decide where a page breaks.
        PrintDGV.ColumnHeadersHeight = 90
        PrintDGV.Width = TempDataGridView.Width
        PrintDGV.Height = TempDataGridView.Height

        PrintDGV.Rows.Clear()
        PrintDGV.Columns.Clear()

        PrintDGV.EnableHeadersVisualStyles = False
        PrintDGV.ColumnHeadersDefaultCellStyle.Font = New Font("Arial Narrow", PrintOptions.FontSize * 2, FontStyle.Bold)
        PrintDGV.RowHeadersDefaultCellStyle.Font = New Font("Arial Narrow", 20, FontStyle.Bold)
        PrintDGV.DefaultCellStyle.Font = New Font("Arial Narrow", PrintOptions.FontSize * 2)

        ' PrintDGV is made visible but placed at x 10000. PrintPage measures rows with
        ' GetCellDisplayRectangle, which gives a rectangle only for displayed cells.
        PrintDGV.Left = 10000
        PrintDGV.Visible = True


        For Each item As DataGridViewColumn In TempDataGridView.Columns
            PrintDGV.Columns.Add(item.Clone())
        Next

        ' Rows are copied one to one, so a PrintDGV row index equals the screen grid's row index;
        ' the PrintdgvHidden list built below relies on this.
        For i As Integer = 0 To TempDataGridView.Rows.Count - 1
            Dim RowCopy As DataGridViewRow = TempDataGridView.Rows(i).Clone()
            PrintDGV.Rows.Add(RowCopy)
            For i2 As Integer = 0 To RowCopy.Cells.Count - 1
                PrintDGV.Rows(i).Cells(i2).Value = TempDataGridView.Rows(i).Cells(i2).Value
            Next
        Next

        ' The Rum column header carries the week number of Datestart and the time of printing.
        PrintDGV.Columns("Rum").HeaderText = "Tjenesteplan uge: " & DatoHelper.Date2Weeknumber(Datestart.Value) & vbCrLf & "Udskrevet " & Now.ToShortDateString & " " & Now.ToShortTimeString

        PrintDGV.Refresh()

        ' The saved fonts go back on the screen grid and its rows are auto-sized to them again.
        TempDataGridView.EnableHeadersVisualStyles = False
        TempDataGridView.ColumnHeadersDefaultCellStyle.Font = DefaultCellStyleDatagridCol
        TempDataGridView.RowHeadersDefaultCellStyle.Font = DefaultCellStyleDatagridRow
        TempDataGridView.DefaultCellStyle.Font = DefaultCellStyleDatagrid

        For i2 As Integer = 0 To TempDataGridView.Rows.Count - 1
            TempDataGridView.Rows(i2).DefaultCellStyle.Font = DefaultCellStyleDatagrid
            TempDataGridView.AutoResizeRow(i2)
        Next

        OK.PerformClick()

        me_risize()


        Dim PrintDialog As New PrintDialog()
        PrintDialog.Document = PrintDocument1
        PrintDialog.UseEXDialog = True


        If PrintDialog.ShowDialog() = DialogResult.OK Then
            PrintDocument1.PrinterSettings = PrintDialog.PrinterSettings
            PrintDocument1.DefaultPageSettings.Landscape = PrintOptions.Landsacpe
            ' Both lists restart as "-", so every index can be searched for as "-n-".
            PrintdgvHidden = "-"
            PrintdgvHiddenUsed = "-"


            If PrintOptions.A4_ Then
                ' PaperSize takes hundredths of an inch: the differences come to 827 by 1169 for
                ' A4 and 1169 by 1654 for A3.
                PrintDocument1.DefaultPageSettings.PaperSize = New Drawing.Printing.PaperSize("A4", 1169 - 342, 1654 - 485)
            Else
                PrintDocument1.DefaultPageSettings.PaperSize = New Drawing.Printing.PaperSize("A3", 1654 - 485, 2339 - 685)
            End If

            ' Rows hidden on screen, or whose DGV1ST entry has Print "0", go into PrintdgvHidden
            ' before printing starts, so PrintPage never shows them.
            For iix As Integer = 0 To TempDataGridView.Rows.Count - 1
                If TempDataGridView.Rows(iix).Visible = False OrElse DGV1ST(iix).Print = "0" Then
                    PrintdgvHidden = PrintdgvHidden & iix & "-"
                End If
            Next

            ' Print raises PrintPage once per page until a call sets HasMorePages to False.
            PrintDocument1.Print()


        End If

        ' The branch is chosen by the grid's name, and every day column is shown again, including
        ' those that were already visible.
        If TempDataGridView.Name <> "DataGridView2" Then
            For c As Integer = 1 To 13 Step 2
                TempDataGridView.Columns(c).Visible = True
            Next
        Else
            For c As Integer = 1 To 7
                TempDataGridView.Columns(c).Visible = True
            Next
        End If

    End Sub

    Private Sub ImportSaldiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportSaldiToolStripMenuItem.Click

        ' Load saldi til forrige uge plan 
        Dim CountDiffHoursUI As New CountDiffHoursUI
        CountDiffHoursUI.ShowDialog(Me)

    End Sub
    ''' <summary>
    ''' Opens the Storskærm dialog modally for the current plan number.
    ''' </summary>
    Private Sub ShowLayoutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowLayoutToolStripMenuItem.Click

        Dim optscr As New Storskærm
        optscr.Aplan = plannr
        optscr.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Every enter or click clears the selection, so DataGridView3 never shows a selected cell.
    ''' </summary>
    Private Sub DataGridView3_CellEnter() Handles DataGridView3.CellEnter, DataGridView3.CellClick, DataGridView3.CellContentClick, DataGridView3.CellContentDoubleClick

        DataGridView3.ClearSelection()

    End Sub

    ''' <summary>
    ''' Any vertical scroll snaps back to the first row, keeping DataGridView3 on its top row.
    ''' </summary>
    Private Sub DataGridView3_Scroll(sender As Object, e As System.Windows.Forms.ScrollEventArgs) Handles DataGridView3.Scroll

        If e.ScrollOrientation = ScrollOrientation.VerticalScroll Then
            DataGridView3.FirstDisplayedScrollingRowIndex = 0
        End If

    End Sub
    ''' <summary>
    ''' Paints the cell's Tag text near the bottom, under the normal content, centred by an estimate
    ''' of 7 pixels per character. For example, a 100-wide cell with a 5-character tag starts the
    ''' text at X + 32.5, and the text box starts 16 pixels above the cell's bottom.
    ''' </summary>
    Private Sub DataGridView3_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles DataGridView3.CellPainting
        e.Handled = True
        e.PaintBackground(e.CellBounds, True)
        If e.RowIndex > -1 AndAlso e.ColumnIndex > -1 AndAlso DataGridView3.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag IsNot Nothing Then
            Dim s As String = DataGridView3.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag.ToString()
            Dim sf As New System.Drawing.Font("Verdana", 8, FontStyle.Regular)
            Dim x As Single = e.CellBounds.X + (e.CellBounds.Width - (s.Length * 7)) / 2
            Dim b As New SolidBrush(Color.Black)
            Dim y As Single = e.CellBounds.Y + e.CellBounds.Height - 16
            Dim w As Single = 100
            Dim h As Single = 50
            Dim rf As New RectangleF(x, y, w, h)
            Dim sfmt As New StringFormat()
            sfmt.Alignment = StringAlignment.Near
            e.Graphics.DrawString(s, sf, b, rf, sfmt)
            sfmt.Dispose()
            b.Dispose()
            sf.Dispose()
        End If
        e.PaintContent(e.CellBounds)
    End Sub

    ''' <summary>
    ''' The printed week draws its day cells as the read views' printed grids do: with the plan's
    ''' counts shown (VisAntalICelle), or for a function that counts other functions
    ''' (CountFromFunctions), "placed (breaks)/needed" in the cell's corner. PrintDGV's columns are
    ''' DataGridView1's, so the day's [Id1]s are one column to the right.
    ''' </summary>
    Private Sub PrintDGV_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles PrintDGV.CellPainting
        e.Handled = True
        e.PaintBackground(e.CellBounds, True)
        ' Only body cells in odd columns 1 to 13 get a count. The column's DataGridView1 header
        ' must carry a date Tag, and the row index must be valid in DataGridView1.
        If e.RowIndex > -1 AndAlso e.RowIndex < DataGridView1.Rows.Count AndAlso e.ColumnIndex > 0 AndAlso e.ColumnIndex < 14 AndAlso e.ColumnIndex Mod 2 = 1 AndAlso DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag IsNot Nothing Then
            Dim Samlet As Boolean = DGV1ST(e.RowIndex).CountFromFunctions IsNot Nothing AndAlso DGV1ST(e.RowIndex).CountFromFunctions.Trim("-"c) <> ""
            ' Dag is the day index taken from the column: column 5 gives (5 - 1) \ 2 = 2.
            Dim Dato As Integer = CInt(DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag), Dag As Integer = (e.ColumnIndex - 1) \ 2
            Dim Behov() As String = CType(NumberInRoomSettings(If(DGV1ST(e.RowIndex).Aben, ""), Dato, Helligdage, TaelSomAndenDag), String())
            ' Drawn when counts are switched on and the day's need is positive, and always for a
            ' function that counts other functions.
            If (VisAntalICelle AndAlso Behov.Length > Dag AndAlso IsNumeric(Behov(Dag)) AndAlso CInt(Behov(Dag)) > 0) OrElse Samlet Then
                Dim Celle As String = If(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex + 1).Value, "").ToString
                Dim Antal As Integer = CInt(AntalIrumDenneDag(Celle, Hvem_er_ansat_denne_dag(Dag) & Hvem_er_vikar_denne_dag(Dag), plannr, Dato))
                ' A function fetched from another plan (Hent) is counted there, with no staff filter.
                If IsNumeric(DGV1ST(e.RowIndex).Hent) AndAlso DGV1ST(e.RowIndex).Hent <> "-1" Then Antal = CInt(AntalIrumDenneDag(Celle, "", CInt(DGV1ST(e.RowIndex).Hent), Dato))
                Dim Pauser As Integer = 0
                If Samlet Then
                    For r As Integer = 0 To DataGridView1.Rows.Count - 1
                        ' The list is wrapped in '-', so Nr 7 matches '-3-7-' but not '-17-'.
                        If InStr("-" & DGV1ST(e.RowIndex).CountFromFunctions & "-", "-" & DGV1ST(r).Nr & "-") = 0 Then Continue For
                        ' Replacing each three-character "# [" with two spaces shortens the text
                        ' by one per occurrence, so the length difference counts breaks; two
                        ' breaks give 2.
                        Dim Andet As String = If(DataGridView1.Rows(r).Cells(e.ColumnIndex + 1).Value, "").ToString
                        Antal += CInt(AntalIrumDenneDag(Andet, Hvem_er_ansat_denne_dag(Dag) & Hvem_er_vikar_denne_dag(Dag), plannr, Dato))
                        ' Each "# [" is one person on a break, who is not counted as present.
                        Pauser += Andet.Length - Andet.Replace("# [", "  ").Length
                    Next
                End If
                ' The need is the day's Behov entry, read with Val so a non-numeric entry counts
                ' as 0, plus AntalEkstra_I_Funktion of the cell. For example, 5 counted with 1 on
                ' a break against a need of 4 gives "4 (1)/4".
                Dim Noedvendig As Integer = CInt(Val(If(Behov.Length > Dag, Behov(Dag), "0"))) + AntalEkstra_I_Funktion(Celle)
                Dim Tekst As String = CStr(Antal - Pauser) & If(Pauser > 0, " (" & Pauser & ")", "") & "/" & Noedvendig
                Dim Skrift As New Font("Verdana", 8, FontStyle.Italic)
                ' Right-aligned by the 7-pixels-per-character estimate with a 7-pixel margin. A
                ' counting function instead starts from the cell's centre, in a bold font 2 points
                ' smaller than the row's.
                Dim x As Single = e.CellBounds.X + e.CellBounds.Width - 7 - Tekst.Length * 7
                If Samlet Then
                    x = e.CellBounds.X + e.CellBounds.Width \ 2 - 7 - Tekst.Length * 7
                    Skrift = New Font("Verdana", PrintDGV.Rows(e.RowIndex).InheritedStyle.Font.Size - 2, FontStyle.Bold)
                End If
                ' A plain function whose count equals its need is drawn in dark grey; everything
                ' else is drawn in black.
                e.Graphics.DrawString(Tekst, Skrift, If(Samlet OrElse Antal - Pauser <> Noedvendig, Brushes.Black, Brushes.DarkGray), New RectangleF(x, e.CellBounds.Bottom - 24, 100, 50))
            End If
        End If
        e.PaintContent(e.CellBounds)
    End Sub

    ''' <summary>
    ''' Ignored while Loadplan is set. The new text is read from the editing control; if there is
    ''' none, the outer Try skips both updates. Each update has its own Try, so a failed
    ''' UpdateDiffCount still lets CountPeople run.
    ''' </summary>
    Private Sub DataGridView3_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView3.CellValueChanged
        If Not Loadplan Then

            Dim FNavn As String
            Try


                FNavn = DirectCast(sender, DataGridView).EditingControl.Text

                Try
                    Plan_Count_People.UpdateDiffCount(DataGridView3.Rows(e.RowIndex).Tag, plannr, DataGridView3.Columns(e.ColumnIndex).Name, FNavn)
                Catch ex As Exception

                End Try


                Try
                    Plan_Count_People.CountPeople("Ugeplan", -1, -1, False)
                Catch ex As Exception

                End Try


            Catch ex As Exception

            End Try


            ' The changed row is made visible whether or not the updates succeeded.
            DataGridView3.Rows(e.RowIndex).Visible = True

        End If


    End Sub

    ''' <summary>
    ''' Checking shows the hour-count fields and clears them. Unchecking hides them and clears only
    ''' OptaelKode, so TaelTimerFra and TaelTimerTil keep their text while hidden.
    ''' </summary>
    Private Sub OptaelTimer_CheckedChanged(sender As Object, e As EventArgs) Handles OptaelTimer.CheckedChanged
        If OptaelTimer.Checked Then
            Label30.Visible = True
            OptaelKode.Visible = True
            OptaelKode.Text = ""

            TaelTimerFra.Visible = True
            TaelTimerFra.Text = ""
            TaelTimerTil.Visible = True
            TaelTimerTil.Text = ""
            LabelTaelFra.Visible = True
            LabelTaelTil.Visible = True

        Else
            Label30.Visible = False
            OptaelKode.Visible = False
            OptaelKode.Text = ""
            TaelTimerFra.Visible = False
            TaelTimerTil.Visible = False
            LabelTaelFra.Visible = False
            LabelTaelTil.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Runs on each KeyDown, which comes before the pressed key has changed OptaelKode's text.
    ''' </summary>
    Private Sub OptaelKode_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles OptaelKode.KeyDown
        Update_AntalFunktionPerson_traad()

    End Sub


End Class
