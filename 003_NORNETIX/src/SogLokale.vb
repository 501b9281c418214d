' Lets the user mark a time span on a one-row strip of 288 five-minute slots (SogDGV), then lists
' the rooms for the chosen date in LokaleDGV. Each listed room gets a drawn bar covering 06:55 to
' 19:00. Load builds the strip, copies any slot selection from LokaleBooking's booking grid and
' calls Udfyld_DGV. The button, the show-all checkbox and the return from the booking dialog also
' call Udfyld_DGV to rebuild the list. It reads the selected slots first, then queries the rooms,
' the date's booking-number functions and the date's slot occupancy over one connection.
' Double-clicking a room either hands the room and slots back to LokaleBooking and closes, or
' fills Bookmode's members and opens Bookmode as a dialog.
Imports System.Data.SqlClient

Public Class SogLokale
    Dim bmp1 As Bitmap
    Dim bmp2 As Bitmap

    ''' <summary>
    ''' Pens are 12 px wide while slots sit 4 px apart, so neighbouring strokes overlap into solid
    ''' blocks. Yellow marks selected slots, light gray free ones, green booked ones, and orange
    ''' bookings whose number has Funktion -1.
    ''' </summary>
    Dim pen1 As New System.Drawing.Pen(Color.Yellow, 12)
    Dim pen2 As New System.Drawing.Pen(Color.LightGray, 12)
    Dim pen3 As New System.Drawing.Pen(Color.Green, 12)
    Dim pen4 As New System.Drawing.Pen(Color.Orange, 12)
    Private Sub SogLokale_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If LokaleBooking.Created Then
            DateTimePicker1.Value = LokaleBooking.Datepicker.SelectionStart
        Else
            DateTimePicker1.Value = Date.Now
        End If

        Me.WindowState = FormWindowState.Maximized
        Dim rum As Integer
        Dim span As Integer = 0
        Dim klok As Integer = 0
        Dim stringklok As String = ""
        Dim Firstpos As Integer
        ' Builds one image column per five-minute slot. span runs 0 to 11 within each hour: at 0
        ' the column gets the two-digit hour, and the column where span turns 7 gets a small "30".
        ' For example, column 96 is "08" and column 102 (span 6 becoming 7) is "30".
        Do While rum < (12 * 24)
            SogDGV.Columns.Add(New DataGridViewImageColumn)
            SogDGV.Columns(rum).Width = 20
            If span = 0 Then
                If klok < 10 Then
                    stringklok = "0" & klok
                Else
                    stringklok = klok
                End If

                SogDGV.Columns(rum).HeaderCell.Value = stringklok
                SogDGV.Columns(rum).HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
                ' Column 96 (08:00) is remembered so the strip opens scrolled to 08:00.
                If klok = 8 Then
                    Firstpos = rum
                End If
                klok = klok + 1
            End If
            If span = 11 Then
                span = 0
            Else
                span += 1
            End If
            If span = 7 Then
                SogDGV.Columns(rum).HeaderCell.Value = "30"
                SogDGV.Columns(rum).HeaderCell.Style.Font = New Font("Microsoft Sans Serif", 6, FontStyle.Regular)
                SogDGV.Columns(rum).HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
            End If
            rum += 1
        Loop

        SogDGV.Rows.Add()
        rum = 0
        Do While rum < (12 * 24)
            SogDGV.Rows(0).Cells(rum).Style.BackColor = Color.Green
            rum += 1

        Loop
        rum = 0



        ' Each tooltip is midnight plus rum*5 minutes, e.g. column 102 gives 08:30. Substring(11,
        ' 5) picks the hh:mm part when the default date text is ten characters plus a space.
        Dim st As Date = "0:00"
        Dim Interval As Integer = 5
        Do While rum < SogDGV.ColumnCount
            SogDGV.Rows(0).Cells(rum).ToolTipText = " Kl. " & st.AddMinutes(rum * Interval).ToString.Substring(11, 5)
            rum += 1
        Loop

        SogDGV.FirstDisplayedScrollingColumnIndex = Firstpos

        ' In booking mode the slots already chosen in LokaleBooking's grid become the search span.
        If LokaleBooking.BookPanel.Enabled = True Then
            Dim i As Integer = 0
            Do While i < (12 * 24)
                If LokaleBooking.BookingDGV.Rows(0).Cells(i).Selected Then
                    SogDGV.Rows(0).Cells(i).Selected = True
                Else
                    SogDGV.Rows(0).Cells(i).Selected = False
                End If
                i = i + 1
            Loop

        Else
            ' Outside booking mode every room is listed, not only those Ledig_Rum does not report
            ' as "Optaget".
            VisAlleCheckbox.Checked = True
        End If
        Udfyld_DGV()
        Me.WindowState = FormWindowState.Maximized
    End Sub

    Private Sub mybaseload(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Visible = True
    End Sub


    Private Sub resize_form(sender As Object, e As EventArgs) Handles Me.Resize
        ' Column widths are set inside Try because the named columns do not exist until Udfyld_DGV
        ' has built them, and looking them up would throw.
        LokaleDGV.Height = Me.Height - 180
        LokaleDGV.Width = Me.Width - 35
        SogDGV.Width = Me.Width - 35
        Button1.Left = (Me.Width / 2) - (Button1.Width / 2)
        Label1.Left = (Me.Width / 2) - (Label1.Width / 2)
        Print.Left = Me.Width - Print.Width - 20

        Try
            LokaleDGV.Columns("Lokale").Width = 180
            LokaleDGV.Columns("Ledigt").Width = 180
            LokaleDGV.Columns(3).Width = 600
            LokaleDGV.Columns("Kommentar").Width = 240
        Catch
        End Try
    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click, VisAlleCheckbox.CheckedChanged
        ' This also handles the checkbox, whose change event can fire while the form is still
        ' being built; with no columns yet it returns at once. After a date with no bookings the
        ' list keeps its columns, so the button or the checkbox refills it.
        If LokaleDGV.Columns.Count = 0 Then
            Exit Sub
        End If
        Udfyld_DGV()
    End Sub
    Public Sub Udfyld_DGV()
        Dim i As Integer
        Dim k As Integer
        Dim arrShow As Integer
        Me.Cursor = Cursors.WaitCursor

        For Each r As DataGridViewRow In LokaleDGV.Rows
            ' Disposes the previous bar bitmaps before the rows are dropped, since every call
            ' draws new ones. The column-count check covers the first call, when no image column
            ' exists yet.
            If Not r.IsNewRow AndAlso LokaleDGV.Columns.Count > 3 AndAlso TypeOf r.Cells(3).Value Is Image Then DirectCast(r.Cells(3).Value, Image).Dispose()
        Next
        LokaleDGV.Columns.Clear()
        LokaleDGV.Rows.Clear()
        bmp1 = New Bitmap(20, 20)
        bmp2 = New Bitmap(20, 20)
        ' Holds "1" or "0" per slot, 289 entries of which 0 to 287 are used. These strings are
        ' compared with the number 1 further down.
        Dim arBook(24 * 12) As String
        Dim arrTaken() As String


        Dim cellfindnav As DataGridViewImageCell
        ' Read before the cells are replaced below, which drops their selection.
        Do While i < (12 * 24)
            If SogDGV.Rows(0).Cells(i).Selected Then
                arBook(i) = 1
            Else
                arBook(i) = 0
            End If
            i = i + 1
        Loop
        i = 0
        Do While i < (12 * 24)

            ' In booking mode each strip cell takes the image from LokaleBooking's row 1 for the
            ' same slot; otherwise it gets a fresh copy of Blank.jpg from the Resources folder
            ' under the startup path.
            If LokaleBooking.BookPanel.Enabled = True Then
                cellfindnav = New DataGridViewImageCell
                cellfindnav.Value = LokaleBooking.BookingDGV.Rows(1).Cells(i).Value
                arrTaken = LokaleBooking.BookingDGV.Rows(2).Cells(i).Value.ToString.Substring(1, LokaleBooking.BookingDGV.Rows(2).Cells(i).Value.ToString.Length - 2).Split("|")
                SogDGV(i, 0) = cellfindnav
            Else
                Dim cellfload As New DataGridViewImageCell
                cellfload.Value = Image.FromFile(Application.StartupPath & "/Resources/Blank.jpg")
                SogDGV(i, 0) = cellfload

            End If
            i = i + 1
        Loop
        i = 0
        bmp1 = New System.Drawing.Bitmap(576, 28)

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim show As Boolean = False
        ' Id1 stays hidden but holds the room key read on double-click. The bar must stay at index
        ' 3, because the disposal loop and the width settings address it by that index.
        LokaleDGV.Columns.Add("Id1", "Id1")
        LokaleDGV.Columns("Id1").Visible = show
        LokaleDGV.Columns.Add("Lokale", "Lokale")
        LokaleDGV.Columns("Lokale").Width = 140
        LokaleDGV.Columns.Add("Ledigt", " ")
        LokaleDGV.Columns("Ledigt").Width = 140
        LokaleDGV.Columns.Add(New DataGridViewImageColumn)
        LokaleDGV.Columns(3).Width = 600
        LokaleDGV.Columns.Add("Kommentar", "Kommentar")
        LokaleDGV.Columns("Kommentar").Width = 160

        '''''''''''''''''''''''''''''''''''''''''''''''''
        ''Udfyldes med lokaler og størrelse
        ''''''''''''''''''''''''''''''''''''''''''''''
        Dim Connection As New SqlConnection
        Connection.ConnectionString = DatoHelper.conn(0)
        Connection.Open()
        Dim ds As New DataSet
        Dim dsBooking As New DataSet
        Dim dsbooknr As New DataSet
        Dim txtSQL As String = "SELECT * FROM Rumplanoprettet where Lnogle = @Lnogle order by RumNavn "
        Dim Datacmd As New SqlDataAdapter(txtSQL, Connection)
        ' A Nothing Lokalnogle is sent as an empty string.
        Datacmd.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        Datacmd.Fill(ds, "Lokaler")
        txtSQL = "SELECT * FROM RumBookNr where Dato = " & DatoHelper.datotodate(DateTimePicker1.Value.ToShortDateString) & " and Lnogle = @Lnogle"
        Dim Datacmdbooknr As New SqlDataAdapter(txtSQL, Connection)
        Datacmdbooknr.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        Datacmdbooknr.Fill(dsbooknr, "booknr")

        ' Both lists start and end with a comma, so InStr on ",id," matches whole ids only. For
        ' example, ",12," does not match a search for ",2,".
        Dim toplist As String = ","
        Dim naviglist As String = ","
        For a = 0 To dsbooknr.Tables("booknr").Rows.Count - 1
            If dsbooknr.Tables("booknr").Rows(a).Item("Funktion").ToString = "-1" Then
                toplist = toplist & dsbooknr.Tables("booknr").Rows(a).Item("Id1").ToString & ","
            End If
            If dsbooknr.Tables("booknr").Rows(a).Item("Funktion").ToString = "-2" Then
                naviglist = naviglist & dsbooknr.Tables("booknr").Rows(a).Item("Id1").ToString & ","
            End If
        Next
        dsBooking.Clear()
        txtSQL = "SELECT * FROM RumBooking where Dato = " & DatoHelper.datotodate(DateTimePicker1.Value.ToShortDateString) & " and Lnogle = @Lnogle"
        Dim Datacmd1 As New SqlDataAdapter(txtSQL, Connection)
        Datacmd1.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        Datacmd1.Fill(dsBooking, "Booking")
        Connection.Close()
        ' With no occupancy row for the date the list keeps its new columns but no rows.
        If dsBooking.Tables("Booking").Rows.Count = 0 Then
            MsgBox("Der er ikke oprettet noget for datoen!!!")
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        Do While i < ds.Tables("Lokaler").Rows.Count

            ' The date's single Booking row has one column per room, named "L" plus the room's
            ' Id1, holding 288 comma-separated slot values. "0" means free; any other value is a
            ' booking number checked against toplist.
            arrTaken = dsBooking.Tables("Booking").Rows(0).Item("L" & ds.Tables("Lokaler").Rows(i).Item("Id1")).ToString.Split(",")
            bmp1 = New System.Drawing.Bitmap(576, 28)
            Dim findnav1 As Graphics = Graphics.FromImage(bmp1)

            Do While arrShow < (12 * 24)
                ' Any selected slot that is taken ends the scan early, leaving arrShow below 288;
                ' the test further down uses this to leave the room out.
                If arBook(arrShow) = 1 And arrTaken(arrShow).ToString <> "0" Then Exit Do
                ' Only slots 83 to 227 (06:55 to 19:00) are drawn. x = pos*4+1 puts slot 83 at x 1
                ' and slot 227 at x 577.
                If arrShow > 82 And arrShow < 228 Then
                    Dim pos As Integer = arrShow - 83
                    If arrTaken(arrShow).ToString = "0" Then

                    Else
                        If InStr(toplist, "," & arrTaken(arrShow) & ",") = 0 Then

                            findnav1.DrawLine(pen3, (0 + pos * 4) + 1, 0, (0 + pos * 4) + 1, 18)

                        Else
                            If InStr(toplist, "," & arrTaken(arrShow) & ",") > 0 Then
                                findnav1.DrawLine(pen4, (0 + pos * 4) + 1, 0, (0 + pos * 4) + 1, 18)

                            End If
                        End If

                    End If
                    If arrTaken(arrShow).ToString = "0" Then
                        findnav1.DrawLine(pen2, (0 + pos * 4) + 1, 0, (0 + pos * 4) + 1, 18)

                    End If

                    ' Yellow is drawn last so it covers the gray of a free slot. It never lands on
                    ' a booked slot, because such a clash has already ended the scan.
                    If arBook(arrShow) = 1 Then
                        findnav1.DrawLine(pen1, (0 + pos * 4) + 1, 0, (0 + pos * 4) + 1, 18)

                    End If
                End If

                arrShow = arrShow + 1
            Loop
            Dim timeFont As New Font("Verdana", 8, FontStyle.Bold)
            ' Each hour tick sits 8 px left of that hour's first slot line. For example, 12:00 is
            ' slot 144, pos 61, x 245, with the tick at 237.
            findnav1.DrawString("'", timeFont, Brushes.Black, 45, 13)
            findnav1.DrawString("8", timeFont, Brushes.Black, 43, 16)
            findnav1.DrawString("'", timeFont, Brushes.Black, 237, 13)
            findnav1.DrawString("12", timeFont, Brushes.Black, 230, 16)
            findnav1.DrawString("'", timeFont, Brushes.Black, 285, 13)
            findnav1.DrawString("13", timeFont, Brushes.Black, 278, 16)
            findnav1.DrawString("'", timeFont, Brushes.Black, 429, 13)
            findnav1.DrawString("16", timeFont, Brushes.Black, 422, 16)
            timeFont.Dispose()

            findnav1.Dispose()

            Dim LokaleLedig As String = Ledig_Rum(ds.Tables("Lokaler").Rows(i).Item("Id1"))

            ' A room is listed only after a full scan with no clash, and only if it is not
            ' "Optaget" or show-all is ticked. Otherwise its bitmap is freed here.
            If (arrShow = (12 * 24) And LokaleLedig <> "Optaget") Or (arrShow = (12 * 24) And VisAlleCheckbox.Checked = True) Then
                LokaleDGV.Rows.Add(ds.Tables("Lokaler").Rows(i).Item("Id1").ToString, ds.Tables("Lokaler").Rows(i).Item("RumNavn").ToString, LokaleLedig & " - " & Hvilken_Funktion(ds.Tables("Lokaler").Rows(i).Item("Id1")), bmp1, ds.Tables("Lokaler").Rows(i).Item("Kommentar").ToString)
                ' Clears the default selection that the grid places on its first row.
                LokaleDGV.Rows(0).Cells(0).Selected = False
                LokaleDGV.Rows(LokaleDGV.Rows.Count - 1).Cells(1).Style.Font = New Font("Verdana", 9, FontStyle.Bold)

                LokaleDGV.AutoResizeRow(LokaleDGV.RowCount - 1)
            Else
                bmp1.Dispose()
            End If
            ' arrShow is declared outside the room loop, so it must be reset or the next room's
            ' scan would not run.
            arrShow = 0

            i = i + 1
        Loop
        ''''''''''''''''''''''''''''''''
        Try
            LokaleDGV.Columns("Lokale").Width = 180
            LokaleDGV.Columns("Ledigt").Width = 180
            LokaleDGV.Columns(3).Width = 600
            LokaleDGV.Columns("Kommentar").Width = 240
        Catch
        End Try
        ''''''''''''''''''''''''''''''''
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub LokaleDGV_CellContentClick(sender As Object, e As MouseEventArgs) Handles LokaleDGV.DoubleClick
        Dim i As Integer
        ' In booking mode the chosen room and slots go back to LokaleBooking and this form closes.
        ' Slots are only added to its selection; none already selected there are cleared.
        If LokaleBooking.Created = True And LokaleBooking.BookPanel.Enabled Then
            Me.Cursor = Cursors.WaitCursor
            LokaleBooking.LokaleBox.SelectedValue = LokaleDGV.Rows(LokaleDGV.CurrentCellAddress.Y).Cells("Id1").Value
            Do While i < (12 * 24)
                If SogDGV.Rows(0).Cells(i).Selected = True Then
                    LokaleBooking.BookingDGV.Rows(0).Cells(i).Selected = True
                End If
                i = i + 1
            Loop
            LokaleBooking.KnapPanel.Enabled = True
            Me.Cursor = Cursors.Default
            Me.Close()
            Exit Sub
        End If

        Bookmode.dat = DateTimePicker1.Value
        Dim i2 As Integer
        Dim start As Date = "01-01-1900 00:00:00"
        Bookmode.sttid = ""
        Bookmode.sltid = ""
        Bookmode.dat = DateTimePicker1.Value
        Bookmode.Lokalenr = LokaleDGV.Rows(LokaleDGV.CurrentCellAddress.Y).Cells("Id1").Value
        Bookmode.LokaleNavn = LokaleDGV.Rows(LokaleDGV.CurrentCellAddress.Y).Cells("Lokale").Value
        Bookmode.Sogdgv = ""
        Do While i2 < (12 * 24)
            If SogDGV.Rows(0).Cells(i2).Selected = True Then
                ' The start is the first selected slot and the end is the last selected slot plus
                ' five minutes, with unpadded minutes. For example, slots 102 to 103 give sttid
                ' "8:30" and sltid "8:40", and an end on the hour reads like "9:0".
                If Bookmode.sttid = "" Then Bookmode.sttid = start.AddMinutes((i2 * 5)).Hour & ":" & start.AddMinutes((i2 * 5)).Minute
                Bookmode.sltid = start.AddMinutes((i2 * 5) + 5).Hour & ":" & start.AddMinutes((i2 * 5) + 5).Minute
                Bookmode.Sogdgv = Bookmode.Sogdgv & "1,"
            Else
                Bookmode.Sogdgv = Bookmode.Sogdgv & "0,"
            End If
            i2 = i2 + 1
        Loop
        ' Drops the trailing comma, leaving 288 comma-separated 0/1 flags.
        Bookmode.Sogdgv = Bookmode.Sogdgv.Substring(0, Bookmode.Sogdgv.Length - 1)
        Dim bk As New NORNETIX.Bookmode
        bk.ShowDialog(Me)
        ' The list is rebuilt after the dialog closes, so it reflects whatever the dialog changed.
        Udfyld_DGV()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Print.Click

        PrintDGV_new.Print_DataGridView(LokaleDGV)

    End Sub

End Class
