' Loads the week-plan reading form and prepares cell text for display. On Load it starts the
' timers, sets the wish-plan menu and signed-in user label, creates hidden helper popups, and
' builds a fixed grid layout. It also loads staff, plan-admin rows and plan types from the
' database into form-level state. The text helpers remove bracketed person tokens found in
' allenavn when the person has "0" and "0" for the given day, and insert time, phone or code
' details through Plan_funk.TjekForInsertTimeValues. nr2onload reads day values already held in
' allenavn, while nr2brugerandenplanOnload asks Plan_funk.Ansat_Vikar_7_dage per token, skips old
' dates and turns commas into line breaks.
Imports System.Data.SqlClient
Imports NORNETIX.Basal


Partial Public Class Planread1_new
    Inherits System.Windows.Forms.Form

#Region "Load"

    ''' <summary>
    ''' Runs on the form's Load event; the wish-menu and login-label steps only run when
    ''' Plan_funk.Logon_user is set, otherwise the menu item keeps its designer visibility.
    ''' </summary>
    Private Sub Plan_Load() Handles MyBase.Load

        TimerUpdate.Enabled = True
        TimerCheckIn.Enabled = True

        DataGridView1.DoubleBuffered(True)

        If Plan_funk.Logon_user IsNot Nothing Then

            Dim sqlstrWish As String =
            "SELECT * FROM WishPlanAdmin WHERE  OpenForUser = 'True' and Lnogle = '" & Lokalnogle & "' and Aplan = '" & plannr & "'"

            Dim Danwish As New DataSet
            Danwish = connect_db.SQL_con(sqlstrWish, "Wish", "Planread1 Plan_Load", Nothing, False, True, "", "")

            ' The wish menu shows when at least one WishPlanAdmin row is open for this department
            ' key and plan.
            If Danwish.Tables("Wish").Rows.Count > 0 Then
                OenskePlanToolStripMenuItem.Visible = True
            Else
                OenskePlanToolStripMenuItem.Visible = False
            End If

            CheckInCardReg = Plan_funk.Logon_user.Id1
            LoginButton.Text = "Bruger: " & DatoHelper.Id1toID(CStr(CheckInCardReg), "")
        End If

        ' Appends each MTTKoder(k, 1) whose column 4 is "0" to whatever AktivFremmode already
        ' holds, each followed by a comma; e.g. codes "S" and "F" add "S,F,".
        For k As Integer = 0 To maxMTTKoder - 1
            If MTTKoder(k, 4) = "0" Then
                AktivFremmode = AktivFremmode & MTTKoder(k, 1) & ","
            End If
        Next

        ' The exchange list box and symbol label start hidden and are added to the form, so
        ' Plan_exchange and Plan_Symbol can show them later; leaving the list or entering the
        ' label is routed to those modules.
        exchange_ListBox = New myListBox1
        AddHandler exchange_ListBox.MouseLeave, AddressOf Plan_exchange.Leave_exchange_read1
        Me.Controls.Add(exchange_ListBox)
        exchange_ListBox.Visible = False

        Symbol_text = New Label
        Symbol_text.Visible = False
        Symbol_text.BackColor = Color.LightYellow
        AddHandler Symbol_text.MouseEnter, AddressOf Plan_Symbol.Enter_Symbol_text_Read1
        Me.Controls.Add(Symbol_text)


        Me.BringToFront()
        constring = conn(0)

        Dim dsA As New DataSet ' alle personer

        Datotop.Text = "Uge:" & DatoHelper.Date2Weeknumber(Date.Now.Date) & " - " & Date.Now.Date

        Me.WindowState = FormWindowState.Maximized
        ' Clearing first keeps a second load from duplicating columns. Layout: one name column,
        ' each weekday followed by a hidden companion "1" column, then hidden per-row metadata
        ' columns.
        DataGridView1.Columns.Clear()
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

        DataGridView1.Columns("Adskild").Visible = False
        DataGridView1.Columns("Aben").Visible = False
        DataGridView1.Columns("MinFarve").Visible = False
        DataGridView1.Columns("MaxFarve").Visible = False
        DataGridView1.Columns("Hent").Visible = False
        DataGridView1.Columns("Kontrol").Visible = False

        DataGridView1.Columns("Print").Visible = False
        DataGridView1.Columns("EjFjern").Visible = False
        DataGridView1.Columns("Fremmode_kategori").Visible = False
        DataGridView1.Columns("Rette_af_alle").Visible = False
        DataGridView1.Columns("Type").Visible = False

        DataGridView1.Columns("Mandag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
        DataGridView1.Columns("Tirsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
        DataGridView1.Columns("Onsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
        DataGridView1.Columns("Torsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
        DataGridView1.Columns("Fredag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
        DataGridView1.Columns("Lørdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
        DataGridView1.Columns("Søndag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter

        ' dd switches all seven companion columns at once; with False only the main weekday
        ' columns show.
        Dim dd As Boolean = False

        DataGridView1.Columns("Mandag1").Visible = (dd)
        DataGridView1.Columns("Tirsdag1").Visible = (dd)
        DataGridView1.Columns("Onsdag1").Visible = (dd)
        DataGridView1.Columns("Torsdag1").Visible = (dd)
        DataGridView1.Columns("Fredag1").Visible = (dd)
        DataGridView1.Columns("Lørdag1").Visible = (dd)
        DataGridView1.Columns("Søndag1").Visible = (dd)

        DataGridView1.Columns("Nr").Visible = False

        ' Name and weekday columns are read-only and unsortable, so rows stay in the order they
        ' are added.
        DataGridView1.Columns("Rum").ReadOnly = True
        DataGridView1.Columns("Rum").ReadOnly = True
        DataGridView1.Columns("Mandag").ReadOnly = True
        DataGridView1.Columns("Tirsdag").ReadOnly = True
        DataGridView1.Columns("Onsdag").ReadOnly = True
        DataGridView1.Columns("Torsdag").ReadOnly = True
        DataGridView1.Columns("Fredag").ReadOnly = True
        DataGridView1.Columns("Lørdag").ReadOnly = True
        DataGridView1.Columns("Søndag").ReadOnly = True

        DataGridView1.Columns("Rum").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Mandag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Tirsdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Onsdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Torsdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Fredag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Lørdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Columns("Søndag").SortMode = DataGridViewColumnSortMode.NotSortable

        Dim i As Integer = 0

        Plan_funk.Alle_Users = New All_Users(False)

        i = 0

        dsA.Clear()
        ' AND binds tighter than OR, so the filter keeps rows of this department key with a
        ' non-empty id and Aktive equal to 1 or 3; results are ordered by plan id.
        Dim sqlstr As String =
        "SELECT    Bruger_a.Id1,Bruger_planer.id,Bruger_a.Navn,Lokal FROM Bruger_a INNER JOIN Bruger_planer ON Bruger_a.Id1 = Bruger_planer.UserID INNER JOIN Admin_afd ON Bruger_planer.Lnogle = Admin_afd.Lnogle WHERE  Bruger_planer.Lnogle = '" & Lokalnogle & "' and Bruger_planer.id <> '' and Aktive = 1 or Bruger_planer.Lnogle = '" & Lokalnogle & "' and Bruger_planer.id <> ''" & " and Aktive = 3" & " order by id"

        dsA = connect_db.SQL_con(sqlstr, "Bruger", "Planread1 Plan_Load", Nothing, False, True, "", "")


        Maxnavnid = dsA.Tables("Bruger").Rows.Count
        ' ReDim takes upper bounds, so 5 rows give navnid(5, 3) with indexes 0 to 5; rows 0 to 4
        ' are filled and the last stays empty.
        ReDim navnid(Maxnavnid, 3)

        ' navnid columns hold 0 Id1, 1 plan id, 2 Navn, 3 Lokal.
        If (dsA.Tables("Bruger").Rows.Count > 0) Then

            While i < dsA.Tables("Bruger").Rows.Count
                navnid(i, 0) = dsA.Tables("Bruger").Rows(i).Item("Id1").ToString ' id1
                navnid(i, 1) = dsA.Tables("Bruger").Rows(i).Item("id").ToString  'Id2
                navnid(i, 2) = dsA.Tables("Bruger").Rows(i).Item("Navn").ToString 'navn        
                navnid(i, 3) = dsA.Tables("Bruger").Rows(i).Item("Lokal").ToString
                i += 1
            End While
            i = 0
            dsA.Clear()

        End If

        ' Only rows with Overskrift '0' for this department are kept, in Gruppenr order, in the
        ' form-level dsAllPlanAdmin.
        sqlstr = "SELECT * FROM Ugeplanadmin" & " where  Lnogle = '" & Lokalnogle & "'" & " and Overskrift = '0' order by Gruppenr"

        dsAllPlanAdmin = connect_db.SQL_con(sqlstr, "Ugeplanadmin", "plan_new Load", Nothing, False, True, "", "")


        Ugedato = Datomandag(Date.Now.Date)


        Sog.Focus()

        ' Unlike the other queries here, plan number and department key are passed as parameters;
        ' rows marked Del = 'True' are left out. Concatenating "" with Lokalnogle turns Nothing
        ' into an empty string.
        Dim sqlstr2 = "select * from " &
                  "Ugeplan_Typer where " & "Aplan = @Aplan and Lnogle = @Lnogle " & " and " &
                      "Del <> '" & "True" & "'  order by Type"


        Dim DaTypek As New SqlDataAdapter(sqlstr2, conn(0))
        DaTypek.SelectCommand.Parameters.AddWithValue("@Aplan", plannr)
        DaTypek.SelectCommand.Parameters.AddWithValue("@Lnogle", "" & Lokalnogle)
        Dim DsTypek As New DataSet
        DaTypek.Fill(DsTypek, "Koder")

        ' The list shows Type and yields Id11 as its value; PictureBox7 is hidden when no types
        ' were loaded.
        With TypeListBox1
            .DataSource = DsTypek.Tables("Koder")
            .DisplayMember = ("Type")
            .ValueMember = ("Id11")
        End With

        If TypeListBox1.Items.Count = 0 Then
            PictureBox7.Visible = False
        Else
            PictureBox7.Visible = True


        End If

        MeResize()

    End Sub

    ''' <summary>
    ''' Returns its argument unchanged.
    ''' </summary>
    Public Function nr2(dat As String)
        Return dat
    End Function

    ''' <summary>
    ''' Time text is stripped first, then bracketed tokens are checked against allenavn. A token is
    ''' removed when both allenavn(i, 2 + dag, 0) and (i, 2 + dag, 1) are "0"; e.g. with dag = 1 and
    ''' "[A][B]", where A has "0" and "0" in column 3 and B does not, the text becomes "[B]".
    ''' </summary>
    Public Function nr2onload(dat As String, dag As Integer, InsertTime As Integer, Date_ As Date, Av_Modetider As String, startint As String, slutint As String, Koder_I_Nornetix As String, Fremmode_kategori As String)

        dat = Plan_funk.RemoveTimeInText(dat, ShowCodeAndPay)

        Dim i As Integer = 0
        Dim timer_Dat As String
        ' arbejdsdagstid
        timer_Dat = dat
        ' timer_Dat is a scratch copy from which every found token is removed, kept or not; once
        ' it holds no "[" all tokens are handled and the loop stops early.
        While i < Allemaxnavnid1

            If InStr(dat, "[" & allenavn(i, 0, 0) & "]") > 0 Then
                timer_Dat = timer_Dat.Replace("[" & allenavn(i, 0, 0) & "]", "")

                If allenavn(i, 2 + dag, 0) = "0" AndAlso allenavn(i, 2 + dag, 1) = "0" Then
                    dat = dat.Replace("[" & allenavn(i, 0, 0) & "]", "")
                End If
                If InStr(timer_Dat, "[") = 0 Then
                    Exit While
                End If
            End If
            i = i + 1
        End While

        ' Details are inserted only when an insert time is set, phone display is on, or the
        ' category is "1".
        If InsertTime > 0 OrElse ShowPersonPhoneNumberOnPlanReadonly OrElse Fremmode_kategori = "1" Then
            dat = Plan_funk.TjekForInsertTimeValues(0, dat, InsertTime, Koder_I_Nornetix, Date_, Av_Modetider, startint, slutint, plannr, Fremmode_kategori, ShowPersonPhoneNumberOnPlanReadonly, ShowCodeAndPay)
        End If

        Return dat

    End Function

    ''' <summary>
    ''' Details are inserted before tokens are handled, and tokens are only handled for recent
    ''' dates.
    ''' </summary>
    Public Function nr2brugerandenplanOnload(dat As String, Dag As Integer, Plan_nr As String, InsertTime As Integer, Date_ As Date, Av_Modetider As String, startint As String, slutint As String, Koder_I_Nornetix As String, Fremmode_kategori As String, Optional LookBackDays As String = "1")

        ' Unlike nr2onload, category "1" alone does not trigger insertion here.
        If InsertTime > 0 OrElse ShowPersonPhoneNumberOnPlanReadonly Then
            dat = Plan_funk.TjekForInsertTimeValues(0, dat, InsertTime, Koder_I_Nornetix, Date_, Av_Modetider, startint, slutint, plannr, Fremmode_kategori, ShowPersonPhoneNumberOnPlanReadonly, ShowCodeAndPay)
        End If

        Dim lb As Integer = 1
        ' A non-numeric LookBackDays falls back to one day.
        If IsNumeric(LookBackDays) Then
            lb = CType(LookBackDays, Integer)
        Else
            lb = 1
        End If

        ' The short date string converts back to a Date at midnight, so with lb = 1 any Date_ from
        ' yesterday onward is processed and older dates return "".
        If (Date_ >= Date.Now.AddDays(-lb).ToShortDateString) Then

            Dim i As Integer = 0
            Dim timer_Dat As String

            ' The same scratch-copy early exit as in nr2onload applies here.
            timer_Dat = dat
            While i < Allemaxnavnid1 ' find telfonnumer og navn


                If InStr(dat, "[" & allenavn(i, 0, 0) & "]") > 0 Then
                    timer_Dat = timer_Dat.Replace("[" & allenavn(i, 0, 0) & "]", "")

                    Dim Ansatbrugerteam As New SingleUser
                    ' The seven-day lookup uses the form's Datestart value, not Date_, and runs
                    ' once for each token found.
                    Dim k = Datestart.Value
                    ' The result is split on "," and the part at index Dag is split on "|". Every
                    ' part must contain "|", or dagDele(1) is out of range. With Dag = 2 and
                    ' "a|b,c|d,0|0", dagDele is {"0","0"}.
                    Dim dagDele = Plan_funk.Ansat_Vikar_7_dage(k.AddDays(0), allenavn(i, 10, 0), Plan_nr, Ansatbrugerteam).ToString().Split(",")(Dag).Split("|")

                    ' Tokens whose day part is "0|0" are dropped; others are replaced by
                    ' allenavn(i, 1, 0).
                    If dagDele(0) = "0" AndAlso dagDele(1) = "0" Then
                        dat = dat.Replace("[" & allenavn(i, 0, 0) & "]", "")
                    Else
                        dat = dat.Replace("[" & allenavn(i, 0, 0) & "]", allenavn(i, 1, 0))
                    End If

                    If InStr(timer_Dat, "[") = 0 Then
                        Exit While
                    End If
                End If

                i = i + 1
            End While

            ' Commas become line breaks, so each comma-separated entry shows on its own line.
            dat = dat.Replace(",", Environment.NewLine)

            Return dat
        Else
            Return ""
        End If

    End Function

#End Region

End Class
