' A dialog in which the logged-in employee records, edits and deletes their own time entries in
' the Vagtsedler table: calls, overtime, time off, "Andet", and the 101/102 entries labelled EU
' hours. On load the form settles on one work plan in plannr, asking the user if there are
' several, and fills the grid with that user's entries still awaiting approval or rejected.
' Nytopkald opens the entry panel with default times taken from the day's codes in Kodelabel.Tag.
' Double-clicking a row loads it instead and puts its Id1 in VSId1, which switches Vagtgem from
' insert to update and shows the delete button. Every save, cancel or delete clears VSId1 and
' refreshes the grid.
Partial Public Class AfvigerSkema
    Dim constring As String
    Dim Maxrow As Integer
    Dim Maxrowvagtsedler As Integer
    ''' <summary>
    ''' Holds one plan number once loading has finished. During loading it briefly holds a
    ''' dash-separated list such as "3-7". It is concatenated unquoted into every SQL filter on the
    ''' plan.
    ''' </summary>
    Dim plannr As String = ""
    Dim sortdate As String
    Private Sub Kalender_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Returning early after Me.Close leaves the form without a plan, so no later handler runs a
    ''' query with an empty plannr.
    ''' </summary>
    Private Sub page2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Keeps entries within four weeks before or after today.
        Datevagtplan.MinDate = DateTime.Now.AddDays(-28)
        Datevagtplan.MaxDate = DateTime.Now.AddDays(+28)
        GroupBox2.Enabled = False
        VSannullere.Visible = False
        VSslet.Visible = False
        Vagtgem.Visible = False
        StartTid.Text = DateTime.Now.ToShortTimeString
        SlutTid.Text = DateTime.Now.ToShortTimeString
        ialtmin.Text = "00"
        ialttimer.Text = "00"
        ' Add order fixes the cell indexes the double-click handler relies on: 4 = Tekst, 5–10 =
        ' the raw start/end/duration parts, 11 = Id1. Inserting a column before these shifts them.
        Vagtdgv.Columns.Add("Dato", "Dato")
        Vagtdgv.Columns.Add("Start", "Start")
        Vagtdgv.Columns.Add("Slut", "Slut")
        Vagtdgv.Columns.Add("Varighed", "Varighed")
        Vagtdgv.Columns.Add("Tekst", "Tekst")
        Vagtdgv.Columns.Add("St", "St")
        Vagtdgv.Columns.Add("Sm", "Sm")
        Vagtdgv.Columns.Add("Slt", "Slt")
        Vagtdgv.Columns.Add("Slm", "Slm")
        Vagtdgv.Columns.Add("It", "It")
        Vagtdgv.Columns.Add("Im", "Im")
        Vagtdgv.Columns.Add("Id1", "Id1")
        Vagtdgv.Columns.Add("Godkendt", "")
        Vagtdgv.Columns.Add("Vagt_Afsp", "Vagt/Afsp.")

        Vagtdgv.Columns.Add("Kommentar", "Kommentar fra planlægger")
        ' The hidden columns carry the unformatted database values, so editing an entry does not
        ' have to parse the display text again.
        Vagtdgv.Columns("St").Visible = False
        Vagtdgv.Columns("Sm").Visible = False
        Vagtdgv.Columns("Slt").Visible = False
        Vagtdgv.Columns("Slm").Visible = False
        Vagtdgv.Columns("It").Visible = False
        Vagtdgv.Columns("Im").Visible = False
        Vagtdgv.Columns("Id1").Visible = False

        Vagtdgv.Columns("Dato").Width = "80"
        Vagtdgv.Columns("Start").Width = "35"
        Vagtdgv.Columns("Slut").Width = "35"
        Vagtdgv.Columns("Varighed").Width = "35"
        ' Before 10:00 the default date is yesterday, because entries belong to the date on which
        ' the shift began.
        If DateTime.Now.Hour < 10 Then
            Datevagtplan.Value = DateTime.Now.AddDays(-1)
        Else
            Datevagtplan.Value = DateTime.Now
        End If
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        AddHandler SlutTid.KeyPress, AddressOf Plan_funk.MTTKoderRetteDGV_txtTelNo_KeyPress
        AddHandler StartTid.KeyPress, AddressOf Plan_funk.MTTKoderRetteDGV_txtTelNo_KeyPress

        '###################
        '   FİNDER HVİLKEN PLANER USER ER OPRETTET PÅ

        plannr = ""
        Dim FindPlanner As String
        'pt vil jeg vise alle aktive planer
        FindPlanner = Plan_funk.FindActivePlans()

        ' Keeps only plans 0–100 that the user is employed on and that also appear as "-t-" in the
        ' active-plan string. For example, plans 3 and 7 build "3-7-".
        For t = 0 To 100
            If Plan_funk.Ansat_I_Fremtid_Som_Fast_Timelønnede_Paa_Min_1_Plan_UdenAutomatiskoprettelse(t, Plan_funk.Logon_user.PlanAnsat) = "Ja" _
            AndAlso InStr(FindPlanner, "-" & t & "-") > 0 Then
                plannr = plannr & t & "-"
            End If
        Next
        ' With no plan found the form closes, so no later code sees an empty plannr.
        If plannr = "0" Or plannr = "" Then
            MsgBox("Du er ikke oprettet på en arbejdsplan")
            Me.Close()
            Exit Sub
        End If
        ' Drops the trailing dash, so "3-7-" becomes "3-7".
        plannr = plannr.Substring(0, plannr.Length - 1)
        ' If the form's Tag names one of the user's plans, that plan is used without asking.
        ' Wrapping both sides in dashes stops "3" from matching inside "13".
        If InStr("-" & plannr & "-", "-" & Me.Tag & "-") > 0 Then
            plannr = Me.Tag
        End If


        If InStr(plannr, "-") > 0 Then

            ' The shared svar string carries the dialog's content in: a prompt, a width, and then
            ' id|name pairs. After ShowDialog the same field carries the chosen plan number back
            ' out.
            MsgBox_custom.svar = "Du er oprettet på flere arbejdsplaner - hvilken vil du benytte?|160|"
            For i = 0 To ParameterGrouddata.MaxPlaner
                If InStr("-" & plannr & "-", "-" & ParameterGrouddata.Planer(i, 0) & "-") > 0 Then
                    MsgBox_custom.svar = MsgBox_custom.svar & ParameterGrouddata.Planer(i, 0) & "|" & ParameterGrouddata.Planer(i, 1) & "|"
                End If
            Next
            Dim visValgtliste As New MsgBox_custom
            visValgtliste.ShowDialog()
            plannr = MsgBox_custom.svar
        End If

        ' The string is converted to a number for this comparison. A choice that is not positive
        ' closes the form.
        If plannr > 0 Then
            MsgBox_custom.svar = (plannr)
        Else
            MsgBox("Du er ikke oprettet på en arbejdsplan!!")
            Me.Close()
            Exit Sub
        End If

        '############################

        If InStr(",7æ,8s,", "," & ParameterGrouddata.TopInst.ToLower & ",") > 0 Then
            Radio102.Visible = True
        End If

        ' Fills the grid with the user's open entries for the chosen plan.
        OpdatereVS.PerformClick()

    End Sub

    ''' <summary>
    ''' Validates the panel, inserts a new row or updates the selected one, books 101/102 codes into
    ''' the plan, then saves, refreshes the grid and resets the panel.
    ''' </summary>
    Private Sub Vagtgem_Click(sender As Object, e As EventArgs) Handles Vagtgem.Click
        ' Only "Andet" may be saved with a zero duration.
        If Not RadioAndet.Checked = True Then
            If ialttimer.Text = "00" AndAlso ialtmin.Text = "00" Then
                MsgBox("Fejl!! Opkaldet er på 0 min.")
                Exit Sub
            End If
        End If


        If RadioAndet.Checked = False Then
            ' Other types need both times as five-character HH:MM strings that are numeric once
            ' the colon is removed. This format is produced by the LostFocus handler.
            If IsNumeric(StartTid.Text.Replace(":", "")) = False OrElse IsNumeric(SlutTid.Text.Replace(":", "")) = False OrElse Not StartTid.Text.Length = 5 OrElse Not SlutTid.Text.Length = 5 Then
                MsgBox("Fejl i starttid eller sluttid")
                Exit Sub
            End If
        Else
            ' For "Andet", unreadable times become "0000", which the substrings below read as
            ' hours "00" and minutes "00".
            If IsNumeric(StartTid.Text.Replace(":", "")) = False Then
                StartTid.Text = "0000"
            End If
            If IsNumeric(SlutTid.Text.Replace(":", "")) = False Then
                SlutTid.Text = "0000"
            End If
        End If

        Dim valgtId1 As Long
        ' A VSId1 that does not parse aborts the save before anything is written.
        If VSId1.Text <> "" AndAlso Not Long.TryParse(VSId1.Text, valgtId1) Then
            MsgBox("Fejl i valgt vagtseddel")
            Exit Sub
        End If

        VSannullere.Visible = False
        VSslet.Visible = False
        Vagtgem.Visible = False
        Nytopkald.Visible = True
        Datevagtplan.Enabled = True
        constring = DatoHelper.conn(0)
        Dim ds, ds2 As New DataSet
        Dim ds3 As New DataSet
        Dim SQL As String
        If VSId1.Text = "" Then
            ' "Top 0" returns an empty table that still has the Vagtsedler schema, so a new row
            ' can be built and inserted through the returned adapter.
            SQL = "SELECT Top 0 * FROM Vagtsedler where Lnogle = '" & ParameterGrouddata.Lokalnogle & "'"
        Else
            SQL = "SELECT TOP 1 * FROM Vagtsedler where Id1 = " & valgtId1.ToString(Globalization.CultureInfo.InvariantCulture) & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "'"
        End If
        ' obj(0) is the filled DataSet and obj(1) the adapter used later by SQL_SaveDataset to
        ' write the changes back.
        Dim obj As Object() = connect_db.SQL_con(SQL, "Vagtsedler", "Kalender Vagtgem_Click", Nothing, True, True, "", "")
        ds3 = obj(0)
        Dim da As SqlClient.SqlDataAdapter = obj(1)

        If VSId1.Text = "" Then
            Dim row As DataRow = ds3.Tables("Vagtsedler").NewRow
            row("Lnogle") = ParameterGrouddata.Lokalnogle
            row("Dato") = DatoHelper.datotodate(Datevagtplan.Value.Date)
            ' The minutes are taken after the colon is removed, so this works for "07:45" and for
            ' "0745". Both give hours "07" and minutes "45".
            row("Tidstartmin") = StartTid.Text.Replace(":", "").Substring(2, 2)
            row("Tidstarttimer") = StartTid.Text.Substring(0, 2)
            row("Tidslutmin") = SlutTid.Text.Replace(":", "").Substring(2, 2)
            row("Tidsluttimer") = SlutTid.Text.Substring(0, 2)
            row("Tidialtmin") = ialtmin.Text
            row("Tidialttimer") = ialttimer.Text
            row("Tekst") = Tekstvagtsedler.Text
            row("Oprettet") = DateTime.Now
            row("Id11") = Plan_funk.Logon_user.Id1
            row("Plan") = plannr
            row("Godkendt") = "Afventer"
            If RadioOverarbejde.Checked Then
                row("Vagt_Afsp") = "Overarb."
            End If
            If RadioVagtopkald.Checked Then
                row("Vagt_Afsp") = "Opkald"
            End If
            If RadioAfsp.Checked Then
                row("Vagt_Afsp") = "Afsp."
            End If
            If RadioAndet.Checked Then
                row("Vagt_Afsp") = "Andet"
            End If

            ' 101/102 entries are marked as sent straight away. The status falls back to
            ' "Afventer" below if booking the codes fails.
            If Radio101.Checked Then
                row("Vagt_Afsp") = "101"
                row("Godkendt") = "Auto sendt: " & DateTime.Now
            End If
            If Radio102.Checked Then
                row("Vagt_Afsp") = "102"
                row("Godkendt") = "Auto sendt: " & DateTime.Now
            End If

            ds3.Tables("Vagtsedler").Rows.Add(row)


        Else
            ds3.Tables("Vagtsedler").Rows(0).Item("Tidstartmin") = StartTid.Text.Substring(3, 2)
            ds3.Tables("Vagtsedler").Rows(0).Item("Tidstarttimer") = StartTid.Text.Substring(0, 2)
            ds3.Tables("Vagtsedler").Rows(0).Item("Tidslutmin") = SlutTid.Text.Substring(3, 2)
            ds3.Tables("Vagtsedler").Rows(0).Item("Tidsluttimer") = SlutTid.Text.Substring(0, 2)
            ds3.Tables("Vagtsedler").Rows(0).Item("Tidialtmin") = ialtmin.Text
            ds3.Tables("Vagtsedler").Rows(0).Item("Tidialttimer") = ialttimer.Text
            ds3.Tables("Vagtsedler").Rows(0).Item("Tekst") = Tekstvagtsedler.Text

            ' A rejected entry keeps its rejected status unless the user agrees to resubmit it.
            ' Any other entry goes back to awaiting approval.
            If InStr(ds3.Tables("Vagtsedler").Rows(0).Item("Godkendt").ToString, "AFVIST") > 0 Then
                Dim msg As String = "Denne har status: 'AFVIST'. Vil du ændre den til status: 'Afventer' (til godkendelse ved planlægger)?"
                Dim caption As String = "Afvist?"
                If MessageBox.Show(Me, msg, caption, MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                    ds3.Tables("Vagtsedler").Rows(0).Item("Godkendt") = "Afventer"
                End If
            Else
                ds3.Tables("Vagtsedler").Rows(0).Item("Godkendt") = "Afventer"
            End If

            If RadioOverarbejde.Checked Then
                ds3.Tables("Vagtsedler").Rows(0).Item("Vagt_Afsp") = "Overarb."
            End If
            If RadioVagtopkald.Checked Then
                ds3.Tables("Vagtsedler").Rows(0).Item("Vagt_Afsp") = "Opkald"
            End If
            If RadioAfsp.Checked Then
                ds3.Tables("Vagtsedler").Rows(0).Item("Vagt_Afsp") = "Afsp."
            End If
            If RadioAndet.Checked Then
                ds3.Tables("Vagtsedler").Rows(0).Item("Vagt_Afsp") = "Andet"
            End If

            If Radio101.Checked Then
                ds3.Tables("Vagtsedler").Rows(0).Item("Vagt_Afsp") = "101"
            End If
            If Radio102.Checked Then
                ds3.Tables("Vagtsedler").Rows(0).Item("Vagt_Afsp") = "102"
            End If
        End If

        Dim SortKoder0, SortKoder As String


        ' For 101/102 entries, the user's codes for the date are written into the plan as well, so
        ' the plan's code string is updated along with the Vagtsedler row.
        If Radio101.Checked OrElse Radio102.Checked Then
            SortKoder0 = ""
            ' SortKoder0 is passed in empty. What it holds afterwards is treated as the user's
            ' current code string for that date.
            Call Vagtsedler.GetWorkHoursFromId1(plannr, Plan_funk.Logon_user.Id1, DatoHelper.datotodate(Datevagtplan.Value.Date), SortKoder0, "", False)

            ' Removes the "[id]|" prefix and then everything up to the first "|". For example
            ' "[12]|X|A|B" becomes "X|A|B" and then "A|B". SortKoder keeps these old codes.
            SortKoder = SortKoder0.Replace("[" & Plan_funk.Logon_user.Id1 & "]|", "")
            Dim Forside As Integer = SortKoder.IndexOf("|")
            If Forside > -1 Then
                SortKoder = SortKoder.Substring(Forside + 1, SortKoder.Length() - Forside - 1)
            End If

            If Radio101.Checked Then
                ' SortKoder0 becomes the code string with 101 or 102 inserted over the entered
                ' time span, using four-digit times such as "0745".
                SortKoder0 = Vagtsedler.IndsertCodeFromUser(StartTid.Text.Replace(":", ""), SlutTid.Text.Replace(":", ""), SortKoder0, "101")
            Else
                SortKoder0 = Vagtsedler.IndsertCodeFromUser(StartTid.Text.Replace(":", ""), SlutTid.Text.Replace(":", ""), SortKoder0, "102")
            End If

            ' The new string is trimmed the same way as the old one, so the two compare on equal
            ' terms in GemKoder.
            SortKoder0 = SortKoder0.Replace("[" & Plan_funk.Logon_user.Id1 & "]|", "")
            Forside = SortKoder0.IndexOf("|")
            If Forside > -1 Then
                SortKoder0 = SortKoder0.Substring(Forside + 1, SortKoder0.Length() - Forside - 1)
            End If

            ' A result such as "|a|b|c" splits into four parts, the first of them empty. The
            ' leading pipe is then dropped, leaving "a|b|c".
            If SortKoder0.IndexOf("|") = 0 Then
                If SortKoder0.Split("|"c).Length = 4 Then
                    Dim Forside2 As Integer = SortKoder0.IndexOf("|")
                    SortKoder0 = SortKoder0.Substring(Forside2 + 1, SortKoder0.Length() - Forside2 - 1)
                End If

            End If

            ' A positive result counts as success. An edited entry then becomes "Auto sendt". A
            ' new entry whose booking failed is reset to "Afventer" instead of staying marked as
            ' sent.
            If Plan_new_OversigtLon.GemKoder(plannr, "[" & Plan_funk.Logon_user.Id1 & "]",
                                            "|" & SortKoder,
                                            "|" & SortKoder0.TrimEnd("|"c), DatoHelper.datotodate(Datevagtplan.Value.Date), False, "", "", True, "Vagtsedler") > 0 Then

                If VSId1.Text <> "" Then
                    ds3.Tables("Vagtsedler").Rows(0).Item("Godkendt") = "Auto sendt: " & DateTime.Now
                End If
            ElseIf VSId1.Text = "" Then
                ds3.Tables("Vagtsedler").Rows(0).Item("Godkendt") = "Afventer"
            End If
        End If
        ' Nothing is written to Vagtsedler until this call. The row changes above only affect the
        ' in-memory DataSet.
        connect_db.SQL_SaveDataset(ds3, da, "Vagtsedler", "Kalender Vagtgem_Click", Nothing, True, "", "", "")
        OpdatereVS.PerformClick()

        GroupBox2.Enabled = False
        ialtmin.Text = "00"
        ialttimer.Text = "00"
        StartTid.Text = "00:00"
        SlutTid.Text = "00:00"
        VSId1.Text = ""


        Datevagtplan.Enabled = True
    End Sub
    ''' <summary>
    ''' Also runs on MouseUp of the date picker. The query does not filter on the selected date, so
    ''' every open entry for the user and plan is listed whatever the date.
    ''' </summary>
    Private Sub OpdatereVS_Click() Handles OpdatereVS.Click, Datevagtplan.MouseUp
        Nyheder.Timeroutbutton.PerformClick()
        Vagtdgv.Rows.Clear()
        Dim ds As New DataSet


        Dim i As Integer = 0
        ' AND binds tighter than OR, so each of the two branches repeats the Lnogle, user and plan
        ' filters. One branch picks entries awaiting approval, the other picks rejected ones.
        ds = connect_db.SQL_con("SELECT * FROM Vagtsedler where Lnogle = '" &
                                ParameterGrouddata.Lokalnogle & "' and Id11 = " &
                                Plan_funk.Logon_user.Id1 & " and Godkendt = 'Afventer' and [Plan] = " & plannr & " or Lnogle = '" &
                                ParameterGrouddata.Lokalnogle & "' and Id11 = " &
                                Plan_funk.Logon_user.Id1 & " and Godkendt like '%AFVIST%' and [Plan] = " & plannr & "  order by Id1", "Vagtsedler", "Kalender OpdatereVS_Click", Nothing, False, True, "", "")

        Maxrowvagtsedler = ds.Tables("Vagtsedler").Rows.Count
        ' Single-digit stored parts are zero-padded for display, so hour 7 and minute 5 show as
        ' "07:05".
        While i < Maxrowvagtsedler
            Dim udtimer As String = ds.Tables("Vagtsedler").Rows(i).Item("Tidstarttimer")
            Dim udmin As String = ds.Tables("Vagtsedler").Rows(i).Item("Tidstartmin")
            If ds.Tables("Vagtsedler").Rows(i).Item("Tidstarttimer").ToString.Length = 1 Then
                udtimer = "0" & ds.Tables("Vagtsedler").Rows(i).Item("Tidstarttimer")
            End If
            If ds.Tables("Vagtsedler").Rows(i).Item("Tidstartmin").ToString.Length = 1 Then
                udmin = "0" & ds.Tables("Vagtsedler").Rows(i).Item("Tidstartmin")
            End If

            Dim udtimer2 As String = ds.Tables("Vagtsedler").Rows(i).Item("Tidsluttimer")
            Dim udmin2 As String = ds.Tables("Vagtsedler").Rows(i).Item("Tidslutmin")
            If ds.Tables("Vagtsedler").Rows(i).Item("Tidsluttimer").ToString.Length = 1 Then
                udtimer2 = "0" & ds.Tables("Vagtsedler").Rows(i).Item("Tidsluttimer")
            End If
            If ds.Tables("Vagtsedler").Rows(i).Item("Tidslutmin").ToString.Length = 1 Then
                udmin2 = "0" & ds.Tables("Vagtsedler").Rows(i).Item("Tidslutmin")
            End If

            ' The raw parts go into the hidden columns unchanged, in the column order defined at
            ' load.
            Vagtdgv.Rows.Add(DatoHelper.Datatodato(ds.Tables("Vagtsedler").Rows(i).Item("Dato")),
                            udtimer & ":" & udmin,
                             udtimer2 & ":" & udmin2, ds.Tables("Vagtsedler").Rows(i).Item("Tidialttimer") & ":" & ds.Tables("Vagtsedler").Rows(i).Item("Tidialtmin"), ds.Tables("Vagtsedler").Rows(i).Item("Tekst"),
                             ds.Tables("Vagtsedler").Rows(i).Item("Tidstarttimer"),
                             ds.Tables("Vagtsedler").Rows(i).Item("Tidstartmin"),
                             ds.Tables("Vagtsedler").Rows(i).Item("Tidsluttimer"),
                             ds.Tables("Vagtsedler").Rows(i).Item("Tidslutmin"),
                             ds.Tables("Vagtsedler").Rows(i).Item("Tidialttimer"),
                             ds.Tables("Vagtsedler").Rows(i).Item("Tidialtmin"), ds.Tables("Vagtsedler").Rows(i).Item("Id1"), ds.Tables("Vagtsedler").Rows(i).Item("Godkendt"), ds.Tables("Vagtsedler").Rows(i).Item("Vagt_Afsp"), ds.Tables("Vagtsedler").Rows(i).Item("Kommentar"))
            ' Resizes the row so multi-line text is shown in full.
            Vagtdgv.AutoResizeRow(Vagtdgv.Rows.Count - 1)
            i = i + 1
        End While
    End Sub

    ''' <summary>
    ''' Opens the panel for a new entry. Datevagtplan_ValueChanged must run first because it sets
    ''' Kodelabel.Tag, which the radio handler reads for its default times.
    ''' </summary>
    Private Sub Nytopkald_Click(sender As Object, e As EventArgs) Handles Nytopkald.Click
        If plannr > 0 Then
            MsgBox_custom.svar = (plannr)
            Nyheder.Timeroutbutton.PerformClick()
            GroupBox2.Enabled = True
            VSannullere.Visible = True
            VSslet.Visible = False
            Vagtgem.Visible = True
            Nytopkald.Visible = False
            Datevagtplan.Enabled = True
            Datevagtplan_ValueChanged()
            RadioButton2_CheckedChanged(Me, e)
            Exit Sub
        End If

        MsgBox("Du er ikke oprettet på en arbejdsplan!!")
    End Sub

    ''' <summary>
    ''' After confirmation, the panel is hidden and VSId1 cleared, so the next save inserts. The
    ''' date is reset to yesterday only before 10:00.
    ''' </summary>
    Private Sub VSannullere_Click(sender As Object, e As EventArgs) Handles VSannullere.Click
        Dim msg As String = "Er du sikker på at du vil annuller?"
        Dim caption As String = "annuller?"
        If MessageBox.Show(Me, msg, caption, MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            OpdatereVS.PerformClick()
            Datevagtplan.Enabled = True
            GroupBox2.Enabled = False
            VSannullere.Visible = False
            VSslet.Visible = False
            Vagtgem.Visible = False
            Nytopkald.Visible = True
            ialtmin.Text = "00"
            ialttimer.Text = "00"
            VSId1.Text = ""
            If DateTime.Now.Hour < 10 Then
                Datevagtplan.Value = DateTime.Now.AddDays(-1)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Handles double-clicks despite its name. Only rows awaiting approval or rejected can be
    ''' edited.
    ''' </summary>
    Private Sub Vagtdgv_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles Vagtdgv.CellDoubleClick
        Nyheder.Timeroutbutton.PerformClick()
        If e.RowIndex <> -1 Then
            If Vagtdgv.Rows(e.RowIndex).Cells("Godkendt").Value.ToString = "Afventer" OrElse InStr(Vagtdgv.Rows(e.RowIndex).Cells("Godkendt").Value.ToString, "AFVIST") > 0 Then

                If InStr(Vagtdgv.Rows(e.RowIndex).Cells("Godkendt").Value.ToString, "AFVIST") > 0 Then
                    MsgBox("Denne er afvist af planlægger. " + vbNewLine + vbNewLine + "Kommentar fra planlægger:" + vbNewLine & Vagtdgv.Rows(e.RowIndex).Cells("Kommentar").Value)
                End If

                VSannullere.Visible = True
                VSslet.Visible = True
                Vagtgem.Visible = True
                Nytopkald.Visible = False
                ' The date is locked because the update path does not write Dato.
                Datevagtplan.Enabled = False
                ' Cells 5–10 are the hidden raw columns. FormaterTid turns the joined hour and
                ' minute into the panel's time format.
                StartTid.Text = DatoHelper.FormaterTid(Vagtdgv.Rows(e.RowIndex).Cells(5).Value & ":" & Vagtdgv.Rows(e.RowIndex).Cells(6).Value)
                SlutTid.Text = DatoHelper.FormaterTid(Vagtdgv.Rows(e.RowIndex).Cells(7).Value & ":" & Vagtdgv.Rows(e.RowIndex).Cells(8).Value)
                ialttimer.Text = Vagtdgv.Rows(e.RowIndex).Cells(9).Value
                ialtmin.Text = Vagtdgv.Rows(e.RowIndex).Cells(10).Value
                Tekstvagtsedler.Text = Vagtdgv.Rows(e.RowIndex).Cells(4).Value
                ' VSId1 is set before the radio buttons are checked. Checking a radio raises the
                ' type handler, which only prefills times while VSId1 is empty, so the loaded
                ' times are kept.
                VSId1.Text = Vagtdgv.Rows(e.RowIndex).Cells(11).Value

                If Vagtdgv.Rows(e.RowIndex).Cells("Vagt_Afsp").Value = "Overarb." Then
                    RadioOverarbejde.Checked = True
                End If
                If Vagtdgv.Rows(e.RowIndex).Cells("Vagt_Afsp").Value = "Opkald" Then
                    RadioVagtopkald.Checked = True
                End If
                If Vagtdgv.Rows(e.RowIndex).Cells("Vagt_Afsp").Value = "Afsp." Then
                    RadioAfsp.Checked = True
                End If
                If Vagtdgv.Rows(e.RowIndex).Cells("Vagt_Afsp").Value = "Andet" Then
                    RadioAndet.Checked = True
                End If

                If Vagtdgv.Rows(e.RowIndex).Cells("Vagt_Afsp").Value = "101" Then
                    Radio101.Checked = True
                End If
                If Vagtdgv.Rows(e.RowIndex).Cells("Vagt_Afsp").Value = "102" Then
                    Radio102.Checked = True
                End If

                GroupBox2.Enabled = True
            Else
                ' VSannullere still asks for confirmation before resetting the panel.
                MsgBox("Kan ikke ændres")
                VSannullere.PerformClick()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected entry by Id1. The button is only shown after a row has been loaded, so
    ''' VSId1 holds an Id1.
    ''' </summary>
    Private Sub VSslet_Click(sender As Object, e As EventArgs) Handles VSslet.Click
        Dim msg As String = "Er du sikker på at du vil slette?"
        Dim caption As String = "Slette?"
        If MessageBox.Show(Me, msg, caption, MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            Dim ds As New DataSet
            Dim da As SqlClient.SqlDataAdapter
            Dim obj As Object() = connect_db.SQL_con("SELECT * FROM Vagtsedler where Id1 = " & CLng(VSId1.Text).ToString(Globalization.CultureInfo.InvariantCulture) & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "'", "Vagtsedler", "Kalender VSslet_Click", Nothing, True, True, "", "")
            ds = obj(0)
            da = obj(1)
            ' Delete only marks the row. SQL_SaveDataset sends the DELETE through the adapter.
            ds.Tables("Vagtsedler").Rows(0).Delete()
            connect_db.SQL_SaveDataset(ds, da, "Vagtsedler", "Kalender VSslet_Click", Nothing, True, "", "", "")
            OpdatereVS.PerformClick()
            Datevagtplan.Enabled = True
            GroupBox2.Enabled = False
            VSannullere.Visible = False
            VSslet.Visible = False
            Vagtgem.Visible = False
            Nytopkald.Visible = True
            ' The times are reset to "0000", without a colon.
            StartTid.Text = "0000"
            SlutTid.Text = "0000"
            ialtmin.Text = "00"
            ialttimer.Text = "00"
            VSId1.Text = ""
            If DateTime.Now.Hour < 10 Then
                Datevagtplan.Value = DateTime.Now.AddDays(-1)
            End If
        End If
    End Sub

    Private Sub LukToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LukToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Setting Fane's text to "0" or "1" switches the visible tab. Any other text is ignored.
    ''' </summary>
    Private Sub Fane_TextChanged(sender As Object, e As EventArgs) Handles Fane.TextChanged
        If Fane.Text = "0" Then
            TabControl1.SelectedTab = TabControl1.TabPages(0)
        End If
        If Fane.Text = "1" Then
            TabControl1.SelectedTab = TabControl1.TabPages(1)
        End If
    End Sub

    Private Sub MenuStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MenuStrip1.ItemClicked

    End Sub

    Private Sub SeVagtopkaldToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SeVagtopkaldToolStripMenuItem.Click
        SeVagtSedler.Show()
        SeVagtSedler.BringToFront()
    End Sub

    ''' <summary>
    ''' Runs for the radio that is unchecked as well as the one that is checked. Each block tests
    ''' Checked, so only the selected type changes the panel. Element 1 of the split meeting-time
    ''' string from Kodelabel.Tag is used as a default time.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioVagtopkald.CheckedChanged, RadioOverarbejde.CheckedChanged, RadioAndet.CheckedChanged, RadioAfsp.CheckedChanged, Radio101.CheckedChanged, Radio102.CheckedChanged

        Dim MyArray() As String = Plan_funk.FindFirstlastMeetingtime(Kodelabel.Tag.ToString).ToString.Split("|"c)

        ' The current time as HH:MM, for example "14:05".
        Dim nu As String = DateTime.Now.ToShortTimeString.Substring(0, 5)


        Nytopkald.Enabled = True
        If RadioOverarbejde.Checked = True Then
            ' Before 10:00 the date moves to yesterday. Refresh makes the new date visible behind
            ' the warning box.
            If DateTime.Now.Hour < 10 Then
                Datevagtplan.Value = DateTime.Now.AddDays(-1)
                Me.Refresh()
                MsgBox("Check dato!!!          Overarbejde skal ligge på dato'en for vagtens begyndelse - " & Datevagtplan.Value.ToShortDateString & "!!!")
            Else
                Datevagtplan.Value = DateTime.Now.AddDays(0)
            End If


            Label7.Text = "Overarbejde"

            Label8.Text = "Overarb. startet:"
            Label11.Text = "Overarb. afsluttet:"
            Nytopkald.Text = "Opret Overarb."

            ' Defaults are applied only to new entries. Overtime runs from the element 1 time
            ' until now.
            If VSId1.Text = "" Then
                StartTid.Text = MyArray(1)
                SlutTid.Text = nu
            End If

        End If

        If RadioVagtopkald.Checked = True Then
            If DateTime.Now.Hour < 10 Then
                Datevagtplan.Value = DateTime.Now.AddDays(-1)
                Me.Refresh()
                MsgBox("Check dato!!!          Opkald skal ligge på dato'en for vagtens begyndelse - " & Datevagtplan.Value.ToShortDateString & "!!!")
            Else
                Datevagtplan.Value = DateTime.Now.AddDays(0)
            End If

            Label7.Text = "Vagten er påbegyndt:"
            Label8.Text = "Opkald startet:"
            Label11.Text = "Opkald afsluttet:"
            Nytopkald.Text = "Nyt opkald"
            If VSId1.Text = "" Then
                StartTid.Text = nu
                SlutTid.Text = nu
            End If

        End If
        If RadioAfsp.Checked = True Then

            If DateTime.Now.Hour < 10 Then
                Datevagtplan.Value = DateTime.Now.AddDays(-1)
                Me.Refresh()
                MsgBox("Check dato!!!          Afspadsering skal ligge på dato'en for vagtens begyndelse - " & Datevagtplan.Value.ToShortDateString & "!!!")
            Else
                Datevagtplan.Value = DateTime.Now.AddDays(0)
            End If

            Label7.Text = "Afspadsering"
            Label8.Text = "Afsp. startet:"
            Label11.Text = "Afsp. afsluttet:"
            Nytopkald.Text = "Opret afsp."
            If VSId1.Text = "" Then
                StartTid.Text = nu
                ' Time off runs from now until the element 1 time.
                SlutTid.Text = MyArray(1)
            End If

        End If
        If RadioAndet.Checked = True Then
            If DateTime.Now.Hour < 10 Then
                Datevagtplan.Value = DateTime.Now.AddDays(-1)
                Me.Refresh()
                MsgBox("Check dato!!!          Skal ligge på dato'en for vagtens begyndelse - " & Datevagtplan.Value.ToShortDateString & "!!!")
            Else
                Datevagtplan.Value = DateTime.Now.AddDays(0)
            End If
            Label7.Text = "Andet"
            Label8.Text = "Startet:"
            Label11.Text = "Afsluttet:"
            Nytopkald.Text = "Opret 'Andet'"
            If VSId1.Text = "" Then
                ' "Andet" starts with empty times, which the LostFocus handler below pads to
                ' "0000".
                StartTid.Text = ""
                SlutTid.Text = ""
            End If
        End If

        ' 101/102 only prefill times and labels; they leave the date unchanged.
        If Radio101.Checked = True OrElse Radio102.Checked = True Then
            Label7.Text = "EU-Timer"
            Label8.Text = "EU-timer. startet:"
            Label11.Text = "EU-timer. afsluttet:"
            Nytopkald.Text = "Opret EU-Timer."
            If VSId1.Text = "" Then
                StartTid.Text = MyArray(1)
                SlutTid.Text = nu
            End If
        End If

        ' Recalculates the duration from whatever times were just set.
        SlutTid_StartTid_LostFocus()
    End Sub

    Private Sub SlutTid_StartTid_LostFocus() Handles StartTid.LostFocus, SlutTid.LostFocus
        ' Left-pads short input to four characters. For example "930" becomes "0000930" and then
        ' "0930".
        If StartTid.Text.Length < 4 Then
            StartTid.Text = "0000" + StartTid.Text
            StartTid.Text = StartTid.Text.Substring(StartTid.Text.Length - 4, 4)
        End If
        If SlutTid.Text.Length < 4 Then
            SlutTid.Text = "0000" + SlutTid.Text
            SlutTid.Text = SlutTid.Text.Substring(SlutTid.Text.Length - 4, 4)
        End If
        ' The duration is computed only when both fields hold exactly four digits once colons are
        ' removed.
        If StartTid.Text.Replace(":", "").Length = 4 AndAlso SlutTid.Text.Replace(":", "").Length = 4 Then
            SlutTid.Text = DatoHelper.FormaterTid(SlutTid.Text)
            StartTid.Text = DatoHelper.FormaterTid(StartTid.Text)

            Dim time1 As DateTime = CDate(DateTime.Now.ToShortDateString + " " + StartTid.Text + ":00")
            Dim time2 As DateTime = CDate(DateTime.Now.ToShortDateString + " " + SlutTid.Text + ":00")
            ' An end before the start is treated as the next day. For example 22:30 to 01:15 gives
            ' 2 h 45 min, shown as "02" and "45". Equal times give "00"/"00", which Vagtgem
            ' rejects unless the type is "Andet".
            If CInt(SlutTid.Text.Replace(":", "")) < CInt(StartTid.Text.Replace(":", "")) Then
                time2 = time2.AddDays(1)
            End If
            Dim BruttoTimerMin As System.TimeSpan = time2.Subtract(time1)
            ialttimer.Text = BruttoTimerMin.Hours
            ialtmin.Text = BruttoTimerMin.Minutes
            If ialtmin.Text.Length = 1 Then
                ialtmin.Text = "0" & ialtmin.Text
            End If
            If ialttimer.Text.Length = 1 Then
                ialttimer.Text = "0" & ialttimer.Text
            End If

        End If

    End Sub

    ''' <summary>
    ''' Loads the user's codes for the selected date and plan into Kodelabel. Tag keeps the raw
    ''' string for the radio handler, and Text shows the presented form.
    ''' </summary>
    Private Sub Datevagtplan_ValueChanged() Handles Datevagtplan.ValueChanged

        If plannr <> "" Then
            Dim ds As New DataSet
            ' With no Ugeplan row for the date, both Text and Tag are cleared.
            ds = connect_db.SQL_con("SELECT Top 1 Koder_I_Nornetix FROM Ugeplan where Dato = " & DatoHelper.datotodate(Datevagtplan.Value) & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & plannr, "Ugeplan", "Ugeplan_new FindNasteUge", Nothing, False, True, "", "")
            If ds.Tables("Ugeplan").Rows.Count = 1 Then

                Dim AktBrugerKodeTxt As String = Plan_funk.Hent_Brugers_koder_i_dag(Plan_funk.Logon_user.Id1, ds.Tables("Ugeplan").Rows(0).Item("Koder_I_Nornetix").ToString).ToString.Replace("[" & Plan_funk.Logon_user.Id1 & "]|", "")
                ' From UserCodeTableFromDate onward, the codes come from CodeToFromDB instead of
                ' the Ugeplan row.
                If ParameterGrouddata.UserCodeTableFromDate <= DatoHelper.datotodate(Datevagtplan.Value) Then

                    Dim DayOfWeekNo As Integer = Datevagtplan.Value.DayOfWeek - 1

                    Dim MineKoder() As String = Plan_funk.Logon_user.Id1.ToString.Split("-"c)
                    Dim UserArray2(,) As String = CodeToFromDB.GetUserCodeFromDB(1, MineKoder, DatoHelper.datotodate(Datevagtplan.Value), False, False)
                    AktBrugerKodeTxt = Plan_funk.Hent_Brugers_koder_i_dag(Plan_funk.Logon_user.Id1, UserArray2(0, 0)).ToString.Replace("[" & Plan_funk.Logon_user.Id1 & "]|", "")
                End If


                Dim Forside As Integer = AktBrugerKodeTxt.IndexOf("|")

                Kodelabel.Tag = AktBrugerKodeTxt
                Kodelabel.Text = Plan_Wish_Module.PresentCode(AktBrugerKodeTxt, 1, DatoHelper.datotodate(Datevagtplan.Value), False)
                Exit Sub
            Else
                Kodelabel.Text = ""
                Kodelabel.Tag = ""

            End If
        End If


    End Sub

End Class
