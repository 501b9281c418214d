' Lists shift-report rows from the Vagtsedler table for the current plan and local key, lets the
' user approve, reject or comment on them, and saves each change at once to the matching database
' record. Load builds sixteen grid columns in a fixed order, and later handlers rely on it by
' index as well as by name: 0 is the tick, 8 OrgCode, 11 Kommentar and 15 the info image. The
' parameterless RadioButton4_CheckedChanged is the single loader. The filter radios, date pickers,
' sort check box and Button2 all reach it, and it raises LoadingData while filling so comment
' saves stay off. Approval always goes through Vagtdgv_CellContentClick, which the approve-all
' button and the info dialog also call. The Godkendt text acts as the status: "Afventer", an
' "Auto" prefix, a user-and-time stamp, or "AFVIST af:".
Imports System.Data.SqlClient

Public Class Vagtsedler
    ''' <summary>
    ''' Assigned from conn(0) before each database round trip in this form.
    ''' </summary>
    Dim constring As String
    ''' <summary>
    ''' Row count of the last loaded result set, used as the bound of the fill loop.
    ''' </summary>
    Dim Maxrowvagtsedler As Integer
    ''' <summary>
    ''' True while the loader fills the grid, so that CellValueChanged does not write comments back
    ''' during the fill.
    ''' </summary>
    Dim LoadingData As Boolean = False
    ''' <summary>
    ''' Every query here filters on this plan number. It is public and starts at 0, and the first
    ''' load, started from Load, already uses it.
    ''' </summary>
    Public Plannr As Integer = 0
    ''' <summary>
    ''' ORDER BY list for the pending-list query. The person-first value "Id11,Dato,Id1" also turns
    ''' off the blank separator rows and makes the loader sort the grid by Navn afterwards.
    ''' </summary>
    Dim SortBy As String = "Dato,Id11,Id1"
    Private Sub LukToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles LukToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Switches between date-first and person-first ordering and reloads the grid at once.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged_1(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            SortBy = "Id11,Dato,Id1"
        Else
            SortBy = "Dato,Id11,Id1"
        End If
        RadioButton4_CheckedChanged()
    End Sub

    Private Sub Vagtsedler_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    ''' <summary>
    ''' Column order here is a contract, because other handlers address cells by index (0, 8, 11,
    ''' 15) as well as by name.
    ''' </summary>
    Private Sub Vagtsedler_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Width = 1000

        ' The False argument makes the tick column two-state. The tick cells are later made
        ' read-only, so only code changes them.
        Dim CheckBox As New DataGridViewCheckBoxColumn(False)
        Vagtdgv.Columns.Add(CheckBox)
        Vagtdgv.Columns.Add("Id1", "Id1")
        Vagtdgv.Columns.Add("Navn", "Navn")
        Vagtdgv.Columns.Add("Dato", "Dato")
        Vagtdgv.Columns.Add("Start", "Start")
        Vagtdgv.Columns.Add("Slut", "Slut")
        Vagtdgv.Columns.Add("Varighed", "Varighed")
        Vagtdgv.Columns.Add("NorneTixCode", "Planlagt")
        Vagtdgv.Columns.Add("OrgCode", "Opr. kode")
        Vagtdgv.Columns.Add("UsersCode", "Ny kode")
        Vagtdgv.Columns.Add("Tekst", "Tekst")
        Vagtdgv.Columns.Add("Kommentar", "Kommentar")
        Vagtdgv.Columns("Kommentar").SortMode = DataGridViewColumnSortMode.NotSortable
        Vagtdgv.Columns.Add("Oprettet", "Oprettet")
        Vagtdgv.Columns.Add("Godkendt", "Godkendt")
        Vagtdgv.Columns.Add("Id11", "Id11")
        ' Image column at index 15. Double-clicking it opens the code dialog for that row.
        Dim pPic As New DataGridViewImageColumn
        Vagtdgv.Columns.Add(pPic)
        ' Id1 is the Vagtsedler record key used for every save. Id11 identifies the person (the
        ' loader turns it into a name through Id1toNavn). Both stay hidden but must remain in the
        ' grid.
        Vagtdgv.Columns("Id1").Visible = False
        Vagtdgv.Columns("Id11").Visible = False

        ' The widths are given as strings and converted implicitly to Integer when assigned.
        Vagtdgv.Columns.Item(0).Width = ("20")
        Vagtdgv.Columns("Navn").Width = ("110")
        Vagtdgv.Columns("Dato").Width = ("70")
        Vagtdgv.Columns("Start").Width = ("35")
        Vagtdgv.Columns("Slut").Width = ("35")
        Vagtdgv.Columns("Varighed").Width = ("45")
        Vagtdgv.Columns("Kommentar").Width = ("100")
        Vagtdgv.Columns("Oprettet").Width = ("160")
        Vagtdgv.Columns("Godkendt").Width = ("110")
        Vagtdgv.Columns.Item(15).Width = ("20")

        ' Checking Alle raises CheckedChanged, which is wired to the loader, so the first fill
        ' starts here when the radio changes state.
        Alle.Checked = True
        Vagtsedler_Resize()
    End Sub


    ''' <summary>
    ''' For the OrgCode column (index 8), a cell that already shows text gets a Right-arrow
    ''' keystroke, so focus moves on instead of editing that value.
    ''' </summary>
    Private Sub Vagtdgv_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles Vagtdgv.CellBeginEdit
        If e.RowIndex <> -1 AndAlso e.ColumnIndex = 8 Then
            If Not String.IsNullOrEmpty(Vagtdgv.Item(e.ColumnIndex, e.RowIndex).FormattedValue) Then
                SendKeys.Send("{Right}")
            End If
        End If
    End Sub

    ''' <summary>
    ''' A click on the tick column toggles approval. A click on Kommentar only explains why the
    ''' comment cannot be written.
    ''' </summary>
    Private Sub Vagtdgv_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles Vagtdgv.CellMouseClick

        If e.RowIndex <> -1 Then

            If e.ColumnIndex = 0 Then
                Vagtdgv_CellContentClick()
            End If
            If e.ColumnIndex = 11 Then 'Kommentar

                ' The message appears only for a named row whose Godkendt is neither "Afventer"
                ' nor longer than four characters starting with "Auto". Separator rows have an
                ' empty Navn and stay silent.
                If Vagtdgv.Rows(e.RowIndex).Cells("Navn").Value.ToString = "" OrElse Not Vagtdgv.Rows(e.RowIndex).Cells("Godkendt").Value.ToString = "Afventer" Then
                    If Vagtdgv.Rows(e.RowIndex).Cells("Navn").Value.ToString = "" OrElse Vagtdgv.Rows(e.RowIndex).Cells("Godkendt").Value.ToString.Length <= 4 OrElse Not Vagtdgv.Rows(e.RowIndex).Cells("Godkendt").Value.ToString.Substring(0, 4) = "Auto" Then
                        If Not Vagtdgv.Rows(e.RowIndex).Cells("Navn").Value.ToString = "" Then
                            MsgBox("For at skrive en kommentar, skal den stå i status 'Afventer'")
                        End If
                    End If
                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' Toggles approval of the current grid row and writes only the Godkendt field back.
    ''' Approve=True comes from the dialog save and forces the approve branch. Rows with an empty
    ''' Navn (separators) are skipped.
    ''' </summary>
    Private Sub Vagtdgv_CellContentClick(Optional Approve As Boolean = False)


        If Vagtdgv.CurrentRow.Cells("Navn").Value = "" Then Exit Sub
        Dim Row As Integer
        constring = conn(0)
        Dim Vagtdata1 As New DataSet
        Dim Sql7Dataadapter As SqlClient.SqlDataAdapter

        ' Re-reads the record by Id1, local key and plan. The True arguments make SQL_con return
        ' both the data and an adapter in obj, which SQL_SaveDataset needs for the update.
        Dim obj = SQL_con("SELECT * FROM Vagtsedler where Id1 = " & Me.Vagtdgv.CurrentRow.Cells("Id1").Value & " and Lnogle = '" & Lokalnogle & "' and [Plan] = " & Plannr, "Vagtsedler", "Vagtdgv_CellContentClick", Nothing, True, True, "", "")
        Vagtdata1 = obj(0)
        Sql7Dataadapter = obj(1)
        Row = 0


        ' With Approve on an already-ticked row the inner test fails, so the stamp is left as it
        ' is and the save below writes the existing value back.
        If Me.Vagtdgv.CurrentRow.Cells.Item(0).Value = False OrElse Approve Then

            If Me.Vagtdgv.CurrentRow.Cells.Item(0).Value = False Then
                Me.Vagtdgv.CurrentRow.Cells().Item(0).Value = True
                Dim brugernavn = Logon_user.Navn
                ' Long names are cut so the stamp stays short: a 30-character name becomes its
                ' first 26 characters plus "...".
                If brugernavn.Length > 26 Then
                    brugernavn = brugernavn.Substring(0, 26) & "..."
                End If


                ' An "Auto" status keeps its text after the new stamp. For example, "Auto sendt X"
                ' approved by Ann becomes "Ann <now> Auto sendt X", which the unapprove branch can
                ' undo.
                If Me.Vagtdgv.CurrentRow.Cells("Godkendt").Value.ToString.Length > 4 AndAlso Me.Vagtdgv.CurrentRow.Cells("Godkendt").Value.ToString.Substring(0, 4) = "Auto" Then
                    Me.Vagtdgv.CurrentRow.Cells("Godkendt").Value = brugernavn & " " & Date.Now & " " & Me.Vagtdgv.CurrentRow.Cells("Godkendt").Value.ToString
                    Vagtdgv.CurrentRow.Cells("Kommentar").ReadOnly = True
                Else
                    Me.Vagtdgv.CurrentRow.Cells("Godkendt").Value = brugernavn & " " & Date.Now
                    Vagtdgv.CurrentRow.Cells("Kommentar").ReadOnly = True
                End If

            End If
        Else
            'Ikke godkendt
            Me.Vagtdgv.CurrentRow.Cells().Item(0).Value = False
            ' Unapproving keeps the text from "Auto sendt" onward, so "Ann <now> Auto sendt X"
            ' returns to "Auto sendt X". Any other status, including an "Auto" prefix without
            ' "Auto sendt", falls back to "Afventer".
            If InStr(Me.Vagtdgv.CurrentRow.Cells("Godkendt").Value.ToString, "Auto sendt") > 0 Then
                Dim idx As Integer = Me.Vagtdgv.CurrentRow.Cells("Godkendt").Value.ToString.IndexOf("Auto sendt")
                Dim newString As String = Me.Vagtdgv.CurrentRow.Cells("Godkendt").Value.ToString.Substring(idx, Me.Vagtdgv.CurrentRow.Cells("Godkendt").Value.ToString.Length - idx)
                Me.Vagtdgv.CurrentRow.Cells("Godkendt").Value = newString
            Else
                Me.Vagtdgv.CurrentRow.Cells("Godkendt").Value = "Afventer"
            End If

            ' The comment is editable again only while the row is unapproved.
            Me.Vagtdgv.CurrentRow.Cells("Kommentar").ReadOnly = False
        End If
        ' Row is always 0, so the first record returned for this Id1 receives the new status.
        Vagtdata1.Tables("Vagtsedler").Rows(Row).Item("Godkendt") = Me.Vagtdgv.CurrentRow.Cells("Godkendt").Value
        SQL_SaveDataset(Vagtdata1, Sql7Dataadapter, "Vagtsedler", "Vagtdgv_CellContentClick", Nothing, True, "", "", "")

    End Sub

    ''' <summary>
    ''' Date-range mode enables the range and status filters and resets the status filter to "all".
    ''' </summary>
    Private Sub RadioButton5_CheckedChanged(sender As Object, e As EventArgs) Handles Fraogtil.CheckedChanged
        GroupBox2.Enabled = True
        Sogalle.Checked = True
    End Sub

    ''' <summary>
    ''' Pending-list mode ignores the range group, so it is disabled.
    ''' </summary>
    Private Sub RadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles Alle.CheckedChanged
        GroupBox2.Enabled = False
    End Sub

    ''' <summary>
    ''' Clears and refills the grid from the database according to the active filter. Both the radio
    ''' being unchecked and the one being checked raise CheckedChanged, and both are wired here, so
    ''' one switch of filter can reload more than once.
    ''' </summary>
    Private Sub RadioButton4_CheckedChanged() Handles Sogalle.CheckedChanged, Alle.CheckedChanged, Fraogtil.CheckedChanged, Soggodkendte.CheckedChanged, Sogikkegodkendte.CheckedChanged, SogAfviste.CheckedChanged, DateTimePicker2.ValueChanged, DateTimePicker1.ValueChanged

        Vagtdgv.Rows.Clear()

        LoadingData = True
        constring = conn(0)

        Vagtdgv.ReadOnly = False

        Dim sw As Stopwatch = New Stopwatch
        sw.Start()
        ' Planning admin rows are read once per reload and passed to AllFunctionWorkhourThisDay
        ' for every row.
        Dim sql As String = "SELECT * FROM Ugeplanadmin where Aplan = " & Plannr & " and  Lnogle = '" & Lokalnogle & "' and Overskrift = '0' order by Gruppenr"
        Dim dsAdmin As DataSet = SQL_con(sql, "PlanAdmin", "plan_new Load", Nothing, False, True, "", "")
        Dim dataset1 As New DataSet
        Dim row As Integer = 0
        Dim iD1 = 0
        Dim Dato = 0
        ' Range mode: each status filter text ends in "and" so that it joins the Dato condition
        ' that follows. Sogalle leaves it empty. Dates go through datotodate to match the numeric
        ' Dato column.
        If Fraogtil.Checked = True Then
            Dim search = ""


            If Sogalle.Checked Then search = ""
            If Soggodkendte.Checked Then search = "Godkendt <> 'Afventer' and Godkendt not like '%AFVIST%' and"
            If Sogikkegodkendte.Checked Then search = "Godkendt = 'Afventer'  and"
            If SogAfviste.Checked Then search = "Godkendt like '%AFVIST%'  and"

            ' The order here is fixed at Dato,Id11,Id1, and SortBy is not used.
            sql = "SELECT * FROM Vagtsedler where Lnogle = '" & Lokalnogle & "' and " & search & " Dato >= " & datotodate(DateTimePicker1.Value) & "   and Dato <= " & datotodate(DateTimePicker2.Value) & " and [Plan] = " & Me.Plannr & " order by Dato,Id11,Id1"
        Else
            ' Pending mode returns rows still "Afventer" or "Auto" rows with non-empty Tekst. SQL
            ' binds AND tighter than OR, so each branch repeats the local-key and plan conditions.
            sql = "SELECT * FROM Vagtsedler where Lnogle = '" & Lokalnogle & "' and Godkendt = 'Afventer' and [Plan] = " & Plannr & " or  Lnogle = '" & Lokalnogle & "' and Tekst  <> '' and  Godkendt Like 'Auto%' and [Plan] = " & Plannr & "    order by " & SortBy
        End If
        dataset1 = SQL_con(sql, "Vagtsedler", "vagtsedler RadioButton4_CheckedChanged", Nothing, False, True, "", "")

        ' Navn exists only in the in-memory table. It is filled per row from Id11 so the grid can
        ' show names.
        dataset1.Tables("Vagtsedler").Columns.Add("Navn", GetType(String))

        For i = 0 To dataset1.Tables("Vagtsedler").Rows.Count - 1
            dataset1.Tables("Vagtsedler").Rows(i).Item("Navn") = Id1toNavn(dataset1.Tables("Vagtsedler").Rows(i).Item("Id11"))
        Next

        Maxrowvagtsedler = dataset1.Tables("Vagtsedler").Rows.Count
        Do While row < Maxrowvagtsedler 'Vagtsedler
            '''''''''''''Kan kun være to cifret
            Dim Tidstarttimer As String
            Dim Tidstartmin As String
            Dim tidsluttimer As String
            Dim Tidslutmin As String

            ' One-digit hour and minute values are zero-padded, so 7 becomes "07". An empty value
            ' stays empty, which sends the row to the code-based branch below.
            If dataset1.Tables("Vagtsedler").Rows(row).Item("Tidstarttimer").ToString.Length = 1 Then
                Tidstarttimer = "0" & dataset1.Tables("Vagtsedler").Rows(row).Item("Tidstarttimer").ToString
            Else
                Tidstarttimer = dataset1.Tables("Vagtsedler").Rows(row).Item("Tidstarttimer").ToString
            End If

            If dataset1.Tables("Vagtsedler").Rows(row).Item("Tidstartmin").ToString.Length = 1 Then
                Tidstartmin = "0" & dataset1.Tables("Vagtsedler").Rows(row).Item("Tidstartmin").ToString
            Else
                Tidstartmin = dataset1.Tables("Vagtsedler").Rows(row).Item("Tidstartmin").ToString
            End If

            If dataset1.Tables("Vagtsedler").Rows(row).Item("Tidsluttimer").ToString.Length = 1 Then
                tidsluttimer = "0" & dataset1.Tables("Vagtsedler").Rows(row).Item("Tidsluttimer").ToString
            Else
                tidsluttimer = dataset1.Tables("Vagtsedler").Rows(row).Item("Tidsluttimer").ToString
            End If

            If dataset1.Tables("Vagtsedler").Rows(row).Item("Tidslutmin").ToString.Length = 1 Then
                Tidslutmin = "0" & dataset1.Tables("Vagtsedler").Rows(row).Item("Tidslutmin").ToString

            Else
                Tidslutmin = dataset1.Tables("Vagtsedler").Rows(row).Item("Tidslutmin").ToString
            End If

            Dim Checked As Boolean
            ' A row counts as ticked only when its status is longer than four characters, not
            ' "Afventer" and not starting with "Auto". A user stamp or "AFVIST af:" is ticked;
            ' "Auto sendt…" is not.
            If Not dataset1.Tables("Vagtsedler").Rows(row).Item("Godkendt").ToString = "Afventer" AndAlso dataset1.Tables("Vagtsedler").Rows(row).Item("Godkendt").ToString.Length > 4 AndAlso Not dataset1.Tables("Vagtsedler").Rows(row).Item("Godkendt").ToString.Substring(0, 4) = "Auto" Then
                Checked = True
            Else
                Checked = False
            End If

            ' When the person id changes from the previous row, and this is not the first row (iD1
            ' starts at 0), a blank read-only separator row is inserted. Person-first sorting
            ' skips this because the grid is re-sorted by Navn afterwards.
            If dataset1.Tables("Vagtsedler").Rows(row).Item("Id11") <> iD1 And iD1 <> 0 AndAlso SortBy <> "Id11,Dato,Id1" Then
                Vagtdgv.Rows.Add(False, "", "", "", "", "", "", "", "", "", "", "", "", "", "", Image.FromFile(Application.StartupPath & "/Resources/Blank.jpg"))
                Vagtdgv.Rows(Vagtdgv.Rows.Count - 1).ReadOnly = True
            End If
            Dim overarbtext As String = ""
            ' Only these six Vagt_Afsp values produce a "## … ##" marker that is put in front of
            ' Tekst. Any other value leaves it empty.
            If dataset1.Tables("Vagtsedler").Rows(row).Item("Vagt_Afsp") = "Overarb." Then
                overarbtext = "## Overarb. ## "
            End If

            If dataset1.Tables("Vagtsedler").Rows(row).Item("Vagt_Afsp") = "Opkald" Then
                overarbtext = "## Opkald ## "
            End If

            If dataset1.Tables("Vagtsedler").Rows(row).Item("Vagt_Afsp") = "Afsp." Then
                overarbtext = "## Afsp. ## "
            End If

            If dataset1.Tables("Vagtsedler").Rows(row).Item("Vagt_Afsp") = "Andet" Then
                overarbtext = "## Andet ## "
            End If
            If dataset1.Tables("Vagtsedler").Rows(row).Item("Vagt_Afsp") = "101" Then
                overarbtext = "## 101 ## "
            End If
            If dataset1.Tables("Vagtsedler").Rows(row).Item("Vagt_Afsp") = "102" Then
                overarbtext = "## 102 ## "
            End If
            Dim DagenskodeOut = ""
            ' The planning day for this row's date is read per row and passed on to work out that
            ' person's day-code text.
            sql = "SELECT * FROM Ugeplan where Aplan = " & Plannr & " and  Lnogle = '" & Lokalnogle & "' and Dato = " & dataset1.Tables("Vagtsedler").Rows(row).Item("Dato") & " order by Dato"
            Dim dss As DataSet = SQL_con(sql, "Ugeplan", "", Nothing, False, True, "", "")
            ' If the day-code lookup throws, DagenskodeOut simply stays empty and the row is still
            ' shown.
            Try

                DagenskodeOut = AllFunctionWorkhourThisDay(dataset1.Tables("Vagtsedler").Rows(row).Item("Id11"), dataset1.Tables("Vagtsedler").Rows(row).Item("Dato"), Plannr, dss, dsAdmin, True, False).ToString
            Catch ex As Exception

            End Try


            DagenskodeOut = DagenskodeOut.ToString.Replace(Chr(13) & Chr(10), vbNewLine)

            ' Time branch: the stored start hour and minute are present, so the row shows Start,
            ' Slut and a computed duration.
            If Tidstarttimer <> "" AndAlso Tidstartmin <> "" Then

                ' Both times are placed on today's date through implicit string-to-DateTime
                ' conversion. Only the time of day matters, because the duration is taken from
                ' their difference.
                Dim timestart As DateTime = Date.Now.ToShortDateString & " " & Tidstarttimer & ":" & Tidstartmin & ":00"
                Dim timeslut As DateTime = Date.Now.ToShortDateString & " " & tidsluttimer & ":" & Tidslutmin & ":00"
                ' An end earlier than the start, compared as HHMM numbers, means the shift crosses
                ' midnight. For example, 22:00–06:30 gives 630 < 2200, so one day is added and the
                ' duration is 08:30.
                If CInt((tidsluttimer & ":" & Tidslutmin).Replace(":", "")) < CInt((Tidstarttimer & ":" & Tidstartmin).Replace(":", "")) Then
                    timeslut = timeslut.AddDays(1)
                End If
                Dim timevarighed As System.TimeSpan = timeslut.Subtract(timestart)
                Dim timer As String = timevarighed.Hours
                Dim minutter As String = timevarighed.Minutes
                If minutter.Length = 1 Then minutter = "0" & minutter
                If timer.Length = 1 Then timer = "0" & timer

                ' The row gets its values before it is added: Mono enters the first row's tick cell inside
                ' Rows.Add(values) before the values are set, and leaving that cell writes back the empty tick.
                Dim Linje As New DataGridViewRow
                ' Values follow the column order set in Load. In this branch the three code
                ' columns stay empty, and Tekst joins the day-code text, the marker and the stored
                ' text.
                Linje.CreateCells(Vagtdgv, Checked, dataset1.Tables("Vagtsedler").Rows(row).Item("Id1"), dataset1.Tables("Vagtsedler").Rows(row).Item("Navn"), Datatodato(dataset1.Tables("Vagtsedler").Rows(row).Item("Dato")), Tidstarttimer & ":" & Tidstartmin, tidsluttimer & ":" & Tidslutmin, timer & ":" & minutter, "", "", "", DagenskodeOut & overarbtext & dataset1.Tables("Vagtsedler").Rows(row).Item("Tekst"), dataset1.Tables("Vagtsedler").Rows(row).Item("Kommentar"), dataset1.Tables("Vagtsedler").Rows(row).Item("Oprettet"), dataset1.Tables("Vagtsedler").Rows(row).Item("Godkendt"), dataset1.Tables("Vagtsedler").Rows(row).Item("Id11"), System.Drawing.Image.FromFile(Application.StartupPath & "/Resources/info.jpg"))
                Me.Vagtdgv.Rows.Add(Linje)
                ' Auto-status rows get a light-green Tekst cell, but only in pending-list mode.
                If dataset1.Tables("Vagtsedler").Rows(row).Item("Godkendt").ToString.Length > 4 AndAlso dataset1.Tables("Vagtsedler").Rows(row).Item("Godkendt").ToString.Substring(0, 4) = "Auto" AndAlso Alle.Checked = True Then Vagtdgv.Rows(Vagtdgv.Rows.Count - 1).Cells("Tekst").Style.BackColor = Color.LightGreen

            Else

                ' Code branch with no stored start time: the planned codes are fetched, and they
                ' are cleared when they equal "[Id11]|" plus OrgCode. For example, Id11 12 with
                ' OrgCode X gives "[12]|X", so Planlagt stays blank when nothing changed.
                Dim DagensOrgkode As String = ""
                Dim DagensCodes As String = ""
                GetWorkHoursFromId1(Plannr, dataset1.Tables("Vagtsedler").Rows(row).Item("Id11"), dataset1.Tables("Vagtsedler").Rows(row).Item("Dato"), DagensCodes, DagensOrgkode, True)
                If DagensCodes = "[" & dataset1.Tables("Vagtsedler").Rows(row).Item("Id11") & "]|" & dataset1.Tables("Vagtsedler").Rows(row).Item("OrgCode") Then DagensCodes = ""
                Dim Linje As New DataGridViewRow
                ' Planlagt shows the planned codes without the "[Id11]|" prefix, "Opr. kode" shows
                ' OrgCode, and "Ny kode" shows FinalCodesFromUser with a leading "|". PresentCode
                ' formats each of them for the row's date.
                Linje.CreateCells(Vagtdgv, Checked, dataset1.Tables("Vagtsedler").Rows(row).Item("Id1"), dataset1.Tables("Vagtsedler").Rows(row).Item("Navn"), Datatodato(dataset1.Tables("Vagtsedler").Rows(row).Item("Dato")), "", "", "", PresentCode(DagensCodes.Replace("[" & dataset1.Tables("Vagtsedler").Rows(row).Item("Id11") & "]|", ""), 1D, dataset1.Tables("Vagtsedler").Rows(row).Item("Dato"), False), PresentCode(dataset1.Tables("Vagtsedler").Rows(row).Item("OrgCode"), 1D, dataset1.Tables("Vagtsedler").Rows(row).Item("Dato"), False), PresentCode("|" & dataset1.Tables("Vagtsedler").Rows(row).Item("FinalCodesFromUser"), 1D, dataset1.Tables("Vagtsedler").Rows(row).Item("Dato"), False), DagenskodeOut & overarbtext & dataset1.Tables("Vagtsedler").Rows(row).Item("Tekst"), dataset1.Tables("Vagtsedler").Rows(row).Item("Kommentar"), dataset1.Tables("Vagtsedler").Rows(row).Item("Oprettet"), dataset1.Tables("Vagtsedler").Rows(row).Item("Godkendt"), dataset1.Tables("Vagtsedler").Rows(row).Item("Id11"), System.Drawing.Image.FromFile(Application.StartupPath & "/Resources/info.jpg"))
                Me.Vagtdgv.Rows.Add(Linje)
                ' The raw user codes are kept in the Tag. The double-click handler uses this to
                ' choose between the user's codes and the time-based merge.
                Vagtdgv.Rows(Vagtdgv.Rows.Count - 1).Cells("UsersCode").Tag = dataset1.Tables("Vagtsedler").Rows(row).Item("FinalCodesFromUser")
                If dataset1.Tables("Vagtsedler").Rows(row).Item("Godkendt").ToString.Length > 4 AndAlso dataset1.Tables("Vagtsedler").Rows(row).Item("Godkendt").ToString.Substring(0, 4) = "Auto" AndAlso Alle.Checked = True Then Vagtdgv.Rows(Vagtdgv.Rows.Count - 1).Cells("Tekst").Style.BackColor = Color.LightGreen
            End If
            ' Only "Afventer" and "Auto…" rows accept comments. Every other cell, the tick
            ' included, is locked, so status changes only through the handlers.
            If Vagtdgv.Rows(Vagtdgv.Rows.Count - 1).Cells("Godkendt").Value.ToString = "Afventer" OrElse (Vagtdgv.Rows(Vagtdgv.Rows.Count - 1).Cells("Godkendt").Value.ToString.Length > 4 AndAlso Vagtdgv.Rows(Vagtdgv.Rows.Count - 1).Cells("Godkendt").Value.ToString.Substring(0, 4) = "Auto") Then
                Me.Vagtdgv.Rows(Vagtdgv.Rows.Count - 1).Cells("Kommentar").ReadOnly = False
            Else
                Me.Vagtdgv.Rows(Vagtdgv.Rows.Count - 1).Cells("Kommentar").ReadOnly = True
            End If
            Me.Vagtdgv.Rows(Vagtdgv.Rows.Count - 1).Cells(0).ReadOnly = True
            Me.Vagtdgv.Rows(Vagtdgv.Rows.Count - 1).Cells("Id1").ReadOnly = True
            Me.Vagtdgv.Rows(Vagtdgv.Rows.Count - 1).Cells("Navn").ReadOnly = True
            Me.Vagtdgv.Rows(Vagtdgv.Rows.Count - 1).Cells("Dato").ReadOnly = True
            Me.Vagtdgv.Rows(Vagtdgv.Rows.Count - 1).Cells("Start").ReadOnly = True
            Me.Vagtdgv.Rows(Vagtdgv.Rows.Count - 1).Cells("Slut").ReadOnly = True
            Me.Vagtdgv.Rows(Vagtdgv.Rows.Count - 1).Cells("Varighed").ReadOnly = True
            Me.Vagtdgv.Rows(Vagtdgv.Rows.Count - 1).Cells("Oprettet").ReadOnly = True
            Me.Vagtdgv.Rows(Vagtdgv.Rows.Count - 1).Cells("Tekst").ReadOnly = True
            Me.Vagtdgv.Rows(Vagtdgv.Rows.Count - 1).Cells("Godkendt").ReadOnly = True
            Me.Vagtdgv.Rows(Vagtdgv.Rows.Count - 1).Cells("NorneTixCode").ReadOnly = True
            Me.Vagtdgv.Rows(Vagtdgv.Rows.Count - 1).Cells("OrgCode").ReadOnly = True
            Me.Vagtdgv.Rows(Vagtdgv.Rows.Count - 1).Cells("UsersCode").ReadOnly = True
            ' The raw numeric date goes into the Tag because the shown Dato text is formatted. The
            ' double-click handler passes this Tag to GetWorkHoursFromId1.
            Me.Vagtdgv.Rows(Vagtdgv.Rows.Count - 1).Cells("Dato").Tag = dataset1.Tables("Vagtsedler").Rows(row).Item("Dato")
            Vagtdgv.AutoResizeRow(Vagtdgv.Rows.Count - 1)
            ' Remembered so the next row can detect a change of person for the separator test.
            iD1 = dataset1.Tables("Vagtsedler").Rows(row).Item("Id11")
            Dato = dataset1.Tables("Vagtsedler").Rows(row).Item("Dato")

            row = row + 1
        Loop
        row = 0

        ' Person-first mode orders the finished grid by name on screen.
        If SortBy = "Id11,Dato,Id1" Then Vagtdgv.Sort(Vagtdgv.Columns("Navn"), System.ComponentModel.ListSortDirection.Ascending)

        ' All optional columns are first shown, then each one is hidden when no row, separators
        ' included, has a non-empty value in it.
        Vagtdgv.Columns("NorneTixCode").Visible = True
        Vagtdgv.Columns("OrgCode").Visible = True
        Vagtdgv.Columns("UsersCode").Visible = True
        Vagtdgv.Columns("Start").Visible = True
        Vagtdgv.Columns("Slut").Visible = True
        Vagtdgv.Columns("Varighed").Visible = True

        Dim down = 0

        Dim Huscode As Boolean = False
        Dim OrgCode As Boolean = False
        Dim UsersCode As Boolean = False
        Dim StartTid As Boolean = False
        Dim SlutTid As Boolean = False
        Dim VarighedTid As Boolean = False


        Do While down <= Vagtdgv.RowCount - 1
            If Vagtdgv.Rows(down).Cells("NorneTixCode").Value.ToString <> "" Then Huscode = True
            If Vagtdgv.Rows(down).Cells("OrgCode").Value.ToString <> "" Then OrgCode = True
            If Vagtdgv.Rows(down).Cells("UsersCode").Value.ToString <> "" Then UsersCode = True
            If Vagtdgv.Rows(down).Cells("Start").Value.ToString <> "" Then StartTid = True
            If Vagtdgv.Rows(down).Cells("Slut").Value.ToString <> "" Then SlutTid = True
            If Vagtdgv.Rows(down).Cells("Varighed").Value.ToString <> "" Then VarighedTid = True
            down = down + 1
        Loop

        If Huscode = False Then Vagtdgv.Columns("NorneTixCode").Visible = False
        If OrgCode = False Then Vagtdgv.Columns("OrgCode").Visible = False
        If UsersCode = False Then Vagtdgv.Columns("UsersCode").Visible = False
        If StartTid = False Then Vagtdgv.Columns("Start").Visible = False
        If SlutTid = False Then Vagtdgv.Columns("Slut").Visible = False
        If VarighedTid = False Then Vagtdgv.Columns("Varighed").Visible = False

        Vagtdgv.Columns("Start").Width = ("35")
        Vagtdgv.Columns("Slut").Width = ("35")
        Vagtdgv.Columns("Varighed").Width = ("45")
        Vagtdgv.Columns("Kommentar").Width = ("100")
        Vagtdgv.Columns("Oprettet").Width = ("160")
        Vagtdgv.Columns("Godkendt").Width = ("110")
        Vagtsedler_Resize()

        ' Each row is auto-sized and then given 20 extra pixels of height.
        Do While row < Vagtdgv.RowCount
            Vagtdgv.AutoResizeRow(row)

            Dim tt = Vagtdgv.Rows(row).Height

            Vagtdgv.Rows(row).Height += 20
            row = row + 1
        Loop
        LoadingData = False
        sw.Stop()
        ' The reload time is logged. The time-of-day text without colons is cut to six characters,
        ' so 14:05:09.123 becomes "140509".
        HastighedsTest.SaveTestLokal(TopInst, Inst, "", Ln, Plannr, datotodate(DateTimePicker1.Value), datotodate(Date.Now), Date.Now.TimeOfDay.ToString.Replace(":", "").Substring(0, 6), "Vagtsedler", sw.Elapsed.TotalSeconds.ToString, 0, 0, 0, "", Logon_user.Id1, 0)
    End Sub


    Private Sub PrintToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintToolStripMenuItem.Click
        PrintDGVVagtsedler.Print_DataGridView(Vagtdgv)
    End Sub

    Private Sub GroupBox2_Enter(sender As Object, e As EventArgs) Handles GroupBox2.Enter

    End Sub

    ''' <summary>
    ''' After a Yes, every grid row in turn becomes current, and each unticked row is approved
    ''' through the normal approval path and saved one by one. Separator rows return early on their
    ''' empty Navn, and ticked rows, including "AFVIST" ones, are left alone.
    ''' </summary>
    Private Sub Slet_Knap_Click(sender As Object, e As EventArgs) Handles Slet_Knap.Click

        Dim txt As String = "Er du sikker på at du vil godkende alle?"
        Dim caption As String = "Godkende?"
        Dim result As DialogResult = MessageBox.Show(Me, txt, caption, MessageBoxButtons.YesNo)
        If result = DialogResult.Yes Then
            Dim stop1 As Integer
            stop1 = 0
            Dim row As Integer = 0
            Do While stop1 < Vagtdgv.Rows.Count
                Vagtdgv.CurrentCell = Vagtdgv.Rows(row).Cells(0)
                If Vagtdgv.Rows(row).Cells(0).Value = False Then
                    Vagtdgv_CellContentClick(False)
                End If
                row = row + 1
                stop1 = stop1 + 1
            Loop
        End If

    End Sub

    ''' <summary>
    ''' Sizes the grid to the form and keeps the three buttons 65 pixels above the bottom edge.
    ''' </summary>
    Private Sub Vagtsedler_Resize() Handles MyBase.Resize
        Vagtdgv.Width = Me.Width - 40
        Vagtdgv.Height = Me.Height - Vagtdgv.Top - 70
        Slet_Knap.Top = Me.Height - 65
        Button2.Top = Me.Height - 65
        ButtonAfvis.Top = Me.Height - 65
        Vagtdgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        ' Resize can run before Load has added columns, hence the count check. The fixed widths
        ' are reapplied each time because Fill mode spreads the remaining width.
        If Vagtdgv.Columns.Count > 0 Then
            Vagtdgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            Vagtdgv.Columns("Tekst").Width = ("70")
            Vagtdgv.Columns("Navn").Width = ("110")
            Vagtdgv.Columns("Dato").Width = ("70")
            Vagtdgv.Columns("Start").Width = ("35")
            Vagtdgv.Columns("Slut").Width = ("35")
            Vagtdgv.Columns("Varighed").Width = ("45")
            Vagtdgv.Columns("Kommentar").Width = ("100")
            Vagtdgv.Columns("Oprettet").Width = ("160")
            Vagtdgv.Columns("Godkendt").Width = ("110")
            Vagtdgv.Columns.Item(0).Width = ("20")
            Vagtdgv.Columns.Item(15).Width = ("20")

            Dim row As Integer = 0

            Do While row < Vagtdgv.Rows.Count
                Vagtdgv.AutoResizeRow(row)
                row = row + 1
            Loop
        End If
    End Sub

    Private Sub RadioButton4_CheckedChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged, DateTimePicker2.ValueChanged, Sogalle.CheckedChanged, Sogikkegodkendte.CheckedChanged, Soggodkendte.CheckedChanged, SogAfviste.CheckedChanged

    End Sub

    ''' <summary>
    ''' Double-clicking the info image opens the code dialog for that row's person and date. A
    ''' "Save" result then approves the row through CellContentClick(True).
    ''' </summary>
    Private Sub Vagtdgv_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles Vagtdgv.CellMouseDoubleClick
        If e.ColumnIndex = 15 AndAlso e.RowIndex <> -1 Then

            If Not Vagtdgv.Rows(e.RowIndex).Cells("Id11").Value.ToString = "" Then
                Dim Vagtsedler_MTT_kode_info_NY As New Vagtsedler_MTTKoder_indsat
                ' The inputs are assigned through the type name Vagtsedler_MTTKoder_indsat, while
                ' ShowDialog runs on the new instance. Save_Cancel is read back the same way.
                Vagtsedler_MTTKoder_indsat.Plannr = Me.Plannr
                Vagtsedler_MTTKoder_indsat.Id1 = CInt(Vagtdgv.Rows(e.RowIndex).Cells("Id11").Value.ToString)
                ' A non-empty Tag (stored user codes) makes the day code "[Id11]||" plus those
                ' codes. Time-branch rows have no Tag, which compares equal to "" here, so they
                ' take the merge path.
                If Vagtdgv.Rows(e.RowIndex).Cells("UsersCode").Tag <> "" Then
                    GetWorkHoursFromId1(Plannr, Vagtdgv.Rows(e.RowIndex).Cells("Id11").Value, Vagtdgv.Rows(e.RowIndex).Cells("Dato").Tag, Vagtsedler_MTTKoder_indsat.Dagenskode, Vagtsedler_MTTKoder_indsat.DagensOrgkode, False)
                    Vagtsedler_MTTKoder_indsat.Dagenskode = "[" & Vagtdgv.Rows(e.RowIndex).Cells("Id11").Value.ToString & "]||" & Vagtdgv.Rows(e.RowIndex).Cells("UsersCode").Tag
                Else
                    GetWorkHoursFromId1(Plannr, Vagtdgv.Rows(e.RowIndex).Cells("Id11").Value, Vagtdgv.Rows(e.RowIndex).Cells("Dato").Tag, Vagtsedler_MTTKoder_indsat.Dagenskode, Vagtsedler_MTTKoder_indsat.DagensOrgkode, False)
                    ' Start and Slut lose their colons, so "07:00" becomes "0700", before being
                    ' merged into the fetched day code.
                    Vagtsedler_MTTKoder_indsat.Dagenskode = IndsertCodeFromUser(Vagtdgv.Rows(e.RowIndex).Cells("Start").Value.ToString.Replace(":", ""), Vagtdgv.Rows(e.RowIndex).Cells("Slut").Value.ToString.Replace(":", ""), Vagtsedler_MTTKoder_indsat.Dagenskode, "")
                End If

                Vagtsedler_MTTKoder_indsat.Dato = Vagtdgv.Rows(e.RowIndex).Cells("Dato").Tag.ToString
                Vagtsedler_MTT_kode_info_NY.ShowDialog(Me)
                If Vagtsedler_MTTKoder_indsat.Save_Cancel = "Save" Then
                    Vagtdgv_CellContentClick(True)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Merges one from/to segment into a pipe-separated day code whose fields 2 and 3 hold the
    ''' existing from and to. Lonart fills the segment's third field and defaults to "".
    ''' </summary>
    Function IndsertCodeFromUser(Fra As String, Slut As String, Dagenskode As String, Optional Lonart As String = "")

        Dim arr = Dagenskode.Split("|")
        If arr.Length >= 5 Then
            Dim OldFra = arr(2)
            Dim OldSlut = arr(3)
            ' And binds tighter than OrElse, so there are three alternative tests on the existing
            ' segment, compared as text. When one matches, the new segment is placed before the
            ' existing fields; otherwise it is appended.
            If IsNumeric(OldFra) AndAlso OldFra < OldSlut AndAlso Fra < Slut AndAlso OldFra >= Slut OrElse
                IsNumeric(OldFra) AndAlso OldFra > OldSlut AndAlso Fra < Slut AndAlso Fra <> OldSlut OrElse
                IsNumeric(OldFra) AndAlso OldFra > OldSlut AndAlso Fra < Slut AndAlso Slut = OldFra Then

                ' For example, "[5]|A|0800|1600|L" with 0600–0800 gives
                ' "[5]|A|0600|0800||0800|1600|L", because the loop copies fields 2 to 4 after the
                ' new segment.
                Dagenskode = arr(0) & "|" & arr(1) & "|" & Fra & "|" & Slut & "|" & Lonart
                For i = 2 To arr.Length - 1
                    Dagenskode = Dagenskode & "|" & arr(i)
                Next
            Else : Dagenskode = Dagenskode & "|" & Fra & "|" & Slut & "|" & Lonart
            End If


        Else
            ' A code with fewer than five fields is only appended to. An empty one first becomes
            ' "|", so 0600–0800 yields "||0600|0800|".
            If Dagenskode = "" Then Dagenskode = "|"
            Dagenskode = Dagenskode & "|" & Fra & "|" & Slut & "|" & Lonart
        End If


        Return Dagenskode

    End Function

    ''' <summary>
    ''' Codes come from two sources, split at UserCodeTableFromDate. From that date on, both outputs
    ''' get the first cell of GetUserCodeFromDB with commas trimmed. Before it, the person's codes
    ''' are taken from the plan day's Koder_I_Nornetix text, and DagensOrgkode is left unchanged.
    ''' </summary>
    Sub GetWorkHoursFromId1(Plannr As String, Id1 As Integer, Dat As Integer, ByRef Dagenskode As String, ByRef DagensOrgkode As String, Optional OnlyGetCodesWithoutWarrings As Boolean = False)

        If UserCodeTableFromDate <= Dat Then
            Dim Id1Array = Id1.ToString.Split("-")
            Dim CodeTable(,) As String = GetUserCodeFromDB(1, Id1Array, Dat, False, False)
            Dagenskode = CodeTable(0, 0).Trim(",")
            DagensOrgkode = CodeTable(0, 0).Trim(",")
            If CodeTable(0, 2) <> "" Then Exit Sub

        Else
            Dim ds As New DataSet
            ds = SQL_con("SELECT Top 1 Koder_I_Nornetix FROM Ugeplan where Dato = " & Dat & " and Lnogle = '" & Lokalnogle & "' and Aplan = " & Plannr, "Ugeplan", "Ugeplan_new FindNasteUge", Nothing, False, True, "", "")
            ' Exactly one planning row must exist for that date. Otherwise the day code becomes
            ' empty.
            If ds.Tables("Ugeplan").Rows.Count = 1 Then
                Dim SelectedUserCode As String = Plan_funk.Hent_Brugers_koder_i_dag(Id1, ds.Tables("Ugeplan").Rows(0).Item("Koder_I_Nornetix").ToString).ToString
                Dagenskode = SelectedUserCode
                Exit Sub
            Else
                Dagenskode = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Comment edits are saved as soon as the cell value changes, but not while the loader is
    ''' filling or on separator rows. The record is found by the current row's Id1, and the text is
    ''' copied from the edited row.
    ''' </summary>
    Private Sub Vagtdgv_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles Vagtdgv.CellValueChanged
        If Not Vagtdgv.Rows(e.RowIndex).Cells("Navn").Value = "" AndAlso Not LoadingData Then
            If e.ColumnIndex = 11 Then 'Kommentar
                constring = conn(0)
                Dim Vagtdata As New DataSet
                Dim Sql7Dataadapter As SqlClient.SqlDataAdapter

                Dim obj = SQL_con("SELECT top 1 * FROM Vagtsedler where Id1 = " & Me.Vagtdgv.CurrentRow.Cells("Id1").Value & " and Lnogle = '" & Lokalnogle & "' and [Plan] = " & Plannr, "Vagtsedler", "Vagtdgv_CellValueChanged", Nothing, True, True, "", "")
                Vagtdata = obj(0)
                Sql7Dataadapter = obj(1)

                Vagtdata.Tables("Vagtsedler").Rows(0).Item("Kommentar") = Vagtdgv.Rows(e.RowIndex).Cells("Kommentar").Value

                SQL_SaveDataset(Vagtdata, Sql7Dataadapter, "Vagtsedler", "Vagtdgv_CellContentClick", Nothing, True, "", "", "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rejects the current row. The checks run in order: a named row, not already AFVIST, a
    ''' non-empty comment, and a trimmed status exactly "Afventer". Each failure shows a message and
    ''' stops.
    ''' </summary>
    Private Sub ButtonAfvis_Click(sender As Object, e As EventArgs) Handles ButtonAfvis.Click
        If Vagtdgv.CurrentRow Is Nothing OrElse Vagtdgv.CurrentRow.Cells("Navn").Value = "" Then Exit Sub
        If Vagtdgv.CurrentRow.Cells("Godkendt").Value IsNot Nothing AndAlso InStr(Vagtdgv.CurrentRow.Cells("Godkendt").Value.ToString, "AFVIST") > 0 Then
            MsgBox("Har allerede Status: 'AFLYST'.")
            Exit Sub
        End If
        If Vagtdgv.CurrentRow.Cells("Kommentar").Value Is Nothing OrElse Vagtdgv.CurrentRow.Cells("Kommentar").Value.ToString.Trim = "" Then
            MsgBox("Der skal være en tekst i kommentar, for at ændre til status: 'AFVIST'")
            Exit Sub
        End If
        If Vagtdgv.CurrentRow.Cells("Godkendt").Value IsNot Nothing AndAlso Not Vagtdgv.CurrentRow.Cells("Godkendt").Value.ToString.Trim = "Afventer" Then
            MsgBox("Skal have status: 'Afventer', for at kunne afvise.")
            Exit Sub
        End If

        Dim txt As String = "Er du sikker på at du vil ændre status til 'AFVIST'"
        Dim caption As String = "Afvis?"
        Dim result As DialogResult = MessageBox.Show(Me, txt, caption, MessageBoxButtons.YesNo)
        If result = DialogResult.No Then Exit Sub
        constring = conn(0)
        Dim Vagtdata As New DataSet
        Dim Sql7Dataadapter As SqlClient.SqlDataAdapter

        Dim obj = SQL_con("SELECT * FROM Vagtsedler where Id1 = " & Me.Vagtdgv.CurrentRow.Cells("Id1").Value & " and Lnogle = '" & Lokalnogle & "' and [Plan] = " & Plannr, "Vagtsedler", "Vagtdgv_CellContentClick", Nothing, True, True, "", "")
        Vagtdata = obj(0)
        Sql7Dataadapter = obj(1)

        ' The row is ticked and its comment locked, matching how the loader shows "AFVIST af:"
        ' rows.
        Me.Vagtdgv.CurrentRow.Cells().Item(0).Value = True
        Dim brugernavn = Logon_user.Navn
        If brugernavn.Length > 26 Then
            brugernavn = brugernavn.Substring(0, 26) & "..."
        End If

        Me.Vagtdgv.CurrentRow.Cells("Godkendt").Value = "AFVIST af: " & brugernavn & " " & Date.Now
        Vagtdgv.CurrentRow.Cells("Kommentar").ReadOnly = True

        ' As in approval, the first record found for the Id1 receives only the new Godkendt text.
        Vagtdata.Tables("Vagtsedler").Rows(0).Item("Godkendt") = Me.Vagtdgv.CurrentRow.Cells("Godkendt").Value
        SQL_SaveDataset(Vagtdata, Sql7Dataadapter, "Vagtsedler", "Vagtdgv_CellContentClick", Nothing, True, "", "", "")

        Dim txt2 As String = "Vil du sende en besked til brugeren at afvigelsen er AFVIST"
        Dim caption2 As String = "Send besked?"
        Dim result2 As DialogResult = MessageBox.Show(Me, txt2, caption2, MessageBoxButtons.YesNo)
        If result2 = DialogResult.No Then Exit Sub
        ' The optional notice goes to the person through SendBeskeder, addressed by a
        ' "d-<Id11>-(0)-" string. It quotes the date and the comment as the reason.
        SendBeskeder("d-" & Vagtdgv.CurrentRow.Cells("Id11").Value & "-(0)-", "Afvist indberetning", "Hej " & Vagtdgv.CurrentRow.Cells("Navn").Value & vbCr & vbLf & vbCr & vbLf & " Din indberetning er afvist for dato: " & Vagtdgv.CurrentRow.Cells("Dato").Value & vbCr & vbLf & vbCr & vbLf & "Begrundelse: '" & Vagtdgv.CurrentRow.Cells("Kommentar").Value & "'" & vbCr & vbLf & vbCr & vbLf & "Mvh " & Logon_user.Navn)

    End Sub

    ''' <summary>
    ''' Button2 reloads the grid with the current filters and sort.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button2.Click
        RadioButton4_CheckedChanged()
    End Sub
End Class
