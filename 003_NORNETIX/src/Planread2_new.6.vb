' Paints each cell of both plan grids itself, drawing markers under the cell text before the
' grid's own content pass. Each column is mapped to a day offset from Datestart, so today's column
' can be striped or edged in yellow and get check-in markers. Markers come from
' SogtextSymbolExchange, a Chr(255)-separated list of Chr(254)-separated records (row, column,
' search text, type, key), which the check-in step can extend. Exchange_pos, Symbol_pos and
' SymbolInsertet log what has been drawn so a repeated record is drawn once; they are cleared when
' the top-left header cell is painted. Rows also get an Adskild separator line, and DataGridView1
' cells can get an occupancy text.
Imports System.Drawing.Drawing2D

Partial Public Class Planread2_new
    Inherits Form

    ''' <summary>
    ''' One handler serves both grids, so every branch checks sender.Name where the grids differ. In
    ''' DataGridView1 the text a column stands for is read from the cell one column to its right.
    ''' </summary>
    Private Sub DGV_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridView2.CellPainting, DataGridView1.CellPainting
        ' Painting the top-left header cell clears the three position logs, so the duplicate
        ' checks below start over instead of suppressing markers from an earlier pass.
        If e.RowIndex = -1 And e.ColumnIndex = 0 Then
            Exchange_pos = ""
            Symbol_pos = ""
            SymbolInsertet = ""
        End If
        ' With Handled set, the grid does no default painting for this cell. The background is
        ' painted here and the content only at the end, so every overlay below lies under the
        ' text.
        e.Handled = True
        e.PaintBackground(e.CellBounds, True)

        Try
            ' u is the day offset from Datestart. In DataGridView1 it is halved, and the Double
            ' result is rounded when stored back into the Integer. For example, column 3 gives u =
            ' 2, then 1, which means the day after Datestart.
            Dim u = e.ColumnIndex - 1
            If u > 0 And sender.Name = "DataGridView1" Then u = u / 2
            Try
                ' The first column of a data row gets an info icon at its right edge when any of
                ' the three description fields of the matching DGV1ST entry has non-blank text.
                ' Chr(255) padding is trimmed off the first field before it is tested.
                If (e.ColumnIndex = 0 AndAlso e.RowIndex > -1 AndAlso DGV1ST(e.RowIndex).Ugeplan_Beskrivelse IsNot Nothing AndAlso DGV1ST(e.RowIndex).Ugeplan_Beskrivelse.ToString.Trim(Chr(255)) <> "") OrElse (e.ColumnIndex = 0 AndAlso e.RowIndex > -1 AndAlso DGV1ST(e.RowIndex).Beskrivelse IsNot Nothing AndAlso DGV1ST(e.RowIndex).Beskrivelse.Trim <> "") OrElse (e.ColumnIndex = 0 AndAlso e.RowIndex > -1 AndAlso DGV1ST(e.RowIndex).Beskrivelse_link IsNot Nothing AndAlso DGV1ST(e.RowIndex).Beskrivelse_link.Trim <> "") Then
                    Dim rcImg As Image = Image.FromFile(Application.StartupPath + "/Resources/info-32x32.png")
                    e.Graphics.DrawImage(rcImg.Clone, e.CellBounds.X + e.CellBounds.Width - 14, e.CellBounds.Y + 4, 12, 12)
                End If
                ' The phone icon sits 10 px left of the info icon slot, so both can show side by
                ' side.
                If (e.ColumnIndex = 0 AndAlso e.RowIndex > -1 AndAlso DGV1ST(e.RowIndex).Tlf IsNot Nothing AndAlso DGV1ST(e.RowIndex).Tlf.Trim <> "") Then
                    Dim rcImg As Image = Image.FromFile(Application.StartupPath + "/Resources/Telephone-icon.png")
                    e.Graphics.DrawImage(rcImg.Clone, e.CellBounds.X + e.CellBounds.Width - 24, e.CellBounds.Y + 5, 10, 10)
                End If
            Catch ex As Exception
            End Try

            ' Column 0 is skipped because it holds row labels and not a day.
            Dim d2 = (Datestart.Value.AddDays(u)).Date
            If d2 = Date.Now.Date AndAlso e.ColumnIndex <> 0 Then
                If e.RowIndex = -1 Then
                    ' Vertical yellow lines every 2 px across the column width stripe the header
                    ' of today's column.
                    For w As Integer = 0 To sender.Columns(e.ColumnIndex).Width Step 2
                        Dim Lajne As New Pen(Color.Yellow)
                        Dim l1 = New Point(e.CellBounds.X + (w), e.CellBounds.Y)
                        Dim l2 = New Point(e.CellBounds.X + (w), e.CellBounds.Y + 50)
                        e.Graphics.DrawLine(Lajne, l1, l2)
                    Next
                End If
                ' Data cells in today's column get only 2 px yellow bars at their left and right
                ' edges, which together outline the whole column.
                If e.RowIndex <> -1 Then
                    Dim rec As New Rectangle
                    rec.Y = e.CellBounds.Y
                    rec.Height = sender.Rows(e.RowIndex).height
                    rec.Width = 2
                    rec.X = e.CellBounds.X
                    Dim br As New SolidBrush(Color.Yellow)
                    e.Graphics.FillRectangle(br, rec)
                    br.Dispose()
                    Dim rec3 As New Rectangle
                    rec3.Y = e.CellBounds.Y
                    rec3.Height = sender.Rows(e.RowIndex).height
                    rec3.Width = 2
                    rec3.X = e.CellBounds.X + (sender.Columns(e.ColumnIndex).Width) - 3
                    Dim br3 As New SolidBrush(Color.Yellow)
                    e.Graphics.FillRectangle(br3, rec3)
                    br3.Dispose()
                End If
            End If

            u = e.ColumnIndex - 1
            If u > 0 And sender.Name = "DataGridView1" Then u = u / 2

            ' Check-in markers are worked out only while the checkbox is ticked, and only for
            ' today's column, because the codes read below are today's.
            If CheckBoxFremmodte.Checked AndAlso e.RowIndex > -1 AndAlso e.ColumnIndex > -1 Then
                Dim d5 = (Datestart.Value.AddDays(u)).Date
                If d5 = Date.Now.Date Then
                    ' The user ids are taken from the text of the cell to the right, which is
                    ' where DataGridView1 keeps a column's content.
                    Dim FremmoedeCelle() As String = All_Users.GetAllId1_fromCell(sender.Rows(e.RowIndex).Cells(e.ColumnIndex + 1).Value.ToString)
                    For n = 0 To FremmoedeCelle.Count - 1
                        ' The user's codes for today come back as one "|"-separated string.
                        Dim IndkommendeTekst = Plan_funk.Hent_Brugers_koder_i_dag(FremmoedeCelle(n), NorneTix_Koder(u)).ToString.Split("|")
                        Dim checkInVaerdi = ""
                        ' CheckInCodes holds records separated by Chr(255), with fields separated
                        ' by Chr(254): user id, value, and state. The first record for this user
                        ' whose state is "In" gives the check-in value.
                        For o = 0 To CheckInCodes.Trim(Chr(255)).Split(Chr(255)).Length - 1
                            If CheckInCodes.Trim(Chr(255)).Split(Chr(255))(o) <> "" Then
                                Dim checkInFelter = CheckInCodes.Trim(Chr(255)).Split(Chr(255))(o).Split(Chr(254))
                                If checkInFelter(0) = FremmoedeCelle(n) AndAlso checkInFelter(2) = "In" Then
                                    checkInVaerdi = checkInFelter(1)
                                    Exit For
                                End If
                            End If
                        Next
                        ' A checked-in user gets a flueben record for this cell. Any udraab record
                        ' for the same cell and user is then removed, so the two markers do not
                        ' both appear.
                        If checkInVaerdi <> "" Then
                            If InStr(Chr(255) + SogtextSymbolExchange, Chr(255) & e.RowIndex & Chr(254) & e.ColumnIndex & Chr(254) & DatoHelper.Id1toID(FremmoedeCelle(n), "") & Chr(254) & "CheckIn|flueben.gif" & Chr(254) & "" & Chr(255)) = 0 Then
                                SogtextSymbolExchange += e.RowIndex & Chr(254) & e.ColumnIndex & Chr(254) & DatoHelper.Id1toID(FremmoedeCelle(n), "") & Chr(254) & "CheckIn|flueben.gif" & Chr(254) & "" & Chr(255)
                                SogtextSymbolExchange = Chr(255) + SogtextSymbolExchange
                                ' A Chr(255) is put in front before the Replace, so even the first
                                ' record is matched with its leading separator. The trim and the
                                ' appended Chr(255) then restore the usual layout, with the
                                ' separator after each record only.
                                SogtextSymbolExchange = SogtextSymbolExchange.Replace(Chr(255) & e.RowIndex & Chr(254) & e.ColumnIndex & Chr(254) & DatoHelper.Id1toID(FremmoedeCelle(n), "") & Chr(254) & "CheckIn|udraab.gif" & Chr(254) & "" & Chr(255), Chr(255))
                                SogtextSymbolExchange = SogtextSymbolExchange.Trim(Chr(255)) + Chr(255)
                            End If
                        Else
                            ' The current short time with its colons removed becomes a number, so
                            ' 09:30 gives 930. This lets it be compared with the stored times as
                            ' plain integers.
                            Dim natid As Integer = DateTime.Now.ToShortTimeString.Replace(":", "")
                            ' The codes are read in groups of three starting at index 2: a start
                            ' time, a second number, and a code that must appear in AktivFremmode.
                            ' With 8 elements, o takes the values 2 and 5.
                            For o = 2 To IndkommendeTekst.Count - 1 Step 3
                                If InStr(AktivFremmode, IndkommendeTekst(o + 2)) > 0 AndAlso IsNumeric(IndkommendeTekst(o)) AndAlso IsNumeric(IndkommendeTekst(o + 1)) Then
                                    ' A user who is not checked in but whose matching code has a
                                    ' time before now gets the udraab marker, added once per cell
                                    ' and user.
                                    If CInt(IndkommendeTekst(o)) < natid Then
                                        If InStr(Chr(255) + SogtextSymbolExchange, Chr(255) & e.RowIndex & Chr(254) & e.ColumnIndex & Chr(254) & DatoHelper.Id1toID(FremmoedeCelle(n), "") & Chr(254) & "CheckIn|udraab.gif" & Chr(254) & "" & Chr(255)) = 0 Then SogtextSymbolExchange += e.RowIndex & Chr(254) & e.ColumnIndex & Chr(254) & DatoHelper.Id1toID(FremmoedeCelle(n), "") & Chr(254) & "CheckIn|udraab.gif" & Chr(254) & "" & Chr(255)
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            End If
            ' The cell goes on to marker drawing if a record names its row and column, or names
            ' its row and column*2-1, which is the DataGridView1 column for a DataGridView2
            ' column. Header cells of both grids always go on, so header-only records can be
            ' drawn.
            If InStr(Chr(255) + SogtextSymbolExchange, Chr(255) + e.RowIndex.ToString + Chr(254) + e.ColumnIndex.ToString) > 0 OrElse (e.RowIndex = -1 And sender.name.ToString = "DataGridView1") OrElse InStr(Chr(255) + SogtextSymbolExchange, Chr(255) + e.RowIndex.ToString + Chr(254) + (e.ColumnIndex * 2 - 1).ToString) > 0 OrElse (e.RowIndex = -1 And sender.name.ToString = "DataGridView2") Then
                Dim tekststring As String = ""
                Dim settekstpos As Integer = 13
                Dim Getsymbols As String = SogtextSymbolExchange
                If Not String.IsNullOrEmpty(Getsymbols) Then
                    ' ur.png is loaded whenever any record exists, because the Exchange branch
                    ' further down may need it.
                    Dim defaultImg As Image = Image.FromFile(Application.StartupPath + "/Resources/ur.png")
                    Dim Find As String = e.FormattedValue
                    ' The final character is the trailing Chr(255). Dropping it before splitting
                    ' avoids an empty last record.
                    Dim linieSymbols() As String = Getsymbols.Substring(0, Getsymbols.Length - 1).Split(Chr(255))
                    If linieSymbols.Count > 0 Then
                        If e.RowIndex <> -1 Then
                            ' An empty value is written back into the cell so the ToString below
                            ' works.
                            If sender.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is Nothing Then
                                sender.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ""
                            End If
                            Try
                                ' RichTextBox1 is sized and styled like the cell so that
                                ' Planread1_funk.Koordinate can measure the vertical offset of the
                                ' matched text inside it.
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

                        ' The fields of each record are row, column, search text, type, and a key,
                        ' which is used in the logs below.
                        For i = 0 To linieSymbols.Count - 1
                            Dim linie = linieSymbols(i).Split(Chr(254))
                            Dim orgColumnsindex As Integer = linie(0)
                            Dim desColumnsindex As Integer = linie(1)
                            tekststring = linie(2).Trim()
                            Dim tekstType As String = linie(3)
                            ' DataGridView2 has one column where DataGridView1 has two, so the
                            ' stored column is converted. For example, a stored 5 becomes (5+1)/2
                            ' = 3.
                            If (sender.name.ToString = "DataGridView2") Then
                                desColumnsindex = (desColumnsindex + 1) / 2
                            End If

                            ' A record is drawn only on its own cell, and only if the cell's
                            ' formatted text contains the search text, ignoring case.
                            If e.ColumnIndex = desColumnsindex AndAlso e.RowIndex = orgColumnsindex AndAlso Find.ToLower.IndexOf(tekststring.ToLower) >= 0 Then
                                ' tt is the y offset of the search text within the cell. Every
                                ' marker below is placed at that height.
                                Dim tt As Integer = Planread1_funk.Koordinate(RichTextBox1, tekststring)
                                Try
                                    ' Any type containing "ferie" paints an orchid band 13 px high
                                    ' across the line where the text sits.
                                    If InStr(tekstType.ToLower, "ferie") > 0 Then
                                        Dim rec As New Rectangle
                                        rec.Y = e.CellBounds.Y + tt
                                        rec.Height = settekstpos
                                        rec.Width = sender.Columns(e.ColumnIndex).Width - 2
                                        rec.X = e.CellBounds.X
                                        Dim br As New SolidBrush(Color.Orchid)
                                        e.Graphics.FillRectangle(br, rec)
                                        br.Dispose()
                                        br = Nothing
                                    End If
                                Catch ex As Exception
                                End Try

                                Try
                                    ' The type has the form "Symbol|file name". The image is
                                    ' loaded from the Resources folder.
                                    If InStr(tekstType, "Symbol|") > 0 Then
                                        Dim tt2 = tekstType.Split("|")
                                        Dim defaultImg2 As Image = Image.FromFile(Application.StartupPath + "/Resources/" + tt2(1))
                                        Dim symbolPlads = 1
                                        Dim s2 = Chr(255) + SymbolInsertet
                                        ' This counts the symbols already drawn at the same X and
                                        ' Y. Each one moves the new symbol 14 px further left. For
                                        ' example, two earlier symbols give symbolPlads 3, so x = right
                                        ' edge - 42.
                                        While InStr(s2, Chr(255) + e.CellBounds.X.ToString + Chr(254) + (e.CellBounds.Y + tt).ToString + Chr(254)) > 0
                                            s2 = s2.Replace(Chr(255) + e.CellBounds.X.ToString + Chr(254) + (e.CellBounds.Y + tt).ToString + Chr(254), Chr(255) + Chr(254))
                                        End While
                                        Dim tidligereSymboler As Integer = (SymbolInsertet.Length - s2.Length) / (e.CellBounds.X.ToString + Chr(254) + (e.CellBounds.Y + tt).ToString).Length
                                        symbolPlads = symbolPlads + tidligereSymboler
                                        ' The position, file and key together form the duplicate
                                        ' check. A symbol already logged for this pass is neither
                                        ' drawn again nor counted twice.
                                        If InStr(Chr(255) + SymbolInsertet + Chr(255), Chr(255) + e.CellBounds.X.ToString + Chr(254) + (e.CellBounds.Y + tt).ToString + Chr(254) + tt2(1) + Chr(254) + linie(4) + Chr(255)) = 0 Then
                                            SymbolInsertet += e.CellBounds.X.ToString + Chr(254) + (e.CellBounds.Y + tt).ToString + Chr(254) + tt2(1) + Chr(254) + linie(4) + Chr(255)
                                            e.Graphics.DrawImage(defaultImg2.Clone, e.CellBounds.X + e.CellBounds.Width - (14 * (symbolPlads)), e.CellBounds.Y + tt, 12, 12)
                                            ' Symbol_pos records where the symbol was drawn,
                                            ' together with the record's key.
                                            Symbol_pos += Chr(255) + (e.CellBounds.X + e.CellBounds.Width - (14 * (symbolPlads))).ToString + Chr(254) + (e.CellBounds.Y + tt).ToString + Chr(254) + linie(4)
                                        End If
                                    End If
                                Catch ex As Exception
                                End Try

                                ' Exchange markers are drawn only while a user is logged on. Each
                                ' one is logged in Exchange_pos by its position, text and key, so
                                ' it is drawn once.
                                If tekstType = "Exchange" AndAlso Plan_funk.Logon_user IsNot Nothing Then
                                    If InStr(Exchange_pos, "|" + (e.CellBounds.X - 7).ToString + "," + (e.CellBounds.Y + tt + 1).ToString + "," + tekststring + "," + linie(4)) = 0 Then
                                        e.Graphics.DrawImage(defaultImg.Clone, e.CellBounds.X - 7, e.CellBounds.Y + tt + 1, 12, 12)
                                        Exchange_pos += "|" + (e.CellBounds.X - 7).ToString + "," + (e.CellBounds.Y + tt + 1).ToString + "," + tekststring + "," + linie(4)
                                    End If
                                End If

                                ' CheckIn images go in the same spot left of the text as Exchange
                                ' markers, and have no log of their own.
                                If InStr(tekstType, "CheckIn|") > 0 Then
                                    Dim tt2 = tekstType.Split("|")
                                    Dim defaultImg3 As Image = Image.FromFile(Application.StartupPath + "/Resources/" + tt2(1))
                                    e.Graphics.DrawImage(defaultImg3.Clone, e.CellBounds.X - 7, e.CellBounds.Y + tt + 1, 12, 12)
                                End If
                            End If
                            ' A record of type Ikke_korrekt_indsat marks its column header with a
                            ' 4 px orange bar along the top.
                            If e.RowIndex = -1 AndAlso e.ColumnIndex = desColumnsindex AndAlso tekstType = "Ikke_korrekt_indsat" Then
                                Dim rec As New Rectangle
                                rec.Y = e.CellBounds.Y
                                rec.Height = 4
                                rec.Width = sender.Columns(e.ColumnIndex).Width - 2
                                rec.X = e.CellBounds.X
                                Dim br As New SolidBrush(Color.Orange)
                                e.Graphics.FillRectangle(br, rec)
                                br.Dispose()
                            End If
                        Next
                    End If
                End If
            End If

        Catch ex As Exception
        End Try

        Dim afd As Color
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            Try
                ' The colour always comes from DataGridView1's row at the same index, even when
                ' painting DataGridView2. Empty and "White" values draw nothing.
                If DataGridView1.Rows(e.RowIndex).Cells("Adskild").Value IsNot Nothing Then
                    If DataGridView1.Rows(e.RowIndex).Cells("Adskild").Value.ToString <> "" AndAlso DataGridView1.Rows(e.RowIndex).Cells("Adskild").Value.ToString <> "White" Then
                        afd = System.Drawing.ColorTranslator.FromHtml(DataGridView1.Rows(e.RowIndex).Cells("Adskild").Value.ToString)
                        Dim br As New SolidBrush(afd)
                        Dim rec As New Rectangle
                        ' The line sits in the bottom 2 px of the cell. It starts 1 px to the left
                        ' and is 2 px wider than the cell, so neighbouring cells join into one
                        ' unbroken line.
                        rec.Y = (e.CellBounds.Y + sender.Rows(e.RowIndex).Height) - 2
                        rec.Height = 2
                        rec.Width = sender.Columns(e.ColumnIndex).Width + 2
                        rec.X = e.CellBounds.X - 1
                        e.Graphics.FillRectangle(br, rec)
                        br.Dispose()
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

        If sender.name = "DataGridView1" Then
            ' The count text is shown when the setting is on, or for rows that total other rows.
            ' Both cases need the header Tag, because it holds the column's date.
            If (VisAntalICelleBruger = "True" AndAlso e.RowIndex > -1 AndAlso e.ColumnIndex > 0 AndAlso sender.Columns(e.ColumnIndex).HeaderCell.Tag IsNot Nothing) OrElse (e.ColumnIndex > 0 AndAlso e.RowIndex > -1 AndAlso sender.Columns(e.ColumnIndex).HeaderCell.Tag IsNot Nothing AndAlso DGV1ST(e.RowIndex).CountFromFunctions IsNot Nothing AndAlso DGV1ST(e.RowIndex).CountFromFunctions.ToString.Trim("-"c) <> "") Then
                Dim dagensDag As Date = DatoHelper.datetodato(sender.Columns(e.ColumnIndex).HeaderCell.Tag, "")
                ' DayOfWeek - 1 numbers Monday as 0, and Sunday's -1 becomes 6. This indexes the
                ' seven per-day entries.
                Dim ugedag As Integer = dagensDag.DayOfWeek - 1
                If ugedag = -1 Then ugedag = 6
                ' The room settings come from the row's Aben value and give a per-weekday capacity
                ' for the date.
                Dim AntalIrum() As String = Plan_new_Oversigt_Funk.NumberInRoomSettings(DataGridView1.Rows(e.RowIndex).Cells("Aben").Value.ToString, sender.Columns(e.ColumnIndex).HeaderCell.Tag, Helligdage, TaelSomAndenDag)
                If (AntalIrum.Length > ugedag AndAlso IsNumeric(AntalIrum(ugedag)) AndAlso CInt(AntalIrum(ugedag)) > 0) OrElse (e.ColumnIndex > 0 AndAlso e.RowIndex > -1 AndAlso DGV1ST(e.RowIndex).CountFromFunctions IsNot Nothing AndAlso DGV1ST(e.RowIndex).CountFromFunctions.ToString.Trim("-"c) <> "") Then
                    ' The maximum is the weekday capacity, or 0 if that entry is missing or not
                    ' numeric, plus any extra places counted from the cell text.
                    Dim talmax As Integer = If(AntalIrum.Length > ugedag AndAlso IsNumeric(AntalIrum(ugedag)), CDbl(AntalIrum(ugedag)), 0.0) + Plan_Funk_Funk.AntalEkstra_I_Funktion(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex + 1).Value.ToString)
                    ' Today's count is taken from the cell text using the employees and temps for
                    ' that weekday. A non-empty Hent value recounts it against that plan, with no
                    ' staff list.
                    Dim talatidag As Integer = Planfordel_new_sub.AntalIrumDenneDag(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex + 1).Value.ToString, Hvem_er_ansat_denne_dag(ugedag) & Hvem_er_vikar_denne_dag(ugedag), plannr, DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag)
                    If DataGridView1.Rows(e.RowIndex).Cells("Hent").Value.ToString <> "" Then
                        talatidag = Planfordel_new_sub.AntalIrumDenneDag(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex + 1).Value.ToString, "", DataGridView1.Rows(e.RowIndex).Cells("Hent").Value.ToString, DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag)
                    End If
                    Dim hentAntal = 0
                    If DGV1ST(e.RowIndex).CountFromFunctions IsNot Nothing AndAlso DGV1ST(e.RowIndex).CountFromFunctions.ToString.Trim("-"c) <> "" Then
                        For w = 0 To DataGridView1.Rows.Count - 1
                            ' Both sides are wrapped in "-" so that only whole numbers match. For
                            ' example, "-3-17-" does not contain "-7-".
                            If InStr("-" + DGV1ST(e.RowIndex).CountFromFunctions.ToString + "-", "-" + DGV1ST(w).Nr + "-") > 0 Then
                                talatidag = talatidag + Planfordel_new_sub.AntalIrumDenneDag(DataGridView1.Rows(w).Cells(e.ColumnIndex + 1).Value.ToString, Hvem_er_ansat_denne_dag(ugedag) & Hvem_er_vikar_denne_dag(ugedag), plannr, DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag)
                                ' Replacing each three-character "# [" with two spaces shortens
                                ' the text by 1, so the difference counts the occurrences. For
                                ' example, two of them give hentAntal 2.
                                hentAntal = hentAntal + (DataGridView1.Rows(w).Cells(e.ColumnIndex + 1).Value.ToString.Length - DataGridView1.Rows(w).Cells(e.ColumnIndex + 1).Value.ToString.Replace("# [", "  ").Length)
                                ' For source rows whose Hent is "-1", every "]" in their text adds
                                ' one to the count.
                                If DGV1ST(w).Hent = "-1" Then talatidag = talatidag + (DataGridView1.Rows(w).Cells(e.ColumnIndex + 1).Value.ToString.Length - DataGridView1.Rows(w).Cells(e.ColumnIndex + 1).Value.ToString.Replace("]", "").Length)
                            End If
                        Next
                    End If

                    Dim GetHentCount = ""
                    ' Entries marked "# [" are taken out of the total and shown separately, so 7
                    ' entries with 2 of them gives "5 (2)/6" when the maximum is 6.
                    If hentAntal > 0 Then
                        talatidag = talatidag - hentAntal
                        GetHentCount = " (" & hentAntal & ")"
                    End If
                    Dim tekst = talatidag & GetHentCount & "/" & talmax
                    Dim f As New Font("Verdana", 8, FontStyle.Italic)

                    ' The width is estimated at 7 px per character to right-align the text 7 px
                    ' from the edge. For example, "3/4" starts 28 px left of the right edge.
                    Dim rx As Single = e.CellBounds.X + e.CellBounds.Width - 7 - (tekst.ToString.Length * 7)
                    Dim b As Brush = Brushes.DarkGray
                    ' A count that matches the maximum is shown in dark grey, and any other count
                    ' in black.
                    If talatidag <> talmax Then
                        b = Brushes.Black
                    End If
                    If DGV1ST(e.RowIndex).CountFromFunctions IsNot Nothing AndAlso DGV1ST(e.RowIndex).CountFromFunctions.ToString.Trim("-"c) <> "" Then
                        ' Rows that sum other rows are drawn black and further left.
                        rx = e.CellBounds.X + ((e.CellBounds.Width / 2) - 7) - (tekst.ToString.Length * 7)
                        b = Brushes.Black
                    End If
                    ' The text is placed 16 px above the bottom of the cell, in a 100 by 50 layout
                    ' box that can spill past the cell.
                    Dim ry As Single = e.CellBounds.Y + e.CellBounds.Height - 16
                    Dim g1 As Single = 100
                    Dim g2 As Single = 50
                    Dim rf As New RectangleF(rx, ry, g1, g2)
                    Dim strft As New StringFormat
                    strft.Alignment = StringAlignment.Near
                    e.Graphics.DrawString(tekst, f, b, rf, strft)
                    f.Dispose()
                    strft.Dispose()
                End If
            End If
        End If

        ' The cell text is painted last, on top of every marker drawn above.
        e.PaintContent(e.CellBounds)
    End Sub

End Class
