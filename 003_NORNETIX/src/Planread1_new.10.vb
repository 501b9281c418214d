' Prints the weekly plan by copying the on-screen plan grid into the grid PrintDGV, which is
' placed at x 10000. The PrintDocument1 page handler then shows one page's worth of rows at a time
' and draws the grid as a picture. The menu click must run first: it reads the print options,
' sizes both grids to the page, copies columns and trimmed cell values, and seeds the marker
' strings PrintdgvHidden and PrintdgvHiddenUsed before calling Print. PrintPage reads and extends
' those strings on every call, so an index it has shown is not shown again and excluded rows are
' never made visible. A separate menu item reopens the Vagtsalg form with the current plan number
' in its Tag.
Imports Renci.SshNet
Imports Calendar
Imports System.Data.SqlClient
Imports Microsoft
Imports System.Drawing

Partial Public Class Planread1_new
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once per page. It first hides every row, then repeatedly picks the lowest row index
    ''' listed in neither marker string and shows it if it fits under the rows already shown. When a
    ''' row no longer fits, it draws the grid to a 300 dpi bitmap at the page origin and asks for
    ''' another page. Indices are stored as "-n-" tokens, so InStr on "-" &amp; i &amp; "-" matches
    ''' whole numbers only: "-1-" does not match inside "-11-".
    ''' </summary>
    Private Sub PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        'Tegn hver række efter hinanden. Disse printes sammen på en side:
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim y As Integer
        Dim Rowheight As Integer
        Dim rowcount As Integer
        Dim tomrummestart As Integer
        Dim counter As Integer

        Dim cellRect As Rectangle

        ' Each page starts blank, so the bitmap holds only the rows made visible during this call.
        For i = 0 To PrintDGV.Rows.Count - 1
            PrintDGV.Rows.Item(i).Visible = False
        Next


        ' k only limits the number of passes to the row count; each pass places at most one row.
        For k = 0 To PrintDGV.Rows.Count - 1
            rowcount = 0
            tomrummestart = 0
            For i = 0 To PrintDGV.Rows.Count - 1

                If PrintDGV.Rows.Item(i).Visible = True Then
                    ' rowcount ends as the bottom edge of the last visible row before the first
                    ' free index. GetCellDisplayRectangle gives an empty rectangle for a cell that
                    ' is not displayed, so rowcount stays 0 while nothing is shown.
                    cellRect = PrintDGV.GetCellDisplayRectangle(0, i, False)
                    rowcount = cellRect.Location.Y + cellRect.Height

                End If
                ' Example: with PrintdgvHidden "-2-" and PrintdgvHiddenUsed "-0-1-", indices 0 to
                ' 2 are skipped and tomrummestart becomes 3. If every index is already listed, no
                ' match is found and tomrummestart stays 0.
                If InStr(PrintdgvHidden, "-" & i & "-") = 0 AndAlso InStr(PrintdgvHiddenUsed, "-" & i & "-") = 0 AndAlso i <= PrintDGV.Rows.Count - 1 Then

                    tomrummestart = i
                    Exit For
                End If

            Next
            Rowheight = 0
            'Start med at printe de rækker der er valgt. Vi lægger rækkerne sammen indtil vi er ved slutningen af siden, eller alle rækker der er tilgængelige er medtaget
            For j = tomrummestart To tomrummestart
                'Tjek om rækken ikke er for høj til papret. Formindsk skriften hvis rækken er for høj:
                If (tomrummestart - j = 0 AndAlso InStr(PrintdgvHidden, "-" & j + 1 & "-") > 0 AndAlso PrintDGV.Rows.Item(j).Height < 39) OrElse (tomrummestart - j = 0 AndAlso InStr(PrintdgvHiddenUsed, "-" & j + 1 & "-") > 0 AndAlso PrintDGV.Rows.Item(j).Height < 39) Then
                    PrintDGV.Rows.Item(j).Height = 40
                End If
                ' A row taller than the page below the header is switched to Arial Narrow one
                ' point smaller and re-measured, up to 11 times. A 16 point row can drop to 5
                ' point; if it still does not fit, the empty-page rule below places it alone on a
                ' page.
                If PrintDGV.Rows.Item(j).Height + PrintDGV.ColumnHeadersHeight > PrintDGV.Height Then
                    For counter = 0 To 10
                        Dim setfont As Font = PrintDGV.Rows(j).DefaultCellStyle.Font
                        setfont = New Font("Arial Narrow", setfont.Size - 1)
                        PrintDGV.Rows(j).DefaultCellStyle.Font = setfont
                        PrintDGV.AutoResizeRow(j)
                        If PrintDGV.Rows.Item(j).Height + PrintDGV.ColumnHeadersHeight <= PrintDGV.Height Then
                            Exit For
                        End If
                    Next
                End If

                ' Rowheight stays 0 only when tomrummestart fell back to an index already listed,
                ' and that stops further pages from being requested.
                If InStr(Me.PrintdgvHidden, "-" & j & "-") = 0 AndAlso InStr(Me.PrintdgvHiddenUsed, "-" & j & "-") = 0 Then

                    Rowheight = Rowheight + PrintDGV.Rows.Item(j).Height

                End If

            Next

            Dim printy As Integer
            ' Example for a portrait grid 3300 high with a 90 high header: rows ending at y 3000
            ' plus a 250 high candidate give printy 3250. Since 3250 + 90 exceeds 3300, the page
            ' is drawn without that row.
            printy = rowcount + Rowheight
            ' The candidate row is placed if it fits below the used height within the grid
            ' height minus the header, or if the page is still empty.
            If (printy > 0 AndAlso printy + PrintDGV.ColumnHeadersHeight <= PrintDGV.Height) OrElse (rowcount = 0 AndAlso Rowheight > 0) Then
                'HVIS OVEN ER OVER TOPPEN PÅ DATAGRIDVIEW - DENNE SKAL ÆNDRES TIL NÅR NAVN STARTER - ELLER OVER 22 CM PÅ SIDEN:

                For j = tomrummestart To tomrummestart
                    If InStr(Me.PrintdgvHidden, "-" & j & "-") = 0 AndAlso InStr(Me.PrintdgvHiddenUsed, "-" & j & "-") = 0 Then

                        PrintDGV.Rows.Item(j).Visible = True

                    End If
                    ' The index is marked used even when it was not shown, so the next search
                    ' moves past it. PrintdgvNow records what the current page holds, so the end
                    ' of the method knows whether a filled page is still undrawn.
                    PrintdgvHiddenUsed = PrintdgvHiddenUsed & j & "-"

                    PrintDGV.Rows(j).HeaderCell.Style.Alignment = DataGridViewContentAlignment.TopLeft
                    PrintdgvNow = PrintdgvNow & j & "-"
                Next j


                'MARKØR DE TOMME RÆKKER INDEN FOR DEN STORE TOMME (VERTIKAL)

                If tomrummestart >= PrintDGV.Rows.Count - 1 Then
                    ' Reaching the last index ends the job: the page is drawn now, and this page's
                    ' used indices are merged into PrintdgvHidden.
                    e.HasMorePages = False

                    ' DrawImage uses the bitmap's physical size at 300 dpi. A 2400 pixel wide grid
                    ' therefore prints 8 inches wide, and a 3300 pixel landscape grid prints 11
                    ' inches wide.
                    bitmap = New Bitmap(PrintDGV.Width * 1, PrintDGV.Height * 1)
                    bitmap.SetResolution(300, 300)
                    PrintDGV.DrawToBitmap(bitmap, New Rectangle(0, 0, PrintDGV.Width * 1, PrintDGV.Height * 1))
                    PrintdgvHidden = PrintdgvHidden & PrintdgvHiddenUsed
                    e.Graphics.DrawImage(bitmap, 0, 0)
                    GC.Collect()
                    GC.WaitForPendingFinalizers()
                    PrintdgvNow = ""
                    Exit Sub
                End If
            Else
                ' The candidate did not fit, so the page is drawn without it. The candidate was
                ' not marked used, so it becomes the first row of the next page.
                bitmap = New Bitmap(PrintDGV.Width * 1, PrintDGV.Height * 1)
                bitmap.SetResolution(300, 300)
                PrintDGV.DrawToBitmap(bitmap, New Rectangle(0, 0, PrintDGV.Width * 1, PrintDGV.Height * 1))
                PrintdgvHidden = PrintdgvHidden & PrintdgvHiddenUsed
                e.Graphics.DrawImage(bitmap, 0, 0)
                PrintdgvNow = ""
                GC.Collect()
                GC.WaitForPendingFinalizers()

                ' Another page is requested only while a real candidate exists, and all rows are
                ' hidden again so the next call starts blank.
                If tomrummestart <= PrintDGV.Rows.Count - 1 AndAlso Rowheight > 0 Then
                    e.HasMorePages = True
                    For y = 0 To PrintDGV.Rows.Count - 1
                        PrintDGV.Rows.Item(y).Visible = False
                    Next y
                    Exit Sub
                Else
                    e.HasMorePages = False
                End If
            End If

        Next k
        ' Reached when the k loop runs out of passes; rows placed but not yet drawn are drawn here
        ' as the final page.
        If PrintdgvNow = "" Then
        Else


            bitmap = New Bitmap(PrintDGV.Width * 1, PrintDGV.Height * 1)
            bitmap.SetResolution(300, 300)
            PrintDGV.DrawToBitmap(bitmap, New Rectangle(0, 0, PrintDGV.Width * 1, PrintDGV.Height * 1))
            e.HasMorePages = False
            e.Graphics.DrawImage(bitmap, 0, 0)
            GC.Collect()
            GC.WaitForPendingFinalizers()
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Builds the print copy and starts printing. It leaves early when PrintOptions.Cancel is set,
    ''' and it prints DataGridView2 when that grid is visible, otherwise DataGridView1.
    ''' </summary>
    Private Sub PrintDenneUgeTESTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintDenneUgeToolStripMenuItem.Click
        Dim Store As PrintOptions = New PrintOptions
        Store.ShowDialog(Me)
        Dim dgv As DataGridView
        dgv = DataGridView1
        If DataGridView2.Visible = True Then
            dgv = DataGridView2
        End If
        If PrintOptions.Cancel = True Then Exit Sub
        Me.Cursor = Cursors.WaitCursor


        ' The three current fonts are kept so the on-screen grid can be restored after copying.
        ' Meanwhile, rows are enlarged to twice PrintOptions.FontSize and resized, so the copied
        ' rows take print heights.
        Dim columnsfonststorrelse As Font
        columnsfonststorrelse = dgv.DefaultCellStyle.Font
        Dim rowheadersfonststorrelse As Font
        rowheadersfonststorrelse = dgv.RowHeadersDefaultCellStyle.Font
        Dim cellsfonststorrelse As Font
        cellsfonststorrelse = dgv.ColumnHeadersDefaultCellStyle.Font

        dgv.EnableHeadersVisualStyles = False
        dgv.ColumnHeadersDefaultCellStyle.Font = New Font("Arial Narrow", PrintOptions.FontSize * 2)
        dgv.RowHeadersDefaultCellStyle.Font = New Font("Arial Narrow", PrintOptions.FontSize * 2)
        dgv.DefaultCellStyle.Font = New Font("Arial Narrow", 16)

        Dim i As Integer
        For i = 0 To dgv.Rows.Count - 1

            dgv.Rows(i).DefaultCellStyle.Font = New Font("Arial Narrow", PrintOptions.FontSize * 2)
            dgv.AutoResizeRow(i)

        Next i

        'Denne del gør det muligt at udskrive en valgt ugedag:

        Dim ii As Integer
        ' The odd columns 1 to 13 hold the weekdays Monday to Sunday, matching the option order;
        ' DataGridView2 holds them in columns 1 to 7.
        For ii = 1 To 13 Step 2
            Dim c As Integer = ii
            ' Example: ii 5 (Wednesday) maps to column (5 + 1) \ 2 = 3 in DataGridView2.
            If dgv.Name = "DataGridView2" Then c = (ii + 1) \ 2
            If ii = 1 AndAlso PrintOptions.Mandag = False Then
                dgv.Columns.Item(c).Visible = False
            End If
            If ii = 3 AndAlso PrintOptions.Tirsdag = False Then
                dgv.Columns.Item(c).Visible = False
            End If
            If ii = 5 AndAlso PrintOptions.Onsdag = False Then
                dgv.Columns.Item(c).Visible = False
            End If
            If ii = 7 AndAlso PrintOptions.Torsdag = False Then
                dgv.Columns.Item(c).Visible = False
            End If
            If ii = 9 AndAlso PrintOptions.Fredag = False Then
                dgv.Columns.Item(c).Visible = False
            End If
            If ii = 11 AndAlso PrintOptions.Lordag = False Then
                dgv.Columns.Item(c).Visible = False
            End If
            If ii = 13 AndAlso PrintOptions.Sondag = False Then
                dgv.Columns.Item(c).Visible = False
            End If
        Next ii

        dgv.Refresh()
        'Printdokumentet skal oprettes:
        'Ændre printstørrelse:
        If PrintOptions.Landsacpe = True Then

            ' The grid is sized in pixels as the page at 300 dpi: portrait 2400 by 3300 is 8 by 11
            ' inches, and landscape swaps the two sides.
            dgv.Width = 1650 * 2
            dgv.Height = 1200 * 2

        Else

            dgv.Width = 1200 * 2
            dgv.Height = 1650 * 2
        End If
        If PrintOptions.A3_ = True Then
            ' A3 scales each side by 1.414, the ratio between A3 and A4 sides. For example, 2400
            ' becomes 3393.6, which is stored in the Integer width as 3394.
            dgv.Width *= 1.414
            dgv.Height *= 1.414
        End If
        dgv.ColumnHeadersHeight = 90

        PrintDGV.ColumnHeadersHeight = 90
        PrintDGV.Width = dgv.Width
        PrintDGV.Height = dgv.Height

        PrintDGV.Rows.Clear()
        PrintDGV.Columns.Clear()
        PrintDGV.EnableHeadersVisualStyles = False
        PrintDGV.ColumnHeadersDefaultCellStyle.Font = New Font("Arial Narrow", PrintOptions.FontSize * 2, FontStyle.Bold)
        PrintDGV.RowHeadersDefaultCellStyle.Font = New Font("Arial Narrow", 20, FontStyle.Bold)
        PrintDGV.DefaultCellStyle.Font = New Font("Arial Narrow", PrintOptions.FontSize * 2)

        ' PrintDGV is made visible but placed at x 10000, so it is laid out and can be drawn by
        ' PrintPage.
        PrintDGV.Left = 10000
        PrintDGV.Visible = True

        Dim columnsprint As DataGridViewColumn
        For Each columnsprint In dgv.Columns
            PrintDGV.Columns.Add(columnsprint.Clone())
        Next

        Dim rows As DataGridViewRow
        Dim kk As Integer
        Dim j As Integer
        For kk = 0 To dgv.Rows.Count - 1
            rows = dgv.Rows(kk).Clone()
            PrintDGV.Rows.Add(rows)
            For j = 0 To rows.Cells.Count - 1
                ' A Nothing value is replaced by an empty string in the source grid itself before
                ' the trimmed text is copied, so the on-screen grid changes too.
                If dgv.Rows.Item(kk).Cells(j).Value Is Nothing Then dgv.Rows.Item(kk).Cells(j).Value = ""
                PrintDGV.Rows.Item(kk).Cells(j).Value = dgv.Rows.Item(kk).Cells(j).Value.ToString.Trim
            Next
        Next


        PrintDGV.Refresh()
        dgv.EnableHeadersVisualStyles = False
        dgv.ColumnHeadersDefaultCellStyle.Font = cellsfonststorrelse
        dgv.RowHeadersDefaultCellStyle.Font = rowheadersfonststorrelse
        dgv.DefaultCellStyle.Font = columnsfonststorrelse

        For i = 0 To dgv.Rows.Count - 1

            dgv.Rows(i).DefaultCellStyle.Font = columnsfonststorrelse
            dgv.AutoResizeRow(i)
        Next i

        ' The "Rum" column header shows the week number of Datestart on one line and the print
        ' date and time on a second line.
        PrintDGV.Columns.Item("Rum").HeaderText = "Tjenesteplan uge: " & DatoHelper.Date2Weeknumber(Datestart.Value) & ControlChars.NewLine & "Udskrevet " & Now.ToShortDateString & " " & Now.ToShortTimeString
        Plan_udfyld()
        Me.MeResize()
        Dim udskriftDialog As New PrintDialog()
        udskriftDialog.Document = PrintDocument1
        udskriftDialog.UseEXDialog = True
        Dim ib As Integer
        If udskriftDialog.ShowDialog() = DialogResult.OK Then

            PrintDocument1.PrinterSettings = udskriftDialog.PrinterSettings
            PrintDocument1.DefaultPageSettings.Landscape = PrintOptions.Landsacpe
            If PrintOptions.A4_ = True Then
                ' PaperSize takes hundredths of an inch: 827 by 1169 is the 8.27 by 11.69 inch A4
                ' sheet, and 1169 by 1654 is A3.
                Me.PrintDocument1.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("A4", 827, 1169)
            Else
                Me.PrintDocument1.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("A3", 1169, 1654)
            End If


            ' Both strings start as "-", so the first appended index forms a full "-n-" token.
            ' Rows hidden in the source grid, or whose DGV1ST entry has Print "0", are excluded
            ' before PrintPage runs.
            PrintdgvHidden = "-"
            PrintdgvHiddenUsed = "-"
            For ib = 0 To dgv.Rows.Count - 1
                If dgv.Rows.Item(ib).Visible = False OrElse DGV1ST(ib).Print = "0" Then

                    PrintdgvHidden = PrintdgvHidden & ib & "-"

                End If
            Next

            ' Print raises PrintPage once per page until PrintPage sets HasMorePages to False.
            PrintDocument1.Print()
        End If
        Me.Cursor = Cursors.Default
        ' DataGridView2 gets its day columns 1 to 7 made visible again.
        If dgv.Name <> "DataGridView2" Then

            ' These are the day columns that may have been hidden above; they are shown again
            ' whether or not printing went ahead.
            For ib = 1 To 13 Step 2
                dgv.Columns.Item(ib).Visible = True

            Next ib
        Else
            For ib = 1 To 7
                dgv.Columns.Item(ib).Visible = True

            Next ib
        End If
    End Sub

    Private Sub VagterTilSalgToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VagterTilSalgToolStripMenuItem.Click
        ' Closing an open Vagtsalg first means the form is shown afresh with the current plannr in
        ' its Tag. Any error while showing it is caught and ignored.
        If Vagtsalg.Created Then
            Vagtsalg.Close()
        End If
        Vagtsalg.Tag = ""
        Vagtsalg.Tag = Planread1_new.plannr
        Try
            Vagtsalg.Show()
            Vagtsalg.BringToFront()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The handler body is empty, so scrolling DataGridView1 triggers nothing here.
    ''' </summary>
    Private Sub Vis_Rum_Bookinger_scroll(sender As Object, e As ScrollEventArgs) Handles DataGridView1.Scroll

    End Sub


End Class
