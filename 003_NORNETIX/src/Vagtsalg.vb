' A Windows Forms window where the logged-on employee sees the open shifts offered on one work
' plan and marks each as wanted or not wanted. Start picks the plan, loads the offers with the
' user's earlier answers and fills VTSdgv with one row per offer. Entering a row sets Dateman1,
' and its TextChanged handler draws the user's own shifts over three weeks around the chosen shift
' in dgvm1, dgv0 and dgv1. Ticking a checkbox runs InsertRemoveInt or InsertRemoveNotInt, which
' save to Vagtersalg or VagtersalgIkkeInt and keep the two answers mutually exclusive.
Imports System.Data.SqlClient

Public Class Vagtsalg

    ''' <summary>
    ''' Read from the plan row in Start; when True, the three-week view shows only weeks whose first
    ''' Ugeplan row has a non-empty Godkendt value.
    ''' </summary>
    Dim ShowOnlyAcceptPlans As Boolean = False
    ''' <summary>
    ''' True while Start builds the grid, so the CellEnter handler ignores the cell changes that
    ''' loading and filtering cause.
    ''' </summary>
    Dim Loading As Boolean = False


    ''' <summary>
    ''' The whole form is built here, once, on load.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Cursor = Cursors.WaitCursor
        Start()
        Me.BringToFront()
    End Sub
    ''' <summary>
    ''' Builds all grid columns, works out the plan, loads the offers and answers, then hands over
    ''' to the filter and the three-week view. If the user is on no usable plan, Plannr stays empty
    ''' and only the columns are built.
    ''' </summary>
    Private Sub Start()
        Loading = True

        Me.Cursor = Cursors.WaitCursor
        Me.Refresh()
        ' The three grids show three consecutive Monday-to-Sunday weeks: the week before the
        ' chosen shift, its own week and the week after.
        dgvm1.Columns.Add("Mandag", "Mandag")
        dgvm1.Columns.Add("Tirsdag", "Tirsdag")
        dgvm1.Columns.Add("Onsdag", "Onsdag")
        dgvm1.Columns.Add("Torsdag", "Torsdag")
        dgvm1.Columns.Add("Fredag", "Fredag")
        dgvm1.Columns.Add("Lørdag", "Lørdag")
        dgvm1.Columns.Add("Søndag", "Søndag")

        dgv0.Columns.Add("Mandag", "Mandag")
        dgv0.Columns.Add("Tirsdag", "Tirsdag")
        dgv0.Columns.Add("Onsdag", "Onsdag")
        dgv0.Columns.Add("Torsdag", "Torsdag")
        dgv0.Columns.Add("Fredag", "Fredag")
        dgv0.Columns.Add("Lørdag", "Lørdag")
        dgv0.Columns.Add("Søndag", "Søndag")

        dgv1.Columns.Add("Mandag", "Mandag")
        dgv1.Columns.Add("Tirsdag", "Tirsdag")
        dgv1.Columns.Add("Onsdag", "Onsdag")
        dgv1.Columns.Add("Torsdag", "Torsdag")
        dgv1.Columns.Add("Fredag", "Fredag")
        dgv1.Columns.Add("Lørdag", "Lørdag")
        dgv1.Columns.Add("Søndag", "Søndag")


        dgvm1.Columns("Mandag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgvm1.Columns("Tirsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgvm1.Columns("Onsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgvm1.Columns("Torsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgvm1.Columns("Fredag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgvm1.Columns("Lørdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgvm1.Columns("Søndag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgv0.Columns("Mandag").HeaderCell.Style.SelectionBackColor = Color.Chocolate
        dgv0.Columns("Mandag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv0.Columns("Tirsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv0.Columns("Onsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv0.Columns("Torsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv0.Columns("Fredag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv0.Columns("Lørdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv0.Columns("Søndag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter


        dgv1.Columns("Mandag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv1.Columns("Tirsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv1.Columns("Onsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv1.Columns("Torsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv1.Columns("Fredag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv1.Columns("Lørdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv1.Columns("Søndag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter


        ' VTSdgv layout by index: 0 Dato, 1 Tekst, 2 Type, 3 Int., 4 Ikke int., 5 Tilføjelse, then
        ' hidden 6 Date, 7 Dateman, 8 r, 9 Kompetence, 10 VagtID. Other methods reach columns 3, 4
        ' and 5 by number, so adding or reordering columns breaks them.
        VTSdgv.Columns.Add("Dato", "Dato")
        VTSdgv.Columns("Dato").Visible = True
        VTSdgv.Columns(0).Width = CInt("200")
        VTSdgv.Columns(0).ReadOnly = True

        VTSdgv.Columns.Add("Tekst", "")
        VTSdgv.Columns("Tekst").Visible = True
        VTSdgv.Columns("Tekst").Width = CInt("100")
        VTSdgv.Columns("Tekst").ReadOnly = True

        VTSdgv.Columns.Add("Type", "Vagt (tilmeldte / behov)")

        VTSdgv.Columns("Type").Width = CInt("140")
        VTSdgv.Columns("Type").ReadOnly = True

        ' Becomes index 3 because three columns already exist; the name is set afterwards through
        ' that index.
        Dim Slet As New DataGridViewCheckBoxColumn(False)
        VTSdgv.Columns.Add(Slet)

        VTSdgv.Columns(3).Width = CInt("35")
        VTSdgv.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
        VTSdgv.Columns(3).DefaultCellStyle.BackColor = Color.LightGreen
        VTSdgv.Columns(3).Name = "Int."
        VTSdgv.Columns(3).ToolTipText = "Interesseret i vagten"


        Dim Slet1 As New DataGridViewCheckBoxColumn(False)
        VTSdgv.Columns.Add(Slet1)
        VTSdgv.Columns(4).Width = CInt("35")
        VTSdgv.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
        VTSdgv.Columns(4).DefaultCellStyle.BackColor = Color.Red
        VTSdgv.Columns(4).Name = "Ikke int."
        VTSdgv.Columns(4).ToolTipText = "Ikke interesseret i vagten"

        VTSdgv.Columns.Add("Tilføjelse", "Tilføjelse")
        VTSdgv.Columns("Tilføjelse").Width = CInt("215")

        ' Date holds the raw shift date from the database, Dateman the start of the three-week
        ' view; both are read back when a row is entered.
        VTSdgv.Columns.Add("Date", "Date")
        VTSdgv.Columns.Add("Dateman", "Dateman")

        VTSdgv.Columns("Date").Visible = False

        VTSdgv.Columns("Dateman").Visible = False


        ' r holds the room (Rum) number, Kompetence the skill check result and VagtID the offer's
        ' Id1; the save methods build their WHERE clauses from these.
        VTSdgv.Columns.Add("r", "r")
        VTSdgv.Columns("r").Visible = False
        VTSdgv.Columns.Add("Kompetence", "Kompetence")
        VTSdgv.Columns("Kompetence").Visible = False
        VTSdgv.Columns.Add("VagtID", "VagtID")
        VTSdgv.Columns("VagtID").Visible = False
        Dim aktivePlaner As String
        ansat.Text = Logon_user.Navn
        ' Plan numbers are matched inside this string as "-n-", so it is expected to wrap each
        ' number in dashes.
        aktivePlaner = FindActivePlans()
        ' Only plan numbers 0 to 100 are tried; a plan is kept when the user is a fixed hourly
        ' employee on it and it is active.
        For l As Integer = 0 To 100
            If Ansat_I_Fremtid_Som_Fast_Timelønnede_Paa_Min_1_Plan_UdenAutomatiskoprettelse(CStr(l), Logon_user.PlanAnsat) = "Ja" Then
                If InStr(aktivePlaner, "-" + CStr(l) + "-") > 0 Then
                    Plannr.Text += CStr(l) + "-"
                End If
            End If
        Next



        ' Drops the trailing dash, e.g. plans 3 and 7 give "3-7-" and then "3-7".
        If Not Plannr.Text = "" Then
            Plannr.Text = Plannr.Text.Substring(0, Plannr.Text.Length - 1)
            ' The form's Tag can carry a preselected plan number; an empty Tag leaves the choice
            ' to the user, and a plan the user is not on closes the form.
            If Not Me.Tag.ToString = "" Then
                If InStr("-" + Plannr.Text + "-", "-" & Me.Tag & "-") > 0 Then
                    Plannr.Text = Me.Tag
                Else
                    MsgBox("Du kan ikke tage vagter på denne plan")
                    Me.Close()
                    Exit Sub
                End If
            End If
            ' A dash left in the text means more than one plan, so the user chooses one.
            If InStr(Plannr.Text, "-") > 0 Then
                ' MsgBox_custom takes its prompt and options through the shared svar string:
                ' question, a number, then pairs of values separated by "|". After the dialog
                ' closes, the same field holds the answer, which becomes the plan number.
                MsgBox_custom.svar = "På hvilken arbejdsplan vil du se ledige vagter?|160|"
                For j As Integer = 0 To MaxPlaner
                    ' Padding both sides with dashes keeps plan 1 from matching inside 11 or 21.
                    If InStr("-" + Plannr.Text + "-", "-" + Planer(j, 0) + "-") > 0 Then
                        MsgBox_custom.svar += Planer(j, 0) + "|" + Planer(j, 1) + "|"
                    End If
                Next
                Dim valgForm As New MsgBox_custom
                valgForm.ShowDialog()
                Plannr.Text = MsgBox_custom.svar
            End If
            Id1.Text = Logon_user.Id1
            Dim ds1 As New DataSet
            Dim ds2 As New DataSet
            Dim ds3 As New DataSet
            Dim ds4 As New DataSet

            Dim dat As DateTime = Date.Now
            Dim tlf As DateTime = Date.Now

            Dim tekst1 As String = ""

            Dim IO As Boolean = False


            Dim antal As Integer = 0

            Dim dagetur As String = ""

            ' ds4 holds every employee's pending interest (IndsatDato = 0) in the plan from today
            ' on; it is only counted, to show how many have signed up for each offer.
            ds4 = SQL_con("SELECT * FROM Vagtersalg where  dato >= " & datotodate(Date.Now) & " and [Plan] = " & Plannr.Text & " and Lnogle = '" & Lokalnogle & "' and IndsatDato = 0  ", "VagtTilbyd", "Vagtersalg Form1_Load", Nothing, False, True, "", "")
            Dim ds5 As New DataSet

            ' Reads Rows(0) directly, so a plan row for this Lnogle and id must exist; the flag is
            ' compared as the text "True".
            If DirectCast(SQL_con("Select TOP 1 ShowOnlyAcceptPlans from [plan] where Lnogle = '" + Lokalnogle + "' and id = " + CStr(CInt(Plannr.Text)), "Plan", "Planread1 Plan_udfyld", Nothing, False, True, "", ""), DataSet).Tables("Plan").Rows(0)("ShowOnlyAcceptPlans").ToString() = "True" Then
                ShowOnlyAcceptPlans = True
            Else
                ShowOnlyAcceptPlans = False
            End If

            ' ds3 is the list of open offers: each offer is joined to the Ugeplanadmin function of
            ' the same room and plan whose Funktions_Start to Funktions_Slut span covers the offer
            ' date. Offers with Antal 0 or dated before today are left out, and rows come back in
            ' date order, which sets the order of the grid.
            ds3 = SQL_con("SELECT Vagtersalgtilbyd.Id1, Vagtersalgtilbyd.Lnogle, Vagtersalgtilbyd.[Plan], Vagtersalgtilbyd.Dato, Vagtersalgtilbyd.Datoudlob, Vagtersalgtilbyd.Rum, " &
                    " Vagtersalgtilbyd.Rumtype, Vagtersalgtilbyd.Tekst, Vagtersalgtilbyd.Antal, Ugeplanadmin_1.Navn, Ugeplanadmin_1.Farve_baggrund_funktion " &
                    " FROM Ugeplanadmin AS Ugeplanadmin_1 INNER JOIN " &
                    " Vagtersalgtilbyd ON Ugeplanadmin_1.Nr = Vagtersalgtilbyd.Rum AND Ugeplanadmin_1.Lnogle = Vagtersalgtilbyd.Lnogle AND " &
                    " Ugeplanadmin_1.Aplan = Vagtersalgtilbyd.[Plan] and  Ugeplanadmin_1.Funktions_Start <= Vagtersalgtilbyd.Dato and Ugeplanadmin_1.Funktions_Slut >= Vagtersalgtilbyd.Dato" &
                    " where  Dato >= " & datotodate(Date.Now.ToShortDateString) & "  and Vagtersalgtilbyd.[Plan] = " & Plannr.Text & " and Vagtersalgtilbyd.Lnogle = '" & Lokalnogle & "' and Vagtersalgtilbyd.Antal > 0 order by Vagtersalgtilbyd.Dato", "Vagt", "Vagtersalg Form1_Load", Nothing, False, True, "", "")
            ' ds2 holds the current user's "not interested" answers from today on.
            ds2 = SQL_con("SELECT  * FROM VagtersalgIkkeInt where [Plan] = " + Plannr.Text + " and Lnogle = '" + Lokalnogle + "' and Dato >= " & datotodate(DateTime.Now) & " and   Id11 = " & Logon_user.Id1 & " ", "Vagt", "Vagtersalg Form1_Load", Nothing, False, True, "", "")

            ' ds1 holds the current user's pending "interested" answers from today on.
            ds1 = SQL_con("SELECT * FROM Vagtersalg where [Plan] = " + Plannr.Text + " and Lnogle = '" + Lokalnogle + "' and Dato >= " & datotodate(DateTime.Now) & " and   Id11 = " & Logon_user.Id1 & " and IndsatDato = 0", "Vagt", "Vagtersalg Form1_Load", Nothing, False, True, "", "")
            Dim i1 As Integer
            ' One VTSdgv row is built per offer; i1 starts at 0 because Integer locals default to
            ' 0.
            While i1 < ds3.Tables("Vagt").Rows.Count
                tekst1 = ""
                IO = False
                For i As Integer = 0 To ds1.Tables("Vagt").Rows.Count - 1
                    ' AndAlso binds tighter than OrElse, so an answer matches on the same date and
                    ' room when its VagtID is empty or equals the offer's Id1. The loop does not
                    ' stop, so with several matches tekst1 keeps the last one's remark.
                    If ds1.Tables("Vagt").Rows(i).Item("Dato") = ds3.Tables("Vagt").Rows(i1).Item("Dato") AndAlso ds1.Tables("Vagt").Rows(i).Item("Rum") = ds3.Tables("Vagt").Rows(i1).Item("Rum") AndAlso ds1.Tables("Vagt").Rows(i).Item("VagtID").ToString = "" OrElse
                        ds1.Tables("Vagt").Rows(i).Item("Dato") = ds3.Tables("Vagt").Rows(i1).Item("Dato") AndAlso ds1.Tables("Vagt").Rows(i).Item("Rum") = ds3.Tables("Vagt").Rows(i1).Item("Rum") AndAlso ds1.Tables("Vagt").Rows(i).Item("VagtID") = ds3.Tables("Vagt").Rows(i1).Item("Id1") Then
                        IO = True
                        tekst1 = ds1.Tables("Vagt").Rows(i)("Tekst").ToString
                    End If
                Next
                Dim IO1 As Boolean = False
                For i As Integer = 0 To ds2.Tables("Vagt").Rows.Count - 1
                    ' Same matching rule for the "not interested" answers, but the first match is
                    ' enough, so the loop exits.
                    If ds2.Tables("Vagt").Rows(i).Item("Dato") = ds3.Tables("Vagt").Rows(i1).Item("Dato") AndAlso ds2.Tables("Vagt").Rows(i).Item("Rum") = ds3.Tables("Vagt").Rows(i1).Item("Rum") AndAlso ds2.Tables("Vagt").Rows(i).Item("VagtID").ToString = "" OrElse
                        ds2.Tables("Vagt").Rows(i).Item("Dato") = ds3.Tables("Vagt").Rows(i1).Item("Dato") AndAlso ds2.Tables("Vagt").Rows(i).Item("Rum") = ds3.Tables("Vagt").Rows(i1).Item("Rum") AndAlso ds2.Tables("Vagt").Rows(i)("VagtID").ToString = ds3.Tables("Vagt").Rows(i1).Item("Id1") Then
                        IO1 = True
                        Exit For
                    End If
                Next

                ' The room number repeated seven times with dashes, one entry per weekday, in the
                ' form HasUserKompThisDayNew takes.
                Dim WhereString As String = ds3.Tables("Vagt").Rows(i1).Item("Rum") & "-" & ds3.Tables("Vagt").Rows(i1).Item("Rum") & "-" & ds3.Tables("Vagt").Rows(i1).Item("Rum") & "-" & ds3.Tables("Vagt").Rows(i1).Item("Rum") & "-" & ds3.Tables("Vagt").Rows(i1).Item("Rum") & "-" & ds3.Tables("Vagt").Rows(i1).Item("Rum") & "-" & ds3.Tables("Vagt").Rows(i1).Item("Rum")
                Dim ShowKMod As Boolean = False
                ' The skill check is tried with Kompetence_alle first and then with Kompetence;
                ' either passing sets the hidden Kompetence cell, which the filter reads.
                ShowKMod = HasUserKompThisDayNew(Logon_user.Id1, Logon_user.Kompetence_alle, Plannr.Text, WhereString, (ds3.Tables("Vagt").Rows(i1).Item("Dato")))
                If ShowKMod = False Then
                    ShowKMod = HasUserKompThisDayNew(Logon_user.Id1, Logon_user.Kompetence, Plannr.Text, WhereString, (ds3.Tables("Vagt").Rows(i1).Item("Dato")))
                End If

                ' Datoudlob 0 is an offer without a deadline, as Vagtervalg_new reads it.
                Dim Udlob As Boolean = Val(ds3.Tables("Vagt").Rows(i1).Item("Datoudlob").ToString) > 0
                ' Without a deadline, timdif falls back to today, so timediff is zero and is never
                ' shown.
                Dim timdif As Date = If(Udlob, datetodato(ds3.Tables("Vagt").Rows(i1).Item("Datoudlob").ToString, ""), Date.Now)
                Dim timediff As TimeSpan = timdif.Date - Date.Now.Date

                ' dat is the shift date as a DateTime, used to find the start of the three-week
                ' view.
                dat = datetodato(ds3.Tables("Vagt").Rows(i1).Item("Dato"), "")

                ' Assigning the DayOfWeek enum to a String gives its number ("0" for Sunday to "6"
                ' for Saturday), hence the text tests. Each offset lands on the Monday of the week
                ' before the shift's week, e.g. a Thursday minus 10 days, or a Sunday minus 13
                ' days.
                dagetur = dat.DayOfWeek
                If dagetur = "1" Then
                    dagetur = "Mandag"
                    tlf = dat.AddDays(-7)
                End If
                If dagetur = "2" Then
                    dagetur = "Tirsdag"
                    tlf = dat.AddDays(-8)
                End If
                If dagetur = "3" Then
                    dagetur = "Onsdag"
                    tlf = dat.AddDays(-9)
                End If
                If dagetur = "4" Then
                    dagetur = "Torsdag"
                    tlf = dat.AddDays(-10)
                End If
                If dagetur = "5" Then
                    dagetur = "Fredag"
                    tlf = dat.AddDays(-11)
                End If
                If dagetur = "6" Then
                    dagetur = "Lørdag"
                    tlf = dat.AddDays(-12)
                End If
                If dagetur = "0" Then
                    dagetur = "Søndag"
                    tlf = dat.AddDays(-13)
                End If

                ' hent counts every employee's pending interest in this offer, using the same
                ' date, room and VagtID rule as above.
                Dim hent As Integer = 0
                Dim r As Integer = 0
                While r < ds4.Tables("VagtTilbyd").Rows.Count
                    If ds4.Tables("VagtTilbyd").Rows(r)("Rum").ToString = ds3.Tables("Vagt").Rows(i1).Item("Rum").ToString AndAlso ds4.Tables("VagtTilbyd").Rows(r)("Dato").ToString = ds3.Tables("Vagt").Rows(i1).Item("Dato").ToString AndAlso ds4.Tables("VagtTilbyd").Rows(r)("VagtID").ToString = "" OrElse
                        ds4.Tables("VagtTilbyd").Rows(r)("Rum").ToString = ds3.Tables("Vagt").Rows(i1).Item("Rum").ToString AndAlso ds4.Tables("VagtTilbyd").Rows(r)("Dato").ToString = ds3.Tables("Vagt").Rows(i1).Item("Dato").ToString AndAlso ds4.Tables("VagtTilbyd").Rows(r)("VagtID").ToString = ds3.Tables("Vagt").Rows(i1).Item("Id1").ToString Then
                        hent = hent + 1
                    End If
                    r += 1
                End While


                ' Values go in column order: display date with week number, offer text, "Rumtype (
                ' signed up / needed )", the two checkboxes, the saved remark, then the hidden raw
                ' date, view start (converted with datotodate), room, skill result and offer id.
                VTSdgv.Rows.Add(dagetur & " - " & datetodato(ds3.Tables("Vagt").Rows(i1).Item("Dato"), "") & " - Uge " & Date2Weeknumber(datetodato(ds3.Tables("Vagt").Rows(i1).Item("Dato"), "")), ds3.Tables("Vagt").Rows(i1).Item("Tekst").ToString, ds3.Tables("Vagt").Rows(i1).Item("Rumtype") & " ( " & hent & " / " & ds3.Tables("Vagt").Rows(i1).Item("Antal") & " )", IO, IO1, tekst1, ds3.Tables("Vagt").Rows(i1).Item("Dato"), datotodate(tlf.ToShortDateString), ds3.Tables("Vagt").Rows(i1).Item("Rum"), ShowKMod, ds3.Tables("Vagt").Rows(i1).Item("Id1"))
                ' antal equals the number of rows added so far, so antal - 1 is the row just
                ' added.
                antal += 1
                tekst1 = ""
                VTSdgv.AutoResizeRow(antal - 1)


                ' Without a deadline nothing is marked. A deadline on or before today, compared in
                ' datotodate's form, turns the date cell light green with an "expired" tooltip; a
                ' later one gets a tooltip with the days left.
                If Not Udlob Then
                ElseIf ds3.Tables("Vagt").Rows(i1).Item("Datoudlob").ToString <= datotodate(Date.Now) Then
                    VTSdgv.Rows(antal - 1).Cells("Dato").Style.BackColor = Color.LightGreen
                    VTSdgv.Rows(antal - 1).Cells("Dato").ToolTipText = "Er udløbet: " & datetodato(ds3.Tables("Vagt").Rows(i1).Item("Datoudlob").ToString, "")
                Else
                    VTSdgv.Rows(antal - 1).Cells("Dato").ToolTipText = "Udløber om " & timediff.TotalDays.ToString & " dage (" & datetodato(ds3.Tables("Vagt").Rows(i1).Item("Datoudlob").ToString, "") & ")"

                End If


                'Tilføj farve efter funktionsfarve
                If ds3.Tables("Vagt").Rows(i1).Item("Farve_baggrund_funktion").ToString = "" Then
                    VTSdgv.Rows(antal - 1).Cells("Type").Style.BackColor = Color.WhiteSmoke
                Else
                    ' The function's colour is read with ColorTranslator.FromHtml, so it must be
                    ' in a form that method accepts, such as "#RRGGBB" or a known colour name.
                    VTSdgv.Rows(antal - 1).Cells("Type").Style.BackColor = ColorTranslator.FromHtml(ds3.Tables("Vagt").Rows(i1).Item("Farve_baggrund_funktion").ToString)
                End If


                i1 += 1
            End While


            Me.WindowState = FormWindowState.Maximized

            ' Checking the two filter boxes raises CheckBox2_CheckedChanged when their value
            ' changes, which hides rows and moves the current cell while Loading still blocks the
            ' CellEnter handler.
            VisKoomp.Checked = True
            IkkeInt.Checked = True
            Loading = False
            ' Loading must be False before this direct call, otherwise the three-week view for the
            ' current row would never be drawn.
            VTSdgv_CellContentClick()
            Me.BringToFront()
        End If
        ' Reached on both paths, so the wait cursor set on load is always cleared.
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs on CellEnter and once directly from Start. It only sets the two date boxes; the drawing
    ''' happens in Dateman_TextChanged.
    ''' </summary>
    Private Sub VTSdgv_CellContentClick() Handles VTSdgv.CellEnter

        If Loading Then
            Exit Sub
        End If

        ' Clearing first makes the assignment below always change the text, so TextChanged fires
        ' even when the new row has the same view start as the last one.
        Dateman1.Text = ""


        ' With no current row, Y is -1 and nothing is shown.
        If VTSdgv.CurrentCellAddress.Y > -1 Then
        Else
            Exit Sub
        End If

        'VTSdgv.CurrentCellAddress.Y      row
        'VTSdgv.CurrentCellAddress.X      column

        Dateman.Text = VTSdgv.Rows(VTSdgv.CurrentCellAddress.Y).Cells("Dateman").Value
        ' The view spans 21 days: a view start on a Monday gives an end on the Sunday two weeks
        ' later, e.g. start + 20.
        Dim tlf As DateTime = datetodato(Dateman.Text, "")
        Dateman1.Text = datotodate(tlf.AddDays(20))

    End Sub

    ''' <summary>
    ''' Draws the user's own shifts for the 21 days from Dateman to Dateman1 and marks the chosen
    ''' offer in the middle week. It runs on every change of Dateman1, does nothing while the text
    ''' is empty, and reads the current VTSdgv row, so a row must be current.
    ''' </summary>
    Private Sub Dateman_TextChanged(sender As Object, e As EventArgs) Handles Dateman1.TextChanged

        If Not Dateman1.Text = "" Then


            dgvm1.Rows.Clear()
            dgv0.Rows.Clear()
            dgv1.Rows.Clear()


            Dim ds1 As New DataSet
            Dim ds3 As New DataSet
            ' Ugeplan is expected to have one row per day, each holding one "r" + function number
            ' column per function with the staff assigned to it.
            ds3 = SQL_con("SELECT * FROM Ugeplan where Dato >= " + Dateman.Text + " and Dato <= " + Dateman1.Text + " and Lnogle = '" + Lokalnogle + "' and Aplan = " + Plannr.Text + " order by Dato ", "Ugeplan", "vagtersalg Dateman_TextChanged", Nothing, False, True, "", "")
            ds1 = SQL_con("SELECT * FROM Ugeplanadmin where Aplan = " + Plannr.Text + " and Lnogle = '" + Lokalnogle + "'", "Ugeplanadmin", "vagtersalg Dateman_TextChanged", Nothing, False, True, "", "")
            ' One text slot per day of the view, 0 to 6 for the first week, 7 to 13 for the second
            ' and 14 to 20 for the third, each listing the user's functions that day.
            Dim Vis(21) As String
            Dim r As Integer = 0

            ' With some but not all days present and a first row dated after the view start, the
            ' first week is taken as missing and filling starts at slot 7. Example: 14 rows
            ' starting on the shift's Monday fill slots 7 to 20.
            If ds3.Tables("Ugeplan").Rows.Count > 0 AndAlso ds3.Tables("Ugeplan").Rows.Count < 21 Then
                If ds3.Tables("Ugeplan").Rows(0)("Dato") <> Dateman.Text Then
                    r = 7
                End If
            End If
            Dim god As Boolean = False
            Dim i As Integer
            ' r moves with each Ugeplan row, not with the row's date, so a missing day shifts the
            ' later days into earlier slots.
            While i < ds3.Tables("Ugeplan").Rows.Count AndAlso r < Vis.Length


                ' Slots 0, 7 and 14 are Mondays; the approval found there holds for the rest of
                ' that week.
                Select Case r
                    Case 0, 7, 14

                        If (Not ds3.Tables("Ugeplan").Rows(i)("Godkendt").ToString = "") Then
                            god = True
                        Else
                            god = False
                        End If
                End Select


                Dim fyld As Integer = 0
                ' Unapproved weeks are filled only when the plan does not restrict the view to
                ' approved plans.
                If god = True OrElse ShowOnlyAcceptPlans = False Then
                    While fyld < ds1.Tables("Ugeplanadmin").Rows.Count

                        ' Empty validity dates are widened to very early and very late dates in
                        ' the in-memory table, so later days see the filled values; the range test
                        ' compares them as text against the day's Dato.
                        If ds1.Tables("Ugeplanadmin").Rows(fyld)("Funktions_Start").ToString = "" Then
                            ds1.Tables("Ugeplanadmin").Rows(fyld)("Funktions_Start") = "20000101"
                        End If

                        If ds1.Tables("Ugeplanadmin").Rows(fyld)("Funktions_Slut").ToString = "" Then
                            ds1.Tables("Ugeplanadmin").Rows(fyld)("Funktions_Slut") = "30000101"
                        End If

                        If ds1.Tables("Ugeplanadmin").Rows(fyld)("Funktions_Start").ToString <= ds3.Tables("Ugeplan").Rows(i)("Dato").ToString AndAlso ds1.Tables("Ugeplanadmin").Rows(fyld)("Funktions_Slut").ToString >= ds3.Tables("Ugeplan").Rows(i)("Dato").ToString Then
                            ' The user appears in a function's cell as their Id1 in square
                            ' brackets; InStr returns a non-zero position when found, which If
                            ' treats as True.
                            If InStr(ds3.Tables("Ugeplan").Rows(i).Item("r" & ds1.Tables("Ugeplanadmin").Rows(fyld)("Nr")).ToString, "[" + Id1.Text + "]") Then
                                'Hvis besøgsfunktion
                                If ds1.Tables("Ugeplanadmin").Rows(fyld)("Fremmode_kategori").ToString = "2" Then
                                    ' For Fremmode_kategori 2, the text that follows the user's id
                                    ' in the cell is added after the function name.
                                    Vis(r) += ds1.Tables("Ugeplanadmin").Rows(fyld)("Navn").ToString & Get_text_after_userId1(ds3.Tables("Ugeplan").Rows(i).Item("r" & ds1.Tables("Ugeplanadmin").Rows(fyld)("Nr")).ToString, Id1.Text, True) & vbNewLine
                                Else
                                    Vis(r) += ds1.Tables("Ugeplanadmin").Rows(fyld)("Navn").ToString + vbNewLine
                                End If

                            End If
                        End If
                        fyld = fyld + 1

                    End While
                End If

                r += 1
                i += 1
            End While


            ' Column headers get the day name and the date, counted from the view start: dgvm1
            ' days 0 to 6, dgv0 days 7 to 13, dgv1 days 14 to 20.
            Dim dat As DateTime = datetodato(Dateman.Text, "")

            dgvm1.Columns("Mandag").HeaderCell.Value = "Mandag " + vbNewLine + CStr(dat.AddDays(0).Date)
            dgvm1.Columns("Tirsdag").HeaderCell.Value = "Tirsdag " + vbNewLine + CStr(dat.AddDays(1).Date)
            dgvm1.Columns("Onsdag").HeaderCell.Value = "Onsdag " + vbNewLine + CStr(dat.AddDays(2).Date)
            dgvm1.Columns("Torsdag").HeaderCell.Value = "Torsdag " + vbNewLine + CStr(dat.AddDays(3).Date)
            dgvm1.Columns("Fredag").HeaderCell.Value = "Fredag " + vbNewLine + CStr(dat.AddDays(4).Date)
            dgvm1.Columns("Lørdag").HeaderCell.Value = "Lørdag " + vbNewLine + CStr(dat.AddDays(5).Date)
            dgvm1.Columns("Søndag").HeaderCell.Value = "Søndag " + vbNewLine + CStr(dat.AddDays(6).Date)

            dgv0.Columns("Mandag").HeaderCell.Value = "Mandag " + vbNewLine + CStr(dat.AddDays(7).Date)
            dgv0.Columns("Tirsdag").HeaderCell.Value = "Tirsdag " + vbNewLine + CStr(dat.AddDays(8).Date)
            dgv0.Columns("Onsdag").HeaderCell.Value = "Onsdag " + vbNewLine + CStr(dat.AddDays(9).Date)
            dgv0.Columns("Torsdag").HeaderCell.Value = "Torsdag " + vbNewLine + CStr(dat.AddDays(10).Date)
            dgv0.Columns("Fredag").HeaderCell.Value = "Fredag " + vbNewLine + CStr(dat.AddDays(11).Date)
            dgv0.Columns("Lørdag").HeaderCell.Value = "Lørdag " + vbNewLine + CStr(dat.AddDays(12).Date)
            dgv0.Columns("Søndag").HeaderCell.Value = "Søndag " + vbNewLine + CStr(dat.AddDays(13).Date)

            dgv1.Columns("Mandag").HeaderCell.Value = "Mandag " + vbNewLine + CStr(dat.AddDays(14).Date)
            dgv1.Columns("Tirsdag").HeaderCell.Value = "Tirsdag " + vbNewLine + CStr(dat.AddDays(15).Date)
            dgv1.Columns("Onsdag").HeaderCell.Value = "Onsdag " + vbNewLine + CStr(dat.AddDays(16).Date)
            dgv1.Columns("Torsdag").HeaderCell.Value = "Torsdag " + vbNewLine + CStr(dat.AddDays(17).Date)
            dgv1.Columns("Fredag").HeaderCell.Value = "Fredag " + vbNewLine + CStr(dat.AddDays(18).Date)
            dgv1.Columns("Lørdag").HeaderCell.Value = "Lørdag " + vbNewLine + CStr(dat.AddDays(19).Date)
            dgv1.Columns("Søndag").HeaderCell.Value = "Søndag " + vbNewLine + CStr(dat.AddDays(20).Date)

            ' Week numbers of the view start, the selected shift and the view end.
            uge1.Text = Date2Weeknumber(datetodato(Dateman.Text, ""))
            uge2.Text = Date2Weeknumber(datetodato(VTSdgv.Rows(VTSdgv.CurrentCellAddress.Y).Cells("Date").Value, ""))
            uge3.Text = Date2Weeknumber(datetodato(Dateman1.Text, ""))

            ' Row 0 of dgvm1 and dgv0 shows the user's existing shifts for those two weeks.
            dgvm1.Rows.Add(Vis(0), Vis(1), Vis(2), Vis(3), Vis(4), Vis(5), Vis(6))
            dgvm1.AutoResizeRow(0)
            dgv0.Rows.Add(Vis(7), Vis(8), Vis(9), Vis(10), Vis(11), Vis(12), Vis(13))
            dgv0.AutoResizeRow(0)


            ' The middle-week slots are reused for a second dgv0 row that shows only the chosen
            ' offer.
            For j As Integer = 7 To 13
                Vis(j) = ""
            Next
            ' so stays 0 when no day matches, so then the Monday column is coloured below.
            Dim so As Integer


            ' Finds which day of the middle week holds the chosen shift, puts its Type text
            ' ("Rumtype ( signed up / needed )") there and records the column index in so.
            If dat.AddDays(7).Date = datetodato(VTSdgv.Rows(VTSdgv.CurrentCellAddress.Y).Cells("Date").Value, "") Then
                Vis(7) = VTSdgv.Rows(VTSdgv.CurrentCellAddress.Y).Cells("Type").Value.ToString
                so = 0
            End If
            If dat.AddDays(8).Date = datetodato(VTSdgv.Rows(VTSdgv.CurrentCellAddress.Y).Cells("Date").Value, "") Then
                Vis(8) = VTSdgv.Rows(VTSdgv.CurrentCellAddress.Y).Cells("Type").Value.ToString
                so = 1
            End If
            If dat.AddDays(9).Date = datetodato(VTSdgv.Rows(VTSdgv.CurrentCellAddress.Y).Cells("Date").Value, "") Then
                Vis(9) = VTSdgv.Rows(VTSdgv.CurrentCellAddress.Y).Cells("Type").Value.ToString
                so = 2
            End If
            If dat.AddDays(10).Date = datetodato(VTSdgv.Rows(VTSdgv.CurrentCellAddress.Y).Cells("Date").Value, "") Then
                Vis(10) = VTSdgv.Rows(VTSdgv.CurrentCellAddress.Y).Cells("Type").Value.ToString
                so = 3
            End If
            If dat.AddDays(11).Date = datetodato(VTSdgv.Rows(VTSdgv.CurrentCellAddress.Y).Cells("Date").Value, "") Then
                Vis(11) = VTSdgv.Rows(VTSdgv.CurrentCellAddress.Y).Cells("Type").Value.ToString
                so = 4
            End If
            If dat.AddDays(12).Date = datetodato(VTSdgv.Rows(VTSdgv.CurrentCellAddress.Y).Cells("Date").Value, "") Then
                Vis(12) = VTSdgv.Rows(VTSdgv.CurrentCellAddress.Y).Cells("Type").Value.ToString
                so = 5
            End If
            If dat.AddDays(13).Date = datetodato(VTSdgv.Rows(VTSdgv.CurrentCellAddress.Y).Cells("Date").Value, "") Then
                Vis(13) = VTSdgv.Rows(VTSdgv.CurrentCellAddress.Y).Cells("Type").Value.ToString
                so = 6
            End If

            ' Both dgv0 rows are coloured Tomato in the shift's column, so the user's own shifts
            ' that day line up with the offer.
            dgv0.Rows.Add(Vis(7), Vis(8), Vis(9), Vis(10), Vis(11), Vis(12), Vis(13))
            dgv0.Rows.Item(0).Cells(so).Style.BackColor = Color.Tomato
            dgv0.Rows.Item(1).Cells(so).Style.BackColor = Color.Tomato
            dgv0.AutoResizeRow(1)
            ' When the offer is on Monday, cell (0,1) of dgv0 is selected.
            If so = 0 Then
                dgv0.Rows.Item(0).Cells(1).Selected = True
            End If


            ' The third week has no offer row, only the user's shifts.
            dgv1.Rows.Add(Vis(14), Vis(15), Vis(16), Vis(17), Vis(18), Vis(19), Vis(20))
            dgv1.AutoResizeRow(0)
        End If
        Me.BringToFront()

    End Sub


    ''' <summary>
    ''' Despite its name this runs on CellMouseUp. Moving the current cell to Tilføjelse ends the
    ''' edit of a clicked checkbox; DataGridView commits a checkbox value only when its edit ends,
    ''' and only then raises CellValueChanged.
    ''' </summary>
    Private Sub VTSdgv_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles VTSdgv.CellMouseUp
        VTSdgv.CurrentCell = VTSdgv.Rows(VTSdgv.CurrentCellAddress.Y).Cells("Tilføjelse")
    End Sub

    ''' <summary>
    ''' Runs on CellValueChanged and picks the action from the current cell's column, not from the
    ''' event arguments.
    ''' </summary>
    Private Sub VTSdgv_CellContentClick_1(sender As Object, e As DataGridViewCellEventArgs) Handles VTSdgv.CellValueChanged

        If VTSdgv.CurrentCellAddress.X = 4 Then     'ingen int

            If VTSdgv.Rows(VTSdgv.CurrentCellAddress.Y).Cells(4).Value = True Then

                InsertRemoveNotInt(True, VTSdgv.CurrentCellAddress.Y)
            Else

                InsertRemoveNotInt(False, VTSdgv.CurrentCellAddress.Y)

            End If

        ElseIf VTSdgv.CurrentCellAddress.X = 3 OrElse VTSdgv.CurrentCellAddress.X = 5 Then   'int


            ' Column 5 (Tilføjelse) goes down the interest path as well: with Int. ticked, the
            ' interest row is deleted and saved again with the edited remark; with it unticked,
            ' any matching interest row is deleted.
            If VTSdgv.Rows(VTSdgv.CurrentCellAddress.Y).Cells(3).Value = True Then

                InsertRemoveInt(True, VTSdgv.CurrentCellAddress.Y)
            Else

                InsertRemoveInt(False, VTSdgv.CurrentCellAddress.Y)

            End If


        End If
    End Sub


    ''' <summary>
    ''' Saves or removes the user's "not interested" answer for one grid row in VagtersalgIkkeInt.
    ''' Int True inserts and False removes; the row's Date, r and VagtID cells identify the offer.
    ''' </summary>
    Private Sub InsertRemoveNotInt(Int As Boolean, Row As Integer)  'Ikke int

        Dim ds2 As New DataSet
        Dim da2 As SqlDataAdapter

        Dim ds1 As New DataSet

        ' SQL AND binds tighter than OR, so this matches the offer either with a NULL VagtID or
        ' with the row's VagtID. Called with True, SQL_con returns an array with the DataSet at 0
        ' and its adapter at 1, which SQL_SaveDataset needs to write changes back.
        Dim base As Object() = SQL_con("SELECT Top 1 * FROM VagtersalgIkkeInt where [Plan] = " + Plannr.Text + " and Lnogle = '" + Lokalnogle + "' and Id11 = " + Id1.Text + " and  Dato = " & VTSdgv.Rows(Row).Cells("Date").Value & " and Rum = " & VTSdgv.Rows(Row).Cells("r").Value & " and VagtID is Null or [Plan] = " & Plannr.Text & " and Lnogle = '" & Lokalnogle & "' and Id11 = " & Id1.Text & " and  Dato = " & VTSdgv.Rows(Row).Cells("Date").Value & " and Rum = " & VTSdgv.Rows(Row).Cells("r").Value & " and VagtID = " & VTSdgv.Rows(Row).Cells("VagtID").Value, "Vagtslet", "vagtersalg VTSdgv_CellContentClick_1", Nothing, True, True, "", "")
        ds2 = DirectCast(base(0), DataSet)
        da2 = DirectCast(base(1), SqlDataAdapter)

        ' True Insert / false Remove
        ' Insert
        If Int = True Then

            ' An existing answer is deleted before the new one is added, so at most one row per
            ' offer remains after each insert.
            If ds2.Tables("Vagtslet").Rows.Count = 1 Then
                ds2.Tables("Vagtslet").Rows(0).Delete()
                SQL_SaveDataset(ds2, da2, "Vagtslet", "VTSdgv_CellContentClick_1", Nothing, True, "", "", "")
            End If


            ' Loaded only to get the table layout and an adapter that can insert; the returned row
            ' itself is not changed.
            Dim base1 As Object() = SQL_con("SELECT Top 1 * FROM VagtersalgIkkeInt where Lnogle = '" + Lokalnogle + "'", "Vagter", "VTSdgv_CellContentClick_1", Nothing, True, True, "", "")
            Dim ds As DataSet = DirectCast(base1(0), DataSet)
            Dim da As SqlDataAdapter = DirectCast(base1(1), SqlDataAdapter)

            Dim dR As DataRow = ds.Tables("Vagter").NewRow
            dR("Lnogle") = Lokalnogle
            dR("Plan") = Plannr.Text
            dR("Id11") = Id1.Text
            dR("Dato") = VTSdgv.Rows(Row).Cells("Date").Value
            dR("Rum") = VTSdgv.Rows(Row).Cells("r").Value

            dR("VagtID") = VTSdgv.Rows(Row).Cells("VagtID").Value


            ' LogDatoTid records when the answer was given.
            dR("LogDatoTid") = DateTime.Now

            ds.Tables("Vagter").Rows.Add(dR)
            SQL_SaveDataset(ds, da, "Vagter", "VTSdgv_CellContentClick_1", Nothing, True, "", "", "")

            'Remove old intresseret


            If VTSdgv.Rows(Row).Cells(3).Value = True Then
                ' "Interested" and "not interested" exclude each other: unticking Int. and
                ' removing its row keeps only the new answer. InsertRemoveInt(False) calls nothing
                ' further, so this cannot recurse.
                VTSdgv.Rows(Row).Cells(3).Value = False
                InsertRemoveInt(False, Row)
            End If
        Else                        ' Remove

            ' Removal deletes the one matching row; with no match nothing is changed.
            If ds2.Tables("Vagtslet").Rows.Count = 1 Then
                ds2.Tables("Vagtslet").Rows(0).Delete()
                SQL_SaveDataset(ds2, da2, "Vagtslet", "VTSdgv_CellContentClick_1", Nothing, True, "", "", "")
            End If

        End If

    End Sub


    ''' <summary>
    ''' Saves or removes the user's "interested" answer for one grid row in Vagtersalg, with the
    ''' remark from Tilføjelse. Int True replaces any earlier answer with a new row; False deletes
    ''' it.
    ''' </summary>
    Private Sub InsertRemoveInt(Int As Boolean, Row As Integer)


        Dim ds As New DataSet
        Dim da1 As SqlDataAdapter
        Dim ds1 As New DataSet
        Dim da2 As SqlDataAdapter


        If Int = True Then

            ' Same offer matching as in InsertRemoveNotInt, but without TOP 1, so only when
            ' exactly one row matches is it deleted; with zero or several, none are removed before
            ' the insert.
            Dim base As Object() = SQL_con("SELECT * FROM Vagtersalg where  Dato = " & VTSdgv.Rows(Row).Cells("Date").Value & " and [Plan] = " & Plannr.Text & " and Lnogle = '" & Lokalnogle & "' and Id11 = " & Id1.Text & " and  Rum = " & VTSdgv.Rows(Row).Cells("r").Value & " and VagtID is null or Dato = " & VTSdgv.Rows(Row).Cells("Date").Value & " and [Plan] = " & Plannr.Text & " and Lnogle = '" & Lokalnogle & "' and Id11 = " & Id1.Text & " and  Rum = " & VTSdgv.Rows(Row).Cells("r").Value & " and VagtID = " & VTSdgv.Rows(Row).Cells("VagtID").Value, "Vagtslet", "vagtersalg VTSdgv_CellContentClick_1", Nothing, True, True, "", "")
            ds = DirectCast(base(0), DataSet)
            da1 = DirectCast(base(1), SqlDataAdapter)

            If ds.Tables("Vagtslet").Rows.Count = 1 Then
                ds.Tables("Vagtslet").Rows(0).Delete()
                SQL_SaveDataset(ds, da1, "Vagtslet", "VTSdgv_CellContentClick_1", Nothing, True, "", "", "")
            End If

            ' Loads that date's rows for this Lnogle only to get the table layout and an
            ' insert-capable adapter.
            Dim base1 As Object() = SQL_con("SELECT * FROM Vagtersalg where Dato = " & VTSdgv.Rows(Row).Cells("Date").Value & " and Lnogle = '" & Lokalnogle & "'", "Vagter", "VTSdgv_CellContentClick_1", Nothing, True, True, "", "")
            ds1 = DirectCast(base1(0), DataSet)
            da2 = DirectCast(base1(1), SqlDataAdapter)

            Dim dR As DataRow = ds1.Tables("Vagter").NewRow
            dR("Lnogle") = Lokalnogle
            dR("Plan") = Plannr.Text
            dR("Id11") = Id1.Text
            dR("Dato") = VTSdgv.Rows(Row).Cells("Date").Value
            dR("Rum") = VTSdgv.Rows(Row).Cells("r").Value
            ' The remark typed in Tilføjelse is stored as Tekst; Start reads it back into that
            ' column.
            dR("Tekst") = VTSdgv.Rows(Row).Cells("Tilføjelse").Value

            dR("VagtID") = VTSdgv.Rows(Row).Cells("VagtID").Value


            ' IndsatDato 0 marks the interest as pending, which is what Start's queries filter on
            ' for both the user's ticks and the signed-up count.
            dR("IndsatDato") = 0
            dR("LogDatoTid") = DateTime.Now

            ds1.Tables("Vagter").Rows.Add(dR)
            SQL_SaveDataset(ds1, da2, "Vagter", "VTSdgv_CellContentClick_1", Nothing, True, "", "", "")
            'Remove old notintresseret


            If VTSdgv.Rows(Row).Cells(4).Value = True Then
                ' Mirror of the rule in InsertRemoveNotInt: a new interest clears any "not
                ' interested" answer, and that call does not recurse.
                VTSdgv.Rows(Row).Cells(4).Value = False
                InsertRemoveNotInt(False, Row)
            End If
        Else
            ' Removal uses the same two-branch match and deletes only when exactly one row
            ' matches.
            Dim base As Object() = SQL_con("SELECT * FROM Vagtersalg where Dato = " & VTSdgv.Rows(Row).Cells("Date").Value & " and [Plan] = " & Plannr.Text & " and Lnogle = '" & Lokalnogle & "' and Id11 = " & Id1.Text & " and   Rum = " & VTSdgv.Rows(Row).Cells("r").Value & " and   VagtID is null or  Dato = " & VTSdgv.Rows(Row).Cells("Date").Value & " and [Plan] = " & Plannr.Text & " and Lnogle = '" & Lokalnogle & "' and Id11 = " & Id1.Text & " and   Rum = " & VTSdgv.Rows(Row).Cells("r").Value & " and   VagtID = " & VTSdgv.Rows(Row).Cells("VagtID").Value, "Vagt", "VTSdgv_CellContentClick_1", Nothing, True, True, "", "")
            ds1 = DirectCast(base(0), DataSet)
            da2 = DirectCast(base(1), SqlDataAdapter)

            If ds1.Tables("Vagt").Rows.Count = 1 Then
                ds1.Tables("Vagt").Rows(0).Delete()
                SQL_SaveDataset(ds1, da2, "Vagt", "VTSdgv_CellContentClick_1", Nothing, True, "", "", "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lays out the two group boxes from the window width: side by side when wider than 1100
    ''' pixels, otherwise the offer grid on top with 430 pixels kept at the bottom for the
    ''' three-week view.
    ''' </summary>
    Private Sub Vagtsalg_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' GroupBox1 sits at the top left and GroupBox2 takes the rest of the width and height; the
        ' grid follows GroupBox2 with small margins.
        If Me.Width > 1100 Then
            GroupBox2.Top = 0
            GroupBox1.Top = 0
            GroupBox1.Left = 0
            GroupBox2.Left = GroupBox1.Width + 10
            GroupBox2.Height = Me.Height - 35
            GroupBox2.Width = Me.Width - GroupBox1.Width - 30
            VTSdgv.Height = GroupBox2.Height - 40
            VTSdgv.Width = GroupBox2.Width - 15

            VTSdgv.Columns(0).Width = CInt("160")
            VTSdgv.Columns(3).Width = CInt("35")
        Else
            ' GroupBox2 spans the width above and GroupBox1 is centred below it.
            GroupBox2.Top = 0
            GroupBox2.Left = 0
            GroupBox1.Top = Me.Height - 430
            GroupBox1.Left = Me.Width / 2 - GroupBox1.Width / 2 - 10
            GroupBox2.Height = Me.Height - 430
            GroupBox2.Width = Me.Width - 20
            VTSdgv.Height = GroupBox2.Height - 40
            VTSdgv.Width = GroupBox2.Width - 15
            ' Resize can run before Start has added columns, so widths are set only once columns
            ' exist.
            If VTSdgv.Columns.Count > 0 Then
                If VTSdgv.Columns(0).Width > 160 Then
                    VTSdgv.Columns(0).Width = CInt("160")
                End If
            End If
            If VTSdgv.Columns.Count > 0 Then
                VTSdgv.Columns(3).Width = CInt("35")
            End If
        End If

        ' Both filter checkboxes sit 20 pixels above the grid, right-aligned with its right edge,
        ' VisKoomp to the left of IkkeInt.
        VisKoomp.Top = VTSdgv.Top - 20
        IkkeInt.Top = VTSdgv.Top - 20
        IkkeInt.Left = VTSdgv.Left + VTSdgv.Width - IkkeInt.Width
        VisKoomp.Left = IkkeInt.Left - VisKoomp.Width - 20

    End Sub


    ''' <summary>
    ''' Shared filter for both checkboxes: each change re-evaluates every row, so the two filters
    ''' always combine.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles IkkeInt.CheckedChanged, VisKoomp.CheckedChanged
        Dim sisteaktiv As Integer = -1
        ' Walking from the last row up leaves sisteaktiv at the topmost visible row.
        For i As Integer = VTSdgv.Rows.Count - 1 To 0 Step -1
            Dim ok As Boolean = True
            If VTSdgv.Rows(i).Cells(4).Value = True AndAlso IkkeInt.Checked Then
                ok = False
            End If
            ' A row failing the skill check is hidden when VisKoomp is ticked, unless the user has
            ' already marked interest in it; rows marked not interested are hidden when IkkeInt is
            ' ticked.
            If VTSdgv.Rows(i).Cells("Kompetence").Value = "False" AndAlso VisKoomp.Checked AndAlso VTSdgv.Rows(i).Cells(3).Value = False Then
                ok = False
            End If
            VTSdgv.Rows(i).Visible = ok
            If ok Then
                sisteaktiv = i
            End If
        Next

        ' DataGridView accepts only a cell in a visible row as CurrentCell; entering it also
        ' redraws the three-week view once Loading is False.
        If sisteaktiv > -1 Then
            VTSdgv.CurrentCell = VTSdgv.Rows(sisteaktiv).Cells("Tekst")
        End If

    End Sub
End Class
