' Drives a wizard form for setting up a function (resource): it saves one function's ordered
' auto-assignment rules from a grid to the database, and keeps the rest of the form consistent
' with the chosen category and checkboxes. Control and data pass through event handlers that
' enable, hide, clear and check controls, and many of these changes raise further events that run
' other handlers here. Most handlers do nothing while the shared flag Loading_Page is set, so
' filling the form does not start this cascade. Tjek_error runs after most edits and refreshes the
' error markers. ImportFunktion_CheckedChanged decides which tab pages are shown and in what
' order.
Partial Public Class FunktionWIZ
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Syncs the database rules for function Nr with the grid by position. Suppose 3 rows exist and
    ''' the grid has 2: rows 1 and 2 are overwritten with Rakkefolge 1 and 2, and row 3 keeps its
    ''' "Slet" mark and is deleted. If the grid has 4 rows and 2 exist, 2 are updated and 2 are
    ''' appended. Every grid cell that is read must hold a value, because ToString is called on it.
    ''' </summary>
    Sub GemEnkeltFunktionsRegel(Nr As String)

        'Hent nuværende datatable
        'Opdatér kun dette
        Dim dv As New DataSet
        Dim da As SqlClient.SqlDataAdapter
        ' Loads only the rows for this plan, Lokalnogle and function, sorted by Rakkefolge, so
        ' each grid row lines up with the stored row in the same position. Doubled apostrophes
        ' keep Lokalnogle inside the SQL string literal. Val turns a non-numeric Nr into 0.
        Dim P() As Object = SQL_con("SELECT * FROM Ugeplan_FunktionAutofordeling where Aplan = " & Plan_new.plannr & " and Lnogle = '" & Lokalnogle.Replace("'", "''") & "' and  FunktionNr = " & Val(Nr) & " order by Rakkefolge", "Ugeplan", "DataGridView1_CellContentClick_4", Nothing, True, True, "", "")
        ' The result array holds the filled DataSet at index 0 and the adapter that later writes
        ' the changes back at index 1.
        dv = P(0)
        da = P(1)

        'Set all rows til slet, de rows der stadig indgår, vil få set deres regeltype
        For i As Integer = 0 To dv.Tables("Ugeplan").Rows.Count - 1
            ' This is a temporary marker. Rows reused by the next loop get a real rule type, and
            ' rows still marked afterwards are the surplus ones.
            dv.Tables("Ugeplan").Rows(i)("RegelType") = "Slet"
        Next

        'Opdater nuværende, eller indsæt nye regler
        For i As Integer = 0 To AutofordelRegelDGV.Rows.Count - 1
            If i < dv.Tables("Ugeplan").Rows.Count Then
                ' Existing rows are reused rather than deleted and recreated, so their keys stay
                ' and only changed columns are written.
                dv.Tables("Ugeplan").Rows(i)("FunktionNr") = Nr
                dv.Tables("Ugeplan").Rows(i)("Rakkefolge") = i + 1
                dv.Tables("Ugeplan").Rows(i)("RegelType") = AutofordelRegelDGV.Rows(i).Cells("RegelType").Value.ToString
                dv.Tables("Ugeplan").Rows(i)("Regel") = AutofordelRegelDGV.Rows(i).Cells("Regel").Value.ToString
                dv.Tables("Ugeplan").Rows(i)("Dage") = AutofordelRegelDGV.Rows(i).Cells("Days").Value.ToString
                dv.Tables("Ugeplan").Rows(i)("Antal") = AutofordelRegelDGV.Rows(i).Cells("Antal").Value.ToString
            Else
                Dim dr As DataRow
                ' New rows need the plan, Lokalnogle and function keys set explicitly. Reused rows
                ' already carry them from the query.
                dr = dv.Tables("Ugeplan").NewRow
                dr("Aplan") = Plan_new.plannr
                dr("Lnogle") = Lokalnogle
                dr("FunktionNr") = Nr
                dr("Rakkefolge") = i + 1
                dr("RegelType") = AutofordelRegelDGV.Rows(i).Cells("RegelType").Value.ToString
                dr("Regel") = AutofordelRegelDGV.Rows(i).Cells("Regel").Value.ToString
                dr("Dage") = AutofordelRegelDGV.Rows(i).Cells("Days").Value.ToString
                dr("Antal") = AutofordelRegelDGV.Rows(i).Cells("Antal").Value.ToString
                dv.Tables("Ugeplan").Rows.Add(dr)
            End If
        Next

        'Slet dem der ikke længere bruges
        For i As Integer = dv.Tables("Ugeplan").Rows.Count - 1 To 0 Step -1
            ' A grid row whose rule type is itself the text "Slet" also matches here and is
            ' removed.
            If dv.Tables("Ugeplan").Rows(i).Item("RegelType") = "Slet" Then
                dv.Tables("Ugeplan").Rows(i).Delete()
            End If
        Next

        'Opdater
        da.Update(dv, "Ugeplan")


    End Sub


    Private Sub MF_Click(sender As Object, e As EventArgs) Handles MF.Click
        ' The dialog opens on the current colour, and the button changes only on OK, so Cancel
        ' leaves it as it was.
        ColorDialog1.Color = MF.BackColor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            MF.BackColor = ColorDialog1.Color
        End If
    End Sub

    Private Sub MaxFarve_Click(sender As Object, e As EventArgs) Handles MaxFarve.Click
        ColorDialog1.Color = MaxFarve.BackColor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            MaxFarve.BackColor = ColorDialog1.Color
        End If
    End Sub
    Private Sub B_Click(sender As Object, e As EventArgs) Handles B.Click
        ColorDialog1.Color = B.BackColor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            B.BackColor = ColorDialog1.Color
        End If
    End Sub
    Private Sub C_Click(sender As Object, e As EventArgs) Handles C.Click
        ColorDialog1.Color = C.BackColor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            C.BackColor = ColorDialog1.Color
        End If
    End Sub

    Private Sub Farve_baggrund_funktion_Click(sender As Object, e As EventArgs) Handles Farve_baggrund_funktion.Click

        ' Unchecking runs CheckBox1_CheckedChanged, which resets the colour to WhiteSmoke. Doing
        ' this before the dialog lets the colour picked next stay.
        CheckBox1.Checked = False

        ColorDialog1.Color = Farve_baggrund_funktion.BackColor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            Farve_baggrund_funktion.BackColor = ColorDialog1.Color
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged_1(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        ' Runs on both check and uncheck, so any change of CheckBox1 resets the background colour.
        Farve_baggrund_funktion.BackColor = Color.WhiteSmoke
    End Sub

    Private Sub mtt_CheckedChanged(sender As Object, e As EventArgs) Handles mtt.CheckedChanged
        If Loading_Page = False Then
            If mtt.Checked = True Then
                ' Syg, Fravær and Møder use no codes even when import is on, so the code box stays
                ' disabled and empty for them.
                If dgvCombo.Text = "Syg" Or dgvCombo.Text = "Fravær" Or dgvCombo.Text = "Møder" Then
                    Kodebox.Enabled = False
                    Kodebox.Text = ""
                Else
                    Kodebox.Enabled = True
                End If
            Else
                Kodebox.Enabled = False
                Kodebox.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reconfigures the form for the chosen category. Several assignments raise further events:
    ''' unchecking Dif_modetider runs its handler, which re-enables Tid1 and Tid2, and setting mtt
    ''' runs mtt_CheckedChanged and Tjek_error.
    ''' </summary>
    Private Sub dgvCombo_TextChanged() Handles dgvCombo.TextChanged

        If Loading_Page = False Then

            If dgvCombo.Text = "Ingen" Then
                Kan_rettes_af_alle_checkbox.Visible = True
            Else
                Kan_rettes_af_alle_checkbox.Visible = False
                Kan_rettes_af_alle_checkbox.Checked = False
            End If

            If dgvCombo.Text = "Alm. tj." Then
                Dif_modetider.Visible = True
                HideFunction.Visible = True
            Else
                Dif_modetider.Visible = False
                ' Unchecking here runs Dif_modetider_CheckedChanged, which enables Tid1 and Tid2
                ' again. The block below runs afterwards, so for other categories its disabling
                ' has the final say.
                Dif_modetider.Checked = False
                Avanceret_moedetider_GB1.Visible = False
                Avanceret_moedetider_GB2.Visible = False
            End If

            If dgvCombo.Text = "Alm. tj." Then
                Tid1.Enabled = True
                Tid2.Enabled = True
            Else
                Tid1.Text = ""
                Tid2.Text = ""
                Tid1.Enabled = False
                Tid2.Enabled = False
            End If

            If dgvCombo.Text = "Syg" Or dgvCombo.Text = "Fravær" Or dgvCombo.Text = "Møder" Then
                ' Syg, Fravær and Møder always count as imported, and mtt is locked so the user
                ' cannot turn that off.
                mtt.Checked = True
                mtt.Enabled = False
                ' If mtt was already checked, the line above raises no event and
                ' mtt_CheckedChanged does not run. The code box must therefore be disabled and
                ' cleared here directly.
                Kodebox.Enabled = False
                Kodebox.Text = ""
            Else
                mtt.Enabled = True
            End If

            ' For Syg and Fravær every staffing and removal option is disabled and unchecked, so
            ' no old setting stays active while it is hidden.
            If dgvCombo.Text = "Syg" Or dgvCombo.Text = "Fravær" Then
                AntalDageITræk.Enabled = False
                Aktuelbemanding.Enabled = False
                Ejfjern.Enabled = False
                EjFjernPanel.Visible = False
                ShowAsGroup.Enabled = False
                Aktuelbemanding.Checked = False
                Ejfjern.Checked = False
                Ej0.Checked = False
                Ej1.Checked = False
                Ej2.Checked = False
                Ej3.Checked = False
                Ej4.Checked = False
                Ej5.Checked = False
                Ej6.Checked = False
                ShowAsGroup.Checked = False
                EnUge.Enabled = False
                ToUger.Enabled = False
                Bemanding1box.Enabled = False
                Bemanding2box.Enabled = False
            Else
                AntalDageITræk.Enabled = True
                Aktuelbemanding.Enabled = True
                Ejfjern.Enabled = True
                ShowAsGroup.Enabled = True
                EnUge.Enabled = True
                ToUger.Enabled = True
                Bemanding1box.Enabled = True
                Bemanding2box.Enabled = True
            End If
            ' This test uses the list position rather than the text, so it depends on the order of
            ' the items in dgvCombo.
            If dgvCombo.SelectedIndex = 1 Then
                InsertTimeBox.Enabled = True
                ComboBoxDates.Enabled = True
                StartTil1.Visible = True
                SlutTil1.Visible = True
                StartFra1.Visible = True
                SlutFra1.Visible = True
            Else
                InsertTimeBox.Enabled = False
                InsertTimeBox.Text = "Vælg"
                ComboBoxDates.Enabled = False
                ' Needs ComboBoxDates to have at least one item, because index 0 is selected as
                ' its reset state.
                ComboBoxDates.SelectedIndex = 0
                StartTil1.Visible = False
                SlutTil1.Visible = False
                StartFra1.Visible = False
                SlutFra1.Visible = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' Rechecks the whole form on each attached event and sets or clears one marker per control. An
    ''' empty string clears a marker, so each branch removes its old message once the input is
    ''' valid.
    ''' </summary>
    Private Sub Tjek_error() Handles mtt.CheckedChanged, Navn.TextChanged, dgvCombo.SelectedIndexChanged, dgvCombo.TextChanged, datefra.ValueChanged, datetil.ValueChanged, Tid1.Leave, Tid2.Leave, SlutFra1.MouseClick, SlutTil1.MouseClick, StartFra1.MouseClick, StartTil1.MouseClick, RadioImportPerson.CheckedChanged, RadioImportFunktion.CheckedChanged, Kodebox.Leave

        If Navn.Text = "" Then
            ErrorProvider1.SetError(Navn, "Ressourcen skal tildeles et 'Navn'")
        Else
            ErrorProvider1.SetError(Navn, "")
        End If

        ' Equal dates count as an error too: the end must be strictly after the start.
        If datefra.Value >= datetil.Value Then
            ErrorProvider1.SetError(datefra, "Slut dato skal ligge efter start dato for ressourcen")
            ErrorProvider1.SetError(datetil, "Slut dato skal ligge efter start dato for ressourcen")
        Else
            ErrorProvider1.SetError(datefra, "")
            ErrorProvider1.SetError(datetil, "")
        End If

        ' The checks on category, times and codes only apply when AdminId1 is non-zero. Otherwise
        ' they keep whatever markers they had before.
        If AdminId1 <> 0 Then

            If dgvCombo.Text = "" Or dgvCombo.Text = "Vælg" Then
                ErrorProvider1.SetError(dgvCombo, "Der skal vælges en kategori")
            Else
                ErrorProvider1.SetError(dgvCombo, "")
            End If

            If dgvCombo.Text = "Alm. tj." Then
                ' The colon is removed before the number test and the full text is then required
                ' to be 5 characters long. "07:00" passes, while "7:00" (4 characters) and "0700"
                ' (not 5 characters) are flagged.
                If Not IsNumeric(Tid1.Text.Replace(":", "")) Or Not Tid1.Text.Length = 5 Then
                    ErrorProvider1.SetError(Tid1, "Fejl i tid 'Fra' (eks '07:00')")
                Else
                    ErrorProvider1.SetError(Tid1, "")
                End If

                If Not IsNumeric(Tid2.Text.Replace(":", "")) Or Not Tid2.Text.Length = 5 Then
                    ErrorProvider1.SetError(Tid2, "Fejl i tid 'Til' (eks '15:00')")
                Else
                    ErrorProvider1.SetError(Tid2, "")
                End If
            Else
                ErrorProvider1.SetError(Tid1, "")
                ErrorProvider1.SetError(Tid2, "")
            End If

            ' The error is raised only while the code box is enabled, so the categories that
            ' disable it never show this message.
            If mtt.Checked = True And Kodebox.Text.Trim = "" And Kodebox.Enabled = True Then
                ErrorProvider1.SetError(mtt, "Der skal være tilknyttet koder, når der er afkrydset 'Import fra lønsystem (MTT)'")
                ErrorProvider1.SetError(Kodebox, "Der skal være tilknyttet koder, når der er afkrydset 'Import fra lønsystem (MTT)'")
            Else
                ErrorProvider1.SetError(mtt, "")
                ErrorProvider1.SetError(Kodebox, "")
            End If

        End If

    End Sub

    ''' <summary>
    ''' Turns on per-day start and end times. Every box for both weeks (7 days × from/to × 2 weeks =
    ''' 28) gets a copy of the shared times Tid1 and Tid2, and the shared fields are locked while
    ''' the per-day values are used.
    ''' </summary>
    Private Sub Dif_modetider_CheckedChanged(sender As Object, e As EventArgs) Handles Dif_modetider.CheckedChanged
        If Dif_modetider.Checked = True Then
            If Tid1.Text = "" Or Tid2.Text = "" Then
                MsgBox("Udfyld til og fra tider under fanebladet 'Arbejdstid & Kategori'")
                ' Unchecking runs this handler again with Checked False, which re-enables Tid1 and
                ' Tid2 and hides the groups.
                Dif_modetider.Checked = False
            Else
                Tid1.Enabled = False
                Tid2.Enabled = False
                man_fra_1.Text = FormaterTid(Tid1.Text)
                man_til_1.Text = FormaterTid(Tid2.Text)
                tir_fra_1.Text = FormaterTid(Tid1.Text)
                tir_til_1.Text = FormaterTid(Tid2.Text)
                ons_fra_1.Text = FormaterTid(Tid1.Text)
                ons_til_1.Text = FormaterTid(Tid2.Text)
                tor_fra_1.Text = FormaterTid(Tid1.Text)
                tor_til_1.Text = FormaterTid(Tid2.Text)
                fre_fra_1.Text = FormaterTid(Tid1.Text)
                fre_til_1.Text = FormaterTid(Tid2.Text)
                lor_fra_1.Text = FormaterTid(Tid1.Text)
                lor_til_1.Text = FormaterTid(Tid2.Text)
                son_fra_1.Text = FormaterTid(Tid1.Text)
                son_til_1.Text = FormaterTid(Tid2.Text)
                man_fra_2.Text = FormaterTid(Tid1.Text)
                man_til_2.Text = FormaterTid(Tid2.Text)
                tir_fra_2.Text = FormaterTid(Tid1.Text)
                tir_til_2.Text = FormaterTid(Tid2.Text)
                ons_fra_2.Text = FormaterTid(Tid1.Text)
                ons_til_2.Text = FormaterTid(Tid2.Text)
                tor_fra_2.Text = FormaterTid(Tid1.Text)
                tor_til_2.Text = FormaterTid(Tid2.Text)
                fre_fra_2.Text = FormaterTid(Tid1.Text)
                fre_til_2.Text = FormaterTid(Tid2.Text)
                lor_fra_2.Text = FormaterTid(Tid1.Text)
                lor_til_2.Text = FormaterTid(Tid2.Text)
                son_fra_2.Text = FormaterTid(Tid1.Text)
                son_til_2.Text = FormaterTid(Tid2.Text)

                Avanceret_moedetider_GB1.Visible = True
                Avanceret_moedetider_GB2.Visible = True

            End If
        Else
            Tid1.Enabled = True
            Tid2.Enabled = True

            Avanceret_moedetider_GB1.Visible = False
            Avanceret_moedetider_GB2.Visible = False

        End If

        ' The second box just mirrors whatever visibility the first one has.
        DifantalBox2.Visible = DifantalBox1.Visible

    End Sub

    ''' <summary>
    ''' Runs when any time box loses focus and normalises its text in place. Colons are removed, and
    ''' anything non-numeric, including an empty box, becomes "00:00" before FormaterTid is applied.
    ''' sender is late-bound, so this works for any control that has a Text property.
    ''' </summary>
    Private Sub man_fra_1_TextChanged(sender As Object, e As EventArgs) Handles man_fra_1.Leave, man_til_1.Leave, tir_fra_1.Leave, tir_til_1.Leave, ons_fra_1.Leave, ons_til_1.Leave, tor_fra_1.Leave, tor_til_1.Leave, fre_fra_1.Leave, fre_til_1.Leave, lor_fra_1.Leave, lor_til_1.Leave, son_fra_1.Leave, son_til_1.Leave, man_fra_2.Leave, man_til_2.Leave, tir_fra_2.Leave, tir_til_2.Leave, ons_fra_2.Leave, ons_til_2.Leave, tor_fra_2.Leave, tor_til_2.Leave, fre_fra_2.Leave, fre_til_2.Leave, lor_fra_2.Leave, lor_til_2.Leave, son_fra_2.Leave, son_til_2.Leave, Tid1.Leave, Tid2.Leave, RegelTidFra1.Leave, RegelTidTil1.Leave
        Dim s As String = sender.text.replace(":", "")
        If Not IsNumeric(s) Then s = "00:00"
        sender.text = FormaterTid(s)
    End Sub


    Private Sub Beskrivelse_ens_alle_uger_CheckedChanged(sender As Object, e As EventArgs) Handles Beskrivelse_ens_alle_uger.CheckedChanged
        ' Neither handler looks at Checked, so each one runs its layout whenever its radio button
        ' changes state in either direction.
        Panel_beksriv_ulige_uger.Visible = False
        Ligeuger.Text = "Ens uger"
    End Sub

    Private Sub Beskrivelse_forskel_paa_uger_CheckedChanged(sender As Object, e As EventArgs) Handles Beskrivelse_forskel_paa_uger.CheckedChanged
        Panel_beksriv_ulige_uger.Visible = True
        Ligeuger.Text = "Lige uger"
    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            ' The checkbox and the panel are opposites: a checked box locks StatPanel.
            StatPanel.Enabled = False
        Else
            StatPanel.Enabled = True
        End If
    End Sub

    Private Sub SeeIfFunktionHide() Handles dag1.ValueChanged, dag2.ValueChanged, dag3.ValueChanged, dag4.ValueChanged, dag5.ValueChanged, dag6.ValueChanged, dag7.ValueChanged, Uge2Dag1.ValueChanged, Uge2Dag2.ValueChanged, Uge2Dag3.ValueChanged, Uge2Dag4.ValueChanged, Uge2Dag5.ValueChanged, Uge2Dag6.ValueChanged, Uge2Dag7.ValueChanged
        If Loading_Page = False Then
            ' With a single week, week 2 always copies week 1. Each assignment raises ValueChanged
            ' again, but the copied values already match, so the repeat run changes nothing more.
            ' A direct edit of a week-2 day is overwritten from week 1 the next time any day
            ' changes.
            If EnUge.Checked = True Then
                Uge2Dag1.Value = dag1.Value
                Uge2Dag2.Value = dag2.Value
                Uge2Dag3.Value = dag3.Value
                Uge2Dag4.Value = dag4.Value
                Uge2Dag5.Value = dag5.Value
                Uge2Dag6.Value = dag6.Value
                Uge2Dag7.Value = dag7.Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the form's layout from two inputs, import mode and the "Kompetencestyrende" category.
    ''' The Kompetencestyrende block comes after the import branch and overrides its group-box
    ''' settings. Even with import checked, that category first takes the Else path and then gets
    ''' its own settings.
    ''' </summary>
    Private Sub ImportFunktion_CheckedChanged() Handles ImportFunktion.CheckedChanged, dgvCombo.SelectedIndexChanged

        ' The tab index is saved first because detaching and reattaching the pages below changes
        ' the selection.
        Dim SelectTab As Integer = TabControl1.SelectedIndex

        If ImportFunktion.Checked = True And Not dgvCombo.Text = "Kompetencestyrende" Then
            Button8.Text = "Gem"
            ImportGroupbox.Visible = True
            Ejfjern.Enabled = False
            EjFjernPanel.Visible = False
            ShowAsGroup.Enabled = False
            Aktuelbemanding.Enabled = False
            AutofordelingBox.Enabled = False
            GB3.Enabled = False
            GB4.Enabled = False
            GB5.Enabled = False
            GB6.Enabled = False
            GB7.Enabled = False
            GB8.Enabled = True
            GB9.Enabled = True
            GB10.Enabled = False
            GB11.Enabled = False
            GB14.Enabled = False
        Else
            ' Puts one letter per line, so the button label reads vertically.
            Button8.Text = "N" & vbCrLf & "æ" & vbCrLf & "s" & vbCrLf & "t" & vbCrLf & "e"
            ImportGroupbox.Visible = False
            Ejfjern.Enabled = True
            ShowAsGroup.Enabled = True
            Aktuelbemanding.Enabled = True
            AutofordelingBox.Enabled = True
            GB3.Enabled = True
            GB4.Enabled = True
            GB5.Enabled = True
            GB6.Enabled = True
            GB7.Enabled = True
            GB8.Enabled = True
            GB9.Enabled = True
            GB10.Enabled = True
            GB11.Enabled = True
            GB14.Enabled = True
            FunktionKompetencestyrendePanel.Visible = False
        End If
        If dgvCombo.Text = "Kompetencestyrende" Then
            GB3.Enabled = True
            GB4.Enabled = False
            GB5.Enabled = False
            GB6.Enabled = False
            GB7.Enabled = False
            GB8.Enabled = True
            GB9.Enabled = True
            GB10.Enabled = False
            GB11.Enabled = True
            GB14.Enabled = False
            FunktionKompetencestyrendePanel.Visible = True
        End If

        ' Every page is first moved to the hidden tab control. Re-adding a page appends it at the
        ' end, so the order of the assignments below sets the visible tab order.
        TabPage8.Parent = TabCtlHidden
        TabPage9.Parent = TabCtlHidden
        TabPage3.Parent = TabCtlHidden
        TabPage4.Parent = TabCtlHidden
        TabPage5.Parent = TabCtlHidden
        TabPage6.Parent = TabCtlHidden
        TabPage7.Parent = TabCtlHidden
        TabPage8.Parent = TabCtlHidden
        TabPage10.Parent = TabCtlHidden
        TabPage14.Parent = TabCtlHidden
        TabPage13.Parent = TabCtlHidden
        TabPage9.Parent = TabCtlHidden

        ' For example, Kompetencestyrende shows pages 3, 8, 13, 9, and import mode shows only 8
        ' and 9. Otherwise the order is 3, 4, 5, 6, 7, 8, 10, 14, 13, 9.
        If dgvCombo.Text = "Kompetencestyrende" Then
            TabPage3.Parent = If(dgvCombo.Text = "Kompetencestyrende", TabControl1, TabCtlHidden)
            TabPage4.Parent = If(dgvCombo.Text = "Kompetencestyrende", TabCtlHidden, TabControl1)
            TabPage5.Parent = If(dgvCombo.Text = "Kompetencestyrende", TabCtlHidden, TabControl1)
            TabPage6.Parent = If(dgvCombo.Text = "Kompetencestyrende", TabCtlHidden, TabControl1)
            TabPage7.Parent = If(dgvCombo.Text = "Kompetencestyrende", TabCtlHidden, TabControl1)
            TabPage8.Parent = TabControl1
            TabPage10.Parent = If(dgvCombo.Text = "Kompetencestyrende", TabCtlHidden, TabControl1)
            TabPage14.Parent = If(dgvCombo.Text = "Kompetencestyrende", TabCtlHidden, TabControl1)
            TabPage13.Parent = TabControl1
            TabPage9.Parent = TabControl1
        Else
            TabPage3.Parent = If(ImportFunktion.Checked = True, TabCtlHidden, TabControl1)
            TabPage4.Parent = If(ImportFunktion.Checked = True, TabCtlHidden, TabControl1)
            TabPage5.Parent = If(ImportFunktion.Checked = True, TabCtlHidden, TabControl1)
            TabPage6.Parent = If(ImportFunktion.Checked = True, TabCtlHidden, TabControl1)
            TabPage7.Parent = If(ImportFunktion.Checked = True, TabCtlHidden, TabControl1)
            TabPage8.Parent = TabControl1
            TabPage10.Parent = If(ImportFunktion.Checked = True, TabCtlHidden, TabControl1)
            TabPage14.Parent = If(ImportFunktion.Checked = True, TabCtlHidden, TabControl1)
            TabPage13.Parent = If(ImportFunktion.Checked = True, TabCtlHidden, TabControl1)
            TabPage9.Parent = TabControl1
        End If

        RemoveComponents(Me)

        ' Restores the earlier tab by index. If that fails, the exception is ignored and the
        ' control keeps whatever selection it now has.
        Try
            TabControl1.SelectedIndex = SelectTab
        Catch ex As Exception

        End Try


    End Sub

End Class
