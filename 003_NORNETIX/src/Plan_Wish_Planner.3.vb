' Paints every cell of DataGridView1 by hand in one CellPainting handler. The grid's own painting
' is switched off, the background goes down first, custom layers are drawn over it, and the cell's
' content is painted last. Row headers show per-row figures, flags and rule markers, and the
' top-left corner shows captions and year labels for those figures. Column headers show selection,
' refresh and lock marks, and data cells show code strips, time bars, notes and transfer numbers.
' All of it reads form-level state indexed by row and column (Id1_Timer, RowValue, NormSats,
' CellValue, the row Tag structures) plus the check boxes that switch layers on and off. Painting
' also writes back: it fills blank Id1_Timer entries, sets header colours and tooltips, and
' updates a label on Plan_Wish_Planner_Overview, while spans that pass midnight are finished by
' the cell to the right.
Imports Independentsoft.Webdav
Imports System.Drawing
Imports NORNETIX.Plan_Wish_Module
Imports NORNETIX.DatoHelper
Imports System.Deployment.Internal.CodeSigning
Imports System.Drawing.Text
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Imports Microsoft.Ajax.Utilities
Imports System.Windows
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
Imports System.Math


Partial Public Class Plan_Wish_Planner
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each call handles one cell: RowIndex -1 is the column header row and ColumnIndex -1 is the
    ''' row header column, so the blocks below test which of the four regions they are in. The
    ''' blocks run in a fixed order, and a later opaque fill covers whatever an earlier block drew
    ''' in the same place.
    ''' </summary>
    Private Sub DataGridView1_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting
        ' Setting Handled stops the grid from painting the cell itself, so everything visible
        ' comes from this method. The background, with the selection colour when the cell is
        ' selected, is painted first so the later layers sit on top of it.
        e.Handled = True
        e.PaintBackground(e.CellBounds, True)
        'Draw PenType
        Try


            ' Row header cells only. The header Tag must be a value that IsNumeric accepts; a Tag
            ' that is Nothing or not numeric shows no open entries. Entries of OpenAbcenseArray
            ' are matched to the row by their field 0.
            If e.RowIndex > -1 AndAlso e.ColumnIndex = -1 Then
                If DataGridView1.Rows(e.RowIndex).HeaderCell.Tag Is Nothing OrElse IsNumeric(DataGridView1.Rows(e.RowIndex).HeaderCell.Tag.ToString()) = False Then
                    'Do Nothing
                Else
                    ' An entry is drawn when its field 1 is at or before the last column's header
                    ' tag, its field 3 is at or after the first column's header tag, and field 2
                    ' is less than field 3. Only entries that overlap the columns on screen
                    ' qualify, and several matches draw on top of each other in the same spot.
                    For ii = 0 To OpenAbcenseArray.GetLength(0) - 1
                        If OpenAbcenseArray(ii, 0) = DataGridView1.Rows(e.RowIndex).HeaderCell.Tag AndAlso OpenAbcenseArray(ii, 1) <= DataGridView1.Columns(DataGridView1.Columns.Count - 1).HeaderCell.Tag AndAlso OpenAbcenseArray(ii, 3) >= DataGridView1.Columns(0).HeaderCell.Tag AndAlso OpenAbcenseArray(ii, 2) < OpenAbcenseArray(ii, 3) Then
                            Dim PenIcon As Image
                            ' The icon is read from the Resources folder under
                            ' Application.StartupPath each time this header is painted. A file
                            ' that cannot be read throws, and the empty Catch below skips the rest
                            ' of this block for that cell.
                            PenIcon = Image.FromFile(Application.StartupPath & "/Resources/A12.png")
                            e.Graphics.DrawImage(PenIcon.Clone(), e.CellBounds.X - 7, e.CellBounds.Y + 3, 12, 12)
                            ' A khaki strip 13 px high across the top of the header holds the
                            ' text. The text starts 110 px left of the header's right edge and
                            ' shows fields 4 and 5 of the entry separated by " / ".
                            Dim rect As New Rectangle(e.CellBounds.X, e.CellBounds.Y, e.CellBounds.Width, 13)
                            Dim bg As New SolidBrush(Color.Khaki)
                            e.Graphics.FillRectangle(bg, rect)
                            Dim f As New Font("Verdana", 7)
                            Dim b As New SolidBrush(Color.Black)
                            Dim TekstToDisplay As String = "       Åbenst.: " & OpenAbcenseArray(ii, 4) & " / " & OpenAbcenseArray(ii, 5)
                            e.Graphics.DrawString(TekstToDisplay, f, b, e.CellBounds.X + e.CellBounds.Width - 110, e.CellBounds.Y)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
        End Try


        'DrawChoisser ØSKER
        Try


            ' Marks the column held in SelectedCol; a value of -1 marks no column.
            If SelectedCol = e.ColumnIndex AndAlso SelectedCol > -1 Then

                If e.RowIndex = -1 Then
                    ' In the header row, one-pixel yellow lines every 2 px across the full width,
                    ' each 50 px tall, give a striped fill; a new Pen is created for each line.
                    For i As Integer = 0 To e.CellBounds.Width - 1 Step 2
                        Dim Pen = New Pen(Color.Yellow)
                        Dim Startp As Point = New Point(CInt(e.CellBounds.X + i), e.CellBounds.Y)
                        Dim Endp As Point = New Point(CInt(e.CellBounds.X + i), CInt(e.CellBounds.Y + 50))
                        e.Graphics.DrawLine(Pen, Startp, Endp) ' Getting Lines to appear
                    Next

                End If

                ' In data rows only two 2 px yellow bars are drawn, one at the left edge and one 3
                ' px in from the right (cell X plus column width minus 3), so the selected column
                ' reads as an outline. Row height and column width are read from sender
                ' late-bound.
                If e.RowIndex <> -1 Then
                    Dim r As New Rectangle
                    r.Y = e.CellBounds.Y
                    r.Height = CInt(sender.Rows(e.RowIndex).height)
                    r.Width = 2
                    r.X = e.CellBounds.X
                    Dim bg As New SolidBrush(Color.Yellow)
                    e.Graphics.FillRectangle(bg, r)
                    bg.Dispose()
                    Dim rLater As New Rectangle
                    rLater.Y = e.CellBounds.Y
                    rLater.Height = CInt(sender.Rows(e.RowIndex).height)
                    rLater.Width = 2
                    rLater.X = CInt(e.CellBounds.X + sender.Columns(e.ColumnIndex).Width - 3)
                    Dim bgLater As New SolidBrush(Color.Yellow)
                    e.Graphics.FillRectangle(bgLater, rLater)
                    bg.Dispose()
                End If
            End If
        Catch ex As Exception
        End Try

        ' Tagged and TaggedEnd record whether this data cell's column is the row's NormSlut or
        ' NormStart column; they drive the orange marker drawn near the end of the method.
        Dim Tagged As Boolean = False
        Dim TaggedEnd As Boolean = False

        ' For row header cells the row Tag is read as a Norm.ReturnStruct; its NormSlut and the
        ' Saldi balances are used further down.
        Dim RCell As Norm.ReturnStruct = Nothing
        If e.ColumnIndex = -1 AndAlso e.RowIndex >= 0 Then
            RCell = CType(DataGridView1.Rows(e.RowIndex).Tag, Norm.ReturnStruct)
        End If

        'DrawRefreshIcon
        If e.RowIndex = -1 Then
            ' UpdatedDiff is indexed by column. When it is set, a refresh icon is drawn 12 px in
            ' from the header's right edge at a fixed y of 12, not offset by CellBounds.Y.
            If e.ColumnIndex > -1 Then
                If UpdatedDiff(e.ColumnIndex) = True Then
                    Dim refresh As Image
                    refresh = Image.FromFile(Application.StartupPath & "/Resources/Refresh.png")
                    e.Graphics.DrawImage(refresh.Clone(), e.CellBounds.X + e.CellBounds.Width - 12, 12, 11, 11)
                End If
            End If
        End If

        'Row Column starts here
        If e.ColumnIndex > -1 AndAlso e.RowIndex >= 0 Then
            ' The column header tag is compared with NormSlut and NormStart as values, so both
            ' must be in the same form for a match. A row whose NormSlut is Nothing gets no
            ' marker.
            RCell = CType(DataGridView1.Rows(e.RowIndex).Tag, Norm.ReturnStruct)
            If RCell.NormSlut IsNot Nothing Then
                'Print Date when week changes
                If DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag = RCell.NormSlut Then
                    Tagged = True
                End If
                If DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag = RCell.NormStart Then
                    TaggedEnd = True
                End If
            End If

        End If
        ' Top-left corner cell: draws the caption line for the figures shown in the row headers,
        ' starting at x 170 and 14 px above the bottom. Saldi mode adds a second line of year
        ' labels 14 px higher. The layout rectangles take the form's size only so the text has
        ' room and is not wrapped.
        If e.ColumnIndex = -1 AndAlso e.RowIndex = -1 Then
            Dim pos = New PointF(170, CInt(e.CellBounds.Height - 14))
            Dim pos1 = New PointF(170, CInt(e.CellBounds.Height - 14) - 14)
            Dim boundsRect = New RectangleF(pos.X, pos.Y, Me.Width, Me.Height)
            Dim boundsRect1 = New RectangleF(pos1.X, pos1.Y, Me.Width, Me.Height)
            Dim strFormat = New StringFormat With {
                                .Alignment = StringAlignment.Near
                            }
            ' ShowOptalSaldi selects which set of figures the row headers draw further down; the
            ' caption here must match that set, and any other value draws no caption.
            If ShowOptalSaldi = "Optal" Then
                e.Graphics.DrawString("         BF            SH              Dag     Aften     Nat    Weekend", New Font("Verdana", 8, FontStyle.Bold), Brushes.Black, boundsRect, strFormat)
            End If
            If ShowOptalSaldi = "Saldi" Then
                e.Graphics.DrawString("       Afsp        Omsorg      Senior                  Ferie                        6.Ferie", New Font("Verdana", 8, FontStyle.Bold), Brushes.Black, boundsRect, strFormat)
            End If
            If ShowOptalSaldi = "Saldi" Then
                ' DateForCountNorm is read as a digit string: the first four characters are the
                ' year and characters 5 and 6 the month. date1 and date3 step back one year for
                ' any date before 1 May of that year, and date2 never does. For 20240315 the
                ' labels are 03/2024, 2024, 2024, 2023, 2023; for 20240615 they are 06/2024, 2024,
                ' 2024, 2024, 2024.
                Dim date1 = DateForCountNorm.ToString.Substring(0, 4)
                If DateForCountNorm < CInt(DateForCountNorm.ToString.Substring(0, 4) & "0501") Then
                    date1 = CInt(DateForCountNorm.ToString.Substring(0, 4)) - 1
                End If
                Dim date2 = DateForCountNorm.ToString.Substring(0, 4)
                Dim date3 = DateForCountNorm.ToString.Substring(0, 4)
                If DateForCountNorm < CInt(DateForCountNorm.ToString.Substring(0, 4) & "0501") Then
                    date3 = CInt(DateForCountNorm.ToString.Substring(0, 4)) - 1
                End If
                Dim dates As String = DateForCountNorm.ToString.Substring(4, 2) & "/" & CInt(DateForCountNorm.ToString.Substring(0, 4))
                ' The labels go under Afsp, Omsorg, Senior, Ferie and 6.Ferie in that order, so
                ' the last two use the year that starts on 1 May. The spaces line the labels up
                ' with the caption above, so both strings have to change together.
                e.Graphics.DrawString("    " & dates & "         " & date2 & "          " & date2 & "                    " & date1 & "                          " & date3 & "", New Font("Verdana", 8, FontStyle.Regular), Brushes.Black, boundsRect1, strFormat)
            End If
        End If
        'Vi tjekker rækkefølge, om den overholder reglerne. En lille rød tekst i venstre hjørne.
        If e.ColumnIndex = -1 AndAlso e.RowIndex >= 0 Then
            Dim strFormat = New StringFormat With {
                                .Alignment = StringAlignment.Near
                            }
            ' Number collects the rule texts for the row's tooltip; FoundOne says whether any rule
            ' entry applies to the current plan and to the columns on screen.
            Dim Number As String = ""
            Dim FoundOne As Boolean = False

            ' RowValue column 6 holds comma-separated rule entries whose fields are separated by
            ' "|". Field 2 must equal plannr, and fields 3 and 4 must overlap the first and last
            ' column header tags. An empty string skips the whole check.
            If Not RowValue(e.RowIndex, 6) = "" Then
                Dim NumberArray() As String
                NumberArray = RowValue(e.RowIndex, 6).Split(",")
                For i00 As Integer = 0 To NumberArray.Count - 1
                    Dim ar() As String = NumberArray(i00).Split("|")
                    If ar.Count > 1 Then
                        If plannr = ar(2) Then
                            If ar(3) <= DataGridView1.Columns(DataGridView1.Columns.Count - 1).HeaderCell.Tag AndAlso ar(4) >= DataGridView1.Columns(0).HeaderCell.Tag Then
                                FoundOne = True
                                ' PresentArbejdsTidsRegler turns the whole entry into a text. Only
                                ' non-empty texts are added, each on its own line, but an entry
                                ' counts toward FoundOne even when its text is empty.
                                Dim returnStr As String = PresentArbejdsTidsRegler(NumberArray(i00))
                                If Not returnStr = "" Then
                                    Number += returnStr & vbCrLf
                                End If
                            End If
                        End If
                    End If
                Next
                ' A brown # in the header marks a row with at least one matching entry. It is
                ' placed 20 px in from the header's left edge on the top line, whether or not
                ' MinRows is checked.
                If FoundOne = True Then
                    Dim w As Single = 10
                    Dim h As Single = 14
                    Dim x = CInt(e.CellBounds.X + 14)
                    Dim y = CInt(e.CellBounds.Y + 2)
                    If MinRows.Checked = True OrElse MinRows.Checked = False Then
                        x = CInt(e.CellBounds.X + 20)
                        y = CInt(e.CellBounds.Y + 0)
                    End If
                    Dim NameRectNumber = New RectangleF(x, y, w, h)
                    e.Graphics.DrawString("#", New Font("Verdana", 8, FontStyle.Bold), Brushes.Brown, NameRectNumber, strFormat)
                    ' A blank line after the rule texts sets them apart from the text that follows
                    ' in the tooltip.
                    If Not Number = "" Then
                        Number += vbCrLf
                    End If
                End If
            End If
            ' Header colour and tooltip are set here while painting, and the first matching case
            ' wins. If Id1_Timer column 49 is non-empty, the header turns orange and the tooltip
            ' shows the name from Id1toNavn, that text and column 5. If column 5 contains "Fejl
            ' i", it turns orange. Otherwise the colour comes from RowValue column 5 when
            ' SorterCheckbox is checked, or is reset to the default. The rule texts in Number
            ' always come first.
            If Not Id1_Timer(e.RowIndex, 49) = "" Then
                DataGridView1.Rows(e.RowIndex).HeaderCell.Style.BackColor = Color.Orange
                DataGridView1.Rows(e.RowIndex).HeaderCell.ToolTipText = Number & Id1toNavn(Id1_Timer(e.RowIndex, 0)) & Chr(13) & Chr(10) & Id1_Timer(e.RowIndex, 49) & Chr(13) & Chr(10) & Id1_Timer(e.RowIndex, 5)
            ElseIf InStr(Id1_Timer(e.RowIndex, 5), "Fejl i") > 0 Then
                DataGridView1.Rows(e.RowIndex).HeaderCell.Style.BackColor = Color.Orange
                DataGridView1.Rows(e.RowIndex).HeaderCell.ToolTipText = Number & Id1_Timer(e.RowIndex, 5)
            Else
                If SorterCheckbox.Checked = True Then
                    ' RowValue column 5 is read as an HTML colour (a name or #RRGGBB); a value
                    ' ColorTranslator cannot read throws here.
                    DataGridView1.Rows(e.RowIndex).HeaderCell.Style.BackColor = ColorTranslator.FromHtml(RowValue(e.RowIndex, 5))
                Else
                    DataGridView1.Rows(e.RowIndex).HeaderCell.Style.BackColor = Color.Empty
                End If
                DataGridView1.Rows(e.RowIndex).HeaderCell.ToolTipText = Number & Id1_Timer(e.RowIndex, 5)
            End If

            'This code blocks were used to show difference before transfer_from_last_year was a thing.
            Dim Norms As Decimal = Id1_Timer(e.RowIndex, 1) - Id1_Timer(e.RowIndex, 3)

            ' Id1_Timer column 2 is the figure shown right-aligned in the header; Nothing becomes
            ' "0".
            Dim STRNorms As String = Id1_Timer(e.RowIndex, 2)

            If STRNorms Is Nothing Then
                STRNorms = 0
            End If

            ' Only the row holding the current cell sends its name and figure to the ValgtNavn
            ' label of Plan_Wish_Planner_Overview. This happens before the "---" swap below, so
            ' the label keeps the number.
            If e.RowIndex = DataGridView1.CurrentCellAddress.Y Then
                Plan_Wish_Planner_Overview.ValgtNavn.Text = Id1toID(DataGridView1.Rows(e.RowIndex).HeaderCell.Tag, "") & " (" & STRNorms & ")"
            End If

            ' When RCell.NormSlut equals "19000101", the header shows "---" in place of the
            ' figure.
            If RCell.NormSlut = "19000101" Then
                STRNorms = "---"
            End If
            Dim w1 As Single = 180
            ' Right alignment assumes 7 px per character, so the text ends near 173 px from the
            ' header's left edge: "-12.5" has 5 characters and starts at X + 138. Negative numeric
            ' values are drawn red below.
            Dim x1 = CInt(e.CellBounds.X + w1 - 7 - STRNorms.Length * 7)

            Dim y1 = CInt(e.CellBounds.Y + e.CellBounds.Height - 16 - 1)
            Dim W2 As Single = 100
            Dim h2 As Single = 16

            Dim NameRect = New RectangleF(x1, y1, W2, h2)
            Dim NumberFont As SolidBrush = CType(Brushes.Black, SolidBrush)
            If IsNumeric(STRNorms) = True Then
                If CDbl(STRNorms) < 0 Then
                    NumberFont = CType(Brushes.Red, SolidBrush)
                End If
            End If
            ' The light gray band sits at x 120 in grid coordinates, not offset by the cell's X,
            ' and is 610 px wide and 20 px tall. It is filled before the figures of this row are
            ' drawn, so they sit on it.
            e.Graphics.FillRectangle(Brushes.LightGray, New Rectangle(120, y1 - 1, 610, 20))
            e.Graphics.DrawString(STRNorms.ToString, New Font("Verdana", 8, FontStyle.Bold), NumberFont, NameRect, strFormat)


            'TJEK TIMER - STARTS
            Dim Frame As Boolean = False
            ' Blank Id1_Timer columns 7 and 8 are written back as "0", so later paints and any
            ' other reader of the array see "0" instead of Nothing.
            If Id1_Timer(e.RowIndex, 7) = Nothing Then Id1_Timer(e.RowIndex, 7) = "0"
            w1 = w1 + 50
            ' The first count is right-aligned to end near X + 223 and the second near X + 313,
            ' with the same 7 px per character.
            x1 = CInt(e.CellBounds.X + w1 - 7 - Id1_Timer(e.RowIndex, 7).ToString.Length * 7)
            y1 = CInt(e.CellBounds.Y + e.CellBounds.Height - 16)
            Dim NameRectTimeDag = New RectangleF(x1, y1, W2, h2)

            Dim ArrayString() As String
            ArrayString = Id1_Timer(e.RowIndex, 7).Split("/")

            ' A value of the form "a/b" whose two parts differ is drawn red and raises Frame;
            ' "3/3" or a value without a slash is drawn black. Frame is raised in Saldi mode too,
            ' where the value itself is not drawn.
            If ArrayString.Length = 2 AndAlso Not ArrayString(0) = ArrayString(1) Then
                If ShowOptalSaldi = "Optal" Then
                    e.Graphics.DrawString(Id1_Timer(e.RowIndex, 7), New Font("Verdana", 8, FontStyle.Bold), Brushes.Red, NameRectTimeDag, strFormat)
                End If
                Frame = True
            Else
                If ShowOptalSaldi = "Optal" Then
                    e.Graphics.DrawString(Id1_Timer(e.RowIndex, 7), New Font("Verdana", 8, FontStyle.Bold), Brushes.Black, NameRectTimeDag, strFormat)
                End If
            End If

            If Id1_Timer(e.RowIndex, 8) = Nothing Then Id1_Timer(e.RowIndex, 8) = "0"
            w1 = w1 + 90
            x1 = CInt(e.CellBounds.X + w1 - 7 - Id1_Timer(e.RowIndex, 8).ToString.Length * 7)
            y1 = CInt(e.CellBounds.Y + e.CellBounds.Height - 16)
            Dim NameRectTimeAften = New RectangleF(x1, y1, W2, h2)

            ArrayString = Id1_Timer(e.RowIndex, 8).Split("/")

            If ArrayString.Length = 2 AndAlso Not ArrayString(0) = ArrayString(1) Then
                If ShowOptalSaldi = "Optal" Then
                    e.Graphics.DrawString(Id1_Timer(e.RowIndex, 8), New Font("Verdana", 8, FontStyle.Bold), Brushes.Red, NameRectTimeAften, strFormat)
                End If
                Frame = True
            Else
                If ShowOptalSaldi = "Optal" Then
                    e.Graphics.DrawString(Id1_Timer(e.RowIndex, 8), New Font("Verdana", 8, FontStyle.Bold), Brushes.Black, NameRectTimeAften, strFormat)
                End If
            End If

            ' AndAlso binds tighter than OrElse: the test is Frame and either the row's first
            ' NormSats entry has field 0 equal to 0 or field 4 equal to 1. Then every column whose
            ' field 1 is not "-1" is checked. If all of them have field 0 equal to 0 and field 4
            ' equal to 1, Frame is cleared and the "!" is withheld; one column failing either test
            ' keeps it.
            If Frame = True AndAlso CInt(NormSats(e.RowIndex, 0, 0)) = 0 OrElse Frame = True AndAlso NormSats(e.RowIndex, 0, 4) = 1 Then
                Dim FreeDag As Boolean = True
                For y = 0 To DataGridView1.ColumnCount - 1
                    If NormSats(e.RowIndex, y, 1) = "-1" Then
                        'Do nothing
                    Else
                        If CInt(NormSats(e.RowIndex, y, 0)) <> 0 OrElse NormSats(e.RowIndex, y, 4) <> 1 Then FreeDag = False : Exit For
                    End If
                Next
                If FreeDag = True Then Frame = False
            End If
            ' A red ! in the header's top-left corner marks a row with an "a/b" count whose parts
            ' differ.
            If Frame = True Then
                Dim RectNumbers = New RectangleF(e.CellBounds.X + 2, e.CellBounds.Y + 2, W2, h2)
                e.Graphics.DrawString("!", New Font("Verdana", 8, FontStyle.Bold), Brushes.Red, RectNumbers, strFormat)
            End If
            ' PersonInFunktion entry 450 of the row, when numeric, is drawn on the header's top
            ' line, right-aligned to about X + 20 at 7 px per character; whether MinRows is
            ' checked does not change its y.
            If IsNumeric(PersonInFunktion(e.RowIndex, 450, 0)) = True Then
                Dim x11 = CInt(e.CellBounds.X + 20 - PersonInFunktion(e.RowIndex, 450, 0).ToString.Length * 7)
                Dim y11 = CInt(e.CellBounds.Y + 15)
                If MinRows.Checked = True OrElse MinRows.Checked = False Then

                    y11 = CInt(e.CellBounds.Y + 0)
                End If
                Dim NameRect11Time = New RectangleF(x11, y11, W2, h2)
                e.Graphics.DrawString(PersonInFunktion(e.RowIndex, 450, 0), New Font("Verdana", 8, FontStyle.Bold), Brushes.Black, NameRect11Time, strFormat)
            End If

            'TJEK DE ANDRE TIMER
            If ShowOptalSaldi = "Optal" Then
                ' Columns 9 to 11 of Id1_Timer are drawn 50 px apart after the second count,
                ' ending near X + 363, 413 and 463, followed by column 6 near X + 513. Blank
                ' entries are written back as Chr(255) followed by "0", and that two-character
                ' text is what gets measured and drawn.
                For TimeCount = 0 To 2
                    If Id1_Timer(e.RowIndex, 9 + TimeCount) = Nothing Then Id1_Timer(e.RowIndex, 9 + TimeCount) = Chr(255) & "0"
                    Dim TimeToDisplay As String = Id1_Timer(e.RowIndex, 9 + TimeCount)
                    w1 = w1 + 50
                    x1 = CInt(e.CellBounds.X + w1 - 7 - TimeToDisplay.Length * 7)
                    y1 = CInt(e.CellBounds.Y + e.CellBounds.Height - 16)
                    Dim NameRectTimeDag1 = New RectangleF(x1, y1, W2, h2)
                    e.Graphics.DrawString(TimeToDisplay, New Font("Verdana", 8, FontStyle.Bold), Brushes.Black, NameRectTimeDag1, strFormat)
                Next
                If Id1_Timer(e.RowIndex, 6) = Nothing Then Id1_Timer(e.RowIndex, 6) = "0"
                w1 = w1 + 50
                Dim x2 = CInt(e.CellBounds.X + w1 - 7 - Id1_Timer(e.RowIndex, 6).ToString.Length * 7)
                Dim y2 = CInt(e.CellBounds.Y + e.CellBounds.Height - 16)
                Dim NameRectTimeAften1 = New RectangleF(x2, y2, W2, h2)
                e.Graphics.DrawString(Id1_Timer(e.RowIndex, 6), New Font("Verdana", 8, FontStyle.Bold), Brushes.Black, NameRectTimeAften1, strFormat)
            End If
            ' Saldi mode draws five balances from the row's Norm.ReturnStruct, and only when its
            ' Weekendtimer is set. They are right-aligned at 5 px per character to end near X +
            ' 213, 283, 353, 423 and 583. Each value is read as a string and its Length is taken
            ' first, so none of them may be Nothing.
            If ShowOptalSaldi = "Saldi" Then
                If Not RCell.Weekendtimer Is Nothing Then
                    w1 = 200 'Start position


                    Dim TimeToDisplay As String = RCell.Afsp
                    w1 = w1 + 20
                    Dim x2 = CInt(e.CellBounds.X + w1 - 7 - TimeToDisplay.Length * 5)
                    Dim y2 = CInt(e.CellBounds.Y + e.CellBounds.Height - 16)
                    Dim NameRectTimeAften1 = New RectangleF(x2, y2, W2, h2)
                    ' On the grid named PrintDGV every balance box moves 10 px right and 4 px
                    ' down.
                    If sender.name = "PrintDGV" Then ' --- Changes base on Print to Print PDF to print on A4 paper.
                        NameRectTimeAften1 = New RectangleF(x2 + 10, y2 + 4, W2, h2)
                    End If
                    ' Numeric values are coloured by sign after CInt, which rounds, so "0.4" and
                    ' "-0.4" both count as 0 and are drawn black. "Fejl" is drawn orange, and any
                    ' other text is drawn black.
                    If IsNumeric(TimeToDisplay) = True Then
                        If CInt(TimeToDisplay) < 0 Then
                            e.Graphics.DrawString(TimeToDisplay, New Font("Verdana", 8, FontStyle.Bold), Brushes.Red, NameRectTimeAften1, strFormat)
                        End If
                        If CInt(TimeToDisplay) = 0 Then
                            e.Graphics.DrawString(TimeToDisplay, New Font("Verdana", 8, FontStyle.Bold), Brushes.Black, NameRectTimeAften1, strFormat)
                        End If
                        If CInt(TimeToDisplay) > 0 Then
                            e.Graphics.DrawString(TimeToDisplay, New Font("Verdana", 8, FontStyle.Bold), Brushes.LightGreen, NameRectTimeAften1, strFormat)
                        End If
                    Else
                        If TimeToDisplay <> "Fejl" Then
                            e.Graphics.DrawString(TimeToDisplay, New Font("Verdana", 8, FontStyle.Bold), Brushes.Black, NameRectTimeAften1, strFormat)
                        Else
                            e.Graphics.DrawString(TimeToDisplay, New Font("Verdana", 8, FontStyle.Bold), Brushes.Orange, NameRectTimeAften1, strFormat)
                        End If

                    End If



                    ' Omsorg balance: same colouring rules, 70 px further right.
                    TimeToDisplay = RCell.Omsg
                    w1 = w1 + 70
                    x2 = CInt(e.CellBounds.X + w1 - 7 - TimeToDisplay.Length * 5)
                    y2 = CInt(e.CellBounds.Y + e.CellBounds.Height - 16)
                    NameRectTimeAften1 = New RectangleF(x2, y2, W2, h2)
                    If sender.name = "PrintDGV" Then ' --- Changes base on Print to Print PDF to print on A4 paper.
                        NameRectTimeAften1 = New RectangleF(x2 + 10, y2 + 4, W2, h2)
                    End If
                    If IsNumeric(TimeToDisplay) = True Then
                        If CInt(TimeToDisplay) < 0 Then
                            e.Graphics.DrawString(TimeToDisplay, New Font("Verdana", 8, FontStyle.Bold), Brushes.Red, NameRectTimeAften1, strFormat)
                        End If
                        If CInt(TimeToDisplay) = 0 Then
                            e.Graphics.DrawString(TimeToDisplay, New Font("Verdana", 8, FontStyle.Bold), Brushes.Black, NameRectTimeAften1, strFormat)
                        End If
                        If CInt(TimeToDisplay) > 0 Then
                            e.Graphics.DrawString(TimeToDisplay, New Font("Verdana", 8, FontStyle.Bold), Brushes.LightGreen, NameRectTimeAften1, strFormat)
                        End If
                    Else
                        If TimeToDisplay <> "Fejl" Then
                            e.Graphics.DrawString(TimeToDisplay, New Font("Verdana", 8, FontStyle.Bold), Brushes.Black, NameRectTimeAften1, strFormat)
                        Else
                            e.Graphics.DrawString(TimeToDisplay, New Font("Verdana", 8, FontStyle.Bold), Brushes.Orange, NameRectTimeAften1, strFormat)
                        End If
                    End If

                    ' Seniortimer balance: same rules, 70 px further right again.
                    TimeToDisplay = RCell.Seniortimer
                    w1 = w1 + 70
                    x2 = CInt(e.CellBounds.X + w1 - 7 - TimeToDisplay.Length * 5)
                    y2 = CInt(e.CellBounds.Y + e.CellBounds.Height - 16)
                    NameRectTimeAften1 = New RectangleF(x2, y2, W2, h2)
                    If sender.name = "PrintDGV" Then ' --- Changes base on Print to Print PDF to print on A4 paper.
                        NameRectTimeAften1 = New RectangleF(x2 + 10, y2 + 4, W2, h2)
                    End If
                    If IsNumeric(TimeToDisplay) = True Then
                        If CInt(TimeToDisplay) < 0 Then

                            e.Graphics.DrawString(TimeToDisplay, New Font("Verdana", 8, FontStyle.Bold), Brushes.Red, NameRectTimeAften1, strFormat)
                        End If
                        If CInt(TimeToDisplay) = 0 Then

                            e.Graphics.DrawString(TimeToDisplay, New Font("Verdana", 8, FontStyle.Bold), Brushes.Black, NameRectTimeAften1, strFormat)
                        End If
                        If CInt(TimeToDisplay) > 0 Then

                            e.Graphics.DrawString(TimeToDisplay, New Font("Verdana", 8, FontStyle.Bold), Brushes.LightGreen, NameRectTimeAften1, strFormat)
                        End If
                    Else

                        If TimeToDisplay <> "Fejl" Then
                            e.Graphics.DrawString(TimeToDisplay, New Font("Verdana", 8, FontStyle.Bold), Brushes.Black, NameRectTimeAften1, strFormat)
                        Else
                            e.Graphics.DrawString(TimeToDisplay, New Font("Verdana", 8, FontStyle.Bold), Brushes.Orange, NameRectTimeAften1, strFormat)
                        End If
                    End If

                    ' The Ferie box is 300 px wide on screen so the longer combined text fits; on
                    ' the PrintDGV grid it is 100 px wide.
                    TimeToDisplay = RCell.Ferie
                    w1 = w1 + 70
                    x2 = CInt(e.CellBounds.X + w1 - 7 - TimeToDisplay.Length * 5)
                    y2 = CInt(e.CellBounds.Y + e.CellBounds.Height - 16)
                    NameRectTimeAften1 = New RectangleF(x2, y2, W2 + 200, h2)
                    If sender.name = "PrintDGV" Then ' --- Changes base on Print to Print PDF to print on A4 paper.
                        NameRectTimeAften1 = New RectangleF(x2 + 10, y2 + 4, W2, h2)
                    End If

                    ' Here the sign tests compare the string with 0 directly, without CInt, so
                    ' fractions keep their sign: "0.4" is drawn light green and "-0.4" red. Zero
                    ' is drawn gray, not black, and the value is followed by FerieBallanceAllYear
                    ' and FerieFromLastYear, separated by slashes.
                    If IsNumeric(TimeToDisplay) = True Then
                        If TimeToDisplay < 0 Then
                            e.Graphics.DrawString(TimeToDisplay & "/ " & RCell.FerieBallanceAllYear & " / " & RCell.FerieFromLastYear, New Font("Verdana", 8, FontStyle.Bold), Brushes.Red, NameRectTimeAften1, strFormat)
                        End If
                        If TimeToDisplay = 0 Then

                            e.Graphics.DrawString(TimeToDisplay & "/ " & RCell.FerieBallanceAllYear & " / " & RCell.FerieFromLastYear, New Font("Verdana", 8, FontStyle.Bold), Brushes.Gray, NameRectTimeAften1, strFormat)
                        End If
                        If TimeToDisplay > 0 Then

                            e.Graphics.DrawString(TimeToDisplay & "/ " & RCell.FerieBallanceAllYear & " / " & RCell.FerieFromLastYear, New Font("Verdana", 8, FontStyle.Bold), Brushes.LightGreen, NameRectTimeAften1, strFormat)
                        End If
                    Else

                        If TimeToDisplay <> "Fejl" Then
                            e.Graphics.DrawString(TimeToDisplay, New Font("Verdana", 8, FontStyle.Bold), Brushes.Black, NameRectTimeAften1, strFormat)
                        Else
                            e.Graphics.DrawString(TimeToDisplay, New Font("Verdana", 8, FontStyle.Bold), Brushes.Orange, NameRectTimeAften1, strFormat)
                        End If
                    End If

                    ' The 6.Ferie balance sits 160 px after Ferie to leave room for that longer
                    ' text, and it uses the CInt rules again.
                    TimeToDisplay = RCell.Ferie6uge
                    w1 = w1 + 160
                    x2 = CInt(e.CellBounds.X + w1 - 7 - TimeToDisplay.Length * 5)
                    y2 = CInt(e.CellBounds.Y + e.CellBounds.Height - 16)
                    NameRectTimeAften1 = New RectangleF(x2, y2, W2, h2)
                    If sender.name = "PrintDGV" Then ' --- Changes base on Print to Print PDF to print on A4 paper.
                        NameRectTimeAften1 = New RectangleF(x2 + 10, y2 + 4, W2, h2)
                    End If
                    If IsNumeric(TimeToDisplay) = True Then
                        If CInt(TimeToDisplay) < 0 Then
                            e.Graphics.DrawString(TimeToDisplay, New Font("Verdana", 8, FontStyle.Bold), Brushes.Red, NameRectTimeAften1, strFormat)
                        End If
                        If CInt(TimeToDisplay) = 0 Then
                            e.Graphics.DrawString(TimeToDisplay, New Font("Verdana", 8, FontStyle.Bold), Brushes.Black, NameRectTimeAften1, strFormat)
                        End If
                        If CInt(TimeToDisplay) > 0 Then
                            e.Graphics.DrawString(TimeToDisplay, New Font("Verdana", 8, FontStyle.Bold), Brushes.LightGreen, NameRectTimeAften1, strFormat)
                        End If
                    Else
                        If TimeToDisplay <> "Fejl" Then
                            e.Graphics.DrawString(TimeToDisplay, New Font("Verdana", 8, FontStyle.Bold), Brushes.Black, NameRectTimeAften1, strFormat)
                        Else
                            e.Graphics.DrawString(TimeToDisplay, New Font("Verdana", 8, FontStyle.Bold), Brushes.Orange, NameRectTimeAften1, strFormat)
                        End If
                    End If
                End If
            End If

        End If
        'Row Column Ends Here
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
            ' --- Displayes PostIt like code content
            Dim HalfCell As Double = e.CellBounds.Width / 24

            ' HalfCell, set just above, is one 24th of the cell width, so one hour of the day
            ' spans HalfCell pixels: a 48 px column gives 2 px per hour. StringColors and
            ' StringColorsUser stay Nothing unless ShortnameCheckbox is checked, and then no
            ' short-code strips are drawn.
            Dim StringColors() As String
            Dim StringColorsUser() As String
            Dim Strcolor As SolidBrush = New SolidBrush(Color.Orange)
            ' NormSats field 1 equal to "-1" turns off the strips, time bars and tooltip work for
            ' this cell. The spillover from the left neighbour and the later markers still run.
            If Not NormSats(e.RowIndex, e.ColumnIndex, 1) = "-1" Then

                If ShortnameCheckbox.Checked = True Then
                    ' PresentShortCode returns segments separated by Chr(254), each a label and an
                    ' HTML colour separated by Chr(255). The column width is shared equally: a 60
                    ' px column with three segments gives 20 px each, starting at X, X + 20 and X
                    ' + 40, each 19 px wide.
                    StringColors = PresentShortCode(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag).ToString.Split(Chr(254))
                End If
                If Not StringColors Is Nothing Then
                    If StringColors.Length > 0 Then
                        If Not StringColors(0) = "" Then
                            Dim NumberOFColors As Integer = CInt(DataGridView1.Columns(e.ColumnIndex).Width / StringColors.Length)

                            For s = 0 To StringColors.Length - 1
                                Dim Funktioner_Colors() As String
                                Funktioner_Colors = StringColors(s).Split(Chr(255))

                                Strcolor = New SolidBrush(ColorTranslator.FromHtml(Funktioner_Colors(1)))
                                ' While a single code is being dragged, DragOneFunktion holds its
                                ' segment index, and that segment turns light blue in each
                                ' selected cell.
                                If IsNumeric(DragOneFunktion) = True Then
                                    If DragOneFunktion = (s) AndAlso DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True Then

                                        Strcolor = New SolidBrush(ColorTranslator.FromHtml("Lightblue"))
                                    End If
                                End If
                                Dim rect As New Rectangle
                                rect.Y = e.CellBounds.Y
                                rect.Height = 12
                                rect.X = CInt(e.CellBounds.X + (NumberOFColors * s))
                                rect.Width = CInt(NumberOFColors - 1)
                                e.Graphics.FillRectangle(Strcolor, rect)
                                ' The label is centred by assuming 7 px per character and shifting
                                ' a further 5 px left, but it never starts left of its segment.
                                Dim x11 As Single = CSng(rect.X + (NumberOFColors / 2) - ((Funktioner_Colors(0).ToString.Length * 7) / 2) - 5)
                                If x11 < rect.X Then x11 = rect.X
                                Dim NameRectTimeAften1 = New RectangleF(x11, rect.Y - 1, CSng(rect.Width), 12)
                                Dim strFormat = New StringFormat With {
                                                .Alignment = StringAlignment.Near
                                            }
                                Dim b As New SolidBrush(ColorTranslator.FromHtml("Black"))
                                ' A size of 792 divided by DpiX points always gives an em of 11
                                ' pixels, because pixels equal points times DpiX over 72. At 96
                                ' dpi that is 8.25 pt and at 120 dpi 6.6 pt, so the label keeps
                                ' its pixel size at any display scaling.
                                Dim FontUsed As Font = New Font("Verdana", 8, FontStyle.Regular)
                                FontUsed = New Font(FontUsed.Name, 792 / (e.Graphics.DpiX), FontUsed.Style, FontUsed.Unit, FontUsed.GdiCharSet, FontUsed.GdiVerticalFont)
                                e.Graphics.DrawString(Funktioner_Colors(0), FontUsed, b, NameRectTimeAften1, strFormat)
                                ' A 2 px black divider is drawn at the right end of each segment
                                ' except the last, whose right end is the cell edge.
                                If Not s = StringColors.Length - 1 Then  'omgår fejlen ved sidste kolonne
                                    Strcolor = New SolidBrush(ColorTranslator.FromHtml("Black"))
                                    rect.X = CInt(e.CellBounds.X + (NumberOFColors * s) + (NumberOFColors - 2))
                                    rect.Width = 2
                                    e.Graphics.FillRectangle(Strcolor, rect)
                                End If

                            Next
                        End If

                    End If
                End If
                'KORRIGERET FEJL, ser ud til at virke, men sikkert ikke 100%
                If VisOprindeligOnske.Checked = True Then

                    ' ShowUsersChoice takes the row header tag, the column header tag, plannr and
                    ' RowValue column 1, and returns codes in the same Chr(254)/Chr(255) form.
                    ' They are drawn as an italic strip along the bottom 14 px of the cell, below
                    ' the current codes.
                    If ShortnameCheckbox.Checked = True Then
                        StringColorsUser = ShowUsersChoice(dsKoder, CInt(DataGridView1.Rows(e.RowIndex).HeaderCell.Tag), CInt(DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag), plannr, RowValue(e.RowIndex, 1)).ToString.Split(Chr(254))
                    End If
                    If Not StringColorsUser Is Nothing Then
                        If StringColorsUser.Length > 0 Then
                            If Not StringColorsUser(0) = "" Then
                                Dim NumberOFColors As Integer = CInt(DataGridView1.Columns(e.ColumnIndex).Width / StringColorsUser.Length)
                                For s = 0 To StringColorsUser.Length - 1
                                    Dim Funktioner_Colors() As String
                                    Funktioner_Colors = StringColorsUser(s).Split(Chr(255))

                                    ' A wish segment is light gray when its whole text occurs
                                    ' inside any current segment's text, and gray when it occurs
                                    ' in none. This shows which wishes are missing from the
                                    ' current codes.
                                    Strcolor = New SolidBrush(ColorTranslator.FromHtml("LightGray"))
                                    Dim ShowThat As Boolean = False
                                    For u = 0 To StringColors.Length - 1
                                        If InStr(StringColors(u), StringColorsUser(s)) > 0 Then ShowThat = True : Exit For
                                    Next
                                    If ShowThat = False Then Strcolor = New SolidBrush(ColorTranslator.FromHtml("Gray"))
                                    If IsNumeric(DragOneFunktion) = True Then
                                        If DragOneFunktion = (s) AndAlso DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True Then

                                            Strcolor = New SolidBrush(ColorTranslator.FromHtml("Lightblue"))
                                        End If
                                    End If
                                    Dim rect As New Rectangle
                                    rect.Y = CInt(e.CellBounds.Y + e.CellBounds.Height - 14)
                                    rect.Height = 12
                                    rect.X = CInt(e.CellBounds.X + (NumberOFColors * s))
                                    rect.Width = CInt(NumberOFColors - 1)
                                    e.Graphics.FillRectangle(Strcolor, rect)
                                    Dim x11 As Single = CSng(rect.X + (NumberOFColors / 2) - ((Funktioner_Colors(0).ToString.Length * 7) / 2) - 5)
                                    If x11 < rect.X Then x11 = rect.X
                                    Dim NameRectTimeAften1 = New RectangleF(x11, rect.Y, CSng(rect.Width), 12)
                                    Dim strFormat = New StringFormat With {
                                                .Alignment = StringAlignment.Near
                                            }
                                    Dim b As New SolidBrush(ColorTranslator.FromHtml("Black"))
                                    Dim FontUsed As Font = New Font("Verdana", 8, FontStyle.Italic)
                                    FontUsed = New Font(FontUsed.Name, 792 / (e.Graphics.DpiX), FontUsed.Style, FontUsed.Unit, FontUsed.GdiCharSet, FontUsed.GdiVerticalFont)
                                    e.Graphics.DrawString(Funktioner_Colors(0), FontUsed, b, NameRectTimeAften1, strFormat)
                                    If Not s = StringColorsUser.Length - 1 Then  'omgår fejlen ved sidste kolonne
                                        Strcolor = New SolidBrush(ColorTranslator.FromHtml("Black"))
                                        rect.X = CInt(e.CellBounds.X + (NumberOFColors * s) + (NumberOFColors - 2))
                                        rect.Width = 2
                                        e.Graphics.FillRectangle(Strcolor, rect)
                                    End If


                                Next

                                ' Two black 2 px lines across the full column width, at the bottom
                                ' edge and 16 px above it, frame the wish strip; they appear only
                                ' when there is at least one wish segment.
                                Dim rect1 As New Rectangle
                                Strcolor = New SolidBrush(ColorTranslator.FromHtml("Black"))
                                rect1.X = e.CellBounds.X
                                rect1.Y = CInt(e.CellBounds.Y + e.CellBounds.Height - 2)
                                rect1.Height = 2
                                rect1.Width = DataGridView1.Columns(e.ColumnIndex).Width
                                e.Graphics.FillRectangle(Strcolor, rect1)
                                rect1.Y = CInt(e.CellBounds.Y + e.CellBounds.Height - 16)

                                e.Graphics.FillRectangle(Strcolor, rect1)
                            End If
                        End If
                    End If
                End If
                ' Text after Chr(187) in a cell tooltip is what the next block appends, so it is
                ' cut off first. The tooltip is rebuilt on each paint and does not grow every time
                ' the cell repaints.
                If Not DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText Is Nothing Then
                    If InStr(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText, Chr(187)) > 0 Then
                        Dim txtText() As String

                        txtText = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText.Split(Chr(187))
                        DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = txtText(0)
                    End If
                End If
                ' drawTimeName
                If Not Id1_Timer(e.RowIndex, 50) = "" AndAlso InStr(Id1_Timer(e.RowIndex, 50), DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag) > 0 Then
                    ' Id1_Timer column 50 lists entries separated by Chr(255), with fields
                    ' separated by "|". When it contains this column's header tag, the cell turns
                    ' orange. Field 3 of each entry containing the tag is added once to the
                    ' tooltip after a Chr(187) marker, so tooltip "A" becomes "A", Chr(187), a
                    ' line break, the text and another line break.
                    DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.Orange
                    Dim ColorArray() As String = Id1_Timer(e.RowIndex, 50).Split(Chr(255))
                    For i = 0 To ColorArray.Length - 1
                        Dim Tekst() As String = ColorArray(i).Split("|")
                        If InStr(ColorArray(i), DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag) > 0 AndAlso InStr(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText, Tekst(3)) = 0 Then
                            If InStr(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText, Chr(187)) = 0 Then
                                DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText += Chr(187)
                            End If
                            If DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText <> "" Then DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText += vbNewLine
                            DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText += Tekst(3) & vbNewLine
                        End If
                    Next i
                Else
                    ' Cells without such an entry are set back to the default colour, so the
                    ' orange goes away once the data changes.
                    DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.Empty
                End If

                ' drawNOTreplaceNORMS
                If Not MinRows.Checked Then
                    ' The cell Tag holds the cell's codes: the text after the first Chr(255) is
                    ' split on Chr(254), one part per function. When the Tag has no Chr(255),
                    ' IndexOf gives -1 and the whole Tag is used.
                    If Not DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag Is Nothing AndAlso DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag.ToString <> "" Then

                        Dim Funk As String = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag.ToString
                        Dim Funktioner() As String = Funk.Substring(Funk.IndexOf(Chr(255)) + 1, (Funk.Length - 1) - Funk.IndexOf(Chr(255))).Split(Chr(254))
                        Dim Fags() As String

                        ' With FarveFunktionChecked each function's bars use that function's
                        ' colour; otherwise the Else branch colours bars by code category and time
                        ' of day.
                        If FarveFunktionChecked.Checked = True Then


                            For r = 0 To Funktioner.Count - 1
                                ' Each part is a name followed by groups of three fields (start,
                                ' end and code), so the groups begin at indices 1, 4, 7 and so on.
                                Fags = Funktioner(r).Split("|")

                                ' The colour is field 2 of the first FunktionValue row, from 0 to
                                ' AntalFunktioner inclusive, whose field 0 equals the name. An
                                ' empty colour becomes "Gray", and a name with no row leaves the
                                ' colour as an empty string.
                                Dim ForeColorToUse As String = ""
                                For farve = 0 To AntalFunktioner 'skal tjekke listen over alle funktioner efter det ord der søges og få den farve der er defineret
                                    If FunktionValue(farve, 0) = Fags(0) Then
                                        ForeColorToUse = FunktionValue(farve, 2)
                                        If Not ForeColorToUse = "" Then Exit For
                                        ForeColorToUse = "Gray"
                                        Exit For
                                    End If
                                Next
                                ' The For steps by 2 and the body adds 1 more, so s visits 1, 4, 7
                                ' and so on, the start field of each group. At the first group
                                ' whose start is "777", every group with both a start and an end
                                ' is given that group's code; any later "777" group is ignored.
                                For s = 1 To Fags.Count - 1 Step 2 ' Fanger alle M
                                    If Fags(s) = "777" Then
                                        For i = 1 To Fags.Count - 1 Step 2
                                            If Not Fags(i).ToString = "" AndAlso Not Fags(i + 1).ToString = "" Then
                                                Fags(i + 2) = Fags(s + 2)
                                            End If
                                            i += 1
                                        Next
                                        Exit For
                                    End If
                                    s += 1
                                Next
                                Dim EndTimeX As Integer = 0

                                ' x walks the code fields 3, 6, 9; groups whose start is "777" get
                                ' no bar.
                                For x = 3 To Fags.Count - 1 Step 3 'by three here
                                    If Not Fags(x - 2) = "777" Then
                                        ' FindKatForMTTKode gives the code's category; only the
                                        ' value "2" changes the drawing here, by moving the bar
                                        ' down.
                                        Dim KatForMTTKode As String = FindKatForMTTKode(Fags(x))
                                        Dim xStart As Integer = 0
                                        Dim xEnd As Integer = CInt(HalfCell * 24)

                                        ' Without a numeric start and an end that is numeric or
                                        ' contains "T", the bar covers the whole day. Times are
                                        ' HHMM text turned into hundredths of an hour: "0730"
                                        ' gives 700 plus 30 / 0.6, which is 750. With HalfCell 2,
                                        ' that bar starts 15 px into the cell.
                                        If (IsNumeric(Fags(x - 2)) AndAlso IsNumeric(Fags(x - 1))) OrElse (IsNumeric(Fags(x - 2)) AndAlso InStr(Fags(x - 1), "T") > 0) Then
                                            Dim xStartClock As Integer = CInt(Fags(x - 2).Substring(0, 2) & "00") + CInt(Fags(x - 2).Substring(2, 2)) / 0.6

                                            ' An end containing "T" is replaced by what Ttime
                                            ' returns for the start, the end and this cell's
                                            ' NormSats field 0. The result is written back into
                                            ' the array and then read as HHMM.
                                            If InStr(Fags(x - 1), "T") > 0 Then
                                                Dim RowNSDate As String = NormSats(e.RowIndex, e.ColumnIndex, 0)
                                                Fags(x - 1) = CStr(Ttime(Fags(x - 2), Fags(x - 1), RowNSDate))
                                            End If
                                            Dim xSlutClock As Integer = CInt(Fags(x - 1).Substring(0, 2) & "00") + CInt(Fags(x - 1).Substring(2, 2)) / 0.6
                                            xStart = CInt((xStartClock / 100) * HalfCell)
                                            xEnd = CInt((xSlutClock / 100) * HalfCell)

                                            ' A start at or after the end is a span over midnight,
                                            ' so the end moves one day on and the bar runs past
                                            ' the right edge: 2200 to 0600 with HalfCell 2 gives
                                            ' 44 to 60 in a 48 px cell. The next column's cell
                                            ' draws that overflow in its spillover pass.
                                            If xStartClock >= xSlutClock Then
                                                xEnd = CInt(xEnd + (24 * HalfCell))
                                            End If
                                            'Try to Xture from stop of last Start of next
                                            If xStart > EndTimeX Then
                                                EndTimeX = xStart
                                            Else
                                                If EndTimeX > xStart AndAlso xEnd < (24 * HalfCell) Then
                                                    xStart = CInt(xStart + (HalfCell * 24))
                                                    xEnd = CInt(xEnd + (HalfCell * 24))

                                                End If
                                            End If

                                        End If

                                        ' The bar is 8 px tall at the top of the cell. It sits 13
                                        ' px lower when the short-code strip is shown, and 9 px
                                        ' lower again for category "2", so the two kinds of code
                                        ' get separate rows.
                                        Strcolor = New SolidBrush(ColorTranslator.FromHtml(ForeColorToUse))

                                        Dim Replace As Rectangle = New Rectangle
                                        Replace.Y = e.CellBounds.Y
                                        If ShortnameCheckbox.Checked = True Then
                                            Replace.Y = Replace.Y + 13
                                        End If
                                        If KatForMTTKode = "2" Then ' --- TJEK Optalgrid
                                            Replace.Y = Replace.Y + 9
                                        End If

                                        Replace.Height = 8

                                        Replace.X = CInt(e.CellBounds.X + xStart)

                                        Replace.Width = CInt(xEnd - xStart)

                                        e.Graphics.FillRectangle(Strcolor, Replace)
                                    End If
                                Next
                            Next



                        Else 'Farveindstilling
                            ' The Tag is flattened by replacing each Chr(254) followed by a number
                            ' from 0 upward and "|" with a plain "|". The loop stops as soon as no
                            ' Chr(254) is left, or after 400. The flat list is then read as one
                            ' run of start, end and code groups from index 1.
                            Dim FunksHealt As Integer = 0

                            Do
                                Funk = Funk.Replace(Chr(254) & FunksHealt & "|", "|")
                                If InStr(Funk, Chr(254)) = 0 Then
                                    Exit Do
                                End If
                                FunksHealt += 1
                                If FunksHealt > 400 Then Exit Do

                            Loop

                            Dim FunkArray() As String = Funk.Split("|")
                            Dim AntalI As Integer = 3

                            Dim EndTimeX As Integer = 0
                            ' The same "777" rule as in the coloured branch is applied to the flat
                            ' list, with r1 also visiting every third index from 1.
                            For r1 = 1 To FunkArray.Count - 1 Step 2
                                If FunkArray(r1) = "777" Then
                                    For i = 1 To FunkArray.Count - 1 Step 2
                                        If Not FunkArray(i).ToString = "" AndAlso Not FunkArray(i + 1).ToString = "" Then
                                            FunkArray(i + 2) = FunkArray(r1 + 2)
                                        End If
                                        i += 1
                                    Next
                                    Exit For
                                End If
                                r1 += 1
                            Next
                            ' AntalI walks the code fields 3, 6, 9 and so on. Each MTTKoder row
                            ' whose field 1 equals the code, ignoring case, and whose field 4 is
                            ' "0", "1" or "2" draws the group, unless its start is "777". Codes of
                            ' any other category get no bar.
                            While AntalI < FunkArray.Count

                                For i = 0 To ParameterMttKoder_Helligdage.maxMTTKoder - 1 ' Må ikke være variable medsendt da den udnytter værdiene i loopet.
                                    If ParameterMttKoder_Helligdage.MTTKoder(i, 1).ToLower = FunkArray(AntalI).ToLower Then
                                        If (ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "0" AndAlso Not FunkArray(AntalI - 2) = "777") OrElse
                                            ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "1" AndAlso Not FunkArray(AntalI - 2) = "777" OrElse
                                            ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "2" AndAlso Not FunkArray(AntalI - 2) = "777" Then 'Udtaget til optalsfremvisning
                                            Dim xStart As Integer = 0
                                            Dim xEnd As Integer = CInt(HalfCell * 24)
                                            ' The span is found as in the coloured branch: it
                                            ' defaults to the whole day, resolves a "T" end
                                            ' through Ttime, moves over midnight and follows the
                                            ' next-day rule.
                                            If IsNumeric(FunkArray(AntalI - 2)) AndAlso IsNumeric(FunkArray(AntalI - 1)) OrElse (IsNumeric(FunkArray(AntalI - 2)) AndAlso (InStr(FunkArray(AntalI - 1), "T") > 0)) Then
                                                Dim xStartClock As Integer = CInt(FunkArray(AntalI - 2).Substring(0, 2) & "00") + CInt(FunkArray(AntalI - 2).Substring(2, 2)) / 0.6
                                                If InStr(FunkArray(AntalI - 1), "T") > 0 Then
                                                    Dim RowNSDate As String = NormSats(e.RowIndex, e.ColumnIndex, 0)
                                                    FunkArray(AntalI - 1) = CStr(Ttime(FunkArray(AntalI - 2), FunkArray(AntalI - 1), RowNSDate))
                                                End If
                                                Dim xSlutClock As Integer = CInt(FunkArray(AntalI - 1).Substring(0, 2) & "00") + CInt(FunkArray(AntalI - 1).Substring(2, 2)) / 0.6
                                                xStart = CInt((xStartClock / 100) * HalfCell)
                                                xEnd = CInt((xSlutClock / 100) * HalfCell)

                                                If xStartClock >= xSlutClock Then
                                                    xEnd = CInt(xEnd + (24 * HalfCell))
                                                End If

                                                If xStart > EndTimeX Then
                                                    EndTimeX = xStart
                                                Else
                                                    If EndTimeX > xStart AndAlso xEnd < (24 * HalfCell) Then
                                                        xStart = CInt(xStart + (HalfCell * 24))
                                                        xEnd = CInt(xEnd + (HalfCell * 24))

                                                    End If
                                                End If
                                            End If
                                            ' The span is cut into bands of the day, and each band
                                            ' it touches is filled: 0 to 7 hours red, 7 to 15
                                            ' blue, 15 to 23 green, and 23 to 32 (past the cell's
                                            ' right edge) red. Category "2" is yellow in every
                                            ' band and sits 9 px lower. With HalfCell 2, 0600 to
                                            ' 1400 gives 12 to 28 px: red from 12 to 14 and blue
                                            ' from 14 to 28.
                                            If xStart > (HalfCell * 7) OrElse xEnd < (HalfCell * 0) Then
                                                'Do Nothing
                                            Else

                                                Dim Replace As Rectangle = New Rectangle()
                                                Replace.Y = e.CellBounds.Y
                                                If ShortnameCheckbox.Checked = True Then
                                                    Replace.Y = Replace.Y + 13
                                                End If
                                                Replace.Height = 8
                                                If ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "0" Then Strcolor = New SolidBrush(Color.Red)
                                                If ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "1" Then Strcolor = New SolidBrush(Color.Red)
                                                If ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "2" Then Strcolor = New SolidBrush(Color.Yellow) : Replace.Y = Replace.Y + 9
                                                Dim StartX As Integer = xStart
                                                Dim SlutX As Integer = xEnd
                                                ' SlutX and StartX clip the span to the band, so
                                                ' only the part of the band that the span covers is
                                                ' filled.
                                                If xEnd >= (HalfCell * 7) Then SlutX = CInt(HalfCell * 7)
                                                If xStart <= (HalfCell * 0) Then StartX = CInt(HalfCell * 0)
                                                Replace.X = CInt(e.CellBounds.X + StartX)
                                                Replace.Width = CInt(SlutX - StartX)
                                                e.Graphics.FillRectangle(Strcolor, Replace)
                                            End If
                                            If xStart <= (HalfCell * 15) AndAlso xEnd > (HalfCell * 7) Then
                                                Dim Replace As Rectangle = New Rectangle()
                                                Replace.Y = e.CellBounds.Y
                                                If ShortnameCheckbox.Checked = True Then
                                                    Replace.Y = Replace.Y + 13
                                                End If
                                                Replace.Height = 8
                                                If ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "0" Then Strcolor = New SolidBrush(Color.Blue)
                                                If ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "1" Then Strcolor = New SolidBrush(Color.Blue)
                                                If ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "2" Then Strcolor = New SolidBrush(Color.Yellow) : Replace.Y = Replace.Y + 9
                                                Dim StartX As Integer = xStart
                                                Dim SlutX As Integer = xEnd
                                                If xEnd >= (HalfCell * 15) Then SlutX = CInt(HalfCell * 15)
                                                If xStart <= (HalfCell * 7) Then StartX = CInt(HalfCell * 7)
                                                Replace.X = CInt(e.CellBounds.X + StartX)
                                                Replace.Width = CInt(SlutX - StartX)
                                                e.Graphics.FillRectangle(Strcolor, Replace)
                                            End If
                                            If xStart <= (HalfCell * 23) AndAlso xEnd > (HalfCell * 15) Then
                                                Dim Replace As Rectangle = New Rectangle()
                                                Replace.Y = e.CellBounds.Y
                                                If ShortnameCheckbox.Checked = True Then
                                                    Replace.Y = Replace.Y + 13
                                                End If
                                                Replace.Height = 8
                                                If ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "0" Then Strcolor = New SolidBrush(Color.Green)
                                                If ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "1" Then Strcolor = New SolidBrush(Color.Green)
                                                If ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "2" Then Strcolor = New SolidBrush(Color.Yellow) : Replace.Y = Replace.Y + 9
                                                Dim StartX As Integer = xStart
                                                Dim SlutX As Integer = xEnd
                                                If xEnd >= (HalfCell * 23) Then SlutX = CInt(HalfCell * 23)
                                                If xStart <= (HalfCell * 15) Then StartX = CInt(HalfCell * 15)
                                                Replace.X = CInt(e.CellBounds.X + StartX)
                                                Replace.Width = CInt(SlutX - StartX)
                                                e.Graphics.FillRectangle(Strcolor, Replace)
                                            End If
                                            If xStart <= (HalfCell * 32) AndAlso xEnd > (HalfCell * 23) Then
                                                Dim Replace As Rectangle = New Rectangle()
                                                Replace.Y = e.CellBounds.Y
                                                If ShortnameCheckbox.Checked = True Then
                                                    Replace.Y = Replace.Y + 13
                                                End If
                                                Replace.Height = 8
                                                If ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "0" Then Strcolor = New SolidBrush(Color.Red)
                                                If ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "1" Then Strcolor = New SolidBrush(Color.Red)
                                                If ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "2" Then Strcolor = New SolidBrush(Color.Yellow) : Replace.Y = Replace.Y + 9
                                                Dim StartX As Integer = xStart
                                                Dim SlutX As Integer = xEnd
                                                If xEnd >= (HalfCell * 32) Then SlutX = CInt(HalfCell * 32)
                                                If xStart <= (HalfCell * 23) Then StartX = CInt(HalfCell * 23)
                                                Replace.X = CInt(e.CellBounds.X + StartX)
                                                Replace.Width = CInt(SlutX - StartX)
                                                e.Graphics.FillRectangle(Strcolor, Replace)
                                            End If
                                            If xStart < (HalfCell * 7) AndAlso xEnd > (HalfCell * 0) Then
                                                Dim Replace As Rectangle = New Rectangle()
                                                Replace.Y = e.CellBounds.Y
                                                If ShortnameCheckbox.Checked = True Then
                                                    Replace.Y = Replace.Y + 13
                                                End If
                                                Replace.Height = 8
                                                If ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "0" Then Strcolor = New SolidBrush(Color.Red)
                                                If ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "1" Then Strcolor = New SolidBrush(Color.Red)
                                                If ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "2" Then Strcolor = New SolidBrush(Color.Yellow) : Replace.Y = Replace.Y + 9
                                                Dim StartX As Integer = xStart
                                                Dim SlutX As Integer = xEnd
                                                If xEnd >= (HalfCell * 7) Then SlutX = CInt(HalfCell * 7)
                                                If xStart <= (HalfCell * 0) Then StartX = CInt(HalfCell * 0)
                                                Replace.X = CInt(e.CellBounds.X + StartX)
                                                Replace.Width = CInt(SlutX - StartX)
                                                e.Graphics.FillRectangle(Strcolor, Replace)
                                            End If

                                            Strcolor.Dispose()

                                        End If
                                    End If
                                Next
                                AntalI += 3
                            End While
                        End If 'Farveindstilling
                    End If
                End If ' not minRow
            End If
            ' Spillover pass for columns after the first when MinRows is unchecked. A span in the
            ' left neighbour that ran past midnight is drawn again at the start of this cell. The
            ' neighbour's Tag is parsed the same way with the same span rules, and only the part
            ' beyond 24 hours is kept, moved back one day with its start clipped to 0.
            If e.ColumnIndex > 0 AndAlso Not MinRows.Checked Then
                If Not DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Tag Is Nothing AndAlso DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Tag.ToString <> "" Then

                    Dim InNumber As Integer = 0
                    Dim AntalI As Integer = 3

                    Dim Funk As String = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Tag.ToString
                    Dim Funktioner() As String = Funk.Substring(Funk.IndexOf(Chr(255)) + 1, (Funk.Length - 1) - Funk.IndexOf(Chr(255))).Split(Chr(254))

                    If FarveFunktionChecked.Checked = True Then
                        Dim Fags() As String
                        For r = 0 To Funktioner.Count - 1
                            Fags = Funktioner(r).Split("|")

                            Dim ForeColorToUse As String = ""
                            For farve = 0 To AntalFunktioner 'skal tjekke listen over alle funktioner efter det ord der søges og få den farve der er defineret
                                If FunktionValue(farve, 0) = Fags(0) Then
                                    ForeColorToUse = FunktionValue(farve, 2)
                                    If Not ForeColorToUse = "" Then Exit For
                                    ForeColorToUse = "Gray"
                                    Exit For
                                End If
                            Next
                            For s = 1 To Fags.Count - 1 Step 2 ' Fanger alle M
                                If Fags(s) = "777" Then
                                    For i = 1 To Fags.Count - 1 Step 2 'Punktumerne
                                        If Not Fags(i).ToString = "" AndAlso Not Fags(i + 1).ToString = "" Then
                                            Fags(i + 2) = Fags(s + 2)
                                        End If
                                        i += 1
                                    Next
                                    Exit For
                                End If
                                s += 1
                            Next
                            Dim EndTimeX As Integer = 0

                            For x = 3 To Fags.Count - 1 Step 3 'by three here
                                Dim KatForMTTKode As String = FindKatForMTTKode(Fags(x))

                                Dim xStart As Integer = 0
                                Dim xEnd As Integer = CInt(HalfCell * 24)
                                If (IsNumeric(Fags(x - 2)) AndAlso IsNumeric(Fags(x - 1))) OrElse (IsNumeric(Fags(x - 2)) AndAlso InStr(Fags(x - 1), "T") > 0) Then
                                    Dim xStartClock As Integer = CInt(Fags(x - 2).Substring(0, 2) & "00") + CInt(Fags(x - 2).Substring(2, 2)) / 0.6
                                    If InStr(Fags(x - 1), "T") > 0 Then
                                        Dim RowNSDate As String = NormSats(e.RowIndex, e.ColumnIndex, 0)
                                        Fags(x - 1) = CStr(Ttime(Fags(x - 2), Fags(x - 1), RowNSDate))
                                    End If
                                    Dim xSlutClock As Integer = CInt(Fags(x - 1).Substring(0, 2) & "00") + CInt(Fags(x - 1).Substring(2, 2)) / 0.6
                                    xStart = CInt((xStartClock / 100) * HalfCell)
                                    xEnd = CInt((xSlutClock / 100) * HalfCell)

                                    If xStartClock >= xSlutClock Then
                                        xEnd = CInt(xEnd + (24 * HalfCell))
                                    End If
                                    'Try to Xture from stop of last Start of next

                                    If xStart > EndTimeX Then
                                        EndTimeX = xStart
                                    Else
                                        If EndTimeX > xStart AndAlso xEnd < (24 * HalfCell) Then
                                            xStart = CInt(xStart + (HalfCell * 24))
                                            xEnd = CInt(xEnd + (HalfCell * 24))
                                        End If
                                    End If

                                End If
                                ' With HalfCell 2, the neighbour's 2200 to 0600 span ended at 60,
                                ' so here it becomes -4 to 12, clipped to 0 to 12: a bar over the
                                ' first six hours. Groups the next-day rule moved past 24 hours
                                ' also land here.
                                If xEnd > (HalfCell * 24) Then
                                    xStart = CInt(xStart - (HalfCell * 24))
                                    If xStart < 0 Then xStart = 0
                                    xEnd = CInt(xEnd - (HalfCell * 24))
                                    Strcolor = New SolidBrush(ColorTranslator.FromHtml(ForeColorToUse))
                                    Dim Replace As Rectangle = New Rectangle()
                                    Replace.Y = e.CellBounds.Y
                                    If ShortnameCheckbox.Checked = True Then
                                        Replace.Y = Replace.Y + 13
                                    End If
                                    If KatForMTTKode = "2" Then ' --- TJEK Optalgrid
                                        Replace.Y = Replace.Y + 9
                                    End If
                                    Replace.Height = 8

                                    Replace.X = CInt(e.CellBounds.X + xStart)

                                    Replace.Width = CInt(xEnd - xStart)
                                    e.Graphics.FillRectangle(Strcolor, Replace)
                                End If
                            Next
                        Next
                    Else 'Farveindstilling

                        ' This flattening tries every number from 0 to 200, replacing Chr(254),
                        ' the number and "|" with "|".
                        Do
                            Funk = Funk.Replace(Chr(254) & InNumber & "|", "|")

                            InNumber += 1
                        Loop Until InNumber > 200


                        Dim FunkArray() As String = Funk.Split("|")



                        For r1 = 1 To FunkArray.Count - 1 Step 2
                            If FunkArray(r1) = "777" Then
                                For i = 1 To FunkArray.Count - 1 Step 2 'Punktumerne
                                    If Not FunkArray(i).ToString = "" AndAlso Not FunkArray(i + 1).ToString = "" Then
                                        FunkArray(i + 2) = FunkArray(r1 + 2)
                                    End If
                                    i += 1
                                Next
                                Exit For
                            End If
                            r1 += 1
                        Next
                        Dim EndTimeX As Integer = 0
                        While AntalI < FunkArray.Count
                            For i = 0 To ParameterMttKoder_Helligdage.maxMTTKoder - 1 ' Må ikke være variable medsendt da den udnytter værdiene i loopet.

                                If ParameterMttKoder_Helligdage.MTTKoder(i, 1).ToLower = FunkArray(AntalI).ToLower Then
                                    If (ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "0" AndAlso Not FunkArray(AntalI - 2).ToString = "777") OrElse
                                        (ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "1" AndAlso Not FunkArray(AntalI - 2).ToString = "777") OrElse
                                        (ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "2" AndAlso Not FunkArray(AntalI - 2).ToString = "777") Then 'Udtaget til optalsfremvisning
                                        Dim xStart As Integer = 0
                                        Dim xEnd As Integer = CInt(HalfCell * 24)
                                        ' In this pass the start and the end must both be numeric,
                                        ' and only a start strictly after the end moves the end
                                        ' one day on. A span that stays within the day, including
                                        ' the whole-day default, is not drawn here.
                                        If IsNumeric(FunkArray(AntalI - 2)) AndAlso IsNumeric(FunkArray(AntalI - 1)) Then
                                            Dim xStartClock As Integer = CInt(FunkArray(AntalI - 2).Substring(0, 2) & "00") + CInt(FunkArray(AntalI - 2).Substring(2, 2)) / 0.6
                                            If InStr(FunkArray(AntalI - 1), "T") > 0 Then
                                                Dim RowNSDate As String = NormSats(e.RowIndex, e.ColumnIndex, 0)
                                                FunkArray(AntalI - 1) = CStr(Ttime(FunkArray(AntalI - 2), FunkArray(AntalI - 1), RowNSDate))
                                            End If
                                            Dim xSlutClock As Integer = CInt(FunkArray(AntalI - 1).Substring(0, 2) & "00") + CInt(FunkArray(AntalI - 1).Substring(2, 2)) / 0.6
                                            xStart = CInt((xStartClock / 100) * HalfCell)
                                            xEnd = CInt((xSlutClock / 100) * HalfCell)

                                            If xStartClock > xSlutClock Then
                                                xEnd = CInt(xEnd + (24 * HalfCell))
                                            End If
                                            'Try to Xture from stop of last Start of next

                                            If xStart > EndTimeX Then
                                                EndTimeX = xStart
                                            Else
                                                If EndTimeX > xStart AndAlso xEnd < (24 * HalfCell) Then
                                                    xStart = CInt(xStart + (HalfCell * 24))
                                                    xEnd = CInt(xEnd + (HalfCell * 24))
                                                End If
                                            End If
                                        End If
                                        If xEnd > (HalfCell * 24) Then
                                            xStart = CInt(xStart - (HalfCell * 24))
                                            If xStart < 0 Then xStart = 0
                                            xEnd = CInt(xEnd - (HalfCell * 24))


                                            ' The carried-over part is cut into bands from 7 to
                                            ' 16, 16 to 23 and 0 to 7 hours, all red. Category "2"
                                            ' uses light green, light sky blue and yellow for
                                            ' those bands and sits 9 px lower.
                                            If xStart < (HalfCell * 16) AndAlso xEnd > (HalfCell * 7) Then
                                                Dim Replace As Rectangle = New Rectangle()
                                                Replace.Y = e.CellBounds.Y
                                                If ShortnameCheckbox.Checked = True Then
                                                    Replace.Y = Replace.Y + 13
                                                End If

                                                Replace.Height = 8

                                                Strcolor = New SolidBrush(Color.Red)

                                                If ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "2" Then Strcolor = New SolidBrush(Color.LightGreen) : Replace.Y = Replace.Y + 9
                                                Dim StartX As Integer = xStart
                                                Dim SlutX As Integer = xEnd

                                                If xEnd >= (HalfCell * 16) Then SlutX = CInt(HalfCell * 16)
                                                If xStart <= (HalfCell * 7) Then StartX = CInt(HalfCell * 7)

                                                Replace.X = CInt(e.CellBounds.X + StartX)

                                                Replace.Width = CInt(SlutX - StartX)

                                                e.Graphics.FillRectangle(Strcolor, Replace)
                                            End If
                                            If xStart < (HalfCell * 23) AndAlso xEnd > (HalfCell * 16) Then
                                                Dim Replace As Rectangle = New Rectangle()
                                                Replace.Y = e.CellBounds.Y
                                                If ShortnameCheckbox.Checked = True Then
                                                    Replace.Y = Replace.Y + 13
                                                End If

                                                Replace.Height = 8

                                                Strcolor = New SolidBrush(Color.Red)

                                                If ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "2" Then Strcolor = New SolidBrush(Color.LightSkyBlue) : Replace.Y = Replace.Y + 9
                                                Dim StartX As Integer = xStart
                                                Dim SlutX As Integer = xEnd
                                                If xEnd >= (HalfCell * 23) Then SlutX = CInt(HalfCell * 23)
                                                If xStart <= (HalfCell * 16) Then StartX = CInt(HalfCell * 16)

                                                Replace.X = CInt(e.CellBounds.X + StartX)

                                                Replace.Width = CInt(SlutX - StartX)
                                                e.Graphics.FillRectangle(Strcolor, Replace)
                                            End If

                                            If xStart < (HalfCell * 7) AndAlso xEnd > (HalfCell * 0) Then
                                                Dim Replace As Rectangle = New Rectangle()
                                                Replace.Y = e.CellBounds.Y
                                                If ShortnameCheckbox.Checked = True Then
                                                    Replace.Y = Replace.Y + 13
                                                End If
                                                Replace.Height = 8
                                                Strcolor = New SolidBrush(Color.Red)
                                                If ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "2" Then Strcolor = New SolidBrush(Color.Yellow) : Replace.Y = Replace.Y + 9
                                                Dim StartX As Integer = xStart
                                                Dim SlutX As Integer = xEnd

                                                If xEnd >= (HalfCell * 7) Then SlutX = CInt(HalfCell * 7)
                                                If xStart <= (HalfCell * 0) Then StartX = CInt(HalfCell * 0)
                                                Replace.X = CInt(e.CellBounds.X + StartX)
                                                Replace.Width = CInt(SlutX - StartX)
                                                e.Graphics.FillRectangle(Strcolor, Replace)
                                            End If
                                            Strcolor.Dispose()
                                        End If
                                    End If
                                End If
                            Next
                            AntalI += 3
                        End While
                    End If
                End If
            End If


            ' A cell Value is read as entries separated by Chr(254), each starting with an id and
            ' "|". A Chr(254) in front of both sides matches whole ids only, and the first entry
            ' as well: with header tag 34, "12|a", Chr(254), "34|b" matches, while "134|b" alone
            ' does not. A match fills the cell light green 2 px in from each edge, over the bars
            ' drawn above.
            If InStr(Chr(254) & DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, Chr(254) & DataGridView1.Rows(e.RowIndex).HeaderCell.Tag & "|") > 0 Then
                Strcolor = New SolidBrush(Color.LightGreen)
                Dim rect As New Rectangle
                rect.Y = CInt(e.CellBounds.Y + 2)
                rect.X = CInt(e.CellBounds.X + 2)
                rect.Height = CInt(e.CellBounds.Height - 5)
                rect.Width = CInt(e.CellBounds.Width - 5)
                e.Graphics.FillRectangle(Strcolor, rect)
                Strcolor.Dispose()
            End If
        End If
        'Draw Overlap
        If e.RowIndex > -1 AndAlso e.ColumnIndex > -1 AndAlso Tagged <> False OrElse e.RowIndex > -1 AndAlso e.ColumnIndex > -1 AndAlso TaggedEnd <> False Then
            Dim startX As Integer = 0
            Dim EndX As Integer = 4
            If Tagged = True Then
                startX = CInt(sender.Columns(e.ColumnIndex).Width - 4)
                EndX = CInt(sender.Columns(e.ColumnIndex).Width - 12)
            End If
            Dim rect As New Rectangle
            rect.Y = e.CellBounds.Y + 0
            rect.Height = CInt(sender.rows(e.RowIndex).height)
            rect.Width = 4
            rect.X = e.CellBounds.X + startX
            Dim bg As New SolidBrush(Color.Orange)
            e.Graphics.FillRectangle(bg, rect)
            rect.Y = CInt((e.CellBounds.Y + ((sender.rows(e.RowIndex).height / 2)) - 1))
            rect.Height = 4
            rect.Width = 8
            rect.X = e.CellBounds.X + EndX
            e.Graphics.FillRectangle(bg, rect)
            bg.Dispose()
        End If

        ' A non-blank CellValue field 2 puts a 9 px T icon in the top-right corner: the yellow one
        ' by default, and T.png when field 3 is exactly "False".
        If e.RowIndex > -1 AndAlso e.ColumnIndex > -1 AndAlso CellValue(e.RowIndex, e.ColumnIndex, 2) IsNot Nothing AndAlso CellValue(e.RowIndex, e.ColumnIndex, 2).Trim <> "" Then
            Dim Symbol As Image
            Symbol = Image.FromFile(Application.StartupPath & "/Resources/gul_T.png")
            If CellValue(e.RowIndex, e.ColumnIndex, 3) = "False" Then Symbol = Image.FromFile(Application.StartupPath & "/Resources/T.png")
            e.Graphics.DrawImage(Symbol.Clone(), e.CellBounds.X + e.CellBounds.Width - 10, e.CellBounds.Y + 6, 9, 9)
        End If
        ' CellValue field 5 gives how many note squares to draw, and field 6 gives their colours,
        ' separated by "|" with the outer "|" trimmed. Squares are 10 px, stacked 10 px apart from
        ' Y + 5, each marked K. Field 6 needs at least as many entries as field 5 says.
        If e.RowIndex > -1 AndAlso e.ColumnIndex > -1 AndAlso CellValue(e.RowIndex, e.ColumnIndex, 5) IsNot Nothing AndAlso IsNumeric(CellValue(e.RowIndex, e.ColumnIndex, 5)) = True Then
            Dim Strcolor As SolidBrush = New SolidBrush(ColorTranslator.FromHtml("#FFB9FF"))
            Dim Postit() As String = CellValue(e.RowIndex, e.ColumnIndex, 6).ToString.Trim("|").Split("|")
            For i = 0 To CInt(CellValue(e.RowIndex, e.ColumnIndex, 5)) - 1
                ' A colour that cannot be read keeps the pink default through the empty Catch. An
                ' empty entry keeps the colour of the square before it, and the first square keeps
                ' pink.
                If Not Postit(i) = "" Then
                    Strcolor = New SolidBrush(ColorTranslator.FromHtml("#FFB9FF"))
                    Try
                        Strcolor = New SolidBrush(ColorTranslator.FromHtml(Postit(i).ToString))
                    Catch RGBerror As Exception
                    End Try

                End If
                Dim rect As New Rectangle(e.CellBounds.X, e.CellBounds.Y + 5 + (10 * i), 10, 10)
                e.Graphics.FillRectangle(Strcolor, rect)
                Dim p As Pen = New Pen(Color.Black, 2)
                p.DashStyle = Drawing2D.DashStyle.Custom

                e.Graphics.DrawString("K", New Font("Verdana", 6, FontStyle.Bold), Brushes.Black, e.CellBounds.X, e.CellBounds.Y + 5 + (10 * i))
            Next
        End If
        'DrawTranfer to next periode number
        Try


            ' The transfer figure appears only when the header tag is numeric and
            ' TransfereNormToNextPeriode has more than 10 elements in all. Any error in this block
            ' is swallowed, and the figure is skipped for that cell.
            If e.RowIndex > -1 AndAlso e.ColumnIndex > -1 AndAlso IsNumeric(DataGridView1.Rows(e.RowIndex).HeaderCell.Tag) = True AndAlso TransfereNormToNextPeriode.Length > 10 AndAlso TransfereNormToNextPeriode(e.RowIndex, e.ColumnIndex) IsNot Nothing AndAlso TransfereNormToNextPeriode(e.RowIndex, e.ColumnIndex).ToString <> "" Then

                Dim Replace As Rectangle = New Rectangle()
                Replace.Y = CInt(e.CellBounds.Y + e.CellBounds.Height - 10)
                Replace.Height = CInt(sender.rows(e.RowIndex).height)
                ' The box is 7 px per character less 4 wide and ends at the cell's right edge:
                ' "-45" gives a box 17 px wide starting at X + W - 17. It starts 10 px above the
                ' bottom and is one row height tall.
                Replace.Width = CInt((TransfereNormToNextPeriode(e.RowIndex, e.ColumnIndex).ToString.Length * 7) - 4)
                Replace.X = CInt(e.CellBounds.X + e.CellBounds.Width + 4 - (TransfereNormToNextPeriode(e.RowIndex, e.ColumnIndex).ToString.Length * 7))

                Dim NumberFont As SolidBrush = New SolidBrush(Color.Black)
                Dim strFormat As New StringFormat With {
                                      .Alignment = StringAlignment.Near
                                  }
                ' The value is compared as a number: below -30 or above 30 it gets a red box, and
                ' anything else an azure one.
                If TransfereNormToNextPeriode(e.RowIndex, e.ColumnIndex) < -30 Or TransfereNormToNextPeriode(e.RowIndex, e.ColumnIndex) > 30 Then
                    e.Graphics.FillRectangle(Brushes.Red, Replace)
                Else
                    e.Graphics.FillRectangle(Brushes.Azure, Replace)
                End If
                e.Graphics.DrawString(TransfereNormToNextPeriode(e.RowIndex, e.ColumnIndex), New Font("Verdana", 6, FontStyle.Bold), NumberFont, Replace, strFormat)
                NumberFont.Dispose()
            End If
        Catch ex As Exception

        End Try

        'Draw_Lock
        If e.ColumnIndex > -1 AndAlso e.RowIndex = -1 Then
            ' Lock is indexed by column; a value containing "-0-" puts a copy of Lock_pic in the
            ' header's top-right corner.
            If InStr(Lock(e.ColumnIndex), "-0-") <> 0 Then
                e.Graphics.DrawImage(Lock_pic.Clone(), e.CellBounds.X + e.CellBounds.Width - 13, e.CellBounds.Y, 12, 12)
            End If
        End If

        ' The cell's own value and text are painted last, so they stay readable above every layer
        ' drawn here.
        e.PaintContent(e.CellBounds)
    End Sub


End Class
