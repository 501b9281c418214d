' Drives the function wizard's import picker and its auto-assignment rule editor. Choosing a plan,
' or switching the import radio buttons, fills the function combo from one of three sources: the
' Ugeplanadmin table, employees assigned to the plan, or, for plan values containing semicolons, a
' SOAP web service. Picking an entry then loads its staffing numbers. Rules are rows in
' AutofordelRegelDGV. Double-clicking a row or pressing NyRegel opens GroupBox2 with the grid
' disabled, GemRegel validates the editor and writes it into the current row, and Cancel_Click
' clears the editor and enables the grid again. The GemRegel.Tag value set when editing starts
' tells the save step whether to append a row first.
Imports System.Data.SqlClient

Partial Public Class FunktionWIZ
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds ComboBoxVælgFunktion whenever the plan or the import mode changes, always with a
    ''' 'Vælg' row first so that index 0 means nothing chosen.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged() Handles ComboBoxVælgPlan.SelectedIndexChanged, RadioImportFunktion.CheckedChanged
        ' While Loading_Form is set, events raised during form setup run no queries.
        If Loading_Form Then
            Return
        End If

        If ComboBoxVælgPlan.SelectedValue Is Nothing OrElse ComboBoxVælgPlan.SelectedValue.ToString = "0" OrElse ComboBoxVælgPlan.SelectedValue.ToString = "" Then
            ComboBoxVælgFunktion.DataSource = Nothing
            Return
        End If
        ' Values without ';' are local plan numbers read from the database; values with ';'
        ' describe a remote plan and are served by the web service in the Else branch.
        If InStr(ComboBoxVælgPlan.SelectedValue.ToString, ";") = 0 Then

            Dim myDatasetBruger As New DataSet
            Dim strMyQuery As String = ""
            ' Lists the plan's functions whose end date is today or later or unset, excluding
            ' those flagged to be fetched from another plan ('False' or null pass). Both OR
            ' branches repeat the plan and key tests because AND binds tighter than OR.
            If RadioImportFunktion.Checked Then ' vis kun de funktioner som skal være i planen i dag.
                strMyQuery = "SELECT Nr,Navn FROM Ugeplanadmin " _
                & "where Aplan = @Aplan and Lnogle = @Lnogle" _
                & " and (Funktions_Slut >= " & datotodate(Date.Now) & " or Funktions_Slut is null or Funktions_Slut = '') and Hent_Fra_anden_Plan = 'False'   or " _
                & " Aplan = @Aplan and Lnogle = @Lnogle" _
                & " and (Funktions_Slut >= " & datotodate(Date.Now) & " or Funktions_Slut is null or Funktions_Slut = '') and Hent_Fra_anden_Plan is null order by Gruppenr"
                Dim myAdapter As New SqlDataAdapter(strMyQuery, conn(0))
                myAdapter.SelectCommand.Parameters.AddWithValue("@Aplan", ComboBoxVælgPlan.SelectedValue)
                myAdapter.SelectCommand.Parameters.AddWithValue("@Lnogle", Lokalnogle)
                ' The first Fill only creates the table and its columns. Its rows are cleared so
                ' the placeholder row with Nr "0" becomes row 0, and the second Fill then appends
                ' the functions after it.
                myAdapter.Fill(myDatasetBruger, "Bruger")
                myDatasetBruger.Tables("Bruger").Rows.Clear()

                myDatasetBruger.Tables("Bruger").Rows.Add("0", "Vælg")
                myAdapter.Fill(myDatasetBruger, "Bruger")
            Else
                ' Vis kun personer der er ansatte på i dag

                strMyQuery = "SELECT Top 0  Nr,Navn FROM Ugeplanadmin " _
                  & "where Aplan = @Aplan and Lnogle = @Lnogle" _
                  & " and Funktions_Slut >= " & datotodate(Date.Now) & " and Hent_Fra_anden_Plan = 'False'   or " _
                  & " Aplan = @Aplan and Lnogle = @Lnogle" _
                  & " and Funktions_Slut >= " & datotodate(Date.Now) & " and Hent_Fra_anden_Plan is null order by Gruppenr"
                Dim myAdapter As New SqlDataAdapter(strMyQuery, conn(0))
                myAdapter.SelectCommand.Parameters.AddWithValue("@Aplan", ComboBoxVælgPlan.SelectedValue)
                myAdapter.SelectCommand.Parameters.AddWithValue("@Lnogle", Lokalnogle)
                ' With TOP 0 this Fill returns no rows and only builds an empty Bruger table with
                ' Nr and Navn columns, which receives the person rows below.
                myAdapter.Fill(myDatasetBruger, "Bruger")

                ' A user matches when Plan_Ansat contains ',<plan>|'. For example, plan 12 matches
                ' ',12|' but not ',112|'.
                strMyQuery = "SELECT Id1, id, Plan_Ansat, Navn,FatherId  FROM Bruger_a " _
                & "INNER JOIN Bruger_planer ON Id1 = UserID where Lnogle = @Lnogle and Aktive = 1 and ID <> '' and Plan_Ansat like '%,' + @PlanNr + '|%'   order by id"

                Dim myDataset As New DataSet

                Dim myUserAdapter As New SqlDataAdapter(strMyQuery, conn(0))
                myUserAdapter.SelectCommand.Parameters.AddWithValue("@Lnogle", Lokalnogle)
                myUserAdapter.SelectCommand.Parameters.AddWithValue("@PlanNr", ComboBoxVælgPlan.SelectedValue.ToString)
                myUserAdapter.Fill(myDataset, "User")
                Dim row As DataRow
                row = myDatasetBruger.Tables("Bruger").NewRow
                row("Navn") = "Vælg"
                row("Nr") = "0"""
                myDatasetBruger.Tables("Bruger").Rows.Add(row)

                For A As Integer = 0 To myDataset.Tables("User").Rows.Count - 1

                    ' Ansat_I_Fremtid judges each user from their Plan_Ansat text; only the result
                    ' "Ja" adds the user.
                    If Ansat_I_Fremtid(ComboBoxVælgPlan.SelectedValue, myDataset.Tables("User").Rows(A).Item("Plan_Ansat").ToString, "", 0) = "Ja" Then ' hvis personen har et arbejde i dag, så vis den.
                        Dim row2 As DataRow
                        row2 = myDatasetBruger.Tables("Bruger").NewRow
                        ' A person entry shows the name looked up from FatherId followed by the
                        ' user id in parentheses.
                        row2("Navn") = Id1toNavn(myDataset.Tables("User").Rows(A).Item("FatherId")).ToString & " (" & myDataset.Tables("User").Rows(A).Item("id").ToString & ")"

                        ' The Nr of a person is Id1 in square brackets, which sets it apart from
                        ' plain function numbers and contains no ';'.
                        row2("Nr") = "[" & myDataset.Tables("User").Rows(A).Item("Id1").ToString & "]"

                        myDatasetBruger.Tables("Bruger").Rows.Add(row2)
                    End If
                Next

            End If

            With ComboBoxVælgFunktion
                .DataSource = myDatasetBruger.Tables("Bruger")
                .DisplayMember = "Navn"
                .ValueMember = "Nr"
            End With

            ' ImporterVikar is offered only when importing functions from a plan other than
            ' plannr. In every other case it is also unchecked, so an earlier tick is not carried
            ' over.
            If ComboBoxVælgPlan.SelectedValue = plannr OrElse RadioImportPerson.Checked OrElse RadioImportFunktion.Checked = False Then
                ImporterVikar.Checked = False
                ImporterVikar.Visible = False
            Else
                ImporterVikar.Visible = True
            End If
        Else

            ' Remote plans only supply functions, so the person mode leaves the list empty.
            If RadioImportFunktion.Checked = False Then
                ComboBoxVælgFunktion.DataSource = Nothing
                Return
            End If
            ImporterVikar.Checked = False
            ImporterVikar.Visible = False
            Dim S0() As String
            ' Fields 0, 2 and 3 of S0 are used. Fields 2 and 0 go to the service and are prefixed
            ' onto every entry. Field 3 is a comma list of groups, and only the part of each group
            ' before '|' is sent as the department argument.
            S0 = ComboBoxVælgPlan.SelectedValue.ToString.Split(New Char() {";"c})
            Dim G0() As String = S0(3).Split(New Char() {","c})

            Dim aDs As New DataSet
            Dim aTable As New DataTable("Bruger")
            aTable.Columns.Add("Navn", GetType(String))
            aTable.Columns.Add("Nr", GetType(String))
            aDs.Tables.Add(aTable)
            Dim row As DataRow
            row = aDs.Tables("Bruger").NewRow
            row("Navn") = "Vælg"
            row("Nr") = "0"
            aDs.Tables("Bruger").Rows.Add(row)
            For A As Integer = 0 To G0.Length - 1
                Dim DepCol() As String
                DepCol = G0(A).Split(New Char() {"|"c})
                ' TLS 1.2 is forced and a new client is built for each group, with a six-second
                ' limit per call. The Finally closes the client even when the call throws, and the
                ' exception then leaves this handler.
                Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
                Dim client_ As New GetParameterFromWebservice.GetParameterSoapClient

                client_.InnerChannel.OperationTimeout = New TimeSpan(0, 0, 6)
                Dim client__AuthenticationHeader As New GetParameterFromWebservice.AuthenticationHeader
                client__AuthenticationHeader.UserName = WsAuthUsername
                client__AuthenticationHeader.Password = WsAuthPassword

                Dim RetRevisions() As String
                Try
                    ' The reply is split on Chr(255) into records, and each record is split on
                    ' Chr(254) into fields, where field 1 is the display name.
                    RetRevisions = client_.GetFunctionName(client__AuthenticationHeader, S0(2), S0(0), DepCol(0)).Split(Chr(255))
                Finally
                    CloseClient(client_)
                End Try

                For b As Integer = 0 To RetRevisions.Count - 1
                    ' Empty records, such as the one after a trailing separator, are skipped.
                    If RetRevisions(b) <> "" Then
                        Dim Tjek() As String
                        Tjek = RetRevisions(b).Split(Chr(254))
                        Dim row2 As DataRow
                        row2 = aDs.Tables("Bruger").NewRow
                        row2("Navn") = Tjek(1)
                        ' When the group entry contains "All", that text inside the record is
                        ' replaced by the record's field 0, so the stored value names the concrete
                        ' item.
                        If InStr(G0(A), "All") > 0 Then
                            RetRevisions(b) = RetRevisions(b).Replace("All", Tjek(0))
                        End If
                        ' Nr has the form S0(2);S0(0);record and therefore always contains ';',
                        ' which makes the function-selected handler skip it.
                        row2("Nr") = S0(2) & ";" & S0(0) & ";" & RetRevisions(b)
                        aDs.Tables("Bruger").Rows.Add(row2)
                    End If
                Next

            Next

            With ComboBoxVælgFunktion
                .DataSource = aDs.Tables("Bruger")
                .DisplayMember = "Navn"
                .ValueMember = "Nr"
            End With

        End If
    End Sub

    ''' <summary>
    ''' Fills Import_min_antal as 'Bemanding1|Bemanding2' when a local function is picked. Person
    ''' mode clears it, while index 0, remote values containing ';' and an unchecked ImportFunktion
    ''' leave it unchanged.
    ''' </summary>
    Private Sub ComboBoxVælgFunktion_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxVælgFunktion.SelectedIndexChanged


        If Not ComboBoxVælgFunktion.SelectedValue Is Nothing AndAlso Not ComboBoxVælgFunktion.SelectedIndex = 0 Then
            If ImportFunktion.Checked = True Then
                If InStr(ComboBoxVælgFunktion.SelectedValue.ToString, ";") = 0 Then
                    If RadioImportFunktion.Checked Then
                        Dim strMyQuery As String = "SELECT top 1 * FROM Ugeplanadmin " _
                        & "where Aplan = @Aplan and Lnogle = @Lnogle" _
                        & " and Nr = @Nr"

                        Dim myDataset As New DataSet

                        Dim myAdapter As New SqlDataAdapter(strMyQuery, conn(0))
                        myAdapter.SelectCommand.Parameters.AddWithValue("@Aplan", ComboBoxVælgPlan.SelectedValue)
                        myAdapter.SelectCommand.Parameters.AddWithValue("@Lnogle", Lokalnogle)
                        myAdapter.SelectCommand.Parameters.AddWithValue("@Nr", ComboBoxVælgFunktion.SelectedValue)
                        myAdapter.Fill(myDataset, "Plan")
                        ' Rows(0) requires the query to return a row for the selected Nr.
                        Import_min_antal.Text = myDataset.Tables("Plan").Rows(0).Item("Bemanding1").ToString & "|" & myDataset.Tables("Plan").Rows(0).Item("Bemanding2").ToString
                    Else
                        Import_min_antal.Text = ""
                    End If
                End If
            End If

        End If


    End Sub


    ''' <summary>
    ''' Switches the form to list mode. The list and rule controls are enabled, the tab group boxes
    ''' are locked, Gem1 is disabled and Gem2 reads 'Luk', with its Tag set to match.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        UdgaaetFunktioner.Enabled = True
        DataGridView1.Enabled = True
        Opretny.Enabled = True
        TabControl1Enable(False)
        Gem1.Enabled = False
        Gem2.Text = "Luk"
        Gem2.Tag = "Luk"
    End Sub
    ''' <summary>
    ''' Sets Enabled on all listed group boxes together, so they lock or unlock as one unit.
    ''' </summary>
    Private Sub TabControl1Enable(Enable As Boolean)
        GB2.Enabled = Enable
        GB3.Enabled = Enable
        GB4.Enabled = Enable
        GB5.Enabled = Enable
        GB6.Enabled = Enable
        GB7.Enabled = Enable
        GB8.Enabled = Enable
        GB9.Enabled = Enable
        GB10.Enabled = Enable
        GB11.Enabled = Enable
        GB14.Enabled = Enable

    End Sub

    Private Sub AutofordelRegelDGV_Click(sender As Object, e As EventArgs) Handles AutofordelRegelDGV.Click
        ' Column 5 holds the minus image that GemRegel_Click adds to each rule, so a click there
        ' deletes the row after a Yes answer. Clicks in other columns do nothing.
        If Not AutofordelRegelDGV.CurrentRow Is Nothing AndAlso AutofordelRegelDGV.CurrentRow.Index > -1 AndAlso AutofordelRegelDGV.CurrentCell.ColumnIndex = 5 Then
            Dim MyMessage As String = "Er du sikker på at du vil slette?"
            Dim MyTitle As String = "Slette?"
            If MessageBox.Show(Me, MyMessage, MyTitle, MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes Then
                AutofordelRegelDGV.Rows.Remove(AutofordelRegelDGV.CurrentRow)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the rule editor, empty for NyRegel or filled from the double-clicked row. sender.name
    ''' is read late-bound, so every sender must expose a Name.
    ''' </summary>
    Private Sub AutofordelRegelDGV_DoubleClick(sender As Object, e As EventArgs) Handles AutofordelRegelDGV.DoubleClick, NyRegel.Click

        If sender.name = "NyRegel" Then
            GemRegel.Tag = "NyRegel"
        Else

            If AutofordelRegelDGV.CurrentRow Is Nothing OrElse AutofordelRegelDGV.CurrentCell Is Nothing Then Return
            If AutofordelRegelDGV.CurrentRow.Index > -1 And AutofordelRegelDGV.CurrentCell.ColumnIndex = 5 Then
                Dim MyMessage As String = "Er du sikker på at du vil slette?"
                Dim MyTitle As String = "Slette?"
                If MessageBox.Show(Me, MyMessage, MyTitle, MessageBoxButtons.YesNo) <> System.Windows.Forms.DialogResult.Yes Then
                    ' Answering No to the delete prompt jumps to the end label, which leaves the
                    ' editor closed.
                    GoTo DoubleClickEnding
                Else
                    AutofordelRegelDGV.Rows.Remove(AutofordelRegelDGV.CurrentRow)
                    Return
                End If
            End If

            ' 'OldRegel' makes GemRegel_Click overwrite the current row instead of appending a new
            ' one.
            GemRegel.Tag = "OldRegel"
        End If


        GroupBox2.Enabled = True
        ' The grid is disabled while editing, so CurrentRow stays on the row that the save will
        ' overwrite.
        AutofordelRegelDGV.Enabled = False
        If sender.name = "NyRegel" Then
            ' A new rule starts from the function's general time window set on the work time tab.
            ComboBox1.Text = "ArbejdsTid"
            RegelTidFra0.Value = StartFra1.Value
            RegelTidFra1.Text = Tid1.Text
            RegelTidFra2.Value = StartTil1.Value
            RegelTidTil0.Value = SlutFra1.Value
            RegelTidTil1.Text = Tid2.Text
            RegelTidTil2.Value = SlutTil1.Value
            Return
        End If

        ' Row layout: cell 0 is the rule type, 1 its parameters, 2 the number, 3 the day codes, 4
        ' the day text and 5 the delete image.
        NumericUpDown5.Value = AutofordelRegelDGV.CurrentRow.Cells(2).Value


        ' The days and AllDay are cleared before the codes are read. Unchecking AllDay runs
        ' AllDay_CheckedChanged, which clears every day, so doing it after the tests below would
        ' wipe the loaded days.
        MandagRegel.Checked = False
        TirsdagRegel.Checked = False
        OnsdagRegel.Checked = False
        TorsdagRegel.Checked = False
        FredagRegel.Checked = False
        LordagRegel.Checked = False
        SondagRegel.Checked = False
        AllDay.Checked = False

        ' Day codes run from 0 for Monday to 6 for Sunday and are tested as substrings; cell 3
        ' never holds codes above 6, so single digits cannot collide.
        If InStr(AutofordelRegelDGV.CurrentRow.Cells(3).Value, "0") > 0 Then
            MandagRegel.Checked = True
        End If
        If InStr(AutofordelRegelDGV.CurrentRow.Cells(3).Value, "1") > 0 Then
            TirsdagRegel.Checked = True
        End If
        If InStr(AutofordelRegelDGV.CurrentRow.Cells(3).Value, "2") > 0 Then
            OnsdagRegel.Checked = True
        End If
        If InStr(AutofordelRegelDGV.CurrentRow.Cells(3).Value, "3") > 0 Then
            TorsdagRegel.Checked = True
        End If
        If InStr(AutofordelRegelDGV.CurrentRow.Cells(3).Value, "4") > 0 Then
            FredagRegel.Checked = True
        End If
        If InStr(AutofordelRegelDGV.CurrentRow.Cells(3).Value, "5") > 0 Then
            LordagRegel.Checked = True
        End If
        If InStr(AutofordelRegelDGV.CurrentRow.Cells(3).Value, "6") > 0 Then
            SondagRegel.Checked = True
        End If

        ' AllDay is ticked only for the exact full list. Ticking it runs its handler, which checks
        ' every day again.
        If AutofordelRegelDGV.CurrentRow.Cells(3).Value = "0,1,2,3,4,5,6" Then
            AllDay.Checked = True
        End If


        If AutofordelRegelDGV.CurrentRow.Cells(0).Value = "ArbejdsTid" Then
            ComboBox1.Text = "ArbejdsTid"
            Dim Temp0() As String = AutofordelRegelDGV.CurrentRow.Cells(1).Value.ToString.Split(New Char() {","c})
            ' Cell 1 holds six comma-separated numbers. The hour offsets were stored as the value
            ' followed by '00', so dividing by 100 restores them; for example, '200' gives 2.
            ' Fields 1 and 4 are times without the colon and go through FormaterTid.
            RegelTidFra0.Value = Temp0(0) / 100
            RegelTidFra1.Text = FormaterTid(Temp0(1))
            RegelTidFra2.Value = Temp0(2) / 100
            RegelTidTil0.Value = Temp0(3) / 100
            RegelTidTil1.Text = FormaterTid(Temp0(4))
            RegelTidTil2.Value = Temp0(5) / 100

        End If

        If AutofordelRegelDGV.CurrentRow.Cells(0).Value = "Vagtkode" Then
            ComboBox1.Text = "Vagtkode"
            VagtkodefordelTextBox.Text = AutofordelRegelDGV.CurrentRow.Cells(1).Value.ToString

        End If

        If AutofordelRegelDGV.CurrentRow.Cells(0).Value = "Først fra gruppe" Then
            ComboBox1.Text = "Først fra gruppe"
            Gruppebox.SelectedValue = AutofordelRegelDGV.CurrentRow.Cells(1).Value.ToString
        End If

DoubleClickEnding:
    End Sub


    ''' <summary>
    ''' Validates the editor and writes it into the current grid row, appending a new row first when
    ''' the Tag is 'NyRegel'.
    ''' </summary>
    Private Sub GemRegel_Click(sender As Object, e As EventArgs) Handles GemRegel.Click

        Dim StrRegel As String = ""
        ' Day codes are collected in weekday order, each with a trailing comma that is trimmed
        ' when stored; for example, Monday and Wednesday give '0,2'.
        If MandagRegel.Checked Then
            StrRegel = StrRegel & "0,"
        End If
        If TirsdagRegel.Checked Then
            StrRegel = StrRegel & "1,"
        End If
        If OnsdagRegel.Checked Then
            StrRegel = StrRegel & "2,"
        End If
        If TorsdagRegel.Checked Then
            StrRegel = StrRegel & "3,"
        End If
        If FredagRegel.Checked Then
            StrRegel = StrRegel & "4,"
        End If
        If LordagRegel.Checked Then
            StrRegel = StrRegel & "5,"
        End If
        If SondagRegel.Checked Then
            StrRegel = StrRegel & "6,"
        End If
        If StrRegel = "" Then
            MsgBox("Der er ikke valgt nogen uge dage, hvor reglen skal bruges")
            Exit Sub
        End If
        ' Index 0 of ComboBox1 counts as no rule type chosen.
        If ComboBox1.SelectedIndex = 0 Then
            MsgBox("Vælg 'Regel type'")
            Exit Sub
        End If

        If ComboBox1.Text = "ArbejdsTid" Then
            If InStr(RegelTidFra1.Text, ":") = 0 OrElse InStr(RegelTidTil1.Text, ":") = 0 Then
                MsgBox("Der mangler tidspunkt")
                Exit Sub

            End If
            ' Dropping the colon turns times into HHMM integers; for example, '07:30' becomes 730.
            ' An end at or before its start is moved into the next day, so 22:00 to 06:00 becomes
            ' 2200 to 3000.
            Dim TimeTid As Integer = CInt(Tid1.Text.Replace(":", ""))
            Dim TimeTid1 As Integer = CInt(Tid2.Text.Replace(":", ""))
            Dim TimeRegelTidFra1 As Integer = CInt(RegelTidFra1.Text.Replace(":", ""))
            Dim TimeRegelTidTil1 As Integer = CInt(RegelTidTil1.Text.Replace(":", ""))
            If TimeTid1 <= TimeTid Then
                TimeTid1 += 2400
            End If
            If TimeRegelTidTil1 <= TimeRegelTidFra1 Then
                TimeRegelTidTil1 += 2400
            End If


            ' The rule window, widened by its before and after hours, must lie inside the
            ' function's window widened the same way. Each hour value becomes HHMM by appending
            ' '00', so 3 becomes 300. Example: Tid1 07:00 with StartFra1 1 allows 600, while a
            ' rule start of 08:00 with RegelTidFra0 3 gives 500, which is earlier, so the save is
            ' refused.
            If TimeRegelTidFra1 - CInt(RegelTidFra0.Value & "00") < TimeTid - CInt(StartFra1.Value & "00") OrElse TimeRegelTidFra1 + CInt(RegelTidFra2.Value & "00") > TimeTid + CInt(StartTil1.Value & "00") OrElse TimeRegelTidTil1 - CInt(RegelTidTil0.Value & "00") < TimeTid1 - CInt(SlutFra1.Value & "00") OrElse TimeRegelTidTil1 + CInt(RegelTidTil2.Value & "00") > TimeTid1 + CInt(SlutTil1.Value & "00") Then
                MsgBox("Tiden for hvornår den må indsætte i denne funktioen, må ikke være uden for tiden der er sat generelt for funktionen. Se faneblad 'Arbejdstid og Kategori'")
                Exit Sub
            End If

        End If
        If ComboBox1.Text = "Vagtkode" Then
            If VagtkodefordelTextBox.Text.Trim = "" Then
                MsgBox("Der er ikke indsat nogen vagtkode til fordeling")
                Exit Sub
            End If
        End If

        If ComboBox1.Text = "Først fra gruppe" AndAlso Gruppebox.SelectedIndex = 0 Then
            MsgBox("Vælg en gruppe!")
            Exit Sub
        End If
        If GemRegel.Tag = "NyRegel" Then
            ' The new row gets five empty cells plus the minus image from the Resources folder
            ' beside the executable. It is made current so that the writes below target it.
            AutofordelRegelDGV.Rows.Add("", "", "", "", "", System.Drawing.Image.FromFile(Application.StartupPath & "/Resources/minus.jpg"))
            AutofordelRegelDGV.CurrentCell = AutofordelRegelDGV.Rows(AutofordelRegelDGV.Rows.Count - 1).Cells(0)
        End If
        ' Clearing the Tag means a later save without NyRegel edits the current row.
        GemRegel.Tag = ""
        If ComboBox1.Text = "ArbejdsTid" Then
            AutofordelRegelDGV.CurrentRow.Cells(0).Value = "ArbejdsTid"
            ' Uses the same six-field layout that the double-click handler parses.
            AutofordelRegelDGV.CurrentRow.Cells(1).Value = RegelTidFra0.Value & "00," & RegelTidFra1.Text.Replace(":", "") & "," & RegelTidFra2.Value & "00," & RegelTidTil0.Value & "00," & RegelTidTil1.Text.Replace(":", "") & "," & RegelTidTil2.Value & "00"
        End If
        If ComboBox1.Text = "Vagtkode" Then
            AutofordelRegelDGV.CurrentRow.Cells(0).Value = "Vagtkode"
            AutofordelRegelDGV.CurrentRow.Cells(1).Value = VagtkodefordelTextBox.Text
        End If

        If ComboBox1.Text = "Først fra gruppe" Then
            AutofordelRegelDGV.CurrentRow.Cells(0).Value = "Først fra gruppe"
            AutofordelRegelDGV.CurrentRow.Cells(1).Value = Gruppebox.SelectedValue
        End If
        AutofordelRegelDGV.CurrentRow.Cells(2).Value = NumericUpDown5.Value
        AutofordelRegelDGV.CurrentRow.Cells(3).Value = StrRegel.Trim(",")
        ' Cell 4 receives the readable form that Nr2DayinWeek builds from the day codes.
        AutofordelRegelDGV.CurrentRow.Cells(4).Value = Nr2DayinWeek(AutofordelRegelDGV.CurrentRow.Cells(3).Value)
        ' Closes the editor and hands control back to the grid.
        Cancel_Click()
    End Sub

    ''' <summary>
    ''' Checks or unchecks all seven weekday boxes to match AllDay.
    ''' </summary>
    Private Sub AllDay_CheckedChanged(sender As Object, e As EventArgs) Handles AllDay.CheckedChanged
        If AllDay.Checked Then
            MandagRegel.Checked = True
            TirsdagRegel.Checked = True
            OnsdagRegel.Checked = True
            TorsdagRegel.Checked = True
            FredagRegel.Checked = True
            LordagRegel.Checked = True
            SondagRegel.Checked = True
            AllDay.Checked = True
        Else
            MandagRegel.Checked = False
            TirsdagRegel.Checked = False
            OnsdagRegel.Checked = False
            TorsdagRegel.Checked = False
            FredagRegel.Checked = False
            LordagRegel.Checked = False
            SondagRegel.Checked = False
            AllDay.Checked = False

        End If

    End Sub

    ''' <summary>
    ''' Clears the weekday boxes, time fields and NumericUpDown5, then disables the editor and
    ''' enables the grid again. It runs on Button22 and after each successful save.
    ''' </summary>
    Private Sub Cancel_Click() Handles Button22.Click
        MandagRegel.Checked = False
        TirsdagRegel.Checked = False
        OnsdagRegel.Checked = False
        TorsdagRegel.Checked = False
        FredagRegel.Checked = False
        LordagRegel.Checked = False
        SondagRegel.Checked = False
        AllDay.Checked = False
        RegelTidFra0.Value = 0
        RegelTidFra1.Text = ""
        RegelTidFra2.Value = 0
        RegelTidTil0.Value = 0
        RegelTidTil1.Text = ""
        RegelTidTil2.Value = 0
        NumericUpDown5.Value = 0
        GroupBox2.Enabled = False
        AutofordelRegelDGV.Enabled = True

    End Sub


End Class
