' Builds a full-screen wall display of today's room occupancy and keeps it current. Oversigt_Load
' reads one configuration row (colours, fonts, room list) for the chosen department, sizes a grid
' from the room count, resolves the people listed for each room today, and hands each room to
' CreateLokalePic_Planadmin, which paints one tile into the shared Front bitmap at the next grid
' position. The grid cursor fields, the tile size and the once-only timestamp flag are shared by
' these methods and must be reset before a rebuild, which TimerOpdater_Tick does when the
' configuration row's update marker changes. Timer1_Tick places the clock, date and department
' labels over the last grid column on each tick.
Imports System.Data.SqlClient

Public Class Oversigt

    ''' <summary>
    ''' Timeline pens used by Make_bmp_dayview_booking_for_room: pen1 and pen1_1 alternate on even
    ''' and odd occupied slots, pen3 marks slots of the booking being shown (its colour comes from
    ''' the configuration row) and pen4 marks other occupied slots.
    ''' </summary>
    Private pen1 As New Drawing.Pen(Color.LightGreen, 6)
    Private pen1_1 As New Drawing.Pen(Color.Gray, 6)
    Private pen3 As New Drawing.Pen(Color.Black, 6)
    Private pen4 As New Drawing.Pen(Color.LightGray, 6)
    ''' <summary>
    ''' Default brushes and fonts; Oversigt_Load replaces most of them from the configuration row
    ''' before any tile is drawn.
    ''' </summary>
    Private Program_color As Brush = New SolidBrush(Color.Black)
    Private Program_font As Font = New Font("Verdana", 10, FontStyle.Bold)
    Private Navn_color As Brush = New SolidBrush(Color.Black)
    Private Navn_font As Font = New Font("Verdana", 10, FontStyle.Bold)
    Private Navn_uden_pic_color As Brush = New SolidBrush(Color.Black)
    Private Navn_uden_pic_font As Font = New Font("Verdana", 10, FontStyle.Bold)
    Private Navn_Title_font As Font = New Font("Verdana", 10, FontStyle.Bold)
    Private Rum_font As Font = New Font("Verdana", 11, FontStyle.Bold)

    Public Shared Rum_color As Brush = New SolidBrush(Color.Black)
    Private Rum_text_font As Font = New Font("Verdana", 10, FontStyle.Regular)
    Private Timesep As Brush = New SolidBrush(Color.Yellow)
    ''' <summary>
    ''' Set from the configuration row; when True, a person's non-blank local number is appended to
    ''' the name in parentheses.
    ''' </summary>
    Dim ShowLocalNumber As Boolean = False

    ''' <summary>
    ''' background fills each tile and repaints panel corners; pen2 draws free timeline slots. Both
    ''' take the BaggrundFill colour on load.
    ''' </summary>
    Private background As SolidBrush = New SolidBrush(Color.Blue)
    Private pen2 As Drawing.Pen = New Drawing.Pen(Color.Blue, 6)
    Private background_lokal_pic As SolidBrush = New SolidBrush(Color.WhiteSmoke)
    ''' <summary>
    ''' The canvas is the primary screen's pixel size; every tile position and the footer text are
    ''' computed from W and H.
    ''' </summary>
    Private H As Integer = Screen.PrimaryScreen.Bounds.Height
    Private W As Integer = Screen.PrimaryScreen.Bounds.Width
    ''' <summary>
    ''' Front is the whole-screen image that all tiles are drawn into through Frontgraphics and that
    ''' PictureBox1 shows; TimerOpdater_Tick swaps in a fresh pair before each rebuild.
    ''' </summary>
    Private Front = New Bitmap(W, H)
    Private Frontgraphics As Graphics = Graphics.FromImage(Front)
    Private AntalPersoner As Integer
    ''' <summary>
    ''' H1 and W1 are the tile height and width, set in Oversigt_Load from the grid size; W1 = W /
    ''' AntalKolonner - 13, so a 1920-pixel screen with 5 columns gives 371.
    ''' </summary>
    Private H1 As Integer

    Private W1 As Integer
    ''' <summary>
    ''' Grid rows and columns chosen from the room count; Timer1_Tick copies non-zero values into ar
    ''' and ak.
    ''' </summary>
    Private AntalRakker As Integer
    Private AntalKolonner As Integer
    Public Shared Dato As Integer
    ''' <summary>
    ''' Makes the update timestamp be drawn only once per build, by the first tile; it is reset
    ''' before each rebuild.
    ''' </summary>
    Private dagens_dato_er_skrevet As Boolean = False
    Private Titel_afd As String = ""
    Private oversigt_Afd As String = ""
    ''' <summary>
    ''' Last seen value of the configuration row's opdater column; a different value on a later
    ''' timer tick triggers a full rebuild.
    ''' </summary>
    Private Opdateret_sidst As String = ""
    ''' <summary>
    ''' Percentage applied to each photo's aspect-correct width, e.g. 80 narrows a 69-pixel photo to
    ''' about 55 pixels.
    ''' </summary>
    Dim Pic_correction_procent As Integer
    ''' <summary>
    ''' Grid cursor for the next tile, as a column and a row. The column wraps to 0 and the row
    ''' advances when the column reaches AntalKolonner.
    ''' </summary>
    Dim AntalLokalerKolonner As Integer
    Dim AntalLokaleRakker
    Sub start_storskarm()
        Me.Show()
    End Sub

    ''' <summary>
    ''' The day's plans are read room by room by Oversigt_Load; the people named in them are looked
    ''' up in the ground data (navne), which is loaded here when the big screen starts before it.
    ''' </summary>
    Private Sub hente_dagens_planer(Dato As Integer)
        If maxnavne = 0 Then ParameterGrouddata.loadGrundData()
    End Sub

    ''' <summary>
    ''' Builds the whole display in one pass over a single open connection: it clears the photo
    ''' cache, loads the configuration row, applies colours and fonts, sizes the grid, then draws
    ''' one tile per configured room in list order. It runs on form load and again from
    ''' TimerOpdater_Tick after that method resets the shared layout state; the timers are enabled
    ''' only when the pass reaches its end.
    ''' </summary>
    Public Sub Oversigt_Load() Handles MyBase.Load

        Try
            ' Emptying the photo cache on every build makes each photo be written again from the
            ' database, so a changed picture appears after a rebuild; any delete error is ignored
            ' and the folder is recreated just after.
            DeleteFilesInDir(DrevC("n") & "\Nornetix\HOStemp\Doc")
        Catch ex As Exception

        End Try
        System.IO.Directory.CreateDirectory(DrevC("n") & "\Nornetix\HOStemp\Doc")
        ' Today's date as an integer from datotodate; it keys the Ugeplan and booking queries
        ' below.
        Dato = datotodate(Date.Now.AddDays(0))
        PictureBox1.Left = 0
        PictureBox1.Top = 0
        PictureBox1.Width = Width
        PictureBox1.Height = Height
        hente_dagens_planer(Dato)
        Dim conn As New SqlConnection

        conn.ConnectionString = DatoHelper.conn(0)
        conn.Open()
        Dim sql As String
        Dim ds As New DataSet
        Dim ds1 As New DataSet
        Dim ds2 As New DataSet
        Dim ds3 As New DataSet
        Dim ds4 As New DataSet
        Dim ds5 As New DataSet
        Dim ds6 As New DataSet
        Dim adapter As SqlDataAdapter
        Dim bmp As Bitmap
        Dim ColorConverter As Color
        Dim newColor As Color
        Try
            ' A missing registry value makes ToString throw, which falls back to 2. An empty value
            ' falls back to 4. When AdminPlaner is open, its selection wins over both.
            oversigt_Afd = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Sydabex", "Storskarmoversigt", Nothing).ToString
        Catch ex As Exception
            oversigt_Afd = 2
        End Try
        If oversigt_Afd = "" Then
            oversigt_Afd = "4"
        End If


        If AdminPlaner.Created Then
            oversigt_Afd = AdminPlaner.OpstartCombo.SelectedValue.ToString
        End If

        ' Loads the single configuration row for the department and the local key. If the query
        ' throws, the form closes; with no row the method just returns and leaves an empty form.
        Try
            sql = "SELECT TOP 1 * FROM RumOversigt1 where Id1 = @Id1 and Lnogle = @Lnogle"
            Dim adapter5 As New SqlDataAdapter(sql, conn)
            adapter5.SelectCommand.Parameters.AddWithValue("@Id1", oversigt_Afd)
            adapter5.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
            adapter5.Fill(ds5, "Oversigt")
        Catch ex As Exception
            conn.Close()
            Me.Close()
            Exit Sub
        End Try

        If ds5.Tables("Oversigt").Rows.Count = 0 Then
            conn.Close()
            Exit Sub
        End If
        ' A blank Baggrund colour is treated as an unfinished setup: the user is told and the form
        ' closes.
        If ds5.Tables("Oversigt").Rows(0).Item("Baggrund").ToString = "" Then
            conn.Close()
            MsgBox("Grafik opsætning af oversigten er ikke foretaget")
            Me.Close()
            Exit Sub
        End If
        If ds5.Tables("Oversigt").Rows(0).Item("Lokalnummer").ToString = "True" Then
            ShowLocalNumber = True
        Else
            ShowLocalNumber = False
        End If
        ' The column text is converted to Integer by VB, so it must hold a whole number.
        Pic_correction_procent = ds5.Tables("Oversigt").Rows(0).Item("Pic_correction_procent").ToString

        ' Colours are stored as HTML colour strings and parsed by ColorTranslator.FromHtml.
        ColorConverter = System.Drawing.ColorTranslator.FromHtml(ds5.Tables("Oversigt").Rows(0).Item("Baggrund").ToString)
        PictureBox1.BackColor = ColorConverter



        ' BaggrundFill colours both the tile fill brush and the pen for free timeline slots, so
        ' free slots blend into the tile.
        ColorConverter = System.Drawing.ColorTranslator.FromHtml(ds5.Tables("Oversigt").Rows(0).Item("BaggrundFill").ToString)
        background.Color = ColorConverter
        pen2 = New Drawing.Pen(ColorConverter, 6)

        ColorConverter = System.Drawing.ColorTranslator.FromHtml(ds5.Tables("Oversigt").Rows(0).Item("BaggrundBillede").ToString)
        background_lokal_pic.Color = ColorConverter

        ColorConverter = System.Drawing.ColorTranslator.FromHtml(ds5.Tables("Oversigt").Rows(0).Item("LokaleFarve").ToString)
        Rum_color = New SolidBrush(ColorConverter)

        ' Font settings are stored as "name|size|style". For "Verdana|12|FontStyle.bold" this
        ' gives Verdana 12 bold; any other third part gives Regular. All three parts must be
        ' present.
        Dim pieces As String() = ds5.Tables("Oversigt").Rows(0).Item("LokaleTekst").ToString.Split(New Char() {"|"c})

        Dim Fstyle As FontStyle = FontStyle.Regular
        If pieces(2) = "FontStyle.bold" Then
            Fstyle = FontStyle.Bold
        End If
        Rum_font = New Font(pieces(0), CInt(pieces(1)), Fstyle)

        ColorConverter = System.Drawing.ColorTranslator.FromHtml(ds5.Tables("Oversigt").Rows(0).Item("Funktionfarve").ToString)
        Program_color = New SolidBrush(ColorConverter)

        Dim pieces1 As String() = ds5.Tables("Oversigt").Rows(0).Item("Funktiontekst").ToString.Split(New Char() {"|"c})

        Fstyle = FontStyle.Regular
        If pieces1(2) = "FontStyle.bold" Then
            Fstyle = FontStyle.Bold
        End If
        Program_font = New Font(pieces1(0), CInt(pieces1(1)), Fstyle)

        ColorConverter = System.Drawing.ColorTranslator.FromHtml(ds5.Tables("Oversigt").Rows(0).Item("Navnfarve").ToString)
        Navn_color = New SolidBrush(ColorConverter)

        Dim pieces2 As String() = ds5.Tables("Oversigt").Rows(0).Item("Navntekst").ToString.Split(New Char() {"|"c})

        Fstyle = FontStyle.Regular
        If pieces2(2) = "FontStyle.bold" Then
            Fstyle = FontStyle.Bold
        End If
        ' Names are always bold and the title line under them is always regular, in the configured
        ' face and size.
        Navn_font = New Font(pieces2(0), CInt(pieces2(1)), FontStyle.Bold)
        Navn_Title_font = New Font(pieces2(0), CInt(pieces2(1)), FontStyle.Regular)

        ColorConverter = System.Drawing.ColorTranslator.FromHtml(ds5.Tables("Oversigt").Rows(0).Item("Navn_uden_pic_color").ToString)
        Navn_uden_pic_color = New SolidBrush(ColorConverter)

        Dim pieces5 As String() = ds5.Tables("Oversigt").Rows(0).Item("Navn_uden_pic_tekst").ToString.Split(New Char() {"|"c})

        Fstyle = FontStyle.Regular
        If pieces5(2) = "FontStyle.bold" Then
            Fstyle = FontStyle.Bold
        End If
        Navn_uden_pic_font = New Font(pieces5(0), CInt(pieces5(1)), Fstyle)

        ' Tidslinie_booket colours the timeline slots of the shown booking; Farve_tal_tidslinie
        ' colours the hour numbers.
        ColorConverter = System.Drawing.ColorTranslator.FromHtml(ds5.Tables("Oversigt").Rows(0).Item("Tidslinie_booket").ToString)
        pen3.Color = ColorConverter

        ColorConverter = System.Drawing.ColorTranslator.FromHtml(ds5.Tables("Oversigt").Rows(0).Item("Farve_tal_tidslinie").ToString)
        Timesep = New SolidBrush(ColorConverter)
        Titel_afd = ds5.Tables("Oversigt").Rows(0).Item("Afd").ToString
        ' Kept so TimerOpdater_Tick can detect a later change of this column.
        Opdateret_sidst = ds5.Tables("Oversigt").Rows(0).Item("opdater").ToString

        sql = "SELECT * FROM RumPlanoprettet where Lnogle = @Lnogle order by RumNavn"

        Dim adapter4 As New SqlDataAdapter(sql, conn)
        adapter4.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        adapter4.Fill(ds4, "Rum")
        Dim ds0 As New DataSet
        Dim ds7 As New DataSet
        sql = "SELECT TOP 1 * FROM RumBooking where Dato = " & Dato & " and Lnogle = @Lnogle"
        Dim adapter999 As New SqlDataAdapter(sql, conn)
        adapter999.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        adapter999.Fill(ds7, "RumBooking")

        sql = "SELECT * FROM RumBookNr where Dato = " & Dato & " and Lnogle = @Lnogle"
        Dim adapter55 As New SqlDataAdapter(sql, conn)
        adapter55.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        adapter55.Fill(ds0, "Funktion")
        Dim Visning(50, 7) As String
        Dim AntalLokaler As String
        ' Room list: the column value loses its first and last characters and is split on "-";
        ' each entry is "kind|Aplan|Nr", e.g. "PIC|3|2" gives kind PIC, plan 3 and room number 2.
        Dim Lokaler() As String = ds5.Tables("Oversigt").Rows(0).Item("Funktion_fra_Planadmin").ToString.Substring(1, ds5.Tables("Oversigt").Rows(0).Item("Funktion_fra_Planadmin").ToString.Length - 2).Split(New Char() {"-"c})
        Dim ViseLokal() As String = ds5.Tables("Oversigt").Rows(0).Item("Lokaler_der_skal_vises").ToString.Split(New Char() {"-"c})

        Dim findes As Boolean
        Dim Antal_lokaler As Integer = 0
        Antal_lokaler += Lokaler.Count
        ' Grid size by room count: under 20 gives 4 rows by 5 columns, 20-24 gives 5x5, 25-29
        ' gives 5x6, 30-35 gives 6x6, 36-41 gives 6x7 and 42-49 gives 7x7. No branch covers 50 or
        ' more.
        If Antal_lokaler < 20 Then
            AntalRakker = 4
            AntalKolonner = 5
        End If
        If Antal_lokaler >= 20 And Antal_lokaler < 25 Then
            AntalRakker = 5
            AntalKolonner = 5
        End If
        If Antal_lokaler >= 25 And Antal_lokaler < 30 Then
            AntalRakker = 5
            AntalKolonner = 6
        End If
        If Antal_lokaler >= 30 And Antal_lokaler < 36 Then
            AntalRakker = 6
            AntalKolonner = 6
        End If
        If Antal_lokaler >= 36 And Antal_lokaler < 42 Then
            AntalRakker = 6
            AntalKolonner = 7
        End If
        If Antal_lokaler >= 42 And Antal_lokaler < 50 Then
            AntalRakker = 7
            AntalKolonner = 7
        End If
        ' Each cell loses 13 pixels for gaps; e.g. 1080 / 4 rows - 13 = 257.
        W1 = (W / AntalKolonner) - 13
        H1 = (H / AntalRakker) - 13
        For a1 = 0 To Lokaler.Count - 1
            Dim Lokalenumre() As String = Lokaler(a1).Split(New Char() {"|"c})
            ' The datasets are cleared for each room so that Rows(0) refers to this room's result.
            ' Each configured room needs a matching Ugeplanadmin row.
            ds2.Clear()
            sql = "SELECT TOP 1 * FROM Ugeplanadmin where Aplan = @Aplan and Lnogle = @Lnogle and Nr = @Nr"
            Dim adapter4_1 As New SqlDataAdapter(sql, conn)
            adapter4_1.SelectCommand.Parameters.AddWithValue("@Aplan", Lokalenumre(1))
            adapter4_1.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
            adapter4_1.SelectCommand.Parameters.AddWithValue("@Nr", Lokalenumre(2))
            adapter4_1.Fill(ds2, "UgeplanAdmin")
            Dim Lokalenavn As String = ds2.Tables("UgeplanAdmin").Rows(0).Item("Navn").ToString
            ds.Clear()
            ' Today's plan row for this room's plan; without one, the room is drawn with no
            ' people.
            sql = "SELECT TOP 1 * FROM Ugeplan where Dato = " & Dato & " and Lnogle = @Lnogle and Aplan = @Aplan"
            Dim adapter1 As New SqlDataAdapter(sql, conn)
            adapter1.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
            adapter1.SelectCommand.Parameters.AddWithValue("@Aplan", Lokalenumre(1))
            adapter1.Fill(ds, "Ugeplan")
            Dim Users_i_rummet As String = ""
            Dim Users_via_id1 As String = ""
            If ds.Tables("Ugeplan").Rows.Count > 0 Then
                ' The people of this room sit in the column named "r" plus the room's Nr, e.g.
                ' "r5", as comma-separated entries holding "[id]" tokens; the commas become line
                ' breaks for the text-only tile.
                Users_via_id1 = ds.Tables("Ugeplan").Rows(0).Item("r" & ds2.Tables("UgeplanAdmin").Rows(0).Item("Nr").ToString).ToString.Replace(",", vbCrLf)
                For t1 = 0 To maxnavne - 1
                    ' The brackets keep id 1 from matching inside "[12]". Only people for whom
                    ' Ansat_denne_dag answers "Ja" for this plan and date are shown.
                    If InStr(Users_via_id1, "[" & navne(t1, 0) & "]") > 0 Then
                        If Ansat_denne_dag(Lokalenumre(1), navne(t1, 7), Dato, "") = "Ja" Then
                            Dim Teks_tilfoejet_efter_navn As String = ""
                            If Teks_tilfoejet_efter_navn = "" Then
                                Teks_tilfoejet_efter_navn = Get_text_after_userId1(ds.Tables("Ugeplan").Rows(0).Item("r" & ds2.Tables("UgeplanAdmin").Rows(0).Item("Nr").ToString).ToString, navne(t1, 0), True)
                                If Teks_tilfoejet_efter_navn <> "" Then
                                    Teks_tilfoejet_efter_navn = vbCrLf & Teks_tilfoejet_efter_navn
                                End If
                            End If
                            Dim Lokale_Nummer As String = ""
                            If ShowLocalNumber AndAlso navne(t1, 10).Trim <> "" Then
                                Lokale_Nummer = " (" & navne(t1, 10) & ")"
                            End If

                            ' Replacing the token turns Users_via_id1 into readable text; tokens
                            ' of people who are not shown stay as they are.
                            Users_via_id1 = Users_via_id1.Replace("[" & navne(t1, 0) & "]", navne(t1, 1))
                            Dim bruger As Object = New SingleUser
                            GetSingelUserFromId1(bruger, navne(t1, 0))
                            ' Each person adds three "|"-separated fields: the id, the display
                            ' name with an optional local number, and the LDAP title followed by
                            ' any text written after the id. CreateLokalePic_Planadmin reads them
                            ' back in threes.
                            Users_i_rummet += navne(t1, 0) & "|" & navne(t1, 2) & Lokale_Nummer & "|" & bruger.LDAPTitle & Teks_tilfoejet_efter_navn & "|"

                        End If
                    End If
                Next
            End If

            Dim tlf As String = ds2.Tables("UgeplanAdmin").Rows(0).Item("Tlf").ToString
            If tlf <> "" Then
                Lokalenavn = Lokalenavn & " (" & tlf & ")"
            End If
            ' Drops the trailing "|" so that the split in the tile method yields exactly three
            ' fields per person, with no extra empty one.
            If Users_i_rummet.Length > 0 Then
                Users_i_rummet = Users_i_rummet.Substring(0, Users_i_rummet.Length - 1)
            End If

            ' Lokalenumre(0) chooses the tile style: "PIC" draws photo rows, and anything else
            ' draws the text panel.
            CreateLokalePic_Planadmin(Lokalenavn, Users_via_id1, Users_i_rummet, Lokalenumre(0))
        Next
        conn.Close()

        ' The form is maximised and kept on top without taking focus, then the clock and refresh
        ' timers start.
        WindowState = FormWindowState.Maximized

        WindowLayout.WindowBringToTopAbsoluteNoActivate(Me)

        Timer1.Enabled = True
        TimerOpdater.Enabled = True
    End Sub

    ''' <summary>
    ''' Draws one room tile with a room line, a function line, photo rows for the people in
    ''' Bruger_I_Rum and a 13-pixel timeline strip from Bmp1 along the bottom, then places it at the
    ''' grid cursor in Front. Bmp1 must be supplied. The layout rules match
    ''' CreateLokalePic_Planadmin.
    ''' </summary>
    Sub CreateLokalePic(ByVal rum As String, ByVal FunktionNavn As String, ByVal Bruger_I_Rum As String, Optional ByVal Bmp1 As Bitmap = Nothing, Optional Tidslinie As Boolean = False)

        Dim bmp As Bitmap = New Bitmap(W1, H1)
        Dim Solid As SolidBrush = New SolidBrush(Color.Blue)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim conn As New SqlConnection

        conn.ConnectionString = DatoHelper.conn(0)
        conn.Open()
        Dim ds As New DataSet
        Dim sql As String
        Dim Teller As Integer = 0
        Dim user() As String = Bruger_I_Rum.Split(New Char() {"|"c})
        Dim sf As StringFormat = New StringFormat
        sf.Alignment = StringAlignment.Center
        Dim Rum_rect As New RectangleF(0, 0, W1, 50)
        Dim Title_rect As New RectangleF(0, 20, W1, 50)
        g.FillRectangle(background, 0, 0, W1, H1)
        g.DrawString(rum, Rum_font, Rum_color, Rum_rect, sf)
        g.DrawString(FunktionNavn, Program_font, Program_color, Title_rect, sf)
        ' Row height divides the free area by the person count, never by fewer than 2, so a single
        ' person takes half a tile. An empty list splits into one element, which gives 0, raised
        ' to 2.
        AntalPersoner = CInt(user.Count / 3)
        If AntalPersoner < 2 Then
            AntalPersoner = 2
        End If
        Dim r As Integer
        Dim H2 As Integer
        Dim W2 As Integer

        Dim bmpZA As Bitmap

        Dim AfstandX As Integer
        ' Advances three fields per person; with 6 fields Teller takes the values 0 and 3, so two
        ' rows are drawn.
        While Teller < user.Count - 1

            r = CInt(Teller / 3)
            W2 = user.Count - 1
            ' Worked example: H1 = 257 and 2 persons give (257 - 63) / 2 - 5 = 92, and the rows
            ' start at y = 44 and y = 143.
            H2 = ((H1 - 50 - 13) / AntalPersoner) - 5


            ' A light panel goes behind the person's row; the four 1x1 fills repaint its corner
            ' pixels in the tile colour so that the panel looks rounded.
            g.FillRectangle(background_lokal_pic, 8, 44 + ((H2 + 7) * r), W1 - 20, H2 + 4)
            g.FillRectangle(background, 8, 44 + ((H2 + 7) * r), 1, 1)
            g.FillRectangle(background, 8 + W1 - 21, 44 + ((H2 + 7) * r), 1, 1)
            g.FillRectangle(background, 8, 44 + ((H2 + 7) * r) + H2 + 3, 1, 1)
            g.FillRectangle(background, 8 + W1 - 21, 44 + ((H2 + 7) * r) + H2 + 3, 1, 1)


            If user(Teller) <> "" Then
                sql = "SELECT top 1 * FROM Bruger_a where Id1 = @Id1"
                Dim adapter As New SqlDataAdapter(sql, conn)
                adapter.SelectCommand.Parameters.AddWithValue("@Id1", user(Teller))

                adapter.Fill(ds, "Bruger")

                Dim dataRow As DataRow
                dataRow = ds.Tables("Bruger").Rows(0)
                ' Each photo is written once to a cache file named after the person's Id1, and is
                ' read from there on later tiles.
                If dataRow.Item("Pic").ToString <> "" Then
                    If Not System.IO.File.Exists(DrevC("n") & "\Nornetix\HOStemp\Doc\" & ds.Tables("Bruger").Rows(0).Item("Id1") & ".jpg") Then
                        Dim r1 As Byte() = dataRow.Item("Pic")
                        Dim z1 As Long = UBound(r1, 1)
                        Dim fsv As New IO.FileStream(DrevC("n") & "\Nornetix\HOStemp\Doc\" & ds.Tables("Bruger").Rows(0).Item("Id1") & ".jpg", IO.FileMode.Create, IO.FileAccess.Write)
                        fsv.Write(r1, 0, z1 + 1)
                        fsv.Close()
                    End If
                    Dim img1 As Bitmap = Image.FromFile(DrevC("n") & "\Nornetix\HOStemp\Doc\" & ds.Tables("Bruger").Rows(0).Item("Id1") & ".jpg")
                    Dim picHeight As Integer = img1.Height
                    Dim picWidth As Integer = img1.Width

                    ' The width keeps the photo's aspect ratio at row height H2 and is then scaled
                    ' by Pic_correction_procent; a 300x400 photo with H2 = 92 and 100 percent
                    ' gives 69 pixels.
                    Dim my As Decimal = picHeight / picWidth
                    AfstandX = ((H2 / my) * (Pic_correction_procent / 100))
                    g.DrawImage(img1.Clone, 10, 46 + ((H2 + 7) * r), AfstandX, H2)
                Else
                    ' Without a photo, a blank 80x100 bitmap reserves the same kind of space, so
                    ' names line up with those that have photos.
                    Dim A1 As Bitmap = New Bitmap(80, 100)

                    Dim picHeight As Integer = A1.Height
                    Dim picWidth As Integer = A1.Width

                    Dim my As Decimal = picHeight / picWidth
                    AfstandX = ((H2 / my) * (Pic_correction_procent / 100))
                    g.DrawImage(A1.Clone, 10, 46 + ((H2 + 7) * r), AfstandX, H2)
                End If

                ' The title line sits 15 pixels below the name, or 10 pixels when more than two
                ' people share the tile.
                Dim Afstand As Integer = 15
                If AntalPersoner > 2 Then
                    Afstand = 10
                End If


                g.DrawString(user(Teller + 1), Navn_font, Navn_color, AfstandX + 15, 40 + H2 / 2 + ((H2 + 7) * r))
                g.DrawString(user(Teller + 2), Navn_Title_font, Navn_color, AfstandX + 15, Afstand + 40 + H2 / 2 + ((H2 + 7) * r))
            End If
            ' Reset drops the Bruger table, so the next Fill creates it anew and Rows(0) is the
            ' next person.
            ds.Reset()
            Teller += 3
        End While

        g.DrawImage(Bmp1.Clone, 10, (H1) - 13, W1 - 20, 13)
        ' The cursor wraps before drawing, so the column counter always names the slot this tile
        ' goes to; it is advanced after drawing. E.g. W1 = 371 and column 2 give x = 10 + 381 * 2
        ' = 772.
        If AntalLokalerKolonner >= AntalKolonner Then
            AntalLokalerKolonner = 0
            AntalLokaleRakker += 1
        End If

        Frontgraphics.DrawImage(bmp.Clone, 10 + ((W1 + 10) * AntalLokalerKolonner), 10 + ((H1 + 10) * AntalLokaleRakker), W1, H1)
        Dim sf1 As StringFormat = New StringFormat
        sf.Alignment = StringAlignment.Near
        Dim Navn_rect1 As RectangleF = New RectangleF(W - 90, H - 30, 80, 30)
        Frontgraphics.DrawString("NorneTix", New Font("Verdana", 11, FontStyle.Bold), Brushes.WhiteSmoke, Navn_rect1, sf1)
        Navn_rect1 = New RectangleF(10, H - 11, 380, 20)
        ' Only the first tile of a build writes the timestamp; the fixed brand text is drawn again
        ' by every tile at the same spot.
        If dagens_dato_er_skrevet = False Then
            Frontgraphics.DrawString("Opdateret: " & Date.Now, New Font("Verdana", 8, FontStyle.Bold), Brushes.Black, Navn_rect1, sf1)
            dagens_dato_er_skrevet = True
        End If


        PictureBox1.Image = Front
        AntalLokalerKolonner += 1
        conn.Close()
    End Sub

    ''' <summary>
    ''' Draws one room tile for Oversigt_Load and places it at the grid cursor in Front. Id1_i_rum
    ''' holds the "id|name|title" triplets and Bruger_I_Rum holds the room's readable text. Photo
    ''' rows are drawn only for kind "PIC" when the text has no "%%" marker; otherwise a single text
    ''' panel fills the tile. The tile bitmap and its graphics are disposed after being copied into
    ''' Front.
    ''' </summary>
    Sub CreateLokalePic_Planadmin(ByVal FunktionNavn As String, ByVal Bruger_I_Rum As String, ByVal Id1_i_rum As String, ByVal Pic_or_ID As String)

        Dim bmp As Bitmap = New Bitmap(W1, H1)
        Dim Solid As SolidBrush = New SolidBrush(Color.Blue)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim conn As New SqlConnection

        conn.ConnectionString = DatoHelper.conn(0)
        conn.Open()
        Dim ds As New DataSet
        Dim sql As String
        Dim Teller As Integer = 0
        Dim user() As String = Id1_i_rum.Split(New Char() {"|"c})
        Dim sf As StringFormat = New StringFormat
        sf.Alignment = StringAlignment.Center
        Dim Rum_rect As New RectangleF(0, 0, W1, 50)
        Dim Title_rect As New RectangleF(0, 20, W1, 50)
        g.FillRectangle(background, 0, 0, W1, H1)
        ' Only the room name is drawn here, on the lower title line; the upper line stays empty.
        g.DrawString(FunktionNavn, Rum_font, Rum_color, Title_rect, sf)
        AntalPersoner = CInt(user.Count / 3)
        If AntalPersoner < 2 Then
            AntalPersoner = 2
        End If
        Dim r As Integer
        Dim H2 As Integer
        Dim W2 As Integer

        Dim bmpZA As Bitmap

        Dim AfstandX As Integer
        ' A "%%" in the room text forces the text panel, even for PIC rooms.
        If Pic_or_ID = "PIC" AndAlso InStr(Bruger_I_Rum, "%%") = 0 Then
            While Teller < user.Count - 1

                r = CInt(Teller / 3)
                W2 = user.Count - 1

                H2 = ((H1 - 50 - 13) / AntalPersoner) - 5

                g.FillRectangle(background_lokal_pic, 8, 44 + ((H2 + 7) * r), W1 - 20, H2 + 4)
                g.FillRectangle(background, 8, 44 + ((H2 + 7) * r), 1, 1)
                g.FillRectangle(background, 8 + W1 - 21, 44 + ((H2 + 7) * r), 1, 1)
                g.FillRectangle(background, 8, 44 + ((H2 + 7) * r) + H2 + 3, 1, 1)
                g.FillRectangle(background, 8 + W1 - 21, 44 + ((H2 + 7) * r) + H2 + 3, 1, 1)
                If user(Teller) <> "" Then
                    sql = "SELECT top 1 * FROM Bruger_a where  Id1 = @Id1"
                    Dim adapter As New SqlDataAdapter(sql, conn)
                    adapter.SelectCommand.Parameters.AddWithValue("@Id1", user(Teller))

                    adapter.Fill(ds, "Bruger")

                    Dim dataRow As DataRow
                    dataRow = ds.Tables("Bruger").Rows(0)
                    If dataRow.Item("Pic").ToString <> "" Then
                        If Not System.IO.File.Exists(DrevC("n") & "\Nornetix\HOStemp\Doc\" & ds.Tables("Bruger").Rows(0).Item("Id1") & ".jpg") Then
                            Dim r1 As Byte() = dataRow.Item("Pic")
                            Dim z1 As Long = UBound(r1, 1)
                            Dim fsv As New IO.FileStream(DrevC("n") & "\Nornetix\HOStemp\Doc\" & ds.Tables("Bruger").Rows(0).Item("Id1") & ".jpg", IO.FileMode.Create, IO.FileAccess.Write)
                            fsv.Write(r1, 0, z1 + 1)
                            fsv.Close()
                        End If
                        Dim img1 As Bitmap = Image.FromFile(DrevC("n") & "\Nornetix\HOStemp\Doc\" & ds.Tables("Bruger").Rows(0).Item("Id1") & ".jpg")
                        Dim picHeight As Integer = img1.Height
                        Dim picWidth As Integer = img1.Width

                        Dim my As Decimal = picHeight / picWidth
                        AfstandX = ((H2 / my) * (Pic_correction_procent / 100))
                        g.DrawImage(img1, 10, 46 + ((H2 + 7) * r), AfstandX, H2)
                        ' Disposing the loaded photo releases the cache file, which Image.FromFile
                        ' keeps locked while the image lives, so the next build can delete it.
                        img1.Dispose()
                    Else
                        Dim A1 As Bitmap = New Bitmap(80, 100)

                        Dim picHeight As Integer = A1.Height
                        Dim picWidth As Integer = A1.Width

                        Dim my As Decimal = picHeight / picWidth
                        AfstandX = ((H2 / my) * (Pic_correction_procent / 100))
                        g.DrawImage(A1.Clone, 10, 46 + ((H2 + 7) * r), AfstandX, H2)
                    End If

                    Dim Afstand As Integer = 15
                    If AntalPersoner > 2 Then
                        Afstand = 10
                    End If


                    g.DrawString(user(Teller + 1), Navn_font, Navn_color, AfstandX + 15, 40 + H2 / 2 + ((H2 + 7) * r))
                    g.DrawString(user(Teller + 2), Navn_Title_font, Navn_color, AfstandX + 15, Afstand + 40 + H2 / 2 + ((H2 + 7) * r))
                End If
                ds.Reset()
                Teller += 3
            End While
        Else
            Dim H2txt As Integer = (H1 - 50 - 13 - 5)
            '50 skyldes afvkanten
            '5 skyldes fordeling af rum i skærmen
            g.FillRectangle(background_lokal_pic, 8, 44, W1 - 20, H2txt + 4)
            g.FillRectangle(background, 8, 44, 1, 1)
            g.FillRectangle(background, 8 + W1 - 21, 44, 1, 1)
            g.FillRectangle(background, 8, 44 + H2txt + 3, 1, 1)
            g.FillRectangle(background, 8 + W1 - 21, 44 + H2txt + 3, 1, 1)


            ' The text panel covers the whole area under the title; its lines come from the
            ' comma-to-line-break conversion done in Oversigt_Load.
            Dim Navn_rect As New RectangleF(8, 44, W1 - 20, H2txt + 4)
            Dim sf2 As StringFormat = New StringFormat
            sf.Alignment = StringAlignment.Near
            ' Entries marked with "%%" turn the panel into a busy notice: "Optaget" on the first
            ' line, then the text with the markers removed.
            If InStr(Bruger_I_Rum, "%%") > 0 Then
                Bruger_I_Rum = "Optaget" & vbCrLf & Bruger_I_Rum.Replace("%%", "")
            End If
            g.DrawString(Bruger_I_Rum, Navn_uden_pic_font, Navn_uden_pic_color, Navn_rect, sf2)
        End If

        ' Same grid cursor wrap as in CreateLokalePic.
        If AntalLokalerKolonner >= AntalKolonner Then
            AntalLokalerKolonner = 0
            AntalLokaleRakker += 1
        End If

        ' DrawImage copies the pixels, so bmp can be disposed at the end of the method.
        Frontgraphics.DrawImage(bmp, 10 + ((W1 + 10) * AntalLokalerKolonner), 10 + ((H1 + 10) * AntalLokaleRakker), W1, H1)


        Dim sf1 As StringFormat = New StringFormat
        sf.Alignment = StringAlignment.Near
        Dim Navn_rect1 As RectangleF = New RectangleF(W - 90, H - 30, 80, 30)
        Frontgraphics.DrawString("NorneTix", New Font("Verdana", 11, FontStyle.Bold), Brushes.WhiteSmoke, Navn_rect1, sf1)
        Navn_rect1 = New RectangleF(10, H - 11, 380, 20)
        If dagens_dato_er_skrevet = False Then
            Frontgraphics.DrawString("Opdateret: " & Date.Now, New Font("Verdana", 8, FontStyle.Bold), Brushes.Black, Navn_rect1, sf1)
            dagens_dato_er_skrevet = True
        End If


        PictureBox1.Image = Front
        AntalLokalerKolonner += 1
        conn.Close()
        g.Dispose()
        bmp.Dispose()
        Solid.Dispose()
    End Sub


    ''' <summary>
    ''' Looks up a room's name by plan and room number within the local key; plan 0 gives "", and no
    ''' match gives "N/A".
    ''' </summary>
    Function Funk2Navn(ByVal Plan As Integer, ByVal RumId1 As Integer)
        If Plan = 0 Then
            Return ""
        End If
        Dim NavnPå As String = ""
        Dim conn As New SqlConnection
        Dim ds1 As New DataSet
        conn.ConnectionString = DatoHelper.conn(0)
        conn.Open()
        Dim sql As String = "SELECT * FROM Ugeplanadmin where Aplan = " & Plan & " and Lnogle = @Lnogle and NR = " & RumId1
        Dim adapter5 As New SqlDataAdapter(sql, conn)
        adapter5.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        adapter5.Fill(ds1, "Rum")
        If ds1.Tables("Rum").Rows.Count > 0 Then
            NavnPå = ds1.Tables("Rum").Rows(0).Item("Navn")

        Else
            NavnPå = "N/A"

        End If

        conn.Close()
        Return NavnPå
    End Function


    ''' <summary>
    ''' Double-clicking the display closes it.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.MouseDoubleClick
        Me.Close()
    End Sub

    ''' <summary>
    ''' Paints a day timeline into bmp1 and returns it. Rumbookinger is a comma-separated slot list
    ''' in which "0" means free and other entries are "|"-separated booking numbers. Only slots 83
    ''' to 227 are drawn, so the list needs at least 228 entries. Slot k goes to x = 2 * (k - 83) +
    ''' 1, e.g. slot 100 goes to x = 35.
    ''' </summary>
    Function Make_bmp_dayview_booking_for_room(ByVal bmp1 As Bitmap, ByVal bookinger As String, ByVal BookingNr As Integer, ByVal Rumbookinger As String, ByVal RealBookingnr As String) As Bitmap
        Dim pieces As String() = Rumbookinger.Split(New Char() {","c})
        Dim g As Graphics = Graphics.FromImage(bmp1)
        Dim Str As String
        Dim Str2 As String
        Dim Str_color As String
        Dim teller As Integer
        For teller = 0 To 287
            If teller > 82 And teller < 228 Then
                Dim i As Integer = teller - 83
                If pieces(teller) <> "0" Then
                    If teller / 2 = Int(teller / 2) Then
                        g.DrawLine(pen1, 0 + i * 2 + 1, 0, 0 + i * 2 + 1, 13)
                    Else
                        g.DrawLine(pen1_1, 0 + i * 2 + 1, 0, 0 + i * 2 + 1, 13)
                    End If
                End If
                If pieces(teller) = "0" Then
                    g.DrawLine(pen2, 0 + i * 2 + 1, 0, 0 + i * 2 + 1, 13)
                End If

                ' Wrapping both sides in "|" makes the match exact: "4|12" becomes "|4|12|", which
                ' matches booking 12 but not 1 or 112. Matching slots end in pen3, other occupied
                ' slots in light gray, and free slots keep pen2.
                If InStr("|" & pieces(teller) & "|", "|" & RealBookingnr & "|") > 0 Then
                    g.DrawLine(pen3, 0 + i * 2 + 1, 0, 0 + i * 2 + 1, 13)
                ElseIf pieces(teller) <> "0" Then
                    g.DrawLine(pen4, 0 + i * 2 + 1, 0, 0 + i * 2 + 1, 13)
                End If
            End If
        Next

        ' Hour numbers, each with a tick mark above it, are drawn at fixed pixel positions in the
        ' configured timeline number colour.
        Dim fnt As New Font("Verdana", 8, FontStyle.Bold)
        g.DrawString("'", fnt, Timesep, 21, -1)
        g.DrawString("8", fnt, Timesep, 19, 2)

        g.DrawString("'", fnt, Timesep, 117, -1)
        g.DrawString("12", fnt, Timesep, 110, 2)

        g.DrawString("'", fnt, Timesep, 141, -1)
        g.DrawString("13", fnt, Timesep, 135, 2)
        g.DrawString("'", fnt, Timesep, 213, -1)
        g.DrawString("16", fnt, Timesep, 207, 2)
        teller = 0
        fnt.Dispose()
        g.Dispose()
        Return bmp1
    End Function

    ''' <summary>
    ''' Last non-zero grid size; keeps the labels in place while a rebuild has the grid fields at 0.
    ''' </summary>
    Dim ar, ak As Integer
    ''' <summary>
    ''' Refreshes the clock, department and date labels on each tick and centres each one on the
    ''' last grid column, measuring text in the label font sizes. The clock sits 40 pixels below the
    ''' middle of the last row, and the other labels sit at fixed offsets above it.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If AntalRakker > 0 Then
            ar = AntalRakker
        End If
        If AntalKolonner > 0 Then
            ak = AntalKolonner
        End If

        Ur.Text = Date.Now.ToShortTimeString
        Afd.Text = Titel_afd
        dat.Text = Now.Date.Day & "/" & Now.Date.Month
        Ur.BackColor = PictureBox1.BackColor
        Afd.BackColor = PictureBox1.BackColor
        Afd1.BackColor = PictureBox1.BackColor
        dat.BackColor = PictureBox1.BackColor
        Dim TextFont As Font = New Font("Verdana", 26, FontStyle.Bold)
        Dim textSize As Integer
        Dim afkast As Integer
        Dim g As Graphics = Me.CreateGraphics
        textSize = g.MeasureString(Ur.Text, TextFont).Width
        g.Dispose()
        ' E.g. H1 = 257 and 4 rows give Ur.Top = 267 * 3 + 128.5 + 40, rounded to 970; with W1 =
        ' 371 and 5 columns, the centre is at x = 1905 - 185.5 = 1719.5.
        Ur.Top = ((H1 + 10) * (ar - 1) + H1 / 2) + 40
        Ur.Left = ((W1 + 10) * ak) - (W1 / 2) - (textSize / 2)


        TextFont = New Font("Verdana", 18)
        afkast = W1 + 10
        g = Me.CreateGraphics
        ' A department title "line1|line2" is split over Afd and Afd1. Afd1 is set and shown only
        ' when there are exactly two parts, and is cleared and hidden otherwise.
        Dim Person() As String = Afd.Text.Split(New Char() {"|"c})
        ' Afd.Text was reset from Titel_afd above, so splitting it again on every tick does not
        ' lose the second line.
        Afd.Text = Person(0)
        textSize = g.MeasureString(Afd.Text, TextFont).Width
        g.Dispose()
        Afd.Top = Ur.Top - 130
        Afd.Left = ((W1 + 10) * ak) - (W1 / 2) - (textSize / 2)
        If Person.Length = 2 Then
            Afd1.Text = Person(1)
            g = Me.CreateGraphics
            textSize = g.MeasureString(Afd1.Text, TextFont).Width
            g.Dispose()
            Afd1.Top = Ur.Top - 90
            Afd1.Left = ((W1 + 10) * ak) - (W1 / 2) - (textSize / 2)
            Afd1.Visible = True
        Else
            Afd1.Text = ""
            Afd1.Visible = False
        End If


        g = Me.CreateGraphics
        TextFont = New Font("Verdana", 26, FontStyle.Bold)
        textSize = g.MeasureString(dat.Text, TextFont).Width
        g.Dispose()
        dat.Top = Ur.Top - 55
        dat.Left = ((W1 + 10) * ak) - (W1 / 2) - (textSize / 2)
        dat.Visible = True
        Ur.Visible = True
        Afd.Visible = True
    End Sub


    ''' <summary>
    ''' Shuts the machine down during 18:01, and rebuilds the whole display when the configuration
    ''' row's opdater value changes.
    ''' </summary>
    Private Sub TimerOpdater_Tick(sender As Object, e As EventArgs) Handles TimerOpdater.Tick

        Dim conn As New SqlConnection
        Try
            ' A minute greater than 0 and less than 2 means only minute 1 of hour 18.
            If Date.Now.Hour = 18 And Date.Now.Minute > 0 And Date.Now.Minute < 2 Then
                Process.Start("ShutDown", "/s")
            End If

            conn.ConnectionString = DatoHelper.conn(0)
            conn.Open()
            Dim ds As New DataSet
            Dim sql As String = "SELECT TOP 1 * FROM RumOversigt1 where Id1 = @Id1 and Lnogle = @Lnogle"
            Dim adapter_opdater As New SqlDataAdapter(sql, conn)
            adapter_opdater.SelectCommand.Parameters.AddWithValue("@Id1", oversigt_Afd)
            adapter_opdater.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
            adapter_opdater.Fill(ds, "opdater")
            ' If anything here throws, the catch below clears Opdateret_sidst, so the next
            ' successful tick sees a change and rebuilds, unless the stored value is itself empty.
            If Opdateret_sidst <> ds.Tables("opdater").Rows(0).Item("opdater").ToString Then
                Opdateret_sidst = ds.Tables("opdater").Rows(0).Item("opdater").ToString()
                ' All shared layout state goes back to its start values, so Oversigt_Load lays the
                ' tiles out from the top left again and writes a new timestamp.
                AntalPersoner = 0

                H1 = 0
                W1 = 0

                AntalRakker = 0
                AntalKolonner = 0
                AntalLokalerKolonner = 0
                AntalLokaleRakker = 0
                dagens_dato_er_skrevet = False
                ' A new canvas and a new graphics object replace the old ones before the rebuild;
                ' the old bitmap is kept until the rebuild is done.
                Frontgraphics.Dispose()
                Dim Gammel_front As Bitmap = Front
                Front = New Bitmap(W, H)
                Frontgraphics = Graphics.FromImage(Front)
                Oversigt_Load()
                ' If Oversigt_Load returned before showing the new canvas, PictureBox1 still shows
                ' the old bitmap, so that bitmap is kept rather than disposed.
                If PictureBox1.Image IsNot Gammel_front Then
                    Gammel_front.Dispose()
                End If
            End If


            conn.Close()
        Catch
            conn.Close()
            Opdateret_sidst = ""
        End Try

    End Sub
End Class
