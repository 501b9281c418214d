' Loads a read-only weekly plan view and formats its cell text. On load, the form builds the grid
' columns and caches this department's users, plan headings and plan types. It also creates the
' hidden popup helpers. The two cell functions turn stored text into display text by handling name
' tags in square brackets: a tag is dropped when the person's two day flags are both "0", and kept
' otherwise. Both functions read shared class state such as allenavn, Allemaxnavnid1, plannr and
' ShowCodeAndPay, not only their parameters.
Partial Public Class Planread2_new
    Inherits System.Windows.Forms.Form

    Private Sub Plan_Load() Handles MyBase.Load


        TimerUpdate.Enabled = True
        TimerCheckIn.Enabled = True

        DataGridView1.DoubleBuffered(True)

        ' Only a logged-on user gets the wish-plan menu check and the user label; with no user,
        ' CheckInCardReg and LoginButton keep their values.
        If Plan_funk.Logon_user IsNot Nothing Then
            Dim strSQL As String = "SELECT * FROM WishPlanAdmin WHERE  OpenForUser = 'True' and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = '" & plannr & "'"
            Dim ds_wish As New DataSet
            ds_wish = connect_db.SQL_con(strSQL, "Wish", "Planread2 Plan_Load", Nothing, False, True, "", "")
            ' The wish-plan menu item appears only when at least one WishPlanAdmin row for this
            ' department key and plan is open for users.
            If ds_wish.Tables("Wish").Rows.Count > 0 Then
                OenskePlanToolStripMenuItem.Visible = True
            Else
                OenskePlanToolStripMenuItem.Visible = False
            End If

            CheckInCardReg = Plan_funk.Logon_user.Id1

            LoginButton.Text = "Bruger: " & DatoHelper.Id1toID(CheckInCardReg, "")

        End If

        ' Builds a comma list, with a trailing comma, of column 1 for each MTT code whose column 4
        ' is "0"; for example, codes A and B give "A,B,". Because it appends with &=, a second
        ' load would add the codes again.
        For j As Integer = 0 To ParameterMttKoder_Helligdage.maxMTTKoder - 1
            If ParameterMttKoder_Helligdage.MTTKoder(j, 4) = "0" Then
                AktivFremmode &= ParameterMttKoder_Helligdage.MTTKoder(j, 1) & ","
            End If
        Next

        ' The exchange list box and the symbol label are created hidden and added to the form;
        ' their mouse handlers live in Plan_exchange and Plan_Symbol.
        exchange_ListBox = New myListBox1
        AddHandler exchange_ListBox.MouseLeave, AddressOf Plan_exchange.Leave_exchange_read2
        Me.Controls.Add(exchange_ListBox)
        exchange_ListBox.Visible = False

        Symbol_text = New Label
        Symbol_text.Visible = False
        Symbol_text.BackColor = Color.LightYellow
        AddHandler Symbol_text.MouseEnter, AddressOf Plan_Symbol.Enter_Symbol_text_Read2
        Me.Controls.Add(Symbol_text)

        BringToFront()

        constring = DatoHelper.conn(0)

        Dim I As Integer

        Datotop.Text = "Uge:" & DatoHelper.Date2Weeknumber(Date.Now.Date) & " - " & Date.Now.Date

        Me.WindowState = FormWindowState.Maximized

        DataGridView1.Columns.Clear()

        ' Layout is Rum, then each weekday followed by its "1" companion, then metadata columns.
        ' Every later Columns(...) lookup uses these names, so renaming one here makes those
        ' lookups fail.
        DataGridView1.Columns.Add("Rum", "Funktioner")
        DataGridView1.Columns.Add("Mandag", "Mandag")
        DataGridView1.Columns.Add("Mandag1", "Mandag1")
        DataGridView1.Columns.Add("Tirsdag", "Tirsdag")
        DataGridView1.Columns.Add("Tirsdag1", "Tirsdag1")
        DataGridView1.Columns.Add("Onsdag", "Onsdag")
        DataGridView1.Columns.Add("Onsdag1", "Onsdag1")
        DataGridView1.Columns.Add("Torsdag", "Torsdag")
        DataGridView1.Columns.Add("Torsdag1", "Torsdag1")
        DataGridView1.Columns.Add("Fredag", "Fredag")
        DataGridView1.Columns.Add("Fredag1", "Fredag1")
        DataGridView1.Columns.Add("Lørdag", "Lørdag")
        DataGridView1.Columns.Add("Lørdag1", "Lørdag1")
        DataGridView1.Columns.Add("Søndag", "Søndag")
        DataGridView1.Columns.Add("Søndag1", "Søndag1")
        DataGridView1.Columns.Add("Nr", "Nr")
        DataGridView1.Columns.Add("Kontrol", "Kontrol")
        DataGridView1.Columns.Add("Print", "Print")
        DataGridView1.Columns.Add("EjFjern", "Ejfjern")
        DataGridView1.Columns.Add("Aben", "Aben")
        DataGridView1.Columns.Add("MinFarve", "MinFarve")
        DataGridView1.Columns.Add("Adskild", "Adskild")
        DataGridView1.Columns.Add("Fremmode_kategori", "Fremmode_kategori")
        DataGridView1.Columns.Add("Rette_af_alle", "Rette_af_alle")
        DataGridView1.Columns.Add("Type", "Type")
        DataGridView1.Columns.Add("MaxFarve", "MaxFarve")
        DataGridView1.Columns.Add("Hent", "Hent")



        ' Metadata columns stay in the grid for code to read but are hidden; several are hidden
        ' again further down, which changes nothing.
        DataGridView1.Columns("Rette_af_alle").Visible = False
        DataGridView1.Columns("Adskild").Visible = False
        DataGridView1.Columns("Aben").Visible = False
        DataGridView1.Columns("MinFarve").Visible = False
        DataGridView1.Columns("MaxFarve").Visible = False
        DataGridView1.Columns("Hent").Visible = False
        DataGridView1.Columns("Kontrol").Visible = False
        DataGridView1.Columns("Print").Visible = False
        DataGridView1.Columns("EjFjern").Visible = False
        DataGridView1.Columns("Type").Visible = False


        DataGridView1.Columns("Mandag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
        DataGridView1.Columns("Tirsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
        DataGridView1.Columns("Onsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
        DataGridView1.Columns("Torsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
        DataGridView1.Columns("Fredag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
        DataGridView1.Columns("Lørdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
        DataGridView1.Columns("Søndag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter

        ' Because hide is False, every weekday companion column is hidden.
        Dim hide As Boolean = False

        DataGridView1.Columns("Mandag1").Visible = hide
        DataGridView1.Columns("Tirsdag1").Visible = hide
        DataGridView1.Columns("Onsdag1").Visible = hide
        DataGridView1.Columns("Torsdag1").Visible = hide
        DataGridView1.Columns("Fredag1").Visible = hide
        DataGridView1.Columns("Lørdag1").Visible = hide
        DataGridView1.Columns("Søndag1").Visible = hide

        DataGridView1.Columns("Nr").Visible = False
        DataGridView1.Columns("Adskild").Visible = False
        DataGridView1.Columns("Aben").Visible = False
        DataGridView1.Columns("MinFarve").Visible = False
        DataGridView1.Columns("Kontrol").Visible = False
        DataGridView1.Columns("Print").Visible = False
        DataGridView1.Columns("EjFjern").Visible = False
        DataGridView1.Columns("Fremmode_kategori").Visible = False

        ' Day columns cannot be sorted or edited, so rows keep the order they were loaded in.
        DataGridView1.Columns("Rum").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Mandag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Tirsdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Onsdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Torsdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Fredag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Lørdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Søndag").SortMode = DataGridViewColumnSortMode.NotSortable

        DataGridView1.Columns("Rum").ReadOnly = True
        DataGridView1.Columns("Mandag").ReadOnly = True
        DataGridView1.Columns("Tirsdag").ReadOnly = True
        DataGridView1.Columns("Onsdag").ReadOnly = True
        DataGridView1.Columns("Torsdag").ReadOnly = True
        DataGridView1.Columns("Fredag").ReadOnly = True
        DataGridView1.Columns("Lørdag").ReadOnly = True
        DataGridView1.Columns("Søndag").ReadOnly = True


        I = 0
        Plan_funk.Alle_Users = New All_Users(False)

        ' AND binds tighter than OR, so the WHERE clause has two full branches, each repeating the
        ' department key and non-empty id filters: one for Aktive = 1 and one for Aktive = 3.
        Dim strSQLnavn As String = "SELECT    Bruger_a.Id1,Bruger_planer.id,Bruger_a.Navn,Lokal FROM Bruger_a INNER JOIN Bruger_planer ON Bruger_a.Id1 = Bruger_planer.UserID INNER JOIN Admin_afd ON Bruger_planer.Lnogle = Admin_afd.Lnogle WHERE  Bruger_planer.Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Bruger_planer.id <> '' and Aktive = 1 or Bruger_planer.Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Bruger_planer.id <> '' and Aktive = 3 order by id"

        Dim ds_i As DataSet
        ds_i = connect_db.SQL_con(strSQLnavn, "Bruger", "Planread1 Plan_Load", Nothing, False, True, "", "")

        Maxnavnid = ds_i.Tables("Bruger").Rows.Count
        ' An upper bound of Maxnavnid gives Maxnavnid + 1 rows, so with 3 users rows 0-2 hold Id1,
        ' id, Navn and Lokal, and row 3 stays empty.
        ReDim navnid(Maxnavnid, 3)
        If ds_i.Tables("Bruger").Rows.Count > 0 Then

            While I < ds_i.Tables("Bruger").Rows.Count()

                navnid(I, 0) = ds_i.Tables("Bruger").Rows(I).Item("Id1").ToString
                navnid(I, 1) = ds_i.Tables("Bruger").Rows(I).Item("id").ToString
                navnid(I, 2) = ds_i.Tables("Bruger").Rows(I).Item("Navn").ToString
                navnid(I, 3) = ds_i.Tables("Bruger").Rows(I).Item("Lokal").ToString

                I = I + 1
            End While
            I = 0
            ds_i.Clear()
        End If

        ' Only heading rows with Overskrift = '0' are kept, ordered by Gruppenr.
        Dim StrSQLplan As String = "SELECT * FROM Ugeplanadmin where  Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Overskrift = '0' order by Gruppenr"


        dsAllPlanAdmin = connect_db.SQL_con(StrSQLplan, "Ugeplanadmin", "plan_new Load", Nothing, False, True, "", "")


        Ugedato = Datomandag(Date.Now.Date)

        Sog.Focus()


        ' This query passes the plan number and department key as parameters, turning Nothing into
        ' an empty string, and excludes deleted types.
        Dim sql As String = "select * from Ugeplan_Typer where Aplan = @Aplan and Lnogle = @Lnogle  and Del <> 'True'  order by Type"
        Dim da99 As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(sql, (DatoHelper.conn(0)))
        da99.SelectCommand.Parameters.AddWithValue("@Aplan", If(plannr, ""))
        da99.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        Dim ds99 As DataSet = New DataSet
        da99.Fill(ds99, "Koder")
        With TypeListBox1
            .DataSource = ds99.Tables("Koder")
            .DisplayMember = "Type"
            .ValueMember = "Id11"
        End With

        ' PictureBox7 is shown only when the plan has at least one type.
        If TypeListBox1.Items.Count = 0 Then
            PictureBox7.Visible = False
        Else
            PictureBox7.Visible = True
        End If


        ' Runs last, after every column and control exists.
        MeResize()
    End Sub


    ''' <summary>
    ''' Returns its argument unchanged.
    ''' </summary>
    Public Function nr2(ByVal dat As String)

        Return (dat)


    End Function


    ''' <summary>
    ''' Formats one day's cell: strips time text, removes bracketed name tags whose two flags for
    ''' that day are both "0", then inserts time or phone values when asked.
    ''' </summary>
    Public Function nr2onload(ByVal dat As String, ByVal dag As Integer, ByVal InsertTime As Integer, ByVal Date_ As Date, ByVal Av_Modetider As String, ByVal startint As String, ByVal slutint As String, ByVal Koder_I_Nornetix As String, ByVal Fremmode_kategori As String)
        Dim i As Integer
        Dim s As String


        dat = Plan_funk.RemoveTimeInText(dat, ShowCodeAndPay)

        ' s is a scratch copy from which each found tag is removed, whether or not dat keeps it.
        ' Once s has no "[" left, every tag is handled and the loop stops early; a stray "[" makes
        ' it scan all Allemaxnavnid1 entries.
        i = 0
        s = dat
        While i < Allemaxnavnid1
            If InStr(dat, "[" & allenavn(i, 0, 0) & "]") > 0 Then
                s = s.Replace("[" & allenavn(i, 0, 0) & "]", "")
                ' The flags sit at column 2 + dag, indexes 0 and 1. Example: if AB is entry i, dag
                ' = 1, and allenavn(i, 3, 0) and allenavn(i, 3, 1) are both "0", then "[AB],[CD]"
                ' becomes ",[CD]".
                If allenavn(i, 2 + dag, 0) = "0" AndAlso allenavn(i, 2 + dag, 1) = "0" Then
                    dat = dat.Replace("[" & allenavn(i, 0, 0) & "]", "")
                End If

                If InStr(s, "[") = 0 Then
                    Exit While
                End If
            End If

            i = i + 1
        End While

        ' Insertion runs when InsertTime is positive, phone numbers are shown, or
        ' Fremmode_kategori is "1"; otherwise the text stays as the tag step left it.
        If InsertTime > 0 OrElse ShowPersonPhoneNumberOnPlanReadonly OrElse Fremmode_kategori = "1" Then
            dat = Plan_funk.TjekForInsertTimeValues(0, dat, InsertTime, Koder_I_Nornetix, Date_, Av_Modetider, startint, slutint,
                    plannr, Fremmode_kategori, ShowPersonPhoneNumberOnPlanReadonly, ShowCodeAndPay)
        End If


        Return (dat)

    End Function


    ''' <summary>
    ''' Compared with nr2onload, this function inserts values before resolving tags, and
    ''' Fremmode_kategori "1" alone does not trigger insertion. Kept tags are replaced by
    ''' allenavn(i, 1, 0), and dates outside the look-back window give "".
    ''' </summary>
    Public Function nr2brugerandenplanOnload(ByVal dat As String, ByVal Dag As Integer, ByVal Plan_nr As String, ByVal InsertTime As Integer, ByVal Date_ As Date, ByVal Av_Modetider As String, ByVal startint As String, ByVal slutint As String, ByVal Koder_I_Nornetix As String, ByVal Fremmode_kategori As String, Optional LookBackDays As String = "1") As Object
        Dim i As Integer
        Dim s As String

        If InsertTime > 0 OrElse ShowPersonPhoneNumberOnPlanReadonly Then
            dat = Plan_funk.TjekForInsertTimeValues(0, dat, InsertTime, Koder_I_Nornetix, Date_, Av_Modetider, startint, slutint,
                    plannr, Fremmode_kategori, ShowPersonPhoneNumberOnPlanReadonly, ShowCodeAndPay)
        End If


        ' A non-numeric LookBackDays falls back to 1; a numeric string is converted to Integer, so
        ' "2" gives a two-day window.
        Dim DageTilbage As Integer = 1

        If IsNumeric(LookBackDays) Then
            DageTilbage = LookBackDays
        Else
            DageTilbage = 1
        End If

        ' The cutoff passes through ToShortDateString, which drops the time of day, so Date_ is
        ' compared with midnight. With DageTilbage = 1, dates from yesterday onward pass, and
        ' earlier ones return "".
        If Date_ >= Date.Now.AddDays(0 _
                                     - DageTilbage).ToShortDateString Then

            i = 0
            s = dat
            While i < Allemaxnavnid1
                If InStr(dat, "[" & allenavn(i, 0, 0) & "]") > 0 Then
                    s = s.Replace("[" & allenavn(i, 0, 0) & "]", "")
                    Dim dummy As Object = New SingleUser
                    ' Employment is looked up from Datestart, not Date_, for the person key in
                    ' allenavn(i, 10, 0). The result must be a comma list with at least Dag + 1
                    ' entries, each with at least two "|" parts, for the indexing below.
                    Dim ansatDage As String = Plan_funk.Ansat_Vikar_7_dage(Datestart.Value.AddDays(0), allenavn(i, 10, 0), Plan_nr, dummy).ToString
                    Dim ArrAnsat() As String = ansatDage.Split(",")
                    Dim ArrAnsatDag() As String = ArrAnsat(Dag).Split("|")

                    ' A day entry of "0|0" removes the tag; any other, such as "1|0", replaces it
                    ' with the name in allenavn(i, 1, 0).
                    If ArrAnsatDag(0) = "0" AndAlso ArrAnsatDag(1) = "0" Then
                        dat = dat.Replace("[" & allenavn(i, 0, 0) & "]", "")
                    Else
                        dat = dat.Replace("[" & allenavn(i, 0, 0) & "]", allenavn(i, 1, 0))
                    End If

                    If InStr(s, "[") = 0 Then
                        Exit While
                    End If

                End If

                i = i + 1
            End While
            ' Commas become line breaks, so each remaining name shows on its own line.
            dat = dat.Replace(",", Environment.NewLine)
            Return dat
        End If

        Return ""

    End Function

End Class
