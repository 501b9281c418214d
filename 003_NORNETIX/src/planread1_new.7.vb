' Paints every cell of DataGridView1 and DataGridView2 through one CellPainting handler that takes
' over drawing: background first, then overlays, then the cell's own content last. The overlays
' are info and phone icons in column 0, yellow marks on today's column, check-in markers, vacation
' bars and symbol icons read from records in SogtextSymbolExchange, a coloured row separator, and
' a count/target label on DataGridView1. Records in SogtextSymbolExchange and CheckInCodes are
' separated by Chr(255), and their fields by Chr(254). The form-level strings Exchange_pos,
' Symbol_pos and SymbolInsertet hold the positions already drawn, so repeated records are not
' drawn twice.
Imports System.Drawing.Drawing2D

Partial Public Class Planread1_new
    Inherits Form

    Private Sub DGV_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting, DataGridView2.CellPainting

        ' Painting the column-0 header cell clears the drawn-position lists, so they fill up again
        ' during the following repaint.
        If e.RowIndex = -1 And e.ColumnIndex = 0 Then
            Exchange_pos = ""
            Symbol_pos = ""
            SymbolInsertet = ""
        End If

        ' Handled = True stops the grid's default painting, so this handler must draw the
        ' background here and the content itself at the end.
        e.Handled = True
        e.PaintBackground(e.CellBounds, True)

        Try
            ' dk is the day offset from Datestart. On DataGridView1 it is halved (column 3 gives 2
            ' then 1; column 4 gives 3, and 1.5 rounds to 2), because later code reads the cell at
            ' ColumnIndex + 1 as the text column of a pair. Columns 0 and 1 keep dk unchanged.
            Dim dk As Integer = e.ColumnIndex - 1
            If dk > 0 And sender.Name = "DataGridView1" Then dk = dk / 2
            Try
                ' An info icon marks rows where any of the three description fields has text. It
                ' is drawn 12x12 at 14 px in from the right edge.
                If (e.ColumnIndex = 0 AndAlso e.RowIndex > -1 AndAlso DGV1ST(e.RowIndex).Ugeplan_Beskrivelse IsNot Nothing AndAlso DGV1ST(e.RowIndex).Ugeplan_Beskrivelse.ToString.Trim(ChrW(255)) <> "") OrElse (e.ColumnIndex = 0 AndAlso e.RowIndex > -1 AndAlso DGV1ST(e.RowIndex).Beskrivelse IsNot Nothing AndAlso DGV1ST(e.RowIndex).Beskrivelse.Trim <> "") OrElse (e.ColumnIndex = 0 AndAlso e.RowIndex > -1 AndAlso DGV1ST(e.RowIndex).Beskrivelse_link IsNot Nothing AndAlso DGV1ST(e.RowIndex).Beskrivelse_link.Trim <> "") Then
                    Dim Image1 As Image
                    Dim MyClonedImage As Image
                    Image1 = Image.FromFile(Application.StartupPath & "/Resources/info-32x32.png")
                    MyClonedImage = Image1.Clone
                    e.Graphics.DrawImage(MyClonedImage, e.CellBounds.X + e.CellBounds.Width - 14, e.CellBounds.Y + 4, 12, 12)
                End If

                ' The phone icon sits 24 px in from the right edge, just left of the info icon's
                ' slot. Errors here, such as a row missing from DGV1ST or a missing image file,
                ' are swallowed and painting goes on.
                If e.ColumnIndex = 0 AndAlso e.RowIndex > -1 AndAlso DGV1ST(e.RowIndex).Tlf IsNot Nothing AndAlso DGV1ST(e.RowIndex).Tlf.Trim <> "" Then
                    Dim Image1 As Image
                    Dim MyClonedImage As Image
                    Image1 = Image.FromFile(Application.StartupPath & "/Resources/Telephone-icon.png")
                    MyClonedImage = Image1.Clone
                    e.Graphics.DrawImage(MyClonedImage, e.CellBounds.X + e.CellBounds.Width - 24, e.CellBounds.Y + 5, 10, 10)
                End If
            Catch ex As Exception
            End Try


            ' Today's column is found by comparing Datestart plus dk with today as yyyy/MM/dd
            ' strings.
            If (Datestart.Value.AddDays(dk)).ToString("yyyy/MM/dd") = Date.Now.ToString("yyyy/MM/dd") Then
                If e.ColumnIndex <> 0 Then
                    If e.RowIndex = -1 Then
                        ' In the header, the loop runs from 0 to the column width inclusive and
                        ' draws a 50 px yellow line at every even x. A 10 px column gets 6 lines.
                        For i As Integer = 0 To sender.Columns(e.ColumnIndex).Width
                            If i Mod 2 = 0 Then
                                Dim pe As Pen = New Pen(Color.Yellow)
                                Dim point1 As Point = New Point(e.CellBounds.X + i, e.CellBounds.Y)
                                Dim point2 As Point = New Point(e.CellBounds.X + i, e.CellBounds.Y + 50)
                                e.Graphics.DrawLine(pe, point1, point2)
                            End If
                        Next
                    End If

                    ' Data cells of today's column get a 2 px yellow bar at the left edge and
                    ' another 3 px in from the right edge.
                    If e.RowIndex <> -1 Then
                        Dim r1 As Rectangle
                        r1 = New Rectangle()
                        r1.Y = e.CellBounds.Y
                        r1.Height = sender.Rows(e.RowIndex).height
                        r1.Width = 2
                        r1.X = e.CellBounds.X

                        Dim MyBackBrush As SolidBrush = New SolidBrush(Color.Yellow)
                        e.Graphics.FillRectangle(MyBackBrush, r1)
                        MyBackBrush.Dispose()

                        Dim r2 As Rectangle
                        r2 = New Rectangle()
                        r2.Y = e.CellBounds.Y
                        r2.Height = sender.Rows(e.RowIndex).height
                        r2.Width = 2
                        r2.X = (e.CellBounds.X + sender.Columns(e.ColumnIndex).Width) - 3

                        Dim MyBackBrush2 As SolidBrush = New SolidBrush(Color.Yellow)
                        e.Graphics.FillRectangle(MyBackBrush2, r2)
                        MyBackBrush2.Dispose()

                    End If

                End If

            End If

            ' The day offset is taken again by the same rule and used below to index
            ' NorneTix_Koder.
            dk = e.ColumnIndex - 1
            If dk > 0 And sender.Name = "DataGridView1" Then dk = dk / 2

            ' soegning markering
            If CheckBoxFremmodte.Checked AndAlso e.RowIndex > -1 AndAlso e.ColumnIndex > -1 Then
                ' Check-in markers are made only for today's column. The users are read from the
                ' paired text cell at ColumnIndex + 1.
                If (Datestart.Value.AddDays(dk)).ToString("yyyy/MM/dd") = Date.Now.ToString("yyyy/MM/dd") Then
                    Dim Bruger_koder As String()
                    Bruger_koder = All_Users.GetAllId1_fromCell(sender.Rows(e.RowIndex).Cells(e.ColumnIndex + 1).Value.ToString)
                    For m As Integer = 0 To Bruger_koder.Count - 1
                        Dim s() As String = Plan_funk.Hent_Brugers_koder_i_dag(Bruger_koder(m), NorneTix_Koder(dk)).ToString.Split("|")
                        Dim Ind As String = ""

                        ' Each CheckInCodes record holds a user code, a value and a state. The
                        ' first record for this user with state "In" sets Ind.
                        Dim viselement2 As String() = CheckInCodes.Trim(Chr(255)).Split(Chr(255))
                        For xx As Integer = 0 To viselement2.Length - 1
                            If viselement2(xx) <> "" Then
                                Dim k2 As String() = viselement2(xx).Split(Chr(254))
                                If k2(0) = Bruger_koder(m) AndAlso k2(2) = "In" Then
                                    Ind = k2(1)
                                    Exit For
                                End If
                            End If
                        Next

                        ' For a checked-in user, a flueben record is added once per row, column
                        ' and user. Any udraab record for the same key is then removed.
                        If Ind <> "" Then
                            If InStr(Chr(255) & SogtextSymbolExchange, Chr(255) & e.RowIndex & Chr(254) & e.ColumnIndex & Chr(254) & DatoHelper.Id1toID(Bruger_koder(m)) & Chr(254) & "CheckIn|flueben.gif" & Chr(254) & "" & Chr(255)) = 0 Then
                                SogtextSymbolExchange += e.RowIndex & Chr(254) & e.ColumnIndex & Chr(254) & DatoHelper.Id1toID(Bruger_koder(m)) & Chr(254) & "CheckIn|flueben.gif" & Chr(254) & "" & Chr(255)
                                ' A leading Chr(255) is added so that Replace also matches the
                                ' first record. The trim and the appended separator then restore
                                ' the form "rec1ÿrec2ÿ", with a single trailing separator.
                                SogtextSymbolExchange = Chr(255) & SogtextSymbolExchange
                                SogtextSymbolExchange = SogtextSymbolExchange.Replace(Chr(255) & e.RowIndex & Chr(254) & e.ColumnIndex & Chr(254) & DatoHelper.Id1toID(Bruger_koder(m)) & Chr(254) & "CheckIn|udraab.gif" & Chr(254) & "" & Chr(255), Chr(255))
                                SogtextSymbolExchange = SogtextSymbolExchange.Trim(Chr(255)) & Chr(255)
                            End If

                        Else

                            ' The current time becomes a number by dropping the colons, so with a
                            ' 24-hour format "08:30" becomes 830.
                            Dim aktuelTid As Integer = Date.Now.ToShortTimeString.Replace(":", "")
                            ' s is read in groups of three from index 2. When the group's code at
                            ' k+2 occurs in AktivFremmode and s(k) is earlier than now, an udraab
                            ' record is added once. An out-of-range index ends in the outer Catch.
                            For k As Integer = 2 To s.Count - 1 Step 3
                                If InStr(AktivFremmode, s(k + 2)) > 0 AndAlso IsNumeric(s(k)) AndAlso IsNumeric(s(k + 1)) Then
                                    If CInt(s(k)) < aktuelTid Then
                                        If InStr(Chr(255) & SogtextSymbolExchange, Chr(255) & e.RowIndex & Chr(254) & e.ColumnIndex & Chr(254) & DatoHelper.Id1toID(Bruger_koder(m)) & Chr(254) & "CheckIn|udraab.gif" & Chr(254) & "" & Chr(255)) = 0 Then
                                            SogtextSymbolExchange += e.RowIndex & Chr(254) & e.ColumnIndex & Chr(254) & DatoHelper.Id1toID(Bruger_koder(m)) & Chr(254) & "CheckIn|udraab.gif" & Chr(254) & "" & Chr(255)
                                        End If
                                    End If
                                End If
                            Next

                        End If


                    Next

                End If
            End If


            ' Ferie ramme og symboler indsæt her
            If InStr(Chr(255) & SogtextSymbolExchange, Chr(255) & e.RowIndex & Chr(254) & e.ColumnIndex) > 0 _
            OrElse (e.RowIndex = -1 And sender.name.ToString = "DataGridView1") _
            OrElse InStr(Chr(255) & SogtextSymbolExchange, Chr(255) & e.RowIndex & Chr(254) & (e.ColumnIndex * 2 - 1)) > 0 _
            OrElse (e.RowIndex = -1 And sender.name.ToString = "DataGridView2") Then

                ' linjeHoejde is the height of the vacation bar drawn for each matched text line.
                Dim Elementtype As String = ""
                Dim linjeHoejde As Integer = 13
                If Not String.IsNullOrEmpty(SogtextSymbolExchange) Then
                    Dim Image1 As Image = Image.FromFile(Application.StartupPath & "/Resources/ur.png")
                    Dim visUtf8 As String = e.FormattedValue
                    ' The trailing separator is dropped before splitting, so the last record is
                    ' not an empty string that would fail on k(1).
                    Dim viselement2 As String() = SogtextSymbolExchange.Substring(0, SogtextSymbolExchange.Length - 1).Split(Chr(255))
                    If viselement2.Count > 0 Then
                        ' RichTextBox1 is loaded with the cell's text, font and column width.
                        ' Planread1_funk.Koordinate then measures against it, and the offset it
                        ' returns (yk) is added to the cell's top.
                        If e.RowIndex <> -1 Then
                            ' A null cell value is replaced with "" in the grid itself, so the
                            ' ToString calls below do not fail.
                            If sender.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is Nothing Then
                                sender.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ""
                            End If

                            Try
                                RichTextBox1.Text = sender.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString
                                Try
                                    RichTextBox1.Font = sender.Rows(e.RowIndex).Cells(e.ColumnIndex).style.font
                                Catch ex As Exception
                                    RichTextBox1.Font = sender.defaultcellstyle.font
                                End Try

                                RichTextBox1.Width = sender.Columns(e.ColumnIndex).Width
                                RichTextBox1.Height = sender.Rows(e.RowIndex).Height + 20
                            Catch ex As Exception
                                RichTextBox1.Text = ""
                            End Try

                        End If

                        For elem As Integer = 0 To viselement2.Count - 1
                            Dim k As String() = viselement2(elem).Split(Chr(254))
                            ' Record fields are row, column, element text, symbol info and an
                            ' extra key in k(4). A non-numeric row or column throws into the outer
                            ' Catch, which skips the rest of this cell's overlays.
                            Dim spaltenummer As Integer = k(0)
                            Dim rykke_til_ramme As Integer = k(1)
                            Elementtype = k(2).Trim
                            Dim Symbol_Information As String = k(3)

                            ' Records hold DataGridView1 column indices. DataGridView2 maps them
                            ' with (c + 1) / 2, so stored column 5 becomes 3. The header test
                            ' above uses the inverse, c * 2 - 1.
                            If sender.name.ToString() = "DataGridView2" Then rykke_til_ramme = (rykke_til_ramme + 1) / 2

                            ' The InStr prefix test that admitted this cell can also match column
                            ' 12 when the cell is column 1. This exact comparison filters out such
                            ' false hits.
                            If e.ColumnIndex = rykke_til_ramme AndAlso e.RowIndex = spaltenummer Then

                                ' Overlays are drawn only if the element text appears in the
                                ' displayed value. The match ignores case.
                                If visUtf8.ToLower.IndexOf(Elementtype.ToLower) >= 0 Then
                                    Dim yk As Integer = Planread1_funk.Koordinate(RichTextBox1, Elementtype)
                                    Try
                                        ' Info containing "ferie" gives an orchid bar 13 px high
                                        ' at the element's line, spanning the column minus 2 px.
                                        If InStr(Symbol_Information.ToLower, "ferie") > 0 Then
                                            Dim rFrame As Rectangle = New Rectangle()
                                            rFrame.Y = e.CellBounds.Y + yk
                                            rFrame.Height = linjeHoejde
                                            rFrame.Width = sender.Columns(e.ColumnIndex).Width - 2
                                            rFrame.X = e.CellBounds.X

                                            Dim MyBackBrush As SolidBrush = New SolidBrush(Color.Orchid)
                                            e.Graphics.FillRectangle(MyBackBrush, rFrame)
                                            MyBackBrush.Dispose()
                                            MyBackBrush = Nothing
                                        End If
                                    Catch ex As Exception
                                    End Try
                                    Try
                                        ' "Symbol|file" draws the named resource image. Earlier
                                        ' symbols at the same cell X and line Y are counted so
                                        ' that each new one shifts 14 px further left.
                                        If InStr(Symbol_Information, "Symbol|") > 0 Then
                                            Dim s = Symbol_Information.Split("|")
                                            Dim SymbolImage As Image = Image.FromFile(Application.StartupPath & "/Resources/" & s(1))
                                            Dim newX As Integer = 1
                                            Dim t As String = Chr(255) & SymbolInsertet
                                            Do While InStr(t, Chr(255) & e.CellBounds.X & Chr(254) & e.CellBounds.Y + yk & Chr(254)) > 0
                                                t = t.Replace(Chr(255) & e.CellBounds.X & Chr(254) & e.CellBounds.Y + yk & Chr(254), Chr(255) & Chr(254))
                                            Loop
                                            ' Each replaced key shortens t by the length of "X þ
                                            ' Y", and t starts one character longer. So with
                                            ' X=100, Y=40 and two earlier symbols, (12 - 1) / 6
                                            ' rounds to 2, newX becomes 3, and the icon lands at
                                            ' the right edge minus 42.
                                            Dim newelement As Integer = ((SymbolInsertet.Length - t.Length) / (e.CellBounds.X & Chr(254) & e.CellBounds.Y + yk).Length)
                                            newX = newX + newelement

                                            ' The key includes the file name and k(4), so
                                            ' repainting does not stack the same icon. Symbol_pos
                                            ' records where each icon was drawn, together with
                                            ' k(4).
                                            If InStr(Chr(255) & SymbolInsertet & Chr(255), Chr(255) & e.CellBounds.X & Chr(254) & e.CellBounds.Y + yk & Chr(254) & s(1) & Chr(254) & k(4) & Chr(255)) = 0 Then
                                                SymbolInsertet += e.CellBounds.X & Chr(254) & e.CellBounds.Y + yk & Chr(254) & s(1) & Chr(254) & k(4) & Chr(255)

                                                e.Graphics.DrawImage(SymbolImage.Clone(), e.CellBounds.X + e.CellBounds.Width - 14 * newX, e.CellBounds.Y + yk, 12, 12)
                                                Symbol_pos += Chr(255) & e.CellBounds.X + e.CellBounds.Width - 14 * newX & Chr(254) & e.CellBounds.Y + yk & Chr(254) & k(4)
                                            End If
                                        End If
                                    Catch ex As Exception
                                    End Try

                                    ' Exchange records draw the clock icon 7 px left of the cell
                                    ' only when Plan_funk.Logon_user is set. Exchange_pos prevents
                                    ' a second draw at the same spot for the same element.
                                    If Symbol_Information = "Exchange" AndAlso Plan_funk.Logon_user IsNot Nothing Then
                                        If InStr(Exchange_pos, "|" & e.CellBounds.X - 7 & "," & e.CellBounds.Y + yk + 1 & "," & Elementtype & "," & k(4)) = 0 Then
                                            Dim MyClonedImage As Image
                                            MyClonedImage = Image1.Clone
                                            e.Graphics.DrawImage(MyClonedImage, e.CellBounds.X - 7, e.CellBounds.Y + yk + 1, 12, 12)
                                            Exchange_pos += "|" & e.CellBounds.X - 7 & "," & e.CellBounds.Y + yk + 1 & "," & Elementtype & "," & k(4)
                                        End If
                                    End If

                                    ' CheckIn records draw the image named after "|" (flueben.gif
                                    ' or udraab.gif) in the slot the exchange icon uses. This draw
                                    ' has no duplicate check.
                                    If InStr(Symbol_Information, "CheckIn|") > 0 Then
                                        Dim s = Symbol_Information.Split("|")
                                        Dim CheckInImage As Image = Image.FromFile(Application.StartupPath & "/Resources/" & s(1))
                                        e.Graphics.DrawImage(CheckInImage.Clone(), e.CellBounds.X - 7, e.CellBounds.Y + yk + 1, 12, 12)
                                    End If

                                End If
                            End If


                            ' Header cells of columns with an "Ikke_korrekt_indsat" record get a 4
                            ' px orange bar along the top.
                            If e.RowIndex = -1 AndAlso e.ColumnIndex = rykke_til_ramme AndAlso Symbol_Information = "Ikke_korrekt_indsat" Then

                                Dim r1 As Rectangle
                                r1 = New Rectangle()
                                r1.Y = e.CellBounds.Y
                                r1.Height = 4
                                r1.Width = sender.Columns(e.ColumnIndex).Width - 2
                                r1.X = e.CellBounds.X
                                Dim MyBackBrush As SolidBrush = New SolidBrush(Color.Orange)
                                e.Graphics.FillRectangle(MyBackBrush, r1)
                                MyBackBrush.Dispose()
                            End If

                        Next

                    End If
                End If
            End If

        Catch ex As Exception
        End Try

        ' The separator colour always comes from DataGridView1's "Adskild" cell at this row index,
        ' even when DataGridView2 is painting. Empty or "White" draws nothing.
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            Try
                If DataGridView1.Rows(e.RowIndex).Cells("Adskild").Value IsNot Nothing AndAlso DataGridView1.Rows(e.RowIndex).Cells("Adskild").Value.ToString <> "" AndAlso DataGridView1.Rows(e.RowIndex).Cells("Adskild").Value.ToString <> "White" Then
                    ' FromHtml accepts "#RRGGBB" or colour names. A bad value throws and is
                    ' ignored. The line is 2 px high at the cell bottom and reaches 1 px past each
                    ' side, which closes gaps between cells.
                    Dim colorDe As Color = System.Drawing.ColorTranslator.FromHtml(DataGridView1.Rows(e.RowIndex).Cells("Adskild").Value.ToString())
                    Dim coloraDeBrush As Brush = New SolidBrush(colorDe)
                    Dim r1 As Rectangle
                    r1 = New Rectangle()
                    r1.Y = e.CellBounds.Y + sender.Rows(e.RowIndex).Height - 2
                    r1.Height = 2
                    r1.Width = sender.Columns(e.ColumnIndex).Width + 2
                    r1.X = e.CellBounds.X - 1
                    e.Graphics.FillRectangle(coloraDeBrush, r1)
                    coloraDeBrush.Dispose()
                End If
            Catch ex As Exception

            End Try
        End If


        If sender.name = "DataGridView1" Then
            ' The count label is drawn only on DataGridView1 data cells whose header has a date
            ' Tag, and only if the user setting is "True" or the row sums other rows through
            ' CountFromFunctions.
            If (VisAntalICelleBruger = "True" AndAlso e.RowIndex > -1 AndAlso e.ColumnIndex > 0 AndAlso sender.Columns(e.ColumnIndex).HeaderCell.Tag IsNot Nothing) OrElse (e.ColumnIndex > 0 AndAlso e.RowIndex > -1 AndAlso sender.Columns(e.ColumnIndex).HeaderCell.Tag IsNot Nothing AndAlso DGV1ST(e.RowIndex).CountFromFunctions IsNot Nothing AndAlso DGV1ST(e.RowIndex).CountFromFunctions.ToString.Trim("-") <> "") Then

                ' x1 is a Monday-based weekday index: DayOfWeek Sunday (0) becomes -1 and is then
                ' set to 6.
                Dim d1 As Date = DatoHelper.datetodato(sender.Columns(e.ColumnIndex).HeaderCell.Tag)
                Dim x1 = CInt(d1.DayOfWeek) - 1
                If x1 = -1 Then x1 = 6

                ' t11 holds per-weekday targets for the row's "Aben" setting on this date. Entry
                ' x1 is the target used here.
                Dim t11() As String = Plan_new_Oversigt_Funk.NumberInRoomSettings(DataGridView1.Rows(e.RowIndex).Cells("Aben").Value.ToString, sender.Columns(e.ColumnIndex).HeaderCell.Tag, Helligdage, TaelSomAndenDag)
                If (t11.Length > x1 AndAlso IsNumeric(t11(x1)) AndAlso CInt(t11(x1)) > 0) OrElse (e.ColumnIndex > 0 AndAlso e.RowIndex > -1 AndAlso DGV1ST(e.RowIndex).CountFromFunctions IsNot Nothing AndAlso DGV1ST(e.RowIndex).CountFromFunctions.ToString.Trim("-") <> "") Then
                    Dim ifra11 As Integer
                    Dim omregnetTilat As Integer

                    ' The target adds the extra count found in the cell text. Assigning the sum to
                    ' an Integer rounds it.
                    ifra11 = If(t11.Length > x1 AndAlso IsNumeric(t11(x1)), CDbl(t11(x1)), 0.0) + Plan_Funk_Funk.AntalEkstra_I_Funktion(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex + 1).Value.ToString)
                    ' The actual count is taken from the paired text cell against that weekday's
                    ' employed and substitute lists. Rows with a "Hent" value recount with that
                    ' plan number and no staff list.
                    omregnetTilat = Planfordel_new_sub.AntalIrumDenneDag(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex + 1).Value.ToString, Hvem_er_ansat_denne_dag(x1) & Hvem_er_vikar_denne_dag(x1), plannr, DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag)

                    If DataGridView1.Rows(e.RowIndex).Cells("Hent").Value.ToString <> "" Then
                        omregnetTilat = Planfordel_new_sub.AntalIrumDenneDag(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex + 1).Value.ToString, "", CInt(DataGridView1.Rows(e.RowIndex).Cells("Hent").Value.ToString), DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag)
                    End If

                    Dim omregnAntalAntaget As Integer = 0
                    ' CountFromFunctions is a "-"-separated list of Nr values. Both sides are
                    ' wrapped in "-" so that "-3-" never matches "-13-": "4-7" becomes "-4-7-" and
                    ' selects rows 4 and 7.
                    If DGV1ST(e.RowIndex).CountFromFunctions IsNot Nothing AndAlso DGV1ST(e.RowIndex).CountFromFunctions.ToString.Trim("-") <> "" Then
                        For dx As Integer = 0 To DataGridView1.Rows.Count - 1
                            If InStr("-" & DGV1ST(e.RowIndex).CountFromFunctions.ToString & "-", "-" & DGV1ST(dx).Nr & "-") > 0 Then

                                omregnetTilat += Planfordel_new_sub.AntalIrumDenneDag(DataGridView1.Rows(dx).Cells(e.ColumnIndex + 1).Value.ToString, Hvem_er_ansat_denne_dag(x1) & Hvem_er_vikar_denne_dag(x1), plannr, DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag)
                                ' Replacing each three-character "# [" with two spaces shortens
                                ' the text by one, so the length difference equals the number of
                                ' occurrences.
                                omregnAntalAntaget += (DataGridView1.Rows(dx).Cells(e.ColumnIndex + 1).Value.ToString.Length - DataGridView1.Rows(dx).Cells(e.ColumnIndex + 1).Value.ToString.Replace("# [", "  ").Length)
                                ' Rows whose Hent is "-1" also add one for every "]" in their
                                ' text.
                                If DGV1ST(dx).Hent = "-1" Then
                                    omregnetTilat += (DataGridView1.Rows(dx).Cells(e.ColumnIndex + 1).Value.ToString.Length - DataGridView1.Rows(dx).Cells(e.ColumnIndex + 1).Value.ToString.Replace("]", "").Length)
                                End If
                            End If
                        Next
                    End If

                    Dim extra2 As String = ""
                    ' Entries counted as "# [" are taken out of the total and shown in
                    ' parentheses. A count of 5 with 2 such entries and a target of 6 reads "3
                    ' (2)/6".
                    If omregnAntalAntaget > 0 Then
                        omregnetTilat = omregnetTilat - omregnAntalAntaget
                        extra2 = " (" & omregnAntalAntaget & ")"
                    End If

                    Dim s1 As String = omregnetTilat & extra2 & "/" & Math.Round(ifra11, 0)

                    Dim stringFont1 As Font = New Font("Verdana", 8, FontStyle.Italic)
                    ' The label is right-aligned by estimating 7 px per character. For "3/6" it
                    ' starts 28 px left of the right edge.
                    Dim x1a As Single = e.CellBounds.X + e.CellBounds.Width - 7 - (s1.Length * 7)
                    Dim stringBrush1 As Brush = Brushes.DarkGray
                    ' Dark gray means the count equals the target. Black means they differ, and
                    ' rows that sum other rows always use black.
                    If omregnetTilat <> ifra11 Then stringBrush1 = Brushes.Black

                    If DGV1ST(e.RowIndex).CountFromFunctions IsNot Nothing AndAlso DGV1ST(e.RowIndex).CountFromFunctions.ToString.Trim("-") <> "" Then
                        ' Rows that sum other rows place the label about the middle of the cell
                        ' instead.
                        x1a = e.CellBounds.X + (e.CellBounds.Width / 2) - 7 - (s1.Length * 7)
                        stringBrush1 = Brushes.Black
                    End If

                    ' The label's top sits 16 px above the cell bottom.
                    Dim y1a As Single = e.CellBounds.Y + e.CellBounds.Height - 16
                    Dim Width1 As Single = 100
                    Dim Height1 As Single = 50
                    Dim rectan1 As RectangleF = New RectangleF(x1a, y1a, Width1, Height1)
                    Dim stringFormat1 As StringFormat = New StringFormat()

                    stringFormat1.Alignment = StringAlignment.Near
                    e.Graphics.DrawString(s1, stringFont1, stringBrush1, rectan1, stringFormat1)
                    stringFont1.Dispose()
                    stringFormat1.Dispose()
                End If
            End If
        End If

        ' Content is painted last so the cell text lies on top of every overlay. Since Handled is
        ' True, the text would not appear without this call.
        e.PaintContent(e.CellBounds)

    End Sub

End Class
