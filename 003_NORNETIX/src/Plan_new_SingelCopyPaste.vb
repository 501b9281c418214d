''' <summary>
''' Copies and pastes rectangular blocks of cells in the Plan_new.dgvData grid through the system
''' clipboard, writing Chr(254) after each cell value and Chr(255) between rows. Each public handler
''' (two plain event handlers and one Ctrl+C/Ctrl+V key handler) sets the module field CopyPaste,
''' calls KopierPasteDGVSingle, then resets the field to "". KopierPasteDGVSingle therefore does
''' nothing when called directly. Paste finds the selected block, clears its columns, writes the
''' clipboard rows downward from the first selected cell, then calls Rette_dato. A SelectionChanged
''' handler keeps columns selected in groups of three.
''' </summary>
Module Plan_new_SingelCopyPaste

    Dim CopyPaste As String = ""

    Public Sub KopierDGVSingleCopy(ByVal sender As Object, ByVal e As System.EventArgs)
        CopyPaste = "Copy"
        KopierPasteDGVSingle()
        CopyPaste = ""
    End Sub
    Public Sub KopierDGVSinglePaste(ByVal sender As Object, ByVal e As System.EventArgs)
        CopyPaste = "Paste"
        KopierPasteDGVSingle()
        CopyPaste = ""
    End Sub
    Public Sub KopierDGVSingle(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        If e.KeyCode = Keys.C And e.Control Then
            ' EndEdit commits a cell that is still being typed, so its value is included in the
            ' copy or overwritten by the paste; sender is late-bound and must be a DataGridView.
            sender.EndEdit()
            ' Only Ctrl+C is suppressed, so the grid's own copy cannot replace the clipboard text
            ' built below; Ctrl+V still reaches the grid.
            e.SuppressKeyPress = True
            CopyPaste = "Copy"
            KopierPasteDGVSingle()
            CopyPaste = ""
        End If

        If e.KeyCode = Keys.V And e.Control Then
            sender.EndEdit()
            CopyPaste = "Paste"
            KopierPasteDGVSingle()
            CopyPaste = ""
        End If

    End Sub

    ''' <summary>
    ''' Both branches scan from row 1, so grid row 0 is never copied or pasted into.
    ''' </summary>
    Public Sub KopierPasteDGVSingle()
        If CopyPaste = "Copy" Then


            If Plan_new.dgvData.Focused = True Then
                Dim raekkeSkille As String = ""
                Dim kopiTekst As String = ""
                For I As Integer = 1 To Plan_new.dgvData.RowCount - 1
                    For x = 0 To Plan_new.dgvData.ColumnCount - 1 'Day1

                        If Plan_new.dgvData.Rows(I).Cells(x).Selected = True Then

                            ' The row separator waits from the previous row and is written only
                            ' before the next selected cell, and only once text exists, so
                            ' unselected rows add nothing. Example: A,B selected in row 1 and C,D
                            ' in row 3 give A·254·B·254·255·C·254·D·254.
                            If raekkeSkille = Chr(255) Then
                                If kopiTekst <> "" Then kopiTekst = kopiTekst + raekkeSkille
                                raekkeSkille = ""
                            End If
                            If Plan_new.dgvData.Rows(I).Cells(x).Value IsNot Nothing Then
                                kopiTekst = kopiTekst & Plan_new.dgvData.Rows(I).Cells(x).Value.ToString & Chr(254)
                            Else
                                ' Empty cells still get a terminator so column positions survive
                                ' the round trip.
                                kopiTekst = kopiTekst & Chr(254)
                            End If

                        End If

                    Next x
                    raekkeSkille = Chr(255)
                Next
                ' SetText throws on an empty string, which is what happens when nothing is
                ' selected; that and any other clipboard error are ignored and the old clipboard
                ' content stays.
                Try
                    My.Computer.Clipboard.SetText(kopiTekst)
                Catch ex As Exception


                End Try

            End If
        End If
        If CopyPaste = "Paste" Then
            If Plan_new.dgvData.Focused = True Then
                Plan_new.Cursor = Cursors.WaitCursor
                Dim ClipboardInfo As String() = My.Computer.Clipboard.GetText().Split(Chr(255))
                Dim valgt_kol As Integer = -1
                Dim valgt_kol_slut As Integer = -1
                Dim valgt_row As Integer = -1

                ' Finds the anchor cell: the leftmost selected cell in the first row, from row 1
                ' down, that has any selection.
                For i = 1 To Plan_new.dgvData.RowCount - 1

                    For y = 0 To Plan_new.dgvData.ColumnCount - 1 ' Dag1
                        If Plan_new.dgvData.Rows(i).Cells(y).Selected = True Then
                            valgt_kol = y
                            valgt_row = i
                            Exit For
                        End If
                    Next

                    If valgt_kol <> -1 Or valgt_row <> -1 Then
                        Exit For
                    End If
                Next


                If valgt_kol = -1 OrElse valgt_row = -1 Then
                    GoTo slut
                End If

                ' The band width comes from the rightmost selected cell in the anchor row; columns
                ' 3 to 5 selected give 5 - 3 + 1 = 3.
                For xx As Integer = Plan_new.dgvData.ColumnCount - 1 To 0 Step -1 ' xx = 3 2 1 0
                    If (Plan_new.dgvData.Rows(valgt_row).Cells(xx).Selected = True) Then ' Dag1 3 == True
                        valgt_kol_slut = xx - valgt_kol + 1 '1 = 4 - 3 + 1

                        Exit For ' Er ikke False
                    End If
                Next

                ' The paste only goes ahead when the clipboard text contains Chr(254), i.e. text
                ' in the copy format.
                If Plan_new_dgvData_Copyed() = False Then
                    GoTo slut
                End If

                ' Every row from 1 down is cleared in the band's columns, not only the selected
                ' rows.
                For i = valgt_kol To valgt_kol + valgt_kol_slut - 1

                    For y = 1 To Plan_new.dgvData.RowCount - 1

                        Plan_new.dgvData.Rows(y).Cells(i).Value = ""

                    Next
                Next


                ' Splitting on Chr(254) leaves an empty element after the last terminator, so
                ' copy.Length - 1 is the number of values.
                For i As Integer = 0 To ClipboardInfo.Length - 1

                    Dim copy As String() = ClipboardInfo(i).Split(Chr(254))

                    For ii As Integer = 0 To copy.Length - 2 ' 1

                        Dim tmp1 As Integer = copy.Length - 1
                        Dim pp = 0

                        ' When the value count differs from the band width, the row is rebuilt to
                        ' exactly valgt_kol_slut values. Extra values are dropped and missing ones
                        ' repeat from the start: width 3 with a,b gives a,b,a; width 2 with
                        ' a,b,c,d gives a,b. After one rebuild the counts match, so later ii
                        ' passes leave the row unchanged.
                        If tmp1 <> valgt_kol_slut Then
                            Dim tmp As String = ""
                            For p As Integer = 0 To valgt_kol_slut - 1

                                For y As Integer = 0 To copy.Length - 2

                                    If pp < valgt_kol_slut Then
                                        tmp = tmp + copy(y) & Chr(254)
                                        pp += 1
                                    End If

                                Next
                            Next

                            copy = tmp.Split(Chr(254))
                        End If

                    Next


                    For i2 As Integer = 0 To copy.Length - 2
                        ' When the target row index reaches RowCount, dgvData_add_row is called
                        ' before the write, which relies on it providing that row.
                        If Plan_new.dgvData.RowCount <= valgt_row + i Then

                            dgvData_add_row()
                        End If
                        ' Non-empty values are written as text and empty ones as DBNull.Value;
                        ' ReadOnly cells keep their content in both cases.
                        If copy(i2) <> "" Then
                            If Plan_new.dgvData.Rows(valgt_row + i).Cells(valgt_kol + i2).ReadOnly = False Then
                                Plan_new.dgvData.Rows(valgt_row + i).Cells(valgt_kol + i2).Value = copy(i2)
                            End If
                        Else
                            If Plan_new.dgvData.Rows(valgt_row + i).Cells(valgt_kol + i2).ReadOnly = False Then
                                Plan_new.dgvData.Rows(valgt_row + i).Cells(valgt_kol + i2).Value = DBNull.Value

                            End If
                        End If
                        Plan_new.dgvData.Refresh()
                    Next
                Next

            End If

            ' Rette_dato runs on every paste that gets this far, even when the grid did not have
            ' focus.
            Rette_dato()

        End If

' All paste exits, including both GoTo exits, restore the default cursor here.
slut:
        Plan_new.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Returns True as soon as any column whose index is a multiple of three is selected, otherwise
    ''' False.
    ''' </summary>
    Function Plan_new_dgvData_Selected()
        Dim True_False As Boolean = False
        For j As Integer = 0 To Plan_new.dgvData.ColumnCount - 1 Step 3 ' Dag1 0
            If Plan_new.dgvData.Columns(j).Selected And Plan_new.dgvData.Columns(j).Selected And Plan_new.dgvData.Columns(j).Selected Then ' Dag1 3 == True
                True_False = True
                Exit For
            End If
        Next
        Return True_False
    End Function
    ''' <summary>
    ''' True when the clipboard text contains Chr(254), the cell terminator the copy branch writes.
    ''' </summary>
    Function Plan_new_dgvData_Copyed()
        Dim True_False As Boolean = False
        If InStr(My.Computer.Clipboard.GetText, Chr(254)) > 0 Then
            True_False = True
        End If
        Return True_False
    End Function
    ''' <summary>
    ''' Columns are handled in groups of three, led by the columns at 0, 3, 6 and so on. Selecting
    ''' an editable lead column selects the two columns after it. A read-only lead deselects its
    ''' whole group, and an unselected lead deselects its two followers. Because l + 1 and l + 2 are
    ''' indexed, ColumnCount must be a multiple of three.
    ''' </summary>
    Public Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs)

        For l = 0 To sender.ColumnCount - 1 Step 3 ' Dag?
            If sender.Columns(l).Selected = True Then ' Dag? = True
                If sender.Columns(l).readonly = False Then ' Dag? =  False


                    sender.Columns(l + 1).Selected = True 'Ind?
                    sender.Columns(l + 2).Selected = True 'Sluk?
                Else
                    sender.Columns(l).Selected = False
                    sender.Columns(l + 1).Selected = False
                    sender.Columns(l + 2).Selected = False
                End If
            Else
                sender.Columns(l + 1).Selected = False
                sender.Columns(l + 2).Selected = False
            End If
        Next
        'http://stackoverflow.com/questions/1123094/how-do-i-change-the-cell-highlight-color-of-a-selected-row-in-a-datagridview-in
    End Sub


End Module
