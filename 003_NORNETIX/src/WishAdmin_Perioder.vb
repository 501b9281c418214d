' Lists, creates, edits and deletes the periods of one wish plan; each period is a WishPlanAdmin
' row with a start, an end, three round dates, a message and min and max norms. The load routine
' fills PeriodeDGV, and Opretny or a click on a row then fills the editing panel. In the panel the
' calendar popup writes dates into the Tag of the Start, Slut and Runde boxes, and those Tags are
' what gets validated and saved. Gem_Click checks the input with Tjek, saves, creates one WishPlan
' row per day with OpretDatoer and refreshes Plan_Wish_Planner. AdminId1 is shared state telling
' Tjek and Gem_Click whether the panel holds a new period (0) or an existing one (its Id1).
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Win32

Public Class WishAdmin_Perioder
    ''' <summary>
    ''' Starts at -1. Opretny sets it to 0 and Redigere_Click sets it to the Id1 of the row shown,
    ''' so Gem_Click inserts unless it is above 0, and Tjek skips the row with this Id1.
    ''' </summary>
    Dim AdminId1 As Integer = -1
    ''' <summary>
    ''' Public flag that Button1_Click sets to True after a delete and Gem_Click sets to False after
    ''' a save.
    ''' </summary>
    Public DeletetPeriode As Boolean = False
    ''' <summary>
    ''' Rebuilds the grid from scratch because CheckBox1_CheckedChanged and Cancel_Click also call
    ''' it. With CheckBox1 unchecked it shows periods whose end is today or later; checked, it shows
    ''' periods that ended before today. Rows come in PeriodeStart order.
    ''' </summary>
    Private Sub WishAdmin_Perioder_Load() Handles MyBase.Load

        Dim Sselect As String = ""
        If Not CheckBox1.Checked = True Then
            ' The date from datotodate goes unquoted into the SQL, so it must compare against
            ' PeriodeSlut in the same form as the stored values.
            Sselect = "SELECT * FROM WishPlanAdmin where Lnogle = '" + Lokalnogle + "' and Aplan = " & Plan_Wish_Planner.plannr & " and  PeriodeSlut >=" & datotodate(Date.Now) & " order by PeriodeStart"
        Else
            Sselect = "SELECT * FROM WishPlanAdmin where Lnogle = '" + Lokalnogle + "' and Aplan = " & Plan_Wish_Planner.plannr & " and  PeriodeSlut <" & datotodate(Date.Now) & " order by PeriodeStart"
        End If
        Dim Ds11 As New DataSet

        Ds11 = SQL_con(Sselect, "Admin", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")
        PeriodeDGV.Columns.Clear()
        PeriodeDGV.Rows.Clear()
        PeriodeDGV.Columns.Add("Id1", "Id1")
        PeriodeDGV.Columns.Add("Uge", "Uge")
        PeriodeDGV.Columns.Add("Start", "Start")
        PeriodeDGV.Columns.Add("Slut", "Slut")
        ' Id1 is hidden, but Redigere_Click, Gem_Click, Tjek and Button1_Click read it to identify
        ' the period.
        PeriodeDGV.Columns("Id1").Visible = False
        ' Sorting is turned off so the rows stay in start order, which is the order the red gap
        ' marking below was computed in.
        PeriodeDGV.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
        PeriodeDGV.Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
        PeriodeDGV.Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
        For i As Integer = 0 To Ds11.Tables("Admin").Rows.Count - 1
            ' Counts days inclusively: a period running from the 1st to the 28th gives 27 + 1 =
            ' 28, shown as (4). CInt rounds the quotient, so 31 days gives 4.43 and shows 4.
            Dim DiffDays As Long = DateDiff(DateInterval.Day, CDate(datetodato(Ds11.Tables("Admin").Rows(i).Item("PeriodeStart").ToString, "")), CDate(datetodato(Ds11.Tables("Admin").Rows(i).Item("PeriodeSlut").ToString, ""))) + 1

            PeriodeDGV.Rows.Add(Ds11.Tables("Admin").Rows(i).Item("Id1").ToString,
                                "Uge: " & Date2Weeknumber(CDate(datetodato(Ds11.Tables("Admin").Rows(i).Item("PeriodeStart").ToString, ""))) & " - " & Date2Weeknumber(CDate(datetodato(Ds11.Tables("Admin").Rows(i).Item("PeriodeSlut").ToString, ""))) & " (" & CInt(DiffDays / 7) & ")",
                                CDate(datetodato(Ds11.Tables("Admin").Rows(i).Item("PeriodeStart").ToString, "")).ToShortDateString,
                                CDate(datetodato(Ds11.Tables("Admin").Rows(i).Item("PeriodeSlut").ToString, "")).ToShortDateString)
            ' Each new row is compared with the one before it, so the first row is never marked.
            ' The start minus one day must equal the previous end. If the previous period ends on
            ' the 28th and the next starts on the 29th, nothing is marked. If it starts on the
            ' 30th, or overlaps, both cells turn red.
            If PeriodeDGV.Rows.Count > 1 Then
                If CDate(PeriodeDGV.Rows(PeriodeDGV.Rows.Count - 1).Cells("Start").Value.ToString).AddDays(-1) <> CDate(PeriodeDGV.Rows(PeriodeDGV.Rows.Count - 2).Cells("Slut").Value.ToString) Then
                    PeriodeDGV.Rows(PeriodeDGV.Rows.Count - 1).Cells("Start").Style.BackColor = Color.Red
                    PeriodeDGV.Rows(PeriodeDGV.Rows.Count - 2).Cells("Slut").Style.BackColor = Color.Red
                End If
            End If
            ' A row is tagged UnLocked by default and becomes Locked when any WishPlan day within
            ' its range has a Lock value containing -0-. That takes one query per listed period.
            PeriodeDGV.Rows(PeriodeDGV.Rows.Count - 1).Tag = "UnLocked"
            ' PeriodeStart and PeriodeSlut are inserted as stored, so the Dato comparison uses the
            ' same form as the dates in WishPlanAdmin.
            Dim Sselect1 As String = "SELECT top 1 Lock FROM WishPlan where Dato >= " + Ds11.Tables("Admin").Rows(i).Item("PeriodeStart").ToString +
                " and Dato <= " + Ds11.Tables("Admin").Rows(i).Item("PeriodeSlut").ToString +
                " and  Lnogle = '" + Lokalnogle + "' and Aplan = " & Plan_Wish_Planner.plannr & " and Lock like '%-0-%'  "
            Dim Ds111 As New DataSet
            Ds111 = SQL_con(Sselect1, "Lock", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")
            If Ds111.Tables("Lock").Rows.Count > 0 Then
                PeriodeDGV.Rows(PeriodeDGV.Rows.Count - 1).Tag = "Locked"
            End If
        Next
    End Sub
    ''' <summary>
    ''' Switches to new-period mode. It disables the grid, CheckBox1 and Button1 so the panel is the
    ''' only thing to act on, and it proposes values that continue the latest period.
    ''' </summary>
    Private Sub Opretny_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opretny.Click
        Opretny.Enabled = False
        PeriodeDGV.Enabled = False
        CheckBox1.Enabled = False
        Panel1.Enabled = True
        AdminId1 = 0
        Button1.Enabled = False

        ' Takes the period with the latest PeriodeSlut for this plan, whatever CheckBox1 currently
        ' shows.
        Dim Sselect As String = "SELECT TOP 1* FROM WishPlanAdmin where Lnogle = '" + Lokalnogle + "' and Aplan = " & Plan_Wish_Planner.plannr & " order by   PeriodeSlut Desc"
        Dim Ds11 As New DataSet

        Ds11 = SQL_con(Sselect, "Ugeplanadmin", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")
        ' When a period exists, the message and norms are copied from it and the new Start is the
        ' day after its end.
        If Ds11.Tables("Ugeplanadmin").Rows.Count = 1 Then
            Tekst.Text = Ds11.Tables("Ugeplanadmin").Rows(0).Item("Meddelelse").ToString
            NumericUpDown1.Value = Ds11.Tables("Ugeplanadmin").Rows(0).Item("MinNorm").ToString
            NumericUpDown2.Value = Ds11.Tables("Ugeplanadmin").Rows(0).Item("MaxNorm").ToString
            Start.Text = "Uge: " & Date2Weeknumber(CDate(datetodato(Ds11.Tables("Ugeplanadmin").Rows(0).Item("PeriodeSlut").ToString, "").AddDays(1))) & " - " & datetodato(Ds11.Tables("Ugeplanadmin").Rows(0).Item("PeriodeSlut").ToString, "").AddDays(1)
            Start.Tag = datotodate(datetodato(Ds11.Tables("Ugeplanadmin").Rows(0).Item("PeriodeSlut").ToString, "").AddDays(1))

            ' Unlike CountWeeks, this count is not +1, so adding it to the new Start keeps the
            ' same length. A 28-day period gives DiffDays 27, and Slut falls 27 days after the new
            ' Start, again 28 days inclusive.
            Dim DiffDays As Integer = DateDiff(DateInterval.Day, CDate(datetodato(Ds11.Tables("Ugeplanadmin").Rows(0).Item("PeriodeStart").ToString, "")), CDate(datetodato(Ds11.Tables("Ugeplanadmin").Rows(0).Item("PeriodeSlut").ToString, "")))
            Dim Slut1 As Date = datetodato(Start.Tag, "").AddDays(DiffDays)
            Slut.Text = "Uge: " & Date2Weeknumber(Slut1) & " - " + Slut1.ToShortDateString
            Slut.Tag = datotodate(Slut1.ToShortDateString)


            ' Round dates are moved forward by DiffDays + 1, the same shift as the start date.
            Runde1.Text = "Uge: " & Date2Weeknumber(CDate(datetodato(Ds11.Tables("Ugeplanadmin").Rows(0).Item("Runde1").ToString, "")).AddDays(DiffDays + 1)) & " - " & datetodato(Ds11.Tables("Ugeplanadmin").Rows(0).Item("Runde1").ToString, "").AddDays(DiffDays + 1)
            Runde1.Tag = datotodate(datetodato(Ds11.Tables("Ugeplanadmin").Rows(0).Item("Runde1").ToString, "").AddDays(DiffDays + 1))
            Runde2.Text = "Uge: " & Date2Weeknumber(CDate(datetodato(Ds11.Tables("Ugeplanadmin").Rows(0).Item("Runde2").ToString, "")).AddDays(DiffDays + 1)) & " - " & datetodato(Ds11.Tables("Ugeplanadmin").Rows(0).Item("Runde2").ToString, "").AddDays(DiffDays + 1)
            Runde2.Tag = datotodate(datetodato(Ds11.Tables("Ugeplanadmin").Rows(0).Item("Runde2").ToString, "").AddDays(DiffDays + 1))

            Runde3.Text = "Uge: " & Date2Weeknumber(CDate(datetodato(Ds11.Tables("Ugeplanadmin").Rows(0).Item("Runde_Lukke3").ToString, "")).AddDays(DiffDays + 1)) & " - " & datetodato(Ds11.Tables("Ugeplanadmin").Rows(0).Item("Runde_Lukke3").ToString, "").AddDays(DiffDays + 1)
            Runde3.Tag = datotodate(datetodato(Ds11.Tables("Ugeplanadmin").Rows(0).Item("Runde_Lukke3").ToString, "").AddDays(DiffDays + 1))

        Else
            Tekst.Text = ""
            ' Defaults used when the plan has no period yet: minimum norm -8 and maximum norm 8.
            NumericUpDown1.Value = -8
            NumericUpDown2.Value = 8
            ' With no earlier period, Start is the first day of the current week. Slut is 27 days
            ' later, so CountWeeks shows 28/7, which is 4 uger.
            Start.Text = "Uge: " & Date2Weeknumber(FindFirstDateInWeek(Date.Now)) & " - " & FindFirstDateInWeek(Date.Now)
            Start.Tag = datotodate(FindFirstDateInWeek(Date.Now))

            Dim dayToAdd As Integer = 4 * 7 - 1
            Dim Slut1 As Date = datetodato(Start.Tag, "").AddDays(dayToAdd)
            Slut.Text = "Uge: " & Date2Weeknumber(Slut1) & " - " + Slut1.ToShortDateString
            Slut.Tag = datotodate(Slut1.ToShortDateString)


            ' With no earlier period, all three round dates start at today and must be chosen in
            ' the calendar.
            Runde1.Text = "Uge: " & Date2Weeknumber(Date.Now) & " - " + Date.Now.ToShortDateString
            Runde1.Tag = datotodate(Date.Now)

            Runde2.Text = "Uge: " & Date2Weeknumber(Date.Now) & " - " + Date.Now.ToShortDateString
            Runde2.Tag = datotodate(Date.Now)

            Runde3.Text = "Uge: " & Date2Weeknumber(Date.Now) & " - " + Date.Now.ToShortDateString
            Runde3.Tag = datotodate(Date.Now)
        End If
        ' Refreshes Langde from the Start and Slut Tags just set.
        CountWeeks()
    End Sub

    ''' <summary>
    ''' Reloads the grid so it switches between current and past periods.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        WishAdmin_Perioder_Load()
    End Sub

    ''' <summary>
    ''' A single click loads the row into the panel through Redigere_Click and then disables the
    ''' panel again. AdminId1 and the current row stay set, so Button1 can delete that period. Only
    ''' the double-click handler leaves the panel enabled for editing.
    ''' </summary>
    Private Sub DataGridView1_CellContentClick() Handles PeriodeDGV.CellMouseClick
        Redigere_Click()
        CheckBox1.Enabled = True
        PeriodeDGV.Enabled = True
        Opretny.Enabled = True
        Button1.Enabled = True
        Panel1.Enabled = False
    End Sub

    ''' <summary>
    ''' Leaves editing mode and reloads the grid, keeping the scroll position and selected row from
    ''' before the reload.
    ''' </summary>
    Private Sub Cancel_Click() Handles Cancel.Click
        CheckBox1.Enabled = True
        PeriodeDGV.Enabled = True
        Opretny.Enabled = True
        Panel1.Enabled = False
        ' Both values are read before the reload, because WishAdmin_Perioder_Load clears all rows.
        Dim forsteSynligeRaekke As Integer = PeriodeDGV.FirstDisplayedScrollingRowIndex
        Dim valgtRaekke As Integer = PeriodeDGV.CurrentCellAddress.Y

        WishAdmin_Perioder_Load()
        ' Errors are swallowed when the saved index no longer fits. This happens, for example,
        ' after a delete shortens the list or when no cell was current (index -1).
        Try
            If forsteSynligeRaekke > -1 Then
                PeriodeDGV.FirstDisplayedScrollingRowIndex = forsteSynligeRaekke
            End If
            PeriodeDGV.Rows(valgtRaekke).Cells("Start").Selected = True
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Fills the panel from the database row whose Id1 matches the current grid row and enables the
    ''' panel for editing. The Tags receive the stored column values unchanged, whereas Opretny
    ''' builds them with datotodate.
    ''' </summary>
    Private Sub Redigere_Click() Handles PeriodeDGV.CellMouseDoubleClick

        Opretny.Enabled = False
        PeriodeDGV.Enabled = False
        CheckBox1.Enabled = False
        Panel1.Enabled = True

        Dim Sselect As String = "select Top 1 * from WishPlanAdmin where Aplan = " & Plan_Wish_Planner.plannr &
                " and Lnogle = '" + Lokalnogle + "' and Id1 = " + PeriodeDGV.CurrentRow.Cells("Id1").Value.ToString
        Dim Ds11 As New DataSet

        Ds11 = SQL_con(Sselect, "Ugeplanadmin", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")
        ' An Id1 above 0 puts Gem_Click into update mode and makes Tjek skip this period.
        AdminId1 = Ds11.Tables("Ugeplanadmin").Rows(0).Item("Id1").ToString
        Tekst.Text = Ds11.Tables("Ugeplanadmin").Rows(0).Item("Meddelelse").ToString
        NumericUpDown2.Value = Ds11.Tables("Ugeplanadmin").Rows(0).Item("MaxNorm").ToString
        NumericUpDown1.Value = Ds11.Tables("Ugeplanadmin").Rows(0).Item("MinNorm").ToString

        Start.Text = "Uge: " & Date2Weeknumber(datetodato(Ds11.Tables("Ugeplanadmin").Rows(0).Item("PeriodeStart").ToString, "")) & " - " & datetodato(Ds11.Tables("Ugeplanadmin").Rows(0).Item("PeriodeStart").ToString, "")
        Start.Tag = Ds11.Tables("Ugeplanadmin").Rows(0).Item("PeriodeStart").ToString
        Slut.Text = "Uge: " & Date2Weeknumber(datetodato(Ds11.Tables("Ugeplanadmin").Rows(0).Item("PeriodeSlut").ToString, "")) & " - " & datetodato(Ds11.Tables("Ugeplanadmin").Rows(0).Item("PeriodeSlut").ToString, "")
        Slut.Tag = Ds11.Tables("Ugeplanadmin").Rows(0).Item("PeriodeSlut").ToString
        Runde1.Text = "Uge: " & Date2Weeknumber(datetodato(Ds11.Tables("Ugeplanadmin").Rows(0).Item("Runde1").ToString, "")) & " - " & datetodato(Ds11.Tables("Ugeplanadmin").Rows(0).Item("Runde1").ToString, "")
        Runde1.Tag = Ds11.Tables("Ugeplanadmin").Rows(0).Item("Runde1").ToString
        Runde2.Text = "Uge: " & Date2Weeknumber(datetodato(Ds11.Tables("Ugeplanadmin").Rows(0).Item("Runde2").ToString, "")) & " - " & datetodato(Ds11.Tables("Ugeplanadmin").Rows(0).Item("Runde2").ToString, "")
        Runde2.Tag = Ds11.Tables("Ugeplanadmin").Rows(0).Item("Runde2").ToString
        Runde3.Text = "Uge: " & Date2Weeknumber(datetodato(Ds11.Tables("Ugeplanadmin").Rows(0).Item("Runde_Lukke3").ToString, "")) & " - " & datetodato(Ds11.Tables("Ugeplanadmin").Rows(0).Item("Runde_Lukke3").ToString, "")
        Runde3.Tag = Ds11.Tables("Ugeplanadmin").Rows(0).Item("Runde_Lukke3").ToString

        CountWeeks()
    End Sub

    ''' <summary>
    ''' Saves only when Tjek returns an empty string; otherwise it shows all collected messages at
    ''' once.
    ''' </summary>
    Private Sub Gem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Gem.Click
        Dim Ses As String = Tjek()
        If Not Ses = "" Then
            MsgBox(Ses)
        Else

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor


            Dim ds As New DataSet
            Dim da As SqlDataAdapter
            If AdminId1 > 0 Then
                ' When its fifth argument is True, SQL_con returns an array holding the DataSet
                ' and the adapter, used below to write the edited row back. The row is found again
                ' by the current grid row's Id1.
                Dim varSQL() As Object = SQL_con("select * from WishPlanAdmin where Aplan = " & Plan_Wish_Planner.plannr &
                                                " and Lnogle = '" + Lokalnogle +
                                                "' and Id1 = " + PeriodeDGV.CurrentRow.Cells("Id1").Value.ToString, "Ugeplanadmin", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, True, True, "", "")
                ds = varSQL(0)
                da = varSQL(1)
                ds.Tables("Ugeplanadmin").Rows(0).Item("Meddelelse") = Tekst.Text
                ds.Tables("Ugeplanadmin").Rows(0).Item("MinNorm") = NumericUpDown1.Value
                ds.Tables("Ugeplanadmin").Rows(0).Item("MaxNorm") = NumericUpDown2.Value
                ds.Tables("Ugeplanadmin").Rows(0).Item("PeriodeStart") = Start.Tag
                ds.Tables("Ugeplanadmin").Rows(0).Item("PeriodeSlut") = Slut.Tag
                ds.Tables("Ugeplanadmin").Rows(0).Item("Runde1") = Runde1.Tag
                ds.Tables("Ugeplanadmin").Rows(0).Item("Runde2") = Runde2.Tag
                ds.Tables("Ugeplanadmin").Rows(0).Item("Runde_Lukke3") = Runde3.Tag
                ' Every save marks the period as open for users.
                ds.Tables("Ugeplanadmin").Rows(0).Item("OpenForUser") = True
                SQL_SaveDataset(ds, da, "Ugeplanadmin", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, True, "", "", "")
            Else
                ' The query filters on Id1 = 0. It is used to get the WishPlanAdmin columns and an
                ' adapter for them, so NewRow has the right schema and da.Update can insert it.
                Dim varSQL() As Object = SQL_con("select TOP 1 * from WishPlanAdmin where Aplan = " & Plan_Wish_Planner.plannr &
                                                " and Lnogle = '" + Lokalnogle +
                                                "' and Id1 = 0", "Ugeplanadmin", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, True, True, "", "")
                ds = varSQL(0)
                da = varSQL(1)
                Dim row As DataRow
                row = ds.Tables("Ugeplanadmin").NewRow
                row.Item("Aplan") = Plan_Wish_Planner.plannr
                row.Item("Lnogle") = Lokalnogle
                row.Item("Meddelelse") = Tekst.Text
                row.Item("MinNorm") = NumericUpDown1.Value
                row.Item("MaxNorm") = NumericUpDown2.Value
                row.Item("PeriodeStart") = Start.Tag
                row.Item("PeriodeSlut") = Slut.Tag
                row.Item("Runde1") = Runde1.Tag
                row.Item("Runde2") = Runde2.Tag
                row.Item("Runde_Lukke3") = Runde3.Tag
                row.Item("OpenForUser") = True
                SQL_SaveDataset(ds, da, "Ugeplanadmin", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, True, "", "", "")
                ' The new row reaches the database through da.Update, after it has been added to
                ' the table.
                ds.Tables("Ugeplanadmin").Rows.Add(row)
                da.Update(ds, "Ugeplanadmin")
            End If
            DeletetPeriode = False
            ' Runs on both create and edit. OpretDatoer adds only the days that are missing, so
            ' days already in WishPlan are left as they are.
            OpretDatoer(datetodato(Start.Tag, ""), datetodato(Slut.Tag, ""))
            ' Reloads the planner and selects its row with the same start and end, then runs its
            ' click handler so it shows the saved period.
            Plan_Wish_Planner.Plan_Wish_Planner_Load()
            Dim Fundet As Boolean = False
            For i As Integer = 0 To Plan_Wish_Planner.PeriodeDGV.Rows.Count - 1
                If CDate(Plan_Wish_Planner.PeriodeDGV.Rows(i).Cells("Start").Value.ToString) = datetodato(Start.Tag, "") AndAlso CDate(Plan_Wish_Planner.PeriodeDGV.Rows(i).Cells("Slut").Value.ToString) = datetodato(Slut.Tag, "") Then
                    Plan_Wish_Planner.PeriodeDGV.Rows(i).Cells("Start").Selected = True
                    Fundet = True
                End If
            Next
            Plan_Wish_Planner.PeriodeDGV_CellContentClick()
            If Fundet Then
                ' If this plan has any WishRullePlan of type WishPlan, the form is hidden and the
                ' user is advised to roll out rota plans first. UdrulUserPlaner is then opened as
                ' a modal dialog.
                Dim sSelect As String = "SELECT * FROM WishRullePlan where Lnogle = '" + Lokalnogle + "' and Aplan = " & Plan_Wish_Planner.plannr & " and PlanType = 'WishPlan'"
                Dim Ds11 As New DataSet
                Ds11 = SQL_con(sSelect, "Admin", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")
                If Ds11.Tables("Admin").Rows.Count > 0 Then
                    Me.Visible = False
                    MsgBox("Det vil være en god idé, at udrulle rulleplaner inden personalet ønsker")
                    Dim Frm1 As New UdrulUserPlaner
                    UdrulUserPlaner.Plannr = Plan_Wish_Planner.plannr
                    UdrulUserPlaner.PlanType = "WishPlan"
                    Frm1.ShowDialog(Me)
                End If
                ' Both branches end the same way: leave editing mode, restore the cursor and close
                ' the form.
                Cancel_Click()
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Me.Close()
            Else
                Cancel_Click()
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Me.Close()
            End If

        End If

    End Sub
    ''' <summary>
    ''' Returns an empty string when the input is valid, or the messages joined with line breaks.
    ''' The Tag comparisons depend on the stored date form ordering the same way as the dates do.
    ''' </summary>
    Private Function Tjek()
        Dim Ses As String = ""
        ' Equal start and end dates are rejected as well.
        If Start.Tag >= Slut.Tag Then
            Ses = Ses + "Slut dato skal ligge efter start dato! " + vbNewLine
        End If
        ' Rounds on the same day are allowed; only a reversed order is rejected.
        If Runde1.Tag > Runde2.Tag Then
            Ses = Ses + "1. interval skal ligge før 2. interval! " + vbNewLine
        End If
        If Runde2.Tag > Runde3.Tag Then
            Ses = Ses + "2. interval skal ligge før 3. interval! " + vbNewLine
        End If

        ' A listed period counts when Start or Slut lies inside it or the period encloses it, and
        ' when editing the period's own Id1 is excluded. Only rows currently listed are checked,
        ' which depends on CheckBox1.
        For i As Integer = 0 To PeriodeDGV.Rows.Count - 1
            ' Converts the displayed short dates back into the Tag form so they compare like
            ' Start.Tag and Slut.Tag.
            Dim RaekkeStart As String = datotodate(PeriodeDGV.Rows(i).Cells("Start").Value.ToString)
            Dim RaekkeSlut As String = datotodate(PeriodeDGV.Rows(i).Cells("Slut").Value.ToString)
            ' Take a listed period from the 5th to the 20th. New dates from the 15th to the 30th
            ' hit the first clause, the 1st to the 10th hits the second, and the 1st to the 30th
            ' encloses it and hits the third.
            If ((Start.Tag >= RaekkeStart AndAlso Start.Tag <= RaekkeSlut) OrElse
                (Slut.Tag <= RaekkeSlut AndAlso Slut.Tag >= RaekkeStart) OrElse
                (Start.Tag <= RaekkeStart AndAlso Slut.Tag >= RaekkeSlut)) AndAlso
               (AdminId1 = 0 OrElse (PeriodeDGV.Rows(i).Cells("Id1").Value.ToString <> AdminId1 AndAlso AdminId1 > 0)) Then
                Ses = Ses + "Perioden ligger inden for en allerede oprettet periode! " + vbNewLine
                ' Stops at the first overlap, so the message is added only once.
                Exit For
            End If
        Next
        Return Ses
    End Function
    ''' <summary>
    ''' Despite its name, handles a mouse click on any of the five date boxes. It places the
    ''' calendar at the clicked box, lifts it so its bottom stays 50 pixels inside the form, and
    ''' stores the box in the calendar's Tag for the DateSelected handler.
    ''' </summary>
    Private Sub Start_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Runde1.MouseClick, Runde2.MouseClick, Runde3.MouseClick, Start.MouseClick, Slut.MouseClick
        MonthCalendar1.Top = sender.top
        MonthCalendar1.Left = sender.left
        If MonthCalendar1.Top + MonthCalendar1.Height + 50 > Me.Height Then
            MonthCalendar1.Top = Me.Height - MonthCalendar1.Height - 50
        End If

        MonthCalendar1.Tag = sender
        ' Preselects the date already held in the clicked box's Tag.
        MonthCalendar1.SelectionStart = datetodato(sender.tag, "")
        MonthCalendar1.Visible = True
    End Sub
    ''' <summary>
    ''' Writes the picked date into the box stored in the calendar's Tag, as both label and Tag.
    ''' Start snaps to the first date of the chosen week and Slut to six days after it, so periods
    ''' cover whole weeks. Round dates keep the exact day picked.
    ''' </summary>
    Private Sub MonthCalendar1_DateChanged(sender As Object, e As DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        Dim sde As System.Windows.Forms.TextBox = MonthCalendar1.Tag
        If sde.Name = "Start" Then
            MonthCalendar1.SelectionStart = FindFirstDateInWeek(MonthCalendar1.SelectionStart)
        End If
        If sde.Name = "Slut" Then
            MonthCalendar1.SelectionStart = FindFirstDateInWeek(MonthCalendar1.SelectionStart).AddDays(6)
        End If
        sde.Text = "Uge: " & Date2Weeknumber(MonthCalendar1.SelectionStart) & " - " + MonthCalendar1.SelectionStart.ToShortDateString
        sde.Tag = datotodate(MonthCalendar1.SelectionStart)
        MonthCalendar1.Visible = False
        CountWeeks()
    End Sub

    ''' <summary>
    ''' Shows the inclusive day count divided by 7 and rounded, so 28 days shows 4 uger. The label
    ''' is cleared when either Tag is not numeric.
    ''' </summary>
    Private Sub CountWeeks()
        If IsNumeric(Start.Tag) AndAlso IsNumeric(Slut.Tag) Then
            Dim DiffDays As Long = DateDiff(DateInterval.Day, CDate(datetodato(Start.Tag, "")), CDate(datetodato(Slut.Tag, ""))) + 1
            Langde.Text = CInt(DiffDays / 7) & " uger"
        Else
            Langde.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Sends one IF NOT EXISTS insert per day from Start1 to Slut1 inclusive, so a 28-day period
    ''' sends 28 commands. New days get Lock '-' and empty codes. If Slut1 is before Start1,
    ''' DiffDays is negative and nothing is sent.
    ''' </summary>
    Public Sub OpretDatoer(ByVal Start1 As Date, ByVal Slut1 As Date)
        Dim DiffDays As Integer = DateDiff(DateInterval.Day, CDate(Start1), CDate(Slut1))
        For i As Integer = 0 To DiffDays
            SQL_command("  IF NOT EXISTS ( SELECT * FROM WishPlan " +
                         " WHERE Dato = " & datotodate(Start1.Date.AddDays(i)) &
                         " AND Lnogle = '" & Lokalnogle & "' " &
                         " AND Aplan = " & Plan_Wish_Planner.plannr & ") " &
                         "BEGIN " &
                         "INSERT INTO WishPlan (Dato,Lnogle,Aplan,Koder,Lock,Updated,Log_Function,UsersChoiceCode) VALUES(" & datotodate(Start1.Date.AddDays(i)) & ",'" & Lokalnogle & "'," & Plan_Wish_Planner.plannr & ",'','-','','','') " &
                         " End ", "", Nothing, True, "")
        Next
    End Sub

    ''' <summary>
    ''' Deletes the current grid row's period, but only when the message text contains slet, in any
    ''' case, and the user answers Yes.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If InStr(Tekst.Text.ToLower, "slet") > 0 Then
            Dim message As String = "Er du sikker på at du vil slette perioden?"
            Dim caption As String = "Slet?"
            Dim buttons As MessageBoxButtons = MessageBoxButtons.YesNo
            Dim result As System.Windows.Forms.DialogResult

            ' Displays the MessageBox.
            result = MessageBox.Show(sender, message, caption, buttons)

            If result = System.Windows.Forms.DialogResult.Yes Then
                Dim varSQL() As Object = SQL_con("select * from WishPlanAdmin where Aplan = " & Plan_Wish_Planner.plannr &
                             " and Lnogle = '" + Lokalnogle +
                             "' and Id1 = " + PeriodeDGV.CurrentRow.Cells("Id1").Value.ToString, "Ugeplanadmin", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, True, True, "", "")
                Dim ds As DataSet = varSQL(0)
                Dim da As SqlDataAdapter = varSQL(1)
                ' Deletion renames the key to Lokalnogle + SLET + the user's Id1, so the rows drop
                ' out of every query here that filters on Lokalnogle. They are not removed.
                ds.Tables("Ugeplanadmin").Rows(0).Item("Lnogle") = Lokalnogle + "SLET" & Logon_user.Id1
                SQL_SaveDataset(ds, da, "Ugeplanadmin", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, True, "", "", "")

                ' The WishPlan days within the period's range are renamed the same way.
                SQL_command("Update WishPlan Set Lnogle = '" + Lokalnogle + "SLET" & Logon_user.Id1 & "' where Lnogle = '" + Lokalnogle + "' and Aplan = " & Plan_Wish_Planner.plannr &
                        " and   Dato  >= " & ds.Tables("Ugeplanadmin").Rows(0).Item("PeriodeStart") &
                        " and Dato <= " & ds.Tables("Ugeplanadmin").Rows(0).Item("PeriodeSlut"), "", Nothing, True, "")
                ' User_CodesWish rows whose MondayDate falls inside the period are flagged with
                ' Del = '1'.
                SQL_command("Update User_CodesWish Set Del = '1' where Lnogle = '" + Lokalnogle + "' and Aplan = " & Plan_Wish_Planner.plannr &
                        " and   MondayDate  >= " & ds.Tables("Ugeplanadmin").Rows(0).Item("PeriodeStart") &
                        " and MondayDate <= " & ds.Tables("Ugeplanadmin").Rows(0).Item("PeriodeSlut"), "", Nothing, True, "")
                ' Passes the period's start and end, as integers, to DeleteNorm.
                DeleteNorm(0, CInt(ds.Tables("Ugeplanadmin").Rows(0).Item("PeriodeStart")), CInt(ds.Tables("Ugeplanadmin").Rows(0).Item("PeriodeSlut")), Plan_Wish_Planner.plannr, "", "", True, False, False, False)
                DeletetPeriode = True
                ' Reloads the grid so the renamed period no longer appears.
                Cancel_Click()
                MsgBox("Perioden er slettet")
            End If
        Else
            MsgBox("For at slette, skal der stå slet i 'Tekst til periode'")
        End If

    End Sub

    ''' <summary>
    ''' Closes the calendar without a choice as soon as the pointer leaves it.
    ''' </summary>
    Private Sub MonthCalendar1_MouseLeave(sender As Object, e As EventArgs) Handles MonthCalendar1.MouseLeave
        MonthCalendar1.Visible = False
    End Sub
End Class
