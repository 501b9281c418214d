''' <summary>
''' Lists, creates, edits and deletes admin user records held by a SOAP service, using a grid and an
''' editor panel (GroupBox1). Adminer_Load fetches the records for TopInst/Inst and rebuilds
''' DataGridView1. Every button handler ends by calling it again, so the grid always reflects the
''' service after an action. Id1.Text is the shared mode flag: "-1" means a new record is being
''' created, and any other number is the Id1 of the row being edited. CheckBox1 switches deletion
''' into a test run that counts affected plans without saving anything.
''' </summary>
Public Class Adminer
    ''' <summary>
    ''' TopInst and Inst are joined with Chr(255), encrypted and sent to GetHashAdmin on every load,
    ''' so callers must set both before the form loads.
    ''' </summary>
    Public TopInst As String = ""
    Public Inst As String = ""
    Private Sub Adminer_Load() Handles Me.Load
        System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
        Dim ALVOVIAWebservice As New NORNETIX.DN2Lkey.DN2LkeySoapClient
        Dim AuthHeader As New NORNETIX.DN2Lkey.AuthenticationHeader
        AuthHeader.UserName = ParameterGrouddata.WsAuthUsername
        AuthHeader.Password = ParameterGrouddata.WsAuthPassword

        ' The decrypted reply is split into records on "ÿ", and each record is split into fields
        ' on "¤" in the loop below.
        Dim MyCMD As String() = TripleDES.Decrypt(ALVOVIAWebservice.GetHashAdmin(AuthHeader, TripleDES.Encrypt(TopInst & Chr(255) & Inst))).Split("ÿ")
        Id1.Visible = False
        ' Columns and rows are cleared first because this method also runs as the reload after
        ' every action, so each call rebuilds a single set of columns.
        DataGridView1.Columns.Clear()
        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Add("Id1", "Id1")
        DataGridView1.Columns.Add("Bruger", "Bruger")
        DataGridView1.Columns.Add("TopInst", "TopInst")
        DataGridView1.Columns.Add("Inst", "Inst")
        DataGridView1.Columns.Add("Navn", "Navn")
        DataGridView1.Columns.Add("Domain", "Domain")

        ' Tilføj en CheckBox-kolonne til "Opret Planer"
        Dim createPlansColumn As New DataGridViewCheckBoxColumn()
        createPlansColumn.Name = "CreatePlans"
        createPlansColumn.HeaderText = "Opret Planer"
        createPlansColumn.ReadOnly = True
        DataGridView1.Columns.Add(createPlansColumn)

        DataGridView1.Columns("Id1").Visible = False
        For i = 0 To MyCMD.Length - 1
            ' Each record must have at least six fields, which fill the six text columns in order.
            ' A seventh field is optional.
            Dim Sd = MyCMD(i).Split("¤")

            ' Konverter "Ja"/"Nej" til Boolsk værdi
            Dim createPlansValue As Boolean = False
            ' A record such as "7¤ABC¤T¤A|B¤Name¤DOM¤ Ja " gives seven fields, and " Ja " trims
            ' and lowercases to "ja", which gives True. A six-field record, or any other seventh
            ' value, gives False.
            If Sd.Length > 6 Then
                createPlansValue = Sd(6).Trim().ToLower() = "ja"
            End If

            DataGridView1.Rows.Add(Sd(0), Sd(1), Sd(2), Sd(3), Sd(4), Sd(5), createPlansValue)
        Next
        Button3.Visible = True
        CheckBox1.Visible = True
    End Sub


    ''' <summary>
    ''' One handler serves the search box TextBox1 and the editor's username box TextBox2. TextBox2
    ''' filters only in create mode (Id1 "-1") and matches only Bruger. The match is a trimmed,
    ''' case-insensitive substring test, so empty text shows every row.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged, TextBox2.TextChanged
        If sender.name = "TextBox2" AndAlso Id1.Text <> "-1" Then
            Exit Sub
        End If
        For i = 0 To DataGridView1.Rows.Count - 1
            ' The empty branches are intentional: a match falls through to the line that makes the
            ' row visible, and only a miss reaches Continue For after hiding it.
            If DataGridView1.Rows(i).Cells("Bruger").Value.ToString.ToLower.Trim.IndexOf(sender.text.ToLower.trim) > -1 Then
            ElseIf DataGridView1.Rows(i).Cells("Inst").Value.ToString.Trim.ToLower.IndexOf(sender.text.Trim.ToLower) > -1 AndAlso sender.name <> "TextBox2" Then
            ElseIf DataGridView1.Rows(i).Cells("Navn").Value.ToString.Trim.ToLower.IndexOf(sender.text.Trim.ToLower) > -1 AndAlso sender.name <> "TextBox2" Then
            Else
                DataGridView1.Rows(i).Visible = False
                Continue For
            End If
            DataGridView1.Rows(i).Visible = True
        Next
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Button3.Visible = False
        CheckBox1.Visible = False
        GroupBox1.Visible = False
        DataGridView1.Enabled = True
        TextBox1.Enabled = True
        Adminer_Load()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If IsNumeric(Id1.Text) Then
            ' In create mode the TextBox2 filter has hidden all rows whose Bruger does not contain
            ' the typed name. Any row still displayed therefore blocks creation. For example,
            ' typing "AB" is refused while "ABC" exists.
            If Id1.Text = "-1" AndAlso DataGridView1.FirstDisplayedScrollingRowIndex > -1 Then
                MsgBox("Brugernavn er oprettet!")
                Exit Sub
            End If
            ' TextBox5 must be non-blank, yet the payload below sends ParameterGrouddata.TopInst
            ' instead of its text.
            If TextBox2.Text.Trim = "" OrElse TextBox3.Text.Trim = "" OrElse TextBox4.Text.Trim = "" OrElse TextBox5.Text.Trim = "" Then
                MsgBox("Der er blanke felter!")
                Exit Sub
            End If
            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            Dim ALVOVIAWebservice As New NORNETIX.DN2Lkey.DN2LkeySoapClient
            Dim AuthHeader As New NORNETIX.DN2Lkey.AuthenticationHeader
            AuthHeader.UserName = ParameterGrouddata.WsAuthUsername
            AuthHeader.Password = ParameterGrouddata.WsAuthPassword
            ' The domain comes from the Windows session running the program, not from the grid.
            Dim Domain = Environment.UserDomainName.ToString
            ' The payload fields are Id1, username, domain, name, TopInst, Inst and "Ja" or empty
            ' for CreatePlans. The action is "Insert" for Id1 "-1" and "Update" otherwise.
            If Id1.Text = "-1" Then
                ALVOVIAWebservice.CHASHA(AuthHeader, TripleDES.Encrypt(Id1.Text & Chr(255) & TextBox2.Text.Trim & Chr(255) & Domain & Chr(255) & TextBox3.Text.Trim & Chr(255) & ParameterGrouddata.TopInst & Chr(255) & TextBox4.Text.Trim & Chr(255) & If(CheckBox2.Checked, "Ja", "")), "Insert")
            Else
                ALVOVIAWebservice.CHASHA(AuthHeader, TripleDES.Encrypt(Id1.Text & Chr(255) & TextBox2.Text.Trim & Chr(255) & Domain & Chr(255) & TextBox3.Text.Trim & Chr(255) & ParameterGrouddata.TopInst & Chr(255) & TextBox4.Text.Trim & Chr(255) & If(CheckBox2.Checked, "Ja", "")), "Update")
            End If
        Else
            MsgBox("Fejl")
        End If
        Adminer_Load()
        Button3.Visible = False
        CheckBox1.Visible = False
        GroupBox1.Visible = False
        DataGridView1.Enabled = True
        TextBox1.Enabled = True
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Only an existing record, with a numeric Id1 other than "-1", can be deleted.
        If IsNumeric(Id1.Text) AndAlso Id1.Text <> "-1" Then
            ' The search text must equal the selected username exactly, with case and spaces
            ' included, before deletion proceeds.
            If TextBox1.Text <> DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("Bruger").Value.ToString Then
                MsgBox("Du skal søge efter brugernavn for at slette det!")
                Exit Sub
            End If
            Dim Caption As String = "Slette"
            Dim Msg As String = "Vil du slette " & DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("Bruger").Value.ToString & "?"
            If CheckBox1.Checked Then
                Msg = "Vil du TEST slette " & DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("Bruger").Value.ToString & "?"
            End If
            If MessageBox.Show(Msg, Caption, MessageBoxButtons.YesNo) = DialogResult.Yes Then
                Label6.Visible = True
                Label7.Visible = True
                Label7.Text = ""
                ' Label7.Tag counts the plans marked across all databases, and the final message
                ' reports it.
                Label7.Tag = 0
                Dim DeleteTopInst = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("TopInst").ToString
                Dim DeleteInst = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("Inst").Value.ToString.Split("|")
                ' DeleteDB holds visited database names wrapped in commas. After DB1 it is
                ' ",DB1,", so a later license key pointing at DB1 fails the ",DB1," test and is
                ' skipped.
                Dim DeleteDB As String = ","
                ' Loops over every license key row in AdminPanel's grid, and Label6 shows progress
                ' as index/last index.
                For Y = 0 To AdminPanel.DataGridView1.Rows.Count - 1
                    Label6.Text = Y & "/" & AdminPanel.DataGridView1.Rows.Count - 1
                    Label6.Refresh()
                    Dim Licensnogle = AdminPanel.DataGridView1.Rows(Y).Cells("Licensnogle").Value.ToString
                    System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                    Dim Ls As New NORNETIX.Licensnogle_webservices.LnSoapClient
                    Ls.InnerChannel.OperationTimeout = New System.TimeSpan(0, 0, 60)
                    Dim LsAuthHeader As New NORNETIX.Licensnogle_webservices.AuthenticationHeader
                    LsAuthHeader.UserName = ParameterGrouddata.WsAuthUsernameExt
                    LsAuthHeader.Password = ParameterGrouddata.WsAuthPasswordExt
                    ' ";Connect Timeout" is joined before the split on spaces so that the value
                    ' stays one field. The next line restores the space. Fields 2 to 5 supply
                    ' server, database, user and password.
                    Dim LicData = TripleDES.Decrypt(Ls.LicencsnogleCrypt(LsAuthHeader, TripleDES.Encrypt(Licensnogle))).ToString.Replace(";Connect Timeout", ";ConnectTimeout").Trim(Chr(32)).Split(Chr(32))
                    Dim Dbc = "SERVER=" & LicData(2).Replace(";ConnectTimeout", ";Connect Timeout") & "; DATABASE=" & LicData(3) & "; UID=" & LicData(4) & "; PWD=" & LicData(5) & ""
                    If InStr(DeleteDB, "," & LicData(3) & ",") = 0 Then
                        DeleteDB &= LicData(3) & ","
                        ' Single quotes in the username are doubled before it is embedded in the
                        ' SQL text.
                        Dim MyDs2 As DataSet = connect_db.SQL_con("select  *   FROM Bruger_a WHERE Bruger = '" & DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("Bruger").Value.ToString.Replace("'", "''") & "'", "Bruger", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, Dbc, "")
                        For z = 0 To MyDs2.Tables("Bruger").Rows.Count - 1
                            ' This call returns both the dataset and its adapter, so the changed
                            ' rows can be written back by SQL_SaveDataset.
                            Dim Temp3 As Object() = connect_db.SQL_con("select  *   FROM Bruger_planer WHERE Fatherid = " & MyDs2.Tables("Bruger").Rows(z)("Id1") & " ", "Bruger", "Plan_funk", Nothing, True, True, Dbc, "")
                            Dim MyDs3 As DataSet = Temp3(0)
                            Dim myAdapter3 As SqlClient.SqlDataAdapter = Temp3(1)
                            For X = 0 To MyDs3.Tables("Bruger").Rows.Count - 1
                                Dim MyId = MyDs3.Tables("Bruger").Rows(X)("id").ToString
                                ' A plan is kept when Plan_Ansat still has content after trimming
                                ' commas, unless its Lnogle contains "test". For example, ",,"
                                ' counts as empty and the plan is marked.
                                If MyDs3.Tables("Bruger").Rows(X)("Plan_Ansat").ToString.Trim(",") <> "" AndAlso InStr(MyDs3.Tables("Bruger").Rows(X)("Lnogle").ToString.ToLower, "test") = 0 Then
                                    MsgBox("Kan ikke slette fra lnogle = " & MyDs3.Tables("Bruger").Rows(X)("Lnogle").ToString & " og userid = " & MyDs3.Tables("Bruger").Rows(X)("UserId").ToString)
                                    Continue For
                                End If
                                Label7.Text &= MyDs3.Tables("Bruger").Rows(X)("Lnogle").ToString & vbNewLine
                                Label7.Refresh()
                                Label7.Tag += 1
                                ' Plans are deactivated by setting Aktive to 13 rather than
                                ' removing the rows.
                                MyDs3.Tables("Bruger").Rows(X)("Aktive") = 13
                            Next
                            ' In test mode nothing is saved, but Label7 still lists and counts the
                            ' plans that would change.
                            If CheckBox1.Checked = False Then
                                connect_db.SQL_SaveDataset(MyDs3, myAdapter3, "Bruger", "Fordel_efter_koder", Nothing, True, Dbc, "", "")
                            End If
                        Next
                    End If
                Next
                System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                Dim ALVOVIAWebservice As New NORNETIX.DN2Lkey.DN2LkeySoapClient
                Dim AuthHeader As New NORNETIX.DN2Lkey.AuthenticationHeader
                AuthHeader.UserName = ParameterGrouddata.WsAuthUsername
                AuthHeader.Password = ParameterGrouddata.WsAuthPassword
                If CheckBox1.Checked = False Then
                    ' The service record is deleted only after every database has been processed,
                    ' and only outside test mode. This payload has no CreatePlans field.
                    ALVOVIAWebservice.CHASHA(AuthHeader, TripleDES.Encrypt(Id1.Text & Chr(255) & TextBox2.Text.Trim & Chr(255) & DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("Domain").ToString & Chr(255) & TextBox3.Text.Trim & Chr(255) & ParameterGrouddata.TopInst & Chr(255) & TextBox4.Text.Trim), "Delete")
                    MsgBox("Slettet på " & Label7.Tag & " afdelinger.")
                Else
                    MsgBox("TEST Slettet på " & Label7.Tag & " afdelinger.")
                End If

                Label6.Visible = False
                Label7.Visible = False
                Label7.Text = ""
                Label7.Tag = 0
            End If
        End If
        ' Reload runs on every path, including a refused check or a "No" answer, which also resets
        ' the editor.
        Adminer_Load()
        GroupBox1.Visible = False
        DataGridView1.Enabled = True
        TextBox1.Enabled = True
    End Sub

    ''' <summary>
    ''' Double-click copies the row into the editor. A header cell gives RowIndex -1 and is ignored.
    ''' </summary>
    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If e.RowIndex < 0 Then
            Exit Sub
        End If
        GroupBox1.Visible = True
        DataGridView1.Enabled = False
        Id1.Text = DataGridView1.Rows(e.RowIndex).Cells("Id1").Value.ToString
        TextBox2.Text = DataGridView1.Rows(e.RowIndex).Cells("Bruger").Value.ToString.ToUpper
        TextBox3.Text = DataGridView1.Rows(e.RowIndex).Cells("Navn").Value.ToString
        TextBox5.Text = DataGridView1.Rows(e.RowIndex).Cells("TopInst").Value.ToString.ToUpper
        TextBox4.Text = DataGridView1.Rows(e.RowIndex).Cells("Inst").Value.ToString.ToUpper
        ' The CreatePlans cell holds the Boolean set during load.
        CheckBox2.Checked = DataGridView1.Rows(e.RowIndex).Cells("CreatePlans").Value
        Button1.Text = "Gem"
    End Sub

    ''' <summary>
    ''' Create mode sets Id1 to "-1", which switches Button1 to Insert and enables the TextBox2
    ''' duplicate filter. Clearing TextBox1 and TextBox2 fires the filter with empty text, so all
    ''' rows show again.
    ''' </summary>
    Private Sub OpretButton_Click(sender As Object, e As EventArgs) Handles OpretButton.Click
        GroupBox1.Visible = True
        DataGridView1.Enabled = False
        TextBox1.Text = ""
        TextBox1.Enabled = False
        Button1.Text = "Opret"
        Id1.Text = "-1"
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        CheckBox2.Checked = False

        ' Needs a current row, whose Inst may be copied so the new user gets the same
        ' institutions.
        Dim Msg As String = "Vil du give samme rettigheder som " & DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("Navn").Value.ToString & "?"
        Dim Caption As String = "Giv rettighed?"

        If MessageBox.Show(Me, Msg, Caption, MessageBoxButtons.YesNo) = DialogResult.Yes Then
            TextBox4.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("Inst").Value.ToString.ToUpper
        End If

        ' Shows the TopInst value that Button1 actually sends.
        TextBox5.Text = ParameterGrouddata.TopInst
    End Sub
End Class
