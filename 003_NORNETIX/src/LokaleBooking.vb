Imports System.Data.SqlClient

''' <summary>
''' Booking of the department's rooms on a day. A room's day is 288 five-minute slots: RumBooking
''' holds, per date, a column L&lt;room Id1&gt; with one value per slot ("0" free, else the booking
''' number in RumBookNr). BookingDGV shows the chosen room's day: row 0 the slots to select, row 1
''' the day drawn as Funktioner.Make_bmp_dayview_booking_for_room draws it, row 2 "|nr|" per slot.
''' </summary>
Public Class LokaleBooking
    Inherits Form
    Public pen1 As New Pen(Color.Green, 2), pen1_1 As New Pen(Color.DarkGreen, 2), pen2 As New Pen(Color.LightGray, 2), pen3 As New Pen(Color.Yellow, 2)
    Public Datepicker As New MonthCalendar With {.Left = 10, .Top = 10, .MaxSelectionCount = 1}
    Public LokaleBox As New ComboBox With {.Left = 250, .Top = 10, .Width = 250, .DropDownStyle = ComboBoxStyle.DropDownList}
    Public BookPanel As New Panel With {.Left = 250, .Top = 40, .Width = 700, .Height = 130}
    Public BookingDGV As New DataGridView With {.Dock = DockStyle.Top, .Height = 90, .AllowUserToAddRows = False, .ReadOnly = True, .RowHeadersVisible = False, .ColumnHeadersVisible = False}
    Public KnapPanel As New Panel With {.Dock = DockStyle.Bottom, .Height = 35, .Enabled = False}
    Public TekstAuto As New RichTextBox With {.Left = 10, .Top = 190, .Width = 940, .Height = 200, .ReadOnly = True}
    Private WithEvents Book As New Button With {.Text = "Book", .Left = 5, .Top = 5}
    Private WithEvents Sog As New Button With {.Text = "Søg lokale", .Left = 90, .Top = 5}

    Public Sub New()
        Text = "Lokalebooking"
        ClientSize = New Size(960, 400)
        KnapPanel.Controls.AddRange({Book, Sog})
        BookPanel.Controls.AddRange({BookingDGV, KnapPanel})
        Controls.AddRange({Datepicker, LokaleBox, BookPanel, TekstAuto})
        For i As Integer = 0 To 12 * 24 - 1
            BookingDGV.Columns.Add("s" & i, Format(i \ 12, "00") & ":" & Format(i Mod 12 * 5, "00"))
            BookingDGV.Columns(i).Width = 20
        Next
        BookingDGV.Rows.Add(3)
    End Sub

    Private Sub LokaleBooking_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Lokaler_i_RumBooking()
        LokaleBox.DataSource = connect_db.SQL_con("SELECT Id1, RumNavn FROM Rumplanoprettet WHERE Lnogle = @Lnogle ORDER BY RumNavn", "Lokaler", "LokaleBooking", {New SqlParameter("@Lnogle", Lokalnogle)}).Tables("Lokaler")
        LokaleBox.DisplayMember = "RumNavn"
        LokaleBox.ValueMember = "Id1"
        AddHandler LokaleBox.SelectedIndexChanged, AddressOf Udfyld
        AddHandler Datepicker.DateChanged, AddressOf Udfyld
        Udfyld(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Gives each of the department's rooms its column L&lt;Id1&gt; in RumBooking and, on the booking days
    ''' already made, a free day (288 "0") where the column is empty, as SogLokale reads every room.
    ''' </summary>
    Public Shared Sub Lokaler_i_RumBooking()
        Dim Fri As String = String.Join(",", Enumerable.Repeat("0", 12 * 24))
        For Each r As DataRow In connect_db.SQL_con("SELECT Id1 FROM Rumplanoprettet WHERE Lnogle = @Lnogle", "Lokaler", "LokaleBooking", {New SqlParameter("@Lnogle", Lokalnogle)}).Tables("Lokaler").Rows
            Dim Kol As String = "L" & CInt(r("Id1"))
            connect_db.SQL_command("IF col_length('RumBooking', '" & Kol & "') IS NULL ALTER TABLE RumBooking ADD " & Kol & " nvarchar(4000)", "LokaleBooking")
            connect_db.SQL_command("UPDATE RumBooking SET " & Kol & " = @Fri WHERE " & Kol & " IS NULL AND Lnogle = @Lnogle", "LokaleBooking", {New SqlParameter("@Fri", Fri), New SqlParameter("@Lnogle", Lokalnogle)})
        Next
    End Sub

    ''' <summary>
    ''' The chosen room's slots on the chosen day; a day without a booking row yet is free (Bookmode
    ''' makes the row with the first booking).
    ''' </summary>
    Private Sub Udfyld(sender As Object, e As EventArgs)
        BookPanel.Enabled = False
        If LokaleBox.SelectedValue Is Nothing Then Exit Sub
        Dim ds As DataSet = connect_db.SQL_con("SELECT * FROM RumBooking WHERE Dato = @Dato AND Lnogle = @Lnogle", "Booking", "LokaleBooking", {New SqlParameter("@Dato", CInt(datotodate(Datepicker.SelectionStart))), New SqlParameter("@Lnogle", Lokalnogle)})
        Dim Slots() As String = Enumerable.Repeat("0", 12 * 24).ToArray
        If ds.Tables("Booking").Rows.Count > 0 Then Slots = ds.Tables("Booking").Rows(0)("L" & LokaleBox.SelectedValue.ToString).ToString.Split(","c)
        For i As Integer = 0 To 12 * 24 - 1
            BookingDGV.Rows(2).Cells(i).Value = "|" & If(i < Slots.Length, Slots(i), "0") & "|"
        Next
        BookingDGV.Rows(1).Height = 22
        BookingDGV.Rows(1).Cells(0).Value = Funktioner.Make_bmp_dayview_booking_for_room(New Bitmap(290, 22), String.Join(",", Slots), 0)
        TekstAuto.Text = Ledig_Rum(CInt(LokaleBox.SelectedValue)) & " - " & Hvilken_Funktion(CInt(LokaleBox.SelectedValue))
        BookPanel.Enabled = True
        KnapPanel.Enabled = True
    End Sub

    Private Sub Sog_Click(sender As Object, e As EventArgs) Handles Sog.Click
        SogLokale.Show()
    End Sub

    ''' <summary>
    ''' Books the selected slots through Bookmode.
    ''' </summary>
    Private Sub Book_Click(sender As Object, e As EventArgs) Handles Book.Click
        Dim Valgt As New List(Of Integer)
        For i As Integer = 0 To 12 * 24 - 1
            If BookingDGV.Rows(0).Cells(i).Selected Then Valgt.Add(i)
        Next
        If Valgt.Count = 0 Then Exit Sub
        Bookmode.dat = Datepicker.SelectionStart
        Bookmode.Lokalenr = LokaleBox.SelectedValue
        Bookmode.LokaleNavn = LokaleBox.Text
        Bookmode.sttid = Format(Valgt.First \ 12, "00") & ":" & Format(Valgt.First Mod 12 * 5, "00")
        Bookmode.sltid = Format((Valgt.Last + 1) \ 12, "00") & ":" & Format((Valgt.Last + 1) Mod 12 * 5, "00")
        Bookmode.Sogdgv = String.Join(",", Enumerable.Range(0, 12 * 24).Select(Function(i) If(Valgt.Contains(i), "1", "0")))
        Dim bk As New Bookmode
        bk.ShowDialog(Me)
        Udfyld(Nothing, Nothing)
        LokaleBooking_TekstAuto_scrol_to_last_line()
    End Sub
End Class

''' <summary>
''' Confirms a booking of room Lokalenr on dat: the slots flagged "1" in Sogdgv (288 flags) get a
''' new booking number from RumBookNr with the typed text. A slot already taken stops it.
''' </summary>
Public Class Bookmode
    Inherits Form
    Public Shared dat As Date
    Public Shared sttid, sltid, LokaleNavn, Sogdgv As String
    Public Shared Lokalenr As Object
    Private ReadOnly Tekst As New TextBox With {.Left = 10, .Top = 40, .Width = 300}
    Private WithEvents OK As New Button With {.Left = 10, .Top = 70, .Text = "Book"}

    Private Sub Bookmode_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = LokaleNavn & " " & dat.ToShortDateString & " " & sttid & " - " & sltid
        ClientSize = New Size(320, 105)
        Controls.AddRange({New Label With {.Left = 10, .Top = 15, .AutoSize = True, .Text = "Tekst til bookingen"}, Tekst, OK})
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        Dim Dato As Integer = CInt(datotodate(dat))
        Dim Kol As String = "L" & CInt(Lokalenr)
        Dim o() As Object = connect_db.SQL_con("SELECT * FROM RumBooking WHERE Dato = @Dato AND Lnogle = @Lnogle", "Booking", "Bookmode", {New SqlParameter("@Dato", Dato), New SqlParameter("@Lnogle", Lokalnogle)}, True)
        Dim ds As DataSet = o(0)
        If ds.Tables("Booking").Rows.Count = 0 Then
            ' The day's first booking makes its booking row, with every room free.
            connect_db.SQL_command("INSERT INTO RumBooking (Dato, Lnogle) VALUES (@Dato, @Lnogle)", "Bookmode", {New SqlParameter("@Dato", Dato), New SqlParameter("@Lnogle", Lokalnogle)})
            LokaleBooking.Lokaler_i_RumBooking()
            o = connect_db.SQL_con("SELECT * FROM RumBooking WHERE Dato = @Dato AND Lnogle = @Lnogle", "Booking", "Bookmode", {New SqlParameter("@Dato", Dato), New SqlParameter("@Lnogle", Lokalnogle)}, True)
            ds = o(0)
        End If
        Dim Slots() As String = ds.Tables("Booking").Rows(0)(Kol).ToString.Split(","c)
        Dim Valgt() As String = Sogdgv.Split(","c)
        For i As Integer = 0 To Math.Min(Valgt.Length, Slots.Length) - 1
            If Valgt(i) = "1" AndAlso Slots(i) <> "0" AndAlso Slots(i) <> "" Then
                MsgBox("Lokalet er optaget i det valgte tidsrum")
                Exit Sub
            End If
        Next
        Dim Nr As Object = connect_db.SQL_con("INSERT INTO RumBookNr (Dato, Lnogle, Funktion, Tekst) VALUES (@Dato, @Lnogle, 0, @Tekst); SELECT SCOPE_IDENTITY() AS Nr", "Nr", "Bookmode", {New SqlParameter("@Dato", Dato), New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Tekst", Tekst.Text)}).Tables("Nr").Rows(0)("Nr")
        For i As Integer = 0 To Math.Min(Valgt.Length, Slots.Length) - 1
            If Valgt(i) = "1" Then Slots(i) = CInt(Nr).ToString
        Next
        ds.Tables("Booking").Rows(0)(Kol) = String.Join(",", Slots)
        connect_db.SQL_SaveDataset(ds, o(1), "Booking", "Bookmode", {New SqlParameter("@Dato", Dato), New SqlParameter("@Lnogle", Lokalnogle)})
        Close()
    End Sub
End Class
