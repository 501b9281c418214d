' Event handlers of the weekly plan form. DataGridView1 holds one row per function, with day
' columns at odd indexes 1 to 13 for display, and the column to the right of each day column holds
' that day's data, with people as "[id]" entries. Dragging people from the weekday rest labels, or
' between functions, runs through shared fields (Drag_and_drop, Ini_over, Id1_Over,
' Data_mousedown) that VisDrag reads and drag_clear resets, and typed edits go from CellBeginEdit
' to CellEndEdit through Cell_before_change. The count panel's search fills
' Plan_AntalGangeIFunktion.Values, which then feeds the result grid, its tooltips and the
' clipboard copy in Button3. Menu items hand plannr to other forms, most of them redraw the plan
' afterwards with OK.PerformClick, and several timers delay reloads and repaints until clicks or
' scrolling stop.
Partial Public Class Plan_new
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the last count to the clipboard as a table. An off-screen grid gets a total column
    ''' "Ialt", one column per counted date and one row per function or person, then footer rows
    ''' that record the count's settings. The result depends on Plan_AntalGangeIFunktion.Values
    ''' holding a count, which is why Button4_Click enables this button.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim DG2 As New DataGridView
        DG2.Columns.Clear()
        DG2.Rows.Clear()
        DG2.AllowUserToAddRows = False
        DG2.AllowUserToDeleteRows = False
        DG2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DG2.ReadOnly = True
        DG2.Columns.Add("Ialt", "Ialt")
        ' Per function, the row dimension of Values is Allemaxnavnid1 + 1. Per person, it is the
        ' number of templates read into DsSkabelon below, so in that branch both the loops and the
        ' array arithmetic use that count instead.
        If Not Person.Checked Then
            ' Values is read as (day index, row, slot): slot 0 of row 0 holds the date text of day
            ' i, day 0 holds each row's name (slot 1) and total (slot 2), and other days hold the
            ' day's value in slot 2. Dividing the element count by the row count and by the 3
            ' slots gives the length of the day dimension, and minus 1 gives its last index. For
            ' example, 240 elements with Allemaxnavnid1 = 9 give 240 / 10 / 3 - 1 = 7.
            For i = 1 To Plan_AntalGangeIFunktion.Values.Length / ((Allemaxnavnid1 + 1)) / 3 - 1
                Dim t As String = Plan_AntalGangeIFunktion.Values(i, 0, 0)
                ' The first day index without a date ends the columns, so unused slots at the end
                ' of the array give no columns.
                If t Is Nothing Then Exit For
                ' CDate parses the date text with the current culture, and DayOfWeek as an integer
                ' (Sunday is 0) picks the weekday name shown under the date in the header.
                Dim tdag As Integer = CDate(t).DayOfWeek
                DG2.Columns.Add(t, t & vbNewLine & DatoHelper.Dagiugen(tdag, False))
            Next
            For i = 0 To Allemaxnavnid1 - 1
                Dim NameOfRow As String
                ' A row is added for every index, even one without a name, so grid row i stays
                ' aligned with row i of Values; the nameless rows are removed at the end of the
                ' branch.
                DG2.Rows.Add()
                NameOfRow = Plan_AntalGangeIFunktion.Values(0, i, 1)
                If Not NameOfRow Is Nothing Then
                    DG2.Rows(i).HeaderCell.Value = NameOfRow
                    DG2.Rows(i).Cells(0).Value = Plan_AntalGangeIFunktion.Values(0, i, 2)
                End If

            Next
            ' Grid column i is day i of Values, because column 0 holds the total. Only non-empty
            ' values are written, so days without a count stay blank.
            For i As Integer = 1 To Plan_AntalGangeIFunktion.Values.Length / ((Allemaxnavnid1 + 1)) / 3 - 1
                If Plan_AntalGangeIFunktion.Values(i, 0, 0) Is Nothing Then Exit For
                For t = 0 To Allemaxnavnid1
                    Dim Slet = Plan_AntalGangeIFunktion.Values(i, t, 1)
                    Dim kode = Plan_AntalGangeIFunktion.Values(i, t, 2)
                    If kode <> "" Then
                        DG2.Rows(t).Cells(i).Value = kode
                    End If
                Next

            Next


            DG2.MultiSelect = True
            ' Going from the last row down lets RemoveAt drop nameless rows without shifting the
            ' indexes still to be visited; every kept row is selected.
            For i = Allemaxnavnid1 - 1 To 0 Step -1
                If DG2.Rows(i).HeaderCell.Value Is Nothing Then
                    DG2.Rows.RemoveAt(i)
                Else
                    DG2.Rows(i).Selected = True
                End If
            Next
        Else
            ' Per person, the plan's function templates valid for the whole chosen count period
            ' (start on or before its start, end on or after its end) are read in Gruppenr order.
            ' Their row count becomes the row dimension of Values here. Doubling single quotes
            ' keeps the key inside its SQL string literal.
            Plan_AntalGangeIFunktion.DsSkabelon = SQL_con("select Navn," +
                                                          "Funktions_Start,Funktions_Slut, " +
                                                          " Nr, Skabelon from Ugeplanadmin " +
                                                          "where Aplan = " & plannr &
                                                          " and Lnogle = '" & Replace(Lokalnogle, "'", "''") &
                                                          "' and Funktions_Start <= " & datotodate(DateTimePickerTaelFunktionStart.Value) &
                                                          " and Funktions_Slut >= " & datotodate(DateTimePickerTaelFunktionSlut.Value) &
                                                          " and Hent_Fra_Anden_Plan <> 'True' and Fremmode_kategori >= 0  order by Gruppenr",
                                                          "UgeplanAdmin", "Plan_AntalGangeIFunktion SogPersonFuktion", Nothing, False, True, "", "")
            ' Same column arithmetic as above, with the template count as the row dimension; for
            ' example, 120 elements and 5 templates give 120 / 5 / 3 - 1 = 7.
            For i = 1 To Plan_AntalGangeIFunktion.Values.Length / Plan_AntalGangeIFunktion.DsSkabelon.Tables("UgeplanAdmin").Rows.Count / 3 - 1
                Dim t As String = Plan_AntalGangeIFunktion.Values(i, 0, 0)
                If t Is Nothing Then Exit For
                Dim tdag As Integer = CDate(t).DayOfWeek
                DG2.Columns.Add(t, t & vbNewLine & DatoHelper.Dagiugen(tdag, False))
            Next
            For i = 0 To Plan_AntalGangeIFunktion.DsSkabelon.Tables("UgeplanAdmin").Rows.Count - 1
                Dim NameOfRow As String
                DG2.Rows.Add()
                NameOfRow = Plan_AntalGangeIFunktion.Values(0, i, 1)
                If Not NameOfRow Is Nothing Then
                    DG2.Rows(i).HeaderCell.Value = NameOfRow
                    DG2.Rows(i).Cells(0).Value = Plan_AntalGangeIFunktion.Values(0, i, 2)
                End If

            Next
            For i As Integer = 1 To Plan_AntalGangeIFunktion.Values.Length / Plan_AntalGangeIFunktion.DsSkabelon.Tables("UgeplanAdmin").Rows.Count / 3 - 1
                If Plan_AntalGangeIFunktion.Values(i, 0, 0) Is Nothing Then Exit For
                For t = 0 To Plan_AntalGangeIFunktion.DsSkabelon.Tables("UgeplanAdmin").Rows.Count - 1
                    Dim Slet = Plan_AntalGangeIFunktion.Values(i, t, 1)
                    Dim kode = Plan_AntalGangeIFunktion.Values(i, t, 2)
                    If kode <> "" Then
                        DG2.Rows(t).Cells(i).Value = kode
                    End If
                Next

            Next


            DG2.MultiSelect = True
            For i = Plan_AntalGangeIFunktion.DsSkabelon.Tables("UgeplanAdmin").Rows.Count - 1 To 0 Step -1
                If DG2.Rows(i).HeaderCell.Value Is Nothing Then
                    DG2.Rows.RemoveAt(i)
                Else
                    DG2.Rows(i).Selected = True
                End If
            Next

        End If

        ' Footer: a row repeating each column's header text, then one empty spacer row, then a row
        ' with today's date.
        DG2.Rows.Add()
        For i = 0 To DG2.Columns.Count - 1

            DG2.Rows(DG2.Rows.Count - 1).Cells(i).Value = DG2.Columns(i).HeaderText
        Next
        DG2.Rows.Add()
        DG2.Rows.Add()
        DG2.Rows(DG2.Rows.Count - 1).Cells(0).Value = "Kopieret d. " & Date.Now.ToShortDateString
        ' Each chosen count setting adds its own footer row, so the copied table records how it
        ' was counted.
        If OptaelTimer.Checked Then
            DG2.Rows.Add()
            DG2.Rows(DG2.Rows.Count - 1).Cells(0).Value = "Optæller timer (Der tælles normtimer)"
        End If
        If OptaelKode.Text.Trim <> "" Then
            DG2.Rows.Add()
            DG2.Rows(DG2.Rows.Count - 1).Cells(0).Value = "Optæller koder: " & OptaelKode.Text
        End If
        If Person.Checked Then
            ' objSelectItem.ID is resolved at run time, so the combo box items must expose an ID
            ' member. With nothing chosen, the name is looked up for an empty id.
            Dim objSelectItem As Object
            objSelectItem = ComboboxPersonFunktion.SelectedItem
            Dim id1func As String = ""
            If Not objSelectItem Is Nothing Then
                id1func = objSelectItem.ID.ToString
            End If
            DG2.Rows.Add()
            DG2.Rows(DG2.Rows.Count - 1).Cells(0).Value = "Optæller ansat: " & DatoHelper.Id1toNavn(id1func)
        Else
            Dim VikarName As String = ""
            Dim Rowview As Object
            ' The ticked functions are joined by ", ", for example "A, B, C". Each checked item is
            ' expected to be a DataRowView with a Navn column.
            For Each Rowview In CheckedListBox1.CheckedItems
                Dim RowView1 As DataRowView = TryCast(Rowview, DataRowView)
                Dim Medarbejder As String
                Medarbejder = RowView1.Item("Navn")
                Dim NavnFunktion As String = RowView1.Item("Navn")
                If VikarName <> "" Then
                    VikarName = VikarName & ", "
                End If
                VikarName = VikarName & NavnFunktion.ToString
            Next
            DG2.Rows.Add()
            DG2.Rows(DG2.Rows.Count - 1).Cells(0).Value = "Optæller funktioner: " & VikarName
        End If
        ' Selecting every cell and always including header text puts the column headers and the
        ' row headers (the names) into the copied text, together with all footer rows.
        DG2.SelectAll()
        DG2.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Clipboard.SetDataObject(DG2.GetClipboardContent)
        MsgBox("Kopieret til udklipsholder!")


    End Sub
    ''' <summary>
    ''' Reloads the plan through Plan_udfyld("Update") and scrolls back to the row that was first on
    ''' screen before the reload.
    ''' </summary>
    Public Sub Refresh_Page()
        ' FirstDisplayedScrollingRowIndex is -1 when the grid shows no rows, and the check below
        ' skips that case.
        Dim temp = DataGridView1.FirstDisplayedScrollingRowIndex
        Plan_udfyld("Update")

        ' Setting the index can throw, for instance when the reload left fewer rows or the row is
        ' hidden. The exception is swallowed so the refresh itself always completes.
        Try
            If temp >= 0 AndAlso DataGridView1.Rows.Count >= temp Then
                DataGridView1.FirstDisplayedScrollingRowIndex = temp
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Keeps the form on top by bringing it forward on every tick, except while the AutoStart form
    ''' exists. After 245 ticks the timer turns itself off and resets the counter, so starting it
    ''' again gives another full run.
    ''' </summary>
    Private Sub TimerBringMeToFront_Tick(sender As Object, e As EventArgs) Handles TimerBringMeToFront.Tick
        If Not AutoStart.Created Then Me.BringToFront()
        TimerBringMeToFrontTick += 1
        If TimerBringMeToFrontTick >= 245 Then
            TimerBringMeToFront.Enabled = False
            TimerBringMeToFrontTick = 0
        End If
    End Sub


    ''' <summary>
    ''' Alt commits the edit and clears the current cell. Ctrl sets ShowTextIconFromWishplan and
    ''' repaints only on the first press, so key auto-repeat does not repaint again and again; any
    ''' key release clears it again in KeyUp.
    ''' </summary>
    Private Sub DataGridView1_KeyDown_(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyDown
        If My.Computer.Keyboard.AltKeyDown Then
            DataGridView1.EndEdit()
            DataGridView1.CurrentCell = Nothing
        End If
        If My.Computer.Keyboard.CtrlKeyDown Then
            If Not ShowTextIconFromWishplan Then
                ShowTextIconFromWishplan = True
                DataGridView1.Refresh()
            End If
        End If
    End Sub

    Private Sub DataGridView1_KeyUp(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyUp
        If ShowTextIconFromWishplan Then
            ShowTextIconFromWishplan = False
            DataGridView1.Refresh()
        End If
    End Sub


    ''' <summary>
    ''' Counts the wrapped lines of a text as shown in a cell (X is the column, Y the row). A hidden
    ''' multiline text box of the cell's display size lays the text out, and the line of the last
    ''' character index gives a zero-based count, so text on three lines returns 2. Callers compare
    ''' the result with NumberOfLines to decide when the row must grow.
    ''' </summary>
    Private Function GetNumberOfLines(TextInField As String, X As Integer, Y As Integer)
        Dim Antal As Integer = 0
        Try
            Dim RekPlace As Rectangle = DataGridView1.GetCellDisplayRectangle(X, Y, True)
            Using TextboxForMaling As New TextBox
            TextboxForMaling.Multiline = True
            TextboxForMaling.Height = RekPlace.Height
            TextboxForMaling.Width = RekPlace.Width
            TextboxForMaling.Text = TextInField
            ' The index measured is the longer of the given text and the cell's stored value, so
            ' the count is never based on the shorter of the two.
            Dim ekstraforhvisMereende = TextInField.Length
            If DataGridView1.Rows(Y).Cells(X).Value.ToString.Length > TextInField.Length Then
                ekstraforhvisMereende = DataGridView1.Rows(Y).Cells(X).Value.ToString.Length
            End If
            Antal = TextboxForMaling.GetLineFromCharIndex(ekstraforhvisMereende)
            End Using
        Catch ex As Exception
            Return Antal
        End Try
        Return Antal
    End Function

    ''' <summary>
    ''' Gives the height in pixels from the top of the cell to just below its text: the cell's font
    ''' height (its own style font, else the row's default font) times the wrapped lines plus one,
    ''' plus 3. Two extra lines at 13 pixels give 13 * 3 + 3 = 42. LedigVagtPanel_Paint uses it to
    ''' place the panel under the text; on any failure the result is 0.
    ''' </summary>
    Private Function FindTextHeightInCell(Text As String, X As Integer, Y As Integer)
        Dim height As Integer = GetNumberOfLines(Text, X, Y)
        Dim totalHeight As Integer = 0
        Dim font As Integer = 13
        Try
            If Not DataGridView1.Rows(Y).Cells(X).Style.Font Is Nothing Then
                font = DataGridView1.Rows(Y).Cells(X).Style.Font.Height()
            Else
                font = DataGridView1.Rows(Y).DefaultCellStyle.Font.Height
            End If
            totalHeight = (font * (height + 1)) + 3
        Catch ex As Exception

        End Try

        Return totalHeight
    End Function


    ''' <summary>
    ''' A double click on the panel opens the Vikar dialog for the entry under the mouse. The panel
    ''' is split into equal bands, one per entry of the "-"-separated string for the current cell,
    ''' first entry on top. With a panel 78 high and 3 entries each band is 26 pixels, and a click
    ''' at Y = 60 gives Floor(60 / 26) = 2, the third entry.
    ''' </summary>
    Private Sub LedigVagtPanel_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LedigVagtPanel.MouseDoubleClick

        Dim FoundString As String = VikarHelper.FindIdForVagtsalgString(VagterTilSalg, DataGridView1.CurrentCellAddress.X, DataGridView1.CurrentCellAddress.Y).ToString
        Dim SplittedValue = FoundString.Split("-")
        Dim ReverseSplittedValue =
            CType(SplittedValue, IEnumerable(Of String)).Reverse
        contextMenuForColumn1.menuitems.clear 'Removes it!
        Dim Heigth As Integer = CType(LedigVagtPanel.Height / SplittedValue.Length, Integer)
        Dim Value1 As Integer = Math.Floor(e.Location.Y / Heigth)

        Dim vikarDialog As New Vikar
        rowx = DataGridView1.CurrentCellAddress.X

        Dim individualvalue = VagterTilSalg(SplittedValue(Value1))
        ' The entry's key in VagterTilSalg is the text between the dashes, and its Id1 is handed
        ' to the dialog before it is shown.
        vikarDialog.VikarId1Function = VagterTilSalg(SplittedValue(Value1)).Id1

        vikarDialog.ShowDialog(Me)
        ' After the dialog closes, an End key press is sent to whichever control then has focus.
        System.Windows.Forms.SendKeys.Send("{end}")

    End Sub

    ''' <summary>
    ''' Places and draws the panel over the current cell: one 26-pixel band per entry, stacked from
    ''' the bottom. A band is yellow with black text when AntalTilmeldte is above 0, otherwise dark
    ''' red with white text, and each band shows its code and its text. A cell without entries hides
    ''' the panel.
    ''' </summary>
    Private Sub LedigVagtPanel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles LedigVagtPanel.Paint
        Dim FoundString As String = VikarHelper.FindIdForVagtsalgString(VagterTilSalg, DataGridView1.CurrentCellAddress.X, DataGridView1.CurrentCellAddress.Y)
        If FoundString <> "" Then

            Dim RekPlace As Rectangle = DataGridView1.GetCellDisplayRectangle(DataGridView1.CurrentCellAddress.X, DataGridView1.CurrentCellAddress.Y, True)
            TextInField = DataGridView1.Rows(DataGridView1.CurrentCellAddress.Y).Cells(DataGridView1.CurrentCellAddress.X).Value.ToString

            Dim totalHeight As Integer = FindTextHeightInCell(TextInField, DataGridView1.CurrentCellAddress.X, DataGridView1.CurrentCellAddress.Y)

            ' Reversing the keys makes band 0, drawn at the bottom, the last key, so the first key
            ' ends up in the top band; this matches the top-first lookup in the double-click
            ' handler.
            Dim SplittedValue = FoundString.Split("-")
            Array.Reverse(SplittedValue)
            LedigVagtPanel.Width = RekPlace.Width
            ' The expression reduces to 26 pixels per entry, so 3 entries give 78.
            LedigVagtPanel.Height = RekPlace.Height - (RekPlace.Height - (26 * SplittedValue.Length))
            LedigVagtPanel.Left = RekPlace.X + DataGridView1.Left
            ' Top is the cell's top in form coordinates plus the height of the text in the cell,
            ' so the panel sits under the text, plus an extra offset kept as a number in the
            ' panel's Tag.
            LedigVagtPanel.Top = RekPlace.Y + DataGridView1.Top + totalHeight + CInt(LedigVagtPanel.Tag)
            RekPlace.Height = LedigVagtPanel.Height

            Using fontCode As New Font("Tamoha", 10, FontStyle.Regular), fontTekst As New Font("Tamoha", 8, FontStyle.Regular)
                For i = 0 To SplittedValue.Length - 1
                    ' Band i has its top at Height - 26 * (i + 1) and is 25 pixels high. With a
                    ' height of 78, band 0 spans 52 to 76 and band 2 spans 0 to 24.
                    Dim rekGen = New Rectangle(1, RekPlace.Height - 26 - (26 * i), RekPlace.Width - 1, 25)
                    Dim tilmeldt As Boolean = VagterTilSalg(SplittedValue(i)).AntalTilmeldte > 0
                    Using myBrushBag As New SolidBrush(If(tilmeldt, Color.Yellow, ColorTranslator.FromHtml("#D90000"))), myBrushFor As New SolidBrush(If(tilmeldt, Color.Black, Color.White))
                        e.Graphics.FillRectangle(myBrushBag, rekGen)
                        e.Graphics.DrawString(Plan_Wish_Module.PresentCode("|" & VagterTilSalg(SplittedValue(i)).Coding, 1, DataGridView1.Columns(5).HeaderCell.Tag, True), fontCode, myBrushFor, 1, RekPlace.Height - 28 - (26 * i))
                        e.Graphics.DrawString(VagterTilSalg(SplittedValue(i)).Tekst, fontTekst, myBrushFor, 1, RekPlace.Height - 14 - (26 * i))
                    End Using
                Next
            End Using
        Else
            LedigVagtPanel.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' A row that grows or shrinks moves the text in the current cell, so the panel is repainted
    ''' and its Paint places it again.
    ''' </summary>
    Private Sub DataGridView1_RowHeightChanged(sender As Object, e As DataGridViewRowEventArgs) Handles DataGridView1.RowHeightChanged
        LedigVagtPanel.Refresh()
    End Sub

    Private Sub DataGridView1_CurrentCellChanged(sender As Object, e As EventArgs) Handles DataGridView1.CurrentCellChanged
        ' A cell with shifts for sale shows the panel, which its Paint places on the cell.
        LedigVagtPanel.Visible = VikarHelper.FindIdForVagtsalgString(VagterTilSalg, DataGridView1.CurrentCellAddress.X, DataGridView1.CurrentCellAddress.Y) <> ""
        ' The repaint makes Paint position the panel at the new cell.
        LedigVagtPanel.Refresh()
    End Sub

    ''' <summary>
    ''' When a day cell opens for typing, its text box gets the KeyDown handler used for line
    ''' counting, and NumberOfLines records the cell's current wrapped line count as the baseline.
    ''' </summary>
    Private Sub DataGridView1_EditingControlShowings(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing
        If TypeOf e.Control Is TextBox Then
            Dim tb As New TextBox
            Try
                tb = CType(e.Control, TextBox)
                'Adding keydown event to the text box.
                If Not _handlersAddedToTextbox Then
                    AddHandler tb.KeyDown, AddressOf DataGridView1_EditingModeKeyDowns
                    _handlersAddedToTextbox = True
                End If
            Catch ex As Exception

            End Try
            TextInField = Convert.ToString(DataGridView1.Rows(DataGridView1.CurrentCellAddress.Y).Cells(DataGridView1.CurrentCellAddress.X).Value)
            NumberOfLines = GetNumberOfLines(TextInField, DataGridView1.CurrentCellAddress.X, DataGridView1.CurrentCellAddress.Y)
        End If
    End Sub

    ''' <summary>
    ''' Grows the row by one font height each time the typed text wraps to more lines than
    ''' NumberOfLines has recorded, and keeps TextInField current for the panel's placement.
    ''' </summary>
    Private Sub DataGridView1_EditingModeKeyDowns(sender As Object, e As KeyEventArgs)
        ' sender.text is resolved at run time; sender is the editing text box.
        TextInField = sender.text
        If DataGridView1.CurrentCellAddress.X <> -1 Then
            If DataGridView1.CurrentCellAddress.Y <> -1 Then
                Dim numberOfLines1 As Integer = GetNumberOfLines(TextInField, DataGridView1.CurrentCellAddress.X, DataGridView1.CurrentCellAddress.Y)
                If numberOfLines1 > NumberOfLines Then
                    NumberOfLines = numberOfLines1
                    DataGridView1.Rows(DataGridView1.CurrentCellAddress.Y).Height += DataGridView1.Rows(DataGridView1.CurrentCellAddress.Y).DefaultCellStyle.Font.Height
                End If
                ' KeyDown comes before the key's text is inserted. For Shift+Enter (key value 13),
                ' the new line break is therefore appended here, so the line it is about to add is
                ' counted and the panel moves below it.
                If e.Shift Then
                    If e.KeyValue = 13 Then
                        NumberOfLines = GetNumberOfLines(sender.text & CType(vbCr, Char) & CType(vbLf, Char), DataGridView1.CurrentCellAddress.X, DataGridView1.CurrentCellAddress.Y)
                        TextInField = sender.text & CType(vbCr, Char) & CType(vbLf, Char)
                        LedigVagtPanel.Refresh()
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub DataGridView2_CellMouseUp(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView2.CellMouseUp


    End Sub

    Private Sub Plan_new_CursorChanged(sender As Object, e As EventArgs)
    End Sub

    Private Sub Plan_new_MarginChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub GodkendToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GodkendToolStripMenuItem.Click
        ' The plan number is set on the form's default instance before that instance is shown.
        AccpetUsersCheckInOut.Plannr = plannr
        AccpetUsersCheckInOut.Show()
    End Sub

    Private Sub OpsætningToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpsætningToolStripMenuItem.Click
        SettingsCheckInOut.Plannr = plannr
        SettingsCheckInOut.Show()
    End Sub

    Private Sub Label32_Click(sender As Object, e As EventArgs) Handles LabelTaelTil.Click

    End Sub

    Private Sub PanelAntalIFunktion_Paint(sender As Object, e As PaintEventArgs) Handles PanelAntalIFunktion.Paint


    End Sub

    Private Sub OptællingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OptællingToolStripMenuItem.Click
        OptaelTimerStat.Show()
        OptaelTimerStat.BringToFront()
    End Sub

    Private Sub LedigVagtPanel_VisibleChanged(sender As Object, e As EventArgs) Handles LedigVagtPanel.VisibleChanged

    End Sub

    Private Sub FileForSDlønToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FileForSDlønToolStripMenuItem.Click
        UploadUserFileToFTP.MakeLonFileForWeek(plannr, Ugedato, Lokalnogle)
    End Sub

    ''' <summary>
    ''' One-shot reload: the timer disables itself, moves the current cell to the top left, redraws
    ''' the plan through OK, restores the cursor and brings Plan_new_OversigtLon up to date for this
    ''' plan.
    ''' </summary>
    Private Sub TimerReload_Tick(sender As Object, e As EventArgs) Handles TimerReload.Tick
        TimerReload.Enabled = False
        ' DataGridView1(0, 0) needs the grid to have at least one row and one column.
        DataGridView1.CurrentCell = DataGridView1(0, 0)
        OK.PerformClick()
        Me.Cursor = Cursors.Default
        Plan_new_OversigtLon.Opdate_From_Plannew(plannr)
    End Sub

    ''' <summary>
    ''' After people are inserted, the plan's ground data, function names and komp data are read
    ''' again, the plan is redrawn and the user list is rebuilt, so every view works with the new
    ''' staff.
    ''' </summary>
    Private Sub IndsætAnsatteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IndsætAnsatteToolStripMenuItem.Click
        Dim frm As New AdminInsertPeople
        frm.ShowDialog(Me)
        Plan_funk.LoadGrounddataPlan(Me)
        LoadFunkNamesData()
        LoadKompData()
        OK.PerformClick()
        Plan_funk.Alle_Users = New All_Users(True)
        Plan_new_OversigtLon.Update_DGV(plannr)
    End Sub

    Private Sub IntegrationToSDlønToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IntegrationToSDlønToolStripMenuItem.Click
        Sydabex_to_SD.MakeLonFileForWeek(plannr, Ugedato, Lokalnogle)
    End Sub

    Private Sub HastighedstestToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HastighedstestToolStripMenuItem.Click
        HastighedsTest.Show()
    End Sub

    Private Sub Label9_Click(sender As Object, e As EventArgs) Handles Label9.Click

    End Sub

    Private Sub PersonUpdateFromSDToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PersonUpdateFromSDToolStripMenuItem.Click
        ' The session timer is stopped for the whole dialog and started again on both ways out of
        ' this method.
        TimerEndsession.Enabled = False
        Dim dt As New DataSet
        dt = SQL_con("SELECT Inst,Afdcode FROM [plan] where Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and id = " & plannr,
            "Plan", "", Nothing, False, True, "", "")
        ' AfdCode is set both on ConnectPersonWithImport itself and on the new instance.
        ConnectPersonWithImport.AfsCodes = dt.Tables("Plan").Rows(0).Item("AfdCode").ToString
        Dim Frm As New ConnectPersonWithImport
        Frm.Plannr = plannr
        Frm.AfsCodes = dt.Tables("Plan").Rows(0).Item("AfdCode").ToString
        Frm.Inst = dt.Tables("Plan").Rows(0).Item("Inst").ToString
        ' An empty Inst on the plan falls back to ParameterGrouddata.Inst. When both Inst and
        ' AfdCode stay empty, no dialog is opened.
        If dt.Tables("Plan").Rows(0).Item("Inst").ToString = "" Then
            Frm.Inst = ParameterGrouddata.Inst
        End If
        If Frm.Inst = "" AndAlso Frm.AfsCodes = "" Then
            TimerEndsession.Enabled = True
            Exit Sub
        End If
        Frm.ShowDialog(Me)
        ' Everything that depends on the staff is reloaded, in the same order as after inserting
        ' people, while the wait cursor is shown.
        Me.Cursor = Cursors.WaitCursor
        Plan_funk.Alle_Users = New All_Users(True)
        Plan_funk.LoadGrounddataPlan(Me)
        LoadFunkNamesData()
        LoadKompData()
        OK.PerformClick()
        Plan_new_OversigtLon.Update_DGV(plannr)
        TimerEndsession.Enabled = True
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub GodkendTilLønToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles GodkendTilLønToolStripMenuItem1.Click
        LonV1.AfdCode = AfdCode
        LonV1.Plannr = plannr
        LonV1.Show()
    End Sub

    Private Sub Refresh_Page(sender As Object, e As EventArgs) Handles PictureBox11.Click

    End Sub


    Private Sub RapporterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RapporterToolStripMenuItem.Click
        Dim frm As New Rapporter
        frm.AfdCode = AfdCode
        frm.Plannr = plannr
        frm.Text1 = Text
        frm.ShowDialog(Me)
    End Sub

    Private Sub ManualToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ManualToolStripMenuItem.Click
        ManualOnline.Show()
    End Sub

    Private Sub RuleplanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RuleplanToolStripMenuItem.Click

    End Sub

    Private Sub AutoplanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AutoplanToolStripMenuItem.Click
        ' The AutoStart window gets the plan number. While that form exists, TimerBringMeToFront
        ' does not pull this form in front of it.
        AutoStart.Plannr = plannr
        AutoStart.Show()
    End Sub

    Private Sub Ugefrem_Click(sender As Object, e As MouseEventArgs) Handles PictureBox2.MouseClick
        ' Each arrow click moves the calendar a week ahead and restarts TimerChangeWeek, so a
        ' quick series of clicks loads only the final week when the timer ticks.
        MonthCalendar1.SetDate(MonthCalendar1.SelectionStart.AddDays(7))
        TimerChangeWeek.Stop() : TimerChangeWeek.Start()
    End Sub

    Private Sub LeaveArrow(sender As Object, e As EventArgs) Handles PictureBox1.MouseLeave, PictureBox2.MouseLeave

    End Sub

    Private Sub NormperiodeOpgørelseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NormperiodeOpgørelseToolStripMenuItem.Click

        Dim NormframForm As New NormOversigt
        NormframForm.Ugedato = Ugedato
        NormframForm.Plannr = plannr
        NormframForm.NormParameter = NormParameter
        NormframForm.NormTimerAdminDS = NormTimerAdminDS

        NormframForm.ShowDialog(Me)
    End Sub


    Private Sub DataGridView1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles DataGridView1.Paint
    End Sub

    Private Sub ProjektNrAdminToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProjektNrAdminToolStripMenuItem.Click
        Dim obj As New Projektnr
        obj.Plannr = plannr
        obj.ShowDialog(Me)
    End Sub

    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click

    End Sub

    Private Sub PictureBox7_Clicked(sender As Object, e As EventArgs) Handles PictureBox7.Click
        PictureBox7_Click(sender, CType(e, MouseEventArgs))
    End Sub

    Private Sub PictureBox7_MouseClicked(sender As Object, e As MouseEventArgs) Handles PictureBox7.MouseClick
        PictureBox7_Click()
    End Sub

    Private Sub VagtkoderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VagtkoderToolStripMenuItem.Click
        Dim frm As New Vagtkoder
        frm.Plannr = plannr
        frm.ShowDialog(Me)
    End Sub

    Private Sub OverføreNormtimerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OverføreNormtimerToolStripMenuItem.Click
        Dim frm As New OverForeNorm
        frm.Plannr = plannr
        frm.Dato = Datestart.Value.Date
        frm.NormParameter = NormParameter
        frm.Ugedato = Ugedato
        frm.Ugedato2 = Ugedato2
        frm.ShowDialog(Me)
    End Sub

    Private Sub UdrulToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UdrulToolStripMenuItem.Click
        UdrulUserPlaner.Close()
        Dim frm As New UdrulUserPlaner
        UdrulUserPlaner.PlanType = "NorneTix"
        UdrulUserPlaner.Plannr = plannr
        frm.ShowDialog(Me)
        OK.PerformClick()
    End Sub

    Private Sub RedigerRulleplanerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RedigerRulleplanerToolStripMenuItem.Click
        Dim frm As New Udrul_Admin
        Udrul_Admin.PlanType = "NorneTix"
        Udrul_Admin.Plannr = plannr
        Udrul_Admin.NonCodesWeekendsHolydays = NonCodesWeekendsHolydays
        Udrul_Admin.StregdagEfterVagt = StregdagEfterVagt
        Udrul_Admin.ShowCodeAndPay = ShowCodeAndPay
        frm.ShowDialog(Me)
    End Sub

    Private Sub LukkeperioderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LukkeperioderToolStripMenuItem.Click
        Dim frm As New UdrulLukkePerioder
        UdrulLukkePerioder.Plannr = plannr
        frm.ShowDialog(Me)
        OK.PerformClick()
    End Sub

    Private Sub PrintPersonligPlanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintPersonligPlanToolStripMenuItem.Click
        Dim frm As New Plan_Personlig
        frm.Owner = Me
        ' The personal plan gets the plan number in its Tag, with this form as owner.
        frm.Tag = plannr
        frm.Show()
    End Sub

    Private Sub OnskePlanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OnskePlanToolStripMenuItem.Click
        Plan_Wish_Planner.plannr = plannr
        Plan_Wish_Planner.Show()
        Plan_Wish_Planner.BringToFront()
    End Sub

    Private Sub OversigtToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles OversigtToolStripMenuItem1.Click
        Cursor = Cursors.WaitCursor
        Plan_new_OversigtLon.Plannr = plannr
        Plan_new_OversigtLon.Dat = Ugedato
        Plan_new_OversigtLon.DatoPaaEksternPlan = Ugedato
        Plan_new_OversigtLon.Show()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the saldo PDF stored on the plan (MTT_Saldo, MTT_Saldo2, Afsp_Saldo or NormSaldo),
    ''' as the read-only plans do.
    ''' </summary>
    Private Sub SeSaldoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SeFeriesaldoToolStripMenuItem.Click, SeFerieSaldo2ToolStripMenuItem.Click, SeAfspSaldoToolStripMenuItem.Click, SeNormTimeSaldoToolStripMenuItem.Click
        ' NormSaldo is the default, and each of the other menu items picks its own column by the
        ' sender's identity. Felt is built into the SQL text only from these four fixed names,
        ' while the key and id go in as parameters.
        Dim Felt As String = "NormSaldo"
        If sender Is SeFeriesaldoToolStripMenuItem Then Felt = "MTT_Saldo"
        If sender Is SeFerieSaldo2ToolStripMenuItem Then Felt = "MTT_Saldo2"
        If sender Is SeAfspSaldoToolStripMenuItem Then Felt = "Afsp_Saldo"
        Dim ds As DataSet = connect_db.SQL_con("SELECT TOP 1 " & Felt & " FROM [plan] where Lnogle = @Lnogle and id = @id", "Plan", "Plan_new SeSaldoToolStripMenuItem_Click", {New SqlClient.SqlParameter("@Lnogle", Lokalnogle), New SqlClient.SqlParameter("@id", plannr)}, False, True, "", "")
        ' A NULL column gives "" through ToString, so both NULL and empty data show the message.
        If ds.Tables("Plan").Rows(0).Item(Felt).ToString = "" Then
            MsgBox("Der er ikke uploaded en saldo. Kontakt din planlægger.")
            Exit Sub
        End If
        Dim data() As Byte = ds.Tables("Plan").Rows(0).Item(Felt)
        ' The PDF goes to a fixed file named after the column under HOStemp. An existing copy is
        ' deleted first; when that fails, for example because the file is still open in a viewer,
        ' the message is shown and nothing is written.
        Dim Fil As String = DrevC("n") & "\Nornetix\HOStemp\" & Felt & ".pdf"
        System.IO.Directory.CreateDirectory(DrevC("n") & "\Nornetix\HOStemp")
        Try
            If System.IO.File.Exists(Fil) Then System.IO.File.Delete(Fil)
        Catch ex As Exception
            MsgBox("Fil af samme navn er åben")
            Exit Sub
        End Try
        System.IO.File.WriteAllBytes(Fil, data)
        ' Process.Start on a file path opens the file with the program associated with its
        ' extension.
        Process.Start(Fil)
    End Sub

    Private Sub PictureBox7_Click()
        ' Shows TypePanel 156 pixels high over the PictureBox7 icon, in front of the other
        ' controls.
        TypePanel.Visible = True
        TypePanel.Height = 156
        TypePanel.Top = PictureBox7.Top
        TypePanel.Left = PictureBox7.Left
        TypePanel.BringToFront()
    End Sub

    Private Sub drag_clear()
        ' Ends any drag: clears the flag and the initials, hides the dragged label, the insert
        ' line and the helper text box, and restores the cursor. Data_mousedown, DragFraRow and
        ' DragFraCol are left for the callers to reset.
        Drag_and_drop = False
        Ini_over = ""
        ID.Visible = False
        Indsat_Streg.Visible = False
        Indsat_Streg.Height = 0
        TextMouseOver.Visible = False
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The line of TextMouseOver, which holds the cell text, under the point X, Y of the cell.
    ''' </summary>
    Private Function GetlineNumberUnderCursor(X As Integer, Y As Integer) As Integer
        ' TextMouseOver must first hold the cell's text, font and width (VisDrag sets them);
        ' otherwise the line refers to some other text.
        Return TextMouseOver.GetLineFromCharIndex(TextMouseOver.GetCharIndexFromPosition(New Point(X, Y)))
    End Function

    ''' <summary>
    ''' Lays out the grids to the form's size; the count grid DataGridView3 sits under the plan.
    ''' </summary>
    Private Sub me_risize() Handles Me.Resize
        ' The width follows the client area with a 5-pixel margin and a minimum of 100. When
        ' DataGridView3 is visible it is pinned to the bottom and the plan ends 2 pixels above it,
        ' with a minimum height of 50. With a client height of 600 and DataGridView3 100 high,
        ' Bund is 595, DataGridView3.Top becomes 495, and DataGridView1 ends at 493.
        DataGridView1.Width = Math.Max(100, ClientSize.Width - DataGridView1.Left - 5)
        DataGridView2.Width = DataGridView1.Width
        DataGridView3.Width = DataGridView1.Width
        Dim Bund As Integer = ClientSize.Height - 5
        If DataGridView3.Visible Then
            DataGridView3.Top = Bund - DataGridView3.Height
            Bund = DataGridView3.Top - 2
        End If
        DataGridView1.Height = Math.Max(50, Bund - DataGridView1.Top)
        DataGridView2.Height = DataGridView1.Height
    End Sub

    ''' <summary>
    ''' The week's shifts for sale (table "Vagt") and the requests for them (table "VagtTilbudt").
    ''' </summary>
    Private Sub GetVagterTilsalg()
        ' Both queries take the same four values. p builds a new parameter array for each call,
        ' because a SqlParameter can belong to only one command's parameter collection and reusing
        ' it would throw.
        Dim p As Func(Of SqlClient.SqlParameter()) = Function() {New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@Plan", plannr), New SqlClient.SqlParameter("@Fra", Ugedato), New SqlClient.SqlParameter("@Til", Ugedato2)}
        dsVagterTilSalg = SQL_conV2("SELECT * FROM Vagtersalgtilbyd where Lnogle = @Lnogle and [Plan] = @Plan and Dato >= @Fra and Dato <= @Til", "Vagt", "Plan_new GetVagterTilsalg", p())
        dsVagterTilSalgTilbudt = SQL_conV2("SELECT * FROM Vagtersalg where Lnogle = @Lnogle and [Plan] = @Plan and Dato >= @Fra and Dato <= @Til", "VagtTilbudt", "Plan_new GetVagterTilsalg", p())
    End Sub

    ''' <summary>
    ''' Names in the hourly-paid (category 4) cells that are no user yet ([id] missing) are listed
    ''' in the cell's tooltip, to be created through the cell's menu.
    ''' </summary>
    Private Sub TjekAlleBrugerITimelønnetFelterErOprettet()
        ' Scans the rows of category "4". For each day, the data cell (c + 1) is split on line
        ' breaks and commas, and the entries without "[" are kept. For example, "[12] AB", a line
        ' break and "Hans" leave "Hans", and the day cell's tooltip names that person. A day
        ' without such names gets an empty tooltip.
        For r As Integer = 0 To DataGridView1.Rows.Count - 1
            If DGV1ST(r).Fremmode_kategori <> "4" Then Continue For
            For c As Integer = 1 To 13 Step 2
                Dim Mangler = If(DataGridView1.Rows(r).Cells(c + 1).Value, "").ToString.Replace(vbCr, "").Replace(vbLf, ",").Split(","c).Where(Function(t) t.Trim <> "" AndAlso InStr(t, "[") = 0)
                DataGridView1.Rows(r).Cells(c).ToolTipText = If(Mangler.Any, "Ikke oprettet: " & String.Join(", ", Mangler), "")
            Next
        Next
    End Sub

    ''' <summary>
    ''' The single-data view lists the plan's staff of the week starting Fra, one row each.
    ''' </summary>
    Private Sub Udfyld_rows(Fra As Date)
        ' One row per id in navn(i, 0, 0) for i below Maxnavnid1, each turned into a name; the
        ' Navn column is created only when the grid has no columns.
        dgvData.Rows.Clear()
        If dgvData.Columns.Count = 0 Then dgvData.Columns.Add("Navn", "Navn")
        For i As Integer = 0 To Maxnavnid1 - 1
            dgvData.Rows.Add(DatoHelper.Id1toNavn(navn(i, 0, 0)))
        Next
    End Sub

    ''' <summary>
    ''' Shows the person's hours and norm from the last norm count in Normtimer_enkeltperson.
    ''' </summary>
    Private Sub Norm_timer_vis_id1_paa_label(Id1 As String)
        ' Id1_Timer is searched by id in its column 0. The first match puts "name: column 1 /
        ' column 3" into Norm_Id1_data and starts Normtimer_enkelt; no match leaves both
        ' unchanged.
        For i As Integer = 0 To Maxnavnid1 - 1
            If Id1_Timer(i, 0) = Id1 Then
                Norm_Id1_data = DatoHelper.Id1toNavn(Id1) & ": " & Id1_Timer(i, 1) & " / " & Id1_Timer(i, 3)
                Normtimer_enkelt.Enabled = True
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows the plan's newest comment in Kommentar_label.
    ''' </summary>
    Private Sub Tjek_for_last_kommentar()
        ' The newest comment is the row with the highest Id1. The label shows its Id11 as
        ' initials, its date and its text, and is cleared when the plan has no comments.
        Dim ds As DataSet = SQL_conV2("SELECT TOP 1 Id11, Dato, Text FROM Ugeplan_Comment where Lnogle = @Lnogle and Aplan = @Aplan order by Id1 desc", "Comment", "Plan_new Tjek_for_last_kommentar", {New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@Aplan", plannr)})
        If ds.Tables("Comment").Rows.Count = 0 Then Kommentar_label.Text = "" : Exit Sub
        Dim r As DataRow = ds.Tables("Comment").Rows(0)
        Kommentar_label.Text = DatoHelper.Id1toID(r("Id11"), "") & " " & DatoHelper.datetodato(r("Dato"), "").ToShortDateString & ": " & r("Text").ToString
    End Sub

    ''' <summary>
    ''' Counts the empty day cells of the current function into Blaamangler; with Vis "j" the count
    ''' is shown in the status text.
    ''' </summary>
    Private Sub Blaamangl(Vis As String)
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        ' Counts the seven data columns (2, 4, ... 14) of the current row whose text is empty
        ' after trimming, so Blaamangler ends between 0 and 7; a row with people on Monday and
        ' Tuesday only gives 5. Without a current row the previous count stays.
        Blaamangler = 0
        For c As Integer = 1 To 13 Step 2
            If If(DataGridView1.CurrentRow.Cells(c + 1).Value, "").ToString.Trim = "" Then Blaamangler += 1
        Next
        If Vis = "j" Then Indlas.Text = Blaamangler & " tomme dage i " & DataGridView1.CurrentRow.Cells(0).Value
    End Sub

    Public Sub Udfyldtyper()
        ' Binds the plan's types to TypeListBox1, leaving out those with Del 'True'. Type is the
        ' text shown, and Id11 is the value the filter looks for in each row's Type cell.
        ' pillTyper is shown only when the list has at least one type.
        Dim ds As DataSet = SQL_conV2("select * from Ugeplan_Typer where Aplan = @Aplan and Lnogle = @Lnogle and Del <> 'True' order by Type", "Koder", "Plan_new Udfyldtyper", {New SqlClient.SqlParameter("@Aplan", plannr), New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle)})
        With TypeListBox1
            .DataSource = ds.Tables("Koder")
            .DisplayMember = "Type"
            .ValueMember = "Id11"
        End With
        If pillTyper IsNot Nothing Then pillTyper.Visible = TypeListBox1.Items.Count > 0
    End Sub

    Private Sub TypeListBox1_SelectedIndexChanged() Handles TypeListBox1.MouseUp
        ' Filters DataGridView1 by the ticked types: a row stays visible when any ticked type's
        ' Id11 appears between pipes in its Type cell, and with no type ticked every row is
        ' hidden. Any hidden row renames the Rum header and sets HideFunctionDatagridview1, which
        ' Hide_Function reads.
        Dim HideFunctioniTypeOverview As Boolean = False
        ' The list is hidden while SelectedIndex moves to each ticked item to read its
        ' SelectedValue, and it is shown again at the end.
        TypeListBox1.Visible = False
        For y As Integer = 0 To DataGridView1.Rows.Count - 1
            Dim ShowFunction As Boolean = False
            For i As Integer = 0 To TypeListBox1.Items.Count - 1
                If TypeListBox1.GetItemCheckState(i) = CheckState.Checked Then
                    TypeListBox1.SelectedIndex = i
                    ' The Type cell holds pipe-delimited values such as "|2|5|".
                    If InStr(DataGridView1.Rows(y).Cells("Type").Value.ToString, "|" & TypeListBox1.SelectedValue & "|") > 0 Then
                        ' One match is enough: for Id11 5, the cell "|2|5|" matches, while "|15|"
                        ' does not.
                        ShowFunction = True
                        Exit For
                    End If
                End If
            Next
            DataGridView1.Rows(y).Visible = ShowFunction
            If Not ShowFunction Then HideFunctioniTypeOverview = True
        Next
        TypeListBox1.Visible = True
        If HideFunctioniTypeOverview Then
            DataGridView1.Columns("Rum").HeaderText = "Funktioner (Skjulte funktioner)"
            HideFunctionDatagridview1 = True
        End If
    End Sub

    ''' <summary>
    ''' Rows are only ever shown here; with HideFunctionDatagridview1 set they keep their visibility.
    ''' </summary>
    Private Sub Hide_Function()
        ' Resets the header text. When HideFunctionDatagridview1 is False, every row is made
        ' visible, CheckBox1 is ticked and every ticked type is unticked.
        DataGridView1.Columns("Rum").HeaderText = "Funktioner"
        For y As Integer = 0 To DataGridView1.Rows.Count - 1
            If HideFunctionDatagridview1 = False Then
                DataGridView1.Rows(y).Visible = True
                CheckBox1.Checked = True
                For i As Integer = 0 To TypeListBox1.Items.Count - 1
                    If TypeListBox1.GetItemCheckState(i) = CheckState.Checked Then
                        TypeListBox1.SelectedIndex = i
                        TypeListBox1.SetItemChecked(i, False)
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' A plain GET (or another method) of uri, returning the answer text.
    ''' </summary>
    Public Shared Function SendRequest1(uri As Uri, Optional contentType As String = "text/plain", Optional method As String = "GET") As String
        ' Sets the process-wide protocol to TLS 1.2 for this and every later request that goes
        ' through ServicePointManager. A GET downloads the answer, and any other method uploads an
        ' empty body with that method; text is handled as UTF-8.
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
        Using w As New System.Net.WebClient
            w.Headers(System.Net.HttpRequestHeader.ContentType) = contentType
            w.Encoding = System.Text.Encoding.UTF8
            Return If(method = "GET", w.DownloadString(uri), w.UploadString(uri, method, ""))
        End Using
    End Function

    ''' <summary>
    ''' Posts the Base64 text of the CSV as a JSON string to the conversion service and returns
    ''' the converted plan text.
    ''' </summary>
    Private Function SendRequest2(uri As Uri, contentType As String, method As String, Base64 As String, Bytes As Byte(), Fil As String) As String
        ' Json.NET turns the string into a quoted, escaped JSON string literal, which is sent as
        ' UTF-8 bytes.
        Return Helper.SendRequest(uri, System.Text.Encoding.UTF8.GetBytes(Newtonsoft.Json.JsonConvert.SerializeObject(Base64)), contentType, method)
    End Function

    ''' <summary>
    ''' Posts the plan's Optima department as a JSON string and returns the shifts as text.
    ''' </summary>
    Private Function SendRequestPostOptima(uri As Uri, contentType As String, method As String, OptimaDep As String) As String
        ' As in SendRequest2, the department travels as a JSON string literal, so AB is sent with
        ' its quotes as "AB".
        Return Helper.SendRequest(uri, System.Text.Encoding.UTF8.GetBytes(Newtonsoft.Json.JsonConvert.SerializeObject(OptimaDep)), contentType, method)
    End Function

    ''' <summary>
    ''' Converts the PDF plan to text with the PDF service and imports it.
    ''' </summary>
    Private Sub uploadfileplan(filenavn As String)
        ' Any failure of the service call, a timeout included, shows a message and stops. An
        ' answer whose first "|" field is "Fejl" also stops; otherwise the text goes on to
        ' Insertdfileplan.
        Dim Bytes() As Byte = IO.File.ReadAllBytes(filenavn)
        Dim Tekst As String
        Try
            Dim service As New PDF_convert_V21.pdf_V2SoapClient
            Tekst = service.pdf_2_txt(Bytes, Ln & "_" & Lokalnogle, Plannavn, False)
        Catch ex As Exception
            MsgBox("Webservice ikke tilgængelig - timeout -  Prøv igen")
            Exit Sub
        End Try
        If Tekst.Split("|")(0) = "Fejl" Then
            MsgBox("Der er opstået en fejl på webservicen - afbryder")
            Exit Sub
        End If
        Insertdfileplan(Tekst, filenavn)
    End Sub

    ''' <summary>
    ''' Keeps the plan text (weeks headed "uge N, YYYY") on the plan (Plantxt) and lets
    ''' Insertplan_New put its weeks into the plan.
    ''' </summary>
    Private Sub Insertdfileplan(Tekst As String, Optional filenavn As String = "")
        ' The text is stored with uniform CRLF line breaks: CRLF first becomes LF, then every LF
        ' becomes CRLF, so a, CRLF, b, LF, c ends as a, CRLF, b, CRLF, c. Plandato gets today's
        ' date in the database date format.
        SQL_command("UPDATE [plan] SET Plantxt = @Tekst, Plandato = @Dato WHERE Lnogle = @Lnogle AND id = @id", "Plan_new Insertdfileplan",
            {New SqlClient.SqlParameter("@Tekst", Tekst.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)), New SqlClient.SqlParameter("@Dato", DatoHelper.datotodate(Today)), New SqlClient.SqlParameter("@Lnogle", Lokalnogle), New SqlClient.SqlParameter("@id", plannr)}, False)
        ' Afbryd_indsattelse is reset before the import dialog opens so that an earlier stop does
        ' not end this import, and the plan is redrawn after the dialog.
        Afbryd_indsattelse = 0
        Dim f As New Insertplan_New
        f.ShowDialog(Me)
        OK.PerformClick()
    End Sub

    ''' <summary>
    ''' Koder holds entries "¨kind~date~[id]~text" saved in the overview; when one of their dates
    ''' is in the shown week, the week's day codes and grid are read again.
    ''' </summary>
    Public Sub UpdateFromOversigt(Koder As String)
        ' Only the second "~" field of each "¨" entry is used. Entries with fewer fields or a
        ' non-numeric date are skipped, and the first date from Ugedato to Ugedato2 inclusive
        ' reloads the plan once.
        For Each Del As String In Koder.Split("¨"c)
            Dim f() As String = Del.Split("~"c)
            If f.Length > 1 AndAlso IsNumeric(f(1)) AndAlso CInt(f(1)) >= Ugedato AndAlso CInt(f(1)) <= Ugedato2 Then
                RefreshPlan()
                Exit Sub
            End If
        Next
    End Sub

#Region "Drag and drop of people, editing of day cells"
    ' The cell a person is dragged from inside the plan.
    Private DragFraRow As Integer = -1, DragFraCol As Integer = -1

    ''' <summary>
    ''' The initials under point p of a rest label ("Mandag (n) AB,CD,..."), found by laying the
    ''' text out in a text box of the label's size and font.
    ''' </summary>
    Private Function IniUnderMus(lbl As Label, p As Point) As String
        ' A text box with the label's font, client size, text and word wrap lays the text out as
        ' the label does, and CreateControl gives it a handle so GetCharIndexFromPosition works.
        ' From the character under p, the word is widened to the nearest separators. In "Mandag
        ' (2) AB,CD", a point on C gives "CD"; a point on a separator or beyond the text gives "".
        Using tb As New TextBox With {.Multiline = True, .WordWrap = True, .BorderStyle = BorderStyle.None, .Font = lbl.Font, .Size = lbl.ClientSize, .Text = lbl.Text}
            tb.CreateControl()
            Dim i As Integer = tb.GetCharIndexFromPosition(p)
            Dim Skille() As Char = {","c, " "c, ControlChars.Cr, ControlChars.Lf, "("c, ")"c}
            If i < 0 OrElse i >= lbl.Text.Length OrElse Skille.Contains(lbl.Text(i)) Then Return ""
            ' LastIndexOfAny searches backwards from i and returns -1 when no separator comes
            ' before it, so s starts at 0.
            Dim s As Integer = lbl.Text.LastIndexOfAny(Skille, i) + 1
            Dim t As Integer = lbl.Text.IndexOfAny(Skille, i)
            If t = -1 Then t = lbl.Text.Length
            Return lbl.Text.Substring(s, t - s).Trim
        End Using
    End Function

    ''' <summary>The Id1 of the plan's employee with initials Ini, 0 when none.</summary>
    Private Function IniTilId1(Ini As String) As Integer
        ' Looks the initials up in the id column of the Bruger table, doubling quotes for the
        ' filter expression, and returns the first match's Id1. Callers treat 0 as no person.
        If Ini = "" OrElse dsbrugernavn Is Nothing Then Return 0
        Dim r() As DataRow = dsbrugernavn.Tables("Bruger").Select("id = '" & Ini.Replace("'", "''") & "'")
        Return If(r.Length = 0, 0, CInt(r(0)("Id1")))
    End Function

    ''' <summary>
    ''' Shows the dragged initials (ID) at the mouse and the insert line of the cell under it.
    ''' </summary>
    Private Sub VisDrag()
        ' Positions come from MousePosition in form coordinates, so this works whichever control
        ' holds the mouse capture. The label sits 8 pixels right of and below the pointer. The hit
        ' test subtracts the grid's Left and Top, which matches the grid lying directly on the
        ' form.
        Dim pos As Point = PointToClient(MousePosition)
        ID.Text = Ini_over
        ID.Left = pos.X + 8
        ID.Top = pos.Y + 8
        ID.Visible = True
        ID.BringToFront()
        Dim h As DataGridView.HitTestInfo = DataGridView1.HitTest(pos.X - DataGridView1.Left, pos.Y - DataGridView1.Top)
        ' Only day columns (odd indexes from 1) can take a drop; anywhere else the insert line is
        ' hidden.
        If h.RowIndex < 0 OrElse h.ColumnIndex < 1 OrElse h.ColumnIndex Mod 2 = 0 Then
            Indsat_Streg.Visible = False
            Exit Sub
        End If
        ' TextMouseOver gets the cell's font, width and text so the insert line can be placed
        ' between the lines of that text.
        TextMouseOver.Font = DataGridView1.Font
        TextMouseOver.Width = DataGridView1.Columns(h.ColumnIndex).Width
        TextMouseOver.Text = If(DataGridView1.Rows(h.RowIndex).Cells(h.ColumnIndex).Value, "").ToString
        Indsat_streg_i_datagridview1(pos.X, pos.Y, h.ColumnIndex)
        Indsat_Streg.BringToFront()
    End Sub

    ''' <summary>
    ''' Pressing on a name in a rest label and moving starts dragging that person; the drop is
    ''' Ugedagrest_Mousedown (MouseUp).
    ''' </summary>
    Private Sub Ugedagrest_MouseMove(sender As Object, e As MouseEventArgs) Handles Mandagrest.MouseMove, Tirsdagrest.MouseMove, Onsdagrest.MouseMove, Torsdagrest.MouseMove, Fredagrest.MouseMove, Lordagrest.MouseMove, Sondagrest.MouseMove
        ' The label keeps the mouse captured while the button is held, so this keeps firing while
        ' the pointer is over the grid. The first move over a known name starts the drag, stores
        ' its initials and Id1 and clears the insert position; later moves only update the view.
        ' Pressing on no name starts nothing.
        If e.Button <> MouseButtons.Left Then Exit Sub
        If Not Drag_and_drop Then
            Dim Ini As String = IniUnderMus(CType(sender, Label), e.Location)
            Dim Id1 As Integer = IniTilId1(Ini)
            If Id1 = 0 Then Exit Sub
            Ini_over = Ini
            Id1_Over = Id1
            Tekst_Efter_Ini = ""
            Indsat_Ini_efter_CharIndex = -1
            Drag_and_drop = True
            Me.Cursor = Cursors.Hand
        End If
        VisDrag()
    End Sub

    ''' <summary>A click on a name in a rest label shows the person's unused time of the day.</summary>
    Private Sub Ugedagrest_MouseClick(sender As Object, e As MouseEventArgs) Handles Mandagrest.MouseClick, Tirsdagrest.MouseClick, Onsdagrest.MouseClick, Torsdagrest.MouseClick, Fredagrest.MouseClick, Lordagrest.MouseClick, Sondagrest.MouseClick
        Dim lbl As Label = CType(sender, Label)
        ' The day is the label's position in the Monday-to-Sunday list.
        ' Id1_med_resttimer_text(Dag) holds entries separated by Chr(254), each split by Chr(255)
        ' into "[id]" and its text. A match shows "initials: text" for 5 seconds; otherwise only
        ' the initials show, for 3 seconds.
        Dim Dag As Integer = Array.IndexOf({Mandagrest, Tirsdagrest, Onsdagrest, Torsdagrest, Fredagrest, Lordagrest, Sondagrest}, lbl)
        Dim Ini As String = IniUnderMus(lbl, e.Location), Id1 As Integer = IniTilId1(Ini)
        If Id1 = 0 OrElse Dag < 0 Then Exit Sub
        For Each l As String In If(Id1_med_resttimer_text(Dag), "").Split(Chr(254))
            Dim f() As String = l.Split(Chr(255))
            If f.Length > 1 AndAlso f(0) = "[" & Id1 & "]" Then ToolTip1.Show(Ini & ": " & f(1), lbl, e.X + 10, e.Y + 10, 5000) : Exit Sub
        Next
        ToolTip1.Show(Ini, lbl, e.X + 10, e.Y + 10, 3000)
    End Sub

    ''' <summary>Pressing on a person in a day cell may start a drag to another function.</summary>
    Private Sub DataGridView1_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown
        ' A drag from the grid needs the left button, a day column of a data row and a person
        ' under the mouse (Id1_Over above 0). The source cell and screen position are kept for the
        ' move threshold and for the drop.
        Data_mousedown = e.Button = MouseButtons.Left AndAlso e.RowIndex >= 0 AndAlso e.ColumnIndex > 0 AndAlso e.ColumnIndex Mod 2 = 1 AndAlso Id1_Over > 0
        If Not Data_mousedown Then Exit Sub
        DragFraRow = e.RowIndex : DragFraCol = e.ColumnIndex
        Start_move_mouse_x = MousePosition.X : Start_move_mouse_y = MousePosition.Y
        Ini_over = DatoHelper.Id1toID(Id1_Over, "")
    End Sub

    Private Sub DataGridView1_MouseMove(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseMove
        If Not Data_mousedown OrElse e.Button <> MouseButtons.Left Then Exit Sub
        ' Movement under 8 pixels (horizontal plus vertical) is no drag, so clicks and double
        ' clicks on a person stay clicks; 5 right and 4 down gives 9 and starts a drag.
        If Not Drag_and_drop AndAlso Math.Abs(MousePosition.X - Start_move_mouse_x) + Math.Abs(MousePosition.Y - Start_move_mouse_y) < 8 Then Exit Sub
        Drag_and_drop = True
        Me.Cursor = Cursors.Hand
        VisDrag()
    End Sub

    ''' <summary>
    ''' Dropping a dragged person on another function the same day moves him there (IndsatI).
    ''' </summary>
    Private Sub DataGridView1_CellMouseUp(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseUp
        If Not (Data_mousedown AndAlso Drag_and_drop) Then Exit Sub
        ' The grid keeps the mouse captured from the press, so the event's own cell is the source
        ' cell. The drop cell therefore comes from a hit test at the current mouse position, and
        ' the source row and column are copied before drag_clear.
        Dim pos As Point = PointToClient(MousePosition)
        Dim h As DataGridView.HitTestInfo = DataGridView1.HitTest(pos.X - DataGridView1.Left, pos.Y - DataGridView1.Top)
        Dim Id1 As Integer = IniTilId1(Ini_over)
        Dim Fra As Integer = DragFraRow, Col As Integer = DragFraCol
        Data_mousedown = False
        drag_clear()
        Indsat_Streg.Visible = False
        ' A drop counts only for a known person released on the same day column but another row.
        If Id1 = 0 OrElse h.RowIndex < 0 OrElse h.RowIndex = Fra OrElse h.ColumnIndex <> Col Then Exit Sub
        ' Rows shown from another plan (AndreListe "-1") and rows whose data cell already holds
        ' "[id]" refuse the drop.
        If DGV1ST(h.RowIndex).AndreListe = "-1" OrElse InStr(If(DataGridView1.Rows(h.RowIndex).Cells(Col + 1).Value, "").ToString, "[" & Id1 & "]") > 0 Then Exit Sub
        ' IndsatI reads the move from a Label's Tag: the column, the target row, the Id1 and the
        ' source row, joined by Chr(255).
        IndsatI(New Label With {.Tag = Col & Chr(255) & h.RowIndex & Chr(255) & Id1 & Chr(255) & Fra}, EventArgs.Empty)
        Tjek_DGV_med_traad(-1, -1)
    End Sub

    Private Sub DataGridView1_MouseUp(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseUp
        ' Clears a drag on any release over the grid, including one where CellMouseUp left early,
        ' and always ends the press.
        If Data_mousedown AndAlso Drag_and_drop Then drag_clear() : Indsat_Streg.Visible = False
        Data_mousedown = False
    End Sub

    Private Sub DataGridView1_CellMouseLeave(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellMouseLeave
        ' Id1_Over is kept while dragging so the dragged person survives leaving the source cell.
        If Not Drag_and_drop Then Id1_Over = 0
    End Sub

    ''' <summary>
    ''' Typing in a day cell: not in the data columns nor in rows shown from another plan; the cell's
    ''' people before the edit are kept for CellEndEdit.
    ''' </summary>
    Private Sub DataGridView1_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit
        ' Column 0, the even data columns and rows from another plan cannot be edited.
        If e.ColumnIndex < 1 OrElse e.ColumnIndex Mod 2 = 0 OrElse DGV1ST(e.RowIndex).AndreListe = "-1" Then
            e.Cancel = True
            Exit Sub
        End If
        ' The cell's people before the edit are kept through bruger2nr, together with the
        ' function's Nr, for comparison in CellEndEdit.
        Cell_before_change = bruger2nr(If(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, "").ToString, e.ColumnIndex)
        Cell_before_change_NR = DGV1ST(e.RowIndex).Nr
    End Sub

    ''' <summary>
    ''' After typing, people new in the cell get their codes of the day set (MTTKoder_indsat,
    ''' through Er_der_tilføjelser_i_cellen), as a drop from a rest label does.
    ''' </summary>
    Private Sub DataGridView1_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        ' "-" means no edit has begun. It is set back to "-" at the end, so an end without a begin
        ' does nothing.
        If e.ColumnIndex < 1 OrElse e.ColumnIndex Mod 2 = 0 OrElse Cell_before_change = "-" Then Exit Sub
        Cell_after_change = bruger2nr(If(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, "").ToString, e.ColumnIndex)
        Dim r As Rectangle = DataGridView1.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)
        ' The day index comes from the column as (c - 1) \ 2, so column 7 is day 3 and its date is
        ' Datestart + 3 days. The position under the cell, in form coordinates, is passed on as
        ' well.
        Dim Dag As Integer = (e.ColumnIndex - 1) \ 2
        Plan_funk.Er_der_tilføjelser_i_cellen(Cell_before_change, Cell_after_change, DGV1ST(e.RowIndex).Nr, plannr, datotodate(Datestart.Value.AddDays(Dag)), e.RowIndex, e.ColumnIndex, r.Left + DataGridView1.Left, r.Bottom + DataGridView1.Top)
        Cell_before_change = "-"
        Cell_after_change = ""
        Cell_before_change_NR = ""
    End Sub

    ''' <summary>Double click on a person in a day cell: his codes of the day (MTTKoder_indsat).</summary>
    Private Sub DataGridView1_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDoubleClick
        ' Needs a day column and a person under the mouse. The position below the cell, the cell
        ' and the person are set on MTTKoder_indsat before a new instance is shown, and the grid
        ' is repainted only when it closes with OK.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 1 OrElse e.ColumnIndex Mod 2 = 0 OrElse Id1_Over < 1 Then Exit Sub
        Dim r As Rectangle = DataGridView1.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)
        MTTKoder_indsat.X = r.Left + DataGridView1.Left
        MTTKoder_indsat.Y = r.Bottom + DataGridView1.Top
        MTTKoder_indsat.Col_der_rettes = e.ColumnIndex
        MTTKoder_indsat.Row_der_rettes = e.RowIndex
        MTTKoder_indsat.Id1 = Id1_Over.ToString
        Using f As New MTTKoder_indsat
            If f.ShowDialog(Me) = DialogResult.OK Then DataGridView1.Refresh()
        End Using
    End Sub

    Private Sub DataGridView1_Scroll(sender As Object, e As ScrollEventArgs) Handles DataGridView1.Scroll
        ' The insert line is placed by cell position; the grid is repainted once scrolling stops.
        Indsat_Streg.Visible = False
        ' Restarting on every scroll event makes the timer tick once, after scrolling has paused
        ' for its interval.
        TimerScroll.Stop()
        TimerScroll.Start()
    End Sub

    Private Sub TimerScroll_Tick(sender As Object, e As EventArgs) Handles TimerScroll.Tick
        ' The timer turns itself off, so one pause gives one repaint.
        TimerScroll.Enabled = False
        DataGridView1.Refresh()
    End Sub
#End Region

#Region "Week, holidays, side panels"
    ''' <summary>Started by the week arrows so several clicks load once.</summary>
    Private Sub TimerChangeWeek_Tick(sender As Object, e As EventArgs) Handles TimerChangeWeek.Tick
        TimerChangeWeek.Enabled = False
        ' VisUge loads the week that holds the calendar's selection; three quick clicks move the
        ' calendar 21 days and load only once.
        VisUge(MonthCalendar1.SelectionStart)
    End Sub

    ''' <summary>
    ''' The holidays of the shown week (ParameterMttKoder_Helligdage): per day the name with a
    ''' line break, and "Hel" for a whole holiday.
    ''' </summary>
    Private Sub BGWorkerHelligdage_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGWorkerHelligdage.DoWork
        ' Runs on a worker thread and writes only the Helligdage array, never a control. For each
        ' day from Monday (Ugedato), the date in database format is looked up in each holiday's
        ' comma-separated date list.
        Dim Mandag As Date = datetodato(Ugedato, "")
        For d As Integer = 0 To 6
            Dim Dato As String = datotodate(Mandag.AddDays(d))
            Helligdage(d, 0) = "" : Helligdage(d, 1) = ""
            ' Helligdagemax is an inclusive upper index, and the first holiday found wins.
            For h As Integer = 0 To ParameterMttKoder_Helligdage.Helligdagemax
                ' Wrapping both the list and the date in commas makes only whole entries match, so
                ' "10" is not found in "100,107".
                If InStr("," & ParameterMttKoder_Helligdage.Helligdage(h, 1) & ",", "," & Dato & ",") > 0 Then
                    Helligdage(d, 0) = ParameterMttKoder_Helligdage.Helligdage(h, 0) & vbCrLf
                    Helligdage(d, 1) = ParameterMttKoder_Helligdage.Helligdage(h, 2)
                    Exit For
                End If
            Next
        Next
    End Sub

    Private Sub CheckBoxFremmodte_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxFremmodte.CheckedChanged
        ' TimerCheckIn runs only while the box is ticked, and the grid is repainted at once.
        TimerCheckIn.Enabled = CheckBoxFremmodte.Checked
        DataGridView1.Refresh()
    End Sub

    ''' <summary>The function-type panel slides out from the left edge and back.</summary>
    Private Sub TypePanel_MouseClick(sender As Object, e As MouseEventArgs) Handles TypePanel.MouseClick
        ' Left below 0 means the panel is tucked away. Opening puts it at 0 and 300 high; closing
        ' leaves its rightmost 13 pixels as a tab (a width of 200 gives Left -187) and makes it
        ' 100 high. The list then fills the panel down to 5 pixels from its bottom.
        If TypePanel.Left < 0 Then
            TypePanel.Left = 0 : TypePanel.Height = 300 : TypePanel.BringToFront()
        Else
            TypePanel.Left = -TypePanel.Width + 13 : TypePanel.Height = 100
        End If
        TypeListBox1.Height = TypePanel.Height - TypeListBox1.Top - 5
    End Sub

    ''' <summary>"Vis alle" shows every function; unticked the chosen types filter again.</summary>
    Private Sub CheckBox1_MouseUp(sender As Object, e As MouseEventArgs) Handles CheckBox1.MouseUp
        ' Ticked: the flag is cleared first so Hide_Function shows every row. Unticked: the ticked
        ' types filter the rows again.
        If CheckBox1.Checked Then
            HideFunctionDatagridview1 = False
            Hide_Function()
        Else
            TypeListBox1_SelectedIndexChanged()
        End If
    End Sub

    ''' <summary>The count panel slides out from the left edge and back.</summary>
    Private Sub OptaelLabel_Click(sender As Object, e As EventArgs) Handles OptaelLabel.Click
        ' Same slide as TypePanel: open at 0 and 574 high, or tucked away with a 13-pixel tab and
        ' 100 high.
        If PanelAntalIFunktion.Left < 0 Then
            PanelAntalIFunktion.Left = 0 : PanelAntalIFunktion.Height = 574 : PanelAntalIFunktion.BringToFront()
        Else
            PanelAntalIFunktion.Left = -PanelAntalIFunktion.Width + 13 : PanelAntalIFunktion.Height = 100
        End If
    End Sub

    Private Sub PanelAntalIFunktion_Click(sender As Object, e As EventArgs) Handles PanelAntalIFunktion.Click, PanelAntalIFunktion.MouseClick
        ' Click and MouseClick both fire for one mouse click. The first opens the panel, and the
        ' second sees Left at 0 and does nothing.
        If PanelAntalIFunktion.Left < 0 Then OptaelLabel_Click(sender, e)
    End Sub

    ''' <summary>The count panel's title bar (Panel22) moves the panel.</summary>
    Private Sub Panel22_MouseDown(sender As Object, e As MouseEventArgs) Handles Panel22.MouseDown
        ' Panel22 moves with the panel, so e.Location stays relative to the grab point, and each
        ' move shifts the panel by the distance from that point.
        _mousedown = e.Button = MouseButtons.Left
        _mousepos = e.Location
    End Sub

    Private Sub Panel22_MouseMove(sender As Object, e As MouseEventArgs) Handles Panel22.MouseMove
        If Not _mousedown Then Exit Sub
        PanelAntalIFunktion.Left += e.X - _mousepos.X
        PanelAntalIFunktion.Top += e.Y - _mousepos.Y
    End Sub

    Private Sub Panel22_MouseUp(sender As Object, e As MouseEventArgs) Handles Panel22.MouseUp
        _mousedown = False
    End Sub

    ''' <summary>Saved count settings (Plan_AntalGangeIFunktion): show, save, delete, standard, choose.</summary>
    Private Sub GetSaveWindowCount_Click(sender As Object, e As EventArgs) Handles GetSaveWindowCount.Click
        Plan_AntalGangeIFunktion.GetSettings()
        PanelGetSave.Visible = True
        PanelGetSave.BringToFront()
    End Sub

    Private Sub ClosePanel_Click(sender As Object, e As EventArgs) Handles ClosePanel.Click
        PanelGetSave.Visible = False
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Plan_AntalGangeIFunktion.SaveSettings()
    End Sub

    Private Sub SletSettings_Click(sender As Object, e As EventArgs) Handles SletSettings.Click
        Plan_AntalGangeIFunktion.SletSettings()
    End Sub

    Private Sub Standard_Click(sender As Object, e As EventArgs) Handles Standard.Click
        Plan_AntalGangeIFunktion.SetStd()
    End Sub

    Private Sub LaesSavedListView_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles LaesSavedListView.MouseDoubleClick
        Plan_AntalGangeIFunktion.ValgSettings()
        PanelGetSave.Visible = False
    End Sub

    ''' <summary>Count per function (the ticked functions) or per person (the chosen person).</summary>
    Private Sub Funktion_CheckedChanged(sender As Object, e As EventArgs) Handles Funktion.CheckedChanged, Person.CheckedChanged
        ' Switching the radio buttons raises this for the one unticked and for the one ticked.
        ' Only the ticked one carries on, so a switch is handled once.
        If Not CType(sender, RadioButton).Checked Then Exit Sub
        Plan_AntalGangeIFunktion.Type = If(Person.Checked, "Person", "Fuktion")
        Plan_AntalGangeIFunktion.UdfyldPersonFunktion(Plan_AntalGangeIFunktion.Type)
        ComboboxPersonFunktion.Visible = Person.Checked
        CheckedListBox1.Visible = Funktion.Checked
        Update_AntalFunktionPerson_traad()
    End Sub

    ''' <summary>Any change of the count's choices keeps the values for saving and marks the count for update.</summary>
    Private Sub OptaelValg_Changed(sender As Object, e As EventArgs) Handles CheckBoxFolgUgeIAntalFunktion.MouseClick, CheckBoxGrupperOptael.CheckedChanged, ComboBoxGrupperOptael.SelectedIndexChanged, CheckBoxVisKompIAntalIFunktion.CheckedChanged, ComboboxPersonFunktion.SelectedIndexChanged, CheckedListBox1.MouseClick, DateTimePickerTaelFunktionStart.CloseUp, DateTimePickerTaelFunktionStart.ValueChanged, DateTimePickerTaelFunktionSlut.CloseUp, DateTimePickerTaelFunktionSlut.ValueChanged, NumericUpDownVisAntal.ValueChanged, OptaelMedregUgedage.SelectedIndexChanged, TaelTimerFra.Leave, TaelTimerTil.Leave
        ' The choices are copied to Plan_AntalGangeIFunktion so saved settings hold them. A
        ' non-numeric selection leaves the previous person value in place.
        If IsNumeric(ComboboxPersonFunktion.SelectedValue) Then Plan_AntalGangeIFunktion.ComboboxPersonFunktionSelectedValue = CInt(ComboboxPersonFunktion.SelectedValue)
        Plan_AntalGangeIFunktion.ComboboxGrupperSelectedtext = If(CheckBoxGrupperOptael.Checked, ComboBoxGrupperOptael.Text, "")
        Plan_AntalGangeIFunktion.OptaelMedregUgedageSelectedValue = OptaelMedregUgedage.Text
        Plan_AntalGangeIFunktion.OptaelTimerFra = TaelTimerFra.Text
        Plan_AntalGangeIFunktion.OptaelTimerTil = TaelTimerTil.Text
        ' When the count follows the week, its start and end are kept as day offsets from the
        ' shown week's start and end; a count starting 14 days before the week gives -14.
        If CheckBoxFolgUgeIAntalFunktion.Checked Then
            IforholdStartUge = (DateTimePickerTaelFunktionStart.Value.Date - Datestart.Value.Date).Days
            IforholdSlutUge = (DateTimePickerTaelFunktionSlut.Value.Date - Dateslut.Value.Date).Days
        End If
        Update_AntalFunktionPerson_traad()
    End Sub

    Private Sub TaelTimer_KeyDown(sender As Object, e As KeyEventArgs) Handles TaelTimerFra.KeyDown, TaelTimerTil.KeyDown
        ' Enter in an hours box applies the value at once, as leaving the box does.
        If e.KeyCode = Keys.Enter Then OptaelValg_Changed(sender, e)
    End Sub

    ''' <summary>The planner's view of the employees' requests.</summary>
    Private Sub ForespoergselLabel_Click(sender As Object, e As EventArgs) Handles ForespoergselLabel.Click, ForespoergselPanel.Click, ForespoergselPanel.MouseClick
        ' Opening the requests stops the blinking and resets the colour, and the list is loaded
        ' with empty filters before the window is shown.
        TimerForespoergelBlink.Enabled = False
        ForespoergselPanel.BackColor = Color.Gainsboro
        Plan_Forespoerg_planlaegger.PlanId = plannr
        Plan_Forespoerg_planlaegger.Load_Forespoergelser("", "")
        Plan_Forespoerg_planlaegger.Show()
        Plan_Forespoerg_planlaegger.BringToFront()
    End Sub

    ''' <summary>Requests not yet done make the request strip blink.</summary>
    Private Sub Timer_updateForespoergselDGV_Tick(sender As Object, e As EventArgs) Handles Timer_updateForespoergselDGV.Tick
        ' Counts the plan's requests whose Set_Udfoert holds no "U"; NULL is read as "" and so is
        ' counted. A failed query (Nothing) or a missing row counts as 0. Any open request starts
        ' the blinking, none resets the colour, and the tooltip shows the number.
        Dim ds As DataSet = SQL_conV2("SELECT COUNT(*) AS Antal FROM Ugeplan_Forspoergsel where Aplan = @Aplan and Lnogle = @Lnogle and ISNULL(Set_Udfoert, '') NOT LIKE '%U%'", "Antal", "Plan_new Timer_updateForespoergselDGV",
            {New SqlClient.SqlParameter("@Aplan", plannr), New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle)}, False, False)
        Dim Antal As Integer = If(ds Is Nothing OrElse ds.Tables("Antal").Rows.Count = 0, 0, CInt(ds.Tables("Antal").Rows(0)("Antal")))
        TimerForespoergelBlink.Enabled = Antal > 0
        If Antal = 0 Then ForespoergselPanel.BackColor = Color.Gainsboro
        ToolTip1.SetToolTip(ForespoergselLabel, Antal & " forespørgsler ikke udført")
    End Sub

    Private Sub TimerForespoergelBlink_Tick(sender As Object, e As EventArgs) Handles TimerForespoergelBlink.Tick
        ' Each tick swaps orange and Gainsboro.
        ForespoergselPanel.BackColor = If(ForespoergselPanel.BackColor = Color.Orange, Color.Gainsboro, Color.Orange)
    End Sub
#End Region

#Region "Conflicts, search, file drop, menus"
    ''' <summary>Ticking a conflict in Fejl22 accepts it for its day (AcceptereKonflikt).</summary>
    Private Sub Fejl22_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles Fejl22.ItemCheck
        ' Only ticking acts. The conflict text starts with a weekday name and ":", which gives the
        ' day of the shown week; plan, date, text and the user's Id1 are joined by Chr(23) into
        ' the Tag that AcceptereKonflikt reads.
        If e.NewValue <> CheckState.Checked Then Exit Sub
        Dim Fejl As String = Fejl22.Items(e.Index).ToString
        For d As Integer = 0 To 6
            If Fejl.StartsWith(DatoHelper.Dagiugen(Datestart.Value.AddDays(d).DayOfWeek, True) & ":") Then
                Dim Tag As String = plannr & Chr(23) & datotodate(Datestart.Value.AddDays(d)) & Chr(23) & Fejl & Chr(23) & Logon_user.Id1
                ' ItemCheck fires before the item's check state changes, so the acceptance is
                ' posted to run after the event has finished.
                BeginInvoke(Sub() AcceptereKonflikt(New Label With {.Tag = Tag}, EventArgs.Empty))
                Exit For
            End If
        Next
    End Sub

    Private Sub Fejl22_MouseMove(sender As Object, e As MouseEventArgs) Handles Fejl22.MouseMove
        Dim i As Integer = Fejl22.IndexFromPoint(e.Location)
        Dim Tekst As String = If(i < 0, "", Fejl22.Items(i).ToString)
        ' The tooltip is set only when its text differs, so it is not set again on every mouse
        ' move.
        If ToolTip1.GetToolTip(Fejl22) <> Tekst Then ToolTip1.SetToolTip(Fejl22, Tekst)
    End Sub

    ''' <summary>A click on a person not placed marks his initials in the plan (Sog).</summary>
    Private Sub Hvem_er_ikke_indsat_box_new_Click(sender As Object, e As EventArgs) Handles Hvem_er_ikke_indsat_box_new.Click, Hvem_er_ikke_indsat_box_new.MouseClick
        If Hvem_er_ikke_indsat_box_new.CurrentCell Is Nothing Then Exit Sub
        ' The first word of the cell goes into the search box.
        Sog.Text = If(Hvem_er_ikke_indsat_box_new.CurrentCell.Value, "").ToString.Split(" "c)(0).Trim
    End Sub

    ''' <summary>Enter shows the first marked cell; Escape clears the search.</summary>
    Private Sub Sog_KeyUp(sender As Object, e As KeyEventArgs) Handles Sog.KeyUp
        ' Escape empties the box, and since Escape is not Enter, nothing is searched. Enter walks
        ' the visible rows from the top through their day columns (1, 3, ... up to 13 or the last
        ' column) and makes the first cell that contains the text, ignoring case, the current
        ' cell, which scrolls it into view.
        If e.KeyCode = Keys.Escape Then Sog.Text = ""
        If e.KeyCode <> Keys.Enter OrElse Sog.Text.Trim = "" Then Exit Sub
        For Each r As DataGridViewRow In DataGridView1.Rows
            For c As Integer = 1 To Math.Min(13, DataGridView1.Columns.Count - 1) Step 2
                If r.Visible AndAlso If(r.Cells(c).Value, "").ToString.ToUpper.Contains(Sog.Text.Trim.ToUpper) Then
                    DataGridView1.CurrentCell = r.Cells(c)
                    Exit Sub
                End If
            Next
        Next
    End Sub

    ''' <summary>A PDF plan dropped on the field is read into the plan (uploadfileplan).</summary>
    Private Sub Dragdroptext_DragEnter(sender As Object, e As DragEventArgs) Handles Dragdroptext.DragEnter
        ' Only dropped files are accepted, and only as a copy.
        e.Effect = If(e.Data.GetDataPresent(DataFormats.FileDrop), DragDropEffects.Copy, DragDropEffects.None)
    End Sub

    Private Sub Dragdroptext_DragDrop(sender As Object, e As DragEventArgs) Handles Dragdroptext.DragDrop
        ' Every dropped file is read in turn, and the field ends up showing the name of the last
        ' one.
        For Each Fil As String In CType(e.Data.GetData(DataFormats.FileDrop), String())
            Dragdroptext.Text = IO.Path.GetFileName(Fil)
            uploadfileplan(Fil)
        Next
    End Sub

    Private Sub Fordelknap_MouseHover(sender As Object, e As EventArgs) Handles Fordelknap.MouseHover
        ToolTip1.SetToolTip(Fordelknap, "Fordel personalet på ugens funktioner")
    End Sub

    Private Sub IDRumToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IDRumToolStripMenuItem.Click
        RedigerPersonale(New Label With {.Tag = ""}, EventArgs.Empty)
    End Sub

    Private Sub RumToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RumToolStripMenuItem.Click
        Dim f As New FunktionWIZ
        ' After the wizard, the function names are read again and the plan is redrawn.
        f.ShowDialog(Me)
        LoadFunkNamesData()
        OK.PerformClick()
    End Sub

    Private Sub LønIndberetningToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LønIndberetningToolStripMenuItem.Click
        LonV1.Plannr = plannr
        LonV1.AfdCode = AfdCode
        Dim f As New LonV1
        f.Show()
    End Sub

    Private Sub SeLogForFordelingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SeLogForFordelingToolStripMenuItem.Click
        ShowLogForPerson(sender, e)
    End Sub

    ''' <summary>"Arbejdstidsplan": the PDF plan stored on the plan (Planpdf), as the read-only plans open it.</summary>
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        Dim ds As DataSet = SQL_conV2("SELECT TOP 1 Planpdf FROM [plan] where Lnogle = @Lnogle and id = @id", "Plan", "Plan_new ToolStripMenuItem1_Click", {New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@id", plannr)})
        ' NULL or no row shows the message. Otherwise the bytes go to Arbejdstidsplan.pdf under
        ' HOStemp, overwriting any earlier copy, and open with the associated program.
        If ds.Tables("Plan").Rows.Count = 0 OrElse IsDBNull(ds.Tables("Plan").Rows(0)("Planpdf")) Then
            MsgBox("Der er ikke uploaded en arbejdstidsplan.")
            Exit Sub
        End If
        Dim Fil As String = DrevC("n") & "\Nornetix\HOStemp\Arbejdstidsplan.pdf"
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Fil))
        IO.File.WriteAllBytes(Fil, CType(ds.Tables("Plan").Rows(0)("Planpdf"), Byte()))
        Process.Start(Fil)
    End Sub
#End Region

    Private Sub SeRettelserSidenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SeRettelserSidenToolStripMenuItem.Click
        ' The window is shown and brought forward before its data is loaded.
        Plan_Rettelser_Siden.Show()
        Plan_Rettelser_Siden.BringToFront()
        Plan_Rettelser_Siden.Plan_Rettelser_Siden_Load()
    End Sub

    ''' <summary>The work hours of the current function, as Ctrl+click on its name opens them.</summary>
    Private Sub ÆndreArbejdstiderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ÆndreArbejdstiderToolStripMenuItem.Click
        If DataGridView1.CurrentCell Is Nothing Then Exit Sub
        Dim form As New Plan_new_ChangeWorkHour
        ' The Tag carries the Nr of the current cell's function.
        form.Tag = DGV1ST(DataGridView1.CurrentCell.RowIndex).Nr
        form.ShowDialog(Me)
    End Sub

    ''' <summary>The Exchange check's result per person (Module2) as the Exchange icon's tooltip.</summary>
    Public Sub settooltip(Tekst As String)
        ToolTip1.SetToolTip(ExchangePIX, Tekst)
    End Sub

    ''' <summary>
    ''' The plan file import was stopped (Indsatplanenkelt_new's Afbryd): the plan is shown again as
    ''' it stands. Afbryd_indsattelse stays set until the next import starts.
    ''' </summary>
    Public Sub Indsatplan_Abort()
        ' Enables the form again and redraws the plan from what is stored.
        Enabled = True
        OK.PerformClick()
    End Sub

    ''' <summary>
    ''' Puts the person into the plan's course/holiday/off function (Fremmode_kategori 2) on the day
    ''' when Koder ("[id]|..|start|end|code..") hold a code of category 2, and takes him out of it
    ''' otherwise.
    ''' </summary>
    Public Sub IndsatFjern_I_Kursus_ferie_fri(Plannr_ As String, Id1 As String, Dat As Integer, Koder As String)
        Dim Fremmode_nr As Integer = 0
        ' The target is the first row of category "2"; without such a row, the person is neither
        ' moved in nor taken out.
        For r As Integer = 0 To DataGridView1.Rows.Count - 1
            If DGV1ST(r).Fremmode_kategori = "2" Then
                Fremmode_nr = CInt(DGV1ST(r).Nr)
                Exit For
            End If
        Next
        ' The result of Differencer_Koder is split on "|" and read in groups of three from index
        ' 2, with the code at i + 2. Each code, converted by ConvertToNewCode and compared
        ' ignoring case, adds its MTTKoder column 4 category to a list such as ",1,2,".
        Dim SplitStr() As String = Plan_funk.Differencer_Koder(Koder, CInt(Plannr_), Dat).ToString.Split("|"c)
        Dim Kategorier As String = ","
        ' With 8 fields, i takes the values 2 and 5, so the codes are read from fields 4 and 7.
        For i As Integer = 2 To SplitStr.Count - 3 Step 3
            For NrKode As Integer = 0 To maxMTTKoder - 1
                If MTTKoder(NrKode, 1).ToLower = Plan_funk.ConvertToNewCode(SplitStr(i + 2)).ToLower Then Kategorier &= MTTKoder(NrKode, 4) & ","
            Next
        Next
        ' Without category 2 in the list, the person is taken out of the function; with it, the
        ' person is put in for the day, and RemoveIfCodeNotFit then gets the category list.
        If InStr(Kategorier, ",2,") = 0 Then
            ' The id is passed without its brackets, so "[12]" becomes "12".
            If Fremmode_nr > 0 Then Plan_funk.RemoveFromFunction(CInt(Plannr_), Id1.Trim("["c).Trim("]"c), Dat, Fremmode_nr, False, False, False, False)
        ElseIf Fremmode_nr > 0 Then
            Plan_funk.Fordel_efter_koder(Plannr_, Dat, Dat, Fremmode_nr, Id1, "", False, False, False, False, False, "", "", False)
            Plan_funk.RemoveIfCodeNotFit(Me, Kategorier, Dat, Id1, CInt(Plannr_), "", False, True)
        End If
    End Sub

    ''' <summary>
    ''' "Søg" of the count panel (and its timer): the ticked functions or the chosen person counted in
    ''' the chosen period (Plan_AntalGangeIFunktion.SogPersonFuktion); "Kopier" (Button3) then copies
    ''' the count a day.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click, Timer_update_AntalIFunktion.Tick
        ' Runs from the button and from Timer_update_AntalIFunktion, which is switched off first
        ' so one change gives one count. The person or the ticked functions are counted over the
        ' chosen period, with all weekdays ("-0-1-2-3-4-5-6-") when none is chosen.
        Timer_update_AntalIFunktion.Enabled = False
        Cursor = Cursors.WaitCursor
        Dim Res As DataGridView = Plan_AntalGangeIFunktion.SogPersonFuktion(NormParameter, If(Person.Checked, "Person", "Fuktion"), CheckedListBox1, CStr(If(ComboboxPersonFunktion.SelectedValue, "")), DateTimePickerTaelFunktionStart.Value.Date, DateTimePickerTaelFunktionSlut.Value.Date, True, CheckBoxVisKompIAntalIFunktion.Checked,
            Datestart.Value.Date, DataGridView1, CStr(If(OptaelMedregUgedage.SelectedValue, "-0-1-2-3-4-5-6-")), CInt(NumericUpDownVisAntal.Value), OptaelKode.Text, OptaelTimer.Checked, TaelTimerFra.Text, TaelTimerTil.Text, False, "-1", Plan_AntalGangeIFunktion.ComboboxGrupperSelectedtext)
        DataGridViewAntalIFunktion.Rows.Clear()
        If DataGridViewAntalIFunktion.Columns.Count = 0 Then
            DataGridViewAntalIFunktion.Columns.Add("Navn", "Navn")
            DataGridViewAntalIFunktion.Columns.Add("Antal", "Antal")
        End If
        ' Only the Navn and Antal of each result row are copied, and the copy button is enabled
        ' once a count exists.
        For Each r As DataGridViewRow In Res.Rows
            DataGridViewAntalIFunktion.Rows.Add(r.Cells("Navn").Value, r.Cells("Antal").Value)
        Next
        Button3.Enabled = True
        Button4.BackColor = SystemColors.Control
        Cursor = Cursors.Default
    End Sub

    ''' <summary>Enter in the search: the first cell holding Sog's text is selected (e may be Nothing).</summary>
    Public Sub Sog_KeyPress(sender As Object, e As KeyPressEventArgs)
        Sog_KeyUp(sender, New KeyEventArgs(Keys.Enter))
    End Sub

#Region "Side lists, comment tab, offers, manual"
    ''' <summary>The functions to count (CheckedListBox1) open to their full length under the mouse.</summary>
    Private Sub CheckedListBox1_MouseHover(sender As Object, e As EventArgs) Handles CheckedListBox1.MouseHover
        ' The list opens to fit every item (items × ItemHeight + 6), but not past the panel's
        ' bottom; 10 items of 15 pixels give 156. Leaving the list collapses it to a 4-pixel
        ' strip.
        CheckedListBox1.Height = Math.Min(CheckedListBox1.Items.Count * CheckedListBox1.ItemHeight + 6, PanelAntalIFunktion.Height - CheckedListBox1.Top)
        CheckedListBox1.BringToFront()
    End Sub

    Private Sub CheckedListBox1_MouseLeave(sender As Object, e As EventArgs) Handles CheckedListBox1.MouseLeave
        CheckedListBox1.Height = 4
    End Sub

    ''' <summary>The conflicts (Fejl22) open when the list gets focus, and close on a click in the plan.</summary>
    Private Sub Fejl22_GotFocus(sender As Object, e As EventArgs) Handles Fejl22.GotFocus
        ' The list opens to fit its items, capped at the plan's height; a mouse press in the plan
        ' collapses it to 4 pixels.
        Fejl22.Height = Math.Min(Fejl22.Items.Count * Fejl22.ItemHeight + 6, DataGridView1.Height)
        Fejl22.BringToFront()
    End Sub

    Private Sub DataGridView1_MouseDown(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseDown
        Fejl22.Height = 4
    End Sub

    ''' <summary>
    ''' Group headings of the saved order (items without a person in Tag) are drawn across the whole
    ''' line in their colour; the people are drawn as usual.
    ''' </summary>
    Private Sub ListViewFiler_DrawItem(sender As Object, e As DrawListViewItemEventArgs) Handles ListViewFiler.DrawItem
        ' People (Tag set) are drawn by the list itself. A heading fills the item's bounds with
        ' its first subitem's back colour and draws its text in black, left-aligned and vertically
        ' centred.
        If e.Item.Tag IsNot Nothing Then
            e.DrawDefault = True
            Exit Sub
        End If
        Using b As New SolidBrush(e.Item.SubItems(0).BackColor)
            e.Graphics.FillRectangle(b, e.Bounds)
        End Using
        TextRenderer.DrawText(e.Graphics, e.Item.Text, ListViewFiler.Font, e.Bounds, Color.Black, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
    End Sub

    ''' <summary>The lines drawn across the list (group headings) follow its new column widths.</summary>
    Private Sub ListViewFiler_ColumnWidthChanged(sender As Object, e As ColumnWidthChangedEventArgs) Handles ListViewFiler.ColumnWidthChanged
        ListViewFiler.Invalidate()
    End Sub

    ''' <summary>A row of the count (Søg) shows its count a day as the tooltip of the cell under the mouse.</summary>
    Private Sub DataGridViewAntalIFunktion_CellMouseMove(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridViewAntalIFunktion.CellMouseMove
        Dim v = Plan_AntalGangeIFunktion.Values
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse v Is Nothing Then Exit Sub
        ' The result row is matched to Values by name (slot 1 of day 0). The tooltip lists each
        ' day with a non-empty count as "date: count", one per line; with 7 as the upper day
        ' index, Range(1, 7) covers days 1 to 7.
        For r As Integer = 0 To v.GetUpperBound(1)
            If v(0, r, 1) <> CStr(DataGridViewAntalIFunktion.Rows(e.RowIndex).Cells(0).Value) Then Continue For
            DataGridViewAntalIFunktion.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = String.Join(vbCrLf, Enumerable.Range(1, v.GetUpperBound(0)).Where(Function(i) v(i, r, 2) <> "").Select(Function(i) v(i, 0, 0) & ": " & v(i, r, 2)))
            Exit For
        Next
    End Sub

    ''' <summary>"Timeoversigt": the hours of the plan's people through the day (Plan_New_TimeLine).</summary>
    Private Sub TimeoversigtToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles TimeoversigtToolStripMenuItem1.Click
        ' Closing the default instance first means the next reference creates a new one, so the
        ' window opens freshly loaded.
        Plan_New_TimeLine.Close()
        Plan_New_TimeLine.Show()
    End Sub

    ''' <summary>A click on the red list of people below their norm puts it away.</summary>
    Private Sub ListViewNormMinus_Click(sender As Object, e As EventArgs) Handles ListViewNormMinus.Click
        ListViewNormMinus.Visible = False
    End Sub

    ''' <summary>The magnifier searches as Enter in the search box does.</summary>
    Private Sub PictureBox10_Click(sender As Object, e As EventArgs) Handles PictureBox10.Click
        Sog_KeyUp(Sog, New KeyEventArgs(Keys.Enter))
    End Sub

    ''' <summary>
    ''' The comment tab (Panel3, "K") opens with the plan's comments of the week in Kommentar_plan,
    ''' and closes again on the next click.
    ''' </summary>
    Private Sub Panel3_MouseClick(sender As Object, e As MouseEventArgs) Handles Panel3.MouseClick, Kommentar_label.MouseClick
        ' The tab toggles between 22 pixels wide and wide enough to show Kommentar_plan (its Right
        ' + 4). Left moves by the difference so the right edge stays put; going from 300 to 22,
        ' Left grows by 278. Only on opening are the comments read: those whose Dato to EndDato
        ' range overlaps the week, in date order.
        Dim Bredde As Integer = If(Panel3.Width > 22, 22, Kommentar_plan.Right + 4)
        Panel3.Left += Panel3.Width - Bredde
        Panel3.Width = Bredde
        If Bredde = 22 Then Exit Sub
        Panel3.BringToFront()
        Dim ds As DataSet = SQL_conV2("SELECT Id11, Dato, Text FROM Ugeplan_Comment where Lnogle = @Lnogle and Aplan = @Aplan and Dato <= @Til and EndDato >= @Fra order by Dato", "Comment", "Plan_new Kommentar",
            {New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@Aplan", plannr), New SqlClient.SqlParameter("@Fra", Ugedato), New SqlClient.SqlParameter("@Til", Ugedato2)})
        Kommentar_plan.Text = String.Join(vbCrLf, ds.Tables("Comment").Rows.Cast(Of DataRow).Select(Function(r) DatoHelper.Id1toID(r("Id11"), "") & " " & DatoHelper.datetodato(r("Dato"), "").ToShortDateString & ": " & r("Text").ToString))
    End Sub

    ''' <summary>
    ''' "Opret automatisk Vagter til salg": a shown function with fewer people on a day of the week
    ''' than its staffing (Aben, as NumberInRoomSettings reads it) is offered for sale with the
    ''' number missing, unless it is already for sale that day.
    ''' </summary>
    Private Sub IndsaetAutmatiskVagterTilSalgToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IndsaetAutmatiskVagterTilSalgToolStripMenuItem.Click
        For r As Integer = 0 To DataGridView1.Rows.Count - 1
            ' Skips hidden rows, rows from another plan, rows with a non-numeric Nr and rows
            ' without Aben.
            If Not DataGridView1.Rows(r).Visible OrElse DGV1ST(r).AndreListe = "-1" OrElse Not IsNumeric(DGV1ST(r).Nr) OrElse String.IsNullOrEmpty(DGV1ST(r).Aben) Then Continue For
            ' (Columns - 2) \ 2 caps the days at the columns present; 15 columns give 13 \ 2 = 6,
            ' which means seven days.
            For d As Integer = 0 To Math.Min(6, (DataGridView1.Columns.Count - 2) \ 2)
                Dim c As Integer = d * 2 + 1
                Dim Dato As Integer = CInt(DataGridView1.Columns(c).HeaderCell.Tag)
                Dim Behov() As String = NumberInRoomSettings(DGV1ST(r).Aben, Dato, Helligdage, TaelSomAndenDag)
                ' The need comes from NumberInRoomSettings for the day and the people counted in
                ' the cell from AntalIrumDenneDag; a need of 3 with 1 counted offers 2. A missing
                ' or non-numeric need counts as 0.
                Dim Mangler As Integer = If(d < Behov.Length, CInt(Val(Behov(d))), 0) - CInt(AntalIrumDenneDag(If(DataGridView1.Rows(r).Cells(c).Value, "").ToString, Hvem_er_ansat_denne_dag(d) & Hvem_er_vikar_denne_dag(d), plannr, Dato))
                ' A cell that already has entries in VagterTilSalg gets no new offer.
                If Mangler > 0 AndAlso If(VikarHelper.FindIdForVagtsalgString(VagterTilSalg, c, r), "").ToString = "" Then
                    VikarHelper.SaveFreeFunction(0, plannr, CInt(DGV1ST(r).Nr), DGV1ST(r).Rum, Mangler, Dato, "", "", "", "", "", "", False, 0, "")
                End If
            Next
        Next
        ' The plan is redrawn once, after all offers are saved.
        OK.PerformClick()
    End Sub

    Private Sub ManualArbejdsplanerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ManualArbejdsplanerToolStripMenuItem.Click
        Plan_new_OversigtLon.OpenManualHelpFile(Me, False)
    End Sub

    ''' <summary>
    ''' Once the plan is drawn (AllowCellPainting), the function row picked by a click on its name
    ''' (HighlightFunktionRow) is marked by a line above and below.
    ''' </summary>
    Private Sub DataGridView1_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting
        ' The marked row's cells are painted fully first, then two 2-pixel lines are drawn inside
        ' the cell bounds, one pixel below the top and two above the bottom. Handled stops the
        ' grid from painting over them.
        If Not AllowCellPainting OrElse e.RowIndex < 0 OrElse e.RowIndex <> HighlightFunktionRow Then Exit Sub
        e.Paint(e.CellBounds, DataGridViewPaintParts.All)
        Using p As New Pen(Color.DodgerBlue, 2)
            e.Graphics.DrawLine(p, e.CellBounds.Left, e.CellBounds.Top + 1, e.CellBounds.Right, e.CellBounds.Top + 1)
            e.Graphics.DrawLine(p, e.CellBounds.Left, e.CellBounds.Bottom - 2, e.CellBounds.Right, e.CellBounds.Bottom - 2)
        End Using
        e.Handled = True
    End Sub
#End Region
End Class
