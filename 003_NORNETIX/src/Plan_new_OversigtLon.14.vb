' Handles the plan overview's hover card, the view switches that reload the grid, restarting the
' working-rules worker, and printing. On hover, the pointer's line inside a cell is looked up in
' three per-cell arrays that are stacked in order: requests, then comments, then shared employees.
' The matching entry is shown in PanelFOF. The print handler enlarges DataGridView1, copies it
' into the off-screen PrintDGV and lists the rows hidden on screen in PrintdgvHidden. PrintPage
' then runs once per page and fills each page row group by row group; PrintdgvHidden,
' PrintdgvHiddenUsed and PrintdgvNow carry its progress from one call to the next. WorkingRules
' and the timer together restart BGWorkerRules, cancelling a running pass first.
Imports System.ComponentModel
Imports System.Drawing.Printing

Partial Public Class Plan_new_OversigtLon
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows PanelFOF as a hover card only while the left button is up and the function view is
    ''' off. The arrays are indexed (row, column, slot, field), and field 0 is the id stored in the
    ''' Tag as "row|id".
    ''' </summary>
    Private Sub DataGridView1_CellMouseMove(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseMove
        If e.Button <> MouseButtons.Left AndAlso FunktionCheckBox.Checked = False Then
            ' Any exception in the lookup, such as a slot index past an array's bounds, is
            ' swallowed, and the panel keeps its last state.
            Try
                ' AndAlso binds tighter than OrElse, so this reads (user set AndAlso "-nr-" found)
                ' OrElse (user set AndAlso "-nr(" found) in Logon_user.Super.
                If Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" + Plannr + "-") > 0 OrElse Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" + Plannr + "(") > 0 Then
                    ' The cell qualifies when any of the three arrays has an entry in slot 0; only
                    ' the first test is unbracketed and depends on AndAlso binding before OrElse.
                    If e.RowIndex > -1 AndAlso e.ColumnIndex > -1 AndAlso ForesporgselParameter.Length > 420 AndAlso ForesporgselParameter(e.RowIndex, e.ColumnIndex, 0, 0) IsNot Nothing OrElse (e.RowIndex > -1 AndAlso e.ColumnIndex > -1 AndAlso CommentParameter.Length > 0 AndAlso CommentParameter(e.RowIndex, e.ColumnIndex, 0, 0) IsNot Nothing) OrElse (e.RowIndex > -1 AndAlso e.ColumnIndex > -1 AndAlso sharedEployeesParameter.Length > 0 AndAlso sharedEployeesParameter(e.RowIndex, e.ColumnIndex, 0, 0) IsNot Nothing) Then

                        Dim result As Double

                        ' Each entry takes an 11-pixel line and e.Y is relative to the cell, so
                        ' e.Y = 25 gives Int(2.27) = 2, the third line.
                        result = Int(e.Y / 11)

                        If ForesporgselParameter(e.RowIndex, e.ColumnIndex, result, 0) IsNot Nothing Then
                            Label4.Text = ForesporgselParameter(e.RowIndex, e.ColumnIndex, result, 1)
                            TextBox2.Text = ForesporgselParameter(e.RowIndex, e.ColumnIndex, result, 3)
                            Dim p As Point
                            p = New Point
                            p = Me.PointToClient(MousePosition)

                            PanelFOF.Top = p.Y + 10
                            PanelFOF.Left = p.X
                            PanelFOF.Visible = True
                            PanelFOF.Refresh()
                            PanelFOF.Tag = e.RowIndex & "|" & ForesporgselParameter(e.RowIndex, e.ColumnIndex, result, 0)
                            Me.Cursor = Cursors.Hand
                        Else
                            ' A line past the requests belongs to the comments, so the line index
                            ' is shifted down by the number of requests.
                            Dim comr As Integer = 0
                            Dim sr As Integer = 0

                            Do Until sr > 20
                                If ForesporgselParameter(e.RowIndex, e.ColumnIndex, sr, 0) Is Nothing Then
                                    If sr = 0 Then Exit Do
                                    comr = sr
                                    Exit Do
                                End If
                                sr = sr + 1
                            Loop

                            If CommentParameter(e.RowIndex, e.ColumnIndex, result - comr, 0) IsNot Nothing Then
                                Label4.Text = CommentParameter(e.RowIndex, e.ColumnIndex, result - comr, 1)
                                TextBox2.Text = CommentParameter(e.RowIndex, e.ColumnIndex, result - comr, 3)
                                Dim p As Point
                                p = New Point
                                p = Me.PointToClient(MousePosition)

                                PanelFOF.Top = p.Y + 10
                                PanelFOF.Left = p.X
                                PanelFOF.Visible = True
                                PanelFOF.Refresh()
                                PanelFOF.Tag = e.RowIndex & "|" & CommentParameter(e.RowIndex, e.ColumnIndex, result - comr, 0)
                                Me.Cursor = Cursors.Hand
                            Else
                                Dim tr As Integer = 0
                                sr = 0

                                Do Until sr > 20
                                    If CommentParameter(e.RowIndex, e.ColumnIndex, sr, 0) Is Nothing Then
                                        If sr = 0 Then Exit Do
                                        tr = sr
                                        Exit Do
                                    End If
                                    sr = sr + 1
                                Loop

                                If sharedEployeesParameter(e.RowIndex, e.ColumnIndex, result - comr - tr, 0) IsNot Nothing Then
                                    Label4.Text = "Funktion planlagt på: " & sharedEployeesParameter(e.RowIndex, e.ColumnIndex, result - comr - tr, 2) & " / " & sharedEployeesParameter(e.RowIndex, e.ColumnIndex, result - comr - tr, 3)
                                    TextBox2.Text = "Funktion: " & sharedEployeesParameter(e.RowIndex, e.ColumnIndex, result - comr - tr, 1) & vbCrLf & "Fra plan: " & sharedEployeesParameter(e.RowIndex, e.ColumnIndex, result - comr - tr, 2) & vbCrLf & "Fra afd: " & sharedEployeesParameter(e.RowIndex, e.ColumnIndex, result - comr - tr, 3)
                                    Dim p As Point
                                    p = New Point
                                    p = Me.PointToClient(MousePosition)

                                    PanelFOF.Top = p.Y + 10
                                    PanelFOF.Left = p.X
                                    PanelFOF.Visible = True
                                    PanelFOF.Refresh()
                                    PanelFOF.Tag = e.RowIndex & "|" & sharedEployeesParameter(e.RowIndex, e.ColumnIndex, result - comr - tr, 0)
                                    Me.Cursor = Cursors.Hand

                                Else

                                    ' No array has an entry for this line, for example below the
                                    ' last entry, so the card is hidden and its tag cleared.
                                    PanelFOF.Visible = False
                                    PanelFOF.Tag = ""
                                    Me.Cursor = Cursors.Default
                                End If


                            End If

                        End If
                    Else
                        ' The pointer is over a header or an empty cell; the card is only changed
                        ' when it is showing, so plain moves cost nothing.
                        If PanelFOF.Visible = True Then
                            PanelFOF.Visible = False
                            PanelFOF.Tag = ""
                            Me.Cursor = Cursors.Default
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Mirrors the week count into pillUger when that control exists.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        If pillUger IsNot Nothing Then
            pillUger.Value = NumericUpDown1.Value
        End If
    End Sub

    ''' <summary>
    ''' pillUger follows month mode. Panel3 is hidden in month mode and shown again only when there
    ''' is no pillUger.
    ''' </summary>
    Private Sub MD_CheckedChanged(sender As Object, e As EventArgs) Handles MD.CheckedChanged
        If pillUger IsNot Nothing Then pillUger.IsMonthMode = MD.Checked

        If MD.Checked Then
            Panel3.Visible = False
        ElseIf pillUger Is Nothing Then
            Panel3.Visible = True
        End If

        ' The view is reloaded only once the grid has columns, through the function view or the
        ' full load, whichever is active.
        If DataGridView1.ColumnCount > 0 Then
            If FunktionCheckBox.Checked Then
                FunktionCheckBox_CheckedChanged()
            Else
                Plan_new_Oversigt_Load(True, 0, False, True)
            End If
        End If
    End Sub

    Private Sub DataGridView1_RowHeadersWidthChanged(sender As Object, e As EventArgs) Handles DataGridView1.RowHeadersWidthChanged
        ' A ±3 pixel tolerance: 100 against 102 is left alone, while 100 against 104 copies the
        ' width, so DataGridView2 stays aligned under DataGridView1.
        If DataGridView2.RowHeadersWidth < DataGridView1.RowHeadersWidth - 3 OrElse DataGridView2.RowHeadersWidth > DataGridView1.RowHeadersWidth + 3 Then
            DataGridView2.RowHeadersWidth = DataGridView1.RowHeadersWidth
        End If

    End Sub


    ''' <summary>
    ''' Called by printDocument1.Print for every page. Each call hides all rows, shows groups of
    ''' antalh rows starting at the first row absent from both marker lists, draws the page once it
    ''' is full, then sets HasMorePages and returns.
    ''' </summary>
    Private Sub PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles printDocument1.PrintPage

        For kia As Integer = 0 To PrintDGV.Rows.Count - 1 Step 1
            PrintDGV.Rows(kia).Visible = False
        Next

        ' A group of three rows (one in function view) is placed or deferred as a whole, so it is
        ' never split across pages.
        Dim antalh As Integer = 3

        If FunktionCheckBox.Checked Then antalh = 1

        ' kia is only a counter: it caps the loop at one pass per possible group, for example 4
        ' passes for 10 rows in groups of 3.
        For kia As Integer = 0 To PrintDGV.Rows.Count - 1 Step antalh
            Dim HojdeForOge As Integer = 0
            Dim FoersteSynligRaekke As Integer = 0

            ' HojdeForOge ends as the bottom edge of the last visible row, which is where the next
            ' group would start. FoersteSynligRaekke is the first row in neither marker list.
            For iw As Integer = 0 To PrintDGV.Rows.Count - 1 Step 1
                If PrintDGV.Rows(iw).Visible = True Then
                    Dim rect1 As Rectangle = PrintDGV.GetCellDisplayRectangle(0, iw, False)
                    HojdeForOge = rect1.Location.Y + rect1.Height
                End If
                If InStr(PrintdgvHidden, "-" & iw & "-") = 0 AndAlso InStr(PrintdgvHiddenUsed, "-" & iw & "-") = 0 AndAlso iw < PrintDGV.Rows.Count Then
                    FoersteSynligRaekke = iw
                    Exit For
                End If
            Next

            Dim height_tot As Integer = 0

            For w As Integer = FoersteSynligRaekke To FoersteSynligRaekke + antalh - 1

                ' Only for the group's first row: if the row after it is hidden or already used
                ' and this row is under 39 px, it is raised to 40.
                If (FoersteSynligRaekke - w = 0 AndAlso InStr(PrintdgvHidden, "-" & w + 1 & "-") > 0 AndAlso PrintDGV.Rows(w).Height < 39) OrElse (FoersteSynligRaekke - w = 0 AndAlso InStr(PrintdgvHiddenUsed, "-" & w + 1 & "-") > 0 AndAlso PrintDGV.Rows(w).Height < 39) Then
                    PrintDGV.Rows(w).Height = 40
                End If

                ' height_tot counts only rows that will really be shown. Example: a page bottom of
                ' 600 and rows of 40, 30 and 30 give tothoejde 700, which fits with the 90 px
                ' header only if PrintDGV.Height ≥ 790.
                If InStr(PrintdgvHidden, "-" & w & "-") = 0 AndAlso InStr(PrintdgvHiddenUsed, "-" & w & "-") = 0 Then height_tot += PrintDGV.Rows(w).Height

            Next

            Dim tothoejde As Integer = HojdeForOge + height_tot

            ' A group is placed when it fits, when its first row alone is as tall as the grid, or
            ' when the page is still empty (PrintdgvNow = ""), so an oversized group is still
            ' printed.
            If (tothoejde > 0 AndAlso tothoejde + PrintDGV.ColumnHeadersHeight <= PrintDGV.Height) OrElse (FoersteSynligRaekke = FoersteSynligRaekke AndAlso PrintDGV.Rows(FoersteSynligRaekke).Height >= PrintDGV.Height) OrElse (PrintdgvNow = "" AndAlso tothoejde + PrintDGV.ColumnHeadersHeight > PrintDGV.Height) Then

                For w As Integer = FoersteSynligRaekke To FoersteSynligRaekke + antalh - 1

                    ' Every row of the group goes into PrintdgvHiddenUsed and PrintdgvNow even if
                    ' it stays hidden, so later scans skip it.
                    If InStr(PrintdgvHidden, "-" & w & "-") = 0 AndAlso InStr(PrintdgvHiddenUsed, "-" & w & "-") = 0 Then PrintDGV.Rows(w).Visible = True
                    PrintdgvHiddenUsed &= w & "-"
                    PrintDGV.Rows(w).HeaderCell.Style.Alignment = DataGridViewContentAlignment.TopLeft

                    PrintdgvNow &= w & "-"
                Next

                ' The page is drawn now when this was the last group, or when it holds a single
                ' row that already overflows. The dashes in PrintdgvNow count the rows placed, so
                ' "4-" has one.
                If FoersteSynligRaekke + antalh > PrintDGV.Rows.Count - 1 OrElse (PrintdgvNow.Length - PrintdgvNow.Replace("-", "").Length = 1 AndAlso tothoejde + PrintDGV.ColumnHeadersHeight > PrintDGV.Height) Then
                    ' At 300 dpi, DrawImage draws at physical size in the page's 1/100-inch units:
                    ' 3480 px / 300 = 11.6 in, against A4's 11.69 in.
                    bitmap = New Bitmap(PrintDGV.Width * 1, PrintDGV.Height * 1)
                    bitmap.SetResolution(300, 300)
                    PrintDGV.DrawToBitmap(bitmap, New Rectangle(0, 0, PrintDGV.Width * 1, PrintDGV.Height * 1))
                    PrintdgvHidden &= PrintdgvHiddenUsed
                    e.Graphics.DrawImage(bitmap, 0, 0)
                    ' A 3480×2580 bitmap at 4 bytes per pixel is about 36 MB; a collection and a
                    ' finalizer wait follow each drawn page.
                    GC.Collect()
                    GC.WaitForPendingFinalizers()
                    PrintdgvNow = ""
                    If FoersteSynligRaekke + antalh > PrintDGV.Rows.Count - 1 Then
                        e.HasMorePages = False
                        Exit For
                    Else
                        ' Returning with HasMorePages True makes PrintDocument call PrintPage
                        ' again. With all rows hidden, the next call's scan starts with
                        ' HojdeForOge at 0.
                        e.HasMorePages = True

                        ' ny side

                        For kia2 As Integer = 0 To PrintDGV.Rows.Count - 1 Step 1
                            PrintDGV.Rows(kia2).Visible = False
                        Next

                        Exit Sub
                    End If
                End If

            Else

                ' The group does not fit, so the page is drawn without it. Its rows were not
                ' marked as used, so the next call starts with them.
                bitmap = New Bitmap(PrintDGV.Width * 1, PrintDGV.Height * 1)
                bitmap.SetResolution(300, 300)
                PrintDGV.DrawToBitmap(bitmap, New Rectangle(0, 0, PrintDGV.Width * 1, PrintDGV.Height * 1))

                PrintdgvHidden &= PrintdgvHiddenUsed
                e.Graphics.DrawImage(bitmap, 0, 0)
                GC.Collect()
                GC.WaitForPendingFinalizers()
                PrintdgvNow = ""
                ' More pages follow unless the group starts at the last row.
                If FoersteSynligRaekke < PrintDGV.Rows.Count - 1 Then
                    e.HasMorePages = True

                    ' ny side

                    For kia2 As Integer = 0 To PrintDGV.Rows.Count - 1 Step 1
                        PrintDGV.Rows(kia2).Visible = False
                    Next

                    Exit Sub
                Else
                    e.HasMorePages = False
                End If

            End If

        Next
        ' Rows were placed, but the loop ran out of groups before drawing a page, so they go on a
        ' final page here.
        If PrintdgvNow <> "" Then
            ' dele af siden er ikke kommet med.
            bitmap = New Bitmap(PrintDGV.Width * 1, PrintDGV.Height * 1)
            bitmap.SetResolution(300, 300)
            PrintDGV.DrawToBitmap(bitmap, New Rectangle(0, 0, PrintDGV.Width * 1, PrintDGV.Height * 1))
            e.HasMorePages = False

            e.Graphics.DrawImage(bitmap, 0, 0)
            GC.Collect()
            GC.WaitForPendingFinalizers()

        End If

    End Sub

    Private Sub PrintToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Print.Click, PrintToolStripMenuItem.Click
        ' PrintOptions.Cancel and PrintOptions.FontSize are read from PrintOptions itself, not
        ' from Pwf; a font size of 0 stops printing just as Cancel does.
        Dim Pwf As New PrintOptions
        Pwf.ShowDialog(Me)
        If PrintOptions.Cancel = False AndAlso PrintOptions.FontSize <> 0 Then
            ShowNormPrint = Pwf.NormCheckbox.Checked
            AllowPaintPrint = True
            Dim VisArbejdstider1 As Boolean = VisArbejdstider.Checked
            Dim VisFunktioner1 As Boolean = VisFunktioner.Checked
            Dim FarveFunktionChecked1 As Boolean = FarveFunktionChecked.Checked
            Dim SorterChecked1 As Boolean = SorterChecked.Checked
            ' For this one Lokalnogle value, working times are switched off for the print; the
            ' saved state is put back afterwards.
            If ParameterGrouddata.Lokalnogle.ToLower.TrimEnd = "privizaint_038" Then VisArbejdstider.Checked = False

            ' The screen fonts and settings are saved here so the view can be restored after
            ' printing.
            Dim orgfont As Font = DataGridView1.DefaultCellStyle.Font
            Dim orgTilpasskaermbredde As Boolean = Tilpasskaermbredde.Checked
            Dim orgRowHeadersDefaultCellStyle As Font = DataGridView1.RowHeadersDefaultCellStyle.Font
            Dim orgColumnHeadersDefaultCellStyle As Font = DataGridView1.ColumnHeadersDefaultCellStyle.Font
            DataGridView1.EnableHeadersVisualStyles = False
            DataGridView1.ColumnHeadersDefaultCellStyle.Font = New Font("Arial Narrow", 16)
            ' The print font is twice the chosen size, to match the large bitmap that the grid is
            ' later drawn into.
            DataGridView1.RowHeadersDefaultCellStyle.Font = New Font("Arial Narrow", PrintOptions.FontSize * 2)
            DataGridView1.DefaultCellStyle.Font = New Font("Arial Narrow", PrintOptions.FontSize * 2)
            If FunktionCheckBox.Checked = False Then
                Plan_new_Oversigt_Load(True, 0, False, True)
            Else
                FunktionCheckBox_CheckedChanged()
            End If
            ' RadioButton1 means landscape: 3480×2580 px at 300 dpi is 11.6×8.6 in, while portrait
            ' 2490×3480 is 8.3×11.6 in.
            If Pwf.RadioButton1.Checked = True Then
                DataGridView1.Width = 3480
                DataGridView1.Height = 2580
            Else
                DataGridView1.Width = 2490
                DataGridView1.Height = 3480

            End If
            DataGridView1.ColumnHeadersHeight = 90
            PrintDGV.ColumnHeadersHeight = 90
            PrintDGV.RowHeadersWidth = 400
            DataGridView1.RowHeadersWidth = 64
            If PrintOptions.A3_ Then
                ' 1.414 ≈ √2, the A3-to-A4 ratio; 3480 becomes 4921 px, about 16.4 in at 300 dpi.
                DataGridView1.Width *= 1.414
                DataGridView1.Height *= 1.414
            End If

            ' Unchecking and then checking makes CheckedChanged fire even when the box was already
            ' checked, so fit-to-width runs against the new size.
            Tilpasskaermbredde.Checked = False
            Tilpasskaermbredde.Checked = True
            Dim Kl As Integer = TrackBar1.Value
            ' The zoom is fixed at 5 while printing; the user's value is kept in Kl.
            TrackBar1.Value = 5
            TrackBar1_Scroll()
            PrintDGV.Width = DataGridView1.Width
            PrintDGV.Height = DataGridView1.Height

            PrintDGV.Rows.Clear()
            PrintDGV.Columns.Clear()

            Dim row As DataGridViewRow
            PrintDGV.EnableHeadersVisualStyles = False
            PrintDGV.ColumnHeadersDefaultCellStyle.Font = New Font("Arial Narrow", 16, FontStyle.Bold)
            PrintDGV.RowHeadersDefaultCellStyle.Font = New Font("Arial Narrow", PrintOptions.FontSize * 2, FontStyle.Bold)
            PrintDGV.DefaultCellStyle.Font = New Font("Arial Narrow", PrintOptions.FontSize * 2)

            PrintDGV.ColumnHeadersDefaultCellStyle.Font = New Font("Arial Narrow", PrintOptions.FontSize * 2)
            ' Left = 10000 puts the copy outside the visible form; DrawToBitmap still renders it.
            PrintDGV.Left = 10000

            PrintDGV.Visible = True
            For Each col As DataGridViewColumn In DataGridView1.Columns
                PrintDGV.Columns.Add(col.Clone)
            Next
            ' The rows are cloned and then every cell value is copied explicitly, so the print
            ' copy does not depend on what Clone carries over.
            For rowndx As Integer = 0 To DataGridView1.Rows.Count - 1 Step 1
                row = DataGridView1.Rows(rowndx).Clone
                PrintDGV.Rows.Add(row)
                For cellndx As Integer = 0 To row.Cells.Count - 1
                    PrintDGV.Rows(rowndx).Cells(cellndx).Value =
                      DataGridView1.Rows(rowndx).Cells(cellndx).Value
                Next
            Next
            For rowndx As Integer = 0 To DataGridView1.Rows.Count - 1 Step 1
                ' Rows taller than 5 px but under twice MinRowSize are raised to three times it.
                ' With MinRowSize 10, 15 becomes 30, 25 stays, and a collapsed 4 stays.
                If PrintDGV.Rows(rowndx).Height > 5 AndAlso PrintDGV.Rows(rowndx).Height < PrintOptions.MinRowSize * 2 Then PrintDGV.Rows(rowndx).Height = PrintOptions.MinRowSize * 3
            Next

            PrintDGV.Refresh()
            PrintDGV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

            Dim printDialog1 As New PrintDialog
            printDialog1.Document = printDocument1
            printDialog1.UseEXDialog = True
            If printDialog1.ShowDialog = DialogResult.OK Then
                printDocument1.PrinterSettings = (printDialog1.PrinterSettings)
                If Pwf.RadioButton1.Checked Then printDocument1.DefaultPageSettings.Landscape = True Else printDocument1.DefaultPageSettings.Landscape = False

                ' Both lists start with "-", so every appended "n-" can be matched as "-n-"; for
                ' example "-" plus "3-" gives "-3-".
                PrintdgvHidden = "-"
                PrintdgvHiddenUsed = "-"

                If PrintOptions.A4_ Then
                    If printDocument1.DefaultPageSettings.Landscape = True Then
                        ' PaperSize is in hundredths of an inch: 827×1169 is A4 and 1169×1654 is
                        ' A3. Both orientations use the same size, and Landscape decides the turn.
                        printDocument1.DefaultPageSettings.PaperSize = New PaperSize("A4", 827, 1169)
                    Else
                        printDocument1.DefaultPageSettings.PaperSize = New PaperSize("A4", 827, 1169)
                    End If
                Else
                    If printDocument1.DefaultPageSettings.Landscape = True Then
                        printDocument1.DefaultPageSettings.PaperSize = New PaperSize("A3", 1169, 1654)
                    Else
                        printDocument1.DefaultPageSettings.PaperSize = New PaperSize("A3", 1169, 1654)
                    End If
                End If

                ' Rows hidden on screen are listed in PrintdgvHidden so PrintPage never shows
                ' them.
                For vq = 0 To DataGridView1.Rows.Count - 1
                    If DataGridView1.Rows(vq).Visible = False Then PrintdgvHidden &= vq & "-"
                Next
                ' Print raises PrintPage for each page before it returns, so the restore below
                ' runs after the last page.
                printDocument1.Print()


            End If
            AllowPaintPrint = False
            DataGridView1.ColumnHeadersDefaultCellStyle.Font = orgColumnHeadersDefaultCellStyle
            DataGridView1.DefaultCellStyle.Font = orgfont
            DataGridView1.RowHeadersDefaultCellStyle.Font = orgRowHeadersDefaultCellStyle

            If FunktionCheckBox.Checked = False Then
                Plan_new_Oversigt_Load(True, 0, False, True)
            Else
                FunktionCheckBox_CheckedChanged()
            End If
            ' The layout is recomputed for the window after the print sizes.
            Plan_new_Oversigt_Resize()

            Tilpasskaermbredde.Checked = orgTilpasskaermbredde
            VisArbejdstider.Checked = VisArbejdstider1
            VisFunktioner.Checked = VisFunktioner1
            FarveFunktionChecked.Checked = FarveFunktionChecked1
            SorterChecked.Checked = SorterChecked1

            ' Restores the user's zoom and applies it again.
            TrackBar1.Value = Kl
            TrackBar1_Scroll()
            ' ShowNormPrint is set to True after printing, whatever it was before.
            ShowNormPrint = True

        End If


    End Sub

    Private Sub Tilpasskaermbredde_CheckedChanged(sender As Object, e As EventArgs) Handles Tilpasskaermbredde.CheckedChanged

        ' pillZoom is written only when it differs from the checkbox.
        If pillZoom IsNot Nothing AndAlso pillZoom.IsToggleActive <> Tilpasskaermbredde.Checked Then pillZoom.IsToggleActive = Tilpasskaermbredde.Checked

        ' Rescales for the new mode, and the zoom slider is locked while fit-to-width is on.
        TrackBar1_Scroll()
        If Tilpasskaermbredde.Checked Then
            TrackBar1.Enabled = False
        Else
            TrackBar1.Enabled = True
        End If
    End Sub
    Private Sub Uge0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Uge6.Click, Uge5.Click, Uge4.Click, Uge3.Click, Uge2.Click, Uge0.Click, Uge1.Click
        Dim dd As Date = Date.Now

        ' The week button's image tag holds the date that DatoHelper.datetodato converts; the
        ' calendar then selects that single day.
        dd = DatoHelper.datetodato(sender.image.tag, "")
        MonthCalendar1.SelectionStart = dd
        MonthCalendar1.SelectionEnd = dd
        Datotop.Text = "Uge: " & DatoHelper.Date2Weeknumber(MonthCalendar1.SelectionStart.Date) & " - " & MonthCalendar1.SelectionStart.Date
        Datotop.Refresh()

        Datotop.Text = "Uge: " & DatoHelper.Date2Weeknumber(MonthCalendar1.SelectionStart.Date) & " - " & MonthCalendar1.SelectionStart.Date
        Datotop.Refresh()
        ' Dat takes the converted selected date before the view reloads for the chosen week.
        Dat = DatoHelper.datotodate(MonthCalendar1.SelectionStart.Date)
        If FunktionCheckBox.Checked Then
            FunktionCheckBox_CheckedChanged()
        Else
            Plan_new_Oversigt_Load(True, 0, False, True)

        End If

    End Sub
    Private Sub Plan_new_Oversigt_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
    End Sub


    ''' <summary>
    ''' Starts BGWorkerRules with an id string, or queues it on the timer while a pass is running.
    ''' </summary>
    Public Sub WorkingRules(Optional Id1s As String = "")




        ' "0" is treated the same as an empty id list.
        If Id1s = "0" Then Id1s = ""

        Panel4.Visible = False


        ' When the worker is busy and does not support cancellation, this call starts nothing.
        If BGWorkerRules.IsBusy Then
            If BGWorkerRules.WorkerSupportsCancellation Then
                BGWorkerRules.CancelAsync()
                ' The timer's Tag holds only the latest request, so a second call while busy
                ' replaces the first one's ids.
                Timer_WorkinRules_begin_dowork.Tag = Id1s
                Timer_WorkinRules_begin_dowork.Enabled = True
            End If
        Else
            BGWorkerRules.RunWorkerAsync(Id1s)
            Timer_WorkinRules_begin_dowork.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Polls until the cancelled worker has stopped, then starts it with the queued ids and disarms
    ''' itself.
    ''' </summary>
    Private Sub Timer_WorkinRules_begin_dowork_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_WorkinRules_begin_dowork.Tick
        If BGWorkerRules.IsBusy Then
            If BGWorkerRules.WorkerSupportsCancellation Then
                BGWorkerRules.CancelAsync()
            End If
        Else
            Panel4.Visible = False
            BGWorkerRules.RunWorkerAsync(Timer_WorkinRules_begin_dowork.Tag)
            Timer_WorkinRules_begin_dowork.Tag = ""
            Timer_WorkinRules_begin_dowork.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Marking ends: the cells that DataGridView1_CellPainting drew plainly while several were
    ''' marked with the button held get their overlays again.
    ''' </summary>
    Private Sub DataGridView1_MouseUp(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseUp
        ' Invalidate without arguments marks the whole grid, so every cell is repainted on the
        ' next paint pass.
        DataGridView1.Invalidate()
    End Sub
End Class
