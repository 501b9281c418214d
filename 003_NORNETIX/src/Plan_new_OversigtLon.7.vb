' Runs the code actions on a contiguous run of selected cells in the current row of DataGridView1,
' and also handles picking a date, the log form and custom painting of DataGridView2. Each code
' method finds the run with the same column scan. It then visits the run's cells one at a time: it
' selects a single cell, lets KopierCeller fill CopyUp, and reads the text after the first pipe.
' The edit methods pass the rewritten value to PasteCeller and to Indsat_I_Kursus_ferie_fri,
' together with DsUgeplanAdmin and Plannr. Picking a calendar date sets the shared Dat and reloads
' the plan.
Imports System.Data.SqlClient
Imports System.Security.Cryptography

Partial Public Class Plan_new_OversigtLon
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handed to the log form in ShowLogForPerson.
    ''' </summary>
    Public Shared OnskePlanActive As Boolean
    ''' <summary>
    ''' Set by MonthCalendar1_DateChanged through DatoHelper.datotodate to the week's Monday, or to
    ''' the picked date when MD or VisEnDag is checked, before the plan reloads.
    ''' </summary>
    Public Shared Dat As String
    ''' <summary>
    ''' Dataset passed to Indsat_I_Kursus_ferie_fri each time a code edit is written for an employee
    ''' and column.
    ''' </summary>
    Public Shared DsUgeplanAdmin As System.Data.DataSet

#Region "Koder Kode Konvertering"


    ''' <summary>
    ''' The return type is not declared, so a bad selection returns Nothing through Exit Function,
    ''' while every other path returns a string of codes, each followed by a dash.
    ''' </summary>
    Private Function GetTransCode()
        ' FirstCol is the first selected cell in the current row. LastCol is the cell before the
        ' first unselected one after it, or the last column if the run reaches the end. E.g.
        ' columns 3 to 5 selected give 3 and 5, while 3 and 5 alone trip the message check,
        ' because column 5 is selected past LastCol 3.
        Dim FirstCol As Integer = -1
        Dim LastCol As Integer = -1
        ' CurrentCell must be set, since both the scan and the edits use its row.
        Dim rowindex As Integer = DataGridView1.CurrentCell.RowIndex
        Dim x As Integer
        For x = 0 To DataGridView1.Columns.Count - 1
            If FirstCol = -1 AndAlso DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(x).Selected Then
                FirstCol = x
            End If

            If FirstCol > -1 AndAlso LastCol = -1 AndAlso DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(x).Selected = False Then
                LastCol = x - 1
            End If
            If FirstCol > -1 AndAlso x = DataGridView1.Columns.Count - 1 AndAlso LastCol = -1 AndAlso DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(x).Selected Then
                LastCol = x
            End If
            If FirstCol > -1 AndAlso LastCol > -1 AndAlso DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(x).Selected AndAlso LastCol < x Then
                MsgBox("Forkert markering af felter")
                Exit Function
            End If
        Next

        ' Clearing the selection lets each pass select exactly one cell for KopierCeller. CopyUp
        ' is saved because it is read after every KopierCeller call as that cell's copied text.
        DataGridView1.ClearSelection()
        Dim oldcopyup As String = CopyUp.ToString
        Dim dept As String = ""
        If FirstCol > -1 AndAlso LastCol > -1 Then
            For x = FirstCol To LastCol
                DataGridView1.Rows(rowindex).Cells(x).Selected = 1

                KopierCeller(-1, -1, -1, -1, -1, Nothing, True)
                ' Keeps everything after the first pipe; with no pipe, IndexOf gives -1 and the
                ' whole string is kept.
                Dim thostring As String = CopyUp.Substring(CopyUp.IndexOf("|") + 1, (CopyUp.Length - CopyUp.IndexOf("|") - 1))


                'hvis funktionen kører fejl 
                If InStr(thostring, "A†") > 0 Then
                    ' A failure marker in any cell drops the codes already gathered and ends the
                    ' scan, so the result is empty.
                    dept = ""
                    Exit For
                End If

                ' Cells containing a question mark add nothing.
                If thostring.IndexOf("?") = -1 Then
                    Dim thokra() As String = thostring.Split("|")
                    ' Every third field from index 2 holds a backslash-separated entry. Only
                    ' entries with exactly four parts and a non-empty fourth add their first part,
                    ' once each. E.g. "K\1\2\3" seen twice gives "K-", because the second time
                    ' "-K--" already contains "-K-".
                    For y = 2 To thokra.Length - 1 Step 3
                        Dim thokdato() As String = thokra(y).Split("\")
                        If thokdato.Length = 4 AndAlso thokdato(3) <> "" AndAlso InStr("-" & dept & "-", "-" & thokdato(0) & "-") = 0 Then
                            dept += thokdato(0) & "-"
                        End If
                    Next
                End If
                DataGridView1.ClearSelection()
            Next
            ' The run is selected again, as the user left it, for the menu's "Fjern" items.
            For x = FirstCol To LastCol
                DataGridView1.Rows(rowindex).Cells(x).Selected = 1
            Next
        End If
        ' Puts back the caller's copied value, so the probing copies leave CopyUp as it was.
        CopyUp = oldcopyup
        ' Empty when nothing was selected or a failure marker was seen.
        Return dept
    End Function


    ''' <summary>
    ''' Menu handler that, after confirmation, removes the code held in the sender's Tag from every
    ''' cell of the selected run.
    ''' </summary>
    Private Sub RemoveTransCode(sender As Object, e As System.EventArgs)


        Dim FirstCol As Integer = -1
        Dim LastCol As Integer = -1
        Dim rowindex As Integer = DataGridView1.CurrentCell.RowIndex
        Dim x As Integer
        For x = 0 To DataGridView1.Columns.Count - 1
            If FirstCol = -1 AndAlso DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(x).Selected Then
                FirstCol = x
            End If

            If FirstCol > -1 AndAlso LastCol = -1 AndAlso DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(x).Selected = False Then
                LastCol = x - 1
            End If
            If FirstCol > -1 AndAlso x = DataGridView1.Columns.Count - 1 AndAlso LastCol = -1 AndAlso DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(x).Selected Then
                LastCol = x
            End If
            If FirstCol > -1 AndAlso LastCol > -1 AndAlso DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(x).Selected AndAlso LastCol < x Then
                MsgBox("Forkert markering af felter")
                Exit Sub
            End If
        Next

        DataGridView1.ClearSelection()

        Dim strnew As String = "Er du sikker på at du vil fjerne kode: " & sender.tag
        Dim MainMessage As String = "Konvertere?"

        ' Answering No leaves the selection cleared and changes nothing.
        Dim result As DialogResult = MessageBox.Show(Me, strnew, MainMessage, MessageBoxButtons.YesNo)

        If result = DialogResult.Yes Then

            If FirstCol > -1 AndAlso LastCol > -1 Then
                For x = FirstCol To LastCol
                    DataGridView1.Rows(rowindex).Cells(x).Selected = 1


                    KopierCeller(-1, -1, -1, -1, -1, Nothing, False)

                    Dim thostring As String = CopyUp.Substring(CopyUp.IndexOf("|") + 1, (CopyUp.Length - CopyUp.IndexOf("|") - 1))


                    Dim tilladelse = sender.tag
                    Dim sqlkodeuden__opd_træk = Norm.RemoveCode(thostring, tilladelse)

                    ' The "||" test runs before the empty test, so a bare "||" becomes "||/", but
                    ' an empty result ends as "||", not "||/".
                    If sqlkodeuden__opd_træk = "||" Then
                        sqlkodeuden__opd_træk = "||/"
                    End If

                    If sqlkodeuden__opd_træk = "" Then
                        sqlkodeuden__opd_træk = "||"
                    End If


                    ' Only cells whose prefix before the first pipe contains "2#" are pasted back.
                    ' The prefix is kept and commas in the new value become pipes.
                    Dim thokra() As String = CopyUp.Split("|")


                    If InStr(thokra(0), "2#") > 0 Then
                        PasteCeller(thokra(0) & "|" & sqlkodeuden__opd_træk.ToString.Replace(",", "|"), x, x, rowindex, rowindex, False, "", False, "", -1, 0, True, "", False)
                    End If

                    ' The employee id comes from the row header's Tag. With the column's Tag it
                    ' keys the database write, which runs even for cells that were not pasted.
                    Dim Medid As Integer = DataGridView1.Rows(rowindex).HeaderCell.Tag

                    Indsat_I_Kursus_ferie_fri(DsUgeplanAdmin,
                                              CInt(Plannr),
                                              Medid,
                                              DataGridView1.Columns(x).Tag,
                                              "|" & sqlkodeuden__opd_træk.ToString.Replace(",", "|"), "", True, "", "")


                    DataGridView1.ClearSelection()
                Next

            End If

            ' Runs once per action, for the run's first column and this row's id, wrapped as
            ' ",id,".
            If FirstCol > -1 Then Normtimer(True, DataGridView1.Columns(FirstCol).Tag, "," & DataGridView1.Rows(rowindex).HeaderCell.Tag & ",", True)
        End If

    End Sub

    ''' <summary>
    ''' Menu handler that, after confirmation, converts every cell of the selected run to the code
    ''' in the sender's Tag.
    ''' </summary>
    Private Sub ChangeCode(sender As Object, e As System.EventArgs)
        Dim FirstCol As Integer = -1
        Dim LastCol As Integer = -1
        Dim rowindex As Integer = DataGridView1.CurrentCell.RowIndex
        Dim x As Integer
        For x = 0 To DataGridView1.Columns.Count - 1
            If FirstCol = -1 AndAlso DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(x).Selected Then
                FirstCol = x
            End If

            If FirstCol > -1 AndAlso LastCol = -1 AndAlso DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(x).Selected = False Then
                LastCol = x - 1
            End If
            If FirstCol > -1 AndAlso x = DataGridView1.Columns.Count - 1 AndAlso LastCol = -1 AndAlso DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(x).Selected Then
                LastCol = x
            End If
            If FirstCol > -1 AndAlso LastCol > -1 AndAlso DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(x).Selected AndAlso LastCol < x Then
                MsgBox("Forkert markering af felter")
                Exit Sub
            End If
        Next

        DataGridView1.ClearSelection()

        Dim strnew As String = "Er du sikker på at du vil konvertere koder til: " & sender.tag
        Dim MainMessage As String = "Konvertere?"

        Dim result As DialogResult = MessageBox.Show(Me, strnew, MainMessage, MessageBoxButtons.YesNo)

        If result = DialogResult.Yes Then

            If FirstCol > -1 AndAlso LastCol > -1 Then
                For x = FirstCol To LastCol
                    DataGridView1.Rows(rowindex).Cells(x).Selected = 1


                    KopierCeller(-1, -1, -1, -1, -1, Nothing, False)

                    Dim thostring As String = CopyUp.Substring(CopyUp.IndexOf("|") + 1, (CopyUp.Length - CopyUp.IndexOf("|") - 1))


                    Dim tilladelse = sender.tag
                    Dim thoSqlKode = Norm.ConvertToCode(thostring, tilladelse, False)


                    'hvis funktionen kører fejl 
                    If thoSqlKode = "||" Then
                        ' A "||" result stops the loop, so columns already converted stay changed
                        ' and later ones are left untouched.
                        Exit For
                    End If

                    ' Each converted cell is pasted with a fixed "2#" prefix whatever its old
                    ' prefix, and with the final argument True.
                    PasteCeller("2#|" & thoSqlKode.ToString.Replace(",", "|"), x, x, rowindex, rowindex, False, "", False, "", -1, 0, True, "", True)
                    Dim Medid As Integer = DataGridView1.Rows(rowindex).HeaderCell.Tag

                    Indsat_I_Kursus_ferie_fri(DsUgeplanAdmin,
                                              CInt(Plannr),
                                              Medid,
                                              DataGridView1.Columns(x).Tag,
                                              "|" & thoSqlKode.ToString.Replace(",", "|"), "", True, "", "")


                    DataGridView1.ClearSelection()
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same conversion as ChangeCode, but without the scan or dialog: the caller supplies the code
    ''' and the column run, and the row is the current cell's. Cells whose conversion gives "||" are
    ''' skipped and the loop goes on.
    ''' </summary>
    Private Sub ChangeCodeV2(CC As String, firstCol As Integer, LastCol As Integer)
        Dim rowindex As Integer = DataGridView1.CurrentCell.RowIndex
        If firstCol > -1 AndAlso LastCol > -1 Then
            For x = firstCol To LastCol
                DataGridView1.Rows(rowindex).Cells(x).Selected = 1


                KopierCeller(-1, -1, -1, -1, -1, Nothing, False)

                Dim thostring As String = CopyUp.Substring(CopyUp.IndexOf("|") + 1, (CopyUp.Length - CopyUp.IndexOf("|") - 1))

                Dim tilladelse = CC
                Dim thoSqlKode = Norm.ConvertToCode(thostring, tilladelse, False)


                If thoSqlKode <> "||" Then

                    Dim thokra() As String = CopyUp.Split("|")

                    ' Only cells whose copied prefix contains "2#" are repainted, keeping that
                    ' prefix; the database write below runs for every converted cell.
                    If InStr(thokra(0), "2#") > 0 Then
                        PasteCeller(thokra(0) & "|" & thoSqlKode.ToString.Replace(",", "|"), x, x, rowindex, rowindex, False, "", False, "", -1, 0, True, "", True)
                    End If

                    Dim Medid As Integer = DataGridView1.Rows(rowindex).HeaderCell.Tag

                    Indsat_I_Kursus_ferie_fri(DsUgeplanAdmin,
                                                CInt(Plannr),
                                                Medid,
                                                DataGridView1.Columns(x).Tag,
                                                "|" & thoSqlKode.ToString.Replace(",", "|"), "", True, "", "")


                End If
                DataGridView1.ClearSelection()
            Next
        End If

    End Sub
#End Region

    ''' <summary>
    ''' The plan type, plan number and OnskePlanActive are set through the LogForm class name rather
    ''' than through frm. Then frm is shown modally and disposed when it closes.
    ''' </summary>
    Private Sub ShowLogForPerson()
        Dim frm As New LogForm()
        LogForm.TypePlan = "Ugeplan"
        LogForm.Plannr = Plannr
        LogForm.OnskePlanActive = OnskePlanActive
        frm.ShowDialog(Me)
        frm.Dispose()
    End Sub


    ''' <summary>
    ''' Handles both the calendar losing the mouse and every mouse move over DataGridView1, so the
    ''' pop-up calendar hides once the pointer moves over the grid.
    ''' </summary>
    Private Sub MonthCalendar1__mouseleave(sender As Object, e As System.EventArgs) Handles MonthCalendar1.MouseLeave, DataGridView1.MouseMove

        If MonthCalendar1.Visible = True Then

            MonthCalendar1.Visible = False

        End If
        Dim clientP As Point = DataGridView1.PointToClient(Cursor.Position)
        Dim hti As DataGridView.HitTestInfo = DataGridView1.HitTest(clientP.X, clientP.Y)

        ' HitTest gives -1 indexes over headers and empty grid area, so PanelFOF stays visible
        ' only while the pointer is over a data cell.
        If hti.ColumnIndex < 0 OrElse hti.RowIndex < 0 Then
            PanelFOF.Visible = False
        End If

    End Sub

    Private Sub MonthCalendar1_DateChanged(sender As Object, e As DateRangeEventArgs) Handles MonthCalendar1.DateSelected


        ' DayOfWeek counts Sunday as 0, so subtracting 1 and mapping -1 to 6 gives days since
        ' Monday. E.g. a Wednesday gives 2, and AddDays(-2) lands on that week's Monday. With
        ' VisEnDag checked the offset is 0 and the picked day itself is used.
        Dim dayofweek As Integer = (MonthCalendar1.SelectionStart.Date.DayOfWeek) - 1
        If dayofweek = -1 Then dayofweek = 6
        If VisEnDag.Checked = True Then
            dayofweek = 0
        End If

        Datotop.Text = "Uge: " & DatoHelper.Date2Weeknumber(MonthCalendar1.SelectionStart.Date.AddDays(dayofweek * -1)) & " - " & MonthCalendar1.SelectionStart.Date.AddDays(dayofweek * -1)
        Datotop.Refresh()

        ' Dat takes the computed start day unless MD is checked, in which case it takes the picked
        ' date.
        If MD.Checked = False Then
            Dat = DatoHelper.datotodate(MonthCalendar1.SelectionStart.Date.AddDays(dayofweek * -1))
        Else
            Dat = DatoHelper.datotodate(MonthCalendar1.SelectionStart.Date)
        End If

        ' The reload goes through FunktionCheckBox_CheckedChanged when that box is checked,
        ' otherwise straight to Plan_new_Oversigt_Load.
        If Me.FunktionCheckBox.Checked = True Then
            FunktionCheckBox_CheckedChanged()
        Else
            Plan_new_Oversigt_Load(True, 0, False, True)
        End If

    End Sub

    ''' <summary>
    ''' Every DataGridView2 cell is painted here; setting e.Handled stops the grid's default
    ''' painting.
    ''' </summary>
    Private Sub DataGridView2_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridView2.CellPainting

        ' Paint the CellBackground
        e.Handled = True
        e.PaintBackground(e.CellBounds, True)

        ' Only set Cells rowindex>-1 
        If e.RowIndex > -1 AndAlso e.ColumnIndex > -1 AndAlso DataGridView2.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag IsNot Nothing Then

            ' Only cells with a Tag get a label, and the label is the Tag's text.
            Dim theGid As String = DataGridView2.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag.ToString
            Dim a As Integer
            Dim b As Integer
            a = 20000101
            b = 30000101
            ' Rows without a DataRow tag keep these wide default bounds. Otherwise the row's DateFrom
            ' and DateTo give the range the column tag is compared with.
            If Not IsNumeric(DataGridView2.Rows(e.RowIndex).Tag) AndAlso DataGridView2.Rows(e.RowIndex).Tag IsNot Nothing Then
                ' Numeric row tags keep the default bounds; any other non-null tag must be a
                ' DataRow, or the cast throws.
                Dim theGidRow As DataRow = CType(DataGridView2.Rows(e.RowIndex).Tag, DataRow)

                a = CInt(theGidRow("DateFrom"))
                b = CInt(theGidRow("DateTo"))
            End If

            Dim customFont As New Font("Verdana", 8, FontStyle.Regular)

            ' DataGridView2's columns are matched by index to DataGridView1's, whose column Tag is
            ' compared with the row's bounds. With VisEnDag checked, every tagged cell is
            ' labelled.
            If VisEnDag.Checked OrElse (DataGridView1.Columns(e.ColumnIndex).Tag >= a AndAlso DataGridView1.Columns(e.ColumnIndex).Tag <= b) Then
                ' Centres the label, assuming about 7 pixels per character. E.g. a 70-pixel cell
                ' with a 2-character tag starts at X + (70 - 14) / 2 = X + 28.
                Dim w = (e.CellBounds.X + (e.CellBounds.Width - (theGid.Length * 7)) / 2)
                Dim bgSolid As New SolidBrush(Color.Black)
                'https://msdn.microsoft.com/en-us/library/t8sd8a87(v=vs.110).aspx
                ' The bounding rectangle used to vertically align the text.

                Dim h1 = (e.CellBounds.Y + e.CellBounds.Height - 16)
                Dim w1 = 100
                Dim h2 = 50

                ' The text box is 100 by 50 and starts 16 pixels above the cell's bottom, and near
                ' alignment keeps the computed X as the text's start.
                Dim rect As New RectangleF(w, h1, w1, h2)
                Dim NewStringFormat As StringFormat = New StringFormat
                NewStringFormat.Alignment = StringAlignment.Near

                e.Graphics.DrawString(theGid, customFont, bgSolid, rect, NewStringFormat)
                NewStringFormat.Dispose()
                bgSolid.Dispose()
            Else
                ' Cells outside the row's range get a black back colour in their style instead of
                ' a label.
                DataGridView2.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.Black
            End If
            customFont.Dispose()

        End If

        ' then paint the CellContent
        ' this will display other contents normally
        e.PaintContent(e.CellBounds)
    End Sub

End Class
