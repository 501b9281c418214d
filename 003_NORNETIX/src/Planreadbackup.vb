' Shows a read-only weekly room plan for a chosen week, loaded from an encrypted backup text file.
' Picking a week from the calendar, the arrow and today pictures, or at form load runs Datomandag.
' Datomandag snaps the selection to its Monday, sets Datestart and then Dateslut. The change of
' Dateslut raises Plan_udfyld, which finds that week's backup file, decrypts it and fills
' DataGridView1 one room row at a time. TjekStatus recolours the day cells to highlight whole-word
' matches of the search box text, and printing runs it in a print mode before handing the grid to
' PrintDGVreadbackup.
Imports System.Data.SqlClient
Imports System.IO
Public Class Planreadbackup
    Dim plannr As Integer
    Dim constring As String
    Dim navn(2000, 2) As String
    ''' <summary>
    ''' Lookup table for nr2bruger and nr2navn: column 0 holds the id matched inside square
    ''' brackets, column 1 the text nr2bruger puts in its place, and columns 2 and 3 the text and
    ''' optional parenthesised suffix used by nr2navn; only rows 0 to Maxnavnid - 1 are read.
    ''' </summary>
    Dim navnid(2000, 3) As String
    Dim navne As String
    Dim Maxnavnid1 As Integer
    Dim Maxnavnid As Integer
    Dim Maxgridrow As Integer
    Dim Ekstrarow As Integer
    Dim tjek As Integer = 0
    ''' <summary>
    ''' Monday of the shown week as a yyyyMMdd number, set by Datomandag; Ugedato2 holds the Sunday
    ''' of the same week in the same form.
    ''' </summary>
    Dim Ugedato As Integer
    Dim Ugedato2 As Integer
    Dim myDate As Date = Now
    Dim nyplan As Integer = 0
    Dim plancopy As Integer
    Dim planid As String
    Dim startupcheck As Integer=0
    ''' <summary>
    ''' Builds the eight grid columns in code, then selects the current week; the Datomandag call at
    ''' the end is what starts the first load, since it changes Dateslut when Dateslut's value
    ''' differs.
    ''' </summary>
    Private Sub Plan_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        'DateHandling
        Datotop.Text = "Uge:" & DatoHelper.Date2Weeknumber(Date.Now.Date) & " - " & Date.Now.Date
        WindowState = FormWindowState.Maximized
        DataGridView1.Columns.Add("Rum", "Rum")
        DataGridView1.Columns.Add("Mandag", "Mandag")
        DataGridView1.Columns.Add("Tirsdag", "Tirsdag")
        DataGridView1.Columns.Add("Onsdag", "Onsdag")
        DataGridView1.Columns.Add("Torsdag", "Torsdag")
        DataGridView1.Columns.Add("Fredag", "Fredag")
        DataGridView1.Columns.Add("Lørdag", "Lørdag")
        DataGridView1.Columns.Add("Søndag", "Søndag")

        DataGridView1.Columns("Mandag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView1.Columns("Tirsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView1.Columns("Onsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView1.Columns("Torsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView1.Columns("Fredag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView1.Columns("Lørdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView1.Columns("Søndag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' Only Rum stays editable; the day cells are display-only.
        DataGridView1.Columns("Mandag").ReadOnly = True
        DataGridView1.Columns("Tirsdag").ReadOnly = True
        DataGridView1.Columns("Onsdag").ReadOnly = True
        DataGridView1.Columns("Torsdag").ReadOnly = True
        DataGridView1.Columns("Fredag").ReadOnly = True
        DataGridView1.Columns("Lørdag").ReadOnly = True
        DataGridView1.Columns("Søndag").ReadOnly = True

        ' Sorting is turned off so rows stay in the order read from the file.
        DataGridView1.Columns("Rum").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Mandag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Tirsdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Onsdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Torsdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Fredag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Lørdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Søndag").SortMode = DataGridViewColumnSortMode.NotSortable

        Ugedato = Datomandag(Date.Now.Date)
    End Sub
    ''' <summary>
    ''' Runs whenever Dateslut changes, which Datomandag causes only after it has set Datestart, so
    ''' Datestart already holds the new Monday when the file name is built from it below.
    ''' </summary>
    Private Sub Plan_udfyld(sender As System.Object, e As System.EventArgs) Handles Dateslut.ValueChanged
        ' Source label for the status text: stays fællesdrev when the newest folder path contains
        ' @Planertxt, otherwise becomes lokal PC.
        Dim sending As String = "fællesdrev"
        Dim thisbackup As String = ""
        If Not File.Exists(thisbackup) Then
            thisbackup=""
            ' The name is the folder, then Planbackup without "?" and outer spaces, with æ, ø and å
            ' folded to a, o and a, then "_", the Monday as a short date in the current culture
            ' with "/" as "-", and ".txt", as Backup_Plans_Tlf writes it.
            If File.Exists(Login_Offline.Newest_Folder() & Login_Offline.Planbackup.Replace("?", "").Replace("æ", "a").Replace("ø", "o").Replace("å", "a").Trim & "_" & Datestart.Value.ToShortDateString.Replace("/", "-") & ".txt") Then
                thisbackup = Login_Offline.Newest_Folder() & Login_Offline.Planbackup.Replace("?", "").Replace("æ", "a").Replace("ø", "o").Replace("å", "a").Trim & "_" & Datestart.Value.ToShortDateString.Replace("/", "-") & ".txt"
                If InStr(Login_Offline.Newest_Folder(),"@Planertxt")=0 Then
                    sending = "lokal PC"
                End If
            End If

        End If
        ' Clearing first means a missing or unreadable file leaves an empty grid rather than the
        ' previous week's rows.
        DataGridView1.Rows.Clear()
        If thisbackup <> "" Then

            Try
                ' Open the text file
                Dim Fil_info As New FileInfo(thisbackup)
                Dim fileContent As String
                Using reader As New StreamReader(thisbackup)
                    ' The whole file is one encrypted text that is decrypted before any parsing,
                    ' so a file that cannot be read or decrypted ends in the catch below.
                    fileContent = TripleDES.DecryptAES(reader.ReadToEnd())
                End Using
                Dim filelength = fileContent.Length

                Dim where As Integer

                ' Fields are ';'-terminated. InStr is 1-based, so for "12;abc" it returns 3;
                ' Substring(0, 2) then gives "12" and Substring(3, 3) gives "abc". The same
                ' cut-and-trim pattern repeats for every field below.
                where = InStr(fileContent, ";")
                If where > 0 Then
                    ' The first field is the week text, shown in Sidst together with the source
                    ' label and the file's last write time.
                    Sidst.Text = "Backup fra: Uge" & fileContent.Substring(0, where - 1) & " Hentet fra " & sending & " Opdateret: " & Fil_info.LastWriteTime
                    ' Remove the used portion from the content
                    fileContent = fileContent.Substring(where, fileContent.Length - where)

                    Sog.Enabled = True
                    Sog.Enabled = True

                    Dim header As String
                    ' The second field is read into header and then overwritten by the first room
                    ' name, so it never reaches the grid.
                    If InStr(fileContent, ";") > 0 Then
                        ' get the header field
                        where = InStr(fileContent, ";")
                        header = fileContent.Substring(0, where - 1).Replace(vbCrLf, "")
                        ' Remove the used portion from the content
                        fileContent = fileContent.Substring(where, fileContent.Length - where)
                    End If
                    'now get the Data
                    While fileContent.Length > 7

                        ' get the first control, Rum
                        where = InStr(fileContent, ";")
                        ' Whatever follows the previous record's last ';', such as a line break,
                        ' ends up in this room field, so only this field has CRLF removed; day
                        ' fields keep their line breaks, which TjekStatus treats as word
                        ' separators.
                        header = fileContent.Substring(0, where - 1).Replace(vbCrLf, "")
                        ' Remove the used portion from the content
                        fileContent = fileContent.Substring(where, fileContent.Length - where)
                        ' get the 2. control, Mandag
                        where = InStr(fileContent, ";")
                        Dim header1 = fileContent.Substring(0, where - 1)
                        ' Remove the used portion from the content
                        fileContent = fileContent.Substring(where, fileContent.Length - where)
                        ' get the 3. control, Tirsdag
                        where = InStr(fileContent, ";")
                        Dim header2 = fileContent.Substring(0, where - 1)
                        ' Remove the used portion from the content
                        fileContent = fileContent.Substring(where, fileContent.Length - where)
                        ' get the 4. control, Onsdag
                        where = InStr(fileContent, ";")
                        Dim header3 = fileContent.Substring(0, where - 1)
                        ' Remove the used portion from the content
                        fileContent = fileContent.Substring(where, fileContent.Length - where)
                        ' get the 5. control, Torsdag
                        where = InStr(fileContent, ";")
                        Dim header4 = fileContent.Substring(0, where - 1)
                        ' Remove the used portion from the content
                        fileContent = fileContent.Substring(where, fileContent.Length - where)
                        ' get the 6. control, Fredag
                        where = InStr(fileContent, ";")
                        Dim header5 = fileContent.Substring(0, where - 1)
                        ' Remove the used portion from the content
                        fileContent = fileContent.Substring(where, fileContent.Length - where)
                        ' get the 7. control, Lørdag
                        where = InStr(fileContent, ";")
                        Dim header6 = fileContent.Substring(0, where - 1)
                        ' Remove the used portion from the content
                        fileContent = fileContent.Substring(where, fileContent.Length - where)
                        ' get the 8. control, Søndag
                        where = InStr(fileContent, ";")
                        Dim header7 = fileContent.Substring(0, where - 1)
                        ' Remove the used portion from the content
                        fileContent = fileContent.Substring(where, fileContent.Length - where)
                        DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
                        DataGridView1.Rows.Add(header, header1, header2, header3, header4, header5, header6, header7)
                    End While
                    ' Reapplies the search highlight to the new rows when the search box already
                    ' holds text.
                    If Sog.Text <> "" Then TjekStatus(0)
                Else
                    MsgBox("Ugen er ikke oprettet/ eller hentet til lokal disk")
                End If


            Catch ex As Exception
                ' Handle any exceptions (e.g., file not found, unable to read, etc.)
                MsgBox("Fejl under indlæsning")
            End Try


        Else
            MsgBox("Ugen er ikke oprettet/ eller hentet til lokal disk")
        End If
        ' Headers are set even when no file was found, so they always show the selected week's
        ' dates, Monday at offset 0 through Sunday at 6.
        DataGridView1.Columns("Mandag").HeaderCell.Value = "Mandag " & vbCrLf & Datestart.Value.AddDays(0).Date
        DataGridView1.Columns("Tirsdag").HeaderCell.Value = "Tirsdag " & vbCrLf & Datestart.Value.AddDays(1).Date
        DataGridView1.Columns("Onsdag").HeaderCell.Value = "Onsdag " & vbCrLf & Datestart.Value.AddDays(2).Date
        DataGridView1.Columns("Torsdag").HeaderCell.Value = "Torsdag " & vbCrLf & Datestart.Value.AddDays(3).Date
        DataGridView1.Columns("Fredag").HeaderCell.Value = "Fredag " & vbCrLf & Datestart.Value.AddDays(4).Date
        DataGridView1.Columns("Lørdag").HeaderCell.Value = "Lørdag " & vbCrLf & Datestart.Value.AddDays(5).Date
        DataGridView1.Columns("Søndag").HeaderCell.Value = "Søndag " & vbCrLf & Datestart.Value.AddDays(6).Date
    End Sub
    ''' <summary>
    ''' Turns a comma-separated list of bracketed ids into one entry per line. With navnid(0,0) =
    ''' "7" and navnid(0,1) = "X", "[7],[9]" becomes "X" and "[9]" on two lines, since an id with no
    ''' row in the table is left as it is.
    ''' </summary>
    Public Function nr2bruger(ByVal dat As String)

        For n = 0 To Maxnavnid - 1
            dat = dat.Replace("[" & navnid(n, 0) & "]", navnid(n, 1))
        Next
        dat = dat.Replace(",", Environment.NewLine)
        Return dat
    End Function
    ''' <summary>
    ''' Works like nr2bruger but uses column 2, adding column 3 in parentheses only when it is
    ''' longer than one character, so an empty or one-character suffix is left out.
    ''' </summary>
    Public Function nr2navn(ByVal dat As String)

        For n = 0 To Maxnavnid - 1
            If navnid(n, 3).Length > 1 Then
                dat = dat.Replace("[" & navnid(n, 0) & "]", navnid(n, 2) & " (" & navnid(n, 3) & ")")
            Else
                dat = dat.Replace("[" & navnid(n, 0) & "]", navnid(n, 2))
            End If
        Next
        dat = dat.Replace(",", Environment.NewLine)
        Return dat
    End Function
    ''' <summary>
    ''' Walks the seven day columns (cell index 1 to 7; Rum is never touched) row by row. Each cell
    ''' is first reset to black text and, outside LightGray rows, a white background, then checked
    ''' for a match when the search box has text. The argument is only compared with "Print";
    ''' callers pass 0, which becomes "0". The return value is always 0.
    ''' </summary>
    Public Function TjekStatus(ByVal dat As String)

        With DataGridView1

            ' Setting the cells at first row of the DataGridView
            Dim H1 As Integer = 0
            Dim H2 As Integer = 0
            Dim H4 As Integer
            Dim H3 As Integer
            For H2 = 0 To 6
                Do While H1 < DataGridView1.Rows.Count
                    H4 = H1
                    H3 = H2 + 1
                    If DataGridView1.Rows(H4).DefaultCellStyle.BackColor <> Color.LightGray Then
                        DataGridView1.Rows(H4).Cells(H3).Style.BackColor = Color.White
                    End If
                    DataGridView1.Rows(H4).Cells(H3).Style.ForeColor = Color.Black
                    If Sog.Text <> "" Then
                        ' Wrapping in '*' lets the cell's start and end count as boundaries, so
                        ' the search text matches only as a whole token bounded by the cell edges,
                        ' CRLF or a space. The search text is upper-cased but the cell text is
                        ' not, so only upper-case cell text can match: searching "ab" hits a cell
                        ' "AB" & CRLF & "CD" through "*AB" & CRLF, but not a cell "ABC".
                        Dim txttjek As String = "*" & DataGridView1.Rows(H4).Cells(H3).Value & "*"
                        If InStr(txttjek, "*" & Sog.Text.ToUpper & "*") > 0 Or InStr(txttjek, "*" & Sog.Text.ToUpper & vbCrLf) > 0 Or InStr(txttjek, vbCrLf & Sog.Text.ToUpper & "*") > 0 Or
                        InStr(txttjek, vbCrLf & Sog.Text.ToUpper & vbCrLf) > 0 Or InStr(txttjek, vbCrLf & Sog.Text.ToUpper & " ") > 0 Or InStr(txttjek, " " & Sog.Text.ToUpper & vbCrLf) > 0 Or InStr(txttjek, " " & Sog.Text.ToUpper & " ") > 0 Or
                        InStr(txttjek, "*" & Sog.Text.ToUpper & " ") > 0 Or InStr(txttjek, " " & Sog.Text.ToUpper & "*") > 0 Then
                            ' On screen a match is shown inverted, white on black; for printing it
                            ' stays black on white. Rows whose default background is LightGray
                            ' keep that background in both modes.
                            If dat = "Print" Then
                                DataGridView1.Rows(H4).Cells(H3).Style.ForeColor = Color.Black
                            Else
                                DataGridView1.Rows(H4).Cells(H3).Style.ForeColor = Color.White
                            End If
                            If DataGridView1.Rows(H4).DefaultCellStyle.BackColor <> Color.LightGray Then
                                If dat = "Print" Then
                                    DataGridView1.Rows(H4).Cells(H3).Style.BackColor = Color.White
                                Else
                                    DataGridView1.Rows(H4).Cells(H3).Style.BackColor = Color.Black
                                End If
                            End If
                        Else
                            ' While a search is active, every non-matching cell is greyed out.
                            DataGridView1.Rows(H4).Cells(H3).Style.ForeColor = Color.Gray

                        End If
                    End If
                    H1 = H1 + 1
                Loop
                ' H1 goes back to 0 so the next column is scanned from the first row.
                H1 = 0
            Next H2

        End With
        Return 0
    End Function
    ''' <summary>
    ''' Ignores its argument and works from MonthCalendar1.SelectionStart. nydage maps DayOfWeek
    ''' (Sunday = 0) to days since Monday, so a Wednesday (3) steps back 2 days and a Sunday (0)
    ''' steps back 6.
    ''' </summary>
    Public Function Datomandag(ByVal dat As String)
        Dim nydage(7) As Integer
        nydage(0) = 6
        nydage(1) = 0
        nydage(2) = 1
        nydage(3) = 2
        nydage(4) = 3
        nydage(5) = 4
        nydage(6) = 5
        Datestart.Value = MonthCalendar1.SelectionStart.Date.AddDays(-nydage(MonthCalendar1.SelectionStart.DayOfWeek))
        ' Builds yyyyMMdd by position from the date's default string, which assumes it begins
        ' dd?MM?yyyy: the pieces at offsets 6, 3 and 0 become year, month and day, and the joined
        ' digits are converted into the Integer.
        Ugedato = Datestart.Value.Date.ToString.Substring(6, 4) & Datestart.Value.Date.ToString.Substring(3, 2) & Datestart.Value.Date.ToString.Substring(0, 2)
        Ugedato2 = Datestart.Value.AddDays(6).Date.ToString.Substring(6, 4) & Datestart.Value.AddDays(6).Date.ToString.Substring(3, 2) & Datestart.Value.AddDays(6).Date.ToString.Substring(0, 2)
        ' Setting Dateslut last raises its ValueChanged and so reloads the grid; if Dateslut
        ' already holds that date, no event fires and the grid is not reloaded.
        Dateslut.Value = Datestart.Value.AddDays(6)
        Return (Ugedato)
    End Function

    ''' <summary>
    ''' Raised when the user selects a date; updates the week label and reloads through Datomandag.
    ''' </summary>
    Private Sub MonthCalendar1_DateChanged(sender As System.Object, e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        nyplan = 0
        Datotop.Text = "Uge:" & DatoHelper.Date2Weeknumber(MonthCalendar1.SelectionStart.Date) & " - " & MonthCalendar1.SelectionStart.Date
        Ugedato = Datomandag(MonthCalendar1.SelectionStart.Date)
    End Sub

    ''' <summary>
    ''' Clicking the week label shows the calendar; MouseLeave on the calendar hides it again.
    ''' </summary>
    Private Sub Datotop_TextChanged(sender As Object, e As EventArgs) Handles Datotop.Click
        MonthCalendar1.Visible = True
    End Sub

    Private Sub MonthCalendar1__mouseon(sender As Object, e As EventArgs) Handles MonthCalendar1.MouseHover
        MonthCalendar1.Visible = True
    End Sub
    Private Sub MonthCalendar1__mouseleave(sender As Object, e As EventArgs) Handles MonthCalendar1.MouseLeave
        MonthCalendar1.Visible = False
    End Sub
    ''' <summary>
    ''' Re-runs the highlight on every keystroke; an empty box only resets all cells to their plain
    ''' colours.
    ''' </summary>
    Private Sub Sog_TextChanged(sender As Object, e As EventArgs) Handles Sog.TextChanged
        TjekStatus(0)
    End Sub
    Private Sub LukToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LukToolStripMenuItem.Click
        Close()
    End Sub

    ''' <summary>
    ''' Places the grid below the menu and search box and sizes it to the form, minus 100 pixels of
    ''' height and 8 of width; Sidst is placed 200 pixels left of the form's horizontal centre.
    ''' </summary>
    Private Sub lase_TextChanged(sender As Object, e As EventArgs) Handles MyBase.Resize
        DataGridView1.ScrollBars = ScrollBars.Vertical

        DataGridView1.Top = 52
        DataGridView1.Left = 0

        MenuStrip1.Items(1).Visible = False
        DataGridView1.Height = Me.Size.Height - 100
        DataGridView1.Width = Me.Size.Width - 8
        Label2.Top = 32
        Label2.Left = 170
        Sog.Top = 28
        Sog.Left = 200
        Sidst.Left = Me.Size.Width / 2 - 200
        MenuStrip1.Items(1).Visible = True
    End Sub

    ''' <summary>
    ''' Fetches the plan row matching the local key and planid, writes its Planpdf bytes to a fixed
    ''' PDF file under HOStemp and opens it through Process.Start; Rows(0) throws when no row
    ''' matches.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs)
        System.IO.Directory.CreateDirectory(DrevC("n") & "\Nornetix\HOStemp")

        constring = (DatoHelper.conn(0))

        Dim conn = New SqlConnection
        conn.ConnectionString = constring

        conn.Open()

        Dim dataset = New DataSet
        Dim sql As String = "SELECT * FROM [plan] where Lnogle = @Lnogle and id = @id"
        Dim adp = New SqlDataAdapter(sql, conn)
        adp.SelectCommand.Parameters.AddWithValue("@Lnogle", ParameterGrouddata.Lokalnogle)
        adp.SelectCommand.Parameters.AddWithValue("@id", planid)
        adp.Fill(dataset, "Plan")
        Dim data0 As Array
        data0 = dataset.Tables("Plan").Rows(0).Item("Planpdf")
        Dim arraySize As Long = UBound(data0) + 1

        ' The same temp file is reused for every plan; if deleting it fails, the message says the
        ' plan is open and nothing is written or opened.
        If File.Exists(DrevC("n") & "\Nornetix\HOStemp\" & "Planpdf" & ".pdf") Then
            Try
                File.Delete(DrevC("n") & "\Nornetix\HOStemp\" & "Planpdf" & ".pdf")
            Catch ex As Exception
                MsgBox("Planen er åben")
                Return
            End Try
        End If
        Dim fs As New FileStream(DrevC("n") & "\Nornetix\HOStemp\" & "Planpdf" & ".pdf", FileMode.OpenOrCreate, FileAccess.Write)
        fs.Write(data0, 0, arraySize)
        fs.Close()
        dataset = Nothing

        conn.Close()
        conn = Nothing
        Process.Start(DrevC("n") & "\Nornetix\HOStemp\" & "Planpdf" & ".pdf")

    End Sub


    ''' <summary>
    ''' Steps the calendar back one week and repeats the label update and week reload done in
    ''' MonthCalendar1_DateChanged; SelectionEnd is collapsed onto the same day.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        MonthCalendar1.SelectionStart = MonthCalendar1.SelectionStart.AddDays(-7)
        MonthCalendar1.SelectionEnd = MonthCalendar1.SelectionStart
        nyplan = 0
        Datotop.Text = "Uge:" & DatoHelper.Date2Weeknumber(MonthCalendar1.SelectionStart.Date) & " - " & MonthCalendar1.SelectionStart.Date
        Ugedato = Datomandag(MonthCalendar1.SelectionStart.Date)
    End Sub

    ''' <summary>
    ''' Steps the calendar forward one week; otherwise works like PictureBox1_Click.
    ''' </summary>
    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        MonthCalendar1.SelectionStart = MonthCalendar1.SelectionStart.AddDays(7)
        MonthCalendar1.SelectionEnd = MonthCalendar1.SelectionStart
        nyplan = 0
        Datotop.Text = "Uge:" & DatoHelper.Date2Weeknumber(MonthCalendar1.SelectionStart.Date) & " - " & MonthCalendar1.SelectionStart.Date
        Ugedato = Datomandag(MonthCalendar1.SelectionStart.Date)
    End Sub

    ''' <summary>
    ''' Jumps the calendar to today; otherwise works like PictureBox1_Click.
    ''' </summary>
    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        MonthCalendar1.SelectionStart = Now
        MonthCalendar1.SelectionEnd = Now
        nyplan = 0
        Datotop.Text = "Uge:" & DatoHelper.Date2Weeknumber(MonthCalendar1.SelectionStart.Date) & " - " & MonthCalendar1.SelectionStart.Date
        Ugedato = Datomandag(MonthCalendar1.SelectionStart.Date)
    End Sub

    Private Sub MenuStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MenuStrip1.ItemClicked
    End Sub

    ''' <summary>
    ''' Opens PlanPersonlig only for a logged-in user whose PlanAnsat is above 0; otherwise it shows
    ''' a message and stops.
    ''' </summary>
    Private Sub PrintPersonligPlanToolStripMenuItem_Click(sender As Object, e As EventArgs)

        If Logon_user Is Nothing Then
            MsgBox("Du skal først logge ind - prøv igen!!")
            Exit Sub
        End If
        If Logon_user.PlanAnsat > 0 Then
            PlanPersonlig.Show()

        Else
            MsgBox("Du er ikke oprettet på en arbejdsplan!!")
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Switches the highlight to print colours, prints, then restores the screen colours. Column
    ''' widths are read before the print call and written back afterwards, together with a fixed
    ''' font, visible day columns, Fill sizing and a fresh height for each row, so the on-screen
    ''' layout after printing matches what was shown before.
    ''' </summary>
    Private Sub PrintDenneUgeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintDenneUgeToolStripMenuItem.Click
        TjekStatus("Print")
        Dim rumwid As Integer = DataGridView1.Columns("Rum").Width
        Dim mandagwid As Integer = DataGridView1.Columns("Mandag").Width
        Dim tirsdagwid As Integer = DataGridView1.Columns("Tirsdag").Width
        Dim onsdagwid As Integer = DataGridView1.Columns("Onsdag").Width
        Dim torsdagwid As Integer = DataGridView1.Columns("Torsdag").Width
        Dim fredagwid As Integer = DataGridView1.Columns("Fredag").Width
        Dim lørdagwid As Integer = DataGridView1.Columns("Lørdag").Width
        Dim søndagwid As Integer = DataGridView1.Columns("Søndag").Width
        PrintDGVreadbackup.Print_DataGridView(DataGridView1)
        TjekStatus(0)

        DataGridView1.Font = New Font("Microsoft Sans Serif", 8.25)
        DataGridView1.Columns("Mandag").Visible = True
        DataGridView1.Columns("Tirsdag").Visible = True
        DataGridView1.Columns("Onsdag").Visible = True
        DataGridView1.Columns("Torsdag").Visible = True
        DataGridView1.Columns("Fredag").Visible = True
        DataGridView1.Columns("Lørdag").Visible = True
        DataGridView1.Columns("Søndag").Visible = True
        DataGridView1.Columns("Rum").Width = rumwid
        DataGridView1.Columns("Mandag").Width = mandagwid
        DataGridView1.Columns("Tirsdag").Width = tirsdagwid
        DataGridView1.Columns("Onsdag").Width = onsdagwid
        DataGridView1.Columns("Torsdag").Width = torsdagwid
        DataGridView1.Columns("Fredag").Width = fredagwid
        DataGridView1.Columns("Lørdag").Width = lørdagwid
        DataGridView1.Columns("Søndag").Width = søndagwid
        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        Dim rows1 As Integer
        While rows1 < DataGridView1.Rows.Count
            DataGridView1.AutoResizeRow(rows1)
            rows1 = rows1 + 1
        End While

    End Sub


End Class
