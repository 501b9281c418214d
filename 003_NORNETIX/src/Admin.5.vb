' Admin window for one site, whose key ParameterGrouddata.Lokalnogle scopes most of its queries.
' It runs several separate areas: a grid of which plans share with which, robot department
' mappings in PlanToRobot, kiosk PCs in NedlukLicens tied to plans, a user list with an edit box
' over Bruger_a and Bruger_planer, and a grid of users' plan and admin rights. Sets of plans are
' stored as strings of ids framed by dashes, such as "-3-7-", and tested with InStr on "-id-" so
' that id 1 does not match inside "-11-". Most areas follow one cycle: fill a grid, enable the
' edit controls, save through connect_db, then reload the grid. The sharing, access and PC code
' reads plan ids and names from TypeListBox1's DataTable, so that list must be bound before any of
' them runs.
Imports System.Xml.Serialization.XmlSerializer
Imports System.Data.SqlClient
Imports System.Deployment.Application
Imports System.Configuration.Install
Imports System.Runtime.CompilerServices
Imports Renci.SshNet

Partial Public Class Admin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the plan sharing grid from the front plans in TypeListBox1: a tick column per plan and
    ''' a row per plan that shares, ticked where the row's plan lets that plan's members see it
    ''' (AllowAnotherPlanMemberToSee, "-id-id-").
    ''' </summary>
    Private Sub OpretUdstilDGV()
        ' Each plan row must carry "id", "Navn" and "AllowAnotherPlanMemberToSee"; UdstilRaekke
        ' and NyUdgive_Click read the same table again.
        Dim Planer As DataTable = CType(TypeListBox1.DataSource, DataTable)
        ' Rows are cleared before columns so that the grid is rebuilt from empty each time.
        UdstilDGV.Rows.Clear()
        UdstilDGV.Columns.Clear()
        ' The name column sits at index 0, which is why the save loop starts its columns at 1.
        UdstilDGV.Columns.Add("Navn", "Plan")
        UdstilDGV.Columns("Navn").ReadOnly = True
        For Each p As DataRow In Planer.Rows
            ' The column Name is the plan id, so a cell can be addressed by id, and the save
            ' writes this name straight into the dash list.
            UdstilDGV.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = p("id").ToString, .HeaderText = p("Navn").ToString})
        Next
        For Each p As DataRow In Planer.Rows
            ' Trimming dashes makes "", "-" and "--" all mean no sharing. For example, "-" trims
            ' to "" and gets no row, while "-4-" trims to "4" and gets one.
            If p("AllowAnotherPlanMemberToSee").ToString.Trim("-"c) <> "" Then UdstilRaekke(p)
        Next
        ' Filling cells raises CellValueChanged, which enables Gem, so Gem is switched off again
        ' once the grid is built.
        UdgiveGemButton.Enabled = False
    End Sub

    ''' <summary>
    ''' Tag keeps the plan id as text; the save's WHERE clause and NyUdgive's duplicate check both
    ''' read it.
    ''' </summary>
    Private Sub UdstilRaekke(p As DataRow)
        Dim r As Integer = UdstilDGV.Rows.Add(p("Navn"))
        UdstilDGV.Rows(r).Tag = p("id").ToString
        For Each a As DataRow In CType(TypeListBox1.DataSource, DataTable).Rows
            ' For example, with "-3-11-", plan 1 looks for "-1-" and stays unticked, while plan 11
            ' finds "-11-" and is ticked. InStr returns 0 when the text is absent.
            UdstilDGV.Rows(r).Cells(a("id").ToString).Value = InStr(p("AllowAnotherPlanMemberToSee").ToString, "-" & a("id").ToString & "-") > 0
        Next
    End Sub

    ''' <summary>
    ''' "Ny" offers the front plans not yet in the grid; the one picked gets a row, whose ticks Gem saves.
    ''' </summary>
    Private Sub NyUdgive_Click(sender As Object, e As EventArgs) Handles NyUdgive.Click
        ' A fresh menu is built on each click, so it lists only the plans that have no row at that
        ' moment.
        NyUdgive.ContextMenuStrip = New ContextMenuStrip
        For Each p As DataRow In CType(TypeListBox1.DataSource, DataTable).Rows
            Dim Plan As DataRow = p
            ' The lambda captures Plan, so each menu item adds the row of its own plan. Because
            ' rows already shown are filtered out, a plan gets at most one row through this menu.
            If Not UdstilDGV.Rows.Cast(Of DataGridViewRow).Any(Function(r) r.Tag.ToString = Plan("id").ToString) Then NyUdgive.ContextMenuStrip.Items.Add(Plan("Navn").ToString, Nothing, Sub() UdstilRaekke(Plan))
        Next
        ' The menu opens just below the button, at its left edge.
        NyUdgive.ContextMenuStrip.Show(NyUdgive, 0, NyUdgive.Height)
    End Sub


    ''' <summary>
    ''' Saves the ticks of the sharing grid back as each plan's AllowAnotherPlanMemberToSee.
    ''' </summary>
    Private Sub UdgiveGemButton_Click(sender As Object, e As EventArgs) Handles UdgiveGemButton.Click
        ' EndEdit pushes a pending edit in the current cell into its Value before the ticks are
        ' read.
        UdstilDGV.EndEdit()
        For Each r As DataGridViewRow In UdstilDGV.Rows
            ' Tilladt starts as "-" and each ticked column adds "id-". Ticks on 3 and 7 give
            ' "-3-7-". No ticks leave "-", which OpretUdstilDGV treats as no sharing, so that row
            ' is gone after the next load.
            Dim Tilladt As String = "-"
            For c As Integer = 1 To UdstilDGV.Columns.Count - 1
                ' CBool of an empty cell value is False, so a cell that was never set counts as
                ' unticked.
                If CBool(r.Cells(c).Value) Then Tilladt &= UdstilDGV.Columns(c).Name & "-"
            Next
            ' One UPDATE is sent per grid row, changed or not. It is scoped to the site and to the
            ' plan id held in the row's Tag; prefixing "" turns a Nothing key into an empty
            ' string.
            connect_db.SQL_command("UPDATE [Plan] SET AllowAnotherPlanMemberToSee = @Tilladt WHERE Lnogle = @Lnogle AND id = @id", "UdgiveGemButton_Click", {New SqlParameter("@Tilladt", Tilladt), New SqlParameter("@Lnogle", "" & ParameterGrouddata.Lokalnogle), New SqlParameter("@id", CInt(r.Tag))})
        Next
        UdgiveGemButton.Enabled = False
    End Sub

    ''' <summary>
    ''' A tick is committed at once, so that it counts as a change and Gem is offered.
    ''' </summary>
    Private Sub UdstilDGV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles UdstilDGV.CellContentClick
        UdstilDGV.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub

    Private Sub UdstilDGV_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles UdstilDGV.CellValueChanged
        ' Every value change enables Gem, including the ones UdstilRaekke makes, which is why
        ' OpretUdstilDGV disables it again after filling.
        UdgiveGemButton.Enabled = True
    End Sub

    Private Sub UdstilDGV_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles UdstilDGV.DataError
        ' Cancelling stops the grid from showing its default error dialog for a value it cannot
        ' handle.
        e.Cancel = True

    End Sub
    Private Sub Admin_Resize() Handles Me.Resize
        ' The form's size is derived from TabControl1 rather than set by the user. For example,
        ' TabControl1 at Left 10 and Width 800 gives a form Width of 820.
        Height = TabControl1.Top + TabControl1.Height + 80
        Width = TabControl1.Left * 2 + TabControl1.Width

        ' Both access grids are stretched to end 30 pixels above the bottom of the tab control.
        AdgangDGV.Height = TabControl1.Height - AdgangDGV.Top - 30
        AlleAdgangDGV.Height = TabControl1.Height - AlleAdgangDGV.Top - 30
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Plan_AdminUsers.Show()
        Plan_AdminUsers.BringToFront()

    End Sub
    Private Sub Afd11fil_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Afd11fil.Click

    End Sub


    Private Sub Bhupdate11_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Bhupdate11.Click

    End Sub
    Private Sub LoadRobot()
        ' The robot area is used only when the top institution is "8S"; any other site hides its
        ' controls and skips the loading.
        If ParameterGrouddata.TopInst <> "8S" Then
            GroupBox1.Visible = False
            DataGridViewRobot.Visible = False
            OpretnyRobot.Visible = False
            Robot.Text = "R..."
            Exit Sub
        End If
        DataGridViewRobot.Columns.Clear()
        DataGridViewRobot.Rows.Clear()

        DataGridViewRobot.Columns.Add("Id1", "Id1")
        DataGridViewRobot.Columns.Add("Lnogle", "Lnogle")
        DataGridViewRobot.Columns.Add("Inst", "Inst")
        DataGridViewRobot.Columns.Add("AfdCode", "Afd kode")
        DataGridViewRobot.Columns.Add("AfdName", "Afd navn")
        DataGridViewRobot.Columns.Add("SendEmailfailure", "Mail")

        ' Id1 and Lnogle are hidden but kept: the cell click reads Id1 to load the full row.
        DataGridViewRobot.Columns("Id1").Visible = False
        DataGridViewRobot.Columns("Lnogle").Visible = False

        '---LOAD AfdPlan ----

        Dim ds As DataSet = connect_db.SQL_con("SELECT * FROM PlanToRobot WHERE  Lnogle = '" & ParameterGrouddata.Lokalnogle & "'", "Robot", "", Nothing, False, True, "", "")
        ' One grid row is added per PlanToRobot row of the site, with values in the same order as
        ' the columns were added.
        For i As Integer = 0 To ds.Tables("Robot").Rows.Count - 1

            DataGridViewRobot.Rows.Add(ds.Tables("Robot").Rows(i)("Id1"), ds.Tables("Robot").Rows(i)("Lnogle"), ds.Tables("Robot").Rows(i)("Inst"), ds.Tables("Robot").Rows(i)("AfdCode"), ds.Tables("Robot").Rows(i)("AfdName"), ds.Tables("Robot").Rows(i)("SendEmailfailure"))

        Next

        ComboBoxInstFromPlan.Items.Clear()
        Dim ds2 As DataSet = connect_db.SQL_con("SELECT * FROM [Plan] WHERE  Lnogle = '" & ParameterGrouddata.Lokalnogle & "'", "Plan", "", Nothing, False, True, "", "")
        ' "Vælg" at index 0 is a placeholder. GemRobot refuses it, and the TextChanged handler
        ' blanks the department name when it is chosen.
        ComboBoxInstFromPlan.Items.Add("Vælg")

        ' tjekliste stops a code from appearing twice across plans. Plans with AfdCode "A1,B2" and
        ' ",A1" add A1 and B2 once each: the list grows "-" → "-A1-" → "-A1-B2-", and empty parts
        ' are skipped.
        Dim tjekliste As String = "-"
        For ii As Integer = 0 To ds2.Tables("Plan").Rows.Count - 1
            If ds2.Tables("Plan").Rows(ii)("AfdCode").ToString <> "" Then
                Dim strOrg() As String = ds2.Tables("Plan").Rows(ii)("AfdCode").ToString.Split(",")
                For iii As Integer = 0 To strOrg.Length - 1
                    If strOrg(iii) <> "" Then

                        If InStr(tjekliste, "-" & strOrg(iii) & "-") = 0 Then
                            ComboBoxInstFromPlan.Items.Add(strOrg(iii))
                            tjekliste += strOrg(iii) & "-"
                        End If
                    End If
                Next

            End If

        Next
        ' Selecting the placeholder raises TextChanged, which clears TextBox3.
        ComboBoxInstFromPlan.SelectedIndex = 0

        ClearRobotGroup()
    End Sub
    Private Sub DataGridViewRobotenter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewRobot.CellClick

        ' The header row has index -1 and is ignored.
        If DataGridViewRobot.RowCount = 0 Then Exit Sub
        If e.RowIndex = -1 Then Exit Sub
        ' The clicked row is read afresh from the database by its Id1 rather than taken from the
        ' grid cells.
        Dim ds As DataSet = connect_db.SQL_con("SELECT * FROM PlanToRobot WHERE  Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Id1 = " & DataGridViewRobot.Rows(e.RowIndex).Cells("Id1").Value, "Robot", "", Nothing, False, True, "", "")

        TextBoxId1Robot.Text = ds.Tables("Robot").Rows(0)("Id1").ToString
        TextBoxInst.Text = ds.Tables("Robot").Rows(0)("Inst").ToString
        ' Setting the code raises TextChanged, which looks up a name in Org and may write it to
        ' TextBox3. The next line then overwrites it, so the stored AfdName is the one shown.
        ComboBoxInstFromPlan.Text = ds.Tables("Robot").Rows(0)("AfdCode").ToString
        TextBox3.Text = ds.Tables("Robot").Rows(0)("AfdName").ToString

        ' GemRobot removes commas from each address before joining three of them with commas, so a
        ' row it saved splits into exactly three parts.
        Dim emailstring As String() = ds.Tables("Robot").Rows(0)("SendEmailfailure").ToString.Split(",")
        TextBox4.Text = emailstring(0)
        TextBox5.Text = emailstring(1)
        TextBox6.Text = emailstring(2)

        GroupBox1.Enabled = True
    End Sub

    Private Sub AfbrydRobot_Click(sender As Object, e As EventArgs) Handles AfbrydRobot.Click
        ClearRobotGroup()
        LoadRobot()

    End Sub
    ''' <summary>
    ''' Resets the edit group but not TextBoxId1Robot. Choosing index 0 also blanks TextBox3 through
    ''' TextChanged. The delete button is re-enabled, since OpretnyRobot turns it off.
    ''' </summary>
    Private Sub ClearRobotGroup()
        TextBoxInst.Text = ""
        ComboBoxInstFromPlan.SelectedIndex = 0
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        GroupBox1.Enabled = False
        Button3.Enabled = True
    End Sub
    Private Sub GemRobot_Click(ByVal sender As Object, ByVal e As EventArgs) Handles GemRobot.Click


        ' AndAlso binds tighter than OrElse, so the check reads: empty, or non-empty without ".",
        ' or non-empty without "@". Emails 1 and 2 are therefore required and must contain both
        ' characters; "a@b" fails for lacking ".".
        If TextBox4.Text <> "" AndAlso (InStr(TextBox4.Text, ".") = 0) OrElse
           TextBox4.Text <> "" AndAlso (InStr(TextBox4.Text, "@") = 0) OrElse
           TextBox4.Text = "" Then

            MsgBox("Email 1 er ikke en valid email")
            Exit Sub
        End If

        If TextBox5.Text <> "" AndAlso (InStr(TextBox5.Text, ".") = 0) OrElse
           TextBox5.Text <> "" AndAlso (InStr(TextBox5.Text, "@") = 0) OrElse
           TextBox5.Text = "" Then

            MsgBox("Email 2 er ikke en valid email")
            Exit Sub
        End If

        ' Email 3 has no empty test, so it may be left blank; if filled in, it must contain both
        ' "." and "@".
        If TextBox6.Text <> "" AndAlso (InStr(TextBox6.Text, ".") = 0) OrElse
           TextBox6.Text <> "" AndAlso (InStr(TextBox6.Text, "@") = 0) Then
            MsgBox("Email 3 er ikke en valid email")
            Exit Sub
        End If

        If ComboBoxInstFromPlan.Text = "Vælg" Then
            MsgBox("Afd. kode skal vælges")
            Exit Sub
        End If

        If TextBox3.Text = "" Then
            MsgBox("Afdelings tekst må ikke være blank")
            Exit Sub
        End If

        Dim ds As New DataSet
        Dim adapters As SqlClient.SqlDataAdapter


        ' With the fifth argument True, SQL_con returns the DataSet and its adapter as an array,
        ' and the adapter writes the changes back. IdTilSql puts the id into the SQL in invariant
        ' format.
        If IsNumeric(TextBoxId1Robot.Text) Then

            Dim cmd As Object() = connect_db.SQL_con("SELECT * FROM PlanToRobot WHERE  Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Id1 = " & IdTilSql(TextBoxId1Robot.Text), "Robot", "Robot", Nothing, True, True, "", "")

            ds = cmd(0)
            adapters = cmd(1)

            ' Id1 "0" is set by OpretnyRobot and marks a new entry. A row is appended to the
            ' filled table and then saved as an insert.
            If CDbl(TextBoxId1Robot.Text) = 0 Then
                Dim dsRow As DataRow
                dsRow = ds.Tables("Robot").NewRow
                dsRow.Item("Lnogle") = ParameterGrouddata.Lokalnogle
                dsRow.Item("Inst") = TextBoxInst.Text
                dsRow.Item("AfdCode") = ComboBoxInstFromPlan.Text
                dsRow.Item("AfdName") = TextBox3.Text
                dsRow.Item("SendEmailfailure") = TextBox4.Text.Replace(",", "") & "," & TextBox5.Text.Replace(",", "") & "," & TextBox6.Text.Replace(",", "")
                ds.Tables("Robot").Rows.Add(dsRow)
                FullLog("Robot", Logon_user.Navn, "Oprettet " & TextBoxInst.Text & " / " & ComboBoxInstFromPlan.Text & " / " & TextBox3.Text, "")
            Else
                ' An edit changes only the code, the name and the mails; Inst keeps the value it
                ' had when created.
                ds.Tables("Robot").Rows(0)("AfdCode") = ComboBoxInstFromPlan.Text
                ds.Tables("Robot").Rows(0)("AfdName") = TextBox3.Text
                ds.Tables("Robot").Rows(0)("SendEmailfailure") = TextBox4.Text.Replace(",", "") & "," & TextBox5.Text.Replace(",", "") & "," & TextBox6.Text.Replace(",", "")
                FullLog("Robot", Logon_user.Navn, "Rettet " & TextBoxInst.Text & " / " & ComboBoxInstFromPlan.Text & " / " & TextBox3.Text, "")
            End If

            connect_db.SQL_SaveDataset(ds, adapters, "Robot", "OpretSomVikar", Nothing, True, "", "", "")

        Else
                MsgBox("Fejl i opdatering")
        End If
        ' After a save, or after the "Fejl i opdatering" message, the group is reset and the grid
        ' reloaded from the database.
        ClearRobotGroup()

        LoadRobot()

    End Sub
    Private Sub Button3_Click_1(sender As Object, e As EventArgs) Handles Button3.Click

        Dim message As String = "Er du sikker på at du vil slette?"
        Dim caption As String = "Slette?"
        Dim result = MessageBox.Show(Me, message, caption, MessageBoxButtons.YesNo)
        If result = DialogResult.Yes Then
            Dim ds As New DataSet
            Dim adapters As SqlClient.SqlDataAdapter
            ' The row is read by the Id1 in the edit group, deleted in the DataSet, and removed
            ' through the adapter's save; the log line is written afterwards.
            Dim cmd As Object() = connect_db.SQL_con("SELECT * FROM PlanToRobot WHERE  Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Id1 = " & IdTilSql(TextBoxId1Robot.Text), "Robot", "Robot", Nothing, True, True, "", "")
            ds = cmd(0)
            adapters = cmd(1)

            ds.Tables("Robot").Rows(0).Delete()
            connect_db.SQL_SaveDataset(ds, adapters, "Robot", "OpretSomVikar", Nothing, True, "", "", "")
            FullLog("Robot", Logon_user.Navn, "Slettet " & TextBoxInst.Text & " / " & ComboBoxInstFromPlan.Text & " / " & TextBox3.Text, "")
        End If

        ' The group is reset and the grid reloaded whether or not the user confirmed.
        ClearRobotGroup()


        LoadRobot()
    End Sub

    Private Sub OpretnyRobot_Click(sender As Object, e As EventArgs) Handles OpretnyRobot.Click
        ClearRobotGroup()
        ' A new entry takes TopInst and Inst from the current site. The TextChanged lookup reads
        ' both boxes to find department names.
        TextBoxTopInst.Text = ParameterGrouddata.TopInst
        TextBoxInst.Text = ParameterGrouddata.Inst
        TextBoxId1Robot.Text = "0"
        GroupBox1.Enabled = True
        ' Deleting is switched off because the new entry has no stored row yet.
        Button3.Enabled = False

    End Sub

    Private Sub ComboBoxInstFromPlan_TextChanged(sender As Object, e As EventArgs) Handles ComboBoxInstFromPlan.TextChanged
        If ComboBoxInstFromPlan.Text = "Vælg" Then
            TextBox3.Text = ""
            Exit Sub
        End If
        ' TextBoxInst may hold several comma-separated institutions; each one gets its own
        ' numbered parameter.
        Dim sshimp() As String = TextBoxInst.Text.Split(",")
        Dim sqlimpa As String = ""
        For arra As Integer = 0 To sshimp.Length - 1
            If sqlimpa <> "" Then
                sqlimpa += " or "
            End If
            ' Each institution adds one clause, joined with OR, and SQL's AND binds tighter.
            ' "10,12" gives "TopInst = @TopInst and Inst = @Inst0 and AfdCode = @AfdCode or
            ' TopInst = @TopInst and Inst = @Inst1 and AfdCode = @AfdCode".
            sqlimpa += " TopInst =  @TopInst and Inst = @Inst" & arra & " and AfdCode = @AfdCode"
        Next

        Dim selectstring As String = "SELECT * FROM   Org where " & sqlimpa

        Dim ds As New DataSet
        Dim sqlConOrg As SqlClient.SqlConnection

        sqlConOrg = New SqlClient.SqlConnection
        ' Org is read over a connection of its own, not through connect_db; its connection string
        ' is decrypted at run time from the fixed byte string.
        sqlConOrg.ConnectionString = TripleDES.Decrypt(ConnectPersonWithImport.StringToByteArray("5e664f476460d2758060cd8684b6542c58db9d762c81cdee662ab90ba0d36a22f0214bbf2c462de833c321f940466a77729dd7fcee52d1db26399ee6f3e544ece195a5f5410c8d8c851a48fadb36200c89cf7237d28966e251a7f30a8e5aad33ff513d3c014fd4ac200afeb6cbd34409e12938de2a5239a984049de08e1b5de00846a4e19ce36679"))

        Try
        ' With an empty connection string the lookup is skipped and TextBox3 keeps its text.
        If sqlConOrg.ConnectionString <> "" Then
            sqlConOrg.Open()
            Dim sqlCmdOrg As New SqlClient.SqlDataAdapter(selectstring, sqlConOrg)
            sqlCmdOrg.SelectCommand.Parameters.AddWithValue("@TopInst", TextBoxTopInst.Text)
            sqlCmdOrg.SelectCommand.Parameters.AddWithValue("@AfdCode", ComboBoxInstFromPlan.Text)
            For arra As Integer = 0 To sshimp.Length - 1
                sqlCmdOrg.SelectCommand.Parameters.AddWithValue("@Inst" & arra, sshimp(arra))
            Next
            sqlCmdOrg.Fill(ds, "org")
            ' A name is filled in only when exactly one Org row matches; no match or several
            ' matches leave it blank.
            If ds.Tables("org").Rows.Count = 1 Then
                TextBox3.Text = ds.Tables("org").Rows(0)("Name").ToString.Trim
                Exit Sub
            Else
                TextBox3.Text = ""
            End If

        End If
        Finally
            ' Finally disposes the connection on every path, including the Exit Sub above and any
            ' exception.
            sqlConOrg.Dispose()
        End Try

    End Sub

    Private Sub NyNedluk_Click(sender As Object, e As EventArgs) Handles NyNedluk.Click
        ' New-entry mode sets Id1Nedluk to "-1" before the computer-name offer, so GemNedluk will
        ' insert.
        NedlukLicensNy()
        Dim message As String = "Vil du bruge denne computers navn? " & SystemInformation.ComputerName
        Dim caption As String = "Computernavn?"
        Dim result = MessageBox.Show(Me, message, caption, MessageBoxButtons.YesNo)
        If result = DialogResult.Yes Then
            TextBox1.Text = SystemInformation.ComputerName
            Exit Sub
        End If
        TextBox1.Focus()

    End Sub

    Private Sub DataGridView1_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDoubleClick
        If e.RowIndex = -1 Then Exit Sub
        NedlukLicensRette()
        ' The hidden Id1 cell decides which NedlukLicens row is loaded and, later, which row
        ' GemNedluk updates.
        Id1Nedluk.Text = DataGridView1.Rows(e.RowIndex).Cells("Id1").Value.ToString
        Dim ds As DataSet = connect_db.SQL_con("SELECT * FROM NedlukLicens WHERE  Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Id1 =  " & IdTilSql(Id1Nedluk.Text), "NedlukLicens", "NedlukLicens", Nothing, False, True, "", "")
        TextBox1.Text = ds.Tables("NedlukLicens").Rows(0)("PC").ToString
        KommentarNedluk.Text = ds.Tables("NedlukLicens").Rows(0)("Kommentar").ToString

        For i = 0 To TypeListBox1.Items.Count - 1

            ' SelectedValue gives only the selected item's id, so each item is selected in turn to
            ' test it against Rettigheder; the selection is set back to the first item afterwards.
            TypeListBox1.SelectedIndex = i
            If InStr(ds.Tables("NedlukLicens").Rows(0)("Rettigheder").ToString, "-" & TypeListBox1.SelectedValue & "-") > 0 Then
                TypeListBox1.SetItemChecked(i, True)
            Else
                TypeListBox1.SetItemChecked(i, False)

            End If

        Next i

        TypeListBox1.SelectedIndex = 0

    End Sub

    Private Sub GemNedluk_Click(sender As Object, e As EventArgs) Handles GemNedluk.Click
        ' valgtpc collects the ticked plan ids as a dash list. Ticks on ids 2 and 5 give "-2-5-",
        ' and "-" alone means nothing was ticked.
        Dim valgtpc As String = "-"
        For i = 0 To TypeListBox1.Items.Count - 1
            If TypeListBox1.GetItemCheckState(i) = CheckState.Checked Then
                TypeListBox1.SelectedIndex = i
                valgtpc += TypeListBox1.SelectedValue & "-"
            End If
        Next
        If valgtpc = "-" Then
            MsgBox("Der skal vælges mindst 1 plan!")
            Exit Sub
        End If
        If TextBox1.Text.Trim = "" Then
            MsgBox("Der skal vælges et PC navn!")
            Exit Sub
        End If


        ' "-1" marks a new entry and leads to an INSERT; any other id updates that row.
        ' RettetAfDato records the user's Id1 and the current time. Single quotes in the PC name
        ' and comment are doubled so they stay inside the SQL string literal.
        If Id1Nedluk.Text <> "-1" Then
            connect_db.SQL_command("Update NedlukLicens set PC = '" & TextBox1.Text.Trim.Replace("'", "''") & "', Rettigheder = '" & valgtpc & "',RettetAfDato = '" & Logon_user.Id1 & "_" & Date.Now & "',Kommentar ='" & KommentarNedluk.Text.Replace("'", "''") & "' where Id1 = " & IdTilSql(Id1Nedluk.Text) & " and  Lnogle = '" & ParameterGrouddata.Lokalnogle & "'", "", Nothing, True, "")

        Else
            connect_db.SQL_command("INSERT INTO NedlukLicens (Lnogle,PC,Rettigheder,RettetAfDato,Kommentar) VALUES('" & ParameterGrouddata.Lokalnogle & "','" & TextBox1.Text.Replace("'", "''") & "','" & valgtpc & "','" & Logon_user.Id1 & "_" & Date.Now & "','" & KommentarNedluk.Text.Replace("'", "''") & "')", "", Nothing, True, "")
        End If
        ' The list is reloaded before leaving edit mode so the grid shows the saved row.
        LoadListNedluk_allowedPC()
        NedlukLicensDisable()

    End Sub

    Private Sub AfbrydNedluk_Click(sender As Object, e As EventArgs) Handles AfbrydNedluk.Click
        NedlukLicensDisable()

    End Sub
    ''' <summary>
    ''' Read-only mode: the grid is usable, the edit controls are locked, and all plan ticks are
    ''' cleared. SletNedluk is hidden again.
    ''' </summary>
    Private Sub NedlukLicensDisable()
        TypeListBox1.Enabled = False
        TextBox1.Enabled = False
        KommentarNedluk.Enabled = False
        DataGridView1.Enabled = True
        TextBox1.Text = ""
        KommentarNedluk.Text = ""
        For i = 0 To TypeListBox1.Items.Count - 1
            If TypeListBox1.GetItemCheckState(i) = CheckState.Checked Then
                TypeListBox1.SelectedIndex = i
                TypeListBox1.SetItemChecked(i, False)
            End If
        Next
        GemNedluk.Enabled = False
        AfbrydNedluk.Enabled = False
        NyNedluk.Enabled = True
        SletNedluk.Visible = False
    End Sub
    ''' <summary>
    ''' Editing an existing row; this differs from NedlukLicensNy by showing the delete button and
    ''' leaving Id1Nedluk as loaded.
    ''' </summary>
    Private Sub NedlukLicensRette()
        TypeListBox1.Enabled = True
        TextBox1.Enabled = True
        KommentarNedluk.Enabled = True
        DataGridView1.Enabled = False
        GemNedluk.Enabled = True
        AfbrydNedluk.Enabled = True
        NyNedluk.Enabled = False
        SletNedluk.Visible = True
    End Sub

    Private Sub NedlukLicensNy()
        TypeListBox1.Enabled = True
        TextBox1.Enabled = True
        KommentarNedluk.Enabled = True
        DataGridView1.Enabled = False
        GemNedluk.Enabled = True
        AfbrydNedluk.Enabled = True
        NyNedluk.Enabled = False
        ' "-1" is the marker GemNedluk and the delete handler use for a row not yet stored.
        Id1Nedluk.Text = "-1"

    End Sub

    Private Sub LoadListNedluk_allowedPC()

        DataGridView1.Columns.Clear()
        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Add("Id1", "Id1")
        DataGridView1.Columns.Add("PC", "PC")
        DataGridView1.Columns.Add("Plannavn", "Plannavn")
        DataGridView1.Columns.Add("Kommentar", "Kommentar")


        DataGridView1.Columns("Id1").Visible = False

        Dim ds As DataSet = connect_db.SQL_con("SELECT * FROM NedlukLicens WHERE  Lnogle = '" & ParameterGrouddata.Lokalnogle & "' ", "NedlukLicens", "NedlukLicens", Nothing, False, True, "", "")
        ' One grid row per stored PC. Its plan cell lists, one per line, the names of the plans
        ' whose ids appear in Rettigheder, found by selecting each list item in turn.
        For i As Integer = 0 To ds.Tables("NedlukLicens").Rows.Count - 1
            Dim Planrettigheder As String = ""
            For a = 0 To TypeListBox1.Items.Count - 1

                TypeListBox1.SelectedIndex = a
                If InStr(ds.Tables("NedlukLicens").Rows(i)("Rettigheder").ToString, "-" & TypeListBox1.SelectedValue & "-") > 0 Then
                    Planrettigheder += TypeListBox1.Text & vbNewLine
                End If

            Next a
            ' The three trims together remove the line break after the last name. AutoResizeRow
            ' then sizes the row to its multi-line plan cell.
            DataGridView1.Rows.Add(ds.Tables("NedlukLicens").Rows(i)("Id1").ToString, ds.Tables("NedlukLicens").Rows(i)("PC").ToString, Planrettigheder.Trim(vbNewLine).Trim(vbLf).Trim(vbCr), ds.Tables("NedlukLicens").Rows(i)("Kommentar").ToString)
            DataGridView1.AutoResizeRow(DataGridView1.Rows.Count - 1)
        Next i

    End Sub

    Private Sub Panel2_VisibleChanged(sender As Object, e As EventArgs) Handles Panel2.VisibleChanged
        ' The PC list is reloaded each time Panel2 is shown or hidden, and
        ' LockCrossPlans_CheckedChanged toggles Panel2.
        LoadListNedluk_allowedPC()

    End Sub

    Private Sub Button4_Click_1(sender As Object, e As EventArgs) Handles SletNedluk.Click
        Dim message As String = "Er du sikker på at du vil slette?"
        Dim caption As String = "Slette?"
        Dim result = MessageBox.Show(Me, message, caption, MessageBoxButtons.YesNo)
        If result = DialogResult.Yes Then

            ' An entry still marked "-1" has no stored row, so there is nothing to delete; the
            ' reload and reset below run whatever the answer.
            If Id1Nedluk.Text <> "-1" Then
                connect_db.SQL_command("Delete NedlukLicens   where Id1 = " & IdTilSql(Id1Nedluk.Text) & " and  Lnogle = '" & ParameterGrouddata.Lokalnogle & "'", "", Nothing, True, "")

            End If

        End If
        LoadListNedluk_allowedPC()
        NedlukLicensDisable()
    End Sub

    Private Shared Function IdTilSql(ByVal value As String) As String
        ' CDbl parses the text in the current culture and the result is written in invariant form,
        ' so a decimal comma never reaches the SQL text. For example, "12" stays "12"; text that
        ' is not a number throws InvalidCastException.
        Return CDbl(value).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Structure PermittedAfdStructure
        Public FullName As String
        Public ShortName As String
    End Structure

    ''' <summary>
    ''' The password boxes hold this while a user's stored password is left as it is.
    ''' </summary>
    Const UaendretKode As String = "0#0#0#0#0#"

    ''' <summary>
    ''' Fills the user list: Id1 (hidden), name, initials, last login (yyyymmdd) and how many of the
    ''' site's news items the user has not read (FatherID missing from the item's Set1, "-id-id-").
    ''' a1 shows the employed (Aktive 1), a3 those not employed (Aktive 3), alle everyone.
    ''' </summary>
    Private Sub Ulastdgvknap_Click(sender As Object, e As EventArgs) Handles Ulastdgvknap.Click, alle.CheckedChanged, a1.CheckedChanged, a3.CheckedChanged
        ' CheckedChanged fires for the button turned off as well as the one turned on; only the
        ' checked one reloads, so switching filters loads once.
        If TypeOf sender Is RadioButton AndAlso Not CType(sender, RadioButton).Checked Then Exit Sub
        UlastDGV.Rows.Clear()
        ' Columns are created on the first load only; later loads just replace the rows.
        If UlastDGV.Columns.Count = 0 Then
            For Each c As String In {"Id1", "Navn", "ID", "Log", "Ulast"}
                UlastDGV.Columns.Add(c, c)
            Next
            UlastDGV.Columns("Id1").Visible = False
            UlastDGV.Columns("Log").HeaderText = "Login"
            UlastDGV.Columns("Ulast").HeaderText = "Ulæst"
        End If
        ' The Aktive filter is appended to the SQL but is built only from fixed literals.
        Dim Aktive As String = If(a1.Checked, " AND Aktive = 1", If(a3.Checked, " AND Aktive = 3", ""))
        Dim Brugerliste As DataTable = CType(connect_db.SQL_con("SELECT Id1, FatherID, Navn, id, Log FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID WHERE Lnogle = @Lnogle" & Aktive & " ORDER BY Navn", "Bruger", "Ulastdgvknap_Click", SqlPar()), DataSet).Tables("Bruger")
        Dim Laest As List(Of String) = CType(connect_db.SQL_con("SELECT Set1 FROM Nyheder WHERE Lnogle = @Lnogle", "Nyheder", "Ulastdgvknap_Click", SqlPar()), DataSet).Tables("Nyheder").Rows.Cast(Of DataRow).Select(Function(x) x("Set1").ToString).ToList
        For Each r As DataRow In Brugerliste.Rows
            ' A news item counts as unread when its Set1 lacks "-FatherID-". Set1 values "-4-9-"
            ' and "-9-" give user 4 one unread item. Log goes through Val and CInt so it sorts as
            ' a number, and an empty value gives 0.
            Dim Laeser As String = "-" & r("FatherID").ToString & "-"
            UlastDGV.Rows.Add(r("Id1"), r("Navn"), r("id"), CInt(Val(r("Log").ToString)), Laest.Where(Function(x) InStr(x, Laeser) = 0).Count)
        Next
        ' The search filter is applied again so the new rows obey the text already in SogBox.
        SogBox_TextChanged(SogBox, EventArgs.Empty)
        ' Mono enters the first row before its values are set, so it is entered again here.
        If UlastDGV.CurrentCell IsNot Nothing Then UlastDGV_CellEnter(UlastDGV, New DataGridViewCellEventArgs(UlastDGV.CurrentCell.ColumnIndex, UlastDGV.CurrentCell.RowIndex))
    End Sub

    Private Sub SogBox_TextChanged(sender As Object, e As EventArgs) Handles SogBox.TextChanged
        For Each r As DataGridViewRow In UlastDGV.Rows
            ' The search matches name and initials, ignoring case. An empty search string makes
            ' InStr return 1, so every row is shown.
            r.Visible = InStr(r.Cells("Navn").Value & " " & r.Cells("ID").Value, SogBox.Text, CompareMethod.Text) > 0
        Next
    End Sub

    Private Sub Sortlogin_Click(sender As Object, e As EventArgs) Handles Sortlogin.Click, Sortulast.Click
        If UlastDGV.Columns.Count = 0 Then Exit Sub
        ' Sorting is descending: the latest login first, since yyyymmdd numbers order like dates,
        ' or the most unread first.
        UlastDGV.Sort(UlastDGV.Columns(If(sender Is Sortlogin, "Log", "Ulast")), System.ComponentModel.ListSortDirection.Descending)
    End Sub

    Private Sub UlastDGV_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles UlastDGV.CellEnter
        Dim Id1 As String = "" & UlastDGV.Rows(e.RowIndex).Cells("Id1").Value
        ' While editing, Gem is enabled, so moving in the list does not overwrite the edit box. An
        ' empty Id1 is never shown.
        If Not Gem.Enabled AndAlso Id1 <> "" Then VisPerson(Id1)
    End Sub

    ''' <summary>
    ''' Shows a user of the site in the edit box; Redigerebox.Tag keeps the user's Bruger_a Id1, ""
    ''' for a new user. Afd and Bet are the Id1s of their rows, transport hours and two-digit minutes
    ''' ("105" is 1 h 5 min).
    ''' </summary>
    Private Sub VisPerson(Id1 As String)
        ' The department and Bet lists are filled once per form instance. Inactive departments are
        ' left out, so a user stored with one shows no department and Gem demands a choice.
        If Afdcombo.Items.Count = 0 Then
            Afdcombo.DisplayMember = "FullName"
            Betcombo.DisplayMember = "FullName"
            For Each r As DataRow In CType(connect_db.SQL_con("SELECT Id1, Afd FROM Afd WHERE Lnogle = @Lnogle AND ISNULL(Inaktiv, 0) = 0 ORDER BY Id1", "Afd", "VisPerson", SqlPar()), DataSet).Tables("Afd").Rows
                Afdcombo.Items.Add(New GroupItem(r("Afd").ToString, r("Id1").ToString))
            Next
            For Each r As DataRow In CType(connect_db.SQL_con("SELECT Id1, Bet FROM Bet WHERE Lnogle = @Lnogle ORDER BY Id1", "Bet", "VisPerson", SqlPar()), DataSet).Tables("Bet").Rows
                Betcombo.Items.Add(New GroupItem(r("Bet").ToString, r("Id1").ToString))
            Next
        End If
        ' Val turns "" into 0, so a new user reads no row.
        Dim t As DataTable = CType(connect_db.SQL_con("SELECT Bruger, Navn, Adr, Postby, Tlf, Tlfmob, Fnr, Mail, Afsender, Log_Ud_Tid, id, Lokal, Afd, Bet, Ledelsen, beredskabsplan, Bruger_planer.transport, Aktive FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID WHERE Id1 = @Id1 AND Lnogle = @Lnogle", "Bruger", "VisPerson", SqlPar("@Id1", CInt(Val(Id1)))), DataSet).Tables("Bruger")
        ' Without a row, a blank NewRow is used. Its DBNull values print as "", so all boxes are
        ' blank, with Mobil, Nej, Nej and Aktive 1 chosen.
        Dim p As DataRow = If(t.Rows.Count > 0, t.Rows(0), t.NewRow)
        Redigerebox.Tag = Id1
        ' An existing user's password boxes get the placeholder, which Gem_Click leaves untouched;
        ' a new user starts with empty boxes.
        Pass.Text = If(Id1 = "", "", UaendretKode)
        Pass2.Text = Pass.Text
        ID.Text = p("id").ToString
        Bruger.Text = p("Bruger").ToString
        Navn.Text = p("Navn").ToString
        Adr.Text = p("Adr").ToString
        Post.Text = p("Postby").ToString
        Tlf.Text = p("Tlf").ToString
        Tlfmob.Text = p("Tlfmob").ToString
        Fastnr.Checked = p("Fnr").ToString = "F"
        Mobnr.Checked = Not Fastnr.Checked
        Email.Text = p("Mail").ToString
        SendSom.Text = p("Afsender").ToString
        LogUd.Text = p("Log_Ud_Tid").ToString
        Lokal.Text = p("Lokal").ToString
        Afdcombo.SelectedItem = Afdcombo.Items.Cast(Of GroupItem).FirstOrDefault(Function(x) x.ShortName = p("Afd").ToString)
        Betcombo.SelectedItem = Betcombo.Items.Cast(Of GroupItem).FirstOrDefault(Function(x) x.ShortName = p("Bet").ToString)
        Lja.Checked = p("Ledelsen").ToString = "Ja"
        Lnej.Checked = Not Lja.Checked
        Bja.Checked = p("beredskabsplan").ToString.ToLower = "ja"
        bnej.Checked = Not Bja.Checked
        ' Padding to three digits lets the last two digits be minutes. "105" gives 1 h 5 min, "45"
        ' becomes "045" for 0 h 45 min, "1230" gives 12 h 30 min, and empty becomes 0 h 0 min.
        Dim transport As String = p("transport").ToString.PadLeft(3, "0"c)
        timer.Value = Val(transport.Substring(0, transport.Length - 2))
        min.Value = Val(transport.Substring(transport.Length - 2))
        ' Only Aktive 3 selects R3; every other value shows as R1.
        R3.Checked = p("Aktive").ToString = "3"
        R1.Checked = Not R3.Checked
    End Sub

    ''' <summary>
    ''' Opens or closes the edit box. While it is open the list is locked and Gem is enabled, which
    ''' FormClosing takes as an unsaved edit.
    ''' </summary>
    Private Sub Redigering(Aaben As Boolean)
        ' The list is locked while editing, so CellEnter cannot replace the box's contents
        ' mid-edit.
        Redigerebox.Enabled = Aaben
        AnsatBox.Enabled = Aaben
        Gem.Enabled = Aaben
        Anullere.Enabled = Aaben
        Nyperson.Enabled = Not Aaben
        Redigereknap.Enabled = Not Aaben
        UlastDGV.Enabled = Not Aaben
    End Sub

    Private Sub Nyperson_Click(sender As Object, e As EventArgs) Handles Nyperson.Click
        VisPerson("")
        Redigering(True)
    End Sub

    Private Sub Redigereknap_Click(sender As Object, e As EventArgs) Handles Redigereknap.Click
        ' An empty Tag means no user is shown yet.
        If "" & Redigerebox.Tag = "" Then
            MsgBox("Vælg en person")
            Exit Sub
        End If
        Redigering(True)
    End Sub

    Private Sub Anullere_Click(sender As Object, e As EventArgs) Handles Anullere.Click
        Redigering(False)
        ' Cancelling reloads the stored values; for a new user, Tag "" brings back a blank box.
        VisPerson("" & Redigerebox.Tag)
    End Sub

    ''' <summary>
    ''' Saves the edit box to the user's Bruger_a and Bruger_planer rows, first making both for a new
    ''' user (Bruger_planer's UserID and FatherID the new Id1, as the login joins them). The user name
    ''' must be free among the site's users in Brugere, which the load fills.
    ''' </summary>
    Private Sub Gem_Click(sender As Object, e As EventArgs) Handles Gem.Click
        Dim Id1 As String = "" & Redigerebox.Tag
        Dim fejl As String = ""
        ' All problems are collected so the user sees them in one message.
        If Navn.Text.Trim = "" Then fejl &= "Der er ingen Navn" & vbNewLine
        If ID.Text.Trim = "" Then fejl &= "Der er ingen Initialer" & vbNewLine
        If Bruger.Text.Trim = "" Then fejl &= "Der er ingen brugernavn" & vbNewLine
        If Pass.Text <> Pass2.Text Then fejl &= "Password er indtastet forkert" & vbNewLine
        If Afdcombo.SelectedItem Is Nothing OrElse Betcombo.SelectedItem Is Nothing Then fejl &= "Der er ingen Afdeling eller Bet valgt" & vbNewLine
        ' Brugere holds Id1 in column 0 and user name in column 1. The user's own entry is skipped
        ' by Id1, and names are compared without case.
        For i As Integer = 0 To Brugere.GetUpperBound(0)
            If Brugere(i, 0) <> Id1 AndAlso LCase(Brugere(i, 1)) = Bruger.Text.Trim.ToLower Then fejl &= "Brugernavn eksisterer allerede" & vbNewLine
        Next
        If fejl <> "" Then
            MsgBox(fejl)
            Exit Sub
        End If
        If Id1 = "" Then
            ' SCOPE_IDENTITY returns the new Bruger_a Id1 in the same batch, and the Bruger_planer
            ' row is then created with it.
            Id1 = CType(connect_db.SQL_con("INSERT INTO Bruger_a (Bruger, Oprettet, Log_Ud_Tid, Titel) VALUES (@Bruger, @Oprettet, 20, 0); SELECT SCOPE_IDENTITY() AS Id1", "Id1", "Gem_Click", SqlPar("@Bruger", Bruger.Text.Trim, "@Oprettet", CInt(datotodate(Date.Now)))), DataSet).Tables("Id1").Rows(0)("Id1").ToString
            connect_db.SQL_command("INSERT INTO Bruger_planer (UserID, FatherID, Lnogle, Plan_Ansat, Super, SuperUser) VALUES (@Id1, @Id1, @Lnogle, '', '', '')", "Gem_Click", SqlPar("@Id1", CInt(Id1)))
        End If
        ' The Pass column is set only when the placeholder was replaced. @Pass is still passed, as
        ' "", when it is not used.
        connect_db.SQL_command("UPDATE Bruger_a SET Bruger = @Bruger, Navn = @Navn, Adr = @Adr, Postby = @Postby, Tlf = @Tlf, Tlfmob = @Tlfmob, Fnr = @Fnr, Mail = @Mail, Afsender = @Afsender" & If(Pass.Text = UaendretKode, "", ", Pass = @Pass") & " WHERE Id1 = @Id1", "Gem_Click",
            SqlPar("@Bruger", Bruger.Text.Trim, "@Navn", Navn.Text.Trim, "@Adr", Adr.Text, "@Postby", Post.Text, "@Tlf", Tlf.Text, "@Tlfmob", Tlfmob.Text, "@Fnr", If(Fastnr.Checked, "F", "M"), "@Mail", Email.Text, "@Afsender", SendSom.Text,
                   "@Pass", If(Pass.Text = UaendretKode, "", KodeTilDb(Pass.Text)), "@Id1", CInt(Id1)))
        ' Initials are stored in upper case. Transport is hours followed by two-digit minutes, so
        ' 1 h 5 min becomes "105", the form VisPerson splits.
        connect_db.SQL_command("UPDATE Bruger_planer SET id = @ID, Lokal = @Lokal, Afd = @Afd, Bet = @Bet, Ledelsen = @Ledelsen, beredskabsplan = @Beredskab, transport = @Transport, Aktive = @Aktive WHERE UserID = @Id1 AND Lnogle = @Lnogle", "Gem_Click",
            SqlPar("@ID", ID.Text.Trim.ToUpper, "@Lokal", Lokal.Text, "@Afd", CType(Afdcombo.SelectedItem, GroupItem).ShortName, "@Bet", CType(Betcombo.SelectedItem, GroupItem).ShortName, "@Ledelsen", If(Lja.Checked, "Ja", "Nej"), "@Beredskab", If(Bja.Checked, "ja", "nej"),
                   "@Transport", CStr(timer.Value) & CInt(min.Value).ToString("00"), "@Aktive", If(R3.Checked, 3, 1), "@Id1", CInt(Id1)))
        ' A new user takes the first empty slot in Brugere, and an existing one reuses its own, so
        ' the duplicate check sees the saved name without a reload.
        Dim b As Integer = Enumerable.Range(0, Brugere.GetLength(0)).First(Function(x) Brugere(x, 0) Is Nothing OrElse Brugere(x, 0) = Id1)
        Brugere(b, 0) = Id1
        Brugere(b, 1) = Bruger.Text.Trim
        Redigerebox.Tag = Id1
        Redigering(False)
        ' The list is reloaded so it shows the saved values.
        Ulastdgvknap_Click(Ulastdgvknap, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' A password as Pass stores it for the login's method: the Hash service's hash, else Encoder's text.
    ''' </summary>
    Private Shared Function KodeTilDb(Kode As String) As String
        ' Any LoginMetode other than "hash", in any case, stores the Encoder text.
        If LCase(LoginMetode) <> "hash" Then Return Encoder.Encodetext(Kode)
        ' TLS 1.2 is set for the whole process before the SOAP call. The service gets the
        ' TripleDES-encrypted password with the authentication header and returns the hash.
        System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
        Return New Hash.HashSoapClient().NewHash(New Hash.AuthenticationHeader With {.UserName = WsAuthUsername, .Password = WsAuthPassword}, TripleDES.Encrypt(Kode))
    End Function

    ''' <summary>
    ''' Fills the access tab: the site's active users (admin accounts aside) in AlleAdgangDGV, and
    ''' those holding plan rights (Super, "-id-id-") or a SuperUser value in AdgangDGV with their plans
    ''' by name. ComboBox3 offers the front plans.
    ''' </summary>
    Private Sub UdfyldAdgang()
        ' ComboBox3 gets its own copy of the plan table, so choosing in it does not move
        ' TypeListBox1's position, as sharing one bound table would.
        ComboBox3.DataSource = CType(TypeListBox1.DataSource, DataTable).Copy
        ComboBox3.DisplayMember = "Navn"
        ComboBox3.ValueMember = "id"
        AdgangDGV.Rows.Clear()
        AdgangDGV.Columns.Clear()
        AlleAdgangDGV.Rows.Clear()
        AlleAdgangDGV.Columns.Clear()
        For Each c As String In {"Id1", "Navn", "Super", "SuperUser", "Planer"}
            AdgangDGV.Columns.Add(c, c)
            ' Super and SuperUser stay hidden but travel with each row for the save.
            AdgangDGV.Columns(c).Visible = c = "Navn" OrElse c = "Planer"
        Next
        AlleAdgangDGV.Columns.Add("Id1", "Id1")
        AlleAdgangDGV.Columns.Add("Navn", "Navn")
        AlleAdgangDGV.Columns("Id1").Visible = False
        ' This join uses FatherID where the user list uses UserID. Accounts whose name starts with
        ' "admin" or whose SuperUser holds "-ADMIN-" are left out.
        For Each r As DataRow In CType(connect_db.SQL_con("SELECT UserID, Navn, id, Super, SuperUser FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = FatherID WHERE Lnogle = @Lnogle AND Aktive = 1 AND LOWER(Bruger) NOT LIKE 'admin%' AND ISNULL(SuperUser, '') NOT LIKE '%-ADMIN-%' ORDER BY Navn", "Bruger", "UdfyldAdgang", SqlPar()), DataSet).Tables("Bruger").Rows
            AlleAdgangDGV.Rows.Add(r("UserID"), r("Navn") & " (" & r("id").ToString & ")")
            ' Only users with a plan right or a SuperUser value other than dashes get a row in
            ' AdgangDGV; everyone listed appears in AlleAdgangDGV.
            If r("Super").ToString <> "" OrElse r("SuperUser").ToString.Trim("-"c) <> "" Then AdgangDGV.Rows.Add(r("UserID"), r("Navn") & " (" & r("id").ToString & ")", r("Super").ToString, r("SuperUser").ToString, PlanNavne(r("Super").ToString))
        Next
        ' The current cell is entered again so Adminadgang reflects the selected row after the
        ' refill.
        If AdgangDGV.CurrentCell IsNot Nothing Then AdgangDGV_CellEnter(AdgangDGV, New DataGridViewCellEventArgs(AdgangDGV.CurrentCell.ColumnIndex, AdgangDGV.CurrentCell.RowIndex))
    End Sub

    Private Function PlanNavne(Super As String) As String
        ' Names come in TypeListBox1 order, one per line; ids with no matching plan are dropped.
        Return String.Join(vbNewLine, CType(TypeListBox1.DataSource, DataTable).Rows.Cast(Of DataRow).Where(Function(p) InStr(Super, "-" & p("id").ToString & "-") > 0).Select(Function(p) p("Navn").ToString))
    End Function

    Private Sub NybrugerAdgangknap_Click(sender As Object, e As EventArgs) Handles NybrugerAdgangknap.Click
        If AlleAdgangDGV.CurrentRow Is Nothing Then Exit Sub
        Dim Id1 As String = AlleAdgangDGV.CurrentRow.Cells("Id1").Value.ToString
        Dim r As DataGridViewRow = AdgangDGV.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(x) x.Cells("Id1").Value.ToString = Id1)
        ' A user not yet in AdgangDGV is added with empty rights. Moving to its Planer cell opens
        ' Panel1 through CellEnter.
        If r Is Nothing Then r = AdgangDGV.Rows(AdgangDGV.Rows.Add(Id1, AlleAdgangDGV.CurrentRow.Cells("Navn").Value, "", "", ""))
        AdgangDGV.CurrentCell = r.Cells("Planer")
    End Sub

    ''' <summary>
    ''' Entering a user shows the admin right ("-1-" in SuperUser) in Adminadgang; the plan column
    ''' opens Panel1 to add or take away a plan.
    ''' </summary>
    Private Sub AdgangDGV_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles AdgangDGV.CellEnter
        ' The admin right is the id 1 inside SuperUser's dash list.
        Adminadgang.Checked = InStr("" & AdgangDGV.Rows(e.RowIndex).Cells("SuperUser").Value, "-1-") > 0
        Adminadgang.Enabled = True
        Gemsuperknap.Enabled = True
        Panel1.Visible = AdgangDGV.Columns(e.ColumnIndex).Name = "Planer"
    End Sub

    ''' <summary>
    ''' Gives the current user the plan chosen in ComboBox3, or takes it away when held.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If AdgangDGV.CurrentRow Is Nothing OrElse ComboBox3.SelectedValue Is Nothing Then Exit Sub
        Dim Super As String = AdgangDGV.CurrentRow.Cells("Super").Value.ToString
        Dim Plan As String = "-" & ComboBox3.SelectedValue.ToString & "-"
        ' Toggles one plan. Removing 3 from "-3-7-" gives "-7-". Adding 5 to "" gives "-5-", and
        ' adding it to "-7-" gives "-7-5-".
        Super = If(InStr(Super, Plan) > 0, Super.Replace(Plan, "-"), If(Super = "", "-", Super) & Plan.Substring(1))
        ' Removing the last plan leaves "-", which is stored as empty.
        If Super = "-" Then Super = ""
        AdgangDGV.CurrentRow.Cells("Super").Value = Super
        AdgangDGV.CurrentRow.Cells("Planer").Value = PlanNavne(Super)
        Panel1.Visible = False
    End Sub

    ''' <summary>
    ''' Saves the listed users' plan rights, with the current user's admin right from Adminadgang.
    ''' </summary>
    Private Sub Gemsuperknap_Click(sender As Object, e As EventArgs) Handles Gemsuperknap.Click
        If AdgangDGV.CurrentRow IsNot Nothing Then
            ' Only the current row takes Adminadgang. "-1-4-" unticked becomes "-4-", and ""
            ' ticked becomes "-1-".
            Dim SU As String = AdgangDGV.CurrentRow.Cells("SuperUser").Value.ToString.Replace("-1-", "-")
            If SU = "-" Then SU = ""
            If Adminadgang.Checked Then SU = If(SU = "", "-", SU) & "1-"
            AdgangDGV.CurrentRow.Cells("SuperUser").Value = SU
        End If
        For Each r As DataGridViewRow In AdgangDGV.Rows
            ' Every row in the grid is written, changed or not, including users added but given no
            ' plan.
            connect_db.SQL_command("UPDATE Bruger_planer SET Super = @Super, SuperUser = @SuperUser WHERE UserID = @UserID AND Lnogle = @Lnogle", "Gemsuperknap_Click", SqlPar("@Super", r.Cells("Super").Value.ToString, "@SuperUser", r.Cells("SuperUser").Value.ToString, "@UserID", CInt(r.Cells("Id1").Value)))
        Next
        Gemsuperknap.Enabled = False
        Adminadgang.Enabled = False
        UdfyldAdgang()
    End Sub

    ''' <summary>
    ''' Saves the site's LockCrossPlans. Panel2, the kiosk PCs let through the lock, shows only under it.
    ''' </summary>
    Private Sub LockCrossPlans_CheckedChanged(sender As Object, e As EventArgs) Handles LockCrossPlans.CheckedChanged
        ' Panel2 follows the box even during loading, while LoadPage keeps the load from writing
        ' the value back.
        Panel2.Visible = LockCrossPlans.Checked
        If LoadPage Then Exit Sub
        ParameterGrouddata.LockCrossPlans = LockCrossPlans.Checked
        ' The setting is stored as the text "True" or "False", and the in-memory copy is kept in
        ' step.
        connect_db.SQL_command("UPDATE Admin_afd SET LockCrossPlans = @Lock WHERE Lnogle = @Lnogle", "LockCrossPlans_CheckedChanged", SqlPar("@Lock", LockCrossPlans.Checked.ToString))
    End Sub

    ''' <summary>
    ''' The licences in use: the site's users with Aktive 1 or 2, as the load reads them.
    ''' </summary>
    Private Sub Licenser_Click(sender As Object, e As EventArgs) Handles Licenser.Click
        ' Users with Aktive 1 or 2 count as licences; users with 3 do not.
        MsgBox("Brugte licenser: " & CType(connect_db.SQL_con("SELECT COUNT(*) AS Antal FROM Bruger_planer WHERE Lnogle = @Lnogle AND (Aktive = 1 OR Aktive = 2)", "Antal", "Licenser_Click", SqlPar()), DataSet).Tables("Antal").Rows(0)("Antal").ToString)
    End Sub
End Class
