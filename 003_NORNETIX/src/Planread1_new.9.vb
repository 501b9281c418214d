' Shows a week plan read-only in DataGridView1 and DataGridView2 and keeps it current, fetching
' the user's Outlook/Exchange appointments on a BackgroundWorker. The constructor wires the
' worker. bw_DoWork fills exchange from Planread1_funk, bw_ProgressChanged updates OutlookLabel,
' and bw_RunWorkerCompleted moves exchange's fields into the search text, the ExchangePIX tooltip
' and OutlookImportetWeek. TimerUpdate compares each day's "andret" value with PlanAendret and
' reloads through Plan_udfyld when one differs. TypeListBox1 and CheckBox1 share
' HideFunctionDatagridview1 to filter rows by type. Day columns come in pairs: an odd column whose
' header Tag holds the date, followed by a column holding that day's codes.
Imports System.ComponentModel

Partial Public Class Planread1_new
    Inherits System.Windows.Forms.Form

    Private Sorter As String = "Sorter1"
    Private ShowPersonPhoneNumberOnPlanReadonly As Boolean = False
    Private SogtextSymbolExchange As String = ""
    ''' <summary>
    ''' True while some rows are hidden by the type filter. The type list, CheckBox1, the header
    ''' double-click and PictureBox4 all read or set it.
    ''' </summary>
    Private HideFunctionDatagridview1 As Boolean = True

    Private SortI_Fravaer As String = "Text"
    Private AllePaaPlan(7) As String
    Private NorneTix_Koder3uger(20) As String
    ''' <summary>
    ''' Seven entries, one per shown day. CellMouseMove indexes it by day, 0 for the first day
    ''' column through 6 for the last.
    ''' </summary>
    Private NorneTix_Koder(6) As String
    Private Dagens_vikar(6) As String
    Private Dagens_vikar_koder(6) As String
    Private dagenskoder_loaded As String = ""

    Private navnid(4000, 3) As String
    Private tjek As Integer = 0
    Private myDate As Date = Now
    Private nyplan As Integer = 0

    Private OverviewAllPermission As String = ""

    Private ShowOnlyAcceptPlans As Boolean = False


    Private startupcheck As Integer = 0
    Private Koder_Paa_Arbejdsplan As String = ""
    Private Lokaler(100, 1) As String
    ''' <summary>
    ''' Seven "andret" values, one per day of the shown week. TimerUpdate_Tick compares them with
    ''' the database row by row to spot changes.
    ''' </summary>
    Private PlanAendret(6) As String
    Private TaelSomAndenDag As String = ""
    Private VisAntalICelleBruger As String = ""
    Private dsAllPlanAdmin As New DataSet
    Private AktivFremmode As String = ","
    Private ImportFunktioen(500, 2) As String
    ''' <summary>
    ''' One menu shared by every right-click. DataGridView1_MouseClick clears it and rebuilds it
    ''' each time.
    ''' </summary>
    Dim contextMenuForColumn1 = New ContextMenu()

    Public Exchange_pos As String = ""
    Public Symbol_pos As String = ""
    Public SymbolInsertet As String = ""
    Public bw As New BackgroundWorker
    ''' <summary>
    ''' Replaced as a whole by bw_DoWork, so its declared size does not limit how many fields the
    ''' fetch returns.
    ''' </summary>
    Private exchange(1000) As String
    Private AllowPaintPrint As Boolean = False
    Dim PrintdgvHidden As String = "-"
    Dim PrintdgvHiddenUsed As String = "-"
    Dim PrintdgvNow As String = "-"

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        '#### BACKGROUNDWORKER
        bw.WorkerReportsProgress = True
        bw.WorkerSupportsCancellation = True


        ' bw is not declared WithEvents, so its handlers are attached here by hand.
        AddHandler bw.DoWork, AddressOf bw_DoWork
        AddHandler bw.ProgressChanged, AddressOf bw_ProgressChanged

        AddHandler bw.RunWorkerCompleted, AddressOf bw_RunWorkerCompleted
        '####
    End Sub
    Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        '########******************* Sker først *****************###########

        bw.ReportProgress("1")
        ' OutlookUpdatePlanLock lets only one calendar fetch run at a time. If it is already set,
        ' exchange is emptied, so the completed handler has nothing new to append.
        If OutlookUpdatePlanLock = False Then
            OutlookUpdatePlanLock = True

            ' The result is turned into text and split on Chr(253). Field 0 is search text, field
            ' 1 is tooltip text and field 2 is the imported week, as read by
            ' bw_RunWorkerCompleted.
            exchange = Planread1_funk.Er_bruger_optaget_I_Exchange _
             (Me.DataGridView1, navn, Maxnavnid1, DatoHelper.datetodato(Ugedato, ""), plannr, Outlookaftaler).ToString.Split(Chr(253))
            OutlookUpdatePlanLock = False
        Else
            exchange = New String() {""}
        End If


    End Sub
    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' Runs on the UI thread after bw_DoWork. When the fetch was cancelled, the grid, icon and
        ' week stay untouched.
        If CancelOutlookAftaler = False Then
            ' This appends and never clears, so each completed run adds its field 0 unless that
            ' text is already there.
            If InStr(SogtextSymbolExchange, exchange(0)) = 0 Then
                SogtextSymbolExchange += exchange(0)
            End If
            ' The count checks guard the optional fields. A locked-out run leaves only one empty
            ' field, yet the icon is still made visible and the grid repainted.
            If exchange.Count > 1 Then
                ExchangePIX.Tag = exchange(1)
                ToolTip1.SetToolTip(ExchangePIX, exchange(1))
            End If
            ExchangePIX.Visible = True
            DataGridView1.Refresh()

            If exchange.Count > 2 Then
                OutlookImportetWeek = exchange(2)
            End If
        End If


    End Sub

    Private Sub bw_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)

        ' The failure text replaces only the waiting message, so any other label text stays.
        If CancelOutlookAftaler = True Then
            If OutlookLabel.Text = "Henter aftaler i Outlook" Then
                OutlookLabel.Text = "Ikke muligt at hente Outlook aftaler"
            End If

        End If
        Try
            If CancelOutlookAftaler = False Then
                If Not OutlookAftalerHentet Is Nothing Then
                    ' Progress arrives as Chr(255)-separated text. "-1" then a time means
                    ' finished, and for example "3" and "10" shows "3 / 10 udført". Any exception,
                    ' such as "-1" with no second field, is swallowed and the label is left as it
                    ' was.
                    Dim s As String() = OutlookAftalerHentet.Split(Chr(255))
                    If s(0) = "-1" Then
                        OutlookLabel.Text = "Sidst opdateret: " & s(1)
                    Else
                        If s.Count > 1 Then
                            OutlookLabel.Text = s(0) & " / " & s(1) & " udført"
                        End If
                        If s.Count = 1 Then
                            If s(0) = "" Then
                                OutlookLabel.Text = ""
                            End If
                        End If
                    End If

                End If
                If CancelOutlookAftaler = True Then
                    OutlookLabel.Text = ""
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Acts as a one-shot. It repaints whichever grid is visible, then disables itself until
    ''' something enables it again.
    ''' </summary>
    Private Sub TimerScroll_Tick(sender As Object, e As EventArgs) Handles TimerScroll.Tick
        If DataGridView1.Visible = True Then
            DataGridView1.Refresh()

        Else
            DataGridView2.Refresh()

        End If
        TimerScroll.Enabled = False
    End Sub

    Private Sub ØnskePlanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OenskePlanToolStripMenuItem.Click, ØnskePlanToolStripMenuItem.Click
        ' Closing the default instance first makes the wish plan open fresh with the new plan
        ' number.
        Plan_wish.Close()

        Plan_wish.Plannr = CInt(plannr)

        Plan_wish.Show()
        Plan_wish.BringToFront()
    End Sub


    Private Sub TimerUpdate_Tick(sender As Object, e As EventArgs) Handles TimerUpdate.Tick

        ' Reads up to seven change stamps for the shown week, ordered by date, so row i lines up
        ' with PlanAendret(i).
        Dim SqlStr2 As String = _
            "SELECT TOP 7 andret FROM Ugeplan where Dato >= " & Ugedato & " and Dato <= " & Ugedato2 & " and Lnogle = '" & Replace(Lokalnogle, "'", "''") & _
            "' and Aplan = " & CInt(plannr) & " order by Dato"
        Dim dsUge As New DataSet
        dsUge = SQL_con(SqlStr2, "Plan", "Planread1 - timerupdate", Nothing, False, True, "", "")
        'Check the first seven days of the plan for updates
        If dsUge.Tables("Plan").Rows.Count = 0 Then
            Exit Sub
        End If

        Try
            ' During the hour after midnight on a Monday, if the shown week is not the current
            ' week, the form jumps to today's week and reloads. The change check is skipped on
            ' that tick.
            If Date.Now.DayOfWeek = DayOfWeek.Monday Then
                If Date.Now.Hour = 0 Then
                    If Ugedato <> datotodate(System.DateTime.Now) Then
                        MonthCalendar1.SelectionStart = System.DateTime.Now
                        MonthCalendar1.SelectionEnd = MonthCalendar1.SelectionStart
                        nyplan = 0
                        Datotop.Text = "Uge:" & Date2Weeknumber(MonthCalendar1.SelectionStart.Date) & " - " & MonthCalendar1.SelectionStart.Date
                        Ugedato = Datomandag(MonthCalendar1.SelectionStart.Date)

                        Plan_udfyld()
                        Exit Sub
                    End If
                End If
            End If
        Catch ex As Exception

        End Try


        ' This expects seven rows, one per day in date order, lined up with PlanAendret. Fewer
        ' rows are checked only as far as they go.
        For i As Integer = 0 To Math.Min(6, dsUge.Tables("Plan").Rows.Count - 1)
            If dsUge.Tables("Plan").Rows(i).Item("andret").ToString <> PlanAendret(i) Then

                'Immediate update of last change in planned day
                Dim tmp2 As Integer = DataGridView1.FirstDisplayedScrollingRowIndex
                Plan_udfyld()
                Try
                    DataGridView1.FirstDisplayedScrollingRowIndex = tmp2
                Catch ex As Exception

                End Try

                Exit Sub
            End If
        Next

    End Sub
    Private Sub PictureBox7_Click() Handles CheckBox1.MouseEnter, TypeListBox1.MouseEnter, PictureBox7.MouseClick

        TypePanel.Visible = True
        TypePanel.Height = 156
        TypePanel.Top = PictureBox7.Top
        TypePanel.Left = PictureBox7.Left
        TypePanel.BringToFront()

    End Sub

    Private Sub Mouse_form() Handles Me.MouseMove

        If TypePanel.Visible = True Then
            Dim MusPunkt As Point = Me.PointToClient(System.Windows.Forms.Control.MousePosition)
            Dim XPoint As Integer = MusPunkt.X
            Dim YPoint As Integer = MusPunkt.Y

            If XPoint < TypePanel.Left Or XPoint > TypePanel.Left + TypePanel.Width Or YPoint < TypePanel.Top Or YPoint > TypePanel.Top + TypePanel.Height Then
                TypePanel.Visible = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs on MouseUp. A row stays visible when its Type cell contains "|value|" for any checked
    ''' item. For example, Type "|2|5|" with item 5 checked stays shown. With nothing checked, every
    ''' row is hidden first and then shown again by the CheckBox1 reset.
    ''' </summary>
    Private Sub TypeListBox1_SelectedIndexChanged() Handles TypeListBox1.MouseUp
        Dim HideFunctioniTypeOverview As Boolean = False

        TypeListBox1.Visible = False

        For y As Integer = 0 To DataGridView1.Rows.Count - 1
            Dim ShowFunction As Boolean = False
            For i As Integer = 0 To TypeListBox1.Items.Count - 1
                If TypeListBox1.GetItemCheckState(i) = CheckState.Checked Then
                    ' SelectedValue is read from the selection, so each checked item is selected
                    ' in turn to get its value.
                    TypeListBox1.SelectedIndex = i
                    InStr(DataGridView1.Rows(y).Cells("Type").Value.ToString, "|" & TypeListBox1.SelectedValue & "|")

                    If InStr(DataGridView1.Rows(y).Cells("Type").Value.ToString, "|" & TypeListBox1.SelectedValue & "|") > 0 Then
                        ShowFunction = True
                        Exit For
                    End If

                End If
            Next
            If ShowFunction = True Then
                DataGridView1.Rows(y).Visible = True
            Else
                DataGridView1.Rows(y).Visible = False
                HideFunctioniTypeOverview = True
            End If

        Next

        TypeListBox1.Visible = True

        If HideFunctioniTypeOverview = True Then
            DataGridView1.Columns("Rum").HeaderText = "Funktioner (Skjulte funktioner)"
            HideFunctionDatagridview1 = True
        Else
            DataGridView1.Columns("Rum").HeaderText = "Funktioner"
            HideFunctionDatagridview1 = False
        End If

        ' CheckBox1 ends checked only when no type item is checked. In that case the show-all
        ' reset runs.
        CheckBox1.Checked = True
        For i As Integer = 0 To TypeListBox1.Items.Count - 1
            If TypeListBox1.GetItemCheckState(i) = CheckState.Checked Then
                CheckBox1.Checked = False
                Exit For
            End If
        Next
        If CheckBox1.Checked = True Then
            CheckBox1_CheckedChanged_1()
        End If


        ' Selects the first cell of the top visible row. -1 means no row is displayed.
        Dim i1 As Integer = DataGridView1.FirstDisplayedScrollingRowIndex

        If i1 > -1 Then
            DataGridView1.Rows(i1).Cells(0).Selected = True
        End If

    End Sub

    ''' <summary>
    ''' Resets the filter. It shows every row, clears the hidden-rows header note and unchecks every
    ''' type item.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged_1() Handles CheckBox1.MouseUp

        For y As Integer = 0 To DataGridView1.Rows.Count - 1
            DataGridView1.Rows(y).Visible = True
        Next

        CheckBox1.Checked = True
        DataGridView1.Columns("Rum").HeaderText = "Funktioner"
        HideFunctionDatagridview1 = False
        For i As Integer = 0 To TypeListBox1.Items.Count - 1
            If TypeListBox1.GetItemCheckState(i) = CheckState.Checked Then
                TypeListBox1.SelectedIndex = i
                TypeListBox1.SetItemChecked(i, False)
            End If
        Next
    End Sub

    Private Sub DataGridView1_CellMousedobbultClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) _
    Handles DataGridView1.CellMouseDoubleClick

        ' Only a double-click on the header of column 0 toggles the flag.
        If e.ColumnIndex = 0 AndAlso e.RowIndex = -1 Then
            If HideFunctionDatagridview1 = False Then
                HideFunctionDatagridview1 = True
            Else
                HideFunctionDatagridview1 = False
            End If
            Hide_Function()
        End If
    End Sub
    ''' <summary>
    ''' Acts only when the flag is False, by showing all rows and unchecking the type items. When it
    ''' is True, only the header text is reset and the rows stay as they are.
    ''' </summary>
    Private Sub Hide_Function()
        DataGridView1.Columns("Rum").HeaderText = "Funktioner"
        For y As Integer = 0 To DataGridView1.Rows.Count - 1
            If HideFunctionDatagridview1 = False Then

                DataGridView1.Rows(y).Visible = True
                CheckBox1.Checked = True
                For i As Integer = 0 To TypeListBox1.Items.Count - 1
                    If TypeListBox1.GetItemCheckState(i) = CheckState.Checked Then
                        TypeListBox1.SelectedIndex = i
                        TypeListBox1.SetItemChecked(i, False)
                    End If
                Next
            End If
        Next
    End Sub

    Private Sub PictureBox7_Click(sender As Object, e As MouseEventArgs)

    End Sub

    Public Sub PictureBox4_Click() Handles PictureBox4.Click
        If HideFunctionDatagridview1 = True Then
            TjekStatus("0", False)
        Else
            TjekStatus("0", True)
        End If

    End Sub

    Private Sub OversigtToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OversigtToolStripMenuItem.Click, OversigtToolStripMenuItem1.Click
        Cursor = Cursors.WaitCursor

        ' Sets properties on the default instance of the overview form before showing it. The
        ' week's Monday date is passed both as Dat and as DatoPaaEksternPlan.
        Plan_new_OversigtLon.Plannr = plannr

        Plan_new_OversigtLon.Dat = CInt(Ugedato)
        Plan_new_OversigtLon.DatoPaaEksternPlan = CInt(Ugedato)
        Plan_new_OversigtLon.ShowOnlyAcceptPlans = ShowOnlyAcceptPlans
        Plan_new_OversigtLon.Show()
        Cursor = Cursors.Default
    End Sub

    Private Sub VagtseddlerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VagtseddlerToolStripMenuItem.Click

        ' Needs a logged-on user. Any open AfvigerSkema or AfvigerV2 is closed so that the shown
        ' AfvigerV2 starts with this plan number in its Tag.
        If Not Logon_user Is Nothing Then
            If AfvigerSkema.Created Then
                AfvigerSkema.Close()
            End If

            AfvigerSkema.Tag = ""
            If AfvigerV2.Created Then
                AfvigerV2.Close()
            End If

            AfvigerV2.Tag = ""
            AfvigerV2.Tag = plannr
            AfvigerV2.Show()
        Else
            MsgBox("Du skal logge ind, for at bruge denne funktion")
            Loginform.BringToFront()
        End If

    End Sub

    Private Sub DataGridView1_CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellMouseEnter
        Try
            Dim LoginUserTekst As String = ""
            ' Day columns only. When a user is logged on and the header Tag is a numeric date,
            ' that user's wish-plan text for the day is appended to the tooltip.
            If e.RowIndex > -1 AndAlso e.ColumnIndex > 0 Then
                If Not Logon_user Is Nothing Then
                    If IsNumeric(DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag) Then
                        Dim sql As String = _
                        "SELECT Top 1 * FROM WishPlanTekst where   Dato = " & DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag & " and Id11 = " & Logon_user.Id1 & _
                       " and Tekst <> '' and Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Aplan = " & plannr

                        Dim dsPlanWish As New DataSet
                        dsPlanWish = SQL_con(sql, "PlanWishTekst", Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & " " & Reflection.MethodBase.GetCurrentMethod.Name, Nothing, False, True, "", "")
                        If dsPlanWish.Tables("PlanWishTekst").Rows.Count = 1 Then
                            LoginUserTekst = vbNewLine & vbNewLine & "Din tekst fra ØnskePlan:" & vbNewLine & dsPlanWish.Tables("PlanWishTekst").Rows(0).Item("Tekst").ToString
                        End If
                    End If
                End If
                ' Show Name as tooltipp
                If Not DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex + 1).Value.ToString = "" AndAlso InStr(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex + 1).Value.ToString, "[*") = 0 Then
                    Dim cellKode As String = SorterCelle(CStr(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex + 1).Value), SortI_Fravaer, "")

                    ' Names are shown only when the column date is at most LookBackDays days old,
                    ' default 1. Future dates give negative days and always qualify. For a date 3
                    ' days back with a lookback of 1, no tooltip is set and the previous one
                    ' remains.
                    Dim FremmodeLookbackInDays As Integer = 1
                    If IsNumeric(DGV1ST(e.RowIndex).LookBackDays) Then
                        FremmodeLookbackInDays = CInt(DGV1ST(e.RowIndex).LookBackDays)
                    End If
                    If Not DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag Is Nothing Then
                        Dim TimeDiff As System.TimeSpan = Now.Subtract(datetodato(CStr(DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag), ""))
                        If TimeDiff.Days <= FremmodeLookbackInDays Then
                            ToolTip1.SetToolTip(DataGridView1, nr2navn(cellKode, DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag.ToString,
                                                                       DataGridView1.Rows(e.RowIndex).Cells("Fremmode_kategori").Value.ToString, True) & LoginUserTekst)
                        End If
                    End If


                Else
                    ToolTip1.SetToolTip(DataGridView1, DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText + LoginUserTekst)

                End If


            End If
            ' LoginUserTekst is filled only for day columns, so column 0 shows its own tooltip
            ' text alone.
            If e.RowIndex > -1 AndAlso e.ColumnIndex = 0 Then
                ToolTip1.SetToolTip(DataGridView1, DataGridView1.Rows(e.RowIndex).Cells(0).ToolTipText + LoginUserTekst)
            End If
        Catch ex As Exception

        End Try


    End Sub

    Private Sub PrintPersonligPlaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintPersonligPlaToolStripMenuItem.Click
        ' A new instance is made on every click, owned by this form and given the plan number in
        ' Tag.
        Dim PrintCol As New Plan_Personlig
        PrintCol.Owner = Me
        PrintCol.Tag = plannr
        PrintCol.Show()
    End Sub


    Private Sub KompetenceOversigtToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KompetenceOversigtToolStripMenuItem.Click

        ' Closing first makes the competence form open fresh in read-only mode for this plan.
        Kompetence.Close()

        Kompetence.Plannr = plannr

        Kompetence.ReadonlyPlan = True

        Kompetence.Show()
        Kompetence.BringToFront()
    End Sub

    Private Sub CheckIndToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckIndToolStripMenuItem.Click

        ' Placed 130 pixels from the top and 40 pixels in from this form's right edge.
        Dim Form_CheckIn As New CheckIn

        Form_CheckIn.Owner = Me

        Form_CheckIn.Show()
        Form_CheckIn.Top = 130
        Form_CheckIn.Left = Me.Width - CheckIn.Width - 40
    End Sub

    Private Sub CheckBoxFremmodte_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxFremmodte.CheckedChanged

        ' Both grids are repainted so their drawing reflects the new checkbox state.
        DataGridView1.Refresh()
        DataGridView2.Refresh()
    End Sub

    Private Sub TimerCheckIn_Tick(sender As Object, e As EventArgs) Handles TimerCheckIn.Tick

        Try
            ' Columns 1 and 13 hold the first and last day dates. When attendance display is on,
            ' today's CheckIn text is read, and the grid is repainted only if that text changed.
            ' Errors are ignored.
            If (CheckBoxFremmodte.Checked = True AndAlso datotodate(System.DateTime.Now) >= DataGridView1.Columns(1).HeaderCell.Tag) _
            OrElse (CheckBoxFremmodte.Checked = True AndAlso datotodate(System.DateTime.Now) <= DataGridView1.Columns(13).HeaderCell.Tag) Then
                Dim SqlStr2 As String = _
                    "SELECT TOP 1 * FROM Ugeplan where Dato = " & datotodate(System.DateTime.Now) & " and Lnogle = '" & Replace(Lokalnogle, "'", "''") & _
                    "' and Aplan = " & plannr & " order by Dato"
                Dim dsUge As New DataSet
                dsUge = SQL_con(SqlStr2, "Ugeplan", "plan_new udfyld henter plan ind 7 dage", Nothing, False, False, "", "")


                If Not dsUge Is Nothing AndAlso dsUge.Tables("Ugeplan").Rows.Count = 1 Then
                    If Not CheckInCodes = dsUge.Tables("Ugeplan").Rows(0).Item("CheckIn").ToString Then
                        CheckInCodes = dsUge.Tables("Ugeplan").Rows(0).Item("CheckIn").ToString
                        DataGridView1.Refresh()
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub DataGridView1_CellMouseMove(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseMove

        ' Holding Ctrl while over a day header shows the timeline chart. Any other move hides it.
        If (e.RowIndex = -1 AndAlso e.ColumnIndex > 0) And My.Computer.Keyboard.CtrlKeyDown = True Then
            Plan_New_TimeLine.Dato = DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag

            Plan_New_TimeLine.NewChart(Chart1)
            Dim Kolonne1 As Integer = e.ColumnIndex
            ' Maps a date column to its day index. For example, column 1 gives 0 and column 5
            ' gives (6 / 2) - 1 = 2, the third day, which selects that day's NorneTix_Koder entry.
            Kolonne1 = CInt((Kolonne1 + 1) / 2 - 1)
            Dim Nr_Raekke As String = ""
            ' With no type filter the chart counts "AllNames". Otherwise it gets a dash-joined
            ' list of the visible rows whose Fremmode_kategori is "0", such as "-12-40-".
            If CheckBox1.Checked Then
                Nr_Raekke = "AllNames"
            Else
                Nr_Raekke = "-"
                For y As Integer = 0 To DataGridView1.Rows.Count - 1
                    If DataGridView1.Rows(y).Visible Then
                        If DataGridView1.Rows(y).Cells("Fremmode_kategori").Value = "0" Then
                            Nr_Raekke += DataGridView1.Rows(y).Cells("Nr").Value & "-"
                        End If

                    End If
                Next
            End If

            Cursor = Cursors.WaitCursor
            ' The array holds at least 401 entries and at least one per grid row.
            Dim DGV1 = New Plan_new.Datagridview1Structure(Math.Max(400, DataGridView1.Rows.Count - 1)) {}

            For i As Integer = 0 To DataGridView1.Rows.Count - 1
                DGV1(i).Nr = DataGridView1.Rows(i).Cells("NR").Value.ToString
            Next

            Plan_New_TimeLine.Count(Chart1, DataGridView1, DGV1, plannr, DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag, Helligdage,
                                    NorneTix_Koder(Kolonne1), Nr_Raekke)
            Chart1.Width = 800
            Chart1.Top = DataGridView1.Top + 25

            ' The hovered header cell is used only to get the column's left edge on screen.
            Dim rect As Rectangle = Me.DataGridView1.GetCellDisplayRectangle(e.ColumnIndex, -1, True)
            Dim linLeft As Integer = rect.Left + DataGridView1.Left
            ' The 800-pixel chart starts at the column. If it would pass the form's right edge it
            ' is pinned there instead: with a width of 1200 and linLeft 600, Left becomes 400.
            If linLeft + Chart1.Width <= Me.Width Then
                Chart1.Left = linLeft
            Else
                Chart1.Left = Me.Width - 800
            End If
            Cursor = Cursors.Default
            Chart1.Visible = True

        Else
            Chart1.Visible = False

        End If
    End Sub

    Private Sub LoginButton_click() Handles LoginButton.Click
        ' The button doubles as logout. Any text other than "Login" resets it and sets
        ' CheckInCardReg to -1.
        If LoginButton.Visible = True Then
            If LoginButton.Text = "Login" Then
                Dim Planread_new_login As New Planread_new_login

                Planread_new_login.Owner = Me
                Planread_new_login.Tag = plannr
                Planread_new_login.Show()

            Else
                LoginButton.Text = "Login"
                CheckInCardReg = -1
            End If
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Reloads the whole plan by hand, the same way the timers do.
        Plan_udfyld()
    End Sub



    Private Sub DataGridView1_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles DataGridView1.CellValueNeeded

    End Sub

    ''' <summary>
    ''' Right-click on a day cell of a plan that lets staff change it themselves (LoginButton
    ''' shown): the logged-on user can put himself in or out of the function that day, or change
    ''' his text there (Planread1_funk).
    ''' </summary>
    Private Sub DataGridView1_MouseClick(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseClick
        If e.Button <> MouseButtons.Right OrElse Logon_user Is Nothing OrElse Not LoginButton.Visible Then Exit Sub
        Dim h As DataGridView.HitTestInfo = DataGridView1.HitTest(e.X, e.Y)
        ' Columns 1 to 14 are the seven day pairs. Row headers and other columns give no menu.
        If h.RowIndex < 0 OrElse h.ColumnIndex < 1 OrElse h.ColumnIndex > 14 Then Exit Sub
        ' Normalises the click to the day's date column. For example, a click on column 4 gives c
        ' = 3, so the date comes from column 3 and the codes from column 4.
        Dim c As Integer = If(h.ColumnIndex Mod 2 = 1, h.ColumnIndex, h.ColumnIndex - 1)
        Dim Nr As String = DGV1ST(h.RowIndex).Nr
        Dim Dato As String = DataGridView1.Columns(c).HeaderCell.Tag.ToString
        ' The user counts as in the function when the code cell contains the user's Id1 in
        ' brackets, for example "[17]".
        Dim Med As Boolean = InStr(If(DataGridView1.Rows(h.RowIndex).Cells(c + 1).Value, "").ToString, "[" & Logon_user.Id1 & "]") > 0
        contextMenuForColumn1.MenuItems.Clear()
        ' The '#'-joined Tag carries the wanted state (True to insert), plan, user, row Nr, date,
        ' a fixed False and OverviewAllPermission for InsertMe.
        contextMenuForColumn1.MenuItems.Add(New MenuItem(If(Med, "Fjern mig", "Indsæt mig"), AddressOf Planread1_funk.InsertMe) With {.Tag = (Not Med).ToString & "#" & plannr & "#" & Logon_user.Id1 & "#" & Nr & "#" & Dato & "#False#" & OverviewAllPermission})
        ' The text option appears only when the user is already in the function. Its Tag is joined
        ' with '|' instead.
        If Med Then contextMenuForColumn1.MenuItems.Add(New MenuItem("Tekst...", AddressOf Planread1_funk.InsertMeTextAfter) With {.Tag = plannr & "|" & Logon_user.Id1 & "|" & Nr & "|" & Dato})
        contextMenuForColumn1.Show(Me, PointToClient(Control.MousePosition))
    End Sub

    ''' <summary>A click in a grid closes the open function description and room panel.</summary>
    Private Sub DataGridView1_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseClick
        If e.Button = MouseButtons.Left AndAlso e.ColumnIndex > 0 Then Beskrivelse_panel.Visible = False : Vis_Rum_Bookinger.Visible = False
    End Sub

    Private Sub DataGridView2_MouseClick(sender As Object, e As MouseEventArgs) Handles DataGridView2.MouseClick
        ' Clicks in column 0 keep the panels open.
        If e.Button = MouseButtons.Left AndAlso DataGridView2.HitTest(e.X, e.Y).ColumnIndex <> 0 Then Beskrivelse_panel.Visible = False : Vis_Rum_Bookinger.Visible = False
    End Sub

    Private Sub RumDGV_MouseClick(sender As Object, e As MouseEventArgs) Handles RumDGV.MouseClick
        ' Any click in the room grid closes the room bookings panel.
        Vis_Rum_Bookinger.Visible = False
    End Sub
End Class
