''' <summary>
''' Shows one stored plan record as a grid with a first label column and seven dated day columns,
''' and prints that grid page by page. ShowPlan reads the record whose Id1 matches, splits the
''' chosen View column's semicolon-separated text into rows, and sets the day headers from its
''' UgeplanDat date. Printing first applies the PrintOptions choices to DataGridView10 and copies it
''' into PrintDGV. PrintPage then reveals PrintDGV rows one at a time until the next row would not
''' fit, and draws each page as a bitmap. PrintdgvHidden, PrintdgvHiddenUsed and PrintdgvNow carry
''' the page progress between PrintPage calls, so they must be reset before each
''' PrintDocument1.Print.
''' </summary>
Public Class PlanReleaseShow
    ''' <summary>
    ''' Set by the caller before the form loads; ShowPlan receives it but does not use it in its
    ''' query.
    ''' </summary>
    Public Aplan As Integer
    ''' <summary>
    ''' Key of the PlanRelease row to show; the only filter in the query.
    ''' </summary>
    Public Id1 As Integer
    Dim AllowPaintPrint As Boolean = False
    ''' <summary>
    ''' Holds the latest page image; PrintPage replaces it for every page it draws.
    ''' </summary>
    Private printBitmap As Bitmap
    ''' <summary>
    ''' Row indices already printed on earlier pages, kept as "-0-1-2-": it starts as "-" and each
    ''' index is appended with a trailing "-", so InStr on "-n-" tests whether row n is in the list.
    ''' </summary>
    Dim PrintdgvHidden As String = "-"
    ''' <summary>
    ''' Row indices placed on the page being built, in the same "-n-" form; it is appended to
    ''' PrintdgvHidden when the page is drawn.
    ''' </summary>
    Dim PrintdgvHiddenUsed As String = "-"
    ''' <summary>
    ''' Rows placed since the last bitmap was drawn; non-empty at the end of PrintPage means a page
    ''' is still to be drawn.
    ''' </summary>
    Dim PrintdgvNow As String = "-"

    ''' <summary>
    ''' Chooses the View1 or View2 column by CheckBox1 and rebuilds the grid; also called after
    ''' printing and on every checkbox change, so it must stay safe to run repeatedly.
    ''' </summary>
    Private Sub PlanReleaseShow_Load() Handles MyBase.Load
        Dim View As String = ""
        If CheckBox1.Checked Then
            View = "View2"
        Else
            View = "View1"
        End If
        ShowPlan(Aplan, Id1, View)
    End Sub
    ''' <summary>
    ''' Rebuilds DataGridView10 from scratch on every call, then fills it from the record's text and
    ''' dates the day headers.
    ''' </summary>
    Private Sub ShowPlan(Aplan As Integer, Id1 As Integer, View As String)

        Dim ds As New DataSet
        ' The result is read below from the table named "Ugeplan"; with Top 1 it has either no row
        ' or one row.
        ds = SQL_con("SELECT Top 1 * FROM PlanRelease where Id1 = " & Id1, "Ugeplan", "Ugeplan_new FindForrigeUge", Nothing, False, True, "", "")

        Dim s As String = ""

        ' Clearing rows and columns first means repeated loads do not duplicate columns; the first
        ' column is looked up by the name "Rum" elsewhere, not by its "Funktion" header.
        DataGridView10.Rows.Clear()
        DataGridView10.Columns.Clear()
        DataGridView10.Columns.Add("Rum", "Funktion")

        DataGridView10.Columns.Add("Mandag", "Mandag")
        DataGridView10.Columns.Add("Tirsdag", "Tirsdag")
        DataGridView10.Columns.Add("Onsdag", "Onsdag")
        DataGridView10.Columns.Add("Torsdag", "Torsdag")
        DataGridView10.Columns.Add("Fredag", "Fredag")
        DataGridView10.Columns.Add("Lørdag", "Lørdag")
        DataGridView10.Columns.Add("Søndag", "Søndag")

        DataGridView10.Columns("Mandag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView10.Columns("Tirsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView10.Columns("Onsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView10.Columns("Torsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView10.Columns("Fredag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView10.Columns("Lørdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView10.Columns("Søndag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        DataGridView10.Columns("Mandag").ReadOnly = True
        DataGridView10.Columns("Tirsdag").ReadOnly = True
        DataGridView10.Columns("Onsdag").ReadOnly = True
        DataGridView10.Columns("Torsdag").ReadOnly = True
        DataGridView10.Columns("Fredag").ReadOnly = True
        DataGridView10.Columns("Lørdag").ReadOnly = True
        DataGridView10.Columns("Søndag").ReadOnly = True


        DataGridView10.Columns("Rum").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView10.Columns("Mandag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView10.Columns("Tirsdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView10.Columns("Onsdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView10.Columns("Torsdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView10.Columns("Fredag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView10.Columns("Lørdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView10.Columns("Søndag").SortMode = DataGridViewColumnSortMode.NotSortable

        ' With no matching record the grid keeps only its empty columns and plain headers.
        If ds.Tables("Ugeplan").Rows.Count > 0 Then
            s = ds.Tables("Ugeplan").Rows(0).Item(View).ToString
            Dim Funktion As String
            Dim Mandag As String
            Dim Tirsdag As String
            Dim Onsdag As String
            Dim Torsdag As String
            Dim Fredag As String
            Dim Lordag As String
            Dim Sondag As String

            Dim StartP As Integer
            ' InStr is 1-based, so Substring(StartP, ...) drops everything up to and including the
            ' first ";". For "x;Godkendt;A;1;2;3;4;5;6;7;" this leaves "Godkendt;A;1;...".
            StartP = InStr(s, ";")
            s = s.Substring(StartP, s.Length - StartP)
            Dim StartPstatus As Integer
            StartPstatus = InStr(s, ";")
            Dim Status = ""
            ' If the text now starts with ";", StartPstatus is 1 and Status stays empty.
            If StartPstatus - 1 > 0 Then
                Status = s.Substring(0, StartPstatus - 1)
            End If
            ' An empty status or "Godkendt" is skipped. Any other status text is kept in s, so it
            ' becomes the first field of the first row.
            If Status <> "" And Status <> "Godkendt" Then
            Else

                s = s.Substring(StartPstatus, s.Length - StartPstatus)
            End If
            ' Each pass takes eight fields, each ending in ";": the label with line breaks
            ' removed, then seven day values. Seven or fewer leftover characters end the loop.
            ' Every record must have all eight terminators, because InStr returns 0 when none is
            ' left and Substring with length -1 raises an exception.
            Do While s.Length > 7
                StartP = InStr(s, ";")
                Funktion = s.Substring(0, StartP - 1).Replace(vbCrLf, "")
                s = s.Substring(StartP, s.Length - StartP)
                StartP = InStr(s, ";")
                Mandag = s.Substring(0, StartP - 1)
                s = s.Substring(StartP, s.Length - StartP)
                StartP = InStr(s, ";")
                Tirsdag = s.Substring(0, StartP - 1)
                s = s.Substring(StartP, s.Length - StartP)
                StartP = InStr(s, ";")
                Onsdag = s.Substring(0, StartP - 1)
                s = s.Substring(StartP, s.Length - StartP)
                StartP = InStr(s, ";")
                Torsdag = s.Substring(0, StartP - 1)
                s = s.Substring(StartP, s.Length - StartP)
                StartP = InStr(s, ";")
                Fredag = s.Substring(0, StartP - 1)
                s = s.Substring(StartP, s.Length - StartP)
                StartP = InStr(s, ";")
                Lordag = s.Substring(0, StartP - 1)
                s = s.Substring(StartP, s.Length - StartP)
                StartP = InStr(s, ";")
                Sondag = s.Substring(0, StartP - 1)
                s = s.Substring(StartP, s.Length - StartP)
                ' AllCells lets rows grow to fit multi-line cell text; the print code relies on
                ' this when it measures row heights.
                DataGridView10.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
                DataGridView10.Rows.Add(Funktion, Mandag, Tirsdag, Onsdag, Torsdag, Fredag, Lordag, Sondag)


            Loop


        End If
        ' The headers below need the record, so with no row they keep their plain day names.
        If ds.Tables("Ugeplan").Rows.Count = 0 Then Exit Sub
        ' The grid's Tag keeps the record's Dat text, which the printout shows after "Log fra d."
        ' in the first column header.
        DataGridView10.Tag = ds.Tables("Ugeplan").Rows(0).Item("Dat").ToString

        ' The raw UgeplanDat text is also kept on the first day header's Tag, where printing reads
        ' it back to work out the week number. Each day header shows its name plus that date
        ' offset by 0 to 6 days.
        Dim WeekLastLastMonday As Date = datetodato(ds.Tables("Ugeplan").Rows(0).Item("UgeplanDat").ToString, "")
        DataGridView10.Columns("Mandag").HeaderCell.Tag = ds.Tables("Ugeplan").Rows(0).Item("UgeplanDat").ToString
        DataGridView10.Columns("Mandag").HeaderCell.Value = "Mandag " & vbCrLf & WeekLastLastMonday.AddDays(0).Date
        DataGridView10.Columns("Tirsdag").HeaderCell.Value = "Tirsdag " & vbCrLf & WeekLastLastMonday.AddDays(1).Date
        DataGridView10.Columns("Onsdag").HeaderCell.Value = "Onsdag " & vbCrLf & WeekLastLastMonday.AddDays(2).Date
        DataGridView10.Columns("Torsdag").HeaderCell.Value = "Torsdag " & vbCrLf & WeekLastLastMonday.AddDays(3).Date
        DataGridView10.Columns("Fredag").HeaderCell.Value = "Fredag " & vbCrLf & WeekLastLastMonday.AddDays(4).Date
        DataGridView10.Columns("Lørdag").HeaderCell.Value = "Lørdag " & vbCrLf & WeekLastLastMonday.AddDays(5).Date
        DataGridView10.Columns("Søndag").HeaderCell.Value = "Søndag " & vbCrLf & WeekLastLastMonday.AddDays(6).Date
    End Sub

    ''' <summary>
    ''' Keeps the grid 20 pixels smaller than the form in each direction; it is also called after
    ''' printing to undo the print size.
    ''' </summary>
    Private Sub PlanReleaseShow_Resize() Handles Me.Resize
        DataGridView10.Width = Me.Width - 20
        DataGridView10.Height = Me.Height - 20

    End Sub

    ''' <summary>
    ''' Restyles and resizes DataGridView10 for printing, builds PrintDGV from it, puts
    ''' DataGridView10 back, and then runs the print dialog.
    ''' </summary>
    Private Sub PrintDenneUgeTESTToolStripMenuItem_Click() Handles Print.Click

        Dim PFORM As New PrintOptions
        PFORM.ShowDialog(Me)
        ' The user's choices are read through PrintOptions members rather than through PFORM.
        If PrintOptions.Cancel = False Then
            With DataGridView10
                ' Fonts are saved so the screen styling can be restored once PrintDGV has been
                ' built.
                Dim defFont As Drawing.Font = .DefaultCellStyle.Font
                Dim DefRowFont As Drawing.Font = .RowHeadersDefaultCellStyle.Font
                Dim DefHeaderFont As Drawing.Font = .ColumnHeadersDefaultCellStyle.Font

                .EnableHeadersVisualStyles = False  'Kolonher skal også vises ved print
                ' Header and row fonts are twice the chosen FontSize, so a FontSize of 8 gives
                ' 16-point text.
                .ColumnHeadersDefaultCellStyle.Font = New Font("Arial Narrow", PrintOptions.FontSize * 2)
                .RowHeadersDefaultCellStyle.Font = New Font("Arial Narrow", PrintOptions.FontSize * 2)

                .DefaultCellStyle.Font = New Font("Arial Narrow", 16)

                'Skal bruges til afstand på print. Hvis skrifttypen mangler i listen erstattes den evt. med en anden skrifttype, hvilket betyder at raderne skal være højere
                For n As Integer = 0 To .Rows.Count - 1
                    .Rows(n).DefaultCellStyle.Font = New Font("Arial Narrow", PrintOptions.FontSize * 2)
                    .AutoResizeRow(n)
                Next
                Dim i As Integer = 0
                ' i runs from 0 to 7. Column 0 (Rum) is never hidden, and columns 1 to 7 are
                ' hidden when their PrintOptions day flag is False.
                Do
                    If i = 1 Then
                        If PrintOptions.Mandag = False Then
                            .Columns(i).Visible = False
                        End If
                    End If
                    If i = 2 Then
                        If PrintOptions.Tirsdag = False Then
                            .Columns(i).Visible = False
                        End If
                    End If
                    If i = 3 Then
                        If PrintOptions.Onsdag = False Then
                            .Columns(i).Visible = False
                        End If
                    End If
                    If i = 4 Then
                        If PrintOptions.Torsdag = False Then
                            .Columns(i).Visible = False
                        End If
                    End If
                    If i = 5 Then
                        If PrintOptions.Fredag = False Then
                            .Columns(i).Visible = False
                        End If
                    End If
                    If i = 6 Then
                        If PrintOptions.Lordag = False Then
                            .Columns(i).Visible = False
                        End If
                    End If
                    If i = 7 Then
                        If PrintOptions.Sondag = False Then
                            .Columns(i).Visible = False
                        End If
                    End If
                    i += 1
                Loop Until i = 7 + 1

                .Refresh()
                ' Page-sized pixel areas; PrintPage renders at 300 dpi, so 3300 x 2400 gives 11 x
                ' 8 inches and 2400 x 3300 gives 8 x 11.
                If PrintOptions.Landsacpe Then
                    .Width = 3300
                    .Height = 2400
                Else
                    .Width = 2400
                    .Height = 3300
                End If
                .ColumnHeadersHeight = 90

                PrintDGV.ColumnHeadersHeight = 90
                PrintDGV.Width = .Width
                PrintDGV.Height = .Height

                PrintDGV.Rows.Clear()
                PrintDGV.Columns.Clear()

                PrintDGV.EnableHeadersVisualStyles = False  'Kolonher skal også vises ved print
                PrintDGV.ColumnHeadersDefaultCellStyle.Font = New Font("Arial Narrow", PrintOptions.FontSize * 2, System.Drawing.FontStyle.Bold)
                PrintDGV.RowHeadersDefaultCellStyle.Font = New Font("Arial Narrow", 20, System.Drawing.FontStyle.Bold)
                PrintDGV.DefaultCellStyle.Font = New Font("Arial Narrow", PrintOptions.FontSize * 2)
                ' PrintDGV stays Visible so it lays out its rows and cell rectangles, but it is
                ' placed far to the right of the form's visible controls.
                PrintDGV.Left = 10000
                PrintDGV.Visible = True


                For Each column As DataGridViewColumn In .Columns
                    PrintDGV.Columns.Add(CType(column.Clone, DataGridViewColumn))
                Next

                ' Rows are cloned and then given their values cell by cell, so PrintDGV holds the
                ' printed fonts and heights together with the text.
                For n As Integer = 0 To .Rows.Count - 1
                    Dim row As DataGridViewRow = CType(.Rows(n).Clone, DataGridViewRow)
                    PrintDGV.Rows.Add(row)

                    For y As Integer = 0 To row.Cells.Count - 1
                        PrintDGV.Rows(n).Cells(y).Value = .Rows(n).Cells(y).Value
                    Next
                Next
                ' The first column header becomes the page title: the week number of the first day
                ' header's stored date, then the Dat text from the grid's Tag.
                PrintDGV.Columns("Rum").HeaderText = "Tjenesteplan uge: " & Date2Weeknumber(DatoHelper.datetodato(DataGridView10.Columns("Mandag").HeaderCell.Tag, "")) & vbCrLf & "Log fra d. " & DataGridView10.Tag
                PrintDGV.Refresh()

                .EnableHeadersVisualStyles = False  'Kolonher skal også vises ved print
                .ColumnHeadersDefaultCellStyle.Font = DefHeaderFont
                .RowHeadersDefaultCellStyle.Font = DefRowFont
                .DefaultCellStyle.Font = defFont
                'Skal bruges til afstand på print. Hvis skrifttypen mangler i listen erstattes den evt. med en anden skrifttype, hvilket betyder at raderne skal være højere
                For n As Integer = 0 To .Rows.Count - 1

                    .Rows(n).DefaultCellStyle.Font = DefRowFont
                    .AutoResizeRow(n)
                Next
                ' Reloading rebuilds DataGridView10's columns and headers, and the resize call
                ' restores its on-screen size after the page-sized values set above.
                PlanReleaseShow_Load()
                PlanReleaseShow_Resize()
                Dim printDlg As New PrintDialog()
                printDlg.Document = PrintDocument1
                printDlg.UseEXDialog = True

                If printDlg.ShowDialog() = DialogResult.OK Then
                    PrintDocument1.PrinterSettings = printDlg.PrinterSettings
                    PrintDocument1.DefaultPageSettings.Landscape = PrintOptions.Landsacpe
                    ' PrintPage relies on these lists to know which rows are done, so both are
                    ' reset before Print or a second print would start after the last row.
                    PrintdgvHidden = "-"
                    PrintdgvHiddenUsed = "-"
                    PrintDocument1.Print()

                End If


                ' Re-shows columns 0 to 7 of DataGridView10 after any print-time hiding.
                i = 0
                Do
                    .Columns(i).Visible = True
                    i += 1
                Loop Until i = 7 + 1
            End With
        End If
    End Sub
    ''' <summary>
    ''' Called once per page. It hides all rows, then repeatedly finds the first row not yet printed
    ''' or placed and shows it if it still fits under the rows already shown. When a row does not
    ''' fit, the page is drawn as a bitmap and HasMorePages is set so the next call continues from
    ''' that row.
    ''' </summary>
    Private Sub PrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        For n As Integer = 0 To PrintDGV.Rows.Count - 1
            PrintDGV.Rows(n).Visible = False
        Next
        For nn As Integer = 0 To PrintDGV.Rows.Count - 1

            Dim Toplocation As Integer = 0
            Dim TopNo As Integer = 0
            ' Toplocation ends as the bottom edge of the last visible row, or 0 on a fresh page.
            ' TopNo is the first row index found in neither list.
            For n As Integer = 0 To PrintDGV.Rows.Count - 1
                If PrintDGV.Rows(n).Visible = True Then
                    Dim rect As Rectangle = PrintDGV.GetCellDisplayRectangle(0, n, False)
                    Toplocation = rect.Location.Y + rect.Height
                End If
                If InStr(PrintdgvHidden, "-" & n & "-") = 0 AndAlso InStr(PrintdgvHiddenUsed, "-" & n & "-") = 0 AndAlso n <= PrintDGV.Rows.Count - 1 Then
                    TopNo = n
                    Exit For
                End If
            Next
            Dim Rowheights As Integer = 0
            ' This loop runs only for i = TopNo.
            For i As Integer = TopNo To TopNo
                ' A row shorter than 39 pixels whose next row is already listed is raised to 40.
                If TopNo - i = 0 AndAlso InStr(PrintdgvHidden, "-" & i + 1 & "-") > 0 AndAlso PrintDGV.Rows(i).Height < 39 OrElse TopNo - i = 0 AndAlso InStr(PrintdgvHiddenUsed, "-" & i + 1 & "-") > 0 AndAlso PrintDGV.Rows(i).Height < 39 Then
                    PrintDGV.Rows(i).Height = 40
                End If
                ' A single row taller than the page area has its font reduced by one point per
                ' step, up to eleven steps, and is re-measured until it fits.
                If PrintDGV.Rows(i).Height + PrintDGV.ColumnHeadersHeight > PrintDGV.Height Then

                    For fontsize As Integer = 0 To 10
                        Dim dataGridViewFont As Font = PrintDGV.Rows(i).DefaultCellStyle.Font
                        dataGridViewFont = New Font("Arial Narrow", dataGridViewFont.Size - 1)
                        PrintDGV.Rows(i).DefaultCellStyle.Font = dataGridViewFont
                        PrintDGV.AutoResizeRow(i)

                        If PrintDGV.Rows(i).Height + PrintDGV.ColumnHeadersHeight <= PrintDGV.Height Then Exit For
                    Next

                End If

                If InStr(PrintdgvHidden, "-" & i & "-") = 0 AndAlso InStr(PrintdgvHiddenUsed, "-" & i & "-") = 0 Then
                    Rowheights += PrintDGV.Rows(i).Height
                End If
            Next
            ' Example: if the last shown row ends at 500, the next row is 300 high and the header
            ' is 90, then 890 fits a 3300-high page. If it fits, the row is shown and recorded;
            ' otherwise the page is drawn and that row leads the next page.
            Dim TotalHeight As Integer = Toplocation + Rowheights
            If TotalHeight > 0 AndAlso TotalHeight + PrintDGV.ColumnHeadersHeight <= PrintDGV.Height Then
                For n As Integer = TopNo To TopNo
                    If InStr(PrintdgvHidden, "-" & n & "-") = 0 AndAlso InStr(PrintdgvHiddenUsed, "-" & n & "-") = 0 Then PrintDGV.Rows(n).Visible = True
                    PrintdgvHiddenUsed &= n & "-"
                    PrintDGV.Rows(n).HeaderCell.Style.Alignment = DataGridViewContentAlignment.TopLeft
                    PrintdgvNow &= n & "-"
                Next
                ' Placing the last row ends the job, so the page is drawn and HasMorePages is
                ' False.
                If TopNo >= PrintDGV.Rows.Count - 1 Then
                    e.HasMorePages = False
                    printBitmap = New Bitmap(PrintDGV.Width * (1), PrintDGV.Height * (1))
                    ' At 300 dpi, DrawImage draws the bitmap at its physical size, so 3300 pixels
                    ' print as 11 inches.
                    printBitmap.SetResolution((300), (300))
                    Dim bmpRect As Rectangle = New Rectangle(0, 0, PrintDGV.Width * (1), PrintDGV.Height * (1))
                    PrintDGV.DrawToBitmap(printBitmap, bmpRect)
                    PrintdgvHidden &= PrintdgvHiddenUsed

                    e.Graphics.DrawImage(printBitmap, 0, 0)
                    GC.Collect()
                    GC.WaitForPendingFinalizers()
                    PrintdgvNow = ""
                    Exit Sub
                End If
            Else

                printBitmap = New Bitmap(PrintDGV.Width * (1), PrintDGV.Height * (1))
                printBitmap.SetResolution((300), (300))

                Dim bmpRect As Rectangle = New Rectangle(0, 0, PrintDGV.Width * (1), PrintDGV.Height * (1))
                PrintDGV.DrawToBitmap(printBitmap, bmpRect)
                ' Rows placed on this page move into PrintdgvHidden, so the next call skips them
                ' even though they are still listed in PrintdgvHiddenUsed.
                PrintdgvHidden &= PrintdgvHiddenUsed

                e.Graphics.DrawImage(printBitmap, 0, 0)
                GC.Collect()
                GC.WaitForPendingFinalizers()
                PrintdgvNow = ""

                ' TopNo always points to an existing row here, so this branch asks for another
                ' page and hides every row for the next call.
                If TopNo <= PrintDGV.Rows.Count - 1 Then
                    e.HasMorePages = True
                    For n As Integer = 0 To PrintDGV.Rows.Count - 1
                        PrintDGV.Rows(n).Visible = False
                    Next

                    Exit Sub
                Else
                    e.HasMorePages = False
                End If
            End If

        Next
        ' Draws any rows placed since the last bitmap when the loop ends without drawing them.
        If PrintdgvNow <> "" Then

            printBitmap = New Bitmap(PrintDGV.Width * (1), PrintDGV.Height * (1))
            printBitmap.SetResolution((300), (300))
            Dim bmpRect As Rectangle = New Rectangle(0, 0, PrintDGV.Width * (1), PrintDGV.Height * (1))
            PrintDGV.DrawToBitmap(printBitmap, bmpRect)
            e.HasMorePages = False

            e.Graphics.DrawImage(printBitmap, 0, 0)
            GC.Collect()
            GC.WaitForPendingFinalizers()
        End If

    End Sub

    ''' <summary>
    ''' Switching the checkbox reloads the grid from the other View column.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        PlanReleaseShow_Load()
    End Sub
End Class
