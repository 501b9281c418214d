' Resets the function form to a blank state for creating a new function, and lets a grid row's
' setup be copied into a new function record. Opretny_Click can first save pending edits through
' Tjek and gem_Click, then clears every control and rebuilds dgvCombo from the plan's live
' Ugeplanadmin rows. A right-click on a grid row builds a one-item menu whose Tag carries the
' row's Nr, which KopierOpsætning reads to clone that record. A left click loads the current row
' through Redigere_Click and leaves the tabs disabled. The methods share plan_new.plannr,
' ParameterGrouddata.Lokalnogle and conn(0) to reach the same plan's rows.
Imports System.Data.SqlClient
Partial Public Class FunktionWIZ
    Inherits System.Windows.Forms.Form

    Private Sub Opretny_Click(sender As Object, e As EventArgs) Handles Opretny.Click
        ' The save prompt appears only while Gem1 is enabled; otherwise the reset runs straight
        ' away and discards the current entries.
        If Gem1.Enabled = True Then
            Dim message As String = "Du er ved at lukke funktionen - Vil du gemme?"
            Dim caption As String = "Gem?"
            Dim result As DialogResult

            ' Displays the MessageBox.
            result = MessageBox.Show(Me, message, caption, MessageBoxButtons.YesNo)
            If result = System.Windows.Forms.DialogResult.Yes Then
                Dim UdfyldtOK As Object = Tjek()
                ' Tjek returns an empty string when the entries pass; any other text is shown and
                ' the method ends before gem_Click and before any control is reset.
                If UdfyldtOK <> "" Then
                    MsgBox(UdfyldtOK)
                    Exit Sub
                End If
                gem_Click()

            End If
        End If

        ' Loading_Page stays True for the whole reset and is set back to False only on the last
        ' line, so an exception along the way leaves it True.
        Loading_Page = True
        AdminId1 = 0
        UdgaaetFunktioner.Enabled = False
        DataGridView1.Enabled = False
        TabControl1Enable(True)

        datefra.Value = Date.Now.AddDays(-7)
        datetil.Value = Date.Now.AddYears(1000)
        TabControl1.SelectedIndex = 0

        HideFunction.Visible = True
        HideFunction.Checked = False

        ProdNummer.Text = ""
        AutofordelRegelDGV.Rows.Clear()

        Tlf.Text = ""
        Navn.Text = ""
        Kortnavn.Text = ""
        Gruppenr = 0
        Kl.Text = ""
        Nr = 0
        ImportFunktion.Checked = False
        mtt.Checked = False
        ImporterVikar.Checked = False
        OpretAutoTimeloennet.Checked = False
        ConvertImportCode.Checked = False
        If ComboBoxVælgPlan.Items.Count > 0 Then
            ComboBoxVælgPlan.SelectedIndex = 0
        End If
        If ComboBoxVælgFunktion.Items.Count > 0 Then
            ComboBoxVælgFunktion.SelectedIndex = 0
        End If
        Tid1.Text = ""
        Tid2.Text = ""
        StartFra1.Value = 0
        StartTil1.Value = 0
        SlutFra1.Value = 0
        SlutTil1.Value = 0
        Kan_rettes_af_alle_checkbox.Checked = False
        ShowCommentFieldNews.Checked = False
        KunPlanlagger.Checked = False
        If dgvCombo.Items.Count > 0 Then
            dgvCombo.SelectedIndex = 0
        End If
        InsertTimeBox.SelectedIndex = 0
        ComboBoxDates.SelectedIndex = 0

        ' Each item is selected before it is unchecked; this loop runs downwards and ends with
        ' index 0 selected, while the upward loops further down end with the last item selected.
        For index = CheckedListIndsaetFunctioner.Items.Count - 1 To 0 Step -1
            CheckedListIndsaetFunctioner.SelectedIndex = index
            CheckedListIndsaetFunctioner.SetItemChecked(index, False)
        Next

        For index = CheckedListCount.Items.Count - 1 To 0 Step -1
            CheckedListCount.SelectedIndex = index
            CheckedListCount.SetItemChecked(index, False)
        Next


        Aktuelbemanding.Checked = False
        Dim dag As Integer
        ' DayOfWeek counts Sunday as 0, so Sunday becomes 7 and subtracting 1 gives days since
        ' Monday. For example, Wednesday is 3, giving 2, so datefra becomes this Monday; Sunday
        ' gives 6, also back to this week's Monday.
        dag = Date.Now.DayOfWeek
        If dag = DayOfWeek.Sunday Then
            dag = 7
        End If
        dag = dag - 1

        datefra.Value = Date.Now.AddDays(-dag)
        ' Adding 1000 years gives the end date a value far beyond any realistic date.
        datetil.Value = Date.Now.AddYears(1000)

        Ejfjern.Checked = False
        Ej0.Checked = False
        Ej1.Checked = False
        Ej2.Checked = False
        Ej3.Checked = False
        Ej4.Checked = False
        Ej5.Checked = False
        Ej6.Checked = False
        EjFjernPanel.Visible = False
        ShowAsGroup.Checked = False
        FordelLigeligt.Checked = False
        FordelLigeligtDage.Checked = False
        HideFunction.Checked = False
        Print.Checked = True
        Bold.Checked = False
        DoNotAutoFordel.Checked = False
        MedPaaNavneOversigt.Checked = False
        MedPaaDagoversigten.Checked = True
        CheckBox2.Checked = True
        Kodebox.Text = ""
        EnUge.Checked = True
        dag1.Value = 0
        dag2.Value = 0
        dag3.Value = 0
        dag4.Value = 0
        dag5.Value = 0
        dag6.Value = 0
        dag7.Value = 0

        Uge2Dag1.Value = 0
        Uge2Dag2.Value = 0
        Uge2Dag3.Value = 0
        Uge2Dag4.Value = 0
        Uge2Dag5.Value = 0
        Uge2Dag6.Value = 0
        Uge2Dag7.Value = 0

        ' An empty combo throws on SelectedIndex = 0; the exception is swallowed, and the combos
        ' after the failing one keep their old selection.
        Try
            ComboFL0.SelectedIndex = 0
            ComboFL1.SelectedIndex = 0
            ComboFL2.SelectedIndex = 0
            ComboFL3.SelectedIndex = 0
            ComboFL4.SelectedIndex = 0
            ComboFL5.SelectedIndex = 0
            ComboFL6.SelectedIndex = 0

            ComboFU0.SelectedIndex = 0
            ComboFU1.SelectedIndex = 0
            ComboFU2.SelectedIndex = 0
            ComboFU3.SelectedIndex = 0
            ComboFU4.SelectedIndex = 0
            ComboFU5.SelectedIndex = 0
            ComboFU6.SelectedIndex = 0
        Catch ex As Exception

        End Try

        SpcKomEnsUger.Checked = True
        SpcKomEnsAlleDage.Checked = True

        For index = 0 To Foretrukne_listbox.Items.Count - 1
            Foretrukne_listbox.SelectedIndex = index
            Foretrukne_listbox.SetItemChecked(index, False)
        Next

        For index = 0 To TypeListBox1.Items.Count - 1
            TypeListBox1.SelectedIndex = index
            TypeListBox1.SetItemChecked(index, False)
        Next

        For index = 0 To FunktionListBox1.Items.Count - 1
            FunktionListBox1.SelectedIndex = index
            FunktionListBox1.SetItemChecked(index, False)
        Next

        Funktionsbeskrivelse.Text = ""
        Beskrivelse_link.Text = ""
        AntalDageITræk.Value = 1
        LookBackDays.Value = 1
        SkalIndsaette.Checked = False
        MF.BackColor = Color.White
        C.BackColor = Color.White
        B.BackColor = Color.White
        Farve_baggrund_funktion.BackColor = Color.WhiteSmoke
        Funktions_regler.SelectedIndex = 0

        GroupBox2.Enabled = False
        Dim dbConnection As New SqlConnection
        dbConnection.ConnectionString = conn(0)
        Dim ds As New DataSet
        ' Only Lnogle is passed as a parameter; a Nothing Lokalnogle is sent as an empty string,
        ' and the plan number is concatenated into the SQL text.
        Dim SQL2 As String = "SELECT * FROM Ugeplanadmin where Aplan = " & plan_new.plannr & " and Lnogle = @Lnogle  order by Gruppenr"
        Dim da3 As New SqlDataAdapter(SQL2, dbConnection)
        da3.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        da3.Fill(ds, "Plan")

        Dim syg_eksistere As Boolean = False
        Dim vagt_eksistere As Boolean = False
        Dim fravaer_eksistere As Boolean = False


        For i = 0 To ds.Tables("Plan").Rows.Count - 1
            ' A blank end date is treated as 30000101, so an open-ended function counts as still
            ' active.
            If ds.Tables("Plan").Rows(i).Item("Funktions_Slut").ToString = "" Then ds.Tables("Plan").Rows(i).Item("Funktions_Slut") = "30000101"
            ' The comparison is between strings, so it holds only when datotodate returns the same
            ' fixed-width year-month-day digits as Funktions_Slut. Rows whose end lies before
            ' today are ignored.
            If datotodate(Date.Now.ToShortDateString) <= ds.Tables("Plan").Rows(i).Item("Funktions_Slut").ToString Then
                ' Categories 3, 1 and 2 set the flags that keep Syg, Møder and Fravær out of the
                ' list below, so each of these types is offered only while no active function
                ' already uses it.
                If ds.Tables("Plan").Rows(i).Item("Fremmode_kategori").ToString = "3" Then syg_eksistere = True
                If ds.Tables("Plan").Rows(i).Item("Fremmode_kategori").ToString = "1" Then vagt_eksistere = True
                If ds.Tables("Plan").Rows(i).Item("Fremmode_kategori").ToString = "2" Then fravaer_eksistere = True
            End If


        Next

        ' The list is rebuilt on every reset, so its contents follow the plan's current rows
        ' rather than the form's earlier state.
        dgvCombo.Items.Clear()
        dgvCombo.Items.Add("Vælg")
        dgvCombo.Items.Add("Alm. tj.")
        dgvCombo.Items.Add("Ingen")
        dgvCombo.Items.Add("Tidsløs")
        dgvCombo.Items.Add("Timelønnet")
        dgvCombo.Items.Add("Kompetencestyrende")
        If syg_eksistere = False Then
            dgvCombo.Items.Add("Syg")
        End If
        If vagt_eksistere = False Then
            dgvCombo.Items.Add("Møder")
        End If
        If fravaer_eksistere = False Then
            dgvCombo.Items.Add("Fravær")
        End If

        Loading_Page = False

    End Sub


    Private Sub DataGridView1_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseClick
        ' RowIndex is -1 for the header row, so only data rows open the menu.
        If e.RowIndex >= 0 Then
            If e.Button = MouseButtons.Right Then

                contextMenuForColumn2.Items.Clear()
                Dim menuItem As String = "Kopier opsætning til funktion"
                Dim newMenuItem As New ToolStripMenuItem(menuItem)
                ' Cell 0 of the clicked row holds the Nr that KopierOpsætning uses to find the
                ' record to copy.
                newMenuItem.Tag = DataGridView1.Rows(e.RowIndex).Cells(0).Value
                AddHandler newMenuItem.Click, AddressOf KopierOpsætning
                contextMenuForColumn2.Items.Add(newMenuItem)
                ' MousePosition is in screen coordinates, so the form's Left and Top are
                ' subtracted, and the menu is raised 50 pixels above the pointer.
                contextMenuForColumn2.Show(Me, New Point(MousePosition.X - Me.Left, MousePosition.Y - 50 - Me.Top))

                Exit Sub
            End If
        End If


    End Sub
    Private Sub KopierOpsætning(sender As Object, e As EventArgs)
        Dim dbConnection As New SqlConnection
        dbConnection.ConnectionString = conn(0)
        Dim ds As New DataSet
        ' Looks up the source row by the Nr stored in the menu item's Tag. Rows(0) below is read
        ' without a check, so the lookup must find a row.
        Dim da As New SqlDataAdapter("select top 1 * from Ugeplanadmin where Aplan = @Aplan and Lnogle = @Lnogle and Nr = @Nr", dbConnection)
        da.SelectCommand.Parameters.AddWithValue("@Aplan", plan_new.plannr)
        da.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
        da.SelectCommand.Parameters.AddWithValue("@Nr", CType(sender, ToolStripMenuItem).Tag)
        da.Fill(ds, "Ugeplan")

        Dim message As String = "Er du sikker på at du vil oprette en ny funktion, med opsætning som '" & ds.Tables("Ugeplan").Rows(0).Item("Navn").ToString & "'?"
        Dim caption As String = "Kopier og opret ny funktion?"
        Dim result As DialogResult

        ' Displays the MessageBox.
        result = MessageBox.Show(Me, message, caption, MessageBoxButtons.YesNo)

        If result = System.Windows.Forms.DialogResult.Yes Then
            Dim ds3 As New DataSet
            ' Reads the row with the highest Gruppenr; the copy's Gruppenr is that value plus one.
            Dim daGruppe As New SqlDataAdapter("select top 1 * from Ugeplanadmin where Aplan = @Aplan and Lnogle = @Lnogle order by Gruppenr desc", dbConnection)
            daGruppe.SelectCommand.Parameters.AddWithValue("@Aplan", plan_new.plannr)
            daGruppe.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
            daGruppe.Fill(ds3, "Ugeplan")


            Dim ds2 As New DataSet
            ' Reads the row with the highest adminId1; the command builder generates the INSERT
            ' from this SELECT when the dataset is saved.
            Dim da3 As New SqlDataAdapter("select top 1 * from Ugeplanadmin where Aplan = @Aplan and Lnogle = @Lnogle order by adminId1 desc", dbConnection)
            da3.SelectCommand.Parameters.AddWithValue("@Aplan", plan_new.plannr)
            da3.SelectCommand.Parameters.AddWithValue("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))
            Dim cb3 As New SqlCommandBuilder(da3)
            da3.Fill(ds2, "PlanAdmin")
            ' The copied row is appended after that single fetched row, so Rows(0) is the latest
            ' existing function and the last row is the new copy.
            ds2.Tables("PlanAdmin").Rows.Add(ds.Tables("Ugeplan").Rows(0).ItemArray)

            ds2.Tables("PlanAdmin").Rows(ds2.Tables("PlanAdmin").Rows.Count - 1).Item("Navn") = "Kopi af " & ds2.Tables("PlanAdmin").Rows(ds2.Tables("PlanAdmin").Rows.Count - 1).Item("Navn").ToString
            ' The new Nr is the Nr of the row with the highest adminId1, plus one. For example, if
            ' that row has Nr 14, the copy gets 15.
            ds2.Tables("PlanAdmin").Rows(ds2.Tables("PlanAdmin").Rows.Count - 1).Item("Nr") = ds2.Tables("PlanAdmin").Rows(0)("Nr") + 1
            ds2.Tables("PlanAdmin").Rows(ds2.Tables("PlanAdmin").Rows.Count - 1).Item("Gruppenr") = ds3.Tables("Ugeplan").Rows(0)("Gruppenr") + 1
            ' Skabelon and the two Kontrol fields are cleared, so the copy does not inherit them
            ' from the source.
            ds2.Tables("PlanAdmin").Rows(ds2.Tables("PlanAdmin").Rows.Count - 1).Item("Skabelon") = ""
            ds2.Tables("PlanAdmin").Rows(ds2.Tables("PlanAdmin").Rows.Count - 1).Item("Kontrol_New_OK_TOBE") = ""
            ds2.Tables("PlanAdmin").Rows(ds2.Tables("PlanAdmin").Rows.Count - 1).Item("Kontrol") = ""
            ' Selected_rumnr is set to the new Nr before the grid is reloaded and the copy opened.
            Selected_rumnr = ds2.Tables("PlanAdmin").Rows(ds2.Tables("PlanAdmin").Rows.Count - 1).Item("Nr")

            SQL_SaveDataset(ds2, da3, "PlanAdmin", "KopierOpsætning", Nothing, True, "", "", "")
            ' Each function has its own r<Nr> column in Ugeplan, for example r15, so this column
            ' is added after the record is saved, and only if it does not yet exist.
            SQL_command("If col_length('Ugeplan','r" & ds2.Tables("PlanAdmin").Rows(ds2.Tables("PlanAdmin").Rows.Count - 1).Item("Nr") & "') is null ALTER TABLE Ugeplan ADD r" & ds2.Tables("PlanAdmin").Rows(ds2.Tables("PlanAdmin").Rows.Count - 1).Item("Nr") & " nvarchar(4000)", "", Nothing, True, "")
            udfyldDatagridview1()
            ' Selecting the last grid row relies on udfyldDatagridview1 listing the new copy last,
            ' so that Redigere_Click opens the copy.
            DataGridView1.CurrentCell = DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(1)
            Redigere_Click()
            Button1.Enabled = False
            TabControl1.SelectedIndex = 0
            MsgBox("Husk at sætte rækkefølge for fordeling og opsætning af konflikter")
        End If
    End Sub


    Private Sub DataGridView1_CellStateChanged(sender As Object, e As DataGridViewCellStateChangedEventArgs) Handles DataGridView1.CellStateChanged
    End Sub
    ''' <summary>
    ''' Despite its name, this handles any mouse click on the grid and does nothing while
    ''' Loading_Form is True.
    ''' </summary>
    Private Sub DataGridView1_CellContentClick() Handles DataGridView1.MouseClick
        If Not Loading_Form Then
            ' The tab control is hidden while Redigere_Click fills it and shown again once the
            ' view state is set: tabs disabled, Gem1 off and Gem2 labelled and tagged "Luk".
            TabControl1.Visible = False
            Sorter1.Checked = True
            Redigere_Click()
            UdgaaetFunktioner.Enabled = True
            DataGridView1.Enabled = True
            Opretny.Enabled = True
            TabControl1Enable(False)
            Gem1.Enabled = False
            Gem2.Text = "Luk"
            Gem2.Tag = "Luk"
            TabControl1.Visible = True
        End If

    End Sub

End Class
