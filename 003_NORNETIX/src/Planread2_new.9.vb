' Prints the weekly plan grid and opens the shift-sale form. A menu handler copies the shown grid
' into the off-screen PrintDGV, sets its fonts, size and day columns, and then starts
' PrintDocument1. The PrintPage handler adds rows to each page one at a time and draws PrintDGV as
' a bitmap. The two share the strings PrintdgvHidden, PrintdgvHiddenUsed and PrintdgvNow, which
' hold row indices as dash-delimited lists such as "-3-7-", so both hidden lists must be set to
' "-" before Print is called.
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.DataVisualization.Charting
Partial Public Class Planread2_new
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills one page per call: each outer pass finds the next unplaced row, makes it visible if it
    ''' still fits below the rows already shown, and otherwise renders the current rows and asks for
    ''' another page.
    ''' </summary>
    Private Sub PrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' Every row starts hidden, so the bitmap holds only rows made visible during this call.
        For i As Integer = 0 To PrintDGV.Rows.Count - 1
            PrintDGV.Rows(i).Visible = False
        Next

        Dim hh As Integer
        For i As Integer = 0 To PrintDGV.Rows.Count - 1
            hh = 0
            Dim printrow As Integer = 0
            ' hh ends as the bottom edge of the last visible row before the candidate. printrow is
            ' the first index in neither list: with PrintdgvHidden "-3-" and PrintdgvHiddenUsed
            ' "-0-1-", the search for "-2-" fails in both, so printrow = 2. Each index is wrapped
            ' in dashes, so "-2-" never matches inside "-12-".
            For ii As Integer = 0 To PrintDGV.Rows.Count - 1
                If PrintDGV.Rows(ii).Visible = True Then
                    Dim bounds As Rectangle = PrintDGV.GetCellDisplayRectangle(0, ii, False)
                    hh = bounds.Location.Y + bounds.Height
                End If
                If InStr(PrintdgvHidden, "-" & ii & "-") = 0 AndAlso InStr(PrintdgvHiddenUsed, "-" & ii & "-") = 0 AndAlso ii <= PrintDGV.Rows.Count - 1 Then
                    printrow = ii
                    Exit For
                End If
            Next

            Dim hh2 As Integer = 0

            For ii As Integer = printrow To printrow
                ' AndAlso binds tighter than OrElse, so this reads as (next row hidden and height
                ' under 39) or (next row used and height under 39), and such a row is raised to
                ' 40.
                If printrow - ii = 0 AndAlso InStr(PrintdgvHidden, "-" & ii + 1 & "-") > 0 AndAlso PrintDGV.Rows(ii).Height < 39 OrElse
                    printrow - ii = 0 AndAlso InStr(PrintdgvHiddenUsed, "-" & ii + 1 & "-") > 0 AndAlso PrintDGV.Rows(ii).Height < 39 Then
                    PrintDGV.Rows(ii).Height = 40
                End If

                ' A row taller than the page shrinks one point at a time in Arial Narrow, for at
                ' most 11 tries, until it fits under the header.
                If PrintDGV.Rows(ii).Height + PrintDGV.ColumnHeadersHeight > PrintDGV.Height Then
                    For tt As Integer = 0 To 10

                        Dim dgvFont As Font = PrintDGV.Rows(ii).DefaultCellStyle.Font
                        dgvFont = New Font("Arial Narrow", dgvFont.Size - 1)
                        PrintDGV.Rows(ii).DefaultCellStyle.Font = dgvFont
                        PrintDGV.AutoResizeRow(ii)

                        If PrintDGV.Rows(ii).Height + PrintDGV.ColumnHeadersHeight <= PrintDGV.Height Then
                            Exit For
                        End If
                    Next
                End If

                If InStr(PrintdgvHidden, "-" & ii & "-") = 0 AndAlso InStr(PrintdgvHiddenUsed, "-" & ii & "-") = 0 Then
                    hh2 += PrintDGV.Rows(ii).Height
                End If
            Next
            ' totalhh is where the candidate row would end if it were added below the rows already
            ' shown.
            Dim totalhh As Integer = hh + hh2

            ' hh = 0 means the page has no rows yet, so the row is placed even if it overflows.
            ' Without this, a row that never fits would produce empty pages without end.
            If totalhh > 0 AndAlso (hh = 0 OrElse totalhh + PrintDGV.ColumnHeadersHeight <= PrintDGV.Height) Then
                For ii As Integer = printrow To printrow

                    If InStr(PrintdgvHidden, "-" & ii & "-") = 0 AndAlso InStr(PrintdgvHiddenUsed, "-" & ii & "-") = 0 Then
                        PrintDGV.Rows(ii).Visible = True
                    End If
                    ' The index is marked used even when hidden, so the next search moves past it.
                    PrintdgvHiddenUsed &= ii & "-"

                    PrintDGV.Rows(ii).HeaderCell.Style.Alignment = DataGridViewContentAlignment.TopLeft

                    PrintdgvNow &= ii & "-"
                Next
                If printrow >= PrintDGV.Rows.Count - 1 Then
                    e.HasMorePages = False
                    ' At 300 dpi DrawImage scales by physical size: a 2400 by 3480 pixel portrait
                    ' grid prints as 8 by 11.6 inches, inside A4's 8.27 by 11.69.
                    bitmap = New Bitmap(PrintDGV.Width * (1), PrintDGV.Height * (1))
                    bitmap.SetResolution(300, 300)
                    PrintDGV.DrawToBitmap(bitmap, New Rectangle(0, 0, PrintDGV.Width * (1), PrintDGV.Height * (1)))
                    PrintdgvHidden &= PrintdgvHiddenUsed
                    e.Graphics.DrawImage(bitmap, 0, 0)
                    GC.Collect()
                    GC.WaitForPendingFinalizers()
                    PrintdgvNow = ""
                    Return
                End If
            Else
                ' The row did not fit: the rows shown so far become this page, and merging the
                ' used list into PrintdgvHidden keeps them off later pages.
                bitmap = New Bitmap(PrintDGV.Width * (1), PrintDGV.Height * (1))
                bitmap.SetResolution(300, 300)
                PrintDGV.DrawToBitmap(bitmap, New Rectangle(0, 0, PrintDGV.Width * (1), PrintDGV.Height * (1)))

                PrintdgvHidden &= PrintdgvHiddenUsed

                e.Graphics.DrawImage(bitmap, 0, 0)
                PrintdgvNow = ""
                GC.Collect()
                GC.WaitForPendingFinalizers()

                ' totalhh = 0 means nothing was visible and the candidate is hidden, so nothing is
                ' left to print.
                If printrow <= PrintDGV.Rows.Count - 1 AndAlso totalhh > 0 Then
                    e.HasMorePages = True
                    For ii As Integer = 0 To PrintDGV.Rows.Count - 1
                        PrintDGV.Rows(ii).Visible = False
                    Next
                    Return
                Else
                    e.HasMorePages = False
                End If
            End If
        Next
        ' Rows left visible after the outer loop ends are drawn as the last page.
        If PrintdgvNow <> "" Then
            bitmap = New Bitmap(PrintDGV.Width * (1), PrintDGV.Height * (1))
            bitmap.SetResolution(300, 300)
            PrintDGV.DrawToBitmap(bitmap, New Rectangle(0, 0, PrintDGV.Width * (1), PrintDGV.Height * (1)))
            e.HasMorePages = False
            e.Graphics.DrawImage(bitmap, 0, 0)
            GC.Collect()
            GC.WaitForPendingFinalizers()
        End If
    End Sub
    ''' <summary>
    ''' Uses the print options to format a copy of the shown grid, prints it, then restores the
    ''' on-screen grid's fonts and day columns.
    ''' </summary>
    Private Sub PrintDenneUgeTESTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintDenneUgeToolStripMenuItem.Click
        Dim udskriftValg As New PrintOptions
        udskriftValg.ShowDialog(Me)

        If PrintOptions.Cancel = True Then
            Return
        End If

        Dim sourceGridView As DataGridView = DataGridView1
        If DataGridView2.Visible Then
            sourceGridView = DataGridView2
        End If
        Me.Cursor = Cursors.WaitCursor
        Dim tempfont = sourceGridView.DefaultCellStyle.Font
        Dim tempfont2 = sourceGridView.RowHeadersDefaultCellStyle.Font
        Dim tempfont3 = sourceGridView.ColumnHeadersDefaultCellStyle.Font
        sourceGridView.EnableHeadersVisualStyles = False
        sourceGridView.ColumnHeadersDefaultCellStyle.Font = New Font("Arial Narrow", PrintOptions.FontSize * 2)
        sourceGridView.RowHeadersDefaultCellStyle.Font = New Font("Arial Narrow", PrintOptions.FontSize * 2)
        sourceGridView.DefaultCellStyle.Font = New Font("Arial Narrow", 16)
        ' Each row's own font is saved so the on-screen grid can be restored after the copy.
        Dim rowFonts(sourceGridView.Rows.Count - 1) As Font
        For i As Integer = 0 To sourceGridView.Rows.Count - 1
            rowFonts(i) = sourceGridView.Rows(i).DefaultCellStyle.Font
            sourceGridView.Rows(i).DefaultCellStyle.Font = New Font("Arial Narrow", PrintOptions.FontSize * 2)
            sourceGridView.AutoResizeRow(i)
        Next

        For r As Integer = 1 To 13 Step 2
            Dim c As Integer = r
            ' Day r uses column r in DataGridView1, but (r + 1) \ 2 in DataGridView2, so 1, 3, …,
            ' 13 map to columns 1 to 7.
            If sourceGridView.Name = "DataGridView2" Then c = (r + 1) \ 2
            If r = 1 AndAlso PrintOptions.Mandag = False Then
                sourceGridView.Columns(c).Visible = False
            End If
            If r = 3 AndAlso PrintOptions.Tirsdag = False Then
                sourceGridView.Columns(c).Visible = False
            End If
            If r = 5 AndAlso PrintOptions.Onsdag = False Then
                sourceGridView.Columns(c).Visible = False
            End If
            If r = 7 AndAlso PrintOptions.Torsdag = False Then
                sourceGridView.Columns(c).Visible = False
            End If
            If r = 9 AndAlso PrintOptions.Fredag = False Then
                sourceGridView.Columns(c).Visible = False
            End If
            If r = 11 AndAlso PrintOptions.Lordag = False Then
                sourceGridView.Columns(c).Visible = False
            End If
            If r = 13 AndAlso PrintOptions.Sondag = False Then
                sourceGridView.Columns(c).Visible = False
            End If
        Next
        sourceGridView.Refresh()

        ' These pixel sizes, read at 300 dpi, give the page size in inches. The A3 factor turns
        ' 2400 into 3394, about 11.3 inches.
        If PrintOptions.Landsacpe = True Then
            sourceGridView.Width = 3480
            sourceGridView.Height = 2400
        Else
            sourceGridView.Width = 2400
            sourceGridView.Height = 3480
        End If
        If PrintOptions.A3_ = True Then
            sourceGridView.Width *= 1.414
            sourceGridView.Height *= 1.414
        End If
        sourceGridView.ColumnHeadersHeight = 90

        PrintDGV.ColumnHeadersHeight = 90
        PrintDGV.Width = sourceGridView.Width
        PrintDGV.Height = sourceGridView.Height

        PrintDGV.Rows.Clear()
        PrintDGV.Columns.Clear()

        PrintDGV.EnableHeadersVisualStyles = False
        PrintDGV.ColumnHeadersDefaultCellStyle.Font = New Font("Arial Narrow", PrintOptions.FontSize * 2, FontStyle.Bold)
        PrintDGV.RowHeadersDefaultCellStyle.Font = New Font("Arial Narrow", 20, FontStyle.Bold)
        PrintDGV.DefaultCellStyle.Font = New Font("Arial Narrow", PrintOptions.FontSize * 2)

        ' The copy stays visible but off-screen so it can render itself into a bitmap without
        ' showing on the form.
        PrintDGV.Left = 10000
        PrintDGV.Visible = True
        For Each col As DataGridViewColumn In sourceGridView.Columns
            PrintDGV.Columns.Add(col.Clone())
        Next

        For r As Integer = 0 To sourceGridView.Rows.Count - 1
            Dim row As DataGridViewRow = sourceGridView.Rows(r).Clone
            PrintDGV.Rows.Add(row)
            For xr As Integer = 0 To row.Cells.Count - 1
                ' Cells are copied as trimmed text, not by object reference.
                PrintDGV.Rows(r).Cells(xr).Value = sourceGridView.Rows(r).Cells(xr).Value.ToString.Trim
            Next
        Next
        PrintDGV.Refresh()

        ' The on-screen grid gets its saved fonts back before the print dialog opens.
        sourceGridView.EnableHeadersVisualStyles = False
        sourceGridView.ColumnHeadersDefaultCellStyle.Font = tempfont3
        sourceGridView.RowHeadersDefaultCellStyle.Font = tempfont2
        sourceGridView.DefaultCellStyle.Font = tempfont
        For i As Integer = 0 To sourceGridView.Rows.Count - 1
            sourceGridView.Rows(i).DefaultCellStyle.Font = rowFonts(i)
            sourceGridView.AutoResizeRow(i)
        Next
        ' The first header cell shows the week number of Datestart and the print time.
        PrintDGV.Columns("Rum").HeaderText = "Tjenesteplan uge: " & DatoHelper.Date2Weeknumber(Datestart.Value) & vbcrlf & "Udskrevet " & Now.ToShortDateString & " " & Now.ToShortTimeString

        Plan_udfyld()
        MeResize()

        Dim pd As New PrintDialog()
        pd.Document = PrintDocument1

        pd.UseEXDialog = True

        If pd.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.PrintDocument1.PrinterSettings = pd.PrinterSettings
            PrintDocument1.DefaultPageSettings.Landscape = PrintOptions.Landsacpe
            PrintdgvHidden = "-"
            PrintdgvHiddenUsed = "-"

            If PrintOptions.A4_ Then
                ' PaperSize is in hundredths of an inch: 827 by 1169 is A4's 8.27 by 11.69 inches.
                PrintDocument1.DefaultPageSettings.PaperSize = New PaperSize("A4", 827, 1169)
            Else
                PrintDocument1.DefaultPageSettings.PaperSize = New PaperSize("A3", 1169, 1654)
            End If

            ' Rows hidden on screen, or with Print "0" in DGV1ST, are added to PrintdgvHidden
            ' before printing, so PrintPage never places them.
            For i As Integer = 0 To sourceGridView.Rows.Count - 1
                If sourceGridView.Rows(i).Visible = False OrElse DGV1ST(i).Print = "0" Then
                    PrintdgvHidden &= i & "-"
                End If
            Next
            PrintDocument1.Print()
        End If

        ' Every day column is made visible again, whichever days were left out of the printout.
        If sourceGridView.Name <> "DataGridView2" Then
            For r As Integer = 1 To 13 Step 2
                sourceGridView.Columns(r).Visible = True
            Next
        Else
            For r As Integer = 1 To 7
                sourceGridView.Columns(r).Visible = True
            Next
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub VagterTilSalgToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VagterTilSalgToolStripMenuItem.Click
        ' An open Vagtsalg is closed first, so the form shown next carries the current plannr in
        ' its Tag.
        If Vagtsalg.Created Then Vagtsalg.Close()
        Vagtsalg.Tag = ""

        Vagtsalg.Tag = plannr
        Vagtsalg.Show()
        Vagtsalg.BringToFront()

    End Sub

End Class
