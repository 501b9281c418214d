' Fills the admin form's room lists from the Rum table and lets the user delete or add rooms in
' any one of them, always limited to the current Lnogle from ParameterGrouddata. Each list is tied
' to one Afd/Bet pair, and that pairing is kept in three places: the Load queries, the per-button
' blocks in slet_Click and the arithmetic in Indsat_Click. Changing a list's pair therefore means
' changing all three. Delete and insert both write to Rum and then requery and rebind only the
' list that changed, and Id1 is the value that links a list item back to its row. Load also fills
' TypeListBox1 from the Plan table, calls two setup routines and sets the LockCrossPlans checkbox.
Imports System.Data.SqlClient

Partial Public Class Admin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on form Load. It fills seventeen room lists from Rum. ListBox1-4 get
    ''' Afd 1 with Bet 1-4, ListBox5-8 get Afd 2, ListBox9-12 get Afd 3, ListBox13-16 get Afd 4, and
    ''' ListBox17 gets the shared rooms (Afd 0, Bet 0). Every query is also limited to the current
    ''' Lnogle.
    ''' </summary>
    Private Sub Rumlister_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '################# RUM #################################################
        Dim stRum As String

        '################# Rum 1 #################################################
        stRum = "SELECT * FROM Rum where Lnogle = @Lnogle and Afd = 1 and Bet = 1 "
        ' The adapter gets a connection string rather than an open connection, so it builds its
        ' own connection, and Fill opens and closes it; no connection stays open after Load. Each
        ' list below repeats this pattern with a fresh adapter and DataSet.
        Dim adapterR1 = New SqlDataAdapter(stRum, DatoHelper.conn(0))
        ' The If operator turns a Nothing key into an empty string, so the parameter always gets a
        ' string value; every query in this file uses the same key expression.
        adapterR1.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        Dim dsR1 = New DataSet
        ' Fill creates the table "Data" inside the new DataSet; if no rooms match, the table is
        ' empty and the list simply shows nothing.
        adapterR1.Fill(dsR1, "Data")

        With ListBox1
            ' The Rum column is shown as text, while Id1 becomes the SelectedValue that slet_Click
            ' reads to find the row to delete.
            .DataSource = dsR1.Tables("Data")
            .DisplayMember = "Rum"
            .ValueMember = "Id1"
        End With
        '################# Rum 2 #################################################
        stRum = "SELECT * FROM Rum where Lnogle = @Lnogle and Afd = 1 and Bet = 2 "
        Dim adapterR2 = New SqlDataAdapter(stRum, DatoHelper.conn(0))
        adapterR2.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        Dim dsR2 = New DataSet
        adapterR2.Fill(dsR2, "Data")

        With ListBox2
            .DataSource = dsR2.Tables("Data")
            .DisplayMember = "Rum"
            .ValueMember = "Id1"
        End With
        '################# Rum 3 #################################################
        stRum = "SELECT * FROM Rum where Lnogle = @Lnogle and Afd = 1 and Bet = 3 "
        Dim adapterR3 = New SqlDataAdapter(stRum, DatoHelper.conn(0))
        adapterR3.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        Dim dsR3 = New DataSet
        adapterR3.Fill(dsR3, "Data")

        With ListBox3
            .DataSource = dsR3.Tables("Data")
            .DisplayMember = "Rum"
            .ValueMember = "Id1"
        End With
        '################# Rum 4 #################################################
        stRum = "SELECT * FROM Rum where Lnogle = @Lnogle and Afd = 1 and Bet = 4 "
        Dim adapterR4 = New SqlDataAdapter(stRum, DatoHelper.conn(0))
        adapterR4.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        Dim dsR4 = New DataSet
        adapterR4.Fill(dsR4, "Data")

        With ListBox4
            .DataSource = dsR4.Tables("Data")
            .DisplayMember = "Rum"
            .ValueMember = "Id1"
        End With

        '################# Rum 2 1 #################################################
        stRum = "SELECT * FROM Rum where Lnogle = @Lnogle and Afd = 2 and Bet = 1 "
        ' From here the group moves to Afd 2; in general ListBox n holds Afd (n-1)\4+1 and Bet
        ' (n-1) Mod 4+1, e.g. ListBox7 is Afd 2, Bet 3, which is the same formula Indsat_Click
        ' uses.
        Dim adapterR2_1 = New SqlDataAdapter(stRum, DatoHelper.conn(0))
        adapterR2_1.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        Dim dsR2_1 = New DataSet
        adapterR2_1.Fill(dsR2_1, "Data")

        With ListBox5
            .DataSource = dsR2_1.Tables("Data")
            .DisplayMember = "Rum"
            .ValueMember = "Id1"
        End With
        '################# Rum 2 2 #################################################
        stRum = "SELECT * FROM Rum where Lnogle = @Lnogle and Afd = 2 and Bet = 2 "
        Dim adapterR2_2 = New SqlDataAdapter(stRum, DatoHelper.conn(0))
        adapterR2_2.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        Dim dsR2_2 = New DataSet
        adapterR2_2.Fill(dsR2_2, "Data")

        With ListBox6
            .DataSource = dsR2_2.Tables("Data")
            .DisplayMember = "Rum"
            .ValueMember = "Id1"
        End With
        '################# Rum 2 3 #################################################
        stRum = "SELECT * FROM Rum where Lnogle = @Lnogle and Afd = 2 and Bet = 3 "
        Dim adapterR2_3 = New SqlDataAdapter(stRum, DatoHelper.conn(0))
        adapterR2_3.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        Dim dsR2_3 = New DataSet
        adapterR2_3.Fill(dsR2_3, "Data")

        With ListBox7
            .DataSource = dsR2_3.Tables("Data")
            .DisplayMember = "Rum"
            .ValueMember = "Id1"
        End With
        '################# Rum 2 4 #################################################
        stRum = "SELECT * FROM Rum where Lnogle = @Lnogle and Afd = 2 and Bet = 4 "
        Dim adapterR2_4 = New SqlDataAdapter(stRum, DatoHelper.conn(0))
        adapterR2_4.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        Dim dsR2_4 = New DataSet
        adapterR2_4.Fill(dsR2_4, "Data")

        With ListBox8
            .DataSource = dsR2_4.Tables("Data")
            .DisplayMember = "Rum"
            .ValueMember = "Id1"
        End With
        '################# Rum 3 1 #################################################
        stRum = "SELECT * FROM Rum where Lnogle = @Lnogle and Afd = 3 and Bet = 1 "
        Dim adapterR3_1 = New SqlDataAdapter(stRum, DatoHelper.conn(0))
        adapterR3_1.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        Dim dsR3_1 = New DataSet
        adapterR3_1.Fill(dsR3_1, "Data")

        With ListBox9
            .DataSource = dsR3_1.Tables("Data")
            .DisplayMember = "Rum"
            .ValueMember = "Id1"
        End With
        '################# Rum 3 2 #################################################
        stRum = "SELECT * FROM Rum where Lnogle = @Lnogle and Afd = 3 and Bet = 2 "
        Dim adapterR3_2 = New SqlDataAdapter(stRum, DatoHelper.conn(0))
        adapterR3_2.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        Dim dsR3_2 = New DataSet
        adapterR3_2.Fill(dsR3_2, "Data")

        With ListBox10
            .DataSource = dsR3_2.Tables("Data")
            .DisplayMember = "Rum"
            .ValueMember = "Id1"
        End With
        '################# Rum 3 3 #################################################
        stRum = "SELECT * FROM Rum where Lnogle = @Lnogle and Afd = 3 and Bet = 3 "
        Dim adapterR3_3 = New SqlDataAdapter(stRum, DatoHelper.conn(0))
        adapterR3_3.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        Dim dsR3_3 = New DataSet
        adapterR3_3.Fill(dsR3_3, "Data")

        With ListBox11
            .DataSource = dsR3_3.Tables("Data")
            .DisplayMember = "Rum"
            .ValueMember = "Id1"
        End With
        '################# Rum 3 4 #################################################
        stRum = "SELECT * FROM Rum where Lnogle = @Lnogle and Afd = 3 and Bet = 4 "
        Dim adapterR3_4 = New SqlDataAdapter(stRum, DatoHelper.conn(0))
        adapterR3_4.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        Dim dsR3_4 = New DataSet
        adapterR3_4.Fill(dsR3_4, "Data")

        With ListBox12
            .DataSource = dsR3_4.Tables("Data")
            .DisplayMember = "Rum"
            .ValueMember = "Id1"
        End With
        '################# Rum 4 1 #################################################
        stRum = "SELECT * FROM Rum where Lnogle = @Lnogle and Afd = 4 and Bet = 1 "
        Dim adapterR4_1 = New SqlDataAdapter(stRum, DatoHelper.conn(0))
        adapterR4_1.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        Dim dsR4_1 = New DataSet
        adapterR4_1.Fill(dsR4_1, "Data")

        With ListBox13
            .DataSource = dsR4_1.Tables("Data")
            .DisplayMember = "Rum"
            .ValueMember = "Id1"
        End With
        '################# Rum 4 2 #################################################
        stRum = "SELECT * FROM Rum where Lnogle = @Lnogle and Afd = 4 and Bet = 2 "
        Dim adapterR4_2 = New SqlDataAdapter(stRum, DatoHelper.conn(0))
        adapterR4_2.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        Dim dsR4_2 = New DataSet
        adapterR4_2.Fill(dsR4_2, "Data")

        With ListBox14
            .DataSource = dsR4_2.Tables("Data")
            .DisplayMember = "Rum"
            .ValueMember = "Id1"
        End With
        '################# Rum 4 3 #################################################
        stRum = "SELECT * FROM Rum where Lnogle = @Lnogle and Afd = 4 and Bet = 3 "
        Dim adapterR4_3 = New SqlDataAdapter(stRum, DatoHelper.conn(0))
        adapterR4_3.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        Dim dsR4_3 = New DataSet
        adapterR4_3.Fill(dsR4_3, "Data")

        With ListBox15
            .DataSource = dsR4_3.Tables("Data")
            .DisplayMember = "Rum"
            .ValueMember = "Id1"
        End With
        '################# Rum 4 4 #################################################
        stRum = "SELECT * FROM Rum where Lnogle = @Lnogle and Afd = 4 and Bet = 4 "
        Dim adapterR4_4 = New SqlDataAdapter(stRum, DatoHelper.conn(0))
        adapterR4_4.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        Dim dsR4_4 = New DataSet
        adapterR4_4.Fill(dsR4_4, "Data")

        With ListBox16
            .DataSource = dsR4_4.Tables("Data")
            .DisplayMember = "Rum"
            .ValueMember = "Id1"
        End With
        '################# Rum Fælles #################################################
        stRum = "SELECT * FROM Rum where Lnogle = @Lnogle and Afd = 0 and Bet = 0 "
        ' The shared rooms use Afd 0 and Bet 0, the pair Indsat_Click computes when its button
        ' number comes out as 0.
        Dim adapterR0_0 = New SqlDataAdapter(stRum, DatoHelper.conn(0))
        adapterR0_0.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        Dim dsR0_0 = New DataSet
        adapterR0_0.Fill(dsR0_0, "Data")

        With ListBox17
            .DataSource = dsR0_0.Tables("Data")
            .DisplayMember = "Rum"
            .ValueMember = "Id1"
        End With
        ' strSelectString is used only for the Plan query below; the room queries all go through
        ' stRum.
        Dim strSelectString As String

        '################# Plantegning #################################################


        strSelectString = "SELECT * FROM [Plan] where Lnogle = @Lnogle and Front = 'ja' "

        ' The table name is bracketed because PLAN is a reserved word in T-SQL; only rows whose
        ' Front column is 'ja' are listed.
        Dim adapterFri = New SqlDataAdapter(strSelectString, DatoHelper.conn(0))
        adapterFri.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        Dim dsFri = New DataSet
        adapterFri.Fill(dsFri, "Data")

        ' Unlike the room lists, this list shows the Navn column and uses the lowercase id column
        ' as its value.
        With TypeListBox1
            .DataSource = dsFri.Tables("Data")
            .DisplayMember = "Navn"
            .ValueMember = "id"

        End With


        ' These two calls run only after every list on the form has been bound.
        OpretUdstilDGV()
        UdfyldAdgang()
        a1.Checked = True
        ' LoadPage is True only while the checkbox is set from ParameterGrouddata.LockCrossPlans,
        ' then False again; setting Checked raises CheckedChanged when the value differs, so
        ' anything that reads LoadPage during that event sees it set.
        LoadPage = True
        LockCrossPlans.Checked = ParameterGrouddata.LockCrossPlans
        LoadPage = False

    End Sub

    ''' <summary>
    ''' One handler serves all seventeen delete buttons. It finds the list from the button clicked
    ''' (sender). It then deletes the selected row from Rum and reloads only that list.
    ''' </summary>
    Private Sub slet_Click(sender As Object, e As EventArgs) Handles SletFalles.Click, Slet16.Click, Slet15.Click, Slet14.Click, Slet13.Click, SLet012.Click, Slet011.Click, Slet010.Click, Slet09.Click, Slet08.Click, Slet07.Click, Slet06.Click, Slet05.Click, Slet04.Click, Slet03.Click, Slet02.Click, Slet01.Click
        Dim a As String = "Er du sikker på at du vil slette?"
        Dim AdpatTitle As String = "Slette?"

        ' Only a Yes answer goes on; No or closing the box leaves both the database and the lists
        ' untouched.
        If MessageBox.Show(Me, a, AdpatTitle, MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then

            ' Each of the seventeen handled buttons has its own block below, so a click always
            ' sets ln, the id and the pair together; the reload after the delete reads all of
            ' them.
            Dim ln As ListBox
            Dim stVaersdi As Integer
            Dim stafd As Integer
            Dim stbet As Integer

            ' Each block sets ln, the row id and the Afd/Bet pair for its list. Only the block of the
            ' clicked button matches.
            If sender Is Slet01 Then
                ln = ListBox1
                ' SelectedValue is the Id1 of the chosen row, held here as an Integer for the
                ' SELECT that finds the row to delete.
                stVaersdi = ln.SelectedValue
                stafd = 1
                stbet = 1
                ' With nothing selected the handler stops here, before the list is emptied and
                ' before any connection is opened.
                If ln.SelectedIndex = -1 Then
                    MsgBox("Der er ikke valgt et rum!!")
                    Exit Sub
                End If
                ' DataSource must be cleared before Items.Clear, because the Items collection
                ' cannot be changed while a data source is bound; the list then stays empty until
                ' it is rebound after the delete.
                ListBox1.DataSource = Nothing
                ListBox1.Items.Clear()

            End If

            If sender Is Slet02 Then
                ln = ListBox2
                stVaersdi = ln.SelectedValue
                stafd = 1
                stbet = 2
                If ln.SelectedIndex = -1 Then
                    MsgBox("Der er ikke valgt et rum!!")
                    Exit Sub
                End If
                ListBox2.DataSource = Nothing
                ListBox2.Items.Clear()

            End If

            If sender Is Slet03 Then
                ln = ListBox3
                stVaersdi = ln.SelectedValue
                stafd = 1
                stbet = 3
                If ln.SelectedIndex = -1 Then
                    MsgBox("Der er ikke valgt et rum!!")
                    Exit Sub
                End If
                ListBox3.DataSource = Nothing
                ListBox3.Items.Clear()

            End If

            If sender Is Slet04 Then
                ln = ListBox4
                stVaersdi = ln.SelectedValue
                stafd = 1
                stbet = 4
                If ln.SelectedIndex = -1 Then
                    MsgBox("Der er ikke valgt et rum!!")
                    Exit Sub
                End If
                ListBox4.DataSource = Nothing
                ListBox4.Items.Clear()

            End If

            ' The pair set here must match the pair used to fill ListBox5 in Rumlister_Load, or
            ' the reload would put another group's rooms into this list.
            If sender Is Slet05 Then
                ln = ListBox5
                stVaersdi = ln.SelectedValue
                stafd = 2
                stbet = 1
                If ln.SelectedIndex = -1 Then
                    MsgBox("Der er ikke valgt et rum!!")
                    Exit Sub
                End If
                ListBox5.DataSource = Nothing
                ListBox5.Items.Clear()

            End If

            If sender Is Slet06 Then
                ln = ListBox6
                stVaersdi = ln.SelectedValue
                stafd = 2
                stbet = 2
                If ln.SelectedIndex = -1 Then
                    MsgBox("Der er ikke valgt et rum!!")
                    Exit Sub
                End If
                ListBox6.DataSource = Nothing
                ListBox6.Items.Clear()

            End If

            If sender Is Slet07 Then
                ln = ListBox7
                stVaersdi = ln.SelectedValue
                stafd = 2
                stbet = 3
                If ln.SelectedIndex = -1 Then
                    MsgBox("Der er ikke valgt et rum!!")
                    Exit Sub
                End If
                ListBox7.DataSource = Nothing
                ListBox7.Items.Clear()

            End If

            If sender Is Slet08 Then
                ln = ListBox8
                stVaersdi = ln.SelectedValue
                stafd = 2
                stbet = 4
                If ln.SelectedIndex = -1 Then
                    MsgBox("Der er ikke valgt et rum!!")
                    Exit Sub
                End If
                ListBox8.DataSource = Nothing
                ListBox8.Items.Clear()

            End If

            If sender Is Slet09 Then
                ln = ListBox9
                stVaersdi = ln.SelectedValue
                stafd = 3
                stbet = 1
                If ln.SelectedIndex = -1 Then
                    MsgBox("Der er ikke valgt et rum!!")
                    Exit Sub
                End If
                ListBox9.DataSource = Nothing
                ListBox9.Items.Clear()

            End If

            If sender Is Slet010 Then
                ln = ListBox10
                stVaersdi = ln.SelectedValue
                stafd = 3
                stbet = 2
                If ln.SelectedIndex = -1 Then
                    MsgBox("Der er ikke valgt et rum!!")
                    Exit Sub
                End If
                ListBox10.DataSource = Nothing
                ListBox10.Items.Clear()

            End If

            If sender Is Slet011 Then
                ln = ListBox11
                stVaersdi = ln.SelectedValue
                stafd = 3
                stbet = 3
                If ln.SelectedIndex = -1 Then
                    MsgBox("Der er ikke valgt et rum!!")
                    Exit Sub
                End If
                ListBox11.DataSource = Nothing
                ListBox11.Items.Clear()

            End If

            If sender Is SLet012 Then
                ln = ListBox12
                stVaersdi = ln.SelectedValue
                stafd = 3
                stbet = 4
                If ln.SelectedIndex = -1 Then
                    MsgBox("Der er ikke valgt et rum!!")
                    Exit Sub
                End If
                ListBox12.DataSource = Nothing
                ListBox12.Items.Clear()

            End If

            If sender Is Slet13 Then
                ln = ListBox13
                stVaersdi = ln.SelectedValue
                stafd = 4
                stbet = 1
                If ln.SelectedIndex = -1 Then
                    MsgBox("Der er ikke valgt et rum!!")
                    Exit Sub
                End If
                ListBox13.DataSource = Nothing
                ListBox13.Items.Clear()

            End If

            If sender Is Slet14 Then
                ln = ListBox14
                stVaersdi = ln.SelectedValue
                stafd = 4
                stbet = 2
                If ln.SelectedIndex = -1 Then
                    MsgBox("Der er ikke valgt et rum!!")
                    Exit Sub
                End If
                ListBox14.DataSource = Nothing
                ListBox14.Items.Clear()

            End If

            If sender Is Slet15 Then
                ln = ListBox15
                stVaersdi = ln.SelectedValue
                stafd = 4
                stbet = 3
                If ln.SelectedIndex = -1 Then
                    MsgBox("Der er ikke valgt et rum!!")
                    Exit Sub
                End If
                ListBox15.DataSource = Nothing
                ListBox15.Items.Clear()

            End If

            If sender Is Slet16 Then
                ln = ListBox16
                stVaersdi = ln.SelectedValue
                stafd = 4
                stbet = 4
                If ln.SelectedIndex = -1 Then
                    MsgBox("Der er ikke valgt et rum!!")
                    Exit Sub
                End If
                ListBox16.DataSource = Nothing
                ListBox16.Items.Clear()

            End If

            ' The shared list uses Afd 0 and Bet 0, matching its Load query.
            If sender Is SletFalles Then
                ln = ListBox17
                stVaersdi = ln.SelectedValue
                stafd = 0
                stbet = 0
                If ln.SelectedIndex = -1 Then
                    MsgBox("Der er ikke valgt et rum!!")
                    Exit Sub
                End If
                ListBox17.DataSource = Nothing
                ListBox17.Items.Clear()


            End If

            Dim MyConnection As System.Data.SqlClient.SqlConnection
            MyConnection = New System.Data.SqlClient.SqlConnection
            MyConnection.ConnectionString = DatoHelper.conn(0)

            ' The connection is opened before the Try, so if Open throws, the Finally is not
            ' reached and the exception leaves the handler.
            MyConnection.Open()
            Try

            ' A new DataSet on each click keeps the delete apart from the tables the lists are
            ' bound to.
            Dim MyDataSet As DataSet
            MyDataSet = New DataSet

            Dim MySqlDataAdapter As SqlDataAdapter
            Dim strSQL As String

            ' Both the id and the key must match, so a row is only found within the current
            ' Lnogle.
            strSQL = "SELECT * FROM Rum where Id1 = " & stVaersdi & " and Lnogle = @Lnogle"

            ' This adapter uses the already open MyConnection, so Fill leaves it open and the
            ' later Update runs on the same connection.
            MySqlDataAdapter = New SqlDataAdapter(strSQL, MyConnection)
            MySqlDataAdapter.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))

            'fill the data into the dataset
            MySqlDataAdapter.Fill(MyDataSet, "Rum")

            Dim MySqlCommandBuilder As SqlCommandBuilder
            ' The command builder derives the DELETE statement from this single-table SELECT, and
            ' it needs a primary key or unique column among the returned columns to do so.
            MySqlCommandBuilder = New SqlCommandBuilder(MySqlDataAdapter)

            ' Only the first returned row is deleted. If no row matches the id and key, nothing is
            ' deleted and the list is still reloaded below.
            If MyDataSet.Tables("Rum").Rows.Count > 0 Then
                ' Delete only marks the row; nothing reaches the database until Update is called.
                MyDataSet.Tables("Rum").Rows(0).Delete()

                'create the update for the database.
                MySqlDataAdapter.Update(MyDataSet, "Rum")
            End If

            '################# Rum #################################################
            Dim stRum As String

            ' The Afd and Bet set by the matched block choose which group is requeried; these rows
            ' come back ordered by Rum, while the Load queries give no order.
            stRum = "SELECT * FROM Rum where Lnogle = @Lnogle and Afd = " & stafd & " and Bet = " & stbet & " Order by Rum"
            ' This adapter gets a connection string, so it uses its own connection, separate from
            ' MyConnection.
            Dim adapterR1 = New SqlDataAdapter(stRum, DatoHelper.conn(0))
            adapterR1.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
            Dim dsR1 = New DataSet
            adapterR1.Fill(dsR1, "Data")

            ' ln is the list that was emptied in the matched block, so only that list is rebound;
            ' the other sixteen keep their data.
            With ln
                .DataSource = dsR1.Tables("Data")
                .DisplayMember = "Rum"
                .ValueMember = "Id1"
            End With

            ' The connection is closed after the delete and the reload have finished, or when either fails.
            Finally
            MyConnection.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' One handler serves all seventeen insert buttons: the text becomes a room of the button's
    ''' list, Indsat1-16 with Afd and Bet as the lists load them and IndsatFalles the shared rooms.
    ''' </summary>
    Private Sub Indsat_Click(sender As Object, e As EventArgs) Handles IndsatFalles.Click, Indsat1.Click, Indsat2.Click, Indsat3.Click, Indsat4.Click, Indsat5.Click, Indsat6.Click, Indsat7.Click, Indsat8.Click, Indsat9.Click, Indsat10.Click, Indsat11.Click, Indsat12.Click, Indsat13.Click, Indsat14.Click, Indsat15.Click, Indsat16.Click
        ' Blank or whitespace-only text ends the handler before any insert, so no empty room name
        ' is stored.
        If TexttoListbox.Text.Trim = "" Then Exit Sub
        ' Val reads the leading digits of what Nummer returns for the sender and gives 0 if there
        ' are none; n then picks both the Afd/Bet pair and the list to refresh.
        Dim n As Integer = Val(Nummer(sender))
        ' Each Afd has four Bet values: for n = 6, (6-1)\4+1 = 2 and (6-1) Mod 4+1 = 2, giving Afd
        ' 2, Bet 2, the group ListBox6 loads; n = 16 gives 4 and 4, and n = 0 gives 0 and 0, the
        ' shared group.
        Dim stafd As Integer = If(n = 0, 0, (n - 1) \ 4 + 1)
        Dim stbet As Integer = If(n = 0, 0, (n - 1) Mod 4 + 1)
        ' The trimmed text is stored as the room name with the computed pair; the string
        ' "Indsat_Click" is passed to connect_db along with the statement.
        connect_db.SQL_command("INSERT INTO Rum (Lnogle, Afd, Bet, Rum) VALUES (@Lnogle, @Afd, @Bet, @Rum)", "Indsat_Click", SqlPar("@Afd", stafd, "@Bet", stbet, "@Rum", TexttoListbox.Text.Trim))
        ' Controls.Find with True also searches nested containers, so the list is found even
        ' inside panels or tabs; (0) takes the first match, and n = 0 is mapped to ListBox17.
        With CType(Me.Controls.Find("ListBox" & If(n = 0, 17, n), True)(0), ListBox)
            ' Only this list is requeried, ordered by Rum, so the new room appears in sorted
            ' position.
            .DataSource = CType(connect_db.SQL_con("SELECT * FROM Rum where Lnogle = @Lnogle and Afd = @Afd and Bet = @Bet Order by Rum", "Data", "Indsat_Click", SqlPar("@Afd", stafd, "@Bet", stbet)), DataSet).Tables("Data")
            .DisplayMember = "Rum"
            .ValueMember = "Id1"
        End With
        ' The text box is cleared last, after the insert and reload lines have run, so the next
        ' click starts with empty input.
        TexttoListbox.Text = ""
    End Sub

End Class
