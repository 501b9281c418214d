' Builds the function wizard form: a grid of the plan's functions from Ugeplanadmin, plus lists
' and combo boxes for codes, users, function rules, plans, groups, time rules and date rules,
' filled from SQL queries and two SOAP web services. Every SQL query here binds the local key as
' @Lnogle, and most also filter by plan_new.Plannr. Load fills the controls with Loading_Form set
' to True, clears the flag, then acts on Selected_rumnr and resets it to -1. Web service errors
' are swallowed, so the form still opens with whatever local data loaded.
Imports System.Data.SqlClient
Imports System.ServiceModel
Imports System.Net
Imports NORNETIX.Licensnogle_webservices

Partial Public Class FunktionWIZ
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer


    Private Sub udfyldDatagridview1()
        ' Rebuilds DataGridView1 from the plan's functions, ordered by Gruppenr: active ones
        ' normally, terminated ones when UdgaaetFunktioner is checked. It relies on the "Id1" and
        ' "Navn" grid columns that Load adds before calling it.
        Dim comm3 As String
        Using tmpvar_conn3 As New SqlConnection
        tmpvar_conn3.ConnectionString = DatoHelper.Conn(0)
        tmpvar_conn3.Open()

        Dim ds3 As DataSet = New DataSet
        ' Active means the end date is today or later in DatoHelper.datotodate form, or there is
        ' no end date at all (null or empty).
        If UdgaaetFunktioner.Checked = False Then
            comm3 = "select * from Ugeplanadmin where Aplan = " & plan_new.Plannr & " and Lnogle = @Lnogle " & "and (Funktions_Slut >= " & (DatoHelper.datotodate(Date.Now.ToShortDateString)) & " or Funktions_Slut is null or Funktions_Slut = '') order by Gruppenr"
        Else
            ' The terminated view uses a strict "before today" test, so rows with no end date
            ' never appear in it.
            comm3 = "select * from Ugeplanadmin where Aplan = " & plan_new.Plannr & " and Lnogle = @Lnogle " & "and Funktions_Slut <  " & (DatoHelper.datotodate(Date.Now.ToShortDateString)) & " order by Gruppenr"

        End If

        Dim da3 As New SqlDataAdapter(comm3, tmpvar_conn3)
        da3.SelectCommand.Parameters.AddWithValue("@Lnogle", ParameterGrouddata.Lokalnogle)
        da3.Fill(ds3, "Ugeplanadmin")
        Dim cb3 As SqlCommandBuilder
        cb3 = New SqlCommandBuilder(da3)

        For n As Integer = 0 To ds3.Tables("Ugeplanadmin").Rows.Count - 1
            ' A blank end date becomes the placeholder "30000101", in memory only, so the string
            ' comparison below does not flag the row as terminated.
            If ds3.Tables("Ugeplanadmin").Rows(n)("Funktions_Slut").ToString = "" Then ds3.Tables("Ugeplanadmin").Rows(n)("Funktions_Slut") = "30000101"
            ' This is a text comparison, so a row is flagged when today's value sorts after its
            ' end date text.
            If (DatoHelper.datotodate(Date.Now.ToShortDateString)) > ds3.Tables("Ugeplanadmin").Rows(n)("Funktions_Slut").ToString Then
                ' Terminated names are wrapped as "** name **". In the terminated view every row
                ' passes this test.
                ds3.Tables("Ugeplanadmin").Rows(n)("Navn") = "** " & ds3.Tables("Ugeplanadmin").Rows(n)("Navn").ToString & " **" 'if is terminated
            End If
        Next


        ' The grid is cleared first so that a repeated call replaces the rows and does not append
        ' to them.
        Me.DataGridView1.Rows.Clear()
        For i = 0 To ds3.Tables("Ugeplanadmin").Rows.Count - 1
            ' Kl is shown only when it is not blank. For example, "8-16" gives the suffix " Kl:
            ' 8-16".
            Dim klTekst = ds3.Tables("Ugeplanadmin").Rows(i)("Kl").ToString.Trim
            If klTekst <> "" Then klTekst = " Kl: " & klTekst
            ' A non-empty Hent value marks the name with a leading "* ".
            If ds3.Tables("Ugeplanadmin").Rows(i)("Hent").ToString = "" Then
                DataGridView1.Rows.Add(ds3.Tables("Ugeplanadmin").Rows(i)("Nr").ToString, ds3.Tables("Ugeplanadmin").Rows(i)("Navn").ToString & klTekst) 'Id1 = 1. kolonne    
            Else
                Me.DataGridView1.Rows.Add(ds3.Tables("Ugeplanadmin").Rows(i)("Nr").ToString, "* " & ds3.Tables("Ugeplanadmin").Rows(i)("Navn").ToString & klTekst) 'Id1 = 1. kolonne        
            End If
            ' The colour text is parsed as an HTML colour, such as "#FF0000" or a colour name, and
            ' applied only to the Navn cell of the row just added.
            If ds3.Tables("Ugeplanadmin").Rows(i)("Farve_baggrund_funktion").ToString <> "" Then
                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells("Navn").Style.BackColor = ColorTranslator.FromHtml(ds3.Tables("Ugeplanadmin").Rows(i)("Farve_baggrund_funktion").ToString)
            End If

            DataGridView1.AutoResizeRow(DataGridView1.Rows.Count - 1)
        Next

        tmpvar_conn3.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Sets up every control in a fixed order, because later steps depend on earlier ones. The grid
    ''' columns must exist before udfyldDatagridview1 runs, and all lists must be bound before
    ''' Redigere_Click or DataGridView1_CellContentClick is triggered at the end.
    ''' </summary>
    Private Sub FunktionWIZ_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cursor = Cursors.WaitCursor
        ' The form width is sized to the tab control plus a 40-pixel margin.
        Me.Width = TabControl1.Left + TabControl1.Width + 40
        ' Both timers are created in the components container, so they are disposed with the form,
        ' and are then handed to the Up1 and Down1 controls.
        TimerInc = New Timer(components)
        TimerDec = New Timer(components)
        Up1.Timer = Me.TimerInc
        Down1.Timer = Me.TimerDec
        ' ServicePointManager is process-wide, so this applies TLS 1.2 to every later HTTPS call
        ' in the application.
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
        Dim client1 As New Licensnogle_webservices.LnSoapClient
        client1.InnerChannel.OperationTimeout = New System.TimeSpan(0, 0, 5)

        Dim auth1 As New Licensnogle_webservices.AuthenticationHeader
        auth1.UserName = ParameterGrouddata.WsAuthUsernameExt
        auth1.Password = ParameterGrouddata.WsAuthPasswordExt


        Try
            ' The local key is sent encrypted, and the reply is decrypted as a comma-separated
            ' list. Trimming the outer commas first keeps Split from producing empty ends: ",a,b,"
            ' gives "a" and "b".
            Dim information = TripleDES.Decrypt(client1.ToInformationV2(auth1, TripleDES.Encrypt(ParameterGrouddata.Lokalnogle), Nothing))
            Dim Liste = information.Trim(",".ToCharArray()).Split(",".ToCharArray())

            For Index1 = 0 To Liste.Length() - 1
                infoListBox.Items.Add(Liste(Index1))
            Next
        Catch ex As Exception

        Finally
            ' Abort runs whether the call succeeded or failed; if anything failed, infoListBox
            ' simply stays empty.
            client1.Abort()
        End Try



        ' Stays True until all controls below are bound.
        Loading_Form = True

        ' The hidden Id1 column holds the function number that is matched against Selected_rumnr
        ' later.
        DataGridView1.Columns.Add("Id1", "Id1")
        DataGridView1.Columns.Add("Navn", "Navn")
        DataGridView1.Columns.Item("Id1").Visible = False

        ' The print grids also get a hidden Gruppenr column and are disabled, so the user cannot
        ' edit them.
        Printdgv1.Columns.Add("Id1", "Id1")
        Printdgv1.Columns.Add("Navn", "Navn")
        Printdgv1.Columns.Add("Gnr", "Gruppenr")
        Printdgv1.Columns.Item("Id1").Visible = False
        Printdgv1.Columns.Item("Gnr").Visible = False
        Printdgv1.Enabled = False

        Printdgv2.Columns.Add("Id1", "Id1")
        Printdgv2.Columns.Add("Navn", "Navn")
        Printdgv2.Columns.Add("Gnr", "Gruppenr")
        Printdgv2.Columns.Item("Id1").Visible = False
        Printdgv2.Columns.Item("Gnr").Visible = False
        Printdgv2.Enabled = False


        ' The image column is appended last, after the five text columns. Regel and Days are kept
        ' as hidden data.
        AutofordelRegelDGV.Columns.Add("RegelType", "Type")
        AutofordelRegelDGV.Columns.Add("Regel", "Regel")
        AutofordelRegelDGV.Columns.Add("Antal", "Antal")
        AutofordelRegelDGV.Columns.Add("Days", "Days")
        AutofordelRegelDGV.Columns.Add("Dage", "Dage")

        Dim columnImg As New DataGridViewImageColumn()
        AutofordelRegelDGV.Columns.Add(columnImg)

        AutofordelRegelDGV.Columns.Item("Regel").Visible = False
        AutofordelRegelDGV.Columns.Item("Days").Visible = False

        ' Sorting is turned off so that rules keep the order in which they were inserted.
        For i As Integer = 0 To AutofordelRegelDGV.Columns.Count - 1
            AutofordelRegelDGV.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        udfyldDatagridview1()

        Dim tmpvar_conn As New SqlConnection
        tmpvar_conn.ConnectionString = DatoHelper.Conn(0)
        ProdLabel.Visible = False
        ProdNummer.Visible = False
        ' The production number controls are shown only for one specific local key.
        If ParameterGrouddata.Lokalnogle = "TelbetoF_067" Then
            ProdLabel.Visible = True
            ProdNummer.Visible = True
        End If

        UdfyldTyper()
        ' The query has two OR branches, and each repeats the Aplan and Lnogle tests because AND
        ' binds tighter than OR. One branch takes codes with no DateFrom whose Dato lies within
        ' the last 12 months. The other takes codes whose DateFrom to DateTo window contains
        ' today, with DateTo exclusive. Ordering by KoderNavn and then Antal descending puts the
        ' highest Antal first for each name.
        Dim comm23 As String = "select * from Ugeplan_Koder where " _
                              & "Aplan = " & plan_new.Plannr & " and Lnogle = @Lnogle " _
                              & " and Dato >= " & (DatoHelper.datotodate(Date.Now.AddMonths(-12))) _
                              & " and (DateFrom IS NULL)" _
                              & " OR  Aplan = " & plan_new.Plannr & " and Lnogle = @Lnogle AND" & " (DateFrom <= " & DatoHelper.datotodate(Date.Now.ToShortDateString) & ") AND (DateTo > " & DatoHelper.datotodate(Date.Now.ToShortDateString) & ")" _
                               & "   order by KoderNavn,  " _
                               & " Antal " _
                               & " desc"


        ' Wrapping the domain in commas makes InStr match whole names only. For these domains,
        ' codes dated today onward or with a window that includes today, DateTo inclusive, are
        ' used instead.
        If InStr(",brarelix,galnelia,branetor,", "," & Environment.UserDomainName.ToLower & ",") > 0 Then
            comm23 = "select * from Ugeplan_Koder where " _
                             & "Aplan = " & plan_new.Plannr & " and Lnogle = @Lnogle " _
                             & " and Dato >= " & (DatoHelper.datotodate(Date.Now)) _
                             & " or Aplan = " & plan_new.Plannr & " and Lnogle = @Lnogle " _
                             & " and DateFrom <= " & DatoHelper.datotodate(Date.Now) _
                             & " and DateTo >= " & DatoHelper.datotodate(Date.Now) & " order by KoderNavn,Antal desc"
        End If

        Dim da23 As New SqlDataAdapter(comm23, DatoHelper.Conn(0))
        da23.SelectCommand.Parameters.AddWithValue("@Lnogle", ParameterGrouddata.Lokalnogle)
        Dim ds23 As DataSet = New DataSet
        da23.Fill(ds23, "Koder")
        ' Keeps the first row for each KoderNavn, which is the one with the highest Antal, and
        ' deletes later duplicates. For example, A(5), A(3), B keeps A(5) and B. Rows loaded by
        ' Fill are only marked Deleted, so indexes stay valid during the loop and the bound list
        ' hides them.
        Dim SortStr As String = ","
        For r = 0 To ds23.Tables("Koder").Rows.Count - 1
            If InStr(SortStr, "," & ds23.Tables("Koder").Rows(r)("KoderNavn") & ",") = 0 Then
                SortStr += ds23.Tables("Koder").Rows(r)("KoderNavn") & ","
            Else
                ds23.Tables("Koder").Rows(r).Delete()
            End If
        Next
        ' Adds a fixed final choice whose Koder value is "CodingAfterAktivitet".
        ds23.Tables("Koder").Rows.Add()
        ds23.Tables("Koder").Rows(ds23.Tables("Koder").Rows.Count - 1).Item("KoderNavn") = "Kodning efter funktion"
        ds23.Tables("Koder").Rows(ds23.Tables("Koder").Rows.Count - 1).Item("Koder") = "CodingAfterAktivitet"
        With Foretrukne_listbox
            .DataSource = ds23.Tables("Koder")
            .DisplayMember = "KoderNavn"
            .ValueMember = "KoderNavn"
        End With

        ' Lists active users joined to their plan memberships. Users whose Plan_Ansat gives "Nej"
        ' from Ansat_I_Fremtid are then marked deleted.
        Dim commb As String = "SELECT Id1,Navn,Bruger,Plan_Ansat,Kompetence FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID  where Lnogle = @Lnogle and Aktive = 1 order by Navn"
        Bruger_da = New SqlDataAdapter(commb, DatoHelper.Conn(0))
        Bruger_da.SelectCommand.Parameters.AddWithValue("@Lnogle", ParameterGrouddata.Lokalnogle)
        Bruger_da.Fill(Bruger_ds, "Bruger")

        SortStr = ","
        For r = 0 To Bruger_ds.Tables("Bruger").Rows.Count - 1
            If (Plan_Funk.Ansat_I_Fremtid(plan_new.Plannr, Bruger_ds.Tables("Bruger").Rows(r)("Plan_Ansat").ToString, "", 0)) = "Nej" Then
                Bruger_ds.Tables("Bruger").Rows(r).Delete()
            End If
        Next

        Dim lb2 As New DataSet
        Dim commb2 As String = "SELECT Id11,Navn FROM Ugeplan_Funktions_regler where Aplan = " & plan_new.Plannr & " and Lnogle = @Lnogle "

        Dim da2 As New SqlDataAdapter(commb2, DatoHelper.Conn(0))
        da2.SelectCommand.Parameters.AddWithValue("@Lnogle", ParameterGrouddata.Lokalnogle)
        ' The first Fill only supplies the schema; it is cleared so that the "Ingen" row with Id11
        ' 0 comes first, and the second Fill adds the real rules after it. lb5 and the groups list
        ' use the same pattern.
        da2.Fill(lb2, "Bruger")
        lb2.Tables("Bruger").Rows.Clear()
        lb2.Tables("Bruger").Rows.Add("0", "Ingen")
        da2.Fill(lb2, "Bruger")
        With Funktions_regler
            .DataSource = lb2.Tables("Bruger")
            .DisplayMember = "Navn"
            .ValueMember = "Id11"
        End With

        Dim lb5 As New DataSet
        commb2 = "SELECT id,Navn FROM [Plan] where " _
                & " Lnogle = @Lnogle and Front = 'ja' order by id"
        Dim da5 As New SqlDataAdapter(commb2, DatoHelper.Conn(0))
        da5.SelectCommand.Parameters.AddWithValue("@Lnogle", ParameterGrouddata.Lokalnogle)
        da5.Fill(lb5, "Bruger")
        lb5.Tables("Bruger").Rows.Clear()

        ' IDForPlan is added as text so that it can hold either a local plan id or a whole remote
        ' line. The "Vælg" row gets "0", and the loop below copies id into it for each local plan.
        lb5.Tables("Bruger").Columns.Add("IDForPlan", GetType(String))

        lb5.Tables("Bruger").Rows.Add("0", "Vælg", "0")

        da5.Fill(lb5, "Bruger")

        For i2 = 0 To lb5.Tables("Bruger").Rows.Count - 1
            lb5.Tables("Bruger").Rows(i2)("IDForPlan") = lb5.Tables("Bruger").Rows(i2)("id")
        Next

        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
        Dim ws3 As New GetParameterFromWebservice.GetParameterSoapClient
        Dim Auth3 As New GetParameterFromWebservice.AuthenticationHeader

        Auth3.UserName = ParameterGrouddata.WsAuthUsername
        Auth3.Password = ParameterGrouddata.WsAuthPassword
        ' The timeout is 18 seconds, or 2 seconds when WebservicesConnection is False.
        Dim timeout As Integer = 18
        If ParameterGrouddata.WebservicesConnection = False Then timeout = 2
        ws3.InnerChannel.OperationTimeout = New System.TimeSpan(0, 0, timeout)


        Try
            Dim departments = ws3.GetPermissionForPlans(Auth3, ParameterGrouddata.Lokalnogle)

            ' An empty reply or "OK" adds nothing. Otherwise the reply is "#"-separated lines with
            ' ";"-separated fields. The second field is shown, and the whole line is the value, so
            ' "7;Lager" shows "Lager" with value "7;Lager".
            If departments <> "" AndAlso departments <> "OK" Then
                Dim Lines = departments.Split("#")
                For Index = 0 To Lines.Length() - 1
                    If Lines(Index) <> "" Then
                        Dim cols = Lines(Index).Split(";")
                        Dim row = lb5.Tables("Bruger").NewRow
                        row("Navn") = cols(1)
                        row("IDForPlan") = Lines(Index)
                        lb5.Tables("Bruger").Rows.Add(row)
                    End If
                Next
            End If

        Catch ex As Exception

        Finally
            ws3.Abort()
        End Try
        With ComboBoxVælgPlan
            .DataSource = lb5.Tables("Bruger")
            .DisplayMember = "Navn"
            .ValueMember = "IDForPlan"
        End With


        tmpvar_conn.Close()

        ' Each GroupItem pairs a translated label (FullName) with a code (ShortName), "1" to "8".
        ' The "Vælg" entry uses the integer 0.
        Dim Places As New ArrayList()

        Places.Add(New GroupItem(language.Translate("Vælg"), 0))
        Places.Add(New GroupItem(language.Translate("Start tidspunkt er senere"), "1"))
        Places.Add(New GroupItem(language.Translate("Slut tidspunkt er tidligere"), "2"))
        Places.Add(New GroupItem(language.Translate("Start/slut tidspunkt ikke passer"), "3"))
        Places.Add(New GroupItem(language.Translate("Start tidspunkt ikke passer"), "4"))
        Places.Add(New GroupItem(language.Translate("Slut tidspunkt ikke passer"), "5"))
        Places.Add(New GroupItem(language.Translate("Start tidspunkt er tidligere"), "6"))
        Places.Add(New GroupItem(language.Translate("Slut tidspunkt er senere"), "7"))
        Places.Add(New GroupItem(language.Translate("Altid"), "8"))
        InsertTimeBox.DataSource = Places
        InsertTimeBox.DisplayMember = "FullName"
        InsertTimeBox.ValueMember = "ShortName"
        InsertTimeBox.SelectedIndex = 0

        Dim Dates As New ArrayList()

        Dates.Add(New GroupItem(language.Translate("Alle datoer"), "All"))
        Dates.Add(New GroupItem(language.Translate("Lige datoer"), "Even"))
        Dates.Add(New GroupItem(language.Translate("Ulige datoer"), "Uneven"))

        ComboBoxDates.DataSource = Dates
        ComboBoxDates.DisplayMember = "FullName"
        ComboBoxDates.ValueMember = "ShortName"
        ComboBoxDates.SelectedIndex = 0

        ' "-1" means no function was preselected. Otherwise the grid cell whose Id1 equals
        ' Selected_rumnr is selected.
        If IsNumeric(Selected_rumnr) AndAlso Selected_rumnr <> "-1" Then
            For i2 = 0 To DataGridView1.Rows.Count - 1


                If DataGridView1.Rows(i2).Cells("Id1").Value = Selected_rumnr Then
                    DataGridView1.Rows(i2).Cells("Navn").Selected = True
                    Exit For
                End If

            Next
        End If


        Dim lb As New DataSet

        commb = "SELECT Id1,Gruppenavn FROM Grupper where " _
            & " Lnogle = @Lnogle order by Gruppenavn"
        Dim da As New SqlDataAdapter(commb, DatoHelper.Conn(0))
        da.SelectCommand.Parameters.AddWithValue("@Lnogle", ParameterGrouddata.Lokalnogle)
        da.Fill(lb, "Grupper")
        lb.Tables("Grupper").Rows.Clear()
        lb.Tables("Grupper").Rows.Add("0", "Vælg")

        da.Fill(lb, "Grupper")
        With Gruppebox
            .DataSource = lb.Tables("Grupper")
            .DisplayMember = "Gruppenavn"
            .ValueMember = "Id1"
        End With


        Dim list As New ArrayList
        ' Walks the list backwards so RemoveAt does not shift items that have not been visited
        ' yet. A blank ShortName becomes "True". A dashed ShortName becomes a group key: "-12-3-"
        ' is trimmed to "12-3", giving "G12" and the label "Gruppe: ...".
        list = Plan_Funk.Get_grupper_as_ArrayList("efter kompetenceskema", Plan_New.AlleNavnPaaPlan, False, Plan_new.plannr, Plan_new.ugedato, Plan_new.Ugedato2)

        For i = list.Count - 1 To 0 Step -1
            Dim O = list.Item(i)
            Dim shortname As String = O.ShortName
            If shortname = "" Then O.ShortName = "True"
            If InStr(shortname, "-") > 0 Then
                shortname = shortname.Trim("-"c)
                O.ShortName = "G" & shortname.Substring(0, shortname.IndexOf("-"))
                O.FullName = "Gruppe: " & O.FullName
            End If
            ' Entries whose trimmed ShortName is longer than two characters and starts with "0,"
            ' are removed; for example, "0,5" is dropped.
            If shortname.Length > 2 Then
                If shortname.Substring(0, 2) = "0," Then
                    list.RemoveAt(i)
                End If
            End If
        Next
        ComboBoxGrupper.DataSource = list
        ComboBoxGrupper.DisplayMember = "FullName"
        ComboBoxGrupper.ValueMember = "ShortName"
        ComboBoxGrupper.SelectedIndex = 0

        RadioButton1.Checked = True

        Loading_Form = False


        ' Runs only after Loading_Form is False. A real id opens it for editing; "-1" opens the
        ' first function, if the grid has any rows.
        If IsNumeric(Selected_rumnr) Then


            If Selected_rumnr <> "-1" Then
                Redigere_Click()
            Else
                If DataGridView1.Rows.Count > 0 Then
                    DataGridView1_CellContentClick()
                End If
            End If


        End If
        ' Reset so that the next opening of the form starts with no preselection.
        Selected_rumnr = -1
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Binds the plan's types that are not flagged Del = 'True', ordered by Type, and hides the
    ''' list when there are none.
    ''' </summary>
    Private Sub UdfyldTyper()
        Dim comm23 As String = "select * from Ugeplan_Typer where " _
                              & "Aplan = " & plan_new.Plannr & " and Lnogle = @Lnogle and Del <> 'True'  order by Type"

        Dim da23 As New SqlDataAdapter(comm23, DatoHelper.Conn(0))
        da23.SelectCommand.Parameters.AddWithValue("@Lnogle", ParameterGrouddata.Lokalnogle)
        Dim ds23 As DataSet = New DataSet
        da23.Fill(ds23, "Koder")

        With TypeListBox1
            .DataSource = ds23.Tables("Koder")
            .DisplayMember = "Type"
            .ValueMember = "Id11"
        End With


        If TypeListBox1.Items.Count = 0 Then
            TypeListBox1.Visible = False
        Else
            TypeListBox1.Visible = True
        End If

    End Sub

End Class
